' Event handlers for a dialog that picks which index file to write into the HtmlArkiv folder and
' which content to include. Each radio button sets the output file name, and two of them also show
' the pnr fields. The check boxes keep rules on each other: at least one of persons and places
' stays checked, and chkAnsedlar gets checked when none of the three table kinds is.
Imports System.ComponentModel

Public Class FrmHtml
    Private Sub FrmHtml_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Form_Stang(Me)
    End Sub

    Private Sub FrmHtml_HelpButtonClicked(sender As Object, e As CancelEventArgs) Handles Me.HelpButtonClicked
        VisaHjalp(Me, MouseButtons.None, "")
    End Sub

    ''' <summary>
    ''' The path is plain concatenation, so it is only a valid file path if HtmlArkiv already ends
    ''' in a directory separator.
    ''' </summary>
    Private Sub RadioButton2_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton2.CheckedChanged
        ' CheckedChanged also fires on the button being unchecked; this test lets only the newly
        ' selected option write the file name.
        If RadioButton2.Checked Then
            lblPnr.Visible = True
            txtPnr.Visible = True
            Dim pnr As Long
            pnr = Val(Htmlspec.txtPnr.Text)
            Dim Filnamn As String
            Filnamn = "Antabell_Index.html"
            txtFilnamn.Text = HtmlArkiv & Filnamn
        End If
    End Sub

    Private Sub RadioButton3_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton3.CheckedChanged
        If RadioButton3.Checked Then
            lblPnr.Visible = True
            txtPnr.Visible = True
            Dim pnr As Long
            pnr = Val(Htmlspec.txtPnr.Text)
            Dim Filnamn As String
            Filnamn = "Stamtabell_Index.html"
            txtFilnamn.Text = HtmlArkiv & Filnamn
        End If
    End Sub

    ''' <summary>
    ''' Unlike the other two options, this one hides the pnr label and box.
    ''' </summary>
    Private Sub RadioButton4_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton4.CheckedChanged
        If RadioButton4.Checked Then
            lblPnr.Visible = False
            txtPnr.Visible = False
            Dim pnr As Long
            pnr = Val(Htmlspec.txtPnr.Text)
            Dim Filnamn As String
            Filnamn = "Index.html"
            txtFilnamn.Text = HtmlArkiv & Filnamn
        End If
    End Sub

    Private Sub BtnBladdra_Click(sender As Object, e As EventArgs) Handles btnBladdra.Click
        BladdraHtmlArkiv(Me)
    End Sub

    Private Sub LblAktion_Click(sender As Object, e As EventArgs) Handles lblAktion.Click

    End Sub

    ''' <summary>
    ''' Unchecking either box checks the other, so at least one stays checked. The handler raised by
    ''' that change sees its box checked, does nothing, and so no loop occurs.
    ''' </summary>
    Private Sub ChkPersoner_CheckedChanged(sender As Object, e As EventArgs) Handles chkPersoner.CheckedChanged
        If chkPersoner.Checked = False Then
            chkOrter.Checked = True
        End If
    End Sub

    Private Sub ChkOrter_CheckedChanged(sender As Object, e As EventArgs) Handles chkOrter.CheckedChanged
        If chkOrter.Checked = False Then
            chkPersoner.Checked = True
        End If
    End Sub

    Private Sub ChkAnsedlar_CheckedChanged(sender As Object, e As EventArgs) Handles chkAnsedlar.CheckedChanged

    End Sub

    ''' <summary>
    ''' All three handlers run this same test. Clearing the last of the three checks chkAnsedlar as
    ''' a fallback, and since chkAnsedlar's own handler is empty, it can still be cleared
    ''' afterwards.
    ''' </summary>
    Private Sub ChkAntavlor_CheckedChanged(sender As Object, e As EventArgs) Handles chkAntavlor.CheckedChanged
        If chkAntavlor.Checked = False And chkAntabeller.Checked = False And chkStamtabeller.Checked = False Then
            chkAnsedlar.Checked = True
        End If
    End Sub

    Private Sub ChkAntabeller_CheckedChanged(sender As Object, e As EventArgs) Handles chkAntabeller.CheckedChanged
        If chkAntavlor.Checked = False And chkAntabeller.Checked = False And chkStamtabeller.Checked = False Then
            chkAnsedlar.Checked = True
        End If
    End Sub

    Private Sub ChkStamtabeller_CheckedChanged(sender As Object, e As EventArgs) Handles chkStamtabeller.CheckedChanged
        If chkAntavlor.Checked = False And chkAntabeller.Checked = False And chkStamtabeller.Checked = False Then
            chkAnsedlar.Checked = True
        End If
    End Sub


    Private Sub BtnIngress_Click(sender As Object, e As EventArgs) Handles btnIngress.Click

    End Sub

    ''' <summary>
    ''' MouseDown is used, not Click, so the pressed mouse button in e.Button can be passed to
    ''' Ladda_RefTextText.
    ''' </summary>
    Private Sub BtnIngress_MouseDown(sender As Object, e As MouseEventArgs) Handles btnIngress.MouseDown
        Ladda_RefTextText("Ingress", e.Button)
    End Sub

    Private Sub FrmHtml_Load(sender As Object, e As EventArgs) Handles Me.Load
        Icon = My.Resources.ResourceAna.X
    End Sub
End Class
