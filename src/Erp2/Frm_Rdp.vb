' Stand-in for a remote desktop client: a remote desktop session to a machine the page names needs
' a host program (an RDP client) that cannot be had here, so this plain window, titled with the
' address and showing nothing, stands in for it.
''' <summary>
''' 远程桌面: a remote desktop session to a machine the page names; here an empty window titled with
''' the address.
''' </summary>
Public Class Frm_Rdp
    Inherits Form

    Public Property IP As String
    Public Property UserName As String
    Private PassWord As String

    Public Sub New()
        ClientSize = New System.Drawing.Size(800, 600)
        Text = "远程桌面"
    End Sub

    ''' <summary> Opens the window for the machine at ip with that account. </summary>
    Public Overloads Sub Show(ip As String, userName As String, passWord As String)
        Me.IP = ip
        Me.UserName = userName
        Me.PassWord = passWord
        Text = String.Format("远程桌面 - {0}", ip)
        Show()
    End Sub
End Class
