Imports System.IO

''' <summary>
''' Stands in for the main program while an update is under way (the updater copies it over the
''' main exe): it starts the updater of the folder below that holds "uping" again, without
''' arguments, so that the updater resumes the update.
''' </summary>
Module Jumper
    Private Const UpdaterName As String = "SyUpdateClient.exe"

    Sub Main()
        For Each Folder In Directory.GetDirectories(AppDomain.CurrentDomain.BaseDirectory)
            Dim Updater = Path.Combine(Folder, UpdaterName)
            If File.Exists(Path.Combine(Folder, "uping")) AndAlso File.Exists(Updater) Then
                Process.Start(New ProcessStartInfo(Updater) With {.UseShellExecute = False, .WorkingDirectory = Folder})
                Return
            End If
        Next
    End Sub
End Module
