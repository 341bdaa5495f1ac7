''' <summary>
''' Handles the relation dialog's events for closing, help, keys, option buttons and check boxes.
''' Both option buttons run the same refresh. It applies only when the control tag on Relation is 4
''' and a second person is set, and it passes the person ids kept in the two text boxes' tags to
''' Relation_Visa_4.
''' </summary>
Public Class FrmRelation

    Private Sub FrmRelation_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Form_Stang(Me)
        PekareFlytta(0, 0)
    End Sub

    Private Sub FrmRelation_HelpButtonClicked(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        VisaHjalp(Me, MouseButtons.None, "")
    End Sub

    ''' <summary>
    ''' F1 gives the same help as the title-bar button, Escape closes the form, and Enter goes to
    ''' OKForm as a left-button click.
    ''' </summary>
    Private Sub FrmRelation_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        With e
            Select Case .KeyCode
                Case Keys.F1
                    VisaHjalp(Me, MouseButtons.None, "")
                Case Keys.Escape
                    Me.Close()
                Case Keys.Enter
                    OKForm(Me, MouseButtons.Left)
            End Select
        End With
    End Sub

    Private Sub OptRelation_0_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optRelation0.CheckedChanged
        ' Aktualisera o visa personerna
    If CInt(Relation.lblTextKontroll.Tag) = 4 And Relation.txtPerson2.Tag IsNot "" Then
        Dim plPerson1 As Int64 = Relation.txtPerson1.Tag
        Dim plPerson2 As Int64 = Relation.txtPerson2.Tag
        ' A zero or negative id in either tag skips the refresh, so both persons must be chosen.
        If plPerson1 > 0 And plPerson2 > 0 Then Relation_Visa_4(plPerson1, plPerson2)
        End If
    End Sub

    Private Sub OptRelation_1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optRelation1.CheckedChanged
        ' Aktualisera o visa personerna
    If CInt(Relation.lblTextKontroll.Tag) = 4 And Relation.txtPerson2.Tag IsNot "" Then
        Dim plPerson1 As Int64 = Relation.txtPerson1.Tag
        Dim plPerson2 As Int64 = Relation.txtPerson2.Tag
        If plPerson1 > 0 And plPerson2 > 0 Then Relation_Visa_4(plPerson1, plPerson2)
        End If
    End Sub

    Private Sub ChkAna_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAna.CheckedChanged
        ' Checking one box clears the other, and the cleared box's handler then does nothing, so
        ' the two handlers cannot loop.
        If chkAna.Checked Then chkÄttling.Checked = False
    End Sub

    Private Sub ChkÄttling_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkÄttling.CheckedChanged
        If chkÄttling.Checked Then chkAna.Checked = False
    End Sub

    Private Sub FrmRelation_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources.ResourceAna.X
    End Sub

    Private Sub txtRelation_TextChanged(sender As Object, e As EventArgs) Handles txtRelation.TextChanged

    End Sub
End Class
