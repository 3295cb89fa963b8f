' Stand-in for the in-house framework Sy: extension methods on sequences (Imp_AmazonMws calls IsNullOrEmpty).
Imports System.Runtime.CompilerServices

Namespace Sy
    Public Module SequenceExtension
        ''' <summary>True for Nothing or a sequence without items.</summary>
        <Extension>
        Public Function IsNullOrEmpty(Of T)(items As IEnumerable(Of T)) As Boolean
            Return items Is Nothing OrElse Not items.Any
        End Function
    End Module
End Namespace
