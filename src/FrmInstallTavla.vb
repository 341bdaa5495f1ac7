' A settings dialog whose event handlers pass nearly all work to procedures kept outside this
' class, handing them fixed keys and the form's own title or Tag. Enter reads the part of the
' title after the first colon and gives it to Installningar_Tavla_OK. Three font buttons and three
' reset buttons share the keys "text", "text2" and "rubrik". Each of the three colour combos
' paints itself in its chosen colour. A background image path comes from a file dialog or from a
' file drop, and two archive boxes also accept dropped files.
Option Compare Text
Option Explicit On
Public Class FrmInstallTavla
    ''' <summary>
    ''' Runs on every close, whether from Escape, the title-bar button or elsewhere, so Form_Stang
    ''' sees the form each time.
    ''' </summary>
    Private Sub FrmInstallTavla_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Form_Stang(Me)
    End Sub

    Private Sub FrmInstallTavla_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        With e
            If .KeyCode = Keys.F1 Then
                VisaHjalp(Me, Windows.Forms.MouseButtons.None, "tabpage1")
            ElseIf .KeyCode = Keys.Escape Then
                Me.Close()
            ElseIf .KeyCode = Keys.Enter Then
                ' The title is expected to look like "Label: Name". For "Settings: Board" the
                ' colon is at 9, so Mid starts at 11 and passes "Board", skipping both the colon
                ' and the space after it. With no colon, p is 0 and Enter does nothing.
                Dim p As Integer = InStr(1, Me.Text, ":")
                If p > 0 Then
                    Installningar_Tavla_OK(Mid(Me.Text, p + 2), Windows.Forms.MouseButtons.Left)
                End If
            End If
        End With
    End Sub

    Private Sub FrmInstallTavla_HelpButtonClicked(ByVal sender As Object,
                                                  ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked

        ' Focus is a method that tries to move focus and returns whether it succeeded. The checks
        ' run in order, so the last page that takes focus sets the key. If none does, an empty key
        ' goes to VisaHjalp.
        Dim lmsg As String = ""
        If Me.TabPage1.Focus Then
            lmsg = "tabpage1"
        End If
        If Me.TabPage2.Focus Then
            lmsg = "tabpage2"
        End If
        If Me.TabPage3.Focus Then
            lmsg = "tabpage3"
        End If
        VisaHjalp(Me, Windows.Forms.MouseButtons.None, lmsg)

    End Sub

    Private Sub BtnTextFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTextFont.Click
        ' The key names which font slot to edit, and the title goes along with it. The rubrik key
        ' pairs with btnRubrikFont, and the reset handlers below reuse the same keys with the
        ' matching buttons.
        FontDialog_Visa("text", Me.Text)
    End Sub

    Private Sub BtnTextFont2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTextFont2.Click
        FontDialog_Visa("text2", Me.Text)
    End Sub

    Private Sub BtnRubrikFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRubrikFont.Click
        FontDialog_Visa("rubrik", Me.Text)
    End Sub

    Private Sub BtnLedTextFontAter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLedTextFontAter.Click
        Font_Aterstall("rubrik", btnRubrikFont)
    End Sub

    Private Sub BtnInmatningsFontAter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInmatningsFontAter.Click
        Font_Aterstall("text", btnTextFont)
    End Sub

    Private Sub BtnInmatningsFontAter2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInmatningsFontAter2.Click
        Font_Aterstall("text2", btnTextFont2)
    End Sub

    Private Sub TxtFargLinje_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLinjeTjock.Click
    End Sub

    Private Sub TxtFargRuta_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRutTjock.Click
    End Sub

    Private Sub TxtFargRam_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRamTjock.Click
    End Sub

    Private Sub ComboDatum_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboDatum.SelectedIndexChanged
        ' SelectedIndex is copied into Tag so other code can read the choice from the control
        ' alone. It is -1 when nothing is selected.
        Dim i As Integer = ComboDatum.SelectedIndex
        ComboDatum.Tag = i
    End Sub

    Private Sub ComboRamFarg_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles comboRamFarg.DrawItem
        ' All three colour combos share one drawing routine and differ only in the control passed.
        ComboFarg_DrawItem(comboRamFarg, e)
    End Sub

    Private Sub ComboRutFarg_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles comboRutFarg.DrawItem
        ComboFarg_DrawItem(comboRutFarg, e)
    End Sub

    Private Sub ComboLinjeFarg_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles comboLinjeFarg.DrawItem
        ComboFarg_DrawItem(comboLinjeFarg, e)
    End Sub

    Private Sub ComboRamFarg_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles comboRamFarg.SelectedIndexChanged
        ' Each item is treated as a Color. The box's BackColor is rebuilt from that colour's name,
        ' so the closed combo shows the chosen colour itself.
        Dim lFarg As Color = comboRamFarg.SelectedItem
        comboRamFarg.BackColor = Color.FromName(lFarg.Name)
    End Sub

    Private Sub ComboRutFarg_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles comboRutFarg.SelectedIndexChanged
        Dim lFarg As Color = comboRutFarg.SelectedItem
        comboRutFarg.BackColor = Color.FromName(lFarg.Name)
    End Sub

    Private Sub ComboLinjeFarg_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles comboLinjeFarg.SelectedIndexChanged
        Dim lFarg As Color = comboLinjeFarg.SelectedItem
        comboLinjeFarg.BackColor = Color.FromName(lFarg.Name)
    End Sub

    Private Sub ComboRamTyp_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboRamTyp.SelectedIndexChanged
        Dim a As Integer
        Dim m As Integer
        ' RamTyp receives the selected item, unlike RutTyp below, which receives the index.
        ' Whatever it leaves in a and m is displayed, and if it sets neither, both boxes show 0.
        RamTyp(ComboRamTyp.SelectedItem, a, m)
        RamAntal.Text = a.ToString
        RamMatt.Text = m.ToString
    End Sub

    Private Sub ComboRutTyp_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboRutTyp.SelectedIndexChanged
        Dim m As Integer
        ' Only a measure comes back here, so RutMatt is the only box refreshed.
        RutTyp(ComboRutTyp.SelectedIndex, m)
        RutMatt.Text = m.ToString
    End Sub

    Private Sub ChkSolfjader1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSolfjader1.CheckedChanged
        ' Checking one box clears the other four, so at most one is checked, though all may be
        ' clear. Clearing the others raises their handlers, but those see Checked False and do
        ' nothing, so the chain stops after one level.
        If chkSolfjader1.Checked Then
            chkSolfjader2.Checked = False
            chkSolfjader3.Checked = False
            chkSolfjader4.Checked = False
            chkSolfjader5.Checked = False
        End If
    End Sub

    Private Sub ChkSolfjader2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSolfjader2.CheckedChanged
        If chkSolfjader2.Checked Then
            chkSolfjader1.Checked = False
            chkSolfjader3.Checked = False
            chkSolfjader4.Checked = False
            chkSolfjader5.Checked = False
        End If
    End Sub

    Private Sub ChkSolfjader3_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSolfjader3.CheckedChanged
        If chkSolfjader3.Checked Then
            chkSolfjader1.Checked = False
            chkSolfjader2.Checked = False
            chkSolfjader4.Checked = False
            chkSolfjader5.Checked = False
        End If
    End Sub

    Private Sub ChkSolfjader4_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSolfjader4.CheckedChanged
        If chkSolfjader4.Checked Then
            chkSolfjader1.Checked = False
            chkSolfjader2.Checked = False
            chkSolfjader3.Checked = False
            chkSolfjader5.Checked = False
        End If
    End Sub

    Private Sub ChkSolfjader5_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSolfjader5.CheckedChanged
        If chkSolfjader5.Checked Then
            chkSolfjader1.Checked = False
            chkSolfjader2.Checked = False
            chkSolfjader3.Checked = False
            chkSolfjader4.Checked = False
        End If
    End Sub

    Private Sub BtnÅterställTtext_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnÅterställTtext.MouseDown
        ' The pressed mouse button is passed on, so the reset routine can act differently per
        ' button. MouseDown is used rather than Click because Click gives no button.
        Installningar_Tavla_Återställ(Me.Tag, e.Button)
    End Sub

    Private Sub FrmInstallTavla_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The window icon is set at load from the embedded resources.
        Me.Icon = My.Resources.ResourceAna.X
    End Sub

    Private Sub BtnHtmlArkiv_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHtmlArkiv.Click
    End Sub

    Private Sub BtnPdfArkiv_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPdfArkiv.Click
    End Sub

    Private Sub TxtBakgrund_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBakgrund.DoubleClick
        ' Any failure in building or showing the dialog is skipped silently, leaving txtBakgrund
        ' unchanged.
        On Error Resume Next
        Dim ofd As New OpenFileDialog()
        Dim filter As String = "Bilder (*.jpg;*.gif;*.png;*.bmp)|*.jpg;*.gif;*.png;*.bmp"
        filter &= "|Alla filer (*.*)|*.*"
        ofd.InitialDirectory = "C:\"
        ofd.Filter = filter
        Dim res As DialogResult = ofd.ShowDialog(Bilder)
        If res = Windows.Forms.DialogResult.OK Then
            Dim bildNamn As String = ofd.FileName
            ' A chosen file replaces the box's text, whereas a drop onto the box appends to it.
            txtBakgrund.Text = bildNamn
        End If
        Exit Sub
    End Sub

    Private Sub TxtBakgrund_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) _
    Handles txtBakgrund.DragDrop
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            ' The dropped file list is turned into text by BildNamnDragDrop and appended, so
            ' repeated drops accumulate in the box.
            txtBakgrund.Text &= BildNamnDragDrop(e.Data.GetData(DataFormats.FileDrop))
        End If
    End Sub

    Private Sub TxtBakgrund_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) _
    Handles txtBakgrund.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            ' DragDrop is raised only when DragEnter sets an effect other than None. The
            ' background box allows copy or move, while the archive boxes allow copy only.
            e.Effect = DragDropEffects.Copy Or DragDropEffects.Move
        End If
    End Sub

    Private Sub BtnBild_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBild.Click
        ' The button reuses the double-click handler, so both routes open the same dialog.
        TxtBakgrund_DoubleClick(sender, e)
    End Sub

    Private Sub NotifyIcon1_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    End Sub

    ''' <summary>
    ''' Only file drops are accepted, and any other data leaves the effect at None.
    ''' </summary>
    Private Sub txtHtmlArkiv_DragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txtHtmlArkiv.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        End If
    End Sub

    Private Sub txtHtmlArkiv_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txtHtmlArkiv.DragDrop
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            ' As with the background box, dropped names are appended rather than replacing the
            ' current text.
            txtHtmlArkiv.Text &= BildNamnDragDrop(e.Data.GetData(DataFormats.FileDrop))
        End If
    End Sub

    Private Sub txtPdfArkiv_DragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txtPdfArkiv.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        End If
    End Sub

    Private Sub txtPdfArkiv_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txtPdfArkiv.DragDrop
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            ' The PDF archive box follows the same pattern as the HTML one, with copy-only drops
            ' appended through BildNamnDragDrop.
            txtPdfArkiv.Text &= BildNamnDragDrop(e.Data.GetData(DataFormats.FileDrop))
        End If
    End Sub

End Class
