Imports System.Windows.Forms

''' <summary>
''' 进度显示控件：图标、标题、速度、进度文字和进度条。
''' ShowData 的值可以在任意线程设置，Adapter 在界面线程把它们显示出来。
''' </summary>
Public Class Ctl_Progress
    Inherits UserControl

    ''' <summary>
    ''' 一个待显示的值，设置后记为已改动
    ''' </summary>
    Public Class ShowValue(Of T)
        Private _Value As T
        ''' <summary>
        ''' Starting as changed makes the first Adapter(False) call show the initial values without
        ''' needing Adapter(True).
        ''' </summary>
        Private Changed As Boolean = True

        Public Sub New(Optional value As T = Nothing)
            _Value = value
        End Sub

        Public Property Value As T
            Get
                Return _Value
            End Get
            Set(value As T)
                ' The setter and Take lock on the same instance, so a value and its changed flag
                ' always move together between threads.
                SyncLock Me
                    _Value = value
                    Changed = True
                End SyncLock
            End Set
        End Property

        ''' <summary>
        ''' 改动过(或 All 为 True)时取出值并清除改动标记
        ''' </summary>
        Friend Function Take(All As Boolean, ByRef v As T) As Boolean
            SyncLock Me
                ' Nothing changed and All is False: v is left untouched and the caller keeps
                ' whatever the control already shows.
                If Not (All OrElse Changed) Then Return False
                v = _Value
                ' Clearing the flag means each set is shown once. Several sets between two Adapter
                ' calls show only the last value.
                Changed = False
                Return True
            End SyncLock
        End Function
    End Class

    ''' <summary>
    ''' 控件显示的数据
    ''' </summary>
    Public Class Data
        Public ReadOnly LogoVisible As New ShowValue(Of Boolean)(True)
        Public ReadOnly Title As New ShowValue(Of String)("")
        Public ReadOnly ProgressText As New ShowValue(Of String)("")
        Public ReadOnly Speed As New ShowValue(Of String)("")
        ''' <summary>
        ''' 0 到 1 的进度，Nothing 表示没有进度
        ''' </summary>
        Public ReadOnly ProgressValue As New ShowValue(Of Double?)
    End Class

    Public ReadOnly ShowData As New Data

    Private ReadOnly Pic_Logo As New PictureBox With {.Dock = DockStyle.Left, .Width = 20, .Image = My.Resources._20130527034918372, .SizeMode = PictureBoxSizeMode.CenterImage}
    Private ReadOnly Lab_Title As New Label With {.Dock = DockStyle.Left, .AutoSize = True}
    Private ReadOnly Lab_Speed As New Label With {.Dock = DockStyle.Left, .AutoSize = True}
    Private ReadOnly Lab_ProgressText As New Label With {.Dock = DockStyle.Right, .AutoSize = True}
    ''' <summary>
    ''' A Maximum of 1000 lets the 0 to 1 fraction map to tenths of a percent.
    ''' </summary>
    Private ReadOnly Bar As New ProgressBar With {.Dock = DockStyle.Bottom, .Height = 8, .Maximum = 1000}

    Public Sub New()
        Dim Pal_Text As New Panel With {.Dock = DockStyle.Fill}
        ' Docking lays out the last-added control first, so Pic_Logo sits at the far left with
        ' Lab_Title and then Lab_Speed to its right. Likewise Bar takes the bottom before Pal_Text
        ' fills the rest.
        Pal_Text.Controls.AddRange({Lab_ProgressText, Lab_Speed, Lab_Title, Pic_Logo})
        Controls.AddRange({Pal_Text, Bar})
    End Sub

    ''' <summary>
    ''' 把 ShowData 的改动显示到控件上
    ''' </summary>
    ''' <param name="All">为 True 时全部重新显示</param>
    Public Sub Adapter(All As Boolean)
        ' Str is shared by the three labels. Each Take writes it only when it returns True, and
        ' the label is set right after.
        Dim IsVisible As Boolean, Str As String = Nothing, Progress As Double? = Nothing
        If ShowData.LogoVisible.Take(All, IsVisible) Then Pic_Logo.Visible = IsVisible
        If ShowData.Title.Take(All, Str) Then Lab_Title.Text = Str
        If ShowData.Speed.Take(All, Str) Then Lab_Speed.Text = Str
        If ShowData.ProgressText.Take(All, Str) Then Lab_ProgressText.Text = Str
        If ShowData.ProgressValue.Take(All, Progress) Then
            ' 0.4567 gives 456.7, which CInt rounds to 457. Values above 1 give 1000, values below
            ' 0 give 0, and Nothing empties the bar.
            Bar.Value = If(Progress.HasValue, CInt(Math.Max(0, Math.Min(1, Progress.Value)) * Bar.Maximum), 0)
        End If
    End Sub
End Class
