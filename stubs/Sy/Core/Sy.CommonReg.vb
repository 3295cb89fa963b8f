' Stand-in for the in-house framework Sy: regular expressions the parsers share.
Imports System.Text.RegularExpressions

Namespace Sy
    Public NotInheritable Class CommonReg
        Private Sub New()
        End Sub

        ''' <summary>Text made of digits only, at least one.</summary>
        Public Shared ReadOnly AllNumber As New Regex("^\d+$")
    End Class
End Namespace
