Imports System.Net
Imports System.Net.Sockets

''' <summary>Mod_UserInfo.Login against the login server stand-in (stubs/LoginServer), which refuses every login.</summary>
Public Class LoginTests
    ''' <summary>
    ''' Binding to port 0 lets the system pick an unused loopback port, which is read and then
    ''' released so the test server can bind it.
    ''' </summary>
    Private Shared Function FreePort() As Integer
        Dim Probe As New TcpListener(IPAddress.Loopback, 0)
        Probe.Start()
        FreePort = CType(Probe.LocalEndpoint, IPEndPoint).Port
        Probe.Stop()
    End Function

    <Fact>
    Public Sub Login_IsRefusedByTheServer_AndGivesNoAddressOrSession()
        Dim Port = FreePort()
        Dim Server = LoginServer.Program.Start(Port)
        Dim ServerLog As New IO.StringWriter
        Dim Out = Console.Out
        Console.SetOut(ServerLog)
        Try
            Res_Login.My.MySettings.Default.LoginServer = $"http://127.0.0.1:{Port}/"
            Mod_UserInfo.LoginPath = "admin/login/soft"
            Mod_UserInfo.IsOEM = True
            Assert.False(Mod_UserInfo.Login("CrackMe", 82, False))
            Assert.Equal("", Mod_UserInfo.LoginAddress)
            Assert.Equal("", Mod_UserInfo.LoginSession)
            Assert.Equal("", Mod_UserInfo.Aus("ServerValue"))
            ' The request reached the server at the setting's address and path, with account and product.
            Assert.Contains("POST /admin/login/soft: Login refused for ""CrackMe"" (product 82)", ServerLog.ToString)
        Finally
            Console.SetOut(Out)
            Server.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Login_WithoutServer_ReturnsFalse()
        ' The port is released right away and nothing listens on it, so the connection is refused
        ' and Login must fail without any server answer.
        Res_Login.My.MySettings.Default.LoginServer = $"http://127.0.0.1:{FreePort()}/"
        Assert.False(Mod_UserInfo.Login("CrackMe", 82, False))
        Assert.Equal("", Mod_UserInfo.LoginAddress)
    End Sub
End Class
