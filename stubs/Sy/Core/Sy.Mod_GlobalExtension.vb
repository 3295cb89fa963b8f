' Stand-in for the in-house framework Sy: checks on plain values, called as Mod_GlobalExtension.X.
Namespace Sy
    ''' <summary>
    ''' A class of Shared members rather than a Module, so that IsNumeric is never reached
    ''' unqualified in place of Microsoft.VisualBasic's.
    ''' </summary>
    Public NotInheritable Class Mod_GlobalExtension
        Private Sub New()
        End Sub

        ''' <summary>
        ''' True when the text reads as a number in the current culture, exactly where
        ''' Convert.ToDouble(text) succeeds; False for Nothing or empty text.
        ''' </summary>
        Public Shared Function IsNumeric(text As String) As Boolean
            Dim value As Double
            Return Double.TryParse(text, value)
        End Function

        ''' <summary>True when o is Nothing.</summary>
        Public Shared Function IsNothing(o As Object) As Boolean
            Return o Is Nothing
        End Function
    End Class
End Namespace
