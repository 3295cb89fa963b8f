''' <summary>
''' Finds the colour and size dimensions among a product's attributes by their names, and clones
''' a product once per value of one of them.
''' </summary>
Public Class AttributeHelper
    Inherits SingletonObject(Of AttributeHelper)

    Private ReadOnly ColorNames As String() = {"color", "colour", "颜色"}
    Private ReadOnly SizeNames As String() = {"size", "尺码", "尺寸"}

    Public Function GetColorInAtts(Atts As List(Of Attribute)) As String()
        Return GetValuesByName(Atts, ColorNames)
    End Function

    Public Function GetSizeInAtts(Atts As List(Of Attribute)) As String()
        Return GetValuesByName(Atts, SizeNames)
    End Function

    Private Function GetValuesByName(Atts As List(Of Attribute), Names As String()) As String()
        If Atts IsNot Nothing Then
            For Each att In Atts
                Dim name = If(att.Name, "").ToLower
                If Names.Any(Function(n) name.Contains(n)) Then Return att.Values.ToArray
            Next
        End If
        Return New String() {}
    End Function

    ''' <summary>One clone of model per value, each given its value through setter.</summary>
    Public Function CloneByOneAtt(Of T As INF_Detail_Property)(model As T, values As String(), setter As Action(Of T, String)) As INF_Detail_Property()
        Dim lst As New List(Of INF_Detail_Property)
        For Each value In If(values, New String() {})
            Dim clone = DirectCast(model.Clone, T)
            setter(clone, value)
            lst.Add(clone)
        Next
        Return lst.ToArray
    End Function
End Class
