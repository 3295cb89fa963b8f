' Stand-in for the in-house framework Sy: the account at a proxy provider that requests go through.
Namespace Sy.Net
    ''' <summary>
    ''' An account at a proxy provider: the provider's name (ToString), the key and token it issued,
    ''' and the balance it reported last (empty until it reports one).
    ''' </summary>
    Public Class ProxyService
        Public ReadOnly Property Name As String
        Public ReadOnly Property Appkey As String
        Public ReadOnly Property Token As String
        Public Property Balance As String = ""

        Public Sub New(name As String, appkey As String, token As String)
            Me.Name = name
            Me.Appkey = appkey
            Me.Token = token
        End Sub

        Public Overrides Function ToString() As String
            Return Name
        End Function
    End Class
End Namespace
