''' <summary>
''' 上传参数: the upload-settings dialog. Only its Settings class is used by the program (the
''' uploaders of Erp_ServerV1 and the V2 request data); the dialog itself has no controls yet.
''' </summary>
Public Class Frm_UploadParameter
    Inherits Form

    ''' <summary>
    ''' The options of one upload, read by Erp_ServerV1.Upload, Request_Product, UploadProductData
    ''' and TitleData.
    ''' </summary>
    Public Class Settings
        ''' <summary>How images are sent: Base64Data posts the local files, any other value their URLs.</summary>
        Public Property NeedUploadImage As ImageType
        ''' <summary>A title the server reports as repeated (not prohibited) is uploaded anyway.</summary>
        Public Property AllowRepetition As Boolean
        ''' <summary>Title, keywords, sketch and description go through ReplaceWord.Deal (per Config_ReplaceWord).</summary>
        Public Property NeedReplace As Boolean
        ''' <summary>Every variant gets the product's price.</summary>
        Public Property NeedSyncPrice As Boolean
        ''' <summary>Local images are rescaled to JPEG before the base64 upload.</summary>
        Public Property NeedChangeImage As Boolean
        ''' <summary>Rescaling: the longer side becomes TargetSize pixels...</summary>
        Public Property TargetSize As Integer
        ''' <summary>...unless the shorter side would then be under MinSize pixels.</summary>
        Public Property MinSize As Integer
        ''' <summary>The server checks the title for prohibited words (V2).</summary>
        Public Property IsCheckWords As Boolean
        Public Property IsInherits As Boolean
    End Class
End Class
