' Builds and toggles the search windows for free text, families, parents, godparents, pictures and
' the X-tables. Each Ladda_ routine returns early when DBName is empty or pRuta(0).Tag is not set.
' If its window is already open, a right click closes it and a left click focuses it. Otherwise it
' creates a frmAllman with a toolstrip and stacks label and text box rows downward with a running
' Pos offset. It then sizes the client area from that offset, places the form with Form_Oppna to
' the right of AktuellPerson, and lays a result ListView beside the boxes (the X-table routine
' skips the list when it builds a chart dialog). The controls are kept in module-level arrays for
' other code, while lblLedtext, SokTxtInmatning and SortListView are shared helpers that each
' builder reassigns. SokFam_Toggla swaps the man and woman groups of the family window, and
' TxtSokChkBox_Click keeps "All text" exclusive of the seven field check boxes.
Imports QuataFen.modAktuellPerson
Imports QuataFen.modFilhant
Imports QuataFen.ModCreateDbase


Partial Module modSokning

    ''' <summary>
    ''' Builds the free-text search window: eight field check boxes in three rows, a heading and
    ''' three captioned text boxes, and a two-column result list.
    ''' </summary>
    Public Sub Ladda_SokText(ByVal MusKnapp As MouseButtons)

        ' Under On Error Resume Next a failing statement is skipped and the next one runs, so the
        ' build carries on past any control that cannot be set.
        On Error Resume Next

        ' No window is built without an open database and a value in pRuta(0).Tag.
        If DBName = "" Then Exit Sub
        If pRuta(0).Tag Is Nothing Or pRuta(0).Tag Is "" Then Exit Sub

        Dim Pos As Integer, b As Integer, y As Integer, x As Integer
        Dim i As Integer, hf As Integer, bf As Integer

        ' An existing window is toggled rather than rebuilt: right click closes it, left click
        ' focuses it, and any other button does nothing.
        If (IsFormOpen(SokText)) Then

            If MusKnapp = MouseButtons.Right Then
                SokText.Close()
            ElseIf MusKnapp = MouseButtons.Left Then
                SokText.Focus()
            End If

        Else

            SokText = New frmAllman
            SokText.MdiParent = MDIBranero

            With SokText

                .Icon = My.Resources.ResourceAna.soktext
                .Text = "Sökning Text"
                .Name = "SokText"
                .Tag = "SokText"

                ' Ladda_Sok_Knappar receives the form and the button and count label variables,
                ' and its returned strip's height becomes the top margin for everything below it.
                tStrip_SokText = Ladda_Sok_Knappar(SokText, tBtn_SokText, lbl_Antal_SokText, lbl_Tom_SokText)

                ' All eight boxes share TxtSokChkBox_Click, which relies on index 0 being "All
                ' text" and 1-7 the single fields.
                For b = 0 To 7
                    txtSokChkBox(b) = New System.Windows.Forms.CheckBox
                    .Controls.Add(txtSokChkBox(b))
                    AddHandler txtSokChkBox(b).Click, AddressOf TxtSokChkBox_Click
                Next

                txtSokChkBox(0).Text = "All text"
                txtSokChkBox(1).Text = "Notis"
                txtSokChkBox(2).Text = "Text"
                txtSokChkBox(3).Text = "Memo"
                txtSokChkBox(4).Text = "Vigtext"
                txtSokChkBox(5).Text = "Referens"
                txtSokChkBox(6).Text = "Reftext"
                txtSokChkBox(7).Text = "Gårdstext"

                lblLedtext = New ClsLabelInmatning(SokText)
                ' bf is the caption column width, and the text boxes start at bf + 1.
                hf = lblLedtext(0).Height
                bf = lblLedtext(0).Width
                Dim bTFwidth As Integer = 200 * winSize

                ' Pos is still 0 here, so the client area is made 0 high and bf + bTFwidth wide;
                ' the check box loop below uses this outer .Width to place its three columns.
                .Height = Pos + .Height - .ClientRectangle.Height
                .Width = bf + bTFwidth + .Width - .ClientRectangle.Width

                Pos = tStrip_SokText.Height + 5

                ' x counts the column, b = 0 skips a column and b = 1 and 4 end a row. The result
                ' is row one with All text in column 0 and Notis in column 2, row two with Text,
                ' Memo and Vigtext, and row three with Referens, Reftext and Gårdstext, each
                ' column .Width / 3 apart (e.g. 316 gives lefts 5, 110, 216 after rounding).
                For b = 0 To 7
                    x += 1
                    txtSokChkBox(b).Top = Pos
                    txtSokChkBox(b).Left = (.Width / 3 * (x - 1)) + 5
                    txtSokChkBox(b).Width = .Width / 4
                    If b = 1 Or b = 4 Then x = 0 : Pos += txtSokChkBox(0).Height + 5
                    If b = 0 Then x += 1
                Next

                ' Starting with "All text" checked means one option is selected before the user
                ' clicks.
                txtSokChkBox(0).Checked = True

                ' The loop only advanced Pos after rows one and two, so this step moves past the
                ' third row.
                Pos += txtSokChkBox(0).Height + 5

                ' Label 0 is a full-width heading; labels 1-3 caption the three boxes, with an
                ' extra 5 px after label 1 separating the first field from the other two.
                For b = 0 To 3

                    If b > 0 Then lblLedtext.AddNewLabel()
                    lblLedtext(b).BackColor = System.Drawing.Color.LightCyan
                    Lab_SokText(b) = lblLedtext(b)

                    If b = 0 Then
                        Lab_SokText(b).Width = bf + bTFwidth + 1
                        Lab_SokText(b).TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                        Lab_SokText(b).BackColor = gFarg(3)
                        Lab_SokText(b).Text = pf(21)
                    End If

                    Lab_SokText(b).Left = 0
                    Lab_SokText(b).Top = Pos
                    ' Every row uses label 0's height, so all four rows are evenly spaced.
                    Pos = Pos + Lab_SokText(0).Height + 1
                    If b = 1 Then Pos += 5
                Next

                Lab_SokText(1).Text = tf(1)
                Lab_SokText(2).Text = pf(3)
                Lab_SokText(3).Text = pf(4)

                ' The helper starts with one text box, and AddNewTextbox adds the second and
                ' third.
                SokTxtInmatning = New ClsTextboxInmatning(SokText)

                For b = 0 To 2
                    If b > 0 Then SokTxtInmatning.AddNewTextbox()
                    Text_SokText(b) = SokTxtInmatning(b)
                    SokTxtInmatning(b).Left = bf + 1
                    SokTxtInmatning(b).Width = bTFwidth
                    ' Text box b sits on label b + 1's row, because label 0 is the heading.
                    SokTxtInmatning(b).Top = Lab_SokText(b + 1).Top
                Next

                SortListView = New ClsListView(SokText)

                SortListView(0).Name = "Sökresultat"
                SokTextLViewResultat = SortListView(0)
                SokTextLViewResultat.View = View.Details

                SokText.Show()

                ' Subtracting ClientRectangle from the outer size removes the frame, so the client
                ' area becomes exactly Pos high and bf + bTFwidth wide.
                .Height = Pos + .Height - .ClientRectangle.Height
                .Width = bf + bTFwidth + .Width - .ClientRectangle.Width

                y = AktuellPerson.Left + AktuellPerson.Width
                ' Form_Oppna gets the left edge just right of AktuellPerson and zeros in its other
                ' three arguments.
                Pos = 0 : i = 0 : hf = 0
                Form_Oppna(SokText, y, Pos, i, hf)

                ' Lab_SokText(0) spans bf + bTFwidth + 1, so the list starts one pixel past the
                ' box column, and it is made twice the client width.
                SokTextLViewResultat.Left = Lab_SokText(0).Left + Lab_SokText(0).Width + 1
                SokTextLViewResultat.Top = tStrip_SokText.Height + 1
                SokTextLViewResultat.Width = 2 * .ClientRectangle.Width
                SokTextLViewResultat.Height = .ClientRectangle.Height - SokTextLViewResultat.Top

                SokTextLViewResultat.Columns.Add("ID", 150, HorizontalAlignment.Left)
                ' The Resultat column takes the list width minus the 150 px ID column and 3 px.
                SokTextLViewResultat.Columns.Add("Resultat", SokTextLViewResultat.Width - 150 - 3, HorizontalAlignment.Left)

                .FormBorderStyle = FormBorderStyle.FixedSingle

            End With

        End If
    End Sub

    ''' <summary>
    ''' "All text" excludes every single field: checking it clears boxes 1-7, and clicking any other
    ''' box clears box 0.
    ''' </summary>
    Private Sub TxtSokChkBox_Click(ByVal sender As Object, _
                               ByVal e As System.EventArgs)

        On Error Resume Next

        Dim bb As CheckBox = sender
        Dim b As Integer = 0

        ' A CheckBox has already flipped Checked when Click is raised, so this tests the new
        ' state; unchecking box 0 falls to the Else branch and leaves nothing checked.
        If bb Is txtSokChkBox(0) AndAlso txtSokChkBox(0).Checked Then

            For b = 1 To 7
                txtSokChkBox(b).Checked = False
            Next

        Else

            txtSokChkBox(0).Checked = False

        End If

    End Sub

    ''' <summary>
    ''' Swaps the Mannen and Kvinnan headings between the two header rows and restacks caption
    ''' labels 1-6 and 7-12 under their new heading. The text boxes do not move; only "M" and "Q" in
    ''' boxes 1 and 7 are exchanged.
    ''' </summary>
    Public Sub SokFam_Toggla()

        On Error Resume Next

        ' mT and mK are the two header row tops taken from the centred captions 17 and 18, which
        ' Ladda_SokFamilj places on the same rows as labels 14 and 15.
        Dim mT As Integer = Lab_SokFam(17).Top
        Dim mK As Integer = Lab_SokFam(18).Top
        ' Label 13 sits one row above label 0, so hF equals the builder's row step (e.g. 47 - 26 =
        ' 21 with a 25 px strip and 20 px labels).
        Dim hF As Integer = Lab_SokFam(0).Top - Lab_SokFam(13).Top
        Dim b As Integer

        ' With the builder's numbers above, mT = 70 and mK = 219; this branch moves Mannen to 219
        ' with labels 1-6 at 240-345, and moves Kvinnan to 70 with labels 7-12 at 91-196.
        If Lab_SokFam(14).Top = mT Then

            Lab_SokFam(14).Top = mK
            Lab_SokFam(15).Top = mT

            Text_SokFam(1).Text = "Q"
            Text_SokFam(7).Text = "M"

            Lab_SokFam(1).Top = mK + hF
            For b = 2 To 6
                Lab_SokFam(b).Top = Lab_SokFam(b - 1).Top + hF
            Next

            Lab_SokFam(7).Top = mT + hF
            For b = 8 To 12
                Lab_SokFam(b).Top = Lab_SokFam(b - 1).Top + hF
            Next

        ElseIf Lab_SokFam(14).Top = mK Then

            Lab_SokFam(14).Top = mT
            Lab_SokFam(15).Top = mK

            Text_SokFam(1).Text = "M"
            Text_SokFam(7).Text = "Q"

            Lab_SokFam(1).Top = mT + hF
            For b = 2 To 6
                Lab_SokFam(b).Top = Lab_SokFam(b - 1).Top + hF
            Next

            Lab_SokFam(7).Top = mK + hF
            For b = 8 To 12
                Lab_SokFam(b).Top = Lab_SokFam(b - 1).Top + hF
            Next

        End If

    End Sub

    ''' <summary>
    ''' Builds the family search window: a family row, then a man group and a woman group of six
    ''' captioned text boxes each.
    ''' </summary>
    Public Sub Ladda_SokFamilj(ByVal MusKnapp As MouseButtons)

        On Error Resume Next

        If DBName = "" Then Exit Sub
        If pRuta(0).Tag Is Nothing Or pRuta(0).Tag Is "" Then Exit Sub

        If IsFormOpen(SokFamilj) Then

            If MusKnapp = MouseButtons.Right Then
                SokFamilj.Close()
            ElseIf MusKnapp = MouseButtons.Left Then
                SokFamilj.Focus()
            End If

            Exit Sub
        End If

        SokFamilj = New frmAllman
        SokFamilj.MdiParent = MDIBranero

        With SokFamilj
            .Icon = My.Resources.ResourceAna.sokFamilj
            .Text = "Sökning Familjer"
            .Name = "SokFamilj"
            .Tag = "SokFamilj"

            tStrip_SokFam = Ladda_Sok_Knappar(SokFamilj, tBtn_SokFam, lbl_Antal_SokFam, lbl_Tom_SokFam)
            cMenuStripSokFam = New ContextMenuStrip

            lblLedtext = New ClsLabelInmatning(SokFamilj)

            Dim b As Integer
            ' Labels 0-12 caption the text boxes, 13-15 are the Familjer, Mannen and Kvinnan
            ' headings in default colour, and 16-18 are centred captions over the box column; each
            ' label's Tag holds its index.
            For b = 0 To 18
                If b > 0 Then lblLedtext.AddNewLabel()
                Lab_SokFam(b) = lblLedtext(b)

                If b = 13 Or b = 14 Or b = 15 Then
                Else
                    Lab_SokFam(b).BackColor = gFarg(0)
                End If

                If b = 16 Or b = 17 Or b = 18 Then
                    Lab_SokFam(b).TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                End If

                Lab_SokFam(b).Tag = b
            Next

            Lab_SokFam(0).Text = vf(0)
            Lab_SokFam(1).Text = pf(1)
            Lab_SokFam(2).Text = pf(3)
            Lab_SokFam(3).Text = pf(4)
            Lab_SokFam(4).Text = pf(5)
            Lab_SokFam(5).Text = pf(7)
            Lab_SokFam(6).Text = pf(8)
            Lab_SokFam(7).Text = pf(1)
            Lab_SokFam(8).Text = pf(3)
            Lab_SokFam(9).Text = pf(4)
            Lab_SokFam(10).Text = pf(5)
            Lab_SokFam(11).Text = pf(7)
            Lab_SokFam(12).Text = pf(8)

            Lab_SokFam(13).Text = "Familjer"
            Lab_SokFam(14).Text = "Mannen"
            Lab_SokFam(15).Text = "Kvinnan"
            Lab_SokFam(16).Text = pf(21)
            Lab_SokFam(17).Text = pf(21)
            Lab_SokFam(18).Text = pf(21)

            Dim bf As Integer = lblLedtext(0).Width
            Dim bTFwidth As Integer = 200 * winSize

            SokTxtInmatning = New ClsTextboxInmatning(SokFamilj)

            For b = 0 To 12
                If b > 0 Then SokTxtInmatning.AddNewTextbox()
                SokTxtInmatning(b).Left = bf + 1
                SokTxtInmatning(b).Width = bTFwidth
                Text_SokFam(b) = SokTxtInmatning(b)
            Next

            ' "M" marks box 1's group and "Q" box 7's, and SokFam_Toggla swaps these two values.
            Text_SokFam(1).Text = "M"
            Text_SokFam(7).Text = "Q"

            ' Rows are stacked downward from just below the toolstrip, and each row adds the label
            ' height plus 1 px.
            Dim Pos As Integer = tStrip_SokFam.Height + 1
            Dim hf As Integer = Lab_SokFam(0).Height + 1

            lblLedtext(13).Top = Pos
            lblLedtext(16).Top = Pos
            lblLedtext(16).Left = bf + 1
            lblLedtext(16).Width = bTFwidth - 1

            Pos = Pos + hf
            Lab_SokFam(0).Top = Pos
            Text_SokFam(0).Top = Pos

            ' An extra 2 px separates the family row from the man group.
            Pos = Pos + hf + 2

            ' SokFam_Toggla reads labels 17 and 18 as the two header rows, so label 14 must share
            ' 17's top and label 15 must share 18's.
            Lab_SokFam(14).Top = Pos
            Lab_SokFam(17).Top = Pos
            Lab_SokFam(17).Left = bf + 1
            Lab_SokFam(17).Width = bTFwidth - 1

            Pos = Pos + hf
            Lab_SokFam(1).Top = Pos
            Text_SokFam(1).Top = Pos

            Pos = Pos + hf

            For b = 2 To 6
                Lab_SokFam(b).Top = Pos
                Text_SokFam(b).Top = Pos
                Pos = Pos + hf
            Next

            ' Another 2 px gap comes before the woman group's header row.
            Pos = Pos + 2
            Lab_SokFam(15).Top = Pos
            Lab_SokFam(18).Top = Pos
            Lab_SokFam(18).Left = bf + 1
            Lab_SokFam(18).Width = bTFwidth - 1

            Pos = Pos + hf
            Lab_SokFam(7).Top = Pos
            Text_SokFam(7).Top = Pos

            Pos = Pos + hf

            For b = 8 To 12
                Lab_SokFam(b).Top = Pos
                Text_SokFam(b).Top = Pos
                Pos = Pos + hf
            Next

            SortListView = New ClsListView(SokFamilj)

            SortListView(0).Name = "Sökresultat"
            SokFamLViewResultat = SortListView(0)
            SokFamLViewResultat.View = View.Details

            SokFamilj.Show()
            ' The frame is added as in Ladda_SokText, so the client area is Pos high and wide
            ' enough for labels and boxes only.
            SokFamilj.Height = Pos + SokFamilj.Height - SokFamilj.ClientRectangle.Height
            SokFamilj.Width = bf + bTFwidth + SokFamilj.Width - SokFamilj.ClientRectangle.Width

            Dim xPos As Integer = AktuellPerson.Left + AktuellPerson.Width
            Pos = 0
            Dim i As Integer = 0
            hf = 0
            Form_Oppna(SokFamilj, xPos, Pos, i, hf)

            ' The result list starts at the right edge of the box column, bf + 1 + bTFwidth.
            SokFamLViewResultat.Left = Text_SokFam(0).Left + Text_SokFam(0).Width
            SokFamLViewResultat.Top = tStrip_SokFam.Height + 1
            SokFamLViewResultat.Width = 2 * .ClientRectangle.Width
            SokFamLViewResultat.Height = .ClientRectangle.Height - SokFamLViewResultat.Top

            .FormBorderStyle = FormBorderStyle.FixedSingle

        End With

    End Sub

    ''' <summary>
    ''' Builds the parent search window: a Förälder group of six captioned boxes and a Barn group of
    ''' six, each under a heading row.
    ''' </summary>
    Public Sub Ladda_SokForalder(ByVal MusKnapp As MouseButtons)

        On Error Resume Next

        If DBName = "" Then Exit Sub
        If pRuta(0).Tag Is Nothing Or pRuta(0).Tag Is "" Then Exit Sub

        If IsFormOpen(SokForalder) Then

            If MusKnapp = MouseButtons.Right Then
                SokForalder.Close()
            ElseIf MusKnapp = MouseButtons.Left Then
                SokForalder.Focus()
            End If

            Exit Sub

        End If

        SokForalder = New frmAllman
        SokForalder.MdiParent = MDIBranero


        With SokForalder
            .Icon = My.Resources.ResourceAna.sokForald
            .Text = "Sökning Förälder"
            .Name = "SokForalder"
            .Tag = "SokForalder"
            tStrip_SokForald = Ladda_Sok_Knappar(SokForalder, tBtn_SokForald, lbl_Antal_SokForald, lbl_Tom_SokForald)

            lblLedtext = New ClsLabelInmatning(SokForalder)

            Dim b As Integer
            ' Labels 0-11 caption the boxes, 12 and 13 are headings left in default colour, and 14
            ' and 15 are centred captions over the box column.
            For b = 0 To 15
                If b > 0 Then lblLedtext.AddNewLabel()
                Lab_SokFor(b) = lblLedtext(b)

                If b = 12 Or b = 13 Then
                Else
                    Lab_SokFor(b).BackColor = gFarg(0)
                End If

                If b = 14 Or b = 15 Then
                    Lab_SokFor(b).TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                End If

            Next

            Lab_SokFor(0).Text = pf(1)
            Lab_SokFor(1).Text = pf(3)
            Lab_SokFor(2).Text = pf(4)
            Lab_SokFor(3).Text = pf(5)
            Lab_SokFor(4).Text = pf(7)
            Lab_SokFor(5).Text = pf(8)
            Lab_SokFor(6).Text = pf(1)
            Lab_SokFor(7).Text = pf(3)
            Lab_SokFor(8).Text = pf(4)
            Lab_SokFor(9).Text = pf(5)
            Lab_SokFor(10).Text = pf(7)
            Lab_SokFor(11).Text = pf(8)
            Lab_SokFor(12).Text = "Förälder"
            Lab_SokFor(13).Text = "Barn"
            Lab_SokFor(14).Text = pf(21)
            Lab_SokFor(15).Text = pf(21)

            Dim bf As Integer = lblLedtext(0).Width
            Dim bTFwidth As Integer = 200 * winSize

            SokTxtInmatning = New ClsTextboxInmatning(SokForalder)

            ' Text box b belongs to label b, so both are positioned together in the row loops
            ' below.
            For b = 0 To 11
                If b > 0 Then SokTxtInmatning.AddNewTextbox()
                SokTxtInmatning(b).Left = bf + 1
                SokTxtInmatning(b).Width = bTFwidth
                Text_SokFor(b) = SokTxtInmatning(b)
            Next

            Dim Pos As Integer = tStrip_SokForald.Height + 1
            Dim hf As Integer = Lab_SokFor(0).Height + 1

            Lab_SokFor(12).Top = Pos
            Lab_SokFor(14).Top = Pos
            Lab_SokFor(14).Left = bf + 1
            Lab_SokFor(14).Width = bTFwidth - 1

            Pos = Pos + hf

            For b = 0 To 5
                Lab_SokFor(b).Top = Pos
                Text_SokFor(b).Top = Pos
                Pos = Pos + hf
            Next

            ' A 2 px gap separates the two groups.
            Pos = Pos + 2

            Lab_SokFor(13).Top = Pos
            Lab_SokFor(15).Top = Pos
            Lab_SokFor(15).Left = bf + 1
            Lab_SokFor(15).Width = bTFwidth - 1

            Pos = Pos + hf

            For b = 6 To 11
                Lab_SokFor(b).Top = Pos
                Text_SokFor(b).Top = Pos
                Pos = Pos + hf
            Next

            SortListView = New ClsListView(SokForalder)
            SortListView(0).Name = "Sökresultat"
            SokForLViewResultat = SortListView(0)
            SokForLViewResultat.View = View.Details

            SokForalder.Show()
            ' The outer size is set after Show from the frame difference, leaving a client area
            ' Pos high and bf + bTFwidth wide.
            SokForalder.Height = Pos + SokForalder.Height - SokForalder.ClientRectangle.Height
            SokForalder.Width = bf + bTFwidth + SokForalder.Width - SokForalder.ClientRectangle.Width

            Dim xPos As Integer = AktuellPerson.Left + AktuellPerson.Width
            Pos = 0
            Dim i As Integer = 0
            hf = 0
            Form_Oppna(SokForalder, xPos, Pos, i, hf)

            ' The result list starts just right of the box column.
            SokForLViewResultat.Left = Text_SokFor(0).Left + Text_SokFor(0).Width
            SokForLViewResultat.Top = tStrip_SokForald.Height + 1
            SokForLViewResultat.Width = 2 * .ClientRectangle.Width
            SokForLViewResultat.Height = .ClientRectangle.Height - SokForLViewResultat.Top

            .FormBorderStyle = FormBorderStyle.FixedSingle

        End With

    End Sub

    ''' <summary>
    ''' Builds the godparent search window: a heading row, three captioned boxes, a full-width
    ''' subheading, then three more boxes.
    ''' </summary>
    Public Sub Ladda_SokFadder(ByVal MusKnapp As MouseButtons)

        On Error Resume Next

        If DBName = "" Then Exit Sub
        If pRuta(0).Tag Is Nothing Or pRuta(0).Tag Is "" Then Exit Sub

        If IsFormOpen(SokFadder) Then

            If MusKnapp = MouseButtons.Right Then
                SokFadder.Close()
            ElseIf MusKnapp = MouseButtons.Left Then
                SokFadder.Focus()
            End If

            Exit Sub

        End If

        SokFadder = New frmAllman
        SokFadder.MdiParent = MDIBranero


        With SokFadder
            .Icon = My.Resources.ResourceAna.sokFadder
            .Text = "Sökning Faddrar"
            .Name = "SokFadder"
            .Tag = "SokFadder"

            tStrip_SokFadder = Ladda_Sok_Knappar(SokFadder, tBtn_SokFadder, lbl_Antal_SokFadder, lbl_Tom_SokFadder)

            lblLedtext = New ClsLabelInmatning(SokFadder)

            Dim b As Integer
            ' Labels 0-5 caption boxes, 6 and 7 are headings in default colour, and 8 is a centred
            ' caption over the box column.
            For b = 0 To 8
                If b > 0 Then lblLedtext.AddNewLabel()
                Lab_SokFadd(b) = lblLedtext(b)

                If b = 6 Or b = 7 Then
                Else
                    Lab_SokFadd(b).BackColor = gFarg(0)
                End If

                If b = 8 Then
                    Lab_SokFadd(b).TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                End If

            Next

            Lab_SokFadd(0).Text = pf(0)
            Lab_SokFadd(1).Text = pf(3)
            Lab_SokFadd(2).Text = pf(4)
            Lab_SokFadd(3).Text = pf(5)
            Lab_SokFadd(4).Text = pf(7)
            Lab_SokFadd(5).Text = pf(8)
            Lab_SokFadd(6).Text = pf(18)
            Lab_SokFadd(7).Text = pf(19)
            Lab_SokFadd(8).Text = pf(21)

            ' Unlike the family and parent windows, the column width is read through
            ' Lab_SokFadd(0), which is the same label as lblLedtext(0).
            Dim bf As Integer = Lab_SokFadd(0).Width
            Dim bTFwidth As Integer = 200 * winSize

            SokTxtInmatning = New ClsTextboxInmatning(SokFadder)

            For b = 0 To 5
                If b > 0 Then SokTxtInmatning.AddNewTextbox()
                SokTxtInmatning(b).Left = bf + 1
                SokTxtInmatning(b).Width = bTFwidth
                Text_SokFadd(b) = SokTxtInmatning(b)
            Next

            Dim Pos As Integer = tStrip_SokFadder.Height + 1
            Dim hf As Integer = Lab_SokFadd(0).Height + 1

            Lab_SokFadd(6).Top = Pos
            Lab_SokFadd(8).Top = Pos
            Lab_SokFadd(8).Left = bf + 1
            Lab_SokFadd(8).Width = bTFwidth - 1

            ' The first box row starts one extra pixel below the heading row.
            Pos = Pos + hf + 1

            For b = 0 To 2
                Lab_SokFadd(b).Top = Pos
                Text_SokFadd(b).Top = Pos
                Pos = Pos + hf
            Next

            ' Label 7 takes a row of its own between boxes 2 and 3 and spans both columns, so the
            ' lower three boxes shift down one row.
            Lab_SokFadd(7).Top = Pos
            Pos = Pos + hf
            Lab_SokFadd(7).Width = bf + bTFwidth

            For b = 3 To 5
                Lab_SokFadd(b).Top = Pos
                Text_SokFadd(b).Top = Pos
                Pos = Pos + hf
            Next

            SortListView = New ClsListView(SokFadder)
            SortListView(0).Name = "Sökresultat"
            SokFaddLViewResultat = SortListView(0)
            SokFaddLViewResultat.View = View.Details

            SokFadder.Show()
            ' The client area is sized to Pos high and to the label plus box width.
            SokFadder.Height = Pos + SokFadder.Height - SokFadder.ClientRectangle.Height
            SokFadder.Width = bf + bTFwidth + SokFadder.Width - SokFadder.ClientRectangle.Width

            Dim xPos As Integer = AktuellPerson.Left + AktuellPerson.Width
            Pos = 0
            Dim i As Integer = 0
            hf = 0
            Form_Oppna(SokFadder, xPos, Pos, i, hf)

            SokFaddLViewResultat.Left = Text_SokFadd(0).Left + Text_SokFadd(0).Width
            SokFaddLViewResultat.Top = tStrip_SokFadder.Height + 1
            SokFaddLViewResultat.Width = 2 * .ClientRectangle.Width
            SokFaddLViewResultat.Height = .ClientRectangle.Height - SokFaddLViewResultat.Top

            .FormBorderStyle = FormBorderStyle.FixedSingle

        End With

    End Sub

    ''' <summary>
    ''' Builds the picture search window: a heading row and three captioned boxes for pf(0), picture
    ''' name and picture text.
    ''' </summary>
    Public Sub Ladda_SokBild(ByVal MusKnapp As MouseButtons)

        On Error Resume Next

        If DBName = "" Then Exit Sub
        If pRuta(0).Tag Is Nothing Or pRuta(0).Tag Is "" Then Exit Sub

        If IsFormOpen(SokBild) Then

            If MusKnapp = MouseButtons.Right Then
                SokBild.Close()
            ElseIf MusKnapp = MouseButtons.Left Then
                SokBild.Focus()
            End If

            Exit Sub

        End If

        SokBild = New frmAllman
        SokBild.MdiParent = MDIBranero


        With SokBild
            .Icon = My.Resources.ResourceAna.sokBild
            .Text = "Sökning Bilder"
            .Name = "SokBild"
            .Tag = "SokBild"

            tStrip_SokBild = Ladda_Sok_Knappar(SokBild, tBtn_SokBild, lbl_Antal_SokBild, lbl_Tom_SokBild)

            lblLedtext = New ClsLabelInmatning(SokBild)

            Dim b As Integer
            ' Label 3 is the "Bilder" heading in default colour and label 4 the centred caption
            ' over the box column.
            For b = 0 To 4
                If b > 0 Then lblLedtext.AddNewLabel()
                Lab_SokBild(b) = lblLedtext(b)

                If b = 3 Then
                Else
                    Lab_SokBild(b).BackColor = gFarg(0)
                End If

                If b = 4 Then
                    Lab_SokBild(b).TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                End If

            Next

            Lab_SokBild(0).Text = pf(0)
            Lab_SokBild(1).Text = "Bildnamn"
            Lab_SokBild(2).Text = "Bildtext"
            Lab_SokBild(3).Text = "Bilder"
            Lab_SokBild(4).Text = pf(21)

            Dim bf As Integer = Lab_SokBild(0).Width
            Dim bTFwidth As Integer = 200 * winSize

            SokTxtInmatning = New ClsTextboxInmatning(SokBild)

            For b = 0 To 2
                If b > 0 Then SokTxtInmatning.AddNewTextbox()
                SokTxtInmatning(b).Left = bf + 1
                SokTxtInmatning(b).Width = bTFwidth
                Text_SokBild(b) = SokTxtInmatning(b)
            Next

            Dim Pos As Integer = tStrip_SokBild.Height + 1
            Dim hf As Integer = Lab_SokBild(0).Height + 1

            Lab_SokBild(3).Top = Pos
            Lab_SokBild(4).Top = Pos
            Lab_SokBild(4).Left = bf + 1
            Lab_SokBild(4).Width = bTFwidth - 1

            ' The box rows start one extra pixel below the heading row.
            Pos = Pos + hf + 1

            For b = 0 To 2
                Lab_SokBild(b).Top = Pos
                Text_SokBild(b).Top = Pos
                Pos = Pos + hf
            Next

            SortListView = New ClsListView(SokBild)
            SortListView(0).Name = "Sökresultat"
            SokBildLViewResultat = SortListView(0)
            SokBildLViewResultat.View = View.Details

            SokBild.Show()
            ' The client area becomes Pos high and bf + bTFwidth wide.
            SokBild.Height = Pos + SokBild.Height - SokBild.ClientRectangle.Height
            SokBild.Width = bf + bTFwidth + SokBild.Width - SokBild.ClientRectangle.Width

            Dim xPos As Integer = AktuellPerson.Left + AktuellPerson.Width
            Pos = 0
            Dim i As Integer = 0
            hf = 0
            Form_Oppna(SokBild, xPos, Pos, i, hf)

            ' The result list starts just right of the box column.
            SokBildLViewResultat.Left = Text_SokBild(0).Left + Text_SokBild(0).Width
            SokBildLViewResultat.Top = tStrip_SokBild.Height + 1
            SokBildLViewResultat.Width = 2 * .ClientRectangle.Width
            SokBildLViewResultat.Height = .ClientRectangle.Height - SokBildLViewResultat.Top

            .FormBorderStyle = FormBorderStyle.FixedSingle

        End With

    End Sub

    ''' <summary>
    ''' Builds the search window SokXtabN for the X-table tbX(nr): boxes 0-4 for the person's
    ''' number, names, birth date and parish, then one for each of the table's own fields, each
    ''' row with search, sort and output boxes as OKSokXTab reads them. An empty tavla gives an
    ''' MDI child with a result list; any other tavla a modal dialog whose OK fills
    ''' SokXtabNListPnr for that chart. An open window is toggled as the other searches are.
    ''' </summary>
    Public Sub Ladda_SokXtabell(ByVal nr As Integer, ByVal f As Form, ByVal musKnapp As MouseButtons, ByVal tavla As String)

        On Error Resume Next

        If DBName = "" Or tbX(nr) = "" Then Exit Sub
        If pRuta(0).Tag Is Nothing Or pRuta(0).Tag Is "" Then Exit Sub
        ' With a chart name the window becomes a dialog, and f is closed before the open-window
        ' check.
        Dim modal As Boolean = (tavla <> "")
        If modal Then f.Close()

        If IsFormOpen(f) Then
            If MusKnapp = MouseButtons.Right Then
                f.Close()
            ElseIf MusKnapp = MouseButtons.Left Then
                ' Before focusing, SokXForm_kontroller gets the form and the same four arrays it
                ' gets after a fresh build.
                SokXForm_kontroller(f, Lab_SokX, Text_SokX, Text_SortX, Text_UtX)
                f.Focus()
            End If
            Exit Sub
        End If

        Dim b As Integer, pos As Integer
        ' The connection is only open while FältnamnTabell fills bf with field names and returns
        ' their count.
        Dim cn As New OleDb.OleDbConnection(ConnString(""))
        cn.Open()
        Dim bf(0) As String
        Dim antalFält As Integer = FältnamnTabell(DBName, tbX(nr), bf, cn)
        cn.Close()
        ' As in OKSokXTab, a table whose second field is not Ordning moves the boxes one step.
        If Left(bf(1), 7) <> "Ordning" Then pos = 1
        ' antText is the last row index. For example, 4 fields with Ordning second give pos 0 and
        ' rows 0-6; without Ordning pos is 1, row 0 is captioned bf(1) and rows 1-7 use
        ' namn(0)-namn(6).
        Dim antText As Integer = antalFält + 2 + pos
        Dim namn() As String = {pf(0), pf(3), pf(4), pf(5), pf(7)}
        ' namn gets antalFält + 3 entries: five person captions, then bf(2) to bf(antalFält - 1)
        ' in slots 5 onward.
        ReDim Preserve namn(antalFält + 2)
        For b = 5 To antalFält + 2
            namn(b) = bf(b - 3)
        Next
        ' lab needs antText + 7 slots because rows 5 and up use label b + 6 after the six heading
        ' labels 5-10; the three box arrays hold one box per row.
        Dim lab(antText + 6) As Label, sok(antText) As TextBox, sort(antText) As TextBox, ut(antText) As TextBox
        ' Only the first ten buttons are copied into tBtn_SokXTab.
        Dim knappar(10) As ToolStripButton
        Dim lv As ListView = Nothing

        Dim fx As New frmAllman
        ' f is ByVal, so the caller's variable still refers to the old form; the new one reaches
        ' the SokXtabN field only through the Select Case below.
        f = fx
        If Not modal Then f.MdiParent = MDIBranero
        f.Icon = My.Resources.ResourceAna.sok
        f.Name = "SokXTab" & nr
        f.Tag = f.Name
        ' OKSokXTab reads the table number from the first character after the first space.
        f.Text = "Sökning " & tbX(nr)
        If modal Then
            tStrip_SokXTab(nr) = Ladda_SokList_Knappar(f, knappar)
        Else
            tStrip_SokXTab(nr) = Ladda_Sok_Knappar(f, knappar, lbl_Antal_SokXTab(nr), lbl_Tom_SokXTab(nr))
        End If
        For b = 0 To 9
            tBtn_SokXTab(nr, b) = knappar(b)
        Next

        ' Labels 0-4 and 11 on head the boxes, 5-7 the three groups and 8-10 the columns.
        lblLedtext = New ClsLabelInmatning(f)
        For b = 0 To antText + 6
            If b > 0 Then lblLedtext.AddNewLabel()
            lab(b) = lblLedtext(b)
            lab(b).BackColor = gFarg(0)
        Next
        lab(5).Text = pf(18)
        lab(6).Text = pf(19)
        lab(7).Text = tbX(nr)
        For b = 8 To 10
            ' Columns 8-10 get captions pf(21), pf(22) and pf(23).
            lab(b).Text = pf(b + 13)
            lab(b).TextAlign = ContentAlignment.MiddleCenter
        Next

        ' x is the caption width, y the search box width and vSpac each narrow sort and output
        ' column. At winSize 1 the sort column starts at x + 140, output at x + 175 and the list
        ' at x + 210.
        Dim x As Integer = lab(0).Width, y As Integer = 140 * winSize, vSpac As Integer = 35 * winSize
        SokTxtInmatning = New ClsTextboxInmatning(f)
        ' The first box plus 3 * antText + 2 more gives 3 * (antText + 1) boxes: search boxes use
        ' 0 to antText, sort the next antText + 1 and output the rest.
        For b = 1 To 3 * antText + 2
            SokTxtInmatning.AddNewTextbox()
        Next
        Dim topp As Integer = tStrip_SokXTab(nr).Height + 1, hf As Integer = lab(0).Height + 1
        lab(8).Left = x + 1
        lab(8).Width = y - 1
        lab(9).Left = x + y
        lab(10).Left = x + y + vSpac
        For b = 8 To 10
            lab(b).Top = topp
            If b > 8 Then lab(b).Width = vSpac - 2
        Next
        topp += hf
        For b = 0 To antText
            ' Heading rows are inserted before rows 0, 3 and 5: pf(18), pf(19), then the table
            ' name, each spanning all three columns.
            If b = 0 Or b = 3 Or b = 5 Then
                With lab(If(b = 0, 5, If(b = 3, 6, 7)))
                    .Top = topp
                    .Width = x + y + 2 * vSpac
                End With
                topp += hf
            End If
            sok(b) = SokTxtInmatning(b)
            sort(b) = SokTxtInmatning(b + antText + 1)
            ut(b) = SokTxtInmatning(b + 2 * antText + 2)
            sok(b).Left = x
            sok(b).Width = y
            sort(b).Left = x + y
            ut(b).Left = x + y + vSpac
            sort(b).Width = vSpac
            ut(b).Width = vSpac
            sort(b).TextAlign = HorizontalAlignment.Center
            ut(b).TextAlign = HorizontalAlignment.Center
            With lab(If(b <= 4, b, b + 6))
                ' Only row 0 when pos is 1 takes bf(1); every other row takes namn shifted by pos.
                .Text = If(b < pos, bf(1), namn(b - pos))
                .Top = topp
            End With
            sok(b).Top = topp
            sort(b).Top = topp
            ut(b).Top = topp
            topp += hf
        Next

        If Not modal Then
            SortListView = New ClsListView(f)
            lv = SortListView(0)
            lv.Name = "Sökresultat"
        End If
        ' Only nr 1-9 store the new form, arrays and list; any other number leaves every field
        ' unchanged.
        Select Case nr
            Case 1 : SokXtab1 = fx : Lab_SokX1 = lab : Text_SokX1 = sok : Text_SortX1 = sort : Text_UtX1 = ut : SokXtab1LViewResultat = lv
            Case 2 : SokXtab2 = fx : Lab_SokX2 = lab : Text_SokX2 = sok : Text_SortX2 = sort : Text_UtX2 = ut : SokXtab2LViewResultat = lv
            Case 3 : SokXtab3 = fx : Lab_SokX3 = lab : Text_SokX3 = sok : Text_SortX3 = sort : Text_UtX3 = ut : SokXtab3LViewResultat = lv
            Case 4 : SokXtab4 = fx : Lab_SokX4 = lab : Text_SokX4 = sok : Text_SortX4 = sort : Text_UtX4 = ut : SokXtab4LViewResultat = lv
            Case 5 : SokXtab5 = fx : Lab_SokX5 = lab : Text_SokX5 = sok : Text_SortX5 = sort : Text_UtX5 = ut : SokXtab5LViewResultat = lv
            Case 6 : SokXtab6 = fx : Lab_SokX6 = lab : Text_SokX6 = sok : Text_SortX6 = sort : Text_UtX6 = ut : SokXtab6LViewResultat = lv
            Case 7 : SokXtab7 = fx : Lab_SokX7 = lab : Text_SokX7 = sok : Text_SortX7 = sort : Text_UtX7 = ut : SokXtab7LViewResultat = lv
            Case 8 : SokXtab8 = fx : Lab_SokX8 = lab : Text_SokX8 = sok : Text_SortX8 = sort : Text_UtX8 = ut : SokXtab8LViewResultat = lv
            Case 9 : SokXtab9 = fx : Lab_SokX9 = lab : Text_SokX9 = sok : Text_SortX9 = sort : Text_UtX9 = ut : SokXtab9LViewResultat = lv
        End Select
        SokXForm_kontroller(f, Lab_SokX, Text_SokX, Text_SortX, Text_UtX)

        If Not modal Then
            f.Show()
            ' As in the other windows, the client area is set to topp high and to the caption plus
            ' three box columns wide.
            f.Height = topp + f.Height - f.ClientRectangle.Height
            f.Width = x + y + 2 * vSpac + f.Width - f.ClientRectangle.Width
            Form_Oppna(f, AktuellPerson.Left + AktuellPerson.Width, 0, 0, 0)
            ' The list begins at the right edge of the output column.
            lv.Left = x + y + 2 * vSpac
            lv.Top = tStrip_SokXTab(nr).Height + 1
            lv.Width = 2 * f.ClientRectangle.Width
            lv.Height = f.ClientRectangle.Height - lv.Top
            f.FormBorderStyle = FormBorderStyle.FixedSingle
        Else
            ' The dialog is sized the same way but has no MDI parent and opens centred on screen.
            f.Height = topp + f.Height - f.ClientRectangle.Height
            f.Width = x + y + 2 * vSpac + f.Width - f.ClientRectangle.Width
            f.StartPosition = FormStartPosition.CenterScreen
            f.FormBorderStyle = FormBorderStyle.FixedSingle
            ' Returns when OK has filled the list and closed the dialog.
            f.ShowDialog()
        End If

    End Sub

End Module
