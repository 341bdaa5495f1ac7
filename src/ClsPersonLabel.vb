' Builds drop-target labels on one host form, with a 3D border and a height scaled by winSizeAP.
' Text dropped on a label goes to DragDropPerson. A mouse down is routed by host form: KlicknDrop
' goes to KlicknDropMouseDown, and AktuellPerson or AktuellPersonK go to PersonMouseDown after
' AktPers is set to that form. Removal trims from the end.
Imports System.Windows.Forms
Imports System.Drawing

Public Class ClsPersonLabel
    Inherits CollectionBase

    Private ReadOnly HostForm As Form

    Public Function AddNewLabel () As Label
        On Error Resume Next
        Dim LbleO As New Label() 
        List.Add(LbleO)
        HostForm.Controls.Add(LbleO)
        LbleO.AllowDrop = True
        AddHandler LbleO.MouseDown, AddressOf MouseDownHandlerPerson
        AddHandler LbleO.DragDrop, AddressOf MouseDragDrop
        AddHandler LbleO.DragEnter, AddressOf MouseDragEnter
        If ledtextFont Is Nothing Then 
            LbleO.Font = defaultFont
        Else
            LbleO.Font = ledtextFont
        End If
        If ledtextFontColor = Nothing = False Then LbleO.ForeColor = ledtextFontColor
        LbleO.BorderStyle = BorderStyle.Fixed3D
        LbleO.BackColor = gFarg(4)
        ' For example, a winSizeAP of 1.25 gives a height of 45.
        LbleO.Height = CInt(36.0F * winSizeAP)
        Return LbleO
    End Function

    Public Sub New( host As Form)
        HostForm = host 
        AddNewLabel()
    End Sub

    Default Public ReadOnly Property Item ( Index  As Integer) As Label
        Get
            Return DirectCast(List(Index),Label)    
        End Get
    End Property

    Public Sub MouseDragEnter(sender As Object, e As DragEventArgs)
        If e.Data.GetDataPresent(DataFormats.Text) Then
            e.Effect = DragDropEffects.Copy Or DragDropEffects.Move
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    Public Sub MouseDragDrop(sender As Object, e As DragEventArgs)
        ' The text payload is read as a string; MouseDragEnter accepts only drags that carry text.
        DragDropPerson(DirectCast(sender, Label), e.Data.GetData(DataFormats.Text).ToString())
    End Sub

    Public Sub MouseDownHandlerPerson(sender As Object, e As MouseEventArgs)
        On Error Resume Next
        Dim label As Label = DirectCast(sender, Label)
        Dim art As Form = DirectCast(label.Parent, Form)
        art.Focus()
        If art Is KlicknDrop Then
            KlicknDropMouseDown(label, e.Button)
        ElseIf art Is AktuellPerson Or art Is AktuellPersonK Then
            ' AktPers records which of the two forms was clicked and is set before PersonMouseDown
            ' runs.
            AktPers = art
            PersonMouseDown(label, e.Button, art)
        End If
    End Sub

    Public Sub RemoveMakarBarn()
        ' Labels are removed from the end until eight are left, so the first eight stay on the
        ' form.
        While Count <> 8
            Remove()
        End While
    End Sub

    Public Sub Remove()
        If Count > 0 Then
            HostForm.Controls.Remove(Item(Count - 1))
            List.RemoveAt(Count - 1)
        End If
    End Sub

End Class
