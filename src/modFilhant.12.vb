' Builds and opens several MDI child windows for this program: the reference-entry toolbars, a
' small single-field input box for images or web addresses, the main person-entry form, and the
' settings window. It also turns stored settings into display labels and colours. Every routine
' runs under On Error Resume Next, so a failing step is skipped and the rest still runs. The
' routines share module-level form and control variables. Among these, tStrip always holds the
' most recently built toolbar, so code that reads tStrip.Height depends on which strip was built
' last. Reopening a form that is already open is steered by the mouse button passed in.
Partial Module modFilhant



    ''' <summary>
    ''' Builds the toolbar for whichever reference form f is, picking buttons by object identity.
    ''' RefGardInmat, for example, gets Ny referens, Spara, Referenslista, Rensa, a 200-wide combo
    ''' and seven extra buttons, but no Kopiera or Sök. Button names are f.Name plus a suffix, so
    ''' click handlers can tell forms apart.
    ''' </summary>
    Public Sub Ladda_Referens_Knappar(ByVal f As Form)
        'lägg alltid till knappar i omvänd ordning dvs med högertabb
        On Error Resume Next

        tStrip = NewToolStrip(f, f.Name & "_ToolStrip")
        ' Keeps a separate handle on this strip, because tStrip is overwritten by the next form
        ' that builds a toolbar.
        tStrip_Referens = tStrip

        If Not f Is RefWebWindow Then
            tBtn = NewToolStripButton(tStrip, f.Name & "_Referens", My.Resources.ResourceAna.jpgNyKatalog, "Ny referens", False)
        End If
        If f Is ReferensInmat Or f Is RefTextInmat Or f Is RefWebInmat Or f Is RefGardInmat Then
            tBtn = NewToolStripButton(tStrip, f.Name & "_OK", My.Resources.ResourceAna.jpgspara, "Spara referens", False)
        End If
        If f Is ReferensInmat Or f Is RefTextInmat Then
            tBtn = NewToolStripButton(tStrip, f.Name & "_Copy", My.Resources.ResourceAna.jpgCopy, "Kopiera Text", False)
        End If
        If Not f Is RefGardInmat And Not f Is RefWebInmat And Not f Is RefWeb And Not f Is RefWebWindow Then
            tBtn = NewToolStripButton(tStrip, f.Name & "_Sök", My.Resources.ResourceAna.jpgSokPerson, "Sök text-referens", False)
        End If
        If f Is ReferensInmat Or f Is RefTextInmat Or f Is RefWebInmat Or f Is RefGardInmat Then
            tBtn = NewToolStripButton(tStrip, f.Name & "_RefLista", My.Resources.ResourceAna.jpgTabell, "Referenslista", False)
        End If
        If Not f Is RefWebWindow Then
            tBtn = NewToolStripButton(tStrip, f.Name & "_Rensa", My.Resources.ResourceAna.jpgRensa, "Rensa", False)
        End If
        ' All four reference-entry forms name their combo "ComboReferenser", but each is stored in
        ' its own variable so the forms stay independent.
        If f Is ReferensInmat Then
            cmbReferenser = NewToolStripComboBox(tStrip, "ComboReferenser", FormDefaultVidd, True)
        End If
        If f Is RefTextInmat Then
            cmbRefText = NewToolStripComboBox(tStrip, "ComboReferenser", FormDefaultVidd, True)
        End If
        If f Is RefWebInmat Then
            cmbRefWeb = NewToolStripComboBox(tStrip, "ComboReferenser", FormDefaultVidd, True)
        End If
        If f Is RefGardInmat Then
            cmbRefGard = NewToolStripComboBox(tStrip, "ComboReferenser", 200, True)
            tBtn = NewToolStripButton(tStrip, f.Name & "_Bild", My.Resources.ResourceAna.jpgBild1, "Bilder", False)
            tBtn = NewToolStripButton(tStrip, f.Name & "_Webben", My.Resources.ResourceAna.jpgWWW, "Webben", False)
            tBtn = NewToolStripButton(tStrip, f.Name & "_Ägare", My.Resources.ResourceAna.jpgHemman, "Ägare", False)
            tBtn = NewToolStripButton(tStrip, f.Name & "_Födda", My.Resources.ResourceAna.jpgForald, "Födda", False)
            tBtn = NewToolStripButton(tStrip, f.Name & "_Döda", My.Resources.ResourceAna.jpgDöda, "Döda", False)
            tBtn = NewToolStripButton(tStrip, f.Name & "_TavlaGård", My.Resources.ResourceAna.jpgGard, "Gårdstavla", False)
            tBtn = NewToolStripButton(tStrip, f.Name & "_Karta", My.Resources.ResourceAna.jpgSverige, "Karta", False)
        End If
        If f Is RefGard Then
            cmbRefGardLista = NewToolStripComboBox(tStrip, "ComboGard", 150, True)
            ' An empty label 10 wide, used only as a spacer between the combo and the Text and
            ' Ortstavla buttons.
            Dim tLabel As ToolStripLabel = NewToolStripLabel(tStrip, f.Name & "_tomLabel", "", 10)
            tBtn = NewToolStripButton(tStrip, f.Name & "_Text", My.Resources.ResourceAna.jpgText, "Text", False)
            tBtn = NewToolStripButton(tStrip, f.Name & "_TavlaOrt", My.Resources.ResourceAna.jpgOrt, "Ortstavla", False)
        End If
    End Sub

    ''' <summary>
    ''' Opens or reuses the blank input box, then fills it with the image data stored for the two
    ''' keys shown in Text_Refgard(0) and (1). The final argument 2 selects that data;
    ''' Ladda_InmatBox_Webben passes 3 instead.
    ''' </summary>
    Public Sub Ladda_InmatBox_Bilder(ByVal tabell As String, ByVal musKnapp As MouseButtons,
                                     ByVal multiline As Boolean)
        On Error Resume Next

        Ladda_InmatBox_Blank(tabell, musKnapp, multiline)

        With InmatBox
            ' These lines run even when Ladda_InmatBox_Blank only focused an existing box, so an
            ' open box gets its title and text replaced by the new data.
            .Text = .Name & ": Bilder"
            lblInmatBox(0).Text = "Inmatning Bilder"
            Dim data_sträng As String = Referens_Data_ID1_ID2(tabell, Text_Refgard(0).Text, Text_Refgard(1).Text, 2)
            txtInmatBox(0).Text = data_sträng
            ' The two keys are kept in the Tags so the box still knows which record it shows after
            ' Text_Refgard changes.
            lblInmatBox(0).Tag = Text_Refgard(0).Text
            txtInmatBox(0).Tag = Text_Refgard(1).Text
        End With
    End Sub

    ''' <summary>
    ''' Same flow as Ladda_InmatBox_Bilder, but it loads field 3 of the reference data and labels
    ''' the box for web addresses.
    ''' </summary>
    Public Sub Ladda_InmatBox_Webben(ByVal tabell As String, ByVal musKnapp As MouseButtons,
                                     ByVal multiline As Boolean)
        On Error Resume Next

        Ladda_InmatBox_Blank(tabell, musKnapp, multiline)

        With InmatBox
            .Text = .Name & ": Webben"
            lblInmatBox(0).Text = "Inmatning webadresser"
            Dim data_sträng As String = Referens_Data_ID1_ID2(tabell, Text_Refgard(0).Text, Text_Refgard(1).Text, 3)
            txtInmatBox(0).Text = data_sträng
            lblInmatBox(0).Tag = Text_Refgard(0).Text
            txtInmatBox(0).Tag = Text_Refgard(1).Text
        End With
    End Sub


    ''' <summary>
    ''' If InmatBox is open, a right click closes it, a left click focuses it, and any other button
    ''' does nothing. Otherwise it builds a new frmAllman with one label above one text box, and
    ''' multiline decides whether the box wraps.
    ''' </summary>
    Public Sub Ladda_InmatBox_Blank(ByVal tabell As String, ByVal musKnapp As MouseButtons,
                                    ByVal multiline As Boolean)
        On Error Resume Next

        If IsFormOpen(InmatBox) Then
            If musKnapp = MouseButtons.Right Then
                InmatBox.Close()
            ElseIf musKnapp = MouseButtons.Left Then
                InmatBox.Focus()
            End If
        Else
            InmatBox = New frmAllman
            InmatBox.MdiParent = MDIBranero

            With InmatBox
                .Name = "InmatBox"
                .Text = .Name
                .Tag = .Name
                .Icon = My.Resources.ResourceAna.table
                Ladda_Inmatning_Knappar(InmatBox)

                lblInmatning = New ClsLabelInmatning(InmatBox)
                lblInmatBox(0) = lblInmatning(0)
                lblInmatBox(0).Left = 0
                ' Reads the shared tStrip, so Ladda_Inmatning_Knappar above must leave it pointing
                ' at this form's strip, or the label lands at the wrong height.
                lblInmatBox(0).Top = tStrip.Height
                lblInmatBox(0).BackColor = gFarg(3)

                txtInmatning = New ClsTextboxInmatning(InmatBox)
                txtInmatBox(0) = txtInmatning(0)

                txtInmatBox(0).Multiline = multiline

                txtInmatBox(0).Left = 0
                txtInmatBox(0).Top = lblInmatBox(0).Top + lblInmatBox(0).Height
                txtInmatBox(0).Name = "txtInmatning"

                ' Placement starts from the right edge of AktuellPerson, and the second value is
                ' two thirds of it. For example, Left 0 and Width 300 give 300 and 200. The height
                ' passed is 0.
                Dim Top As Integer = AktuellPerson.Left + AktuellPerson.Width
                Dim left As Integer = CInt((Top / 3) * 2)
                Dim width As Integer = FormDefaultVidd
                Dim height As Integer
                Form_Oppna(InmatBox, Top, left, width, 0)
                Resize_frmInmatning(InmatBox)
            End With
        End If
    End Sub
    ''' <summary>
    ''' Opens or resets the person-entry form. When it is open, a right click closes it only if
    ''' field 0 already shows pn, and then sets closed to True. Any other click recolours the 18
    ''' fields and clears the form through Form_Rensa. Otherwise it builds 21 labels and 18 text
    ''' boxes and stacks them.
    ''' </summary>
    Public Sub Ladda_Inmatning(ByVal pn As Long, ByVal musKnapp As MouseButtons, Optional ByRef closed As Boolean = False)
        On Error Resume Next
        Dim x As Integer

        'detta påverkar också: Ladda_Sök_Person
        If IsFormOpen(Inmatning) Then
            If musKnapp = MouseButtons.Right And Text_Inmat(0).Text = pn Then
                Inmatning.Close()
                closed = True
            Else
                For x = 0 To 17
                    Text_Inmat(x).ForeColor = inmatningsFontColor
                    Text_Inmat(x).BackColor = gFarg(4)
                Next
                Form_Rensa(Inmatning, MouseButtons.Right)
            End If
        Else
            Inmatning = New frmAllman
            Inmatning.MdiParent = MDIBranero
            With Inmatning
                .Icon = My.Resources.ResourceAna.table
                .Text = "Inmatning"
                .Name = "Inmatning"
                .Tag = "Inmatning"
                'tStrip für Navigeringen

                Ladda_Inmatning_Knappar(Inmatning)


                cMenuStripInm = New ContextMenuStrip
                'objektlista anlegen
                lblLedtext = New ClsLabelInmatning(Inmatning)
                ' Labels 0–17 pair with text boxes 0–17. Labels 18, 19 and 20 are full-width
                ' section headers, so they get no background colour or context menu. Label 0 gets
                ' no context menu either.
                For x = 0 To 20
                    If x > 0 Then
                        lblLedtext.AddNewLabel()
                    End If
                    If x < 18 Then
                        lblLedtext(x).BackColor = gFarg(0)
                    End If
                    lblLedtext(x).Text = Ladda_Dodtext(x)
                    Lab_Inmat(x) = lblLedtext(x)
                    If x > 0 And x < 18 Then
                        Lab_Inmat(x).ContextMenuStrip = cMenuStripInm
                    End If
                    Lab_Inmat(x).Tag = x
                    Lab_Inmat(x).Name = "Lab_Inmat"
                Next x

                txtInmatning = New ClsTextboxInmatning(Inmatning)

                For x = 0 To 17
                    If x > 0 Then
                        txtInmatning.AddNewTextbox()
                    End If
                    ' Every text box starts right of label 0, so label 0's width sets the caption
                    ' column for all rows.
                    txtInmatning(x).Left = lblLedtext(0).Width
                    txtInmatning(x).Width = Inmatning.ClientRectangle.Width - lblLedtext(0).Width
                    Text_Inmat(x) = txtInmatning(x)
                    Text_Inmat(x).Name = "txtInmatning" & CStr(x)
                Next x
                ' Rows are placed by adding Hojd (label height + 1) after each one. The visual
                ' order is header 18, then 3, 4, 1 (with the radio buttons), 2, 0, header 19,
                ' 5–10, header 20, and 11–17.
                Dim Top As Integer = tStrip_Inmatning.Height + 1
                Dim Hojd As Integer = lblLedtext(0).Height + 1

                'Originalt Namn, Folkräkningsid, Källa typ, Källa volym, Källa sida
                Lab_Inmat(18).Top = Top
                Lab_Inmat(18).Width = Inmatning.ClientRectangle.Width
                Top = Top + Hojd


                Lab_Inmat(3).Top = Top ' folkbokföringsid
                Text_Inmat(3).Top = Top
                Top = Top + Hojd
                ' Tab order follows the visual order rather than the index: 3→0, 4→1, Man→2,
                ' Kvinna→3, 1→4, 2→5, 0→6, then fields 5–17 get x+2, which is 7–19.
                Text_Inmat(3).TabIndex = 0

                Lab_Inmat(4).Top = Top 'Källa typ
                Text_Inmat(4).Top = Top
                Top = Top + Hojd
                Text_Inmat(4).TabIndex = 1

                Lab_Inmat(1).Top = Top 'Källa volym
                Text_Inmat(1).Top = Top


                RadioKnapp = New ClsRadioButton(Inmatning)
                ' ClsRadioButton starts with one button, so a single AddNewRadioButton gives
                ' indexes 0 and 1.
                RadioKnapp.AddNewRadioButton()
                RadioKnapp(0).Name = "InmatningRadioKnappMan"
                RadioKnapp(1).Name = "InmatningRadioKnappQvin"

                RadioKnapp(0).Text = "Man"
                RadioKnapp(1).Text = "Kvinna"
                RadioKnapp(0).Top = Top
                RadioKnapp(1).Top = Top

                RadioKnapp(0).Left = Lab_Inmat(0).Width + 3
                RadioKnapp(1).Left = RadioKnapp(0).Left + RadioKnapp(0).Width + 3
                ' Field 1 shares its row with the two radio buttons, so it starts after them and
                ' takes only the remaining width.
                Text_Inmat(1).Left = RadioKnapp(1).Left + RadioKnapp(1).Width + 3
                Text_Inmat(1).Width = Inmatning.ClientRectangle.Width - Text_Inmat(1).Left
                RadioKnapp(0).TabIndex = 2
                RadioKnapp(1).TabIndex = 3
                Text_Inmat(1).TabIndex = 4

                Top = Top + Hojd
                Lab_Inmat(2).Top = Top 'Källa Sida
                Text_Inmat(2).Top = Top

                Top = Top + Hojd
                Lab_Inmat(0).Top = Top ' Förnamn
                Text_Inmat(0).Top = Top

                Top = Top + Hojd
                Text_Inmat(2).TabIndex = 5
                Text_Inmat(0).TabIndex = 6
                Lab_Inmat(19).Top = Top
                Lab_Inmat(19).Width = Inmatning.ClientRectangle.Width

                Top = Top + Hojd
                For x = 5 To 10
                    Lab_Inmat(x).Top = Top
                    Text_Inmat(x).Top = Top
                    Top = Top + Hojd
                    Text_Inmat(x).TabIndex = x + 2
                Next x

                lblLedtext(20).Top = Top
                lblLedtext(20).Width = Inmatning.ClientRectangle.Width

                Top = Top + Hojd
                For x = 11 To 17
                    Lab_Inmat(x).Top = Top
                    Text_Inmat(x).Top = Top
                    Top = Top + Hojd
                    Text_Inmat(x).TabIndex = x + 2
                Next x

                ' Top now equals the total height the rows need. Adding the non-client border
                ' (window height minus client height) gives a window that fits exactly.
                .Height = Top + .Height - .ClientRectangle.Height

                Dim left As Integer = AktuellPerson.Left + AktuellPerson.Width
                Top = 0
                Dim width As Integer = FormDefaultVidd
                Dim height As Integer
                Form_Oppna(Inmatning, left, Top, width, 0)
                Resize_frmInmatning(Inmatning)

                Text_Inmat(3).Focus()

            End With
        End If

    End Sub
    ''' <summary>
    ''' Returns the pf(i) caption with a leading "Död" removed, except for exactly "Dödsorsak" and
    ''' "Dödnotiser", which are kept whole. For example, a caption "Dödort" would become "ort".
    ''' </summary>
    Public Function Ladda_Dodtext(ByVal i As Integer) As String
        On Error Resume Next

        Ladda_Dodtext = pf(i)   'vid varje ladd av Inmatning

        If Left(Ladda_Dodtext, 3) = "Död" And Ladda_Dodtext <> "Dödsorsak" And Ladda_Dodtext <> "Dödnotiser" Then
            Ladda_Dodtext = Mid(Ladda_Dodtext, 4)
        End If

    End Function

    ''' <summary>
    ''' A right click on an open settings window only closes it. Any other click closes an open one
    ''' and builds a fresh one, so the settings are always repopulated. tabflik is 1-based, and 0
    ''' keeps the default tab.
    ''' </summary>
    Public Sub Installningar_Prog_Ladda(ByVal MusKnapp As MouseButtons, Optional ByVal tabflik As Integer = 0)
        On Error Resume Next

        If IsFormOpen(Installning) And MusKnapp = MouseButtons.Right Then
            Installning.Close()
            Exit Sub
        ElseIf IsFormOpen(Installning) Then
            Installning.Close()
        End If

        Installning = New FrmInstallning
        Installning.MdiParent = MDIBranero

        With Installning
            .Text = "Inställningar"
            .Name = "Installningar"
            .Tag = "Installningar"

            tStrip = NewToolStrip(Installning, "Inställningar_ToolStrip")
            tBtn = NewToolStripButton(tStrip, "Inställningar_OK", My.Resources.ResourceAna.jpgOK, "OK", False)

            ' The form is shown before Installningar_Prog_Befolka fills it and before it is
            ' placed.
            Installning.Show()
            Installningar_Prog_Befolka()

            Dim Top As Integer = AktuellPerson.Left + AktuellPerson.Width
            Dim left As Integer
            Dim width As Integer
            Dim height As Integer
            Form_Oppna(Installning, Top, left, width, 0)

            If tabflik <> 0 Then
                Installning.TabContInstall.SelectedIndex = tabflik - 1
            End If

            Installning.TabContInstall.Top = tStrip.Height + 1
            ' Sizes the window so the tab control fits under the toolbar, adding back the
            ' non-client border as in Ladda_Inmatning.
            .Height = Installning.TabContInstall.Top + Installning.TabContInstall.Height + .Height - .ClientSize.Height
        End With
    End Sub

    ''' <summary>
    ''' Colour 10 is a named colour from the FargFoster setting, with LightYellow when that setting
    ''' is empty. Any other number first tries a "farg"+n hex setting. Without one, colour 20 falls
    ''' back to default 3, and every other number uses default n.
    ''' </summary>
    Public Function Color_ARGB(ByVal fargnr As Integer) As Color
        On Error Resume Next
        Dim fargh As String

        If fargnr = 10 Then
            If Hamta_Inst("Program", "FargFoster", "") = "" Then
                Color_ARGB = Color.LightYellow
            Else
                Color_ARGB = ColorFromName(Hamta_Inst("Program", "FargFoster", ""))
            End If
        Else
            If Hamta_Inst("Program", "farg" & fargnr, "") <> "" Then
                fargh = Hamta_Inst("Program", "farg" & fargnr, "")
                ' The setting is read as four two-digit hex pairs, and their values go, in stored
                ' order, to FromArgb's four arguments. For example, "FF8000C0" gives 255, 128, 0,
                ' 192. A shorter or non-hex string makes a conversion fail, and On Error Resume
                ' Next skips that step.
                Dim r As Integer = Convert.ToInt32(Left(fargh, 2), 16)
                fargh = Mid(fargh, 3)
                Dim g As Integer = Convert.ToInt32(Left(fargh, 2), 16)
                fargh = Mid(fargh, 3)
                Dim b As Integer = Convert.ToInt32(Left(fargh, 2), 16)
                fargh = Mid(fargh, 3)
                Dim a As Integer = Convert.ToInt32(Left(fargh, 2), 16)
                Color_ARGB = Color.FromArgb(r, g, b, a)
            ElseIf fargnr = 20 Then
                Color_ARGB = gFargDefault(3)
            Else
                Color_ARGB = gFargDefault(fargnr)
            End If
        End If
    End Function

End Module
