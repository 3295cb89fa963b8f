' Stand-in for the in-house framework Sy: URL/Base64 encoding, decoding of page text and removal of HTML tags.
Imports System.Net
Imports System.Runtime.CompilerServices
Imports System.Text.RegularExpressions

Namespace Sy.Text
    Public Module Encode
        ''' <summary>
        ''' Percent-encodes s for a query string, as bytes of enc (UTF-8 when Nothing), after RFC 3986:
        ''' letters, digits and "-_.~" stay, every other byte becomes %XX in upper case (a space is %20),
        ''' the form a signed (AWS) query needs.
        ''' </summary>
        Public Function Url_Encode(s As String, Optional enc As System.Text.Encoding = Nothing) As String
            If s Is Nothing Then Return Nothing
            Dim sb As New System.Text.StringBuilder(s.Length)
            For Each b In If(enc, System.Text.Encoding.UTF8).GetBytes(s)
                Dim c = ChrW(b)
                If (c >= "A"c AndAlso c <= "Z"c) OrElse (c >= "a"c AndAlso c <= "z"c) OrElse (c >= "0"c AndAlso c <= "9"c) OrElse "-_.~".IndexOf(c) >= 0 Then
                    sb.Append(c)
                Else
                    sb.Append("%"c).Append(b.ToString("X2"))
                End If
            Next
            Return sb.ToString
        End Function

        Public Function Base64_Encode(data As Byte()) As String
            Return Convert.ToBase64String(data)
        End Function

        ''' <summary>Decodes HTML entities: "&amp;amp;" gives "&amp;", "&amp;#8377;" gives "₹".</summary>
        <Extension>
        Public Function RemoveEscape_HTML(s As String) As String
            If s Is Nothing Then Return Nothing
            Return WebUtility.HtmlDecode(s)
        End Function

        ''' <summary>
        ''' Decodes the escapes of a Java/JavaScript string literal: \uXXXX, \xXX, \n, \r, \t, \b, \f,
        ''' and a backslash before any other character gives that character.
        ''' </summary>
        <Extension>
        Public Function RemoveEscape_Java(s As String) As String
            If s Is Nothing OrElse Not s.Contains("\") Then Return s
            Dim sb As New System.Text.StringBuilder(s.Length)
            Dim i = 0
            While i < s.Length
                Dim c = s(i)
                If c <> "\"c OrElse i = s.Length - 1 Then
                    sb.Append(c)
                    i += 1
                    Continue While
                End If
                Dim n = s(i + 1)
                Dim hexLen = If(n = "u"c, 4, If(n = "x"c, 2, 0))
                Dim code As Integer
                If hexLen > 0 AndAlso i + 2 + hexLen <= s.Length AndAlso
                   Integer.TryParse(s.Substring(i + 2, hexLen), Globalization.NumberStyles.HexNumber, Nothing, code) Then
                    sb.Append(ChrW(code))
                    i += 2 + hexLen
                    Continue While
                End If
                Select Case n
                    Case "n"c : sb.Append(vbLf)
                    Case "r"c : sb.Append(vbCr)
                    Case "t"c : sb.Append(vbTab)
                    Case "b"c : sb.Append(vbBack)
                    Case "f"c : sb.Append(vbFormFeed)
                    Case Else : sb.Append(n)
                End Select
                i += 2
            End While
            Return sb.ToString
        End Function
    End Module

    ''' <summary>The encodings by name.</summary>
    Public NotInheritable Class Encoding
        Public Shared ReadOnly Property UTF8 As System.Text.Encoding
            Get
                Return System.Text.Encoding.UTF8
            End Get
        End Property
    End Class

    Public NotInheritable Class Html
        Public Enum RemoveType
            ''' <summary>Every tag, paired or single (such as img or br).</summary>
            Both
            ''' <summary>Only tags whose name also has a closing tag in the text; single tags stay.</summary>
            PairAll
        End Enum

        Private Shared ReadOnly TagReg As New Regex("<[^<>]*>")
        Private Shared ReadOnly CloseReg As New Regex("</\s*([\w:-]+)\s*>")

        ''' <summary>The text with its tags removed; what lies between them is kept.</summary>
        Public Shared Function RemoveTag(s As String, Optional type As RemoveType = RemoveType.Both) As String
            If s Is Nothing Then Return Nothing
            If type = RemoveType.Both Then Return TagReg.Replace(s, "")
            Dim paired As New HashSet(Of String)(CloseReg.Matches(s).Cast(Of Match).Select(Function(m) m.Groups(1).Value.ToLower))
            Return TagReg.Replace(s, Function(m)
                                         Dim name = Regex.Match(m.Value, "^</?\s*([\w:-]+)").Groups(1).Value.ToLower
                                         Return If(paired.Contains(name), "", m.Value)
                                     End Function)
        End Function
    End Class
End Namespace
