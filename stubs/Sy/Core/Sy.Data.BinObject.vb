' Stand-in for the in-house framework Sy: objects read from .NET binary serialisation.
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary

Namespace Sy.Data
    Public NotInheritable Class BinObject
        ''' <summary>The object of type T held in the bytes; Nothing when they hold no such object.</summary>
        Public Shared Function DeserializeSafety(Of T As Class)(bytes As Byte()) As T
            If bytes Is Nothing OrElse bytes.Length = 0 Then Return Nothing
            Try
                Using ms As New MemoryStream(bytes)
                    Return TryCast(New BinaryFormatter().Deserialize(ms), T)
                End Using
            Catch ex As Exception
                Return Nothing
            End Try
        End Function
    End Class
End Namespace
