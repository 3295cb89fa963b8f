' Stand-in for the in-house framework Sy: Windows Forms controls with a few additions.
Imports System.Drawing
Imports System.Globalization
Imports System.Windows.Forms

Namespace Sy.UI.Control

    ''' <summary>
    ''' A text box with a border colour, a grey hint shown while it is empty and unfocused
    ''' (WaterMark), and a log line appended safely from any thread.
    ''' </summary>
    Public Class TextBox
        Inherits System.Windows.Forms.TextBox

        Private Const WM_PAINT As Integer = &HF
        Private _BorderColor As Color?
        Private _WaterMark As String = ""

        ''' <summary>The colour of the border line; Nothing keeps the system border.</summary>
        Public Property BorderColor As Color?
            Get
                Return _BorderColor
            End Get
            Set(value As Color?)
                _BorderColor = value
                Invalidate()
            End Set
        End Property

        ''' <summary>Hint text drawn in grey while the box is empty and has no focus.</summary>
        Public Property WaterMark As String
            Get
                Return _WaterMark
            End Get
            Set(value As String)
                _WaterMark = If(value, "")
                Invalidate()
            End Set
        End Property

        ''' <summary>
        ''' Appends the message as a new line, prefixed with the time; from another thread the line
        ''' is handed to the box's thread.
        ''' </summary>
        Public Sub AppendLogOnThread(message As String)
            Dim line = String.Format("{0:HH:mm:ss} {1}{2}", Date.Now, message, vbCrLf)
            If IsHandleCreated AndAlso InvokeRequired Then
                BeginInvoke(New Action(Of String)(AddressOf AppendText), line)
            Else
                AppendText(line)
            End If
        End Sub

        Protected Overrides Sub OnGotFocus(e As EventArgs)
            MyBase.OnGotFocus(e)
            Invalidate()
        End Sub

        Protected Overrides Sub OnLostFocus(e As EventArgs)
            MyBase.OnLostFocus(e)
            Invalidate()
        End Sub

        Protected Overrides Sub WndProc(ByRef m As Message)
            MyBase.WndProc(m)
            If m.Msg <> WM_PAINT Then Return
            Dim border = BorderColor.HasValue AndAlso BorderStyle <> BorderStyle.None
            Dim hint = _WaterMark.Length > 0 AndAlso TextLength = 0 AndAlso Not Focused
            If Not border AndAlso Not hint Then Return
            Using g = CreateGraphics()
                If hint Then TextRenderer.DrawText(g, _WaterMark, Font, New Point(1, 1), SystemColors.GrayText)
                If border Then
                    Using pen As New Pen(BorderColor.Value)
                        g.DrawRectangle(pen, 0, 0, Width - 1, Height - 1)
                    End Using
                End If
            End Using
        End Sub
    End Class

    ''' <summary>
    ''' A picture that works as a tab header: it shows Image_MouseEnter under the mouse,
    ''' Image_MouseDown while selected and Image_Leave otherwise. Clicking it selects it: its
    ''' LinkPanel is shown (when LinkPanelVisible) and the LinkPanels of the other headers of its
    ''' group (the PictureBoxes of the same parent, Mode and LinkPanelTag) are hidden. A header whose
    ''' LinkPanel is visible counts as selected.
    ''' </summary>
    Public Class PictureBox
        Inherits System.Windows.Forms.PictureBox

        Public Enum Enum_Mode
            ''' <summary>One header of the group is selected at a time.</summary>
            One
        End Enum

        Private Hover As Boolean

        Public Property Image_Leave As Image
        Public Property Image_MouseDown As Image
        Public Property Image_MouseEnter As Image
        ''' <summary>The panel this header shows.</summary>
        Public Property LinkPanel As System.Windows.Forms.Control
        ''' <summary>Headers with the same tag (and parent) form one group.</summary>
        Public Property LinkPanelTag As String = ""
        ''' <summary>Selecting the header shows its LinkPanel; False leaves the panel as it is.</summary>
        Public Property LinkPanelVisible As Boolean = True
        Public Property Mode As Enum_Mode = Enum_Mode.One

        Private ReadOnly Property Selected As Boolean
            Get
                Return LinkPanel IsNot Nothing AndAlso LinkPanel.Visible
            End Get
        End Property

        Public Sub New()
            Cursor = Cursors.Hand
        End Sub

        ''' <summary>Selects this header and shows its panel.</summary>
        Private Sub SelectPanel()
            For Each other In Group()
                If other IsNot Me AndAlso other.LinkPanel IsNot Nothing AndAlso other.LinkPanel IsNot LinkPanel Then other.LinkPanel.Visible = False
                other.ShowState()
            Next
            If LinkPanel IsNot Nothing AndAlso LinkPanelVisible Then
                LinkPanel.Visible = True
                LinkPanel.BringToFront()
            End If
            ShowState()
        End Sub

        Private Function Group() As IEnumerable(Of PictureBox)
            If Parent Is Nothing Then Return {Me}
            Return Parent.Controls.OfType(Of PictureBox).Where(Function(p) p.Mode = Mode AndAlso String.Equals(If(p.LinkPanelTag, ""), If(LinkPanelTag, "")))
        End Function

        Private Sub ShowState()
            Dim img = If(Selected, Image_MouseDown, If(Hover, Image_MouseEnter, Image_Leave))
            If img IsNot Nothing AndAlso Image IsNot img Then Image = img
        End Sub

        Protected Overrides Sub OnMouseEnter(e As EventArgs)
            Hover = True
            ShowState()
            MyBase.OnMouseEnter(e)
        End Sub

        Protected Overrides Sub OnMouseLeave(e As EventArgs)
            Hover = False
            ShowState()
            MyBase.OnMouseLeave(e)
        End Sub

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            If e.Button = MouseButtons.Left AndAlso Image_MouseDown IsNot Nothing Then Image = Image_MouseDown
            MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnClick(e As EventArgs)
            SelectPanel()
            MyBase.OnClick(e)
        End Sub
    End Class

    ''' <summary>
    ''' A list view (details view) that draws the cells of column ProgressColumnIndex as a bar: a
    ''' cell whose text is a number from 0 to 100 gets a ProgressBackColor bar of that share of the
    ''' cell, with the number in ProgressTextColor; any other text is drawn as usual. -1 (the
    ''' default) draws no bars.
    ''' </summary>
    Public Class ListViewEx
        Inherits System.Windows.Forms.ListView

        Private _ProgressColumnIndex As Integer = -1

        Public Property ProgressBackColor As Color = Color.Green
        Public Property ProgressTextColor As Color = SystemColors.WindowText

        Public Property ProgressColumnIndex As Integer
            Get
                Return _ProgressColumnIndex
            End Get
            Set(value As Integer)
                _ProgressColumnIndex = value
                OwnerDraw = value >= 0
                Invalidate()
            End Set
        End Property

        Public Sub New()
            DoubleBuffered = True
        End Sub

        ''' <summary>The share (0-100) a progress cell's text stands for; Nothing when it is no number.</summary>
        Private Shared Function ProgressOf(text As String) As Double?
            Dim v As Double
            If Double.TryParse(text, NumberStyles.Float, CultureInfo.InvariantCulture, v) AndAlso v >= 0 AndAlso v <= 100 Then Return v
            Return Nothing
        End Function

        Protected Overrides Sub OnDrawColumnHeader(e As DrawListViewColumnHeaderEventArgs)
            e.DrawDefault = True
            MyBase.OnDrawColumnHeader(e)
        End Sub

        Protected Overrides Sub OnDrawItem(e As DrawListViewItemEventArgs)
            ' In the details view the cells are drawn one by one (OnDrawSubItem).
            e.DrawDefault = View <> View.Details
            MyBase.OnDrawItem(e)
        End Sub

        Protected Overrides Sub OnDrawSubItem(e As DrawListViewSubItemEventArgs)
            Dim value = If(e.ColumnIndex = ProgressColumnIndex AndAlso e.SubItem IsNot Nothing, ProgressOf(e.SubItem.Text), Nothing)
            If Not value.HasValue Then
                e.DrawDefault = True
                MyBase.OnDrawSubItem(e)
                Return
            End If
            Dim bounds = e.Bounds
            Dim selected = e.Item.Selected AndAlso (Focused OrElse Not HideSelection)
            Using back As New SolidBrush(If(selected, SystemColors.Highlight, e.Item.BackColor))
                e.Graphics.FillRectangle(back, bounds)
            End Using
            Dim bar As New Rectangle(bounds.X + 1, bounds.Y + 2, CInt((bounds.Width - 3) * value.Value / 100), bounds.Height - 5)
            If bar.Width > 0 Then
                Using brush As New SolidBrush(ProgressBackColor)
                    e.Graphics.FillRectangle(brush, bar)
                End Using
            End If
            TextRenderer.DrawText(e.Graphics, value.Value.ToString("0.#", CultureInfo.InvariantCulture) & "%", Font, bounds, ProgressTextColor, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
            MyBase.OnDrawSubItem(e)
        End Sub
    End Class
End Namespace
