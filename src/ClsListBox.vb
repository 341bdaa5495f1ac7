' Creates list boxes on one host form with handlers for double click, mouse down and drag enter.
' Ctrl or Alt on mouse down starts dragging the selected text as a copy or a move. A double click
' is routed by comparing the box with the entries at the form's Tag index in snabblist and
' reslist.
Imports System.Windows.Forms

Public Class ClsListBox
    Inherits CollectionBase

    Private ReadOnly HostForm As Form

    Public Function AddNewListbox() As ListBox
        On Error Resume Next
        Dim LbleO As New ListBox()
        List.Add(LbleO)
        HostForm.Controls.Add(LbleO)
        AddHandler LbleO.DoubleClick, AddressOf DoubleClickHandler
        AddHandler LbleO.MouseDown, AddressOf MouseDownHandler
        AddHandler LbleO.DragEnter, AddressOf MouseDragEnter
        Return LbleO
    End Function

    Public Sub New(host As Form)
        HostForm = host
        AddNewListbox()
    End Sub

    Default Public ReadOnly Property Item(Index As Integer) As ListBox
        Get
            Return DirectCast(List(Index), ListBox)
        End Get
    End Property

    Public Sub MouseDownHandler(sender As Object, e As MouseEventArgs)
        Dim lista As ListBox = DirectCast(sender, ListBox)
        If My.Computer.Keyboard.CtrlKeyDown Then
            ' Ctrl is checked first, so holding both keys gives a copy; with neither key held, no
            ' drag starts.
            lista.DoDragDrop(lista.Text, DragDropEffects.Copy)
        ElseIf My.Computer.Keyboard.AltKeyDown Then
            lista.DoDragDrop(lista.Text, DragDropEffects.Move)
        End If
    End Sub

    Public Sub MouseDragEnter(sender As Object, e As DragEventArgs)
        If e.Data.GetDataPresent(DataFormats.Text) Then
            ' Any text payload is accepted, and both copy and move are offered.
            e.Effect = DragDropEffects.Copy Or DragDropEffects.Move
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    Public Sub DoubleClickHandler(sender As Object, e As EventArgs)
        Dim alista As ListBox = DirectCast(sender, ListBox)
        Dim art As Form = DirectCast(alista.Parent, Form)
        ' The parent form's Tag must convert to an index; a box that is neither entry at that
        ' index is ignored.
        Dim ix As Integer = CInt(art.Tag)
        If alista Is snabblist(ix) Then
            SokSnabb_DubbelKlick(art, alista, ix)
        ElseIf alista Is reslist(ix) Then
            SokRes_DubbelKlick(art, alista)
        End If
    End Sub

End Class
