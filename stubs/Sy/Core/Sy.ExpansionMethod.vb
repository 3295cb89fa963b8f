' Stand-in for the in-house framework Sy: extension methods on plain objects and strings.
Imports System.Runtime.CompilerServices

Namespace Sy
    Public Module ExpansionMethod
        <Extension>
        Public Function IsNull(obj As Object) As Boolean
            Return obj Is Nothing
        End Function

        ''' <summary>True for a string that is neither Nothing nor empty.</summary>
        <Extension>
        Public Function NotEmpty(s As String) As Boolean
            Return Not String.IsNullOrEmpty(s)
        End Function

        ''' <summary>The text before the last occurrence of value; all of it when absent (as Sy.String.Before).</summary>
        <Extension>
        Public Function Before(s As String, value As String) As String
            Return New [String](s).Before(value)
        End Function

        ''' <summary>The object as JSON (Sy.Data.JsonObject.ToJson).</summary>
        <Extension>
        Public Function ToJson(obj As Object) As String
            Return Data.JsonObject.ToJson(obj)
        End Function
    End Module
End Namespace
