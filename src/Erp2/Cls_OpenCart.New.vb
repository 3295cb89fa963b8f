Partial Public Class Cls_OpenCart
    ''' <summary>
    ''' uri is the shop's address and must end with "/" (the admin routes are appended to it);
    ''' user and pass sign in to the admin; each product is added under every category id given.
    ''' </summary>
    Public Sub New(uri As Uri, user As String, pass As String, categorys As List(Of Integer), log As Global.Mod_GlobalVariables.LogSub)
        Me.Uri = uri
        Me.User = user
        Me.Pass = pass
        Me.Categorys = categorys
        Me.Log = log
    End Sub

    ''' <summary>日志: each step of the login and the upload is written here.</summary>
    Private ReadOnly Log As Global.Mod_GlobalVariables.LogSub
End Class
