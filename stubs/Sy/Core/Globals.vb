' Stand-in for the in-house framework Sy: the names it puts in the global namespace.
Imports System.Reflection

''' <summary>
''' Base of the singletons; Instance is the one object of T shared with Sy.SingletonObject and
''' SingletonOtherObject.
''' </summary>
Public Class SingletonObject(Of T As New)
    Inherits Sy.SingletonObject(Of T)
End Class

''' <summary>
''' The shared instance of any class, the same object that SingletonObject(Of T) gives.
''' </summary>
Public NotInheritable Class SingletonOtherObject(Of T As New)
    Public Shared ReadOnly Property Instance As T
        Get
            Return Sy.SingletonObject(Of T).Instance
        End Get
    End Property
End Class

''' <summary>A function from a source value to a result.</summary>
Public Delegate Function SourceFunc(Of TIn, TOut)(source As TIn) As TOut

''' <summary>
''' Description texts on enum members, with an optional key ("CnName", "En", ...).
''' </summary>
Public Module EnumExtension
    <AttributeUsage(AttributeTargets.Field Or AttributeTargets.Property Or AttributeTargets.Class, AllowMultiple:=True)>
    Public Class DescriptionAttribute
        Inherits Attribute
        Public ReadOnly Key As String
        Public ReadOnly Value As String
        Public Sub New(value As String)
            Me.New("", value)
        End Sub
        Public Sub New(key As String, value As String)
            Me.Key = key
            Me.Value = value
        End Sub
    End Class

    <Extension>
    Public Function GetDescription(e As [Enum]) As String
        Return GetDescriptionByKey(e, "")
    End Function

    ''' <summary>
    ''' The text of the first member of that value carrying a description with this key; the
    ''' member name when there is none.
    ''' </summary>
    <Extension>
    Public Function GetDescriptionByKey(e As [Enum], key As String) As String
        If e Is Nothing Then Return Nothing
        Dim type = e.GetType
        For Each field In type.GetFields(BindingFlags.Public Or BindingFlags.Static)
            If Not field.GetValue(Nothing).Equals(e) Then Continue For
            For Each attr As DescriptionAttribute In field.GetCustomAttributes(GetType(DescriptionAttribute), False)
                If attr.Key = key Then Return attr.Value
            Next
        Next
        Return If(key = "", e.ToString, Nothing)
    End Function
End Module

Namespace Mod_GlobalVariables
    Public Delegate Sub LogSub(m As String)
End Namespace
