''' <summary>
''' Holds a shipping sender's name, contact and address fields behind the ISenderInfo interface, so
''' callers can work with the interface only.
''' </summary>
Public Class SenderInfoData
    Inherits Sy.Data.JsonObject(Of SenderInfoData)
    Implements Inf_Common.ISenderInfo
    Property Name As String Implements Inf_Common.ISenderInfo.Name
    Property Mail As String Implements Inf_Common.ISenderInfo.Mail
    Property PostalCode As String Implements Inf_Common.ISenderInfo.PostalCode
    Property PhoneNumber As String Implements Inf_Common.ISenderInfo.PhoneNumber
    Property Province As String Implements Inf_Common.ISenderInfo.Province
    Property City As String Implements Inf_Common.ISenderInfo.City
    Property Region As String Implements Inf_Common.ISenderInfo.Region
    Property Address As String Implements Inf_Common.ISenderInfo.Address

    Public Overrides Function ToString() As String
        ' Name plus phone in brackets, e.g. Name "A" and PhoneNumber "123" give "A[123]"; a
        ' Nothing phone gives "A[]".
        Return $"{Name}[{PhoneNumber}]"
    End Function
End Class
