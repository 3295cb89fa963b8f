Imports Inf_Collecting

Partial Public Class PostImage
    Inherits AbsApi
    Public Overrides ReadOnly Property Action As String
        Get
            Return "product/image"
        End Get
    End Property


    ''' <summary>
    ''' Inf is stored before the Select. For the two URL modes the path-or-data argument is ignored
    ''' and an empty string is passed instead. For FilePath and Base64Data it is passed through. Any
    ''' other ImageType value, such as a cast 0, leaves ImageData unassigned.
    ''' </summary>
    Sub New(ImageURL As String, ImagePathOrData As String, Mode As ImageType, Inf As INF_Detail_Property)
        Me.Inf = Inf
        Select Case Mode
            Case ImageType.URL_Local, ImageType.URL_Remote
                ImageData = New ImageData(ImageURL, Mode, "")
            Case ImageType.FilePath, ImageType.Base64Data
                ImageData = New ImageData(ImageURL, Mode, ImagePathOrData)
        End Select
    End Sub


    Private _Response As ImageResponse
    Public Property Response As ImageResponse
        Get
            Return _Response
        End Get
        Set
            _Response = Value
        End Set
    End Property
End Class

''' <summary>
''' The numbers 1 to 4 are fixed, so the Select in the PostImage constructor depends on exactly
''' these four members.
''' </summary>
Public Enum ImageType
    Base64Data = 1
    URL_Local = 2
    URL_Remote = 3
    FilePath = 4
End Enum
