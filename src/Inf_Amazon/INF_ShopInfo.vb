''' <summary>
''' A seller account on one Amazon marketplace.
''' </summary>
Public Interface INF_ShopInfo
    ReadOnly Property SellerID As String
    ''' <summary>
    ''' MWS authorisation token; empty when the seller's own keys are used.
    ''' </summary>
    ReadOnly Property MwsAuthToken As String
    ReadOnly Property MarketPlace As INF_MarketPlace
End Interface
