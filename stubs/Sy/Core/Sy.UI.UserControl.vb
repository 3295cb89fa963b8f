' Stand-in for the in-house framework Sy: the status bar and the title bar of a borderless window.
Imports System.Drawing
Imports System.Windows.Forms

Namespace Sy.UI.UserControl

    ''' <summary>
    ''' A status bar: TextLeft on the left, UserInfo in the middle, TextRight on the right. Each side
    ''' has its own back and fore colour; Color.Empty takes the bar's own.
    ''' </summary>
    Public Class StateBar
        Inherits System.Windows.Forms.UserControl

        Private ReadOnly Lbl_Left As New Label With {.Dock = DockStyle.Left, .AutoSize = True, .TextAlign = ContentAlignment.MiddleLeft, .Padding = New System.Windows.Forms.Padding(6, 0, 6, 0)}
        Private ReadOnly Lbl_User As New Label With {.Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter}
        Private ReadOnly Lbl_Right As New Label With {.Dock = DockStyle.Right, .AutoSize = True, .TextAlign = ContentAlignment.MiddleRight, .Padding = New System.Windows.Forms.Padding(6, 0, 6, 0)}

        Public Sub New()
            ' Fill first, so that it takes what the two sides leave.
            Controls.Add(Lbl_User)
            Controls.Add(Lbl_Left)
            Controls.Add(Lbl_Right)
        End Sub

        Public Property TextLeft As String
            Get
                Return Lbl_Left.Text
            End Get
            Set(value As String)
                Lbl_Left.Text = value
            End Set
        End Property

        Public Property TextRight As String
            Get
                Return Lbl_Right.Text
            End Get
            Set(value As String)
                Lbl_Right.Text = value
            End Set
        End Property

        ''' <summary>The signed-in user's information.</summary>
        Public Property UserInfo As String
            Get
                Return Lbl_User.Text
            End Get
            Set(value As String)
                Lbl_User.Text = value
            End Set
        End Property

        Public Property BackColorLeft As Color
            Get
                Return Lbl_Left.BackColor
            End Get
            Set(value As Color)
                Lbl_Left.BackColor = value
            End Set
        End Property

        Public Property BackColorRight As Color
            Get
                Return Lbl_Right.BackColor
            End Get
            Set(value As Color)
                Lbl_Right.BackColor = value
            End Set
        End Property

        Public Property ForeColorLeft As Color
            Get
                Return Lbl_Left.ForeColor
            End Get
            Set(value As Color)
                Lbl_Left.ForeColor = value
            End Set
        End Property

        Public Property ForeColorRight As Color
            Get
                Return Lbl_Right.ForeColor
            End Get
            Set(value As Color)
                Lbl_Right.ForeColor = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' The title bar of a borderless window: the logo (Ctl_Logo), the window's text and the
    ''' Description on the left, minimise and close buttons on the right. Dragging the bar moves the
    ''' window.
    ''' </summary>
    Public Class IconTitleBar
        Inherits System.Windows.Forms.UserControl

        Public ReadOnly Property Ctl_Logo As New System.Windows.Forms.PictureBox With {.Dock = DockStyle.Left, .Width = 50, .SizeMode = PictureBoxSizeMode.CenterImage, .RightToLeft = RightToLeft.No}
        Private ReadOnly Lbl_Title As New Label With {.Dock = DockStyle.Left, .AutoSize = False, .TextAlign = ContentAlignment.MiddleLeft, .ForeColor = Color.White, .BackColor = Color.Transparent, .RightToLeft = RightToLeft.No}
        Private ReadOnly Lbl_Description As New Label With {.Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleLeft, .ForeColor = Color.Silver, .BackColor = Color.Transparent, .RightToLeft = RightToLeft.No}
        Private ReadOnly Btn_Close As New Button With {.Dock = DockStyle.Right, .Width = 40, .Text = "×", .FlatStyle = FlatStyle.Flat, .ForeColor = Color.White, .BackColor = Color.Transparent, .TabStop = False}
        Private ReadOnly Btn_Min As New Button With {.Dock = DockStyle.Right, .Width = 40, .Text = "—", .FlatStyle = FlatStyle.Flat, .ForeColor = Color.White, .BackColor = Color.Transparent, .TabStop = False}
        Private ReadOnly Drag As New Sy.UI.Component.FormDrag
        Private ReadOnly DragLogo As New Sy.UI.Component.FormDrag
        Private ReadOnly DragTitle As New Sy.UI.Component.FormDrag
        Private ReadOnly DragDescription As New Sy.UI.Component.FormDrag
        Private Window As System.Windows.Forms.Form

        Public Sub New()
            Btn_Close.FlatAppearance.BorderSize = 0
            Btn_Min.FlatAppearance.BorderSize = 0
            Controls.Add(Lbl_Description)
            Controls.Add(Lbl_Title)
            Controls.Add(Ctl_Logo)
            Controls.Add(Btn_Min)
            Controls.Add(Btn_Close)
            AddHandler Btn_Close.Click, Sub() FindForm()?.Close()
            AddHandler Btn_Min.Click, Sub()
                                          Dim f = FindForm()
                                          If f IsNot Nothing Then f.WindowState = FormWindowState.Minimized
                                      End Sub
            Drag.Control = Me
            DragLogo.Control = Ctl_Logo
            DragTitle.Control = Lbl_Title
            DragDescription.Control = Lbl_Description
        End Sub

        ''' <summary>A second line of text beside the title.</summary>
        Public Property Description As String
            Get
                Return Lbl_Description.Text
            End Get
            Set(value As String)
                Lbl_Description.Text = value
            End Set
        End Property

        Protected Overrides Sub OnParentChanged(e As EventArgs)
            MyBase.OnParentChanged(e)
            If Window IsNot Nothing Then RemoveHandler Window.TextChanged, AddressOf Window_TextChanged
            Window = FindForm()
            If Window IsNot Nothing Then AddHandler Window.TextChanged, AddressOf Window_TextChanged
            Window_TextChanged(Me, EventArgs.Empty)
        End Sub

        Private Sub Window_TextChanged(sender As Object, e As EventArgs)
            Lbl_Title.Text = If(Window Is Nothing, "", Window.Text)
            Lbl_Title.Width = TextRenderer.MeasureText(Lbl_Title.Text, Lbl_Title.Font).Width + 12
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then
                If Window IsNot Nothing Then RemoveHandler Window.TextChanged, AddressOf Window_TextChanged
                Drag.Dispose()
                DragLogo.Dispose()
                DragTitle.Dispose()
                DragDescription.Dispose()
            End If
            MyBase.Dispose(disposing)
        End Sub
    End Class
End Namespace
