' Stand-in for the in-house framework Sy: acting on the selected rows of a list view.
Imports System.Windows.Forms

Namespace Sy.UI.Common
    Public NotInheritable Class ListViewHelper
        ''' <summary>
        ''' Runs action on the selected items of lv, in their order, at most count of them (all of
        ''' them when count is 0 or less); nothing runs when none is selected.
        ''' </summary>
        Public Shared Sub SelectedItemExecuter(lv As ListView, action As Action(Of ListViewItem), count As Integer)
            Dim items = lv.SelectedItems.Cast(Of ListViewItem).ToArray
            If count > 0 Then items = items.Take(count).ToArray
            For Each item In items
                action(item)
            Next
        End Sub
    End Class
End Namespace
