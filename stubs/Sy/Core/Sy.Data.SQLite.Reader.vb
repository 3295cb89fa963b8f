' Stand-in for the in-house framework Sy: reading a query's rows one by one.
Imports System.Data.Common

Namespace Sy.Data
    Partial Public MustInherit Class Abs_SQL
        ''' <summary>A reader over the rows of a query; args fill @p0, @p1, ...</summary>
        Public Function Execute(sql As String, ParamArray args As Object()) As SQLite.SQLiteDataReader
            Return New SQLite.SQLiteDataReader(Query(sql, args))
        End Function
    End Class

    Partial Public Class SQLite
        ''' <summary>The rows of a query: Read moves to the next row, Item(i) is a field of it.</summary>
        Public NotInheritable Class SQLiteDataReader
            Private ReadOnly Reader As DbDataReader

            Friend Sub New(reader As DbDataReader)
                Me.Reader = reader
            End Sub

            Public Function Read() As Boolean
                Return Reader.Read
            End Function

            Public ReadOnly Property FieldCount As Integer
                Get
                    Return Reader.FieldCount
                End Get
            End Property

            Default Public ReadOnly Property Item(i As Integer) As Object
                Get
                    Return Reader(i)
                End Get
            End Property

            Public Sub Close()
                Reader.Close()
            End Sub
        End Class
    End Class
End Namespace
