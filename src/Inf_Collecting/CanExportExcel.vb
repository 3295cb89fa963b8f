' Marks properties as Excel export columns, Feild being the column label. GetPropertyInfos
' collects the marked properties of INF_Detail_Property and of the interfaces it inherits, and
' returns each attribute with Tag set to its property.
Imports System.Reflection
<AttributeUsage(AttributeTargets.Property, Inherited:=True, AllowMultiple:=False)>
Public Class CanExportExcel
    Inherits System.Attribute
    Public Feild As String
    Public Tag As PropertyInfo
    Sub New(feild As String)
        Me.Feild = feild
    End Sub
    Public Overrides Function ToString() As String
        Return Feild
    End Function
    ''' <summary>
    ''' 获取一个对象的CanExportExcel属性
    ''' </summary>
    ''' <returns></returns>
    Public Shared Function GetPropertyInfos() As CanExportExcel()
        Dim lst As New List(Of PropertyInfo)
        Dim Type = GetType(INF_Detail_Property)
        lst.AddRange(Type.GetProperties)
        ' GetProperties on an interface type leaves out inherited interface members, so each
        ' parent interface is read separately.
        For Each Interfac In Type.GetInterfaces
            lst.AddRange(Interfac.GetProperties)
        Next
        Dim labels As New List(Of CanExportExcel)
        For Each item In lst
            Dim attr = item.GetCustomAttribute(Of CanExportExcel)()
            If attr IsNot Nothing Then
                attr.Tag = item
                labels.Add(attr)
            End If
        Next
        Return labels.ToArray
    End Function
End Class
