''' <summary>
''' Contract for a login form whose Show returns a Boolean result.
''' </summary>
Public Interface IFrm_Login
    Function Show() As Boolean
End Interface
