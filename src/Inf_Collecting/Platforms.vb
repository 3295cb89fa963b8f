''' <summary>
''' Registry of adapters and collectors, keyed by each collector's Platform, that finds the pair
''' able to handle a URL. Reg must run for each platform before any lookup. GetRegInfo and
''' GetPlatform test collectors in dictionary order against the lowercased URL and take the first
''' whose CheckFormURL accepts it.
''' </summary>
Public Class Platforms
    Inherits SingletonObject(Of Platforms)
    Private ReadOnly DicPlatform As New Dictionary(Of Platform, PlatformRegInfo)

    Sub Reg(Adapter As IAdapter, Collecte As INF_Collecte)
        ' Dictionary.Add throws ArgumentException when the same Platform is registered twice.
        DicPlatform.Add(Collecte.Platform, New PlatformRegInfo(Adapter, Collecte))
    End Sub

    ReadOnly Property Count As Integer
        Get
            Return DicPlatform.Count
        End Get
    End Property

    ReadOnly Property CreateSQL() As String
        Get
            Dim Sb As New Text.StringBuilder
            For Each kv As KeyValuePair(Of Platform, PlatformRegInfo) In DicPlatform
                ' Each collector's table SQL goes on its own line, forming one script for all
                ' registered platforms.
                Sb.AppendLine(kv.Value.Collecte.CreateSQL)
            Next
            Return Sb.ToString
        End Get
    End Property

    Function GetRegInfo(Url As String) As PlatformRegInfo
        For Each kv As KeyValuePair(Of Platform, PlatformRegInfo) In DicPlatform
            Dim RegInfo = kv.Value
            If RegInfo.Collecte.CheckFormURL(Url.ToLower) Then
                Return RegInfo
            End If
        Next
        Throw New NotSupportedException(String.Format("未发现支持{0}的平台", Url))
    End Function
    Function GetPlatform(URL As String) As Tuple(Of Platform, INF_Collecte)
        For Each kv As KeyValuePair(Of Platform, PlatformRegInfo) In DicPlatform
            Dim RegInfo = kv.Value
            If RegInfo.Collecte.CheckFormURL(URL.ToLower) Then
                Return Tuple.Create(kv.Key, RegInfo.Collecte)
            End If
        Next
        ' Unlike GetRegInfo, an unmatched URL gives Nothing instead of an exception.
        Return Nothing
    End Function
    Function GetPlatformItems() As Object()
        Return DicPlatform.Values.Cast(Of Object).ToArray
    End Function
End Class
