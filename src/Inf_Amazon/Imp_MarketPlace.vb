Imports Sy.Data

''' <summary>
''' A marketplace of the MWS table with one shop's keys. Every member is public so that it comes
''' back from JSON (an upload report keeps it).
''' </summary>
Public Class Imp_MarketPlace
    Implements INF_MarketPlace

    ''' <summary>
    ''' MarketplaceId → MWS host of each marketplace.
    ''' </summary>
    Public Shared ReadOnly Hosts As New Dictionary(Of String, String) From {
        {"ATVPDKIKX0DER", "mws.amazonservices.com"},        'US
        {"A2EUQ1WTGCTBG2", "mws.amazonservices.ca"},        'CA
        {"A1AM78C64UM0Y8", "mws.amazonservices.com.mx"},    'MX
        {"A2Q3Y263D00KWC", "mws.amazonservices.com"},       'BR
        {"A1F83G8C2ARO7P", "mws.amazonservices.co.uk"},     'UK
        {"A1PA6795UKMFR9", "mws.amazonservices.de"},        'DE
        {"A13V1IB3VIYZZH", "mws.amazonservices.fr"},        'FR
        {"APJ6JRA9NG5V4", "mws.amazonservices.it"},         'IT
        {"A1RKKUPIHCS9HS", "mws.amazonservices.es"},        'ES
        {"A21TJRUUN4KGV", "mws.amazonservices.in"},         'IN
        {"A1VC38T7YXB528", "mws.amazonservices.jp"},        'JP
        {"AAHKV2X7AFYLW", "mws.amazonservices.com.cn"},     'CN
        {"A39IBJ37TRP1C6", "mws.amazonservices.com.au"}}    'AU

    ''' <summary>
    ''' The marketplace with this MarketplaceId and these keys; Nothing for an id not in Hosts.
    ''' </summary>
    Public Shared Function GetMarketPlaceByID(id As String, awsAccessKey As String, secretKey As String) As INF_MarketPlace
        Dim host As String = Nothing
        If id Is Nothing OrElse Not Hosts.TryGetValue(id.Trim, host) Then Return Nothing
        Return New Imp_MarketPlace With {.ID = id.Trim, .URL = host, .AwsAccessKey = awsAccessKey, .SecretKey = secretKey}
    End Function

    Public Property ID As String Implements INF_MarketPlace.ID
    Public Property URL As String Implements INF_MarketPlace.URL
    Public Property AwsAccessKey As String Implements INF_MarketPlace.AwsAccessKey
    Public Property SecretKey As String Implements INF_MarketPlace.SecretKey

    ''' <summary>
    ''' UTF-8 on every marketplace: the Content-MD5 of a feed is taken over its UTF-8 bytes.
    ''' </summary>
    <NonJson>
    Public ReadOnly Property Encoding As System.Text.Encoding Implements INF_MarketPlace.Encoding
        Get
            Return System.Text.Encoding.UTF8
        End Get
    End Property
End Class
