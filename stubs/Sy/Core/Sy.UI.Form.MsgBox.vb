' Stand-in for the in-house framework Sy: a message box whose buttons run actions.
Imports System.Drawing
Imports System.Windows.Forms

Namespace Sy.UI.Form
    ''' <summary>
    ''' A modal message window with the given button captions. Clicking button i closes it and then
    ''' runs actions(i) (a missing or Nothing action does nothing); closing it otherwise runs none.
    ''' </summary>
    Public Class MsgBox
        Inherits System.Windows.Forms.Form

        Private Clicked As Integer = -1

        Private Sub New(text As String, buttons As String(), title As String)
            Me.Text = If(title, "")
            FormBorderStyle = FormBorderStyle.FixedDialog
            MaximizeBox = False
            MinimizeBox = False
            ShowInTaskbar = False
            StartPosition = FormStartPosition.CenterParent
            AutoSize = True
            AutoSizeMode = AutoSizeMode.GrowAndShrink
            Font = New System.Drawing.Font("微软雅黑", 9.0!)
            Dim layout As New TableLayoutPanel With {.AutoSize = True, .ColumnCount = 1, .Padding = New System.Windows.Forms.Padding(12), .Dock = DockStyle.Fill}
            layout.Controls.Add(New Label With {.Text = If(text, ""), .AutoSize = True, .MaximumSize = New System.Drawing.Size(480, 0), .Margin = New System.Windows.Forms.Padding(3, 3, 3, 12)})
            Dim bar As New FlowLayoutPanel With {.AutoSize = True, .FlowDirection = FlowDirection.RightToLeft, .Anchor = AnchorStyles.Right}
            ' Right to left: the first caption ends up on the left.
            For i = buttons.Length - 1 To 0 Step -1
                Dim index = i
                Dim b As New Button With {.Text = buttons(i), .AutoSize = True, .MinimumSize = New System.Drawing.Size(75, 0)}
                AddHandler b.Click, Sub()
                                        Clicked = index
                                        Close()
                                    End Sub
                bar.Controls.Add(b)
            Next
            layout.Controls.Add(bar)
            Controls.Add(layout)
        End Sub

        Private Shared Function ShowBox(text As String, buttons As String(), title As String, owner As IWin32Window) As Integer
            Using box As New MsgBox(text, buttons, title)
                If owner Is Nothing Then box.ShowDialog() Else box.ShowDialog(owner)
                Return box.Clicked
            End Using
        End Function

        ''' <summary>The text with an OK button.</summary>
        Public Overloads Shared Sub Show(text As String)
            ShowBox(text, {"确定"}, Application.ProductName, Nothing)
        End Sub

        ''' <summary>One button; action runs when it is clicked.</summary>
        Public Overloads Shared Sub Show(text As String, button As String, title As String, owner As IWin32Window, action As Action)
            Show(text, {button}, title, owner, {action})
        End Sub

        ''' <summary>One button per caption; actions(i) runs when button i is clicked.</summary>
        Public Overloads Shared Sub Show(text As String, buttons As String(), title As String, owner As IWin32Window, actions As Action())
            Dim i = ShowBox(text, buttons, title, owner)
            If i >= 0 AndAlso actions IsNot Nothing AndAlso i < actions.Length Then actions(i)?.Invoke()
        End Sub
    End Class
End Namespace
