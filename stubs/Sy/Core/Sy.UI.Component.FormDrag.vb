' Stand-in for the in-house framework Sy: moving a borderless window by dragging it.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Namespace Sy.UI.Component
    ''' <summary>Dragging Control with the left mouse button moves the window that holds it.</summary>
    Public Class FormDrag
        Inherits System.ComponentModel.Component

        Private _Control As System.Windows.Forms.Control
        Private DragStart As Point?
        Private StartLocation As Point

        Public Sub New()
        End Sub

        Public Sub New(container As IContainer)
            container.Add(Me)
        End Sub

        Public Property Control As System.Windows.Forms.Control
            Get
                Return _Control
            End Get
            Set(value As System.Windows.Forms.Control)
                If _Control IsNot Nothing Then
                    RemoveHandler _Control.MouseDown, AddressOf Control_MouseDown
                    RemoveHandler _Control.MouseMove, AddressOf Control_MouseMove
                    RemoveHandler _Control.MouseUp, AddressOf Control_MouseUp
                End If
                _Control = value
                If value IsNot Nothing Then
                    AddHandler value.MouseDown, AddressOf Control_MouseDown
                    AddHandler value.MouseMove, AddressOf Control_MouseMove
                    AddHandler value.MouseUp, AddressOf Control_MouseUp
                End If
            End Set
        End Property

        Private Sub Control_MouseDown(sender As Object, e As MouseEventArgs)
            If e.Button <> MouseButtons.Left Then Return
            DragStart = Cursor.Position
            StartLocation = _Control.FindForm.Location
        End Sub

        Private Sub Control_MouseMove(sender As Object, e As MouseEventArgs)
            If DragStart Is Nothing Then Return
            Dim p = Cursor.Position
            _Control.FindForm.Location = New Point(StartLocation.X + p.X - DragStart.Value.X, StartLocation.Y + p.Y - DragStart.Value.Y)
        End Sub

        Private Sub Control_MouseUp(sender As Object, e As MouseEventArgs)
            DragStart = Nothing
        End Sub
    End Class
End Namespace
