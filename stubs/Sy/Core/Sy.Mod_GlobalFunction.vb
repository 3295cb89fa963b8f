' Stand-in for the in-house framework Sy: small shared helpers.
Namespace Sy
    Public Module Mod_GlobalFunction
        ''' <summary>Does nothing: marks arguments a method takes but does not use.</summary>
        Public Sub Nop(ParamArray args As Object())
        End Sub

        ''' <summary>log itself; for Nothing, a logger that writes to the debug output.</summary>
        Public Function GetLoger(log As Mod_GlobalVariables.LogSub) As Mod_GlobalVariables.LogSub
            Return If(log, New Mod_GlobalVariables.LogSub(AddressOf Debug.Print))
        End Function

        ''' <summary>
        ''' True for Nothing (as ExpansionMethod.IsNull), for text: callable as s.IsNull and, inside
        ''' a class, as IsNull(s), which the Object extension would take for Me.IsNull.
        ''' </summary>
        <Extension>
        Public Function IsNull(s As String) As Boolean
            Return s Is Nothing
        End Function

        ''' <summary>A byte count as text in the largest unit it reaches (B, KB, MB, GB, TB; 1024 each), at most two decimals.</summary>
        Public Function GetByteSize2String(size As Double) As String
            Dim units = {"B", "KB", "MB", "GB", "TB"}
            Dim i = 0
            Do While Math.Abs(size) >= 1024 AndAlso i < units.Length - 1
                size /= 1024
                i += 1
            Loop
            Return $"{size.ToString("0.##", Globalization.CultureInfo.InvariantCulture)} {units(i)}"
        End Function

        ''' <summary>The unit GetByteSize2String writes a size in.</summary>
        Public Enum ByteSizeUnit
            ''' <summary>The largest unit the size reaches.</summary>
            Auto
            B
            KB
            MB
            GB
            TB
        End Enum

        ''' <summary>A byte count as text in the given unit (1024 each), at most two decimals.</summary>
        Public Function GetByteSize2String(size As Double, unit As ByteSizeUnit) As String
            If unit = ByteSizeUnit.Auto Then Return GetByteSize2String(size)
            Return $"{(size / Math.Pow(1024, unit - 1)).ToString("0.##", Globalization.CultureInfo.InvariantCulture)} {unit}"
        End Function

        ''' <summary>The unit GetTimeStamp counts in.</summary>
        Public Enum TimestampMode
            ''' <summary>Seconds.</summary>
            Timestamp
            Millisecond
        End Enum

        ''' <summary>The time now since 1970-01-01 00:00 UTC (Unix time), in seconds or milliseconds.</summary>
        Public Function GetTimeStamp(mode As TimestampMode) As Long
            Dim now = DateTimeOffset.UtcNow
            Return If(mode = TimestampMode.Millisecond, now.ToUnixTimeMilliseconds, now.ToUnixTimeSeconds)
        End Function
    End Module
End Namespace
