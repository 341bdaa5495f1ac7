' Keeps a list of radio buttons on one host form, each styled from shared font, colour and
' window-scale settings. Each button forwards its CheckedChanged event to
' modSokning.SokRadioButtonChanged together with the button's parent. The constructor stores the
' host and creates the first button, so the list is never empty afterwards; further buttons come
' from AddNewRadioButton.
Option Explicit On
Imports System.Windows.Forms

Public Class ClsRadioButton
    Inherits CollectionBase

    Private ReadOnly HostForm As Form

    Public Function AddNewRadioButton() As RadioButton
        On Error Resume Next
        Dim tempRadioButton As New RadioButton
        List.Add(tempRadioButton)
        HostForm.Controls.Add(tempRadioButton)

        AddHandler tempRadioButton.CheckedChanged, AddressOf CheckedChangedHandler
        tempRadioButton.FlatStyle = FlatStyle.Popup
        tempRadioButton.Font = If(modFilhant.ledtextFont Is Nothing, ModUtskrift.defaultFont, modFilhant.ledtextFont)
        If modFilhant.ledtextFontColor <> Nothing Then tempRadioButton.ForeColor = modFilhant.ledtextFontColor
        tempRadioButton.BackColor = modAktuellPerson.gFarg(3)
        ' Size scales with winSize; at 1.5, for example, a button is 30 by 84 pixels.
        tempRadioButton.Height = CInt(20 * modAktuellPerson.winSize)
        tempRadioButton.Width = CInt(56 * modAktuellPerson.winSize)
        Return tempRadioButton
    End Function

    Public Sub New(ByVal host As Form)
        HostForm = host
        AddNewRadioButton()
    End Sub

    Default Public ReadOnly Property Item(ByVal Index As Integer) As RadioButton
        Get
            Return CType(List(Index), RadioButton)
        End Get
    End Property

    Public Sub CheckedChangedHandler(ByVal sender As Object, ByVal e As EventArgs)
        Dim rButton = CType(sender, RadioButton)
        modSokning.SokRadioButtonChanged(rButton.Parent, rButton)
    End Sub

End Class
