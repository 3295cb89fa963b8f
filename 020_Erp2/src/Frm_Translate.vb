''' <summary>
''' 翻译产品: translating back-office products. A placeholder until its job comes: an empty window.
''' </summary>
Public Class Frm_Translate
    Inherits Form

    ''' <summary> 目标语言 </summary>
    Public Property Lang As String
    ''' <summary> 要翻译的产品 </summary>
    Public Property Ids As String

    Public Sub New()
        ClientSize = New System.Drawing.Size(600, 400)
        StartPosition = FormStartPosition.CenterParent
        Text = "翻译产品"
    End Sub

    ''' <summary> Opens the window for the products guids into lang; True when it is closed with OK. </summary>
    Public Overloads Function ShowDialog(lang As String, guids As String) As Boolean
        Me.Lang = lang
        Ids = guids
        Return ShowDialog() = DialogResult.OK
    End Function

    ''' <summary> Opens the window for the products ids; True when it is closed with OK. </summary>
    Public Overloads Function ShowDialog(ids As String) As Boolean
        Return ShowDialog(Nothing, ids)
    End Function
End Class
