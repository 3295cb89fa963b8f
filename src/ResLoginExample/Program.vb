Module Program
    ' Frm_Test asks the login server set in Res_Login's My.Settings.LoginServer (by default the
    ' stand-in stubs/LoginServer on 127.0.0.1:10182) and shows its answer, or "Failed".
    Sub Main()
        Application.Run(New Res_Login.Frm_Test)
    End Sub
End Module
