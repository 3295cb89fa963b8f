Imports System.Reflection
Imports System.Web.Script.Serialization
Imports Inf_Collecting

<Serializable>
Public Class Cls_Field
    ''' <summary>
    ''' Maps each exportable property's PropertyInfo.ToString text to the property. A field can then
    ''' keep only the ApiKey string and resolve Api after deserialization.
    ''' </summary>
    Public Shared Dic As Dictionary(Of String, PropertyInfo)

    ''' <summary>
    ''' Built once per process; two properties with the same ToString text would make Add throw.
    ''' </summary>
    Shared Sub New()
        Dic = New Dictionary(Of String, PropertyInfo)
        For Each item As CanExportExcel In CanExportExcel.GetPropertyInfos
            Dim pi As PropertyInfo = item.Tag
            Dic.Add(pi.ToString, pi)
        Next
    End Sub
    ''' <summary>
    ''' 栏位名字
    ''' </summary>
    Public Name As String

    Public IsApi As Boolean

    Public ApiKey As String

    Public NoApi As String
    ''' <summary>
    ''' 引用的数据接口
    ''' </summary>
    <ScriptIgnore>
    Public Property Api As PropertyInfo
        Get
            ' An ApiKey that is not in Dic throws KeyNotFoundException.
            Return Dic(ApiKey)
        End Get
        Set(value As PropertyInfo)
            ApiKey = value.ToString
        End Set
    End Property

    ''' <summary>
    ''' API fields are shown in brackets to set them apart from fixed-text fields.
    ''' </summary>
    Public Overrides Function ToString() As String
        If IsApi Then
            Return $"[{ NoApi}]"
        Else

            Return NoApi
        End If
    End Function

    ''' <summary>
    ''' API fields read the mapped property from the product; other fields return the NoApi text as
    ''' the same fixed value on every row.
    ''' </summary>
    Friend Function GetValue(inf As INF_Detail_Property) As Object
        If IsApi Then
            Return Api.GetValue(inf)
        Else
            Return NoApi
        End If
    End Function
End Class
