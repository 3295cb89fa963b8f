Imports System.Windows.Forms
Imports Sy.Data

''' <summary>
''' 采集任务: one collect task, kept as a row of the program's database. Its URL (IsUrl) picks the
''' platform registered in Platforms, whose collector and adapter do the work.
''' </summary>
Public Class Model_Task
    Inherits SqlObject(Of Model_Task)

    ''' <summary>
    ''' The program's collect routine; Start hands it the task and the task's row in the list.
    ''' </summary>
    Public Shared Collector As Action(Of Model_Task, ListViewItem)

    Private _State As TaskState
    Private _Adapter As IAdapter
    Private ReadOnly AdapterLock As New Object

    Public Sub New()
    End Sub

    ''' <param name="PageStart">0 for a task whose products are imported from a file of IDs</param>
    Public Sub New(Name As String, State As TaskState, IsUrl As String, PageStart As Integer, PageEnd As Integer, DoPage As Boolean, ExtendTaskPageCount As Integer, IsTOP As Boolean, IsAll As Boolean)
        Me.Name = Name
        Me.State = State
        Me.IsUrl = IsUrl
        Me.PageStart = PageStart
        Me.PageEnd = PageEnd
        Me.DoPage = DoPage
        Me.ExtendTaskPageCount = ExtendTaskPageCount
        Me.IsTOP = IsTOP
        Me.IsAll = IsAll
    End Sub

    Public Property Name As String
    ''' <summary>The list page URL, or the shop's domain for an imported task.</summary>
    Public Property IsUrl As String
    Public Property PageStart As Integer
    Public Property PageEnd As Integer
    ''' <summary>Whether each product's detail page is collected.</summary>
    Public Property DoPage As Boolean
    ''' <summary>Pages of the extension (reviews, sales) collected per product; 0 for none.</summary>
    Public Property ExtendTaskPageCount As Integer
    Public Property IsTOP As Boolean
    Public Property IsAll As Boolean
    <SQLEnumKey(2)>
    Public Property Scope As TaskScope = TaskScope.UnClear

    ''' <summary>Written to the database at once for a stored task.</summary>
    Public Property State As TaskState
        Get
            Return _State
        End Get
        Set(value As TaskState)
            _State = value
            If Inited Then Edt(NameOf(State))
        End Set
    End Property

    <NonSQL, NonJson>
    Public Property UI As ListViewItem

    Public ReadOnly Property UIState As String
        Get
            Return State.GetDescription
        End Get
    End Property

    Public ReadOnly Property UITaskType As String
        Get
            Return AdtPlatform().GetDescription & If(IsListPage, "列表页", "详细页")
        End Get
    End Property

    ''' <summary>A task of list pages; an imported task (PageStart 0) is not.</summary>
    Public ReadOnly Property IsListPage As Boolean
        Get
            Return PageStart > 0
        End Get
    End Property

    Public Function AdtPlatform() As Platform
        Dim found = Platforms.Instance.GetPlatform(IsUrl)
        Return If(found Is Nothing, Platform.Unknow, found.Item1)
    End Function

    Public Function GetCollecte() As INF_Collecte
        Return Platforms.Instance.GetRegInfo(IsUrl).Collecte
    End Function

    ''' <summary>This task's own copy of the platform's adapter.</summary>
    <NonSQL, NonJson>
    Public ReadOnly Property Adapter As IAdapter
        Get
            SyncLock AdapterLock
                If _Adapter Is Nothing Then
                    _Adapter = Platforms.Instance.GetRegInfo(IsUrl).Adapter.Clone
                    _Adapter.SetTask(Me)
                End If
                Return _Adapter
            End SyncLock
        End Get
    End Property

    ''' <summary>The value of a query parameter of url; empty when it is absent.</summary>
    Public Function GetQuery(url As String, key As String) As String
        Dim query = url.Substring(url.IndexOf("?"c) + 1)
        For Each pair In query.Split("&"c)
            Dim kv = pair.Split({"="c}, 2)
            If kv(0) = key Then Return If(kv.Length > 1, kv(1), "")
        Next
        Return ""
    End Function

    Public Sub Start(row As ListViewItem)
        Collector(Me, row)
    End Sub

    Public Overrides Function ToString() As String
        Return Name
    End Function
End Class
