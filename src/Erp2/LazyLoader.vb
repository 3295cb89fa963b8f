Imports System.Security.Cryptography
Imports Sy

''' <summary>
''' Inherits Sy.SingletonObject and adds nothing; its constructor does no work.
''' </summary>
Public Class LazyLoader
    Inherits Sy.SingletonObject(Of LazyLoader)

    Public Sub New()

    End Sub

End Class
