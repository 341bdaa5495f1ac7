' Keeps a growing list of check boxes on one host form. AddNewCheckBox adds each box to both the
' inner list and the form, and wires it so that a checked change reaches SokCheckBoxChanged with
' the form. Removal works from the end of the list and undoes those steps.
Imports System.Windows.Forms
Imports System.Drawing

Public Class ClsCheckBox
    Inherits CollectionBase

    Private ReadOnly HostForm As Form

    Public Function AddNewCheckBox() As CheckBox
        On Error Resume Next
        Dim sistaBox As New CheckBox()
        sistaBox.Font = defaultFont

        List.Add(sistaBox)

        HostForm.Controls.Add(sistaBox)
        AddHandler sistaBox.CheckedChanged, AddressOf CheckedChangedHandler

        sistaBox.Height = 18
        Return sistaBox
    End Function

    Public Sub New(host As Form)
        HostForm = host
        ' A new collection already holds one box, so Count starts at 1.
        AddNewCheckBox()
    End Sub

    Default Public ReadOnly Property Item(index As Integer) As CheckBox
        Get
            Return DirectCast(List(index), CheckBox)
        End Get
    End Property

    Public Sub CheckedChangedHandler(sender As Object, e As EventArgs)
        Dim art As CheckBox = DirectCast(sender, CheckBox)
        SokCheckBoxChanged(DirectCast(art.Parent, Form), art)
    End Sub

    Public Sub RemoveAllBoxes()
        While Count <> 0
            Remove()
        End While
    End Sub

    Public Sub Remove()
        If Count > 0 Then
            ' Only the newest box is taken: it leaves the form and loses its handler before its
            ' list entry goes and the box is disposed.
            Dim sistaBox As CheckBox = Item(Count - 1)
            HostForm.Controls.Remove(sistaBox)
            RemoveHandler sistaBox.CheckedChanged, AddressOf CheckedChangedHandler
            List.RemoveAt(Count - 1)
            sistaBox.Dispose()
        End If
    End Sub

End Class
