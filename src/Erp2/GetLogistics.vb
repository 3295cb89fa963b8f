''' <summary>
''' Has no constructor and sets no Data, so only Action distinguishes it.
''' </summary>
Public Class GetLogistics
    Inherits AbsApi

    Public Overrides ReadOnly Property Action As String
        Get
            Return "logistics/get"
        End Get
    End Property

End Class
