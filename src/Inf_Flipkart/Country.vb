''' <summary>
''' The sites; each name is the host with "_" for ".".
''' </summary>
Public Enum Country
    www_flipkart_com
End Enum
