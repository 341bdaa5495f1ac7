' Builds two search windows at runtime on a general-purpose frmAllman form: one for persons and
' one for marriages. Each window is a grid of rows, and every row has a caption label, a search
' text box, a narrow sort-order box and a narrow output-order box. Both loaders follow the same
' path. They return if no database name is set or pRuta(0) has no tag. If the window is already
' open, they close or focus it according to the mouse button. Otherwise they create labels and
' three text-box columns and stack the rows by a running top value. In non-modal mode the form
' becomes an MDI child with a result list view beside the columns; in modal mode it is placed by
' hand and shown with ShowDialog. Both loaders reassign the same holders (lblLedtext,
' SokTxtInmatning, SortListView), so these refer to whichever window was built last.
Partial Module modSokning

    ''' <summary>
    ''' A non-empty tavla makes the window modal, becomes its caption and picks the preset applied
    ''' at the end. musKnapp only matters when the window is already open.
    ''' </summary>
    Public Sub Ladda_Sokning(ByVal musKnapp As MouseButtons, Optional ByVal tavla As String = "")
        ' Any runtime error jumps to the next statement, so a failed step leaves that control with
        ' its defaults and layout carries on.
        On Error Resume Next

        Dim vIndex, vNr As Integer
        Dim vText, vSpac, x, y As Integer
        Dim TextDjup, LRibDjup As Integer
        Dim modal As Boolean

        If DBName = "" Then Exit Sub
        If pRuta(0).Tag Is Nothing Or pRuta(0).Tag Is "" Then
            Exit Sub
        End If

        ' A modal call always closes an existing window first, so the dialog is rebuilt from
        ' scratch instead of toggling.
        modal = False
        If tavla <> "" Then modal = True
        If modal Then Sokning.Close()

        ' For an open non-modal window, a right click closes it. A left click resets it through
        ' Form_Rensa and focuses it without building anything new.
        If IsFormOpen(Sokning) Then
            If musKnapp = MouseButtons.Right Then
                Sokning.Close()
            ElseIf musKnapp = MouseButtons.Left Then
                Form_Rensa(Sokning, MouseButtons.Right)
                Sokning.Focus()
            End If
            Exit Sub
        End If

        ' A new form is built on every call. The modal form is not made an MDI child, so it stays
        ' top-level for ShowDialog.
        Sokning = New frmAllman
        If Not modal Then Sokning.MdiParent = MDIBranero

        With Sokning
            .Icon = My.Resources.ResourceAna.sok
            .Name = "Sokning"
            .Tag = "Sökning Personer"
            ' The modal form gets the list toolbar. The non-modal form gets the search toolbar
            ' with its count and empty labels, plus a fresh context menu for the field labels.
            If modal Then
                .Text = tavla
                tStrip_Sokning = Ladda_SokList_Knappar(Sokning, tBtn_Sokning)
            Else
                .Text = "Sökning Personer"
                tStrip_Sokning = Ladda_Sok_Knappar(Sokning, tBtn_Sokning, lbl_Antal_Sokning, lbl_Tom_Sokning)
                cMenuStripSokning = New ContextMenuStrip
            End If

            ' Creates 24 labels. Indices 0–17 caption the 18 field rows, 18–20 are section headers
            ' that keep the default back colour, and 21–23 are centred column headers.
            lblLedtext = New ClsLabelInmatning(Sokning)
            For vIndex = 0 To 23 ' Skapa 24 labels
                If vIndex > 0 Then lblLedtext.AddNewLabel()
                Lab_Sok(vIndex) = lblLedtext.Item(vIndex)

                If vIndex <= 17 Then
                    Lab_Sok(vIndex).BackColor = gFarg(0)
                ElseIf vIndex > 20 Then
                    Lab_Sok(vIndex).BackColor = gFarg(0)
                End If

                Lab_Sok(vIndex).Text = Ladda_Dodtext(vIndex)
                If vIndex > 20 Then Lab_Sok(vIndex).TextAlign = ContentAlignment.MiddleCenter
                ' In modal mode cMenuStripSokning is not recreated here, so labels 1–17 get
                ' whatever menu the variable already holds.
                If vIndex > 0 And vIndex < 18 Then Lab_Sok(vIndex).ContextMenuStrip = cMenuStripSokning
                Lab_Sok(vIndex).Tag = vIndex
                Lab_Sok(vIndex).Name = "labelSok"
            Next vIndex

            ' x is the caption width and becomes the left edge of the search column. y is the
            ' search-box width, for example 140 pixels when winSize is 1.
            x = Lab_Sok(0).Width
            y = 140 * winSize
            SokTxtInmatning = New ClsTextboxInmatning(Sokning)
            ' Collection items 0–17 are the search boxes. Text_Sok(n) is the search box for field
            ' row n.
            For vIndex = 0 To 17
                If vIndex > 0 Then SokTxtInmatning.AddNewTextbox()
                SokTxtInmatning.Item(vIndex).Left = x
                SokTxtInmatning.Item(vIndex).Width = y
                Text_Sok(vIndex) = SokTxtInmatning.Item(vIndex)
                Text_Sok(vIndex).Name = "textSok"

            Next vIndex

            ' Items 18–35 form the sort column. Each one sits directly right of item vIndex-18,
            ' its row's search box. Example: item 18 gets Left = x + y and width vSpac.
            vSpac = 35 * winSize
            vIndex = 17
            For vNr = 0 To 17
                vIndex = vIndex + 1
                SokTxtInmatning.AddNewTextbox()
                SokTxtInmatning.Item(vIndex).TextAlign = HorizontalAlignment.Center
                SokTxtInmatning.Item(vIndex).Left = SokTxtInmatning.Item(vIndex - 18).Left + SokTxtInmatning.Item(vIndex - 18).Width
                SokTxtInmatning.Item(vIndex).Width = vSpac
                Text_Sort(vNr) = SokTxtInmatning.Item(vIndex)
                Text_Sort(vNr).Name = "textSort"

            Next vNr

            ' Items 36–53 form the output column, each placed right of its row's sort box.
            ' Example: item 36 gets Left = x + y + vSpac.
            vIndex = 35
            For vNr = 0 To 17
                vIndex = vIndex + 1
                SokTxtInmatning.AddNewTextbox()
                SokTxtInmatning.Item(vIndex).TextAlign = HorizontalAlignment.Center
                SokTxtInmatning.Item(vIndex).Left = SokTxtInmatning.Item(vIndex - 18).Left + SokTxtInmatning.Item(vIndex - 18).Width
                SokTxtInmatning.Item(vIndex).Width = vSpac
                Text_Ut(vNr) = SokTxtInmatning.Item(vIndex)
                Text_Ut(vNr).Name = "textUt"
            Next vNr

            ' TextDjup is the running top of the next row and starts just below the toolbar.
            ' LRibDjup is one row height, taken from the caption label height.
            TextDjup = tStrip_Sokning.Height + 1
            LRibDjup = Lab_Sok(0).Height + 1

            ' Header row: label 18 sits at the left, and labels 21, 22 and 23 head the search,
            ' sort and output columns. Their widths are trimmed by 1 or 2 pixels so the headers do
            ' not touch.
            Lab_Sok(18).Top = TextDjup
            Lab_Sok(21).Top = TextDjup
            Lab_Sok(21).Width = y - 1
            Lab_Sok(22).Top = TextDjup
            Lab_Sok(22).Width = vSpac - 2
            Lab_Sok(23).Top = TextDjup
            Lab_Sok(23).Width = vSpac - 2
            Lab_Sok(21).Left = Lab_Sok(18).Left + x + 1
            Lab_Sok(22).Left = Lab_Sok(21).Left + y
            Lab_Sok(23).Left = Lab_Sok(22).Left + vSpac

            ' Rows are stacked in display order 3, 4, 1, 2, 0, then 5–10, then 11–17, not in index
            ' order. Tab indexes are numbered so that the whole search column comes first, then
            ' the sort column from 20, then the output column from 38.
            TextDjup = TextDjup + LRibDjup
            Lab_Sok(3).Top = TextDjup
            Text_Sok(3).Top = TextDjup
            Text_Sort(3).Top = TextDjup
            Text_Ut(3).Top = TextDjup
            TextDjup = TextDjup + LRibDjup
            Text_Sok(3).TabIndex = 0
            Text_Sort(3).TabIndex = 20
            Text_Ut(3).TabIndex = 38

            Lab_Sok(4).Top = TextDjup
            Text_Sok(4).Top = TextDjup
            Text_Sort(4).Top = TextDjup
            Text_Ut(4).Top = TextDjup
            TextDjup = TextDjup + LRibDjup
            Text_Sok(4).TabIndex = 1
            Text_Sort(4).TabIndex = 21
            Text_Ut(4).TabIndex = 39

            ' Row 1 shares its line with the gender radio buttons. The buttons follow the caption,
            ' and Text_Sok(1) starts after the second button.
            Lab_Sok(1).Top = TextDjup
            Text_Sok(1).Top = TextDjup

            ' The constructor's button plus the one added here give Item(0) and Item(1).
            SokRadioKnapp = New ClsRadioButton(Sokning)
            SokRadioKnapp.AddNewRadioButton()
            SokRadioKnapp.Item(0).Name = "SokRadioKnappMan"
            SokRadioKnapp.Item(1).Name = "SokRadioKnappQvin"
            SokRadioKnapp.Item(0).Text = "Man"
            SokRadioKnapp.Item(1).Text = "Kvinna"
            SokRadioKnapp.Item(0).Top = TextDjup
            SokRadioKnapp.Item(1).Top = TextDjup
            SokRadioKnapp.Item(0).Left = Lab_Sok(0).Width + 3
            SokRadioKnapp.Item(1).Left = SokRadioKnapp.Item(0).Left + SokRadioKnapp.Item(0).Width + 3
            Text_Sok(1).Left = SokRadioKnapp.Item(1).Left + SokRadioKnapp.Item(1).Width + 3
            ' The width is chosen so Text_Sok(1) ends where Text_Sok(4) ends, keeping the column's
            ' right edge at x + y.
            Text_Sok(1).Width = Text_Sok(4).Left + Text_Sok(4).Width - Text_Sok(1).Left

            Text_Sort(1).Top = TextDjup
            Text_Ut(1).Top = TextDjup

            TextDjup = TextDjup + LRibDjup
            Text_Sok(1).TabIndex = 4
            ' Both radio buttons share tab index 2, between Text_Sok(4) at 1 and Text_Sok(1) at 4.
            SokRadioKnapp.Item(0).TabIndex = 2
            SokRadioKnapp.Item(1).TabIndex = 2
            Text_Sort(1).TabIndex = 22
            Text_Ut(1).TabIndex = 40

            Lab_Sok(2).Top = TextDjup
            Text_Sok(2).Top = TextDjup
            Text_Sort(2).Top = TextDjup
            Text_Ut(2).Top = TextDjup
            TextDjup = TextDjup + LRibDjup
            Text_Sok(2).TabIndex = 5
            Text_Sort(2).TabIndex = 23
            Text_Ut(2).TabIndex = 41

            Lab_Sok(0).Top = TextDjup
            Text_Sok(0).Top = TextDjup
            Text_Sort(0).Top = TextDjup
            Text_Ut(0).Top = TextDjup
            TextDjup = TextDjup + LRibDjup
            Text_Sok(0).TabIndex = 6
            Text_Sort(0).TabIndex = 24
            Text_Ut(0).TabIndex = 42

            ' Section header spanning all three columns, placed above rows 5–10. Label 20 later
            ' does the same above rows 11–17.
            Lab_Sok(19).Top = TextDjup
            Lab_Sok(19).Width = x + y + vSpac + vSpac
            TextDjup = TextDjup + LRibDjup

            ' Tab indexes follow row index here. Example: row 5 gets 7, 25 and 43, and row 10 gets
            ' 12, 30 and 48.
            For vIndex = 5 To 10
                Lab_Sok(vIndex).Top = TextDjup
                Text_Sok(vIndex).Top = TextDjup
                Text_Sort(vIndex).Top = TextDjup
                Text_Ut(vIndex).Top = TextDjup
                TextDjup = TextDjup + LRibDjup
                Text_Sok(vIndex).TabIndex = vIndex + 2
                Text_Sort(vIndex).TabIndex = vIndex + 20
                Text_Ut(vIndex).TabIndex = vIndex + 38

            Next vIndex
            Lab_Sok(20).Top = TextDjup
            Lab_Sok(20).Width = x + y + vSpac + vSpac
            TextDjup = TextDjup + LRibDjup

            For vIndex = 11 To 17
                Lab_Sok(vIndex).Top = TextDjup
                Text_Sok(vIndex).Top = TextDjup
                Text_Sort(vIndex).Top = TextDjup
                Text_Ut(vIndex).Top = TextDjup
                TextDjup = TextDjup + LRibDjup
                Text_Sok(vIndex).TabIndex = vIndex + 2
                Text_Sort(vIndex).TabIndex = vIndex + 20
                Text_Ut(vIndex).TabIndex = vIndex + 38
            Next vIndex
            ' Non-modal path: the result list view is created before Show. The form is then sized
            ' so its client area is TextDjup high and three columns wide.
            If Not modal Then
                SortListView = New ClsListView(Sokning)
                SortListView.Item(0).Name = "Sökresultat"
                SokningLViewResultat = SortListView.Item(0)
                SokningLViewResultat.View = View.Details

                Sokning.Show()
                ' Height minus ClientRectangle.Height is the border and caption size. Example:
                ' Height 300 with client 261 adds 39 to TextDjup.
                Sokning.Height = TextDjup + Sokning.Height - Sokning.ClientRectangle.Height
                Sokning.Width = x + y + vSpac + vSpac + Sokning.Width - Sokning.ClientRectangle.Width

                ' Form_Oppna gets a left position just right of AktuellPerson, top 0, panel number
                ' 0 and a zero fourth argument.
                x = AktuellPerson.Left + AktuellPerson.Width
                y = 0
                vText = 0   ' Panelens nr
                LRibDjup = 0
                Form_Oppna(Sokning, x, y, vText, LRibDjup)
                ' The list view starts at the right edge of the output column, under the toolbar.
                ' Its width is twice the current client width, and its height fills the rest of
                ' the client area.
                SokningLViewResultat.Left = Text_Ut(0).Left + Text_Ut(0).Width
                SokningLViewResultat.Top = tStrip_Sokning.Height + 1
                SokningLViewResultat.Width = 2 * Sokning.ClientRectangle.Width
                SokningLViewResultat.Height = Sokning.ClientRectangle.Height - SokningLViewResultat.Top
                Sokning.FormBorderStyle = FormBorderStyle.FixedSingle
            Else
                ' Htmlsok preset: when Htmlspec.RadioButton4 is checked, rows 4 then 3 become sort
                ' keys and sSokNr is 2. Rows 4, 3, 5 and 7 always get output order 1–4. The
                ' integers are converted to text on assignment.
                If tavla = "Htmlsok" Then
                    If Htmlspec.RadioButton4.Checked Then
                        Text_Sort(4).Text = 1
                        Text_Sort(3).Text = 2
                        sSokNr = 2
                    End If
                    Text_Ut(4).Text = 1
                    Text_Ut(3).Text = 2
                    Text_Ut(5).Text = 3
                    Text_Ut(7).Text = 4
                    ' Modal widths cover the caption, search and sort columns only, so the output
                    ' column lies past the right edge. Htmlsok adds one more vSpac below, which
                    ' brings it back into view.
                    Sokning.Width = x + y + vSpac + Sokning.Width - Sokning.ClientRectangle.Width

                ElseIf tavla = "Födelselista" Then
                    ' Födelselista sorts by row 5 and Dödlista by row 11, each with a single sort
                    ' key, so sSokNr is 1.
                    Text_Sort(5).Text = 1
                    sSokNr = 1
                    Sokning.Width = x + y + vSpac + Sokning.Width - Sokning.ClientRectangle.Width
                ElseIf tavla = "Dödlista" Then
                    Text_Sort(11).Text = 1
                    sSokNr = 1
                    Sokning.Width = x + y + vSpac + Sokning.Width - Sokning.ClientRectangle.Width
                End If
                Sokning.Height = TextDjup + Sokning.Height - Sokning.ClientRectangle.Height
                If tavla = "Htmlsok" Then
                    Sokning.Width = Sokning.Width + vSpac
                End If
                ' Manual placement: the left edge sits 20 pixels inside MDIBranero, and the top
                ' sits below its caption, border and toolstrip plus 250.
                Sokning.StartPosition = FormStartPosition.Manual
                y = MDIBranero.Left + 20
                vIndex = MDIBranero.Top + MDIBranero.Height - MDIBranero.ClientRectangle.Height + MDIBranero.ToolStrip.Top + MDIBranero.ToolStrip.Height + 250
                ' With Htmlspec open, the dialog goes to the right of it and aligns with its top
                ' instead of using the 250 offset. Example: MDI Left 100 and Htmlspec Left 50,
                ' Width 400 give Left = 120 + 50 + 400 - 20 = 550.
                If IsFormOpen(Htmlspec) Then
                    y = y + Htmlspec.Left + Htmlspec.Width - 20
                    vIndex = vIndex + Htmlspec.Top - 250
                End If
                Sokning.Top = vIndex
                Sokning.Left = y
                Sokning.FormBorderStyle = FormBorderStyle.FixedSingle
                ' ShowDialog blocks the caller until the dialog is closed.
                Sokning.ShowDialog()
            End If
        End With
    End Sub
    ''' <summary>
    ''' Same pattern as Ladda_Sokning, but modal is passed directly and there are no presets. A left
    ''' click on an open window only focuses it, without resetting.
    ''' </summary>
    Public Sub Ladda_SokVigsel(ByVal MusKnapp As MouseButtons, Optional ByVal modal As Boolean = False)
        On Error Resume Next
        If DBName = "" Then Exit Sub
        If pRuta(0).Tag Is Nothing Or pRuta(0).Tag Is "" Then Exit Sub
        Dim vIndex As Integer
        If modal Then SokVigsel.Close()

        If IsFormOpen(SokVigsel) Then
            If MusKnapp = MouseButtons.Right Then
                SokVigsel.Close()
            ElseIf MusKnapp = MouseButtons.Left Then
                SokVigsel.Focus()
            End If
            Exit Sub
        End If
        SokVigsel = New frmAllman
        If Not modal Then SokVigsel.MdiParent = MDIBranero

        Dim vText As Integer
        Dim Sp As Integer ' Tabelindex
        Dim xxx, yyy, vSpac As Integer
        Dim textDjup, WebDjup As Integer
        With SokVigsel
            .Icon = My.Resources.ResourceAna.sokVigsel
            .Name = "SokVigsel"
            .Tag = "SokVigsel"
            If modal Then
                .Text = "Vigsellista"
                tStrip_SokVig = Ladda_SokList_Knappar(SokVigsel, tBtn_SokVig)
            Else
                .Text = "Sökning Vigslar"
                tStrip_SokVig = Ladda_Sok_Knappar(SokVigsel, tBtn_SokVig, lbl_Antal_SokVig, lbl_Tom_SokVig)
                cMenuStripSokVig = New ContextMenuStrip
            End If

            lblLedtext = New ClsLabelInmatning(SokVigsel)
            ' xF is how many marriage fields exceed 5, and it shifts every index below. Example:
            ' antalVigFält 7 gives xF 2, field rows 0–10, headers 11–13 and column headers 14–16.
            xF = antalVigFält - 5

            For vIndex = 0 To 14 + xF
                If vIndex > 0 Then lblLedtext.AddNewLabel()
                Lab_SokVig(vIndex) = lblLedtext.Item(vIndex)

                ' The empty Then branch leaves the three section headers (Familj, Vigsel, Person)
                ' at their default back colour.
                If vIndex = 9 + xF Or vIndex = 10 + xF Or vIndex = 11 + xF Then
                Else
                    Lab_SokVig(vIndex).BackColor = gFarg(0)
                End If
                If vIndex > 11 + xF Then Lab_SokVig(vIndex).TextAlign = ContentAlignment.MiddleCenter
                ' The context menu goes on field labels 1 to 8+xF except 5+xF, the first person
                ' row.
                If vIndex > 0 And vIndex < 9 + xF And Not vIndex = 5 + xF Then Lab_SokVig(vIndex).ContextMenuStrip = cMenuStripSokVig
                Lab_SokVig(vIndex).Tag = vIndex
            Next vIndex
            Lab_SokVig(9 + xF).Text = "Familj"
            Lab_SokVig(10 + xF).Text = "Vigsel"
            Lab_SokVig(11 + xF).Text = "Person"
            Lab_SokVig(12 + xF).Text = pf(21)
            Lab_SokVig(13 + xF).Text = pf(22)
            Lab_SokVig(14 + xF).Text = pf(23)

            Lab_SokVig(0).Text = vf(0)
            Lab_SokVig(1).Text = vf(1)
            Lab_SokVig(2).Text = vf(2)
            Lab_SokVig(3).Text = vf(3)
            Lab_SokVig(4).Text = vf(4)

            ' Only xF = 2 fills the two extra marriage captions, 5 and 6, from vf(5) and vf(6).
            ' Person rows then start at 5+xF.
            If xF = 2 Then
                Lab_SokVig(3 + xF).Text = vf(5)
                Lab_SokVig(4 + xF).Text = vf(6)
            End If
            Lab_SokVig(5 + xF).Text = pf(0)
            Lab_SokVig(6 + xF).Text = pf(1)
            Lab_SokVig(7 + xF).Text = pf(3)
            Lab_SokVig(8 + xF).Text = pf(4)

            xxx = lblLedtext.Item(0).Width
            yyy = 140 * winSize
            vSpac = 35 * winSize
            SokTxtInmatning = New ClsTextboxInmatning(SokVigsel)

            ' Search boxes are collection items 0 to 8+xF. Text_SokVig(n) belongs to field row n.
            For vIndex = 0 To 8 + xF
                If vIndex > 0 Then SokTxtInmatning.AddNewTextbox()
                SokTxtInmatning.Item(vIndex).Left = xxx
                SokTxtInmatning.Item(vIndex).Width = yyy
                Text_SokVig(vIndex) = SokTxtInmatning.Item(vIndex)
                Text_SokVig(vIndex).Name = "textSok"
            Next vIndex
            ' The sort column occupies items 9+xF to 17+2xF. Each item is placed right of the item
            ' 9+xF lower, its row's search box. Example with xF 2: items 11–21, and item 11 sits
            ' right of item 0.
            vIndex = 8 + xF   ' Textlista
            For Sp = 0 To 8 + xF
                vIndex = vIndex + 1

                SokTxtInmatning.AddNewTextbox()
                SokTxtInmatning.Item(vIndex).TextAlign = HorizontalAlignment.Center
                SokTxtInmatning.Item(vIndex).Left = SokTxtInmatning.Item(vIndex - (9 + xF)).Left + SokTxtInmatning.Item(vIndex - (9 + xF)).Width
                SokTxtInmatning.Item(vIndex).Width = vSpac
                Text_SortVig(Sp) = SokTxtInmatning.Item(vIndex)
                Text_SortVig(Sp).Name = "textSort"
            Next Sp
            ' The output column starts at item 18+2xF, for example items 22–32 when xF is 2, each
            ' placed right of its sort box.
            vIndex = 17 + xF + xF
            For Sp = 0 To 8 + xF
                vIndex = vIndex + 1
                SokTxtInmatning.AddNewTextbox()
                SokTxtInmatning.Item(vIndex).TextAlign = HorizontalAlignment.Center
                SokTxtInmatning.Item(vIndex).Left = SokTxtInmatning.Item(vIndex - (9 + xF)).Left + SokTxtInmatning.Item(vIndex - (9 + xF)).Width
                SokTxtInmatning.Item(vIndex).Width = vSpac
                Text_UtVig(Sp) = SokTxtInmatning.Item(vIndex)
                Text_UtVig(Sp).Name = "textUt"
            Next Sp
            textDjup = tStrip_SokVig.Height + 1
            WebDjup = Lab_SokVig(0).Height + 1
            Lab_SokVig(9 + xF).Top = textDjup
            Lab_SokVig(12 + xF).Top = textDjup
            Lab_SokVig(12 + xF).Width = yyy - 1
            Lab_SokVig(13 + xF).Top = textDjup
            Lab_SokVig(13 + xF).Width = vSpac - 2
            Lab_SokVig(14 + xF).Top = textDjup
            Lab_SokVig(14 + xF).Width = vSpac - 2
            Lab_SokVig(12 + xF).Left = Lab_SokVig(9 + xF).Left + xxx + 1
            Lab_SokVig(13 + xF).Left = Lab_SokVig(12 + xF).Left + yyy
            Lab_SokVig(14 + xF).Left = Lab_SokVig(13 + xF).Left + vSpac

            ' Row 0 sits under the Familj header line. Then come the Vigsel header and marriage
            ' rows 1, 2, (5, 6 when xF = 2), 3, 4, then the Person header and the person rows.
            textDjup = textDjup + WebDjup
            Lab_SokVig(0).Top = textDjup
            Text_SokVig(0).Top = textDjup
            Text_SortVig(0).Top = textDjup
            Text_UtVig(0).Top = textDjup
            textDjup = textDjup + WebDjup
            Lab_SokVig(10 + xF).Top = textDjup
            textDjup = textDjup + WebDjup
            Lab_SokVig(10 + xF).Width = xxx + yyy + vSpac + vSpac
            For vIndex = 1 To 2
                Lab_SokVig(vIndex).Top = textDjup
                Text_SokVig(vIndex).Top = textDjup
                Text_SortVig(vIndex).Top = textDjup
                Text_UtVig(vIndex).Top = textDjup
                textDjup = textDjup + WebDjup
            Next vIndex
            If xF = 2 Then
                For vIndex = 5 To 6
                    Lab_SokVig(vIndex).Top = textDjup
                    Text_SokVig(vIndex).Top = textDjup
                    Text_SortVig(vIndex).Top = textDjup
                    Text_UtVig(vIndex).Top = textDjup
                    textDjup = textDjup + WebDjup
                Next vIndex
            End If
            For vIndex = 3 To 4
                Lab_SokVig(vIndex).Top = textDjup
                Text_SokVig(vIndex).Top = textDjup
                Text_SortVig(vIndex).Top = textDjup
                Text_UtVig(vIndex).Top = textDjup
                textDjup = textDjup + WebDjup
            Next vIndex

            Lab_SokVig(11 + xF).Top = textDjup
            textDjup = textDjup + WebDjup
            Lab_SokVig(11 + xF).Width = xxx + yyy + vSpac + vSpac

            SokVigRadioKnapp = New ClsRadioButton(SokVigsel)
            SokVigRadioKnapp.AddNewRadioButton()
            SokVigRadioKnapp.Item(0).Name = "SokVigRadioKnappMan"
            SokVigRadioKnapp.Item(1).Name = "SokVigRadioKnappQvin"
            SokVigRadioKnapp.Item(0).Text = "Man"
            SokVigRadioKnapp.Item(1).Text = "Kvinna"
            SokVigRadioKnapp.Item(0).TabIndex = 6
            SokVigRadioKnapp.Item(1).TabIndex = 7
            Text_SokVig(5 + xF).TabIndex = 5
            ' In the person block, row 6+xF carries the gender radio buttons. Its search box is
            ' shortened to end at the right edge of row 5+xF's box.
            For vIndex = 5 + xF To 8 + xF
                Lab_SokVig(vIndex).Top = textDjup
                Text_SokVig(vIndex).Top = textDjup
                If vIndex = 6 + xF Then
                    SokVigRadioKnapp.Item(0).Top = textDjup
                    SokVigRadioKnapp.Item(1).Top = textDjup
                    SokVigRadioKnapp.Item(0).Left = Lab_SokVig(0).Width + 3
                    SokVigRadioKnapp.Item(1).Left = SokVigRadioKnapp.Item(0).Left + SokVigRadioKnapp.Item(0).Width + 3
                    Text_SokVig(6 + xF).Left = SokVigRadioKnapp.Item(1).Left + SokVigRadioKnapp.Item(1).Width + 3
                    Text_SokVig(6 + xF).Width = Text_SokVig(5 + xF).Left + Text_SokVig(5 + xF).Width - Text_SokVig(6 + xF).Left
                End If

                Text_SortVig(vIndex).Top = textDjup
                Text_UtVig(vIndex).Top = textDjup
                textDjup = textDjup + WebDjup
            Next vIndex

            ' Sp counts tab indexes in the same visual row order for all three columns. Example:
            ' with xF 2 the search boxes get 0–10, sort boxes 11–21 and output boxes 22–32; with
            ' xF 0 they get 0–8, 9–17 and 18–26.
            Sp = 0
            Text_SokVig(0).TabIndex = Sp
            Sp = Sp + 1
            Text_SokVig(1).TabIndex = Sp
            Sp = Sp + 1
            Text_SokVig(2).TabIndex = Sp
            Sp = Sp + 1
            If xF = 2 Then
                Text_SokVig(5).TabIndex = Sp
                Sp = Sp + 1
                Text_SokVig(6).TabIndex = Sp
                Sp = Sp + 1
            End If
            Text_SokVig(3).TabIndex = Sp
            Sp = Sp + 1
            Text_SokVig(4).TabIndex = Sp
            Sp = Sp + 1
            For vIndex = 5 + xF To 8 + xF
                Text_SokVig(vIndex).TabIndex = Sp
                Sp = Sp + 1
            Next vIndex
            Text_SortVig(0).TabIndex = Sp
            Sp = Sp + 1
            Text_SortVig(1).TabIndex = Sp
            Sp = Sp + 1
            Text_SortVig(2).TabIndex = Sp
            Sp = Sp + 1
            If xF = 2 Then
                Text_SortVig(5).TabIndex = Sp
                Sp = Sp + 1
                Text_SortVig(6).TabIndex = Sp
                Sp = Sp + 1
            End If
            Text_SortVig(3).TabIndex = Sp
            Sp = Sp + 1
            Text_SortVig(4).TabIndex = Sp
            Sp = Sp + 1
            For vIndex = 5 + xF To 8 + xF
                Text_SortVig(vIndex).TabIndex = Sp
                Sp = Sp + 1
            Next vIndex
            Text_UtVig(0).TabIndex = Sp
            Sp = Sp + 1
            Text_UtVig(1).TabIndex = Sp
            Sp = Sp + 1
            Text_UtVig(2).TabIndex = Sp
            Sp = Sp + 1
            If xF = 2 Then
                Text_UtVig(5).TabIndex = Sp
                Sp = Sp + 1
                Text_UtVig(6).TabIndex = Sp
                Sp = Sp + 1
            End If
            Text_UtVig(3).TabIndex = Sp
            Sp = Sp + 1
            Text_UtVig(4).TabIndex = Sp
            Sp = Sp + 1
            For vIndex = 5 + xF To 8 + xF
                Text_UtVig(vIndex).TabIndex = Sp
                Sp = Sp + 1
            Next vIndex
            ' Non-modal path: same list-view placement and Form_Oppna call as the person search,
            ' with zeros for top, panel and the fourth argument.
            If Not modal Then
                SortListView = New ClsListView(SokVigsel)
                SortListView.Item(0).Name = "SökResVigsel"
                SokVigLViewResultat = SortListView.Item(0)
                SokVigLViewResultat.View = View.Details

                SokVigsel.Show()
                SokVigsel.Height = textDjup + SokVigsel.Height - SokVigsel.ClientRectangle.Height
                SokVigsel.Width = xxx + yyy + vSpac + vSpac + SokVigsel.Width - SokVigsel.ClientRectangle.Width
                xxx = AktuellPerson.Left + AktuellPerson.Width
                yyy = 0
                vText = 0   ' Panelens nr
                vIndex = 0
                Form_Oppna(SokVigsel, xxx, yyy, vText, vIndex)
                SokVigLViewResultat.Left = Text_UtVig(0).Left + Text_UtVig(0).Width
                SokVigLViewResultat.Top = tStrip_SokVig.Height + 1
                SokVigLViewResultat.Width = 2 * SokVigsel.ClientRectangle.Width
                SokVigLViewResultat.Height = SokVigsel.ClientRectangle.Height - SokVigLViewResultat.Top
                SokVigsel.FormBorderStyle = FormBorderStyle.FixedSingle
            Else
                ' The modal form is only wide enough for caption, search and sort columns. Its
                ' position follows the same MDIBranero/Htmlspec rule as the person dialog before
                ' ShowDialog.
                SokVigsel.Height = textDjup + SokVigsel.Height - SokVigsel.ClientRectangle.Height
                SokVigsel.Width = xxx + yyy + vSpac + SokVigsel.Width - SokVigsel.ClientRectangle.Width
                SokVigsel.StartPosition = FormStartPosition.Manual
                xxx = MDIBranero.Left + 20
                yyy = MDIBranero.Top + MDIBranero.Height - MDIBranero.ClientRectangle.Height + MDIBranero.ToolStrip.Top + MDIBranero.ToolStrip.Height + 250
                If IsFormOpen(Htmlspec) Then
                    xxx = xxx + Htmlspec.Left + Htmlspec.Width - 20
                    yyy = yyy + Htmlspec.Top - 250
                End If
                SokVigsel.Top = yyy
                SokVigsel.Left = xxx
                SokVigsel.FormBorderStyle = FormBorderStyle.FixedSingle
                SokVigsel.ShowDialog()
            End If
        End With
    End Sub
End Module
