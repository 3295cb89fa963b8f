' Stand-in for the in-house framework Sy: marks on the properties a list view shows as columns.
Namespace Sy.UI.Common
    ''' <summary>
    ''' The member is a column of a list view: Title is its header, Width its width in pixels.
    ''' </summary>
    <AttributeUsage(AttributeTargets.Property Or AttributeTargets.Field)>
    Public Class UIAdapterAttribute
        Inherits Attribute
        Public Property Title As String
        Public Property Width As Integer = 100
        ''' <summary>Column order: lower comes first; -1 (unset) after the sorted ones.</summary>
        Public Property Sort As Integer = -1
        Public Property TextAlign As System.Windows.Forms.HorizontalAlignment = System.Windows.Forms.HorizontalAlignment.Left
        ''' <summary>The column is shown (True unless set otherwise).</summary>
        Public Property Show As Boolean = True
        ''' <summary>The column is the item's own text (the first column of the row).</summary>
        Public Property IsItemText As Boolean

        Public Sub New()
        End Sub
        Public Sub New(show As Boolean)
            Me.Show = show
        End Sub
        Public Sub New(show As Boolean, isItemText As Boolean)
            Me.Show = show
            Me.IsItemText = isItemText
        End Sub
        Public Sub New(title As String)
            Me.Title = title
        End Sub
        Public Sub New(title As String, width As Integer)
            Me.Title = title
            Me.Width = width
        End Sub
    End Class

    ''' <summary>The member (a Color, or a function giving one) gives the back colour of its row in a list view.</summary>
    <AttributeUsage(AttributeTargets.Property Or AttributeTargets.Field Or AttributeTargets.Method)>
    Public Class ColorAttribute
        Inherits Attribute
        Public ReadOnly Property IsBackColor As Boolean
        Public Sub New(isBackColor As Boolean)
            Me.IsBackColor = isBackColor
        End Sub
    End Class
End Namespace
