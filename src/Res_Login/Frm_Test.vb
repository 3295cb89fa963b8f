''' <summary>
''' On load, attempts a fixed login and reports the outcome in a message box.
''' </summary>
Public Class Frm_Test


    Private Sub Frm_Test_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Mod_UserInfo.IsOEM = True
        Dim tmpResult As Boolean = Mod_UserInfo.Login("CrackMe", 82, True)
        If tmpResult Then
            ' Read only after Login returns True.
            MsgBox(Mod_UserInfo.Aus("ServerValue"))
        Else
            MsgBox("Failed")
        End If
    End Sub
End Class
