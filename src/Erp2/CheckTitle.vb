Imports Inf_Collecting
Partial Public Class CheckTitle
    Inherits AbsApi
    Public Overrides ReadOnly Property Action As String
        Get
            Return "product/check"
        End Get
    End Property


    ''' <summary>
    ''' The constructor sets only Data, so IsRepetition stays False and Tid stays 0 until they are
    ''' assigned after construction.
    ''' </summary>
    Public Property IsRepetition As Boolean = False

    Public Property Tid As Integer

    Public Sub New(inf As INF_Detail_Property, UpSetting As Frm_UploadParameter.Settings)
        Data = New TitleData(inf, UpSetting)
    End Sub

End Class
