' Stand-in for the in-house framework Sy: settings objects kept as one row each.
Imports System.Runtime.CompilerServices

Namespace Sy.Data

    ''' <summary>
    ''' The one stored row of T, loaded (or first stored) when Instance is first read. T's shared
    ''' constructor runs before, so a database it registers is the one used.
    ''' </summary>
    Public NotInheritable Class SingletonSqlObject(Of T As {SqlObject(Of T), New})
        Private Shared _Instance As T
        Private Shared ReadOnly Lock As New Object
        Public Shared ReadOnly Property Instance As T
            Get
                SyncLock Lock
                    If _Instance Is Nothing Then
                        RuntimeHelpers.RunClassConstructor(GetType(T).TypeHandle)
                        SqlObject(Of T).DB.NonQuery(SqlObject(Of T).GetCreateSQL())
                        _Instance = SqlObject(Of T).Load(Nothing).FirstOrDefault
                        If _Instance Is Nothing Then
                            _Instance = New T
                            _Instance.Add()
                        End If
                    End If
                    Return _Instance
                End SyncLock
            End Get
        End Property
    End Class

    ''' <summary>A settings class: Instance is its one stored row, Save writes it back.</summary>
    Public MustInherit Class ConfigObject(Of T As {ConfigObject(Of T), New})
        Inherits SqlObject(Of T)
        Public Shared ReadOnly Property Instance As T
            Get
                Return SingletonSqlObject(Of T).Instance
            End Get
        End Property
        Public Sub Save(Optional arg As Object = Nothing)
            Edt()
        End Sub
    End Class
End Namespace
