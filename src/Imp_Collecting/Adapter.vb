Imports System.Reflection
Imports System.Windows.Forms
Imports Inf_Collecting
Imports Sy.Data
Imports Sy.UI.Common

''' <summary>
''' 连接采集和软件的适配器: the adapter of every platform. TDetail is the platform's stored product
''' (its Detail: a SqlObject that implements INF_Detail_Property and INF_Detail_Function); the list
''' pages go through the ListPageSlover of the collector registered for the task's URL.
''' Registered once per platform: Platforms.Instance.Reg(New Adapter(Of Imp_X.Detail), Imp_X.Collecte.Instance).
''' </summary>
Public Class Adapter(Of TDetail As {SqlObject(Of TDetail), New})
    Implements IAdapter

    Private Task As Model_Task
    ''' <summary>The log DealListPage was given, handed on to each product's Deal.</summary>
    Private UILog As Action(Of String)

    Public Property ListPageSolver As INF_ListPageSlover Implements IAdapter.ListPageSolver

    ''' <summary>Takes the task; without a list page solver of its own, the adapter uses the task's collector's.</summary>
    Public Sub SetTask(model_Task As Model_Task) Implements IAdapter.SetTask
        Task = model_Task
        If ListPageSolver Is Nothing Then ListPageSolver = Task.GetCollecte.ListPageSlover
    End Sub

    ''' <summary>A new adapter for the same task, with a list page solver of its own.</summary>
    Public Function Clone() As IAdapter Implements IAdapter.Clone
        Return New Adapter(Of TDetail) With {
            .Task = Task,
            .UILog = UILog,
            .ListPageSolver = If(ListPageSolver Is Nothing, Nothing, DirectCast(Activator.CreateInstance(ListPageSolver.GetType), INF_ListPageSlover))}
    End Function

    ''' <summary>The stored products of this task.</summary>
    Private ReadOnly Property TaskCondition As SqlCondition
        Get
            Return New SqlCondition With {.Where = New WhereCondition("Task", Task)}
        End Get
    End Property

    Public Function GetProducts() As Object() Implements IAdapter.GetProducts
        Return GetProductsByCondition(TaskCondition)
    End Function

    Public Function GetProductsCount() As Integer Implements IAdapter.GetProductsCount
        Return SqlObject(Of TDetail).Count(TaskCondition)
    End Function

    Public Function GetProductsByCondition(condition As SqlCondition) As Object() Implements IAdapter.GetProductsByCondition
        Return SqlObject(Of TDetail).Load(condition).Cast(Of Object).ToArray
    End Function

    ''' <summary>
    ''' Deletes the task's stored products before its list pages are collected again, so a second
    ''' run does not store every product twice.
    ''' </summary>
    Public Sub Clear() Implements IAdapter.Clear
        SqlObject(Of TDetail).Del(SQLKey.Task, Task)
    End Sub

    ''' <summary>
    ''' Empties the collect time of every product of the task, so a new run collects each detail
    ''' page again (the program then loads the products whose CollectTime is empty).
    ''' </summary>
    Public Sub EdtCollectTime() Implements IAdapter.EdtCollectTime
        For Each product As INF_Detail_Property In GetProducts()
            product.CollectTime = Nothing
        Next
    End Sub

    ''' <summary>
    ''' Collects the task's list pages through the list page solver, which stores each product it
    ''' finds; the solver's progress (a percentage) goes to the progress column of CallBackView.
    ''' </summary>
    Public Function DealListPage(CallBackView As Action(Of String, Boolean), UIlog As Action(Of String), list As Object) As Boolean Implements IAdapter.DealListPage
        Me.UILog = UIlog
        Return ListPageSolver.DealListPage(Task, UIlog, Sub(p) CallBackView?.Invoke(p, False), list)
    End Function

    ''' <summary>Collects one product's detail page into it.</summary>
    Public Sub Deal(commodity As INF_Detail_Function) Implements IAdapter.Deal
        commodity.Deal(UILog)
    End Sub

    ''' <summary>
    ''' Shows the task's products: one column per property marked UIAdapter and shown (its Title
    ''' and Width; the IsItemText column first, then by Sort) or named in mustLst, one row per
    ''' product with the product as its Tag.
    ''' </summary>
    Public Sub ListviewAdapter(ltv_Commodity As ListView, mustLst As List(Of String)) Implements IAdapter.ListviewAdapter
        Dim columns = (From p In GetType(TDetail).GetProperties
                       Let ui = p.GetCustomAttribute(Of UIAdapterAttribute)(True)
                       Where (ui IsNot Nothing AndAlso ui.Show) OrElse (mustLst IsNot Nothing AndAlso mustLst.Contains(p.Name))
                       Order By If(ui IsNot Nothing AndAlso ui.IsItemText, 0, 1), If(ui Is Nothing OrElse ui.Sort < 0, Integer.MaxValue, ui.Sort)
                       Select p, ui).ToList
        ltv_Commodity.BeginUpdate()
        ltv_Commodity.Items.Clear()
        ltv_Commodity.Columns.Clear()
        For Each c In columns
            ltv_Commodity.Columns.Add(If(c.ui?.Title, c.p.Name), If(c.ui Is Nothing, 100, c.ui.Width), If(c.ui Is Nothing, HorizontalAlignment.Left, c.ui.TextAlign))
        Next
        For Each product In GetProducts()
            Dim texts = columns.Select(Function(c) Convert.ToString(c.p.GetValue(product))).ToArray
            ltv_Commodity.Items.Add(New ListViewItem(texts) With {.Tag = product})
        Next
        ltv_Commodity.EndUpdate()
    End Sub
End Class
