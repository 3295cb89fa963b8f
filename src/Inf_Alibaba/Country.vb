''' <summary>
''' The sites; each name is the host with "_" for ".".
''' </summary>
Public Enum Country
    www_alibaba_com
    hebrew_alibaba_com
End Enum
