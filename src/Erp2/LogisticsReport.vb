Imports Sy.UI.Common

''' <summary>
''' Report record whose raw data text is parsed on demand into grid column values; until Analysis
''' runs, every column shows a placeholder.
''' </summary>
Public Class LogisticsReport
    Inherits Sy.Data.JsonObject(Of LogisticsReport)
    Public id As String
    Public guid As String
    Public lang As String
    Public data As String

    ''' <summary>
    ''' Parsed result; stays Nothing until Analysis is called, and every display property below
    ''' reads it.
    ''' </summary>
    Private INF_Report As Inf_Collecting.INF_Report


    ''' <summary>
    ''' 解析
    ''' </summary>
    Sub Analysis()
        ' Must run after data is filled, for example after JSON loading; calling it again
        ' re-parses data and replaces the previous result through the shared singleton parser.
        INF_Report = SingletonOtherObject(Of Logistics.TarckReport).Instance.Analysis(Me.data)
    End Sub

    <UIAdapter(True, Title:="标题", Sort:=0, Width:=280)>
    ReadOnly Property Title As String
        Get
            ' Before parsing, NameOf yields the literal text "Title", so an unparsed row shows
            ' column names as values.
            Return If(INF_Report Is Nothing, NameOf(Title), INF_Report.Title)
        End Get
    End Property

    <UIAdapter("价格", 70)>
    ReadOnly Property Price As String
        Get
            Return If(INF_Report Is Nothing, NameOf(Price), INF_Report.Price)
        End Get
    End Property

    <UIAdapter("上传时间", 120)>
    ReadOnly Property Time As String
        Get
            Return If(INF_Report Is Nothing, NameOf(Time), INF_Report.Time)
        End Get
    End Property

    <UIAdapter("状态", 100)>
    ReadOnly Property UIresult As String
        Get
            Return If(INF_Report Is Nothing, NameOf(UIresult), INF_Report.UIresult)
        End Get
    End Property

    <UIAdapter(True, Title:="进度", Width:=100)>
    ReadOnly Property ProgressValue As Integer
        Get
            ' Unparsed rows report 0 progress.
            Return If(INF_Report Is Nothing, 0, INF_Report.ProgressValue)
        End Get
    End Property

    <ColorAttribute(True)>
    ReadOnly Property Color As Color
        Get
            ' White is the fallback both for unparsed rows and for any StateColor other than Red,
            ' Green and Yellow.
            If INF_Report Is Nothing Then Return System.Drawing.Color.White
            Select Case INF_Report.Color
                Case Inf_Collecting.StateColor.Red
                    ' Opaque RGB 255,128,128, a lighter shade than Color.Red.
                    Return System.Drawing.Color.FromArgb(&HFF, &H80, &H80)
                Case Inf_Collecting.StateColor.Green
                    Return System.Drawing.Color.LimeGreen
                Case Inf_Collecting.StateColor.Yellow
                    Return System.Drawing.Color.Yellow
                Case Else
                    Return System.Drawing.Color.White
            End Select
        End Get
    End Property

    ReadOnly Property NeedUpdate As String
        Get
            Return If(INF_Report Is Nothing, False, CStr(INF_Report.NeedUpdate))
        End Get
    End Property

    ''' <summary>附加信息</summary>
    Public Property Tag As Object

End Class
