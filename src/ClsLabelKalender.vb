' Builds small labels on a host panel rather than a form. Each is 40 by 12 pixels, in 8-point
' Tahoma on white, and every mouse click on one goes to KalKlick with that label.
Imports System.Windows.Forms
Imports System.Drawing

Public Class ClsLabelKalender
    Inherits CollectionBase

    Private ReadOnly HostForm As Panel

    Public Function AddNewLabel() As Label
        On Error Resume Next
        Dim LbleO As New Label()
        List.Add(LbleO)
        HostForm.Controls.Add(LbleO)
        AddHandler LbleO.MouseClick, AddressOf MouseClickHandler
        Dim lFont As New Font("Tahoma", 8)
        LbleO.Font = lFont
        Dim width As Integer = 40
        Dim HeighT As Integer = 12
        LbleO.Width = width
        LbleO.Height = HeighT
        LbleO.BackColor = Color.White
        Return LbleO
    End Function

    Public Sub New(host As Panel)
        HostForm = host
        ' As in the other collections, construction adds the first label at once.
        AddNewLabel()
    End Sub

    Default Public ReadOnly Property Item(Index As Integer) As Label
        Get
            Return DirectCast(List(Index), Label)
        End Get
    End Property

    Public Sub MouseClickHandler(sender As Object, e As MouseEventArgs)
        KalKlick(DirectCast(sender, Label))
    End Sub

End Class
