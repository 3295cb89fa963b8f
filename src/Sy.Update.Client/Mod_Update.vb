Imports Sy.Data
Imports Sy.Net
Imports Sy.Update.Common
Imports Sy.Threading
Imports Sy.Windows.Forms
Imports System.IO
Imports System.Net
Imports System.Windows.Forms

''' <summary>
''' 更新模块相关功能和处理函数
''' </summary>
Module Mod_Update

    ''' <summary>
    ''' 更新服务器地址
    ''' </summary>
    Public Server As String

    ''' <summary>
    ''' 服务器文件目录
    ''' </summary>
    Public ServerDic As String

    ''' <summary>
    ''' 臨時文件存放的目錄
    ''' </summary>
    Public CurPath As String

    ''' <summary>
    ''' ConfigPath names a file that is deleted only after every deploy stage succeeds. ExeName is
    ''' the file in ExePath that is backed up to OLDEXE and overwritten with Jumper.exe. ExePath is
    ''' reassigned by Update, so any value set beforehand is discarded.
    ''' </summary>
    Public ConfigPath As String
    Public ExeName As String
    Public ExePath As String

    ''' <summary>
    ''' 下载内容的进度条
    ''' </summary>
    Public UIDown As Ctl_Progress

    ''' <summary>
    ''' 部署进度条
    ''' </summary>
    Public UIDeploy As Ctl_Progress

    ''' <summary>
    ''' 进度条的标题
    ''' </summary>
    Public UITitle As Label

    ''' <summary>
    ''' 退出
    ''' </summary>
    Public UIExit As Button

    ''' <summary>
    ''' 日志文件名
    ''' </summary>
    Private Const LogName As String = "UpdateRuntime.Log"

    ''' <summary>
    ''' 日志文件路径
    ''' </summary>
    Public LogPath As String

    ''' <summary>
    ''' 记录日志的函数
    ''' </summary>
    Public Log As New Mod_GlobalVariables.LogSub(Sub(m As String)
                                                     ' Each entry is one line: a timestamp, a space and
                                                     ' the message, appended in the system default
                                                     ' encoding. LogPath is only set by Init, so Log must
                                                     ' not be called before Init runs. It is called from
                                                     ' the update thread without locking.
                                                     System.IO.File.AppendAllText(LogPath, $"{DataTimeFormat.Default()} {m}{Environment.NewLine}", Text.Encoding.Default)
                                                 End Sub)


    ''' <summary>
    ''' The version file lives in CurPath next to the log. After a successful update it holds
    ''' ServerDirectory.Version, or it is removed when the server sends no version.
    ''' </summary>
    Private Const VersionName As String = "Version.cfg"
    Public VersionPath As String

    ''' <summary>
    ''' 更新使用的线程
    ''' </summary>
    Private ReadOnly UpdateThread As New Thread(Sub()
                                                    ' The thread object is built once when the module is
                                                    ' initialised. A .NET Thread can be started only
                                                    ' once, so Start can run a single update per
                                                    ' process. The "Exit Update" line is logged whether
                                                    ' Update finished or left early through Exit Sub.
                                                    Log("Begin Update")
                                                    Update()
                                                    Log("Exit Update")
                                                End Sub)

    ''' <summary>
    ''' 初始化UI
    ''' </summary>
    Public Sub InitUI(Lab_Title As Label, Ctl_Down As Ctl_Progress, Ctl_Deploy As Ctl_Progress, Btn_Exit As Button)
        ' The four controls are stored in module fields that the update thread reads later, so
        ' this overload must run before Start. Otherwise Update would dereference unset fields.
        UITitle = Lab_Title
        UIDown = Ctl_Down
        UIDeploy = Ctl_Deploy
        UIExit = Btn_Exit
        InitUI()
    End Sub

    Private Sub InitUI()
        ' Both bars start with no logo, empty text and speed, and a ProgressValue of Nothing. The
        ' download bar is titled for initialisation until Update sets its download title.
        UIDown.ShowData.LogoVisible.Value = False
        UIDown.ShowData.Title.Value = "初始化"
        UIDown.ShowData.ProgressText.Value = ""
        UIDown.ShowData.Speed.Value = ""
        UIDown.ShowData.ProgressValue.Value = Nothing
        UIDown.Adapter(True)

        UIDeploy.ShowData.LogoVisible.Value = False
        UIDeploy.ShowData.Title.Value = "正在安装"
        UIDeploy.ShowData.ProgressText.Value = ""
        UIDeploy.ShowData.Speed.Value = ""
        UIDeploy.ShowData.ProgressValue.Value = Nothing
        UIDeploy.Adapter(True)
    End Sub

    ''' <summary>
    ''' 初始化更新
    ''' </summary>
    Public Sub Init()
        ' CurPath must be assigned before Init, because both the log and the version file paths
        ' are built from it.
        LogPath = Path.Combine(CurPath, LogName)
        VersionPath = Path.Combine(CurPath, VersionName)
        ' A log left by an earlier run is removed so that each run's log starts empty. If the
        ' delete fails, the message is appended to that same old file, because LogPath is already
        ' set.
        Try
            If System.IO.File.Exists(LogPath) Then
                System.IO.File.Delete(LogPath)
            End If
        Catch ex As Exception
            Log($"DeleteOldLog Fail:{ex.Message}")
        End Try
    End Sub

    ''' <summary>
    ''' IsBackground lets the process end when the form closes, even while a download is still
    ''' running on this thread.
    ''' </summary>
    Public Sub Start()
        UpdateThread.IsBackground = True
        UpdateThread.Start()
    End Sub

    ''' <summary>
    ''' 执行更新程序
    ''' </summary>
    Public Sub Update()
        ' The backup is a file named OLDEXE with no extension, inside CurPath.
        Dim BakPath As String = Path.Combine(CurPath, "OLDEXE")

        ' ExePath is the parent of CurPath, so the working folder that holds OLDEXE, Jumper.exe,
        ' the log and the downloaded temp files must sit directly inside the application folder
        ' that receives the update.
        ExePath = Path.GetDirectoryName(CurPath)
        ' An existing OLDEXE means an earlier run already backed up the real executable and put
        ' Jumper.exe in its place. Copying again would overwrite the backup with Jumper, so the
        ' copy is skipped.
        If System.IO.File.Exists(BakPath) Then
            'OLDEXE已经存在
            Log("Exists OLDEXE")
        Else
            '不存在OLDEXE，应该是首次更新
            Dim Exe As String = Path.Combine(ExePath, ExeName)
            ' The real executable is backed up first and only then overwritten with Jumper.exe. If
            ' the backup fails, the update stops before anything in ExePath changes. A failed
            ' Jumper copy is only logged, and the update continues.
            If TryCopy(Exe, BakPath) Then
                Log("Copy ExePath To OLDEXE Success")
                Dim Jump As String = Path.Combine(CurPath, "Jumper.exe")
                If TryCopy(Jump, Exe) Then
                    Log("Copy Jump To ExePath Success")
                Else
                    Log("Copy Jump To ExePath Failed")
                End If

            Else
                Log("Copy ExePath To OLDEXE Failed")
                UIDown.ShowData.Title.Value = "更新失败"
                Exit Sub
            End If
        End If

        '更新进程对象
        Log("GetServerDir")
        ' The request is a plain UTF-8 text record. "Dir" in the ExeVersion slot asks for the
        ' whole server tree, which comes back as a serialized ServerDirectory. Per-file requests
        ' use the same layout with a file's SyID in that slot.
        Dim Data() As Byte = Text.Encoding.UTF8.GetBytes($"ServerDic:{ServerDic},ExeVersion:Dir,Over")
        Dim ServerBin() As Byte = DownLoadFile(Data)
        If ServerBin Is Nothing Then
            UIDown.ShowData.Title.Value = "更新失败"
            Log("ServerDir Is Null")
            Exit Sub
        Else
            Log($"ServerBin.Length:{ServerBin.Length}")
            ' A failed deserialisation is detected through IsNull on the result rather than
            ' through a Nothing check, and it stops the update before any file is touched.
            Dim ServerDir As ServerDirectory = BinObject.DeserializeSafety(Of ServerDirectory)(ServerBin)
            If ServerDir.IsNull Then
                UIDown.ShowData.Title.Value = "更新失败"
                Log("Deserialize ServerDirectory Failed")
                Exit Sub
            Else
                Log("Deserialize ServerDirectory Success")
            End If
            Dim ServerFolder As Folder = ServerDir.Root
            If ServerFolder.IsNull Then
                UIDown.ShowData.Title.Value = "服务器异常"
                Log("Root Is Null")
                Exit Sub
            End If

            ' The tree is given ExePath as its root before any per-file path is used, so server
            ' entries resolve into the application folder.
            ServerFolder.SetRootPath(ExePath)

            '指示总大小
            Dim TotalLength As Integer = 0
            ' Both counters are Integer. VB arithmetic is overflow-checked by default, so the
            ' summed file lengths must stay within Integer range. TotalLength is the denominator
            ' for both progress bars.
            Dim Deploied As Integer = 0
            ServerFolder.ForEachFiles(Function(f)
                                          ' Debug.Print produces output only in builds that define
                                          ' DEBUG; it does not affect the total.
                                          Debug.Print(f.FullPath(False))
                                          TotalLength += f.Length
                                          Return True
                                      End Function, True)
            Dim Toal_Size As String = GetByteSize2String(TotalLength)
            Log($"Total Size:{Toal_Size}")


            ' These locals are captured by the download callback below and shared across every
            ' file. Speed is therefore measured over a window that can span file boundaries.
            Dim Time As Long = Environment.TickCount
            Dim Last_Time As Long = Time
            Dim Last_Size As Integer = 0
            Dim Is_First_Time As Boolean = True
            '下载文件
            UITitle.Invoke(Sub() UITitle.Text = "稍等片刻...正在提取文件。")

            UIDown.ShowData.Title.Value = "正在下载："
            Log("DownLoad")
            ' Every file in the tree passes through this callback, and the If acts on the Boolean
            ' that ForEachFiles returns. A file whose temp copy already exists, for example from
            ' an interrupted earlier run, is not downloaded again. A file whose Check returns True
            ' is also not downloaded. Only the remaining files are fetched.
            If ServerFolder.ForEachFiles(Function(f As Common.File) As Boolean
                                             f.SetCurPath(CurPath)
                                             Dim IsSuccess As Boolean
                                             If f.TempExists Then
                                                 IsSuccess = True
                                             ElseIf Not f.Check Then
                                                 Dim FileData() As Byte = Text.Encoding.UTF8.GetBytes($"ServerDic:{ServerDic},ExeVersion:{f.SyID},Over")
                                                 Dim MyDowned As Integer = Deploied
                                                 Dim ServerByte() As Byte = DownLoadFile(FileData, Sub(CurLen As Integer)
                                                                                                       Dim CurTime As Long = Environment.TickCount
                                                                                                       ' Environment.TickCount is in milliseconds. For
                                                                                                       ' example, 512000 bytes gathered over 1250 ms gives
                                                                                                       ' 512000 / 1250 * 1000 = 409600 bytes per second.
                                                                                                       ' The window then resets.
                                                                                                       Dim Elapsed_Time As Long = CurTime - Last_Time
                                                                                                       Last_Size += CurLen
                                                                                                       If Elapsed_Time > 1000 Then
                                                                                                           UIDown.ShowData.Speed.Value = $"{GetByteSize2String(Last_Size / Elapsed_Time * 1000)}/S"
                                                                                                           Last_Size = 0
                                                                                                           Last_Time = CurTime
                                                                                                       ElseIf Is_First_Time Then
                                                                                                           UIDown.ShowData.Speed.Value = $"{GetByteSize2String(CurLen / Elapsed_Time * 1000)}/S"
                                                                                                           Is_First_Time = False
                                                                                                       End If
                                                                                                       MyDowned += CurLen
                                                                                                       Dim DownText As String = GetByteSize2String(MyDowned)
                                                                                                       UIDown.ShowData.ProgressText.Value = $"{DownText}/{Toal_Size}"
                                                                                                       ' An Integer compared with Nothing is compared with
                                                                                                       ' 0, so the bar is only moved once at least one byte
                                                                                                       ' has been counted.
                                                                                                       If MyDowned <> Nothing Then
                                                                                                           UIDown.ShowData.ProgressValue.Value = MyDowned / TotalLength
                                                                                                       End If
                                                                                                       Time = CurTime
                                                                                                   End Sub)
                                                 If ServerByte Is Nothing Then
                                                     IsSuccess = False
                                                 Else
                                                     '写入文件
                                                     Try
                                                         ' Downloaded bytes go to the file's temp name, never
                                                         ' straight to its final path. The later File stage
                                                         ' deploys from these temp files, and the cleanup
                                                         ' after the Open stage deletes them.
                                                         System.IO.File.WriteAllBytes(f.TempName, ServerByte)
                                                         IsSuccess = True
                                                     Catch ee As Exception
                                                         Log(ee.Message)
                                                         IsSuccess = False
                                                     End Try
                                                 End If

                                             Else
                                                 IsSuccess = True
                                             End If
                                             ' Failed downloads are counted here too. This keeps
                                             ' the bar consistent with TotalLength, but the
                                             ' returned IsSuccess decides whether the stage
                                             ' succeeds.
                                             Deploied += f.Length
                                             Dim DoneText As String = GetByteSize2String(Deploied)
                                             UIDown.ShowData.ProgressText.Value = $"{DoneText}/{Toal_Size}"
                                             If Deploied <> Nothing Then
                                                 UIDown.ShowData.ProgressValue.Value = Deploied / TotalLength
                                             End If
                                             Return IsSuccess
                                         End Function, True) Then
                ' On success the speed text is cleared and the stage title changes. The Label
                ' again goes through Invoke because this code runs on the update thread.
                UIDown.ShowData.Speed.Value = ""
                UIDown.ShowData.Title.Value = "下载完成"
                UITitle.Invoke(Sub() UITitle.Text = "已下载文件...正在解包和安装。")
                Log("DownLoadSuccess")
            Else
                UIDown.ShowData.Speed.Value = ""
                UIDown.ShowData.Title.Value = "更新失败"
                UITitle.Invoke(Sub()
                                   UITitle.Text = "下载文件失败..."
                                   UITitle.ForeColor = Drawing.Color.Red
                               End Sub)
                Log("DownLoadFailed")
                Exit Sub
            End If

            '部署文件
            Log("Deploy")

            Log("Rename")
            ' Deploy runs in a fixed order: renames, deletes, folders, files, then opens. A later
            ' stage starts only after the earlier ones report success. Here a missing source
            ' (NonExists) is logged but tolerated; Fail or any other Result makes the callback
            ' return False.
            If ServerFolder.ForEachRenames(Function(f As Common.Rename) As Boolean
                                               Dim State As Result = f.Invoke()
                                               Select Case State
                                                   Case Result.Success
                                                       Return True
                                                   Case Result.NonExists
                                                       Log($"NonExists:{f.ToString()}")
                                                       Return True
                                                   Case Result.Fail
                                                       Log($"Fail:{f.ToString()}")
                                                       Return False
                                                   Case Else
                                                       Log($"{State.ToString()}:{f.ToString()}")
                                                       Return False
                                               End Select
                                           End Function, True) Then
                Log("RenameSuccess")
            Else
                ' The exit button is still visible at this point, because it is hidden only before
                ' the folder stage. So a rename or delete failure leaves it usable without showing
                ' it again.
                UIDeploy.ShowData.Title.Value = "安装失败"
                UITitle.Invoke(Sub()
                                   UITitle.Text = "部署文件失败..."
                                   UITitle.ForeColor = Drawing.Color.Red
                               End Sub)
                Log("RenameFailed")
                Exit Sub
            End If
            Log("Delete")
            ' Deletes follow the same rule as renames: NonExists is logged and accepted, and every
            ' other non-success result fails the stage.
            If ServerFolder.ForEachDeletes(Function(f As Common.Delete) As Boolean
                                               Dim State As Result = f.Invoke()
                                               Select Case State
                                                   Case Result.Success
                                                       Return True
                                                   Case Result.NonExists
                                                       Log($"NonExists:{f.ToString()}")
                                                       Return True
                                                   Case Result.Fail
                                                       Log($"Fail:{f.ToString()}")
                                                       Return False
                                                   Case Else
                                                       Log($"{State.ToString()}:{f.ToString()}")
                                                       Return False
                                               End Select
                                           End Function, True) Then
                Log("DeleteSuccess")
            Else
                UIDeploy.ShowData.Title.Value = "安装失败"
                UITitle.Invoke(Sub()
                                   UITitle.Text = "部署文件失败..."
                                   UITitle.ForeColor = Drawing.Color.Red
                               End Sub)
                Log("DeleteFailed")
                Exit Sub
            End If

            ' The exit button is hidden once folders and files start to change. Each later failure
            ' path shows it again, while success ends the process at Environment.Exit.
            UIExit.Invoke(Sub() UIExit.Visible = False)
            Log("Folder")
            ' The counter is reset so the install bar measures deployed bytes from zero. The
            ' folder stage itself does not touch it.
            Deploied = 0
            If ServerFolder.ForEachFolders(Function(f As Folder) As Boolean
                                               Dim State As Result = f.Invoke()
                                               Select Case State
                                                   Case Result.Success
                                                       Return True
                                                   Case Result.NonExists
                                                       Log($"NonExists:{f.ToString()}")
                                                       Return True
                                                   Case Result.Fail
                                                       Log($"Fail:{f.ToString()}")
                                                       Return False
                                                   Case Else
                                                       Log($"{State.ToString()}:{f.ToString()}")
                                                       Return False
                                               End Select
                                           End Function, True) Then
                Log("Folder Success")
            Else
                UIDeploy.ShowData.Title.Value = "安装失败"
                UITitle.Invoke(Sub()
                                   UITitle.Text = "部署文件失败..."
                                   UITitle.ForeColor = Drawing.Color.Red
                               End Sub)
                UIExit.Invoke(Sub() UIExit.Visible = True)
                Log("Folder Failed")
                Exit Sub
            End If


            Log("File")
            Deploied = 0
            ' Each file's Invoke deploys it. Only files that report Success or NonExists advance
            ' the install bar, by their declared Length over the same TotalLength used for
            ' downloading.
            If ServerFolder.ForEachFiles(Function(f As Common.File) As Boolean
                                             Dim IsSuccess As Boolean
                                             Dim State As Result = f.Invoke()
                                             Select Case State
                                                 Case Result.Success
                                                     IsSuccess = True
                                                 Case Result.NonExists
                                                     Log($"NonExists:{f.ToString()}")
                                                     IsSuccess = True
                                                 Case Result.Fail
                                                     Log($"Fail:{f.ToString()}")
                                                     IsSuccess = False
                                                 Case Else
                                                     Log($"{State.ToString()}:{f.ToString()}")
                                                     IsSuccess = False
                                             End Select
                                             If IsSuccess Then
                                                 Deploied += f.Length
                                                 If Deploied <> Nothing Then
                                                     UIDeploy.ShowData.ProgressValue.Value = Deploied / TotalLength
                                                 End If
                                             End If
                                             Return IsSuccess
                                         End Function, True) Then
                Log("FileSuccess")
            Else
                UIDeploy.ShowData.Title.Value = "安装失败"
                UITitle.Invoke(Sub()
                                   UITitle.Text = "部署文件失败..."
                                   UITitle.ForeColor = Drawing.Color.Red
                               End Sub)
                UIExit.Invoke(Sub() UIExit.Visible = True)
                Log("FileFailed")
                Exit Sub
            End If


            Log("Open")
            ' Unlike the earlier stages, NonExists counts as failure here, so a missing target of
            ' an open entry fails the whole install.
            If ServerFolder.ForEachOpens(Function(f As Open) As Boolean
                                             Dim State As Result = f.Invoke()
                                             Select Case State
                                                 Case Result.Success
                                                     Return True
                                                 Case Result.NonExists
                                                     Log($"NonExists:{f.ToString()}")
                                                     Return False
                                                 Case Result.Fail
                                                     Log($"Fail:{f.ToString()}")
                                                     Return False
                                                 Case Else
                                                     Log($"{State.ToString()}:{f.ToString()}")
                                                     Return False
                                             End Select
                                         End Function, True) Then
                Log("OpenSuccess")
            Else
                UIDeploy.ShowData.Title.Value = "安装失败"
                UITitle.Invoke(Sub()
                                   UITitle.Text = "部署文件失败..."
                                   UITitle.ForeColor = Drawing.Color.Red
                               End Sub)
                UIExit.Invoke(Sub() UIExit.Visible = True)
                Log("OpenFailed")
                Exit Sub
            End If

            Log("DEL TMEP")
            Try
                ' Temp cleanup runs only after every deploy stage has succeeded. Any exception
                ' from the sweep is swallowed without a log entry, and the update still counts as
                ' complete.
                ServerFolder.ForEachFiles(Function(f As Common.File) As Boolean
                                              System.IO.File.Delete(f.TempName)
                                              Return True
                                          End Function, True)
            Catch ex As Exception

            End Try
            'Store File
            Try
                ' The success message is logged whether or not the file existed, because only an
                ' exception from Delete leads to the Fail entry.
                If System.IO.File.Exists(ConfigPath) Then
                    System.IO.File.Delete(ConfigPath)
                End If
                Log($"DEL {ConfigPath} Success")
            Catch ex As Exception
                Log($"DEL {ConfigPath} Fail")
            End Try

            Try
                ' OLDEXE is removed only on a fully successful update. After any earlier failure
                ' it stays, so the next run takes the "Exists OLDEXE" branch and does not copy
                ' Jumper.exe over the executable again.
                If System.IO.File.Exists(BakPath) Then
                    System.IO.File.Delete(BakPath)
                End If
                Log($"DEL {BakPath} Success")
            Catch ex As Exception
                Log($"DEL {BakPath} Fail")
            End Try

            ' The local version file mirrors the server. It is written from ServerDir.Version when
            ' the server supplies one, and otherwise deleted so no stale version remains.
            If ServerDir.HasVersionFile Then
                Try
                    System.IO.File.WriteAllText(VersionPath, ServerDir.Version.ToString)
                    Log($"Write {VersionPath} Success")
                Catch ex As Exception
                    Log($"Write {VersionPath} Fail")
                End Try
            Else
                Try
                    If System.IO.File.Exists(VersionPath) Then
                        System.IO.File.Delete(VersionPath)
                    End If
                    Log($"DEL {VersionPath} Success")
                Catch ex As Exception
                    Log($"DEL {VersionPath} Fail")
                End Try
            End If

            Log("Update Completed")
            ' Only the complete success path ends the process here. Every failure path returns
            ' with Exit Sub, which leaves the form open with its error title.
            Environment.Exit(0)
        End If

    End Sub

    ''' <summary>
    ''' 下载文件
    ''' </summary>
    ''' <param name="Data">传递到服务器的字节数组</param>
    ''' <param name="CallBack">每下载一点文件，就返回一点长度</param>
    ''' <returns>下载到的字节数组</returns>
    Public Function DownLoadFile(Data() As Byte, Optional CallBack As Action(Of Integer) = Nothing) As Byte()
        ' The response handler below fills ServerByte through the closure. The function returns it
        ' only when the call to Mod_HTTP.Try yields a non-empty string.
        Dim ServerByte() As Byte = Nothing
        If Mod_HTTP.Try(Function()
                            Return Mod_HTTP.Post(Server,
                                                 Data,
                                                 Nothing,
                                                 Nothing,
                                                 "Mozilla/5.0 (Windows NT 10.0; WOW64) AppleWebKit/537.36 (KHTML, like Gecko) Chrome/70.0.3538.25 Safari/537.36 Core/1.70.3676.400 QQBrowser/10.4.3505.400",
                                                 Nothing,
                                                 "text/html,application/xhtml+xml,application/xml;q=0.9,image/webp,image/apng,*/*;q=0.8",
                                                 False,
                                                 True,
                                                 Nothing,
                                                 Nothing,
                                                 Nothing,
                                                 Nothing,
                                                 Function(Response As HttpWebResponse, ResponseStream As IO.Stream) As String
                                                     ' HttpWebResponse reports -1 when the response
                                                     ' carries no Content-Length. Without a known length
                                                     ' the buffer cannot be sized, so the handler returns
                                                     ' an empty string and the download counts as failed.
                                                     Dim MaxLen As Long = Response.ContentLength
                                                     If MaxLen = -1 Then
                                                         Return ""
                                                     End If
                                                     ' ReDim takes the upper bound, so MaxLen - 1 gives
                                                     ' exactly MaxLen bytes. For example, a length of
                                                     ' 1000 gives indices 0 to 999.
                                                     ReDim ServerByte(MaxLen - 1)
                                                     Dim CurLen As Integer = 0
                                                     Dim CacheCurrentLength As Integer
                                                     Do Until CurLen = MaxLen
                                                         ' Read may return fewer bytes than asked for, so the
                                                         ' loop keeps reading into the next free offset until
                                                         ' the declared length is filled.
                                                         CacheCurrentLength = ResponseStream.Read(ServerByte, CurLen, MaxLen - CurLen)
                                                         ' A zero-byte read before the buffer is full means
                                                         ' the stream ended early. The handler returns an
                                                         ' empty string, so the caller gets Nothing instead
                                                         ' of a truncated array.
                                                         If CacheCurrentLength = 0 Then Return ""
                                                         CurLen += CacheCurrentLength
                                                         If CallBack IsNot Nothing Then
                                                             ' The callback receives only this chunk's size, not
                                                             ' a running total. The caller therefore keeps its
                                                             ' own sums for speed and progress.
                                                             CallBack(CacheCurrentLength)
                                                         End If
                                                     Loop
                                                     ' The literal "True" matters only because it is
                                                     ' non-empty; DownLoadFile checks the result's
                                                     ' length, not its text.
                                                     Return "True"
                                                 End Function,
                                                 Nothing)
                        End Function, 5, Nothing).Length > 0 Then
            Return ServerByte
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' The copy overwrites an existing destination. Any exception is logged with its message and
    ''' turned into False, so callers only need to check the Boolean result.
    ''' </summary>
    Public Function TryCopy(src As String, dest As String) As Boolean
        Return [Try].Execute(Function()
                                 Try
                                     System.IO.File.Copy(src, dest, True)
                                     Return True
                                 Catch ex As Exception
                                     Log($"Err: {ex.Message}")
                                     Return False
                                 End Try

                             End Function)

    End Function


End Module
