' Stand-in for the in-house framework Sy: errors nothing catches on a program's window thread.
Imports System.Windows.Forms
Imports Microsoft.VisualBasic.ApplicationServices

Namespace Sy.UI.Form
    Public NotInheritable Class UnhandleException
        ''' <summary>
        ''' An error the program's code leaves uncaught on its window thread is shown in a message box,
        ''' and the program goes on instead of ending.
        ''' </summary>
        Public Shared Sub SetHandle(app As WindowsFormsApplicationBase)
            AddHandler app.UnhandledException, Sub(sender As Object, e As UnhandledExceptionEventArgs)
                                                   e.ExitApplication = False
                                                   MessageBox.Show(e.Exception.Message, e.Exception.GetType.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                                               End Sub
        End Sub
    End Class
End Namespace
