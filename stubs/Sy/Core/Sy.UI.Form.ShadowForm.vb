' Stand-in for the in-house framework Sy: the shadow around a borderless window.
Imports System.Drawing
Imports System.Windows.Forms

Namespace Sy.UI.Form
    ''' <summary>
    ''' A dark, half-transparent frame a few pixels wide around a borderless form. It owns the form
    ''' (so stays behind it), shows once the form is on screen, and moves, hides and closes with it.
    ''' </summary>
    Public Class ShadowForm
        Inherits System.Windows.Forms.Form

        Private ReadOnly Target As System.Windows.Forms.Form
        Private ReadOnly ShadowSize As Integer
        Private TargetShown As Boolean

        Private Sub New(target As System.Windows.Forms.Form, size As Integer)
            Me.Target = target
            ShadowSize = size
            FormBorderStyle = FormBorderStyle.None
            ShowInTaskbar = False
            StartPosition = FormStartPosition.Manual
            BackColor = Color.Black
            Opacity = 0.25
        End Sub

        Protected Overrides ReadOnly Property ShowWithoutActivation As Boolean
            Get
                Return True
            End Get
        End Property

        ''' <summary>
        ''' Gives form a shadow size pixels wide; with topMost the form and its shadow stay above
        ''' other windows.
        ''' </summary>
        Public Shared Function RegisterShadowForm(form As System.Windows.Forms.Form, size As Integer, topMost As Boolean) As ShadowForm
            Dim shadow As New ShadowForm(form, size) With {.TopMost = topMost}
            If topMost Then form.TopMost = True
            form.Owner = shadow
            AddHandler form.Shown, Sub()
                                       shadow.TargetShown = True
                                       shadow.Follow(form, EventArgs.Empty)
                                   End Sub
            AddHandler form.LocationChanged, AddressOf shadow.Follow
            AddHandler form.SizeChanged, AddressOf shadow.Follow
            AddHandler form.VisibleChanged, AddressOf shadow.Follow
            AddHandler form.FormClosed, Sub() shadow.Close()
            Return shadow
        End Function

        Private Sub Follow(sender As Object, e As EventArgs)
            Bounds = Rectangle.Inflate(Target.Bounds, ShadowSize, ShadowSize)
            Dim frame As New Region(New Rectangle(Point.Empty, Size))
            frame.Exclude(New Rectangle(ShadowSize, ShadowSize, Width - 2 * ShadowSize, Height - 2 * ShadowSize))
            Region = frame
            Dim show = TargetShown AndAlso Target.Visible AndAlso Target.WindowState = FormWindowState.Normal
            If show AndAlso Not Visible Then
                Me.Show()
                Target.BringToFront()
            ElseIf Not show AndAlso Visible Then
                Hide()
            End If
        End Sub
    End Class
End Namespace
