''' <summary>
''' Image export columns. AllImages and AllImagesWithInfo carry no CanExportExcel, so they stay out
''' of the export label list.
''' </summary>
Public Interface INF_ExportProperty
#Region "单品页-ImageAttribute"
    <CanExportExcel("主图列表Json")>
    ReadOnly Property PageImageJson() As String

    ''' <summary>
    ''' 仅主图，V线分割
    ''' </summary>
    <CanExportExcel("主图列表 |分割")>
    ReadOnly Property PageImagesVerticalLine() As String
    ''' <summary>
    ''' 仅主图，C线分割
    ''' </summary>
    <CanExportExcel("主图列表 ,分割")>
    ReadOnly Property PageImagesComma() As String
    ''' <summary>
    ''' 仅主图，S线分割
    ''' </summary>
    <CanExportExcel("主图列表 ;分割")>
    ReadOnly Property PageImagesSemicolon() As String
    ''' <summary>
    ''' 所有的图片
    ''' </summary>
    <CanExportExcel("所有图片Json")>
    ReadOnly Property AllImageJson() As String
    ''' <summary>
    ''' 所有的图片
    ''' 会有重复
    ''' </summary>
    ReadOnly Property AllImages As List(Of String)
    ''' <summary>
    ''' 所有的图片
    ''' 带有影藏数据
    ''' </summary>
    ReadOnly Property AllImagesWithInfo As List(Of ImageInfo)

#End Region

End Interface
