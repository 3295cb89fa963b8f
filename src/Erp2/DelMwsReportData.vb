Public Class DelMwsReportData
    Inherits Sy.Data.JsonObject(Of DelMwsReportData)
    Public type As EnumType
    Public ids As Integer()

    Sub New(type As EnumType, ids As Integer())
        Me.type = type
        ' The array is kept by reference, so later changes by the caller show here.
        Me.ids = ids
    End Sub

    ''' <summary>
    ''' Explicit values 1 and 2 fix each mode's number, so reordering the members would not change
    ''' it.
    ''' </summary>
    Public Enum EnumType
        DelByID = 1
        ''' <summary>
        ''' 删除 全部
        ''' </summary>
        DELALL = 2

    End Enum
End Class
