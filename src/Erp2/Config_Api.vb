Imports Sy.Data

Public Class Config_Api
    Inherits SqlObject(Of Config_Api)

    Public Field_A As String = ""
    Public Field_B As String = ""
    Public Field_C As String = ""
    Public Field_D As String = ""

    ''' <summary>
    ''' Looks up the record by ID and, if none exists, adds a blank one under that ID, so callers
    ''' never receive Nothing.
    ''' </summary>
    Public Shared Shadows Function Find(ByVal ID As Integer) As Config_Api
        Find = SqlObject(Of Config_Api).Find(ID)
        If Find Is Nothing Then
            Find = New Config_Api With {.ObjectDBID = ID}
            Find.Add()
        End If
    End Function

    Public Sub Save()
        ' Only edits the existing row; records obtained through Find were already added.
        Edt()
    End Sub
End Class
