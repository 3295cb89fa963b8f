' Stand-in for the in-house framework Sy: long-running jobs on threads of their own.
Imports System.Threading

Namespace Sy.Threading
    ''' <summary>
    ''' Runs jobs on background threads of their own and can end them all (Abort), such as a
    ''' monitor loop that runs until the user stops it.
    ''' </summary>
    Public NotInheritable Class ThreadExecutor
        Public Shared ReadOnly Property Instance As New ThreadExecutor

        Private ReadOnly Threads As New List(Of Thread)
        Private ReadOnly Lock As New Object

        ''' <summary>
        ''' Starts start on a new background thread named name; with wait the call returns only
        ''' when the job has ended.
        ''' </summary>
        Public Sub Execute(start As ThreadStart, name As String, wait As Boolean)
            Dim t As New Thread(Sub()
                                    Try
                                        start()
                                    Catch ex As ThreadAbortException
                                        ' Ended by Abort.
                                    Catch ex As Exception
                                        Trace.WriteLine(String.Format("{0}: {1}", name, ex))
                                    End Try
                                End Sub) With {.IsBackground = True, .Name = name}
            SyncLock Lock
                Threads.RemoveAll(Function(x) Not x.IsAlive)
                Threads.Add(t)
            End SyncLock
            t.Start()
            If wait Then t.Join()
        End Sub

        ''' <summary>Ends every job this executor started that is still running.</summary>
        Public Sub Abort()
            Dim running As Thread()
            SyncLock Lock
                running = Threads.ToArray
                Threads.Clear()
            End SyncLock
            For Each t In running
                If t IsNot Thread.CurrentThread AndAlso t.IsAlive Then
                    Try
                        t.Abort()
                    Catch ex As Exception
                    End Try
                End If
            Next
        End Sub
    End Class
End Namespace
