' Builds two MDI child windows of the search area, each a grid of row labels beside aligned
' text-box columns, plus the tool strips that head them. Ladda_Sortering and Ladda_Sokning_Kopia
' follow one pattern: stop when no database name is set or pRuta(0) has no Tag, act on an already
' open window by mouse button, or else create the form, add its tool strip through
' Ladda_Sok_Knappar, lay out rows top-down from a running height, then show, size and place the
' form through Form_Oppna. The controls go into module-level arrays indexed by row, so a row
' number picks the same row in the label array and in every column array. Ladda_SokList_Knappar is
' a smaller tool-strip builder that uses the same slot-array convention.
Partial Module modSokning

    ''' <summary>
    ''' Acts on the Sortering window. If it is open, a right click closes it, a left click focuses
    ''' it, and any other button does nothing. If it is not open, the whole window is built from
    ''' scratch.
    ''' </summary>
    Public Sub Ladda_Sortering(ByVal musKnapp As System.Windows.Forms.MouseButtons)
        ' With Resume Next, a failing statement is skipped and layout goes on, so an error leaves
        ' a partly built window instead of raising an exception to the caller.
        On Error Resume Next
        If DBName = "" Then Exit Sub
        ' Nothing is built unless pRuta(0) carries a Tag, in addition to the database-name check
        ' above.
        If pRuta(0).Tag Is Nothing Or pRuta(0).Tag Is "" Then
            Exit Sub
        End If
        If IsFormOpen(Sortering) Then
            If musKnapp = System.Windows.Forms.MouseButtons.Right Then
                Sortering.Close()
            ElseIf musKnapp = System.Windows.Forms.MouseButtons.Left Then
                Sortering.Focus()
            End If
        Else
            ' All values are pixels. höjd is the running y position that each row advances. bredd
            ' is the width of the left pane, which holds the heading boxes and the font button.
            ' The grid starts at x = bredd.
            Dim winLeft, winTop, rubrLabel, sökLabel, sortTextBox As Integer
            Dim utTextBox, höjd, bredd, LabelBredd, TextSokBredd, TextBredd, LänkSpace As Integer
            Dim AutoRubrikCounter As Integer
            ' A new frmAllman is created each time the window is not open, so the module-level
            ' Sortering reference and the control arrays are bound again to the new instance.
            Sortering = New frmAllman
            Sortering.MdiParent = MDIBranero
            With Sortering
                .Icon = My.Resources.ResourceAna.sortering
                .Text = "Sortering"
                .Name = "SokSortering"
                .Tag = "Sortering"
                ' The tool strip is created first because its height decides where all content
                ' below it starts.
                tStrip_SokSort = Ladda_Sok_Knappar(Sortering, tBtn_SokSort, lbl_Antal_SokSort, lbl_Tom_SokSort)
                cMenuStripSort = New System.Windows.Forms.ContextMenuStrip
                ' bredd = 175 * winSize. With winSize 1 the left pane is 175 wide, and its
                ' controls are 155 wide after a 10-pixel margin on each side.
                bredd = 175 * winSize
                höjd = tStrip_SokSort.Height + 1
                lblSortRubrik = New System.Windows.Forms.Label
                Sortering.Controls.Add(lblSortRubrik)
                ' The first heading label sits 10 below the strip, and its 50-tall box follows
                ' directly. That fills up to offset 76, so the column-heading label at offset 80
                ' leaves a 4-pixel gap.
                lblSortRubrik.Top = höjd + 10
                lblSortRubrik.Left = 10
                lblSortRubrik.Height = 16
                lblSortRubrik.Width = bredd - 20
                lblSortRubrik.Font = ledtextFont
                lblSortRubrik.ForeColor = ledtextFontColor
                lblSortRubrik.Text = "Överrubrik"

                lblKolumnRubrik = New System.Windows.Forms.Label
                Sortering.Controls.Add(lblKolumnRubrik)
                lblKolumnRubrik.Top = höjd + 80
                lblKolumnRubrik.Left = 10
                lblKolumnRubrik.Height = 16
                lblKolumnRubrik.Width = bredd - 20
                lblKolumnRubrik.Font = ledtextFont
                lblKolumnRubrik.ForeColor = ledtextFontColor
                lblKolumnRubrik.Text = "Kolumnrubriker"

                txtSortRubrik = New TextBox
                Sortering.Controls.Add(txtSortRubrik)
                txtSortRubrik.Top = lblSortRubrik.Top + lblSortRubrik.Height
                txtSortRubrik.Left = 10
                txtSortRubrik.Width = bredd - 20
                txtSortRubrik.Multiline = True
                txtSortRubrik.Height = 50
                txtSortRubrik.Font = Font_Hamta("Print", "rubfont")
                txtSortRubrik.ForeColor = FontColor_Hamta("Print", "rubfont", "")
                txtSortRubrik.Text = "SORTERING"

                ' This box gets no font here. It receives SortFont further down, together with the
                ' font button.
                txtKolumnRubrik = New TextBox
                Sortering.Controls.Add(txtKolumnRubrik)
                txtKolumnRubrik.Multiline = True
                txtKolumnRubrik.Top = lblKolumnRubrik.Top + lblKolumnRubrik.Height
                txtKolumnRubrik.Left = 10
                txtKolumnRubrik.Height = 250
                txtKolumnRubrik.Width = bredd - 20

                SortFontButton = New System.Windows.Forms.Button
                Sortering.Controls.Add(SortFontButton)
                AddHandler SortFontButton.Click, AddressOf SortFontButton_Click
                SortFontButton.FlatStyle = Windows.Forms.FlatStyle.Standard
                ' The font button sits 30 pixels below the bottom of the 250-tall column-heading
                ' box.
                SortFontButton.Top = txtKolumnRubrik.Top + txtKolumnRubrik.Height + 30
                SortFontButton.Left = 10
                SortFontButton.Width = bredd - 20
                Dim SortFont As Font
                Dim SortFontColor As System.Drawing.Color

                ' Uses the stored print font for "Sortering" when the lookup yields one, and
                ' defaultFont otherwise. The same font and colour go to the column-heading box and
                ' to the button, so the button previews the font it describes.
                If PrintFont_Hamta("Sortering", "", FontStyle.Regular) IsNot "" Then
                    SortFont = PrintFont_Hamta("Sortering", "", FontStyle.Regular)
                Else
                    SortFont = defaultFont
                End If
                SortFontColor = FontColor_Hamta("Sortering", "font", "")
                txtKolumnRubrik.Font = SortFont
                txtKolumnRubrik.ForeColor = SortFontColor
                SortFontButton.Font = SortFont
                SortFontButton.ForeColor = SortFontColor
                ' The caption shows the font name and size, for example "Font: Arial 10".
                SortFontButton.Text = "Font: " & SortFont.Name & " " & SortFont.Size

                ' The label collection begins with a label at index 0, and AddNewLabel for indices
                ' 1 to 24 makes 25 labels: 0–17 are row labels, 18 is the top-left corner, 19 and
                ' 20 are separator bands, and 21–24 are column headers.
                lblLedtext = New ClsLabelInmatning(Sortering)
                For AutoRubrikCounter = 0 To 24
                    If AutoRubrikCounter > 0 Then
                        lblLedtext.AddNewLabel()
                    End If
                    Lab_SSort(AutoRubrikCounter) = lblLedtext(AutoRubrikCounter)
                    ' Labels 0–17 and 21–24 get gFarg(0). Labels 18, 19 and 20 keep their default
                    ' background.
                    If AutoRubrikCounter > 20 Then
                        Lab_SSort(AutoRubrikCounter).BackColor = gFarg(0)
                    ElseIf AutoRubrikCounter < 18 Then
                        Lab_SSort(AutoRubrikCounter).BackColor = gFarg(0)
                    End If
                    ' Every label starts at x = bredd. The headers 21–24 are moved to their
                    ' columns later.
                    Lab_SSort(AutoRubrikCounter).Left = bredd
                    Lab_SSort(AutoRubrikCounter).Text = Ladda_Dodtext(AutoRubrikCounter)
                    If AutoRubrikCounter > 20 Then
                        Lab_SSort(AutoRubrikCounter).TextAlign = ContentAlignment.MiddleCenter
                    End If
                    ' Only row labels 1–17 get the context menu. Label 0 and the corner, band and
                    ' header labels get none. The menu is created empty here.
                    If AutoRubrikCounter > 0 And AutoRubrikCounter < 18 Then
                        Lab_SSort(AutoRubrikCounter).ContextMenuStrip = cMenuStripSort
                    End If
                    ' The Tag holds the array index, so code that only receives the label can
                    ' recover its row number.
                    Lab_SSort(AutoRubrikCounter).Tag = AutoRubrikCounter
                Next
                ' Label 0's width, as the collection created it, is used as the label-column width
                ' for every row.
                LabelBredd = Lab_SSort(0).Width
                TextSokBredd = 140 * winSize
                TextBredd = 35 * winSize

                ' All text boxes live in one collection of 72: indices 0–17 are the search column,
                ' 18–35 the sort column, 36–53 the third column and 54–71 the fourth. Each column
                ' array counts again from 0, so Text_SSort(r) is collection index r + 18.
                SokTxtInmatning = New ClsTextboxInmatning(Sortering)

                For AutoRubrikCounter = 0 To 17
                    If AutoRubrikCounter > 0 Then
                        SokTxtInmatning.AddNewTextbox()
                    End If
                    SokTxtInmatning(AutoRubrikCounter).Left = bredd + LabelBredd
                    SokTxtInmatning(AutoRubrikCounter).Width = TextSokBredd
                    Text_SSok(AutoRubrikCounter) = SokTxtInmatning(AutoRubrikCounter)
                    Text_SSok(AutoRubrikCounter).Name = "textSok"
                Next
                AutoRubrikCounter = 17
                ' Each new box is placed just right of the box 18 positions back, which is the
                ' same row in the previous column. For example, with bredd 175, LabelBredd 80 and
                ' winSize 1, search box 0 spans 255–395, sort box 18 spans 395–430, the third
                ' column 430–465 and the fourth 465–500.
                For sortTextBox = 0 To 17
                    AutoRubrikCounter += 1
                    SokTxtInmatning.AddNewTextbox()
                    SokTxtInmatning(AutoRubrikCounter).TextAlign = HorizontalAlignment.Center
                    SokTxtInmatning(AutoRubrikCounter).Left = SokTxtInmatning(AutoRubrikCounter - 18).Left + SokTxtInmatning(AutoRubrikCounter - 18).Width
                    SokTxtInmatning(AutoRubrikCounter).Width = TextBredd
                    Text_SSort(sortTextBox) = SokTxtInmatning(AutoRubrikCounter)
                    Text_SSort(sortTextBox).Name = "textSort"
                Next
                AutoRubrikCounter = 35
                For utTextBox = 0 To 17
                    AutoRubrikCounter += 1
                    SokTxtInmatning.AddNewTextbox()
                    SokTxtInmatning(AutoRubrikCounter).TextAlign = HorizontalAlignment.Center
                    SokTxtInmatning(AutoRubrikCounter).Left = SokTxtInmatning(AutoRubrikCounter - 18).Left + SokTxtInmatning(AutoRubrikCounter - 18).Width
                    SokTxtInmatning(AutoRubrikCounter).Width = TextBredd
                    Text_SUt(utTextBox) = SokTxtInmatning(AutoRubrikCounter)
                    Text_SUt(utTextBox).Name = "textUt"
                Next
                AutoRubrikCounter = 53
                ' The fourth column is built the same way and fills collection indices 54–71.
                For TextSpalt = 0 To 17
                    AutoRubrikCounter += 1
                    SokTxtInmatning.AddNewTextbox()
                    SokTxtInmatning(AutoRubrikCounter).TextAlign = HorizontalAlignment.Center
                    SokTxtInmatning(AutoRubrikCounter).Left = SokTxtInmatning(AutoRubrikCounter - 18).Left + SokTxtInmatning(AutoRubrikCounter - 18).Width
                    SokTxtInmatning(AutoRubrikCounter).Width = TextBredd
                    Text_SVidd(TextSpalt) = SokTxtInmatning(AutoRubrikCounter)
                    Text_SVidd(TextSpalt).Name = "textVidd"
                Next

                ' The row pitch is the label height plus 1, which gives a 1-pixel gap. After each
                ' row is placed, höjd grows by that pitch.
                LänkSpace = Lab_SSort(0).Height + 1
                ' The header row sits directly under the tool strip. Headers 22–24 are 2 pixels
                ' narrower than their columns and header 21 is 1 narrower, so thin gaps separate
                ' the cells.
                Lab_SSort(18).Top = höjd
                Lab_SSort(21).Top = höjd
                Lab_SSort(21).Width = TextSokBredd - 1
                Lab_SSort(22).Top = höjd
                Lab_SSort(22).Width = TextBredd - 2
                Lab_SSort(23).Top = höjd
                Lab_SSort(23).Width = TextBredd - 2
                Lab_SSort(24).Top = höjd
                Lab_SSort(24).Width = TextBredd - 2
                ' Header 21 starts at bredd + LabelBredd + 1, which lines it up with the start of
                ' the search column.
                Lab_SSort(21).Left = Lab_SSort(18).Left + LabelBredd + 1
                Lab_SSort(22).Left = Lab_SSort(21).Left + TextSokBredd
                Lab_SSort(23).Left = Lab_SSort(22).Left + TextBredd
                Lab_SSort(24).Left = Lab_SSort(23).Left + TextBredd
                höjd += LänkSpace
                ' Rows are placed in the order 3, 4, 1, 2, 0, band 19, 5–10, band 20, 11–17. The
                ' TabIndex values follow that screen order: the search column takes 0–19 (the
                ' radio buttons take 2 and 3), the sort column 20–37, the third column 38–55 and
                ' the fourth 56–73.
                Lab_SSort(3).Top = höjd
                Text_SSok(3).Top = höjd
                Text_SSort(3).Top = höjd
                Text_SUt(3).Top = höjd
                Text_SVidd(3).Top = höjd
                höjd += LänkSpace
                Text_SSok(3).TabIndex = 0
                Text_SSort(3).TabIndex = 20
                Text_SUt(3).TabIndex = 38
                Text_SVidd(3).TabIndex = 56
                Lab_SSort(4).Top = höjd
                Text_SSok(4).Top = höjd
                Text_SSort(4).Top = höjd
                Text_SUt(4).Top = höjd
                Text_SVidd(4).Top = höjd
                höjd += LänkSpace
                Text_SSok(4).TabIndex = 1
                Text_SSort(4).TabIndex = 21
                Text_SUt(4).TabIndex = 39
                Text_SVidd(4).TabIndex = 57
                ' Row 1 shares its line with the two radio buttons, so its search box is moved to
                ' the right of them.
                Lab_SSort(1).Top = höjd
                Text_SSok(1).Top = höjd
                ' The radio-button collection begins with one button, and a single
                ' AddNewRadioButton gives indices 0 and 1.
                SortRadioKnapp = New ClsRadioButton(Sortering)
                SortRadioKnapp.AddNewRadioButton()
                SortRadioKnapp(0).Name = "SortRadioKnappMan"
                SortRadioKnapp(1).Name = "SortRadioKnappQvin"
                SortRadioKnapp(0).Text = "Man"
                SortRadioKnapp(1).Text = "Kvinna"
                SortRadioKnapp(0).Top = höjd
                SortRadioKnapp(1).Top = höjd
                SortRadioKnapp(0).Left = bredd + LabelBredd + 3
                SortRadioKnapp(1).Left = SortRadioKnapp(0).Left + SortRadioKnapp(0).Width + 3
                Text_SSok(1).Left = SortRadioKnapp(1).Left + SortRadioKnapp(1).Width + 3
                ' The narrowed box keeps the column's right edge: width = (Left + Width of box 4)
                ' − new Left. For example, with a column of 255–395 and radio buttons 50 and 60
                ' wide at 258 and 311, the box starts at 374 and is 21 wide. The other boxes in
                ' row 1 were positioned before this change, so they stay in their columns.
                Text_SSok(1).Width = Text_SSok(4).Left + Text_SSok(4).Width - Text_SSok(1).Left
                Text_SSort(1).Top = höjd
                Text_SUt(1).Top = höjd
                Text_SVidd(1).Top = höjd
                höjd += LänkSpace
                SortRadioKnapp(0).TabIndex = 2
                SortRadioKnapp(1).TabIndex = 3
                Text_SSok(1).TabIndex = 4
                Text_SSort(1).TabIndex = 22
                Text_SUt(1).TabIndex = 40
                Text_SVidd(1).TabIndex = 58
                Lab_SSort(2).Top = höjd
                Text_SSok(2).Top = höjd
                Text_SSort(2).Top = höjd
                Text_SUt(2).Top = höjd
                Text_SVidd(2).Top = höjd
                höjd += LänkSpace
                Text_SSok(2).TabIndex = 5
                Text_SSort(2).TabIndex = 23
                Text_SUt(2).TabIndex = 41
                Text_SVidd(2).TabIndex = 59
                Lab_SSort(0).Top = höjd
                Text_SSok(0).Top = höjd
                Text_SSort(0).Top = höjd
                Text_SUt(0).Top = höjd
                Text_SVidd(0).Top = höjd
                höjd += LänkSpace
                Text_SSok(0).TabIndex = 6
                Text_SSort(0).TabIndex = 24
                Text_SUt(0).TabIndex = 42
                Text_SVidd(0).TabIndex = 60
                Lab_SSort(19).Top = höjd
                ' The separator bands span the whole grid: label column, search column and three
                ' narrow columns.
                Lab_SSort(19).Width = LabelBredd + TextSokBredd + (TextBredd * 3)
                höjd += LänkSpace
                For sokCounter = 5 To 10
                    Lab_SSort(sokCounter).Top = höjd
                    Text_SSok(sokCounter).Top = höjd
                    Text_SSort(sokCounter).Top = höjd
                    Text_SUt(sokCounter).Top = höjd
                    Text_SVidd(sokCounter).Top = höjd
                    höjd += LänkSpace
                    ' For rows 5–17 the search tab stop is row + 2, so row 5 gets 7 and follows
                    ' row 0's 6. The other columns follow at offsets 18 apart.
                    Text_SSok(sokCounter).TabIndex = sokCounter + 2
                    Text_SSort(sokCounter).TabIndex = sokCounter + 20
                    Text_SUt(sokCounter).TabIndex = sokCounter + 38
                    Text_SVidd(sokCounter).TabIndex = sokCounter + 56
                Next
                Lab_SSort(20).Top = höjd
                Lab_SSort(20).Width = LabelBredd + TextSokBredd + (TextBredd * 3)
                höjd += LänkSpace
                For sokCounter = 11 To 17
                    Lab_SSort(sokCounter).Top = höjd
                    Text_SSok(sokCounter).Top = höjd
                    Text_SSort(sokCounter).Top = höjd
                    Text_SUt(sokCounter).Top = höjd
                    Text_SVidd(sokCounter).Top = höjd
                    höjd += LänkSpace
                    Text_SSok(sokCounter).TabIndex = sokCounter + 2
                    Text_SSort(sokCounter).TabIndex = sokCounter + 20
                    Text_SUt(sokCounter).TabIndex = sokCounter + 38
                    Text_SVidd(sokCounter).TabIndex = sokCounter + 56
                Next
                ' The left-pane controls come after the whole grid in tab order, at 74–76.
                txtSortRubrik.TabIndex = 74
                txtKolumnRubrik.TabIndex = 75
                SortFontButton.TabIndex = 76

                ' The form is shown before it is sized so that the live frame size can be read.
                ' Height minus ClientRectangle.Height is the non-client frame, so adding it makes
                ' the client area exactly höjd tall. The width gets the same treatment, ending at
                ' the grid's right edge.
                .Show()
                .Height = höjd + .Height - .ClientRectangle.Height
                .Width = bredd + LabelBredd + TextSokBredd + (TextBredd * 3) + .Width - .ClientRectangle.Width
                ' Form_Oppna places the window against the right edge of AktuellPerson at top 0,
                ' with both label arguments set to zero.
                winLeft = AktuellPerson.Left + AktuellPerson.Width
                winTop = 0
                rubrLabel = 0
                sökLabel = 0
                Form_Oppna(Sortering, winLeft, winTop, rubrLabel, sökLabel)
                ' The fixed border is applied only after sizing, so the computed size holds and
                ' the user cannot drag-resize the window.
                .FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle
            End With
        End If
    End Sub

    ''' <summary>
    ''' Builds a tool strip on f and fills fixed slots of tBtn according to which form f is, so
    ''' callers can reach a button by its slot whatever set of buttons exists. Slots this call does
    ''' not assign are left as they were. The strip is returned, and the two count labels come back
    ''' through the ByRef arguments.
    ''' </summary>
    Public Function Ladda_Sok_Knappar(f As Form, tBtn() As System.Windows.Forms.ToolStripButton, _
                                        ByRef lbl_Antal As System.Windows.Forms.ToolStripLabel, ByRef lbl_Tom As System.Windows.Forms.ToolStripLabel) As System.Windows.Forms.ToolStrip
        On Error Resume Next
        TStrip = NewToolStrip(f, f.Name & "_ToolStrip")
        tBtn(0) = NewToolStripButton(TStrip, f.Name & "_OK", My.Resources.ResourceAna.jpgOK, "OK", False)
        ' Statistik gets only OK in slot 0 and Rensa in slot 8, with no count labels. SokningK
        ' gets no Spara button in slot 2.
        If f IsNot Statistik Then
            tBtn(1) = NewToolStripButton(TStrip, f.Name & "_Toggla", My.Resources.ResourceAna.jpgToggla, "Sökning - Resultat", False)
            If f IsNot SokningK Then
                tBtn(2) = NewToolStripButton(TStrip, f.Name & "_Spara", My.Resources.ResourceAna.jpgspara, "Spara inställning", False)
            End If

            tBtn(3) = _
 NewToolStripButton(TStrip, f.Name & "_Joker", My.Resources.ResourceAna.jpgJoker, "Joker", True)
            ' Slot use: 1 Toggla, 3 Joker, 4 sort order (Sokning, SokningK and Sortering only), 5
            ' and 6 Sokning only, 7 SokFamilj only.
            If f Is Sokning Or f Is SokningK Or f Is Sortering Then
                tBtn(4) = _
 NewToolStripButton(TStrip, f.Name & "_SortOrdn", My.Resources.ResourceAna.jpgSortstig, "Sorteringsordning: stigande-fallande", True)
            End If
            If f Is Sokning Then

                tBtn(5) = _
   NewToolStripButton(TStrip, f.Name & "_Dublett", My.Resources.ResourceAna.jpgDubblett, "Sökning efter dubletter", True)
                tBtn(6) = _
  NewToolStripButton(TStrip, f.Name & "_Singel", My.Resources.ResourceAna.jpgSingel, "Singelpersoner utan kopplingar", True)
            End If

            If f Is SokFamilj Then
                tBtn(7) = _
  NewToolStripButton(TStrip, f.Name & "_TogglaKon", My.Resources.ResourceAna.jpgNyMake, "Byt plats M-Q", False)
            End If
        End If
        ' Rensa goes in slot 8 for every form, Statistik included.
        tBtn(8) = _
  NewToolStripButton(TStrip, f.Name & "_Rensa", My.Resources.ResourceAna.jpgRensa, "Rensa", False)
        If f IsNot Statistik Then
            tBtn(9) = _
  NewToolStripButton(TStrip, f.Name & "_Avbryt", My.Resources.ResourceAna.jpgRedhand, "Avbryt", False)
        End If
        If f Is Sokning Then
            tBtn(10) = _
 NewToolStripButton(TStrip, f.Name & "_Copy", My.Resources.ResourceAna.jpgCopy, "Ytterligare ett sökfönster", False)
        End If
        ' The count labels are created for every form except Statistik. lbl_Antal starts empty for
        ' callers to fill in. For Statistik, both ByRef arguments are left as they were passed.
        If f IsNot Statistik Then
            lbl_Tom = _
  NewToolStripLabel(TStrip, f.Name & "_Rubrik", "Antal:", 40)
            lbl_Antal = _
 NewToolStripLabel(TStrip, f.Name & "_Antal", "", 60)
        End If
        Return TStrip
    End Function
    ''' <summary>
    ''' Builds the smaller strip: OK in slot 0, Joker in slot 3, sort order in slot 4 unless the
    ''' form name begins with "SokXTab", and Rensa in slot 7. In Ladda_Sok_Knappar Rensa is in slot
    ''' 8, so code reading these arrays must use this layout.
    ''' </summary>
    Public Function Ladda_SokList_Knappar(f As Form, tBtn() As System.Windows.Forms.ToolStripButton) As System.Windows.Forms.ToolStrip
        On Error Resume Next
        Dim TSkopiaStrip As System.Windows.Forms.ToolStrip
        TSkopiaStrip = NewToolStrip(f, f.Name & "_ToolStrip")
        tBtn(0) = NewToolStripButton(TSkopiaStrip, f.Name & "_OK", My.Resources.ResourceAna.jpgOK, "OK", False)
        tBtn(3) = _
  NewToolStripButton(TSkopiaStrip, f.Name & "_Joker", My.Resources.ResourceAna.jpgJoker, "Joker", True)
        ' Left takes the first seven characters of the name. A shorter name is compared whole and
        ' so never matches.
        If Left(f.Name, 7) <> "SokXTab" Then
            tBtn(4) = _
  NewToolStripButton(TSkopiaStrip, f.Name & "_SortOrdn", My.Resources.ResourceAna.jpgSortstig, "Sorteringsordning: stigande-fallande", True)
        End If

        tBtn(7) = _
   NewToolStripButton(TSkopiaStrip, f.Name & "_Rensa", My.Resources.ResourceAna.jpgRensa, "Rensa", False)

        Return TSkopiaStrip
    End Function
    ''' <summary>
    ''' Same open, close and build pattern as Ladda_Sortering, but for SokningK. This window has
    ''' three text columns, no left pane and a results list view. A left click on an open window
    ''' first calls Form_Rensa with the Right button and then focuses the window.
    ''' </summary>
    Public Sub Ladda_Sokning_Kopia(ByVal musKnapp As System.Windows.Forms.MouseButtons)
        On Error Resume Next
        On Error Resume Next
        If DBName = "" Then Exit Sub
        If pRuta(0).Tag Is Nothing Or pRuta(0).Tag Is "" Then
            Exit Sub
        End If
        If IsFormOpen(SokningK) Then
            If musKnapp = System.Windows.Forms.MouseButtons.Right Then
                SokningK.Close()
            ElseIf musKnapp = System.Windows.Forms.MouseButtons.Left Then
                Form_Rensa(SokningK, System.Windows.Forms.MouseButtons.Right)
                SokningK.Focus()
            End If
        Else
            SokningK = New frmAllman
            SokningK.MdiParent = MDIBranero
            Dim winLeft, winTop, rubrLabel, sökLabel, sortTextBox As Integer
            Dim utTextBox, höjd, LabelBredd, TextSokBredd, TextBredd, LänkSpace As Integer
            Dim AutoRubrikCounter As Integer
            With SokningK
                .Icon = My.Resources.ResourceAna.sok
                .Name = "SokningK"
                .Tag = "Sökning Personer - kopia"
                .Text = "Sökning Personer - kopia"
                tStrip_SokningK = Ladda_Sok_Knappar(SokningK, tBtn_SokningK, lbl_Antal_SokningK, lbl_Tom_SokningK)
                cMenuStripSokningK = New System.Windows.Forms.ContextMenuStrip
                lblLedtextK = New ClsLabelInmatning(SokningK)
                ' Only 24 labels (0–23) are made here, because there is no fourth column and so no
                ' header 24. The colouring and context-menu rules match Ladda_Sortering.
                For AutoRubrikCounter = 0 To 23
                    If AutoRubrikCounter > 0 Then
                        lblLedtextK.AddNewLabel()
                    End If
                    Lab_SokK(AutoRubrikCounter) = lblLedtextK(AutoRubrikCounter)
                    If AutoRubrikCounter > 20 Then
                        Lab_SokK(AutoRubrikCounter).BackColor = gFarg(0)
                    ElseIf AutoRubrikCounter < 18 Then
                        Lab_SokK(AutoRubrikCounter).BackColor = gFarg(0)
                    End If
                    Lab_SokK(AutoRubrikCounter).Text = Ladda_Dodtext(AutoRubrikCounter)
                    If AutoRubrikCounter > 20 Then
                        Lab_SokK(AutoRubrikCounter).TextAlign = ContentAlignment.MiddleCenter
                    End If
                    If AutoRubrikCounter > 0 And AutoRubrikCounter < 18 Then
                        Lab_SokK(AutoRubrikCounter).ContextMenuStrip = cMenuStripSokningK
                    End If
                    Lab_SokK(AutoRubrikCounter).Tag = AutoRubrikCounter
                    ' Every label here is named "labelSok", whereas the Sortering labels keep the
                    ' collection's names.
                    Lab_SokK(AutoRubrikCounter).Name = "labelSok"
                Next
                LabelBredd = Lab_SokK(0).Width
                TextSokBredd = 140 * winSize
                TextBredd = 35 * winSize

                SokTxtInmatningK = New ClsTextboxInmatning(SokningK)

                For AutoRubrikCounter = 0 To 17
                    If AutoRubrikCounter > 0 Then
                        SokTxtInmatningK.AddNewTextbox()
                    End If
                    ' The search column starts at LabelBredd, since this window has no left pane
                    ' taking up bredd.
                    SokTxtInmatningK(AutoRubrikCounter).Left = LabelBredd
                    SokTxtInmatningK(AutoRubrikCounter).Width = TextSokBredd
                    Text_SokK(AutoRubrikCounter) = SokTxtInmatningK(AutoRubrikCounter)
                    Text_SokK(AutoRubrikCounter).Name = "textSok"
                Next
                AutoRubrikCounter = 17
                For sortTextBox = 0 To 17
                    AutoRubrikCounter += 1
                    SokTxtInmatningK.AddNewTextbox()
                    SokTxtInmatningK(AutoRubrikCounter).TextAlign = HorizontalAlignment.Center
                    SokTxtInmatningK(AutoRubrikCounter).Left = SokTxtInmatningK(AutoRubrikCounter - 18).Left + SokTxtInmatningK(AutoRubrikCounter - 18).Width
                    SokTxtInmatningK(AutoRubrikCounter).Width = TextBredd
                    Text_SortK(sortTextBox) = SokTxtInmatningK(AutoRubrikCounter)
                    Text_SortK(sortTextBox).Name = "textSort"
                Next
                AutoRubrikCounter = 35
                For utTextBox = 0 To 17
                    AutoRubrikCounter += 1
                    SokTxtInmatningK.AddNewTextbox()
                    SokTxtInmatningK(AutoRubrikCounter).TextAlign = HorizontalAlignment.Center
                    SokTxtInmatningK(AutoRubrikCounter).Left = SokTxtInmatningK(AutoRubrikCounter - 18).Left + SokTxtInmatningK(AutoRubrikCounter - 18).Width
                    SokTxtInmatningK(AutoRubrikCounter).Width = TextBredd
                    Text_UtK(utTextBox) = SokTxtInmatningK(AutoRubrikCounter)
                    Text_UtK(utTextBox).Name = "textUt"
                Next

                ' höjd is first set only here. Nothing above reads it, so setting it after the
                ' boxes are created is harmless.
                höjd = tStrip_SokningK.Height + 1
                LänkSpace = Lab_SokK(0).Height + 1
                Lab_SokK(18).Top = höjd
                Lab_SokK(21).Top = höjd
                Lab_SokK(21).Width = TextSokBredd - 1
                Lab_SokK(22).Top = höjd
                Lab_SokK(22).Width = TextBredd - 2
                Lab_SokK(23).Top = höjd
                Lab_SokK(23).Width = TextBredd - 2
                Lab_SokK(21).Left = Lab_SokK(18).Left + LabelBredd + 1
                Lab_SokK(22).Left = Lab_SokK(21).Left + TextSokBredd
                Lab_SokK(23).Left = Lab_SokK(22).Left + TextBredd
                höjd += LänkSpace
                Lab_SokK(3).Top = höjd
                Text_SokK(3).Top = höjd
                Text_SortK(3).Top = höjd
                Text_UtK(3).Top = höjd
                höjd += LänkSpace
                Text_SokK(3).TabIndex = 0
                Text_SortK(3).TabIndex = 20
                Text_UtK(3).TabIndex = 38
                Lab_SokK(4).Top = höjd
                Text_SokK(4).Top = höjd
                Text_SortK(4).Top = höjd
                Text_UtK(4).Top = höjd
                höjd += LänkSpace
                Text_SokK(4).TabIndex = 1
                Text_SortK(4).TabIndex = 21
                Text_UtK(4).TabIndex = 39
                Lab_SokK(1).Top = höjd
                Text_SokK(1).Top = höjd
                SokRadioKnappK = New ClsRadioButton(SokningK)
                SokRadioKnappK.AddNewRadioButton()
                SokRadioKnappK(0).Name = "SokRadioKnappMan"
                SokRadioKnappK(1).Name = "SokRadioKnappQvin"
                SokRadioKnappK(0).Text = "Man"
                SokRadioKnappK(1).Text = "Kvinna"
                SokRadioKnappK(0).Top = höjd
                SokRadioKnappK(1).Top = höjd
                ' Lab_SokK(0).Width is LabelBredd, so the first radio button starts 3 pixels into
                ' the search column.
                SokRadioKnappK(0).Left = Lab_SokK(0).Width + 3
                SokRadioKnappK(1).Left = SokRadioKnappK(0).Left + SokRadioKnappK(0).Width + 3
                Text_SokK(1).Left = SokRadioKnappK(1).Left + SokRadioKnappK(1).Width + 3
                Text_SokK(1).Width = Text_SokK(4).Left + Text_SokK(4).Width - Text_SokK(1).Left
                Text_SortK(1).Top = höjd
                Text_UtK(1).Top = höjd
                höjd += LänkSpace
                ' The tab order matches Sortering's first three columns: search 0–19, sort 20–37,
                ' third 38–55.
                Text_SokK(1).TabIndex = 4
                SokRadioKnappK(0).TabIndex = 2
                SokRadioKnappK(1).TabIndex = 3
                Text_SortK(1).TabIndex = 22
                Text_UtK(1).TabIndex = 40
                Lab_SokK(2).Top = höjd
                Text_SokK(2).Top = höjd
                Text_SortK(2).Top = höjd
                Text_UtK(2).Top = höjd
                höjd += LänkSpace
                Text_SokK(2).TabIndex = 5
                Text_SortK(2).TabIndex = 23
                Text_UtK(2).TabIndex = 41
                Lab_SokK(0).Top = höjd
                Text_SokK(0).Top = höjd
                Text_SortK(0).Top = höjd
                Text_UtK(0).Top = höjd
                höjd += LänkSpace
                Text_SokK(0).TabIndex = 6
                Text_SortK(0).TabIndex = 24
                Text_UtK(0).TabIndex = 42
                Lab_SokK(19).Top = höjd
                ' The separator bands cover the label column, the search column and two narrow
                ' columns.
                Lab_SokK(19).Width = LabelBredd + TextSokBredd + (TextBredd * 2)
                höjd += LänkSpace
                For sokCounter = 5 To 10
                    Lab_SokK(sokCounter).Top = höjd
                    Text_SokK(sokCounter).Top = höjd
                    Text_SortK(sokCounter).Top = höjd
                    Text_UtK(sokCounter).Top = höjd
                    höjd += LänkSpace
                    Text_SokK(sokCounter).TabIndex = sokCounter + 2
                    Text_SortK(sokCounter).TabIndex = sokCounter + 20
                    Text_UtK(sokCounter).TabIndex = sokCounter + 38
                Next
                Lab_SokK(20).Top = höjd
                Lab_SokK(20).Width = LabelBredd + TextSokBredd + (TextBredd * 2)
                höjd += LänkSpace
                For sokCounter = 11 To 17
                    Lab_SokK(sokCounter).Top = höjd
                    Text_SokK(sokCounter).Top = höjd
                    Text_SortK(sokCounter).Top = höjd
                    Text_UtK(sokCounter).Top = höjd
                    höjd += LänkSpace
                    Text_SokK(sokCounter).TabIndex = sokCounter + 2
                    Text_SortK(sokCounter).TabIndex = sokCounter + 20
                    Text_UtK(sokCounter).TabIndex = sokCounter + 38
                Next
                ' The list-view collection begins with one list view at index 0. It is named, kept
                ' in SokningLViewResultatK and switched to Details view.
                SortListViewK = New ClsListView(SokningK)
                SortListViewK(0).Name = "Sökresultat"
                SokningLViewResultatK = SortListViewK(0)
                SokningLViewResultatK.View = View.Details

                .Show()
                .Height = höjd + .Height - .ClientRectangle.Height
                ' The client width is LabelBredd + TextSokBredd + 2 * TextBredd, which ends
                ' exactly at the right edge of the third column.
                .Width = LabelBredd + TextSokBredd + (TextBredd * 2) + .Width - .ClientRectangle.Width
                winLeft = AktuellPerson.Left + AktuellPerson.Width
                winTop = 0
                rubrLabel = 0
                sökLabel = 0
                Form_Oppna(SokningK, winLeft, winTop, rubrLabel, sökLabel)
                ' The list view is placed only after Form_Oppna because its size is read from
                ' ClientRectangle. Its Left equals the client width set above, it is twice the
                ' client width wide, and it fills the height below the tool strip.
                SokningLViewResultatK.Left = Text_UtK(0).Left + Text_UtK(0).Width
                SokningLViewResultatK.Top = tStrip_SokningK.Height + 1
                SokningLViewResultatK.Width = 2 * .ClientRectangle.Width
                SokningLViewResultatK.Height = .ClientRectangle.Height - SokningLViewResultatK.Top
                .FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle
            End With
        End If
    End Sub
End Module
