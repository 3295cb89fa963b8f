' Stand-in for the in-house framework Sy: the time stamp text the collectors store.
Namespace Sy
    Public NotInheritable Class DataTimeFormat
        ''' <summary>The current local time as text, in format (yyyy-MM-dd HH:mm:ss when Nothing).</summary>
        Public Shared Function [Default](Optional format As String = Nothing) As String
            Return Date.Now.ToString(If(format, "yyyy-MM-dd HH:mm:ss"), Globalization.CultureInfo.InvariantCulture)
        End Function
    End Class
End Namespace
