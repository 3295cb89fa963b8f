' Stand-in for the in-house framework Sy: the program's environment.
Namespace Sy
    Public NotInheritable Class Environment
        ''' <summary>The folder of the program (of the test assembly under a test runner).</summary>
        Public Shared ReadOnly Property AppPath As String
            Get
                Return System.AppDomain.CurrentDomain.BaseDirectory.TrimEnd(System.IO.Path.DirectorySeparatorChar)
            End Get
        End Property

        ''' <summary>Milliseconds on a clock that only runs forward (not the time of day).</summary>
        Public Shared ReadOnly Property TickCount As Long
            Get
                Return CLng(System.Diagnostics.Stopwatch.GetTimestamp / (System.Diagnostics.Stopwatch.Frequency / 1000.0))
            End Get
        End Property
    End Class
End Namespace
