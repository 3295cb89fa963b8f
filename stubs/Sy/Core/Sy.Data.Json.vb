' Stand-in for the in-house framework Sy: JSON objects (through Newtonsoft.Json).
Imports System.Reflection
Imports System.Web.Script.Serialization
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Serialization

Namespace Sy.Data

    ''' <summary>The member is left out of JSON.</summary>
    <AttributeUsage(AttributeTargets.Property Or AttributeTargets.Field)>
    Public Class NonJsonAttribute
        Inherits Attribute
    End Class

    ''' <summary>
    ''' JSON of public fields and properties, names as declared, enums as numbers; members marked
    ''' NonJson or ScriptIgnore (on the member or on the interface member it implements) are left
    ''' out. Keys match members case-insensitively when read.
    ''' </summary>
    Public Class JsonObject
        Private Shared ReadOnly Settings As New JsonSerializerSettings With {
            .ContractResolver = New Resolver,
            .ReferenceLoopHandling = ReferenceLoopHandling.Ignore,
            .MissingMemberHandling = MissingMemberHandling.Ignore}

        Public Overridable Function ToJson() As String
            Return ToJson(Me)
        End Function

        Public Shared Function ToJson(obj As Object) As String
            Return JsonConvert.SerializeObject(obj, Settings)
        End Function

        ''' <summary>The same JSON as ToJson(obj).</summary>
        Public Shared Function Serialize(obj As Object) As String
            Return ToJson(obj)
        End Function

        Public Shared Function Deserialize(Of T)(json As String) As T
            Return JsonConvert.DeserializeObject(Of T)(json, Settings)
        End Function

        Public Shared Function Deserialize(json As String, type As Type) As Object
            Return JsonConvert.DeserializeObject(json, type, Settings)
        End Function

        ''' <summary>Nothing instead of an exception for empty or bad JSON.</summary>
        Public Shared Function DeserializeSafety(Of T)(json As String) As T
            If String.IsNullOrEmpty(json) Then Return Nothing
            Try
                Return Deserialize(Of T)(json)
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        Private Class Resolver
            Inherits DefaultContractResolver
            Protected Overrides Function CreateProperty(member As MemberInfo, memberSerialization As MemberSerialization) As JsonProperty
                Dim prop = MyBase.CreateProperty(member, memberSerialization)
                If IsIgnored(member) Then prop.Ignored = True
                Return prop
            End Function
            Private Shared Function IsIgnored(member As MemberInfo) As Boolean
                If Marked(member) Then Return True
                If TypeOf member Is PropertyInfo Then
                    For Each itf In member.DeclaringType.GetInterfaces
                        Dim p = itf.GetProperty(member.Name)
                        If p IsNot Nothing AndAlso Marked(p) Then Return True
                    Next
                End If
                Return False
            End Function
            Private Shared Function Marked(member As MemberInfo) As Boolean
                Return member.IsDefined(GetType(NonJsonAttribute), True) OrElse member.IsDefined(GetType(ScriptIgnoreAttribute), True)
            End Function
        End Class
    End Class

    ''' <summary>Base of the JSON data classes; T is the type DeserializeSafety gives.</summary>
    Public Class JsonObject(Of T)
        Inherits JsonObject
        Public Overloads Shared Function DeserializeSafety(json As String) As T
            Return DeserializeSafety(Of T)(json)
        End Function
    End Class

    ''' <summary>DeserializeSafety for a type that does not derive from JsonObject.</summary>
    Public NotInheritable Class JsonOtherObject(Of T)
        Public Shared Function DeserializeSafety(json As String) As T
            Return JsonObject.DeserializeSafety(Of T)(json)
        End Function
    End Class
End Namespace
