''' <summary>
''' The sites; each name is the host with "_" for ".".
''' </summary>
Public Enum Country
    www_lightinthebox_com
End Enum
