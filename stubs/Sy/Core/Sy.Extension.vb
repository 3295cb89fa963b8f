' Stand-in for the in-house framework Sy: search and cut extension methods on plain strings.
Imports System.Runtime.CompilerServices

Namespace Sy.Extension
    ''' <summary>
    ''' The Sy.String helpers called straight on a String; each gives the same result as the
    ''' Sy.String member of its name, as a plain String.
    ''' </summary>
    Public Module StringExtension
        ''' <summary>True when every one of the strings occurs.</summary>
        <Extension>
        Public Function ContainsAll(s As String, ParamArray strs As String()) As Boolean
            Return New [String](s).ContainsAll(strs)
        End Function

        ''' <summary>True when at least one of the strings occurs.</summary>
        <Extension>
        Public Function ContainsOne(s As String, ParamArray strs As String()) As Boolean
            Return New [String](s).ContainsOne(strs)
        End Function

        ''' <summary>
        ''' The text between the first start marker and the nearest of the end markers after it;
        ''' empty when either is missing.
        ''' </summary>
        <Extension>
        Public Function Mid(s As String, start As String, ParamArray ends As String()) As String
            Return New [String](s).Mid(start, ends)
        End Function

        ''' <summary>The piece at index after splitting; empty when there is no such piece.</summary>
        <Extension>
        Public Function SplitEx(s As String, separator As String, index As Integer, Optional options As StringSplitOptions = StringSplitOptions.None) As String
            Return New [String](s).SplitEx(separator, index, options)
        End Function

        ''' <summary>The pieces as a list of plain strings.</summary>
        <Extension>
        Public Function ToOtherList(items As IEnumerable(Of [String])) As List(Of String)
            Return items.Select(Function(i) CStr(i)).ToList
        End Function
    End Module
End Namespace
