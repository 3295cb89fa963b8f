''' <summary>
''' 由国家得到网址: a collector's GetDomainFromCountry, kept in the country combo's Tag.
''' </summary>
Public Delegate Function GetUrlDel(item As Sy.Enum.Item) As String
