' Stand-in for the in-house framework Sy: components that give list views and text boxes common behaviour.
Imports System.ComponentModel
Imports System.IO
Imports System.Windows.Forms

Namespace Sy.UI.Component

    ''' <summary>
    ''' Ties a list view to its check-all box and its buttons. Clicking AllCheckBox checks or
    ''' unchecks every item of ListView; checking items by hand keeps the box in step (checked only
    ''' while every item is). The buttons follow MListView: Button_Add is always usable,
    ''' Button_Edit and Button_SelectOne_* need exactly one selected item, Button_Delete and
    ''' Button_CheckSome_* at least one checked item, Button_DeleteAll and Button_HaveItem_* at
    ''' least one item.
    ''' </summary>
    Public Class ListViewAdapter
        Inherits System.ComponentModel.Component

        Private _AllCheckBox As CheckBox
        Private _ListView As ListView
        Private _MListView As ListView
        Private Checking As Boolean

        Public Sub New()
        End Sub

        Public Sub New(container As IContainer)
            container.Add(Me)
        End Sub

        Public Property Button_Add As Button
        Public Property Button_Edit As Button
        Public Property Button_Delete As Button
        Public Property Button_DeleteAll As Button
        Public Property Button_CheckSome_A As Button
        Public Property Button_CheckSome_B As Button
        Public Property Button_CheckSome_C As Button
        Public Property Button_HaveItem_A As Button
        Public Property Button_HaveItem_B As Button
        Public Property Button_HaveItem_C As Button
        Public Property Button_SelectOne_A As Button
        Public Property Button_SelectOne_B As Button
        Public Property Button_SelectOne_C As Button

        Public Property AllCheckBox As CheckBox
            Get
                Return _AllCheckBox
            End Get
            Set(value As CheckBox)
                If _AllCheckBox IsNot Nothing Then RemoveHandler _AllCheckBox.Click, AddressOf AllCheckBox_Click
                _AllCheckBox = value
                If value IsNot Nothing Then AddHandler value.Click, AddressOf AllCheckBox_Click
            End Set
        End Property

        ''' <summary>The list whose items the check-all box checks.</summary>
        Public Property ListView As ListView
            Get
                Return _ListView
            End Get
            Set(value As ListView)
                If _ListView IsNot Nothing Then RemoveHandler _ListView.ItemChecked, AddressOf ListView_ItemChecked
                _ListView = value
                If value IsNot Nothing Then AddHandler value.ItemChecked, AddressOf ListView_ItemChecked
            End Set
        End Property

        ''' <summary>The list whose selection and checks enable the buttons.</summary>
        Public Property MListView As ListView
            Get
                Return _MListView
            End Get
            Set(value As ListView)
                If _MListView IsNot Nothing Then
                    RemoveHandler _MListView.ItemChecked, AddressOf MListView_Changed
                    RemoveHandler _MListView.SelectedIndexChanged, AddressOf MListView_Changed
                End If
                _MListView = value
                If value IsNot Nothing Then
                    AddHandler value.ItemChecked, AddressOf MListView_Changed
                    AddHandler value.SelectedIndexChanged, AddressOf MListView_Changed
                End If
            End Set
        End Property

        Private Sub AllCheckBox_Click(sender As Object, e As EventArgs)
            If _ListView Is Nothing Then Return
            Checking = True
            Try
                _ListView.BeginUpdate()
                For Each item As ListViewItem In _ListView.Items
                    item.Checked = _AllCheckBox.Checked
                Next
            Finally
                _ListView.EndUpdate()
                Checking = False
            End Try
            MListView_Changed(sender, e)
        End Sub

        Private Sub ListView_ItemChecked(sender As Object, e As ItemCheckedEventArgs)
            If Checking OrElse _AllCheckBox Is Nothing Then Return
            Dim all = _ListView.Items.Count > 0 AndAlso _ListView.CheckedItems.Count = _ListView.Items.Count
            If _AllCheckBox.Checked <> all Then _AllCheckBox.Checked = all
        End Sub

        Private Sub MListView_Changed(sender As Object, e As EventArgs)
            If Checking OrElse _MListView Is Nothing Then Return
            Dim one = _MListView.SelectedItems.Count = 1
            Dim some = _MListView.CheckedItems.Count > 0
            Dim any = _MListView.Items.Count > 0
            SetEnabled(Button_Add, True)
            SetEnabled(one, Button_Edit, Button_SelectOne_A, Button_SelectOne_B, Button_SelectOne_C)
            SetEnabled(some, Button_Delete, Button_CheckSome_A, Button_CheckSome_B, Button_CheckSome_C)
            SetEnabled(any, Button_DeleteAll, Button_HaveItem_A, Button_HaveItem_B, Button_HaveItem_C)
        End Sub

        Private Shared Sub SetEnabled(button As Button, enabled As Boolean)
            If button IsNot Nothing Then button.Enabled = enabled
        End Sub

        Private Shared Sub SetEnabled(enabled As Boolean, ParamArray buttons As Button())
            For Each b In buttons
                SetEnabled(b, enabled)
            Next
        End Sub
    End Class

    ''' <summary>
    ''' Lets a file be dropped from the file manager: onto TextBox, which then holds the file's
    ''' path, and onto PictureBox, which then shows the image file.
    ''' </summary>
    Public Class DragDrop
        Inherits System.ComponentModel.Component

        Private _TextBox As TextBox
        Private _PictureBox As PictureBox

        Public Sub New()
        End Sub

        Public Sub New(container As IContainer)
            container.Add(Me)
        End Sub

        Public Property TextBox As TextBox
            Get
                Return _TextBox
            End Get
            Set(value As TextBox)
                Attach(_TextBox, value)
                _TextBox = value
            End Set
        End Property

        Public Property PictureBox As PictureBox
            Get
                Return _PictureBox
            End Get
            Set(value As PictureBox)
                Attach(_PictureBox, value)
                _PictureBox = value
            End Set
        End Property

        Private Sub Attach(old As System.Windows.Forms.Control, value As System.Windows.Forms.Control)
            If old IsNot Nothing Then
                RemoveHandler old.DragEnter, AddressOf Target_DragEnter
                RemoveHandler old.DragDrop, AddressOf Target_DragDrop
            End If
            If value IsNot Nothing Then
                value.AllowDrop = True
                AddHandler value.DragEnter, AddressOf Target_DragEnter
                AddHandler value.DragDrop, AddressOf Target_DragDrop
            End If
        End Sub

        Private Shared Function DroppedFile(e As DragEventArgs) As String
            If Not e.Data.GetDataPresent(DataFormats.FileDrop) Then Return Nothing
            Dim files = TryCast(e.Data.GetData(DataFormats.FileDrop), String())
            If files Is Nothing OrElse files.Length = 0 OrElse Not File.Exists(files(0)) Then Return Nothing
            Return files(0)
        End Function

        Private Sub Target_DragEnter(sender As Object, e As DragEventArgs)
            e.Effect = If(DroppedFile(e) Is Nothing, DragDropEffects.None, DragDropEffects.Copy)
        End Sub

        Private Sub Target_DragDrop(sender As Object, e As DragEventArgs)
            Dim path = DroppedFile(e)
            If path Is Nothing Then Return
            If sender Is _TextBox Then
                _TextBox.Text = path
            ElseIf sender Is _PictureBox Then
                Try
                    _PictureBox.Image = System.Drawing.Image.FromFile(path)
                Catch ex As OutOfMemoryException
                    ' Not an image file.
                End Try
            End If
        End Sub
    End Class
End Namespace
