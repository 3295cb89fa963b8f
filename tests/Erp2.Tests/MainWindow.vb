Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' The main window as the program starts it (its Load registers the platforms and opens the
''' database), and its message loop run while a job goes on.
''' </summary>
Friend Module MainWindow
    ''' <summary>
    ''' A new main window, shown. The program starts one per process; the platforms an earlier
    ''' window of the test run registered are dropped first, as a new process has none.
    ''' </summary>
    Public Function Start() As Frm_Main
        TestDatabase.Use()
        DirectCast(GetType(Inf_Collecting.Platforms).GetField("DicPlatform", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Inf_Collecting.Platforms.Instance), IDictionary).Clear()
        Dim main As New Frm_Main
        main.Show()
        Return main
    End Function

    ''' <summary>A click on a control, such as a tab header, as the mouse gives it.</summary>
    Public Sub Click(control As Control)
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(control, {EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' Hands the newest open window to act every 100 ms, as a user answers the modal windows
    ''' a click opens; disposing it stops.
    ''' </summary>
    Public Function Answer(act As Action(Of Form)) As IDisposable
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub() act(Application.OpenForms(Application.OpenForms.Count - 1))
        timer.Start()
        Return timer
    End Function

    ''' <summary>
    ''' Runs open (a JsObject call that shows window T modally); once T is shown, drive works it and
    ''' the window is closed. A failure in drive is thrown here.
    ''' </summary>
    Public Sub Opened(Of T As Form)(open As Action, drive As Action(Of T))
        Dim failure As Exception = Nothing
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   Dim window = Application.OpenForms.OfType(Of T).FirstOrDefault(Function(w) w.Visible)
                                   If window Is Nothing Then Return
                                   timer.Stop()
                                   Try
                                       drive(window)
                                   Catch ex As Exception
                                       failure = ex
                                   Finally
                                       window.Close()
                                   End Try
                               End Sub
        timer.Start()
        Try
            open()
        Finally
            timer.Dispose()
        End Try
        If failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(failure).Throw()
    End Sub

    ''' <summary>The controls in control, at any depth.</summary>
    Public Function Descendants(control As Control) As IEnumerable(Of Control)
        Return control.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(Descendants(c)))
    End Function

    ''' <summary>Runs the window's messages until done holds, for at most 30 seconds.</summary>
    Public Sub WaitFor(done As Func(Of Boolean))
        Dim until = Date.Now.AddSeconds(30)
        While Not done() AndAlso Date.Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
        Assert.True(done())
    End Sub
End Module
