' Stand-in for the in-house framework Sy: a runner that works a queue of tasks on a number of threads.
Imports System.Threading

Namespace Sy.Threading
    ''' <summary>
    ''' Runs the tasks given with AddTask on up to SetMaxThreads worker threads (background
    ''' threads). A task may add further tasks while it runs; the runner is done when the queue is
    ''' empty and no task is running. Pause holds the workers before their next task (and at
    ''' SetSafePoint), Start resumes them, Abort drops the queue and ends the workers. An error a
    ''' task throws is written to the trace and the worker goes on with the next task.
    ''' </summary>
    Partial Public Class MultiThread
        Private ReadOnly Queue As New Queue(Of Action)
        Private ReadOnly Lock As New Object
        Private ReadOnly Workers As New List(Of Thread)
        Private MaxThreads As Integer = 1
        Private Busy As Integer
        Private StartedWorkers As Integer
        Private Started As Boolean
        Private Finished As Boolean
        Private OneTasked As Action
        Private AllTasked As Action
        Private AllThreadStarted As Action

        ''' <summary>Queues a task; it runs once a worker is free.</summary>
        Public Sub AddTask(task As Action)
            SyncLock Lock
                Queue.Enqueue(task)
                Monitor.PulseAll(Lock)
            End SyncLock
        End Sub

        ''' <summary>Called on the worker's thread after each task that ran to its end.</summary>
        Public Sub SetOneTasked(action As Action)
            OneTasked = action
        End Sub

        ''' <summary>Called once, on a worker's thread, when every task is done (not after Abort).</summary>
        Public Sub SetAllTasked(action As Action)
            AllTasked = action
        End Sub

        ''' <summary>Called once, on a worker's thread, when every worker thread has started.</summary>
        Public Sub SetAllThreadStarted(action As Action)
            AllThreadStarted = action
        End Sub

        ''' <summary>The number of worker threads (at least 1); more are started at once when running.</summary>
        Public Sub SetMaxThreads(count As Integer)
            SyncLock Lock
                MaxThreads = Math.Max(1, count)
                If Started AndAlso Not Finished AndAlso Not Stopped Then
                    While Workers.Count < MaxThreads
                        StartWorker()
                    End While
                End If
            End SyncLock
        End Sub

        ''' <summary>Starts the workers; on a paused runner, lets them go on.</summary>
        Public Sub Start()
            SyncLock Lock
                If Not Started Then
                    Started = True
                    For i = 1 To MaxThreads
                        StartWorker()
                    Next
                End If
            End SyncLock
            Running.Set()
        End Sub

        ''' <summary>Holds the workers before their next task until Start is called again.</summary>
        Public Sub Pause()
            Running.Reset()
        End Sub

        ''' <summary>Drops the tasks not yet started and ends the worker threads.</summary>
        Public Sub Abort()
            Dim threads As Thread()
            SyncLock Lock
                Stopped = True
                Queue.Clear()
                Monitor.PulseAll(Lock)
                threads = Workers.ToArray
            End SyncLock
            Running.Set()
            For Each t In threads
                If t IsNot Thread.CurrentThread AndAlso t.IsAlive Then
                    Try
                        t.Abort()
                    Catch ex As Exception
                    End Try
                End If
            Next
        End Sub

        Private Sub StartWorker()
            Dim t As New Thread(AddressOf Work) With {.IsBackground = True, .Name = "MultiThread#" & (Workers.Count + 1)}
            Workers.Add(t)
            t.Start()
        End Sub

        Private Sub Work()
            Current = Me
            Dim all As Boolean
            SyncLock Lock
                StartedWorkers += 1
                all = StartedWorkers = MaxThreads
            End SyncLock
            If all Then AllThreadStarted?.Invoke()
            Try
                Do
                    Running.WaitOne()
                    Dim task As Action = Nothing
                    Dim done As Boolean = False
                    SyncLock Lock
                        Do
                            If Stopped OrElse Finished Then Return
                            If Not Running.WaitOne(0) Then Exit Do
                            If Queue.Count > 0 Then
                                task = Queue.Dequeue
                                Busy += 1
                                Exit Do
                            End If
                            If Busy = 0 Then
                                ' Nothing queued and nothing running that could still queue more.
                                Finished = True
                                done = True
                                Monitor.PulseAll(Lock)
                                Exit Do
                            End If
                            Monitor.Wait(Lock, 200)
                        Loop
                    End SyncLock
                    If done Then
                        AllTasked?.Invoke()
                        Return
                    End If
                    If task Is Nothing Then Continue Do
                    Try
                        task()
                        ' Before the task counts as done, so AllTasked always comes after it.
                        If Not Stopped Then OneTasked?.Invoke()
                    Catch ex As OperationCanceledException
                    Catch ex As ThreadAbortException
                        Throw
                    Catch ex As Exception
                        Trace.WriteLine(String.Format("{0}: {1}", Thread.CurrentThread.Name, ex))
                    Finally
                        SyncLock Lock
                            Busy -= 1
                            Monitor.PulseAll(Lock)
                        End SyncLock
                    End Try
                Loop
            Catch ex As ThreadAbortException
                ' Abort ends the worker.
            Finally
                Current = Nothing
            End Try
        End Sub
    End Class
End Namespace
