''' <summary>
''' The sites; each name is the host with "_" for ".".
''' </summary>
Public Enum Country
    www_ebay_com
    www_ebay_co_uk
    www_ebay_com_au
    www_ebay_com_hk
End Enum
