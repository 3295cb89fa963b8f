''' <summary>
''' An Amazon marketplace with the developer keys used on it.
''' </summary>
Public Interface INF_MarketPlace
    ''' <summary>
    ''' MarketplaceId, for example ATVPDKIKX0DER.
    ''' </summary>
    ReadOnly Property ID As String
    ''' <summary>
    ''' The MWS host, host[:port] without a scheme; requests go to https://URL and it is part of
    ''' the signed text.
    ''' </summary>
    ReadOnly Property URL As String
    ReadOnly Property AwsAccessKey As String
    ReadOnly Property SecretKey As String
    ''' <summary>
    ''' Encoding of the request bodies and replies.
    ''' </summary>
    ReadOnly Property Encoding As System.Text.Encoding
End Interface
