' Stand-in for the in-house framework Sy: where a program's updater looks for its updates.
Namespace Sy.Update
    ''' <summary>
    ''' The program side of the updater (Sy.Update.Client): the update server and the program's
    ''' folder on it, handed to the updater as "server|folder|program" on its command line.
    ''' </summary>
    Public NotInheritable Class [Call]
        ''' <summary>The update server's address, e.g. "http://host:port/".</summary>
        Public Shared Property Server As String
        ''' <summary>The program's folder on the update server.</summary>
        Public Shared Property ServerDic As String
    End Class
End Namespace
