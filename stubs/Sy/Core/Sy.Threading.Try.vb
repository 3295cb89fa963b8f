' Stand-in for the in-house framework Sy: repeating a step that may fail for a moment.
Namespace Sy.Threading
    Public NotInheritable Class [Try]
        ''' <summary>
        ''' Runs func until it returns True, at most tries times with interval ms between; returns
        ''' whether it succeeded.
        ''' </summary>
        Public Shared Function Execute(func As Func(Of Boolean), Optional tries As Integer = 3, Optional interval As Integer = 200) As Boolean
            For i = 1 To tries
                If func() Then Return True
                If i < tries Then System.Threading.Thread.Sleep(interval)
            Next
            Return False
        End Function
    End Class
End Namespace
