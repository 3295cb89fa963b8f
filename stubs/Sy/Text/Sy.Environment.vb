' Stand-in for the in-house framework Sy: the program's environment.
Namespace Sy
    Public NotInheritable Class Environment
        ''' <summary>The folder of the program.</summary>
        Public Shared ReadOnly Property AppPath As String
            Get
                Return System.Windows.Forms.Application.StartupPath
            End Get
        End Property
    End Class
End Namespace
