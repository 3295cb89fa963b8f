' Stand-in for the in-house framework Sy: the worker threads' pause and stop points.
Imports System.Threading

Namespace Sy.Threading
    Public Class MultiThread
        ''' <summary>The runner whose worker is the current thread; Nothing on any other thread.</summary>
        <ThreadStatic> Friend Shared Current As MultiThread
        ''' <summary>Reset while the runner is paused.</summary>
        Friend ReadOnly Running As New ManualResetEvent(True)
        Friend Stopped As Boolean

        ''' <summary>
        ''' A point where a worker of a runner may be held: it waits while its runner is paused and
        ''' ends the work (OperationCanceledException) once the runner is stopped. A thread outside a
        ''' runner passes straight through.
        ''' </summary>
        Public Shared Sub SetSafePoint()
            Dim runner = Current
            If runner Is Nothing Then Return
            runner.Running.WaitOne()
            If runner.Stopped Then Throw New OperationCanceledException()
        End Sub
    End Class
End Namespace
