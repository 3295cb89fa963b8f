' Stand-in for the in-house framework Sy: root namespace types.
Imports System.Text.RegularExpressions

Namespace Sy

    ''' <summary>
    ''' One lazily created instance per T, shared by every singleton accessor.
    ''' </summary>
    Public Class SingletonObject(Of T As New)
        Private Shared _Instance As T
        Private Shared ReadOnly Lock As New Object
        Public Shared ReadOnly Property Instance As T
            Get
                If _Instance Is Nothing Then
                    SyncLock Lock
                        If _Instance Is Nothing Then _Instance = New T
                    End SyncLock
                End If
                Return _Instance
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Enum members as list items that carry their description texts.
    ''' </summary>
    Public Class [Enum]
        Public Class Item
            Public ReadOnly Property Value As System.Enum
            Protected Sub New(value As System.Enum)
                Me.Value = value
            End Sub
            Public Function GetDescription() As String
                Return Value.GetDescription
            End Function
            Public Function GetDescriptionByKey(key As String) As String
                Return Value.GetDescriptionByKey(key)
            End Function
            Public Overrides Function ToString() As String
                Return GetDescription()
            End Function
            Public Shared Narrowing Operator CType(item As Item) As Integer
                Return Convert.ToInt32(item.Value)
            End Operator
        End Class

        Public Class Item(Of T)
            Inherits Item
            Public Sub New(value As T)
                MyBase.New(CType(CObj(value), System.Enum))
            End Sub
            Public ReadOnly Property [Enum] As T
                Get
                    Return CType(CObj(MyBase.Value), T)
                End Get
            End Property
            Public Shadows ReadOnly Property Value As T
                Get
                    Return [Enum]
                End Get
            End Property
            Public Overloads Shared Narrowing Operator CType(item As Item(Of T)) As T
                Return item.Enum
            End Operator
        End Class

        ''' <summary>
        ''' One item per member name of T, in declaration order, that the filter accepts.
        ''' </summary>
        Public Shared Function GetItems(Of T)(Optional filter As Func(Of Item(Of T), Boolean) = Nothing) As Item(Of T)()
            Dim lst As New List(Of Item(Of T))
            For Each name In System.Enum.GetNames(GetType(T))
                Dim item = New Item(Of T)(CType(System.Enum.Parse(GetType(T), name), T))
                If filter Is Nothing OrElse filter(item) Then lst.Add(item)
            Next
            Return lst.ToArray
        End Function
    End Class

    ''' <summary>
    ''' A string with the search and cut helpers the parsers use; converts to and from String.
    ''' </summary>
    Public NotInheritable Class [String]
        Private ReadOnly Value As System.String

        Public Sub New(value As System.String)
            Me.Value = If(value, "")
        End Sub

        Public Shared Widening Operator CType(s As System.String) As [String]
            Return If(s Is Nothing, Nothing, New [String](s))
        End Operator
        Public Shared Widening Operator CType(s As [String]) As System.String
            Return If(s Is Nothing, Nothing, s.Value)
        End Operator
        Public Shared Operator &(a As [String], b As System.String) As System.String
            Return CStr(a) & b
        End Operator
        Public Shared Operator &(a As System.String, b As [String]) As System.String
            Return a & CStr(b)
        End Operator
        Public Shared Operator &(a As [String], b As [String]) As System.String
            Return CStr(a) & CStr(b)
        End Operator

        Public Overrides Function ToString() As System.String
            Return Value
        End Function
        Public Overrides Function Equals(obj As Object) As Boolean
            Return obj IsNot Nothing AndAlso Value = obj.ToString
        End Function
        Public Overrides Function GetHashCode() As Integer
            Return Value.GetHashCode
        End Function

        Public ReadOnly Property Length As Integer
            Get
                Return Value.Length
            End Get
        End Property
        Public Function Contains(s As System.String) As Boolean
            Return Value.Contains(s)
        End Function
        Public Function StartsWith(s As System.String) As Boolean
            Return Value.StartsWith(s)
        End Function
        Public Function EndsWith(s As System.String) As Boolean
            Return Value.EndsWith(s)
        End Function
        Public Function IndexOf(s As System.String, Optional start As Integer = 0) As Integer
            Return Value.IndexOf(s, start)
        End Function
        Public Function Substring(start As Integer) As [String]
            Return Value.Substring(start)
        End Function
        Public Function Substring(start As Integer, length As Integer) As [String]
            Return Value.Substring(start, length)
        End Function
        Public Function ToLower() As [String]
            Return Value.ToLower
        End Function
        Public Function Trim() As [String]
            Return Value.Trim
        End Function
        Public Function Replace(oldValue As System.String, newValue As System.String) As [String]
            Return Value.Replace(oldValue, newValue)
        End Function
        Public Function Insert(startIndex As Integer, s As System.String) As [String]
            Return Value.Insert(startIndex, s)
        End Function
        Public Function RegReplace(pattern As System.String, replacement As System.String) As [String]
            Return Regex.Replace(Value, pattern, replacement)
        End Function

        ''' <summary>True when every one of the strings occurs.</summary>
        Public Function ContainsAll(ParamArray strs As System.String()) As Boolean
            Return strs.All(Function(s) Value.Contains(s))
        End Function
        ''' <summary>True when at least one of the strings occurs.</summary>
        Public Function ContainsOne(ParamArray strs As System.String()) As Boolean
            Return strs.Any(Function(s) Value.Contains(s))
        End Function

        ''' <summary>
        ''' The text between the first start marker found and the nearest end marker after it;
        ''' empty when either is missing.
        ''' </summary>
        Public Function Mid(start As System.String, [end] As System.String) As [String]
            Return Mid({start}, {[end]})
        End Function
        Public Function Mid(start As System.String, ends As System.String()) As [String]
            Return Mid({start}, ends)
        End Function
        Public Function Mid(starts As System.String(), ends As System.String()) As [String]
            For Each s In starts
                Dim i = Value.IndexOf(s)
                If i < 0 Then Continue For
                i += s.Length
                Dim best = -1
                For Each e In ends
                    Dim j = Value.IndexOf(e, i)
                    If j >= 0 AndAlso (best < 0 OrElse j < best) Then best = j
                Next
                If best >= 0 Then Return Value.Substring(i, best - i)
            Next
            Return ""
        End Function

        Public Function Split(separator As System.String) As [String]()
            Return Split({separator}, StringSplitOptions.None)
        End Function
        Public Function Split(separator As System.String, options As StringSplitOptions) As [String]()
            Return Split({separator}, options)
        End Function
        Public Function Split(separators As System.String()) As [String]()
            Return Split(separators, StringSplitOptions.None)
        End Function
        Public Function Split(separators As System.String(), options As StringSplitOptions) As [String]()
            Return Wrap(Value.Split(separators, options))
        End Function
        Public Function Split(ParamArray separators As Char()) As [String]()
            Return Wrap(Value.Split(separators))
        End Function

        ''' <summary>The piece at index after splitting; empty when there is no such piece.</summary>
        Public Function SplitEx(separator As System.String, index As Integer, Optional options As StringSplitOptions = StringSplitOptions.None) As [String]
            Return SplitEx({separator}, index, options)
        End Function
        Public Function SplitEx(separators As System.String(), index As Integer, Optional options As StringSplitOptions = StringSplitOptions.None) As [String]
            Dim parts = Value.Split(separators, options)
            Return If(index >= 0 AndAlso index < parts.Length, parts(index), "")
        End Function

        ''' <summary>The text before the last occurrence; all of it when absent.</summary>
        Public Function Before(s As System.String) As [String]
            Dim i = Value.LastIndexOf(s)
            Return If(i < 0, Value, Value.Substring(0, i))
        End Function
        ''' <summary>The text before the first occurrence; all of it when absent.</summary>
        Public Function BeforeFirst(s As System.String) As [String]
            Dim i = Value.IndexOf(s)
            Return If(i < 0, Value, Value.Substring(0, i))
        End Function
        ''' <summary>The text after the first occurrence; empty when absent.</summary>
        Public Function After(s As System.String) As [String]
            Dim i = Value.IndexOf(s)
            Return If(i < 0, "", Value.Substring(i + s.Length))
        End Function

        Public Shared Function Join(separator As System.String, values As [String]()) As [String]
            Return System.String.Join(separator, values.Select(Function(v) CStr(v)))
        End Function

        Private Shared Function Wrap(parts As System.String()) As [String]()
            Return parts.Select(Function(p) New [String](p)).ToArray
        End Function
    End Class
End Namespace
