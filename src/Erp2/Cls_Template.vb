''' <summary>
''' A named list of Cls_Field column definitions; ToString returns the name for display.
''' </summary>
<Serializable>
Public Class Cls_Template
    Inherits Sy.Data.SqlObject(Of Cls_Template)
    Public Name As String
    Public Feilds As List(Of Cls_Field)

    Public Sub New()

    End Sub
    Public Sub New(name As String)
        Me.Name = name
    End Sub

    Public Overrides Function ToString() As String
        Return Name
    End Function
End Class
