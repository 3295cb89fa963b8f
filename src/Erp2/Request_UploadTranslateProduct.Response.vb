Partial Public Class DownloadTranslateProduct
    ''' <summary>The product text to translate that the server returned; Nothing until a reply is read.</summary>
    Public Property Response As TranslateProductData
End Class
