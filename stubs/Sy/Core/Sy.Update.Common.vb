' Stand-in for the in-house framework Sy: the update list an update server sends (binary-serialised).
Imports System.IO

Namespace Sy.Update.Common

    ''' <summary>The outcome of one update step.</summary>
    Public Enum Result
        Success
        ''' <summary>What the step works on is not there.</summary>
        NonExists
        Fail
    End Enum

    ''' <summary>
    ''' What an update server sends for one server folder: the tree of entries and, when the
    ''' server holds one, the version text the updater stores in Version.cfg.
    ''' </summary>
    <Serializable>
    Public Class ServerDirectory
        Public Root As Folder
        Public HasVersionFile As Boolean
        Public Version As String
    End Class

    ''' <summary>An entry of a folder; its path is set by Folder.SetRootPath.</summary>
    <Serializable>
    Public MustInherit Class Entry
        ''' <summary>The name inside its folder.</summary>
        Public Name As String
        <NonSerialized> Protected LocalPath As String
        <NonSerialized> Protected RelativePath As String

        Friend Overridable Sub SetPath(folderPath As String, folderRelative As String)
            LocalPath = Path.Combine(folderPath, Name)
            RelativePath = If(folderRelative = "", Name, folderRelative & "/" & Name)
        End Sub

        ''' <summary>The local path, or the path below the root when relative.</summary>
        Public Function FullPath(relative As Boolean) As String
            Return If(relative, RelativePath, LocalPath)
        End Function

        Public MustOverride Function Invoke() As Result

        Public Overrides Function ToString() As String
            Return RelativePath
        End Function
    End Class

    ''' <summary>A folder: created on Invoke; holds files, subfolders and the other steps.</summary>
    <Serializable>
    Public Class Folder
        Inherits Entry
        Public Folders As New List(Of Folder)
        Public Files As New List(Of File)
        Public Renames As New List(Of Rename)
        Public Deletes As New List(Of Delete)
        Public Opens As New List(Of Open)

        ''' <summary>Places this folder (the root of the tree) at path.</summary>
        Public Sub SetRootPath(path As String)
            LocalPath = path
            RelativePath = ""
            SetChildren()
        End Sub

        Friend Overrides Sub SetPath(folderPath As String, folderRelative As String)
            MyBase.SetPath(folderPath, folderRelative)
            SetChildren()
        End Sub

        Private Sub SetChildren()
            For Each e As Entry In Folders.Cast(Of Entry).Concat(Files).Concat(Renames).Concat(Deletes).Concat(Opens)
                e.SetPath(LocalPath, RelativePath)
            Next
        End Sub

        Public Overrides Function Invoke() As Result
            Try
                Directory.CreateDirectory(LocalPath)
                Return Result.Success
            Catch ex As Exception
                Return Result.Fail
            End Try
        End Function

        ''' <summary>
        ''' Calls func on each item of this folder (and of every folder below when recursive, the
        ''' parent's items first); stops at the first False and returns it.
        ''' </summary>
        Private Function ForEach(Of T)(items As Func(Of Folder, List(Of T)), func As Func(Of T, Boolean), recursive As Boolean) As Boolean
            For Each item In items(Me)
                If Not func(item) Then Return False
            Next
            If recursive Then
                For Each sub_ In Folders
                    If Not sub_.ForEach(items, func, True) Then Return False
                Next
            End If
            Return True
        End Function

        Public Function ForEachFolders(func As Func(Of Folder, Boolean), Optional recursive As Boolean = False) As Boolean
            Return ForEach(Function(f) f.Folders, func, recursive)
        End Function
        Public Function ForEachFiles(func As Func(Of File, Boolean), Optional recursive As Boolean = False) As Boolean
            Return ForEach(Function(f) f.Files, func, recursive)
        End Function
        Public Function ForEachRenames(func As Func(Of Rename, Boolean), Optional recursive As Boolean = False) As Boolean
            Return ForEach(Function(f) f.Renames, func, recursive)
        End Function
        Public Function ForEachDeletes(func As Func(Of Delete, Boolean), Optional recursive As Boolean = False) As Boolean
            Return ForEach(Function(f) f.Deletes, func, recursive)
        End Function
        Public Function ForEachOpens(func As Func(Of Open, Boolean), Optional recursive As Boolean = False) As Boolean
            Return ForEach(Function(f) f.Opens, func, recursive)
        End Function
    End Class

    ''' <summary>
    ''' A file of the server folder. SyID is the server's id of its content (the MD5 of the
    ''' bytes); it is downloaded to TempName in the updater's folder and copied into place on Invoke.
    ''' </summary>
    <Serializable>
    Public Class File
        Inherits Entry
        Public SyID As String
        Public Length As Long
        <NonSerialized> Private CurPath As String

        ''' <summary>The folder that holds the downloaded copies.</summary>
        Public Sub SetCurPath(path As String)
            CurPath = path
        End Sub

        Public ReadOnly Property TempName As String
            Get
                Return Path.Combine(CurPath, SyID & ".tmp")
            End Get
        End Property

        Public ReadOnly Property TempExists As Boolean
            Get
                Return System.IO.File.Exists(TempName)
            End Get
        End Property

        ''' <summary>True when the local file already has this content.</summary>
        Public ReadOnly Property Check As Boolean
            Get
                If Not System.IO.File.Exists(LocalPath) OrElse New FileInfo(LocalPath).Length <> Length Then Return False
                Using s = System.IO.File.OpenRead(LocalPath), md5 = System.Security.Cryptography.MD5.Create
                    Return String.Concat(md5.ComputeHash(s).Select(Function(b) b.ToString("x2"))) = SyID
                End Using
            End Get
        End Property

        ''' <summary>Copies the downloaded content over the local file; NonExists when nothing was downloaded.</summary>
        Public Overrides Function Invoke() As Result
            If Not TempExists Then Return Result.NonExists
            Try
                System.IO.File.Copy(TempName, LocalPath, True)
                Return Result.Success
            Catch ex As Exception
                Return Result.Fail
            End Try
        End Function
    End Class

    ''' <summary>Renames the file or folder Name of its folder to NewName.</summary>
    <Serializable>
    Public Class Rename
        Inherits Entry
        Public NewName As String

        Public Overrides Function Invoke() As Result
            Dim target = Path.Combine(Path.GetDirectoryName(LocalPath), NewName)
            Try
                If System.IO.File.Exists(LocalPath) Then
                    If System.IO.File.Exists(target) Then System.IO.File.Delete(target)
                    System.IO.File.Move(LocalPath, target)
                ElseIf Directory.Exists(LocalPath) Then
                    Directory.Move(LocalPath, target)
                Else
                    Return Result.NonExists
                End If
                Return Result.Success
            Catch ex As Exception
                Return Result.Fail
            End Try
        End Function

        Public Overrides Function ToString() As String
            Return $"{RelativePath} -> {NewName}"
        End Function
    End Class

    ''' <summary>Deletes the file or folder (with its content) Name of its folder.</summary>
    <Serializable>
    Public Class Delete
        Inherits Entry

        Public Overrides Function Invoke() As Result
            Try
                If System.IO.File.Exists(LocalPath) Then
                    System.IO.File.Delete(LocalPath)
                ElseIf Directory.Exists(LocalPath) Then
                    Directory.Delete(LocalPath, True)
                Else
                    Return Result.NonExists
                End If
                Return Result.Success
            Catch ex As Exception
                Return Result.Fail
            End Try
        End Function
    End Class

    ''' <summary>Starts the program Name of its folder with Arguments.</summary>
    <Serializable>
    Public Class Open
        Inherits Entry
        Public Arguments As String

        Public Overrides Function Invoke() As Result
            If Not System.IO.File.Exists(LocalPath) Then Return Result.NonExists
            Try
                Process.Start(New ProcessStartInfo(LocalPath, If(Arguments, "")) With {
                    .UseShellExecute = False, .WorkingDirectory = Path.GetDirectoryName(LocalPath)})
                Return Result.Success
            Catch ex As Exception
                Return Result.Fail
            End Try
        End Function
    End Class
End Namespace
