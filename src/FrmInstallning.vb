' A settings form whose event handlers mostly pass the user's action, with a key string or slot
' number, to shared routines defined outside this class: font and colour dialogs, restore-default
' calls, a button-size preview, display-order edits, background image, layout and colour, and
' backup copying. The form's own keyboard handling maps F1 to help, Escape to closing and Enter to
' the OK routine. Several path and function-button text boxes accept files dragged from the shell
' and append the resolved name to their text. The background colour is applied through MDIBranero
' and persisted with Spara_Inst under section "Program", key "Farg20", so the choice survives a
' restart. The colour combo boxes are owner-drawn by the shared ComboFarg_DrawItem and take their
' own back colour from the selected Color item.
Imports System.ComponentModel

Partial Public Class FrmInstallning
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Public WithEvents fields, so code outside the form can reach them and this class can attach
    ''' Handles clauses; txtFosterbarn is recoloured from the foster colour combo further down.
    ''' </summary>
    Public WithEvents chkFosterbarn As CheckBox
    Public WithEvents txtFosterbarn As TextBox

    ''' <summary>
    ''' Runs however the form closes (Escape, the close box or code), so Form_Stang always receives
    ''' this form instance on the way out.
    ''' </summary>
    Private Sub FrmInstallning_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Form_Stang(Me)
    End Sub

    ''' <summary>
    ''' The form sees these keys ahead of its controls only when KeyPreview is on; F1 here always
    ''' asks for the "tabpage1" help page, whichever tab is showing, unlike the Help button handler
    ''' below.
    ''' </summary>
    Private Sub FrmInstallning_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown

        With e
            If .KeyCode = Keys.F1 Then
                VisaHjalp(Me, MouseButtons.None, "tabpage1")
            ElseIf .KeyCode = Keys.Escape Then
                Me.Close()
            ElseIf .KeyCode = Keys.Enter Then
                ' Enter is treated as a left-button press on OK, so the OK routine cannot tell the
                ' key from a click.
                Installning_Prog_OK(MouseButtons.Left)
            End If
        End With
    End Sub


    ''' <summary>
    ''' Control.Focus tries to move focus to the page and returns True on success, so the three
    ''' checks run in order and the last page that accepts focus decides the help page; if none
    ''' accepts, the empty string is passed to VisaHjalp.
    ''' </summary>
    Private Sub FrmInstallning_HelpButtonClicked(sender As Object, e As CancelEventArgs) Handles Me.HelpButtonClicked
        Dim vilkensida As String = ""
        If TabPageFontfarg.Focus Then vilkensida = "tabpage1"
        If TabPageKnappar.Focus Then vilkensida = "tabpage2"
        If TabPageInmatning.Focus Then vilkensida = "tabpage3"
        VisaHjalp(Me, MouseButtons.None, vilkensida)
    End Sub

    Private Sub BtnmenyFont_Click(sender As Object, e As EventArgs) Handles btnMenyFont.Click

        ' The first argument is the key that selects which font setting the dialog edits; the same
        ' key is passed to the matching restore handler, and the form caption is passed along with
        ' it.
        FontDialog_Visa("menytext", Me.Text)
    End Sub

    Private Sub BtnmeyFontAter_Click(sender As Object, e As EventArgs) Handles btnMenyFontAter.Click
        ' Restores the "menytext" font and passes btnMenyFont as well, the button that opens the
        ' dialog for that same key.
        Font_Aterstall("menytext", btnMenyFont)

    End Sub

    Private Sub BtnLedTextFont_Click(sender As Object, e As EventArgs) Handles btnLedTextFont.Click
        ' Same pattern as the menu font, keyed "ledtext".
        FontDialog_Visa("ledtext", Me.Text)
    End Sub

    Private Sub BtnLedTextFontAter_Click(sender As Object, e As EventArgs) Handles btnLedTextFontAter.Click
        Font_Aterstall("ledtext", btnLedTextFont)
    End Sub

    Private Sub BtnInmatningsFont_Click(sender As Object, e As EventArgs) Handles btnInmatningsFont.Click
        ' Same pattern again, keyed "inmatning", for the input font.
        FontDialog_Visa("inmatning", Me.Text)

    End Sub

    Private Sub BtnInmatningsFontAter_Click(sender As Object, e As EventArgs) Handles btnInmatningsFontAter.Click
        Font_Aterstall("inmatning", btnInmatningsFont)
    End Sub

    Private Sub Btnfarg0_Click(sender As Object, e As EventArgs) Handles btnfarg0.Click
        ' Colour slots 0 to 4 each have their own button; the button's current BackColor is passed
        ' as the starting colour for that slot's dialog.
        ColorDialog_Visa(0, btnfarg0.BackColor)
    End Sub

    Private Sub Btnfarg1_Click(sender As Object, e As EventArgs) Handles btnfarg1.Click
        ColorDialog_Visa(1, btnfarg1.BackColor)

    End Sub

    Private Sub Btnfarg2_Click(sender As Object, e As EventArgs) Handles btnfarg2.Click
        ColorDialog_Visa(2, btnfarg2.BackColor)
    End Sub

    Private Sub Btnfarg3_Click(sender As Object, e As EventArgs) Handles btnfarg3.Click
        ColorDialog_Visa(3, btnfarg3.BackColor)
    End Sub

    Private Sub Btnfarg4_Click(sender As Object, e As EventArgs) Handles btnfarg4.Click
        ColorDialog_Visa(4, btnfarg4.BackColor)

    End Sub

    Private Sub BtnFargAter_Click(sender As Object, e As EventArgs) Handles btnFargAter.Click
        ' A single reset button serves all five colour slots and always passes 0.
        ColorAterstall(0)
    End Sub

    Private Sub BtnKnapp1_Click(sender As Object, e As EventArgs) Handles btnKnapp1.Click
        ' Buttons 1 to 9 each pass their own number to ValfriKnapp_Bladdra; keep the numbers in
        ' step with the button names if buttons are added.
        ValfriKnapp_Bladdra(1)
    End Sub

    Private Sub BtnKnapp2_Click(sender As Object, e As EventArgs) Handles btnKnapp2.Click
        ValfriKnapp_Bladdra(2)
    End Sub

    Private Sub BtnKnapp3_Click(sender As Object, e As EventArgs) Handles btnKnapp3.Click
        ValfriKnapp_Bladdra(3)
    End Sub

    Private Sub BtnKnapp4_Click(sender As Object, e As EventArgs) Handles btnKnapp4.Click
        ValfriKnapp_Bladdra(4)
    End Sub

    Private Sub BtnKnapp5_Click(sender As Object, e As EventArgs) Handles btnKnapp5.Click
        ValfriKnapp_Bladdra(5)
    End Sub

    Private Sub BtnKnapp6_Click(sender As Object, e As EventArgs) Handles btnKnapp6.Click
        ValfriKnapp_Bladdra(6)
    End Sub

    Private Sub BtnKnapp7_Click(sender As Object, e As EventArgs) Handles btnKnapp7.Click
        ValfriKnapp_Bladdra(7)
    End Sub

    Private Sub BtnKnapp8_Click(sender As Object, e As EventArgs) Handles btnKnapp8.Click
        ValfriKnapp_Bladdra(8)
    End Sub

    Private Sub BtnKnapp9_Click(sender As Object, e As EventArgs) Handles btnKnapp9.Click
        ValfriKnapp_Bladdra(9)
    End Sub

    Private Sub ChxBytmall_CheckedChanged(sender As Object, e As EventArgs) Handles chxBytmall.CheckedChanged
        If Me.chxBytmall.Checked Then
            ' Long database paths are cut to their last 50 characters behind five dots, e.g. a
            ' 62-character path shows as 55 characters; a path of exactly 50 characters is shown
            ' whole, and unchecking the box clears the label.
            If Len(DBName) > 50 Then

                Me.lblMallDatabas.Text = "....." + Microsoft.VisualBasic.Right(DBName, 50)

            Else
                Me.lblMallDatabas.Text = DBName
            End If
        Else
            Me.lblMallDatabas.Text = ""
        End If
    End Sub

    Private Sub BtnDrawProg_Click(sender As Object, e As EventArgs) Handles btnDrawProg.Click
        ' The text box itself is passed, so Bildprogram can read or fill the image program path
        ' directly.
        Bildprogram(Me.txtBildprogram)
    End Sub

    Private Sub FrmInstallning_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Sets the window icon from the project resources at load time.
        Me.Icon = My.Resources.ResourceAna.X
    End Sub

    Private Sub BtnAterstall_Click(sender As Object, e As EventArgs)
        VisningAterstall()
    End Sub

    Private Sub RBtnLogo_MouseDown(sender As Object, e As MouseEventArgs) Handles rBtnLogo.MouseDown
        ' Uses MouseDown rather than CheckedChanged, so the call happens on every press, even when
        ' the option is already selected; "branero" and "ingen" pick the background type.
        BakgrundTyp("branero")
    End Sub

    Private Sub RBtnIngenBild_MouseDown(sender As Object, e As MouseEventArgs) Handles rBtnIngenBild.MouseDown
        BakgrundTyp("ingen")
    End Sub

    Private Sub BtnBakgrund_Click(sender As Object, e As EventArgs) Handles btnBakgrund.Click
        ' Borrows the colour dialog owned by MDIBranero rather than creating one here.
        With MDIBranero
            .MDIColorDialog.AllowFullOpen = True
            ' The dialog starts from this settings form's BackColor, not from the colour currently
            ' applied to the main window.
            .MDIColorDialog.Color = Me.BackColor
            ' Any result other than Cancel counts as accepting the colour.
            If .MDIColorDialog.ShowDialog(Me) <> DialogResult.Cancel Then
                Dim i_farg As Color = .MDIColorDialog.Color
                .MDIBranero_BackColor(i_farg)
                ' The colour is saved as eight hex digits of its ARGB value, alpha first; for
                ' example opaque white gives -1 from ToArgb and is stored as "FFFFFFFF".
                Call Spara_Inst("Program", "Farg20", i_farg.ToArgb().ToString("X8"), "")

            End If
        End With

    End Sub

    Private Sub BtnBakgrundAter_Click(sender As Object, e As EventArgs) Handles btnBakgrundAter.Click
        Dim bakgr_farg As Color
        ' Entry 3 of gFargDefault supplies the default background colour; it is applied and then
        ' saved under the same "Farg20" key, so the reset also persists.
        bakgr_farg = gFargDefault(3)
        With MDIBranero
            .MDIBranero_BackColor(bakgr_farg)
            Call Spara_Inst("Program", "Farg20", bakgr_farg.ToArgb().ToString("X8"), "")

        End With
    End Sub
    Private Sub BtnKatalog_Click(sender As Object, e As EventArgs) Handles btnKatalog.Click

    End Sub

    Private Sub BtnKopieraNu_Click(sender As Object, e As EventArgs) Handles btnKopieraNu.Click
        ' Runs a backup of the current database at once, on demand.
        AutoBackup(DBName)
    End Sub

    Private Sub CmbKnappStorlek_SelectedIndexChanged_1(sender As Object, e As EventArgs) Handles cmbKnappStorlek.SelectedIndexChanged
        ' CInt raises an exception on text that is not numeric, so every entry in the size combo
        ' must be a plain number.
        Dim valstorlek As Integer = CInt(cmbKnappStorlek.Text)
        ' Only the demo tool strip on this form is resized here, giving a preview of the chosen
        ' size.
        StallKnappstorlek(tStripDemo, valstorlek)
    End Sub

    Private Sub LblInmat0_Click(sender As Object, e As EventArgs) Handles lblInmat0.Click

    End Sub

    Private Sub BtnAterstall_Click_1(sender As Object, e As EventArgs) Handles btnAterstall.Click
        ' This is the handler actually wired to btnAterstall through its Handles clause.
        VisningAterstall()
    End Sub

    Private Sub TxtInmat0_KeyUp(sender As Object, e As KeyEventArgs) Handles txtInmat0.KeyUp
        ' Each box 0 to 17 passes its own index and its current text after every key release; the
        ' text is read from the box on Installning, not through Me.
        VisningsOrdning(CInt(0), Installning.txtInmat0.Text)
    End Sub

    Private Sub TxtInmat1_KeyUp(sender As Object, e As KeyEventArgs) Handles txtInmat1.KeyUp
        ' Same as box 0, with index 1; the index must match the box number.
        VisningsOrdning(CInt(1), Installning.txtInmat1.Text)
    End Sub

    Private Sub TxtInmat2_KeyUp(sender As Object, e As KeyEventArgs) Handles txtInmat2.KeyUp
        VisningsOrdning(CInt(2), Installning.txtInmat2.Text)
    End Sub

    Private Sub TxtInmat3_KeyUp(sender As Object, e As KeyEventArgs) Handles txtInmat3.KeyUp
        VisningsOrdning(CInt(3), Installning.txtInmat3.Text)
    End Sub

    Private Sub TxtInmat4_KeyUp(sender As Object, e As KeyEventArgs) Handles txtInmat4.KeyUp
        VisningsOrdning(CInt(4), Installning.txtInmat4.Text)
    End Sub

    Private Sub TxtInmat5_KeyUp(sender As Object, e As KeyEventArgs) Handles txtInmat5.KeyUp
        VisningsOrdning(CInt(5), Installning.txtInmat5.Text)
    End Sub

    Private Sub TxtInmat6_KeyUp(sender As Object, e As KeyEventArgs) Handles txtInmat6.KeyUp
        VisningsOrdning(CInt(6), Installning.txtInmat6.Text)
    End Sub

    Private Sub TxtInmat7_KeyUp(sender As Object, e As KeyEventArgs) Handles txtInmat7.KeyUp
        VisningsOrdning(CInt(7), Installning.txtInmat7.Text)
    End Sub

    Private Sub TxtInmat8_KeyUp(sender As Object, e As KeyEventArgs) Handles txtInmat8.KeyUp
        VisningsOrdning(CInt(8), Installning.txtInmat8.Text)
    End Sub

    Private Sub TxtInmat9_KeyUp(sender As Object, e As KeyEventArgs) Handles txtInmat9.KeyUp
        VisningsOrdning(CInt(9), Installning.txtInmat9.Text)
    End Sub

    Private Sub TxtInmat10_KeyUp(sender As Object, e As KeyEventArgs) Handles txtInmat10.KeyUp
        VisningsOrdning(CInt(10), Installning.txtInmat10.Text)
    End Sub

    Private Sub TxtInmat11_KeyUp(sender As Object, e As KeyEventArgs) Handles txtInmat11.KeyUp
        VisningsOrdning(CInt(11), Installning.txtInmat11.Text)
    End Sub

    Private Sub TxtInmat12_KeyUp(sender As Object, e As KeyEventArgs) Handles txtInmat12.KeyUp
        VisningsOrdning(CInt(12), Installning.txtInmat12.Text)
    End Sub

    Private Sub TxtInmat13_KeyUp(sender As Object, e As KeyEventArgs) Handles txtInmat13.KeyUp
        VisningsOrdning(CInt(13), Installning.txtInmat13.Text)
    End Sub

    Private Sub TxtInmat14_KeyUp(sender As Object, e As KeyEventArgs) Handles txtInmat14.KeyUp
        VisningsOrdning(CInt(14), Installning.txtInmat14.Text)
    End Sub

    Private Sub TxtInmat15_KeyUp(sender As Object, e As KeyEventArgs) Handles txtInmat15.KeyUp
        VisningsOrdning(CInt(15), Installning.txtInmat15.Text)
    End Sub

    Private Sub TxtInmat16_KeyUp(sender As Object, e As KeyEventArgs) Handles txtInmat16.KeyUp
        VisningsOrdning(CInt(16), Installning.txtInmat16.Text)
    End Sub

    Private Sub TxtInmat17_KeyUp(sender As Object, e As KeyEventArgs) Handles txtInmat17.KeyUp
        ' Last box in the series, index 17.
        VisningsOrdning(CInt(17), Installning.txtInmat17.Text)
    End Sub


    Private Sub TxtFosterbarn_TextChanged(sender As Object, e As EventArgs) Handles txtFosterbarn.TextChanged

    End Sub

    Private Sub ComboForslagFarg_DrawItem(sender As Object, e As DrawItemEventArgs) Handles comboForslagFarg.DrawItem
        ' Owner-drawn combo; painting each item is delegated to the shared ComboFarg_DrawItem with
        ' this combo.
        ComboFarg_DrawItem(comboForslagFarg, e)
    End Sub

    Private Sub ComboForslagFarg_SelectedIndexChanged(sender As Object, e As EventArgs) Handles comboForslagFarg.SelectedIndexChanged
        ' The cast requires the combo's items to be Color values; any other item type fails here.
        Dim i_farg As Color = CType(comboForslagFarg.SelectedItem, Color)
        ' The combo's back colour is rebuilt from the selected colour's name, so the closed box
        ' shows the chosen colour.
        comboForslagFarg.BackColor = Color.FromName(i_farg.Name)
    End Sub

    Private Sub ComboMarkFarg_DrawItem(sender As Object, e As DrawItemEventArgs) Handles comboMarkFarg.DrawItem
        ComboFarg_DrawItem(comboMarkFarg, e)
    End Sub

    Private Sub ComboMarkFarg_SelectedIndexChanged(sender As Object, e As EventArgs) Handles comboMarkFarg.SelectedIndexChanged
        Dim i_farg As Color = CType(comboMarkFarg.SelectedItem, Color)
        comboMarkFarg.BackColor = Color.FromName(i_farg.Name)
    End Sub

    ''' <summary>
    ''' Wired to both comboFosterFarg and ComboBox2, but it always reads comboFosterFarg's
    ''' selection, so a change in either box applies that selection.
    ''' </summary>
    Private Sub ComboFosterFarg_SelectedIndexChanged(sender As Object, e As EventArgs) Handles comboFosterFarg.SelectedIndexChanged, ComboBox2.SelectedIndexChanged
        Dim i_farg As Color = CType(comboFosterFarg.SelectedItem, Color)
        comboFosterFarg.BackColor = Color.FromName(i_farg.Name)
        ' The foster text box gets the same colour as a preview of the choice.
        txtFosterbarn.BackColor = Color.FromName(i_farg.Name)

    End Sub

    Private Sub ComboFosterFarg_DrawItem(sender As Object, e As DrawItemEventArgs) Handles comboFosterFarg.DrawItem, ComboBox2.DrawItem
        ' Also wired to ComboBox2's DrawItem, yet it always passes comboFosterFarg, so both boxes
        ' are painted from comboFosterFarg's data.
        ComboFarg_DrawItem(comboFosterFarg, e)
    End Sub

    Private Sub ComboBildLayout_SelectedIndexChanged(sender As Object, e As EventArgs) Handles comboBildLayout.SelectedIndexChanged
        ' SelectedIndex is -1 when nothing is selected, and that value is applied and saved as
        ' "-1" like any other index.
        Dim i_layout As Integer = comboBildLayout.SelectedIndex
        BakgrundLayout(i_layout)
        ' The layout index is stored as a string under "Program", key "layout", straight after it
        ' is applied.
        Spara_Inst("Program", "layout", CStr(i_layout), "")


    End Sub

    Private Sub ComboWindowSizeAP_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboWindowSizeAP.SelectedIndexChanged

    End Sub

    Private Sub BtnVäljBild_Click(sender As Object, e As EventArgs) Handles btnVäljBild.Click
        ' The image choice and its handling are left to VäljBakgrundsBild.
        VäljBakgrundsBild()
    End Sub

    Private Sub txtBildprogram_DragEnter(sender As Object, e As DragEventArgs) Handles txtBildprogram.DragEnter
        ' Only file drops are accepted; for any other data Effect stays unchanged, the cursor
        ' shows no-drop and DragDrop does not fire for that drag.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then

            ' Allow data of these types to be dragged onto the control.
            e.Effect = DragDropEffects.Copy
        End If
    End Sub

    Private Sub txtBildprogram_DragDrop(sender As Object, e As DragEventArgs) Handles txtBildprogram.DragDrop
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            ' The dropped name is appended to the existing text, not replacing it;
            ' BildNamnDragDrop receives the raw FileDrop data, which is an array of paths.
            Me.txtBildprogram.Text += BildNamnDragDrop(e.Data.GetData(DataFormats.FileDrop))
        End If

    End Sub

    Private Sub txtBildArkiv_DragEnter(sender As Object, e As DragEventArgs) Handles txtBildArkiv.DragEnter
        ' Same file-only rule as the image program box.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then

            ' Allow data of these types to be dragged onto the control.
            e.Effect = DragDropEffects.Copy
        End If
    End Sub

    Private Sub txtBildArkiv_DragDrop(sender As Object, e As DragEventArgs) Handles txtBildArkiv.DragDrop
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            ' Appends the name resolved from the drop, as for the image program box.
            Me.txtBildArkiv.Text += BildNamnDragDrop(e.Data.GetData(DataFormats.FileDrop))
        End If
    End Sub

    Private Sub txtBackupArkiv_DragEnter(sender As Object, e As DragEventArgs) Handles txtBackupArkiv.DragEnter
        ' Same file-only rule for the backup folder list.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then

            ' Allow data of these types to be dragged onto the control.
            e.Effect = DragDropEffects.Copy
        End If
    End Sub

    Private Sub txtBackupArkiv_DragDrop(sender As Object, e As DragEventArgs) Handles txtBackupArkiv.DragDrop
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            ' Builds a comma-separated list: the comma goes in only when the box already holds
            ' text, e.g. "D:\a" plus a drop of "E:\b" gives "D:\a,E:\b".
            If txtBackupArkiv.Text <> "" Then Me.txtBackupArkiv.Text += ","
            Dim tmpName As String = BildNamnDragDrop(e.Data.GetData(DataFormats.FileDrop))
            ' Each dropped name passes through KollaBackSlash before it is appended.
            tmpName = KollaBackSlash(tmpName)
            Me.txtBackupArkiv.Text += tmpName
        End If
    End Sub


    Private Sub txtFunkKnapp1_DragEnter(sender As Object, e As DragEventArgs) Handles txtFunkKnapp1.DragEnter
        ' Function-button boxes 1 to 9 share this file-only drag rule; each box has its own copy
        ' of the handler.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then

            ' Allow data of these types to be dragged onto the control.
            e.Effect = DragDropEffects.Copy
        End If
    End Sub


    Private Sub txtFunkKnapp2_DragEnter(sender As Object, e As DragEventArgs) Handles txtFunkKnapp2.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then

            ' Allow data of these types to be dragged onto the control.
            e.Effect = DragDropEffects.Copy
        End If
    End Sub

    Private Sub txtFunkKnapp3_DragEnter(sender As Object, e As DragEventArgs) Handles txtFunkKnapp3.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then

            ' Allow data of these types to be dragged onto the control.
            e.Effect = DragDropEffects.Copy
        End If
    End Sub

    Private Sub txtFunkKnapp4_DragEnter(sender As Object, e As DragEventArgs) Handles txtFunkKnapp4.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then

            ' Allow data of these types to be dragged onto the control.
            e.Effect = DragDropEffects.Copy
        End If
    End Sub

    Private Sub txtFunkKnapp5_DragEnter(sender As Object, e As DragEventArgs) Handles txtFunkKnapp5.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then

            ' Allow data of these types to be dragged onto the control.
            e.Effect = DragDropEffects.Copy
        End If
    End Sub

    Private Sub txtFunkKnapp6_DragEnter(sender As Object, e As DragEventArgs) Handles txtFunkKnapp6.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then

            ' Allow data of these types to be dragged onto the control.
            e.Effect = DragDropEffects.Copy
        End If
    End Sub

    Private Sub txtFunkKnapp7_DragEnter(sender As Object, e As DragEventArgs) Handles txtFunkKnapp7.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then

            ' Allow data of these types to be dragged onto the control.
            e.Effect = DragDropEffects.Copy
        End If
    End Sub

    Private Sub txtFunkKnapp8_DragEnter(sender As Object, e As DragEventArgs) Handles txtFunkKnapp8.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then

            ' Allow data of these types to be dragged onto the control.
            e.Effect = DragDropEffects.Copy
        End If
    End Sub


    Private Sub txtFunkKnapp9_DragEnter(sender As Object, e As DragEventArgs) Handles txtFunkKnapp9.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then

            ' Allow data of these types to be dragged onto the control.
            e.Effect = DragDropEffects.Copy
        End If
    End Sub
    Private Sub txtFunkKnapp1_DragDrop(sender As Object, e As DragEventArgs) Handles txtFunkKnapp1.DragDrop
        ' Appends the resolved file name to function-button box 1; boxes 2 to 9 below repeat this
        ' for their own box.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Me.txtFunkKnapp1.Text += BildNamnDragDrop(e.Data.GetData(DataFormats.FileDrop))
        End If
    End Sub

    Private Sub txtFunkKnapp2_DragDrop(sender As Object, e As DragEventArgs) Handles txtFunkKnapp2.DragDrop
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Me.txtFunkKnapp2.Text += BildNamnDragDrop(e.Data.GetData(DataFormats.FileDrop))
        End If
    End Sub

    Private Sub txtFunkKnapp3_DragDrop(sender As Object, e As DragEventArgs) Handles txtFunkKnapp3.DragDrop
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Me.txtFunkKnapp3.Text += BildNamnDragDrop(e.Data.GetData(DataFormats.FileDrop))
        End If
    End Sub

    Private Sub txtFunkKnapp4_DragDrop(sender As Object, e As DragEventArgs) Handles txtFunkKnapp4.DragDrop
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Me.txtFunkKnapp4.Text += BildNamnDragDrop(e.Data.GetData(DataFormats.FileDrop))
        End If
    End Sub

    Private Sub txtFunkKnapp5_DragDrop(sender As Object, e As DragEventArgs) Handles txtFunkKnapp5.DragDrop
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Me.txtFunkKnapp5.Text += BildNamnDragDrop(e.Data.GetData(DataFormats.FileDrop))
        End If
    End Sub

    Private Sub txtFunkKnapp6_DragDrop(sender As Object, e As DragEventArgs) Handles txtFunkKnapp6.DragDrop
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Me.txtFunkKnapp6.Text += BildNamnDragDrop(e.Data.GetData(DataFormats.FileDrop))
        End If
    End Sub

    Private Sub txtFunkKnapp7_DragDrop(sender As Object, e As DragEventArgs) Handles txtFunkKnapp7.DragDrop
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Me.txtFunkKnapp7.Text += BildNamnDragDrop(e.Data.GetData(DataFormats.FileDrop))
        End If
    End Sub

    Private Sub txtFunkKnapp8_DragDrop(sender As Object, e As DragEventArgs) Handles txtFunkKnapp8.DragDrop
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Me.txtFunkKnapp8.Text += BildNamnDragDrop(e.Data.GetData(DataFormats.FileDrop))
        End If
    End Sub

    Private Sub txtFunkKnapp9_DragDrop(sender As Object, e As DragEventArgs) Handles txtFunkKnapp9.DragDrop
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            ' Last of the nine function-button drop handlers.
            Me.txtFunkKnapp9.Text += BildNamnDragDrop(e.Data.GetData(DataFormats.FileDrop))
        End If
    End Sub

    Private Sub txtBackupArkiv_TextChanged(sender As Object, e As EventArgs) Handles txtBackupArkiv.TextChanged

    End Sub

    Private Sub TextBox2_TextChanged(sender As Object, e As EventArgs) Handles tboxLocal.TextChanged

    End Sub
End Class
