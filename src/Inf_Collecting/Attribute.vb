''' <summary>
''' 规格: one variant dimension (colour, size, ...) with its values; ID is the shop's own id where
''' the shop gives one.
''' </summary>
Public Class Attribute
    Public Property Index As Integer
    Public Property Name As String
    Public Property ID As String
    Public Property Values As List(Of String)

    Public Sub New()
    End Sub
    Public Sub New(index As Integer, name As String, values As String())
        Me.New(index, name, Nothing, values)
    End Sub
    Public Sub New(index As Integer, name As String, id As String, values As String())
        Me.Index = index
        Me.Name = name
        Me.ID = id
        Me.Values = New List(Of String)(values)
    End Sub

    ''' <summary>The position of value in Values; -1 when absent.</summary>
    Public Function GetIndex(value As String) As Integer
        Return Values.IndexOf(value)
    End Function
End Class
