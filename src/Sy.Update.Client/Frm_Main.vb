' Starts an update client window: the load handler gets a settings string, checks it, stores its
' three fields, sets up the UI and calls Start. The settings come from a single command-line
' argument, which is also saved to a file beside the executable, or from that saved file on later
' launches. With neither, or with a badly formed string, the process exits. A timer refreshes the
' two progress controls.
Imports System.IO
Imports System.Text
Imports Sy.UI.Form

Public Class Frm_Main
    Private Sub Frm_Main_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        UnhandleException.SetHandle(My.Application)

        CurPath = Application.StartupPath
        Init()
        Log.Invoke("Start")

        ShadowForm.RegisterShadowForm(Me, 4, False)

        Dim args = Environment.GetCommandLineArgs()

        ConfigPath = Path.Combine(CurPath, "uping")
        Dim settingText As String
        ' GetCommandLineArgs includes the executable path, so a length of 2 means exactly one
        ' argument was passed.
        If args.Length = 2 Then
            Log.Invoke("Caller")
            settingText = args(1)
            Log.Invoke("Write Config")
            File.WriteAllText(ConfigPath, settingText, Encoding.UTF8)
        Else
            Log.Invoke("Jumper")
            If IO.File.Exists(ConfigPath) Then
                Log.Invoke("Read Config")
                settingText = File.ReadAllText(ConfigPath, Encoding.UTF8)
            Else
                Environment.Exit(0)
                Return
            End If
        End If

        Log.Invoke($"ArgTemp:{settingText}")

        If settingText.Contains("|") Then
            Dim fields = settingText.Split("|"c)
            ' Exactly three fields are required, e.g. "a|b|dir\app.exe" gives ExeName dir\app.exe
            ' and file name app.exe for the title.
            If fields.Length = 3 Then
                Server = fields(0)
                ServerDic = fields(1)
                ExeName = fields(2)
                Dim exe As String = Path.GetFileName(ExeName)
                Text = $"{exe.Before(".")} Updating"

            Else
                Log.Invoke("ArgTemp Length CheckFail")
                Environment.Exit(0)
            End If
        Else
            Log.Invoke("ArgTemp Not Contains Splitor")
            Environment.Exit(0)
        End If

        InitUI(Lab_Title, Ctl_Down, Ctl_Deploy, Btn_Exit)

        Start()
    End Sub

    ''' <summary>
    ''' Keeps the label in step with the form caption set during load.
    ''' </summary>
    Private Sub Frm_Main_TextChanged(sender As Object, e As EventArgs) Handles MyBase.TextChanged
        Lab_Text.Text = Text
    End Sub

    Private Sub Btn_Exit_Click(sender As Object, e As EventArgs) Handles Btn_Exit.Click
        Close()
    End Sub

    Private Sub Frm_Main_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
    End Sub

    Private Sub Tmr_UI_Tick(sender As Object, e As EventArgs) Handles Tmr_UI.Tick
        Ctl_Deploy.Adapter(False)
        Ctl_Down.Adapter(False)

    End Sub
End Class
