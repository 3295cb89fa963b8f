''' <summary>
''' A shipping sender: name, contact and address, as the carriers put them on a waybill.
''' </summary>
Public Interface ISenderInfo
    Property Name As String
    Property Mail As String
    Property PostalCode As String
    Property PhoneNumber As String
    Property Province As String
    Property City As String
    Property Region As String
    Property Address As String
End Interface
