''' <summary>
''' The sites; each name is the host with "_" for ".".
''' </summary>
Public Enum Country
    www_jumia_com_ng
End Enum
