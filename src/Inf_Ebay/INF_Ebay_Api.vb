''' <summary>
''' The eBay fitment lookup reader (VELVERO.Imp_Ebay_Api).
''' </summary>
Public Interface INF_Ebay_Api
    ''' <summary>The name of the JSONP callback the lookup is asked to wrap its reply in.</summary>
    ReadOnly Property CbValue As String
    ''' <summary>The fitment rows of a lookup reply; Nothing when it is not a successful reply.</summary>
    Function GetFitmentData(jsonp As String) As IFitmentData
End Interface
