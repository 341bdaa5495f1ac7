' Maps the form that asks for help to a page name and opens that page in the program's web window;
' it also manages the display-order numbers on the Installning settings form and opens the
' reference-text and farm (Gård/Ort) input windows. The window routines share module-level forms
' and control arrays such as RefGardInmat, RefTextInmat, Text_Refgard and Text_Reftext. The blank
' loaders create these, and the routines after them read from and write to the same objects.
' Because of this, a Ladda_*_Blank call must run before anything touches the text boxes. Each
' routine uses On Error Resume Next, so a failing statement is skipped and execution continues on
' the next line.
Partial Module modFilhant


    ''' <summary>
    ''' A right click only closes the web window. Any other button chooses a page name and navigates
    ''' to fil &amp; "index.asp?sida=" &amp; dokumentid. For example, with f = Vigsel and localhelp
    ''' off, the address is HjalpFilWeb &amp; "index.asp?sida=vigsel.htm". When no branch matches,
    ''' the page parameter stays empty.
    ''' </summary>
    Public Sub VisaHjalp(ByVal f As Form, ByVal MusKnapp As MouseButtons, Optional ByVal anrop As String = "")
        On Error Resume Next

        If MusKnapp = MouseButtons.Right Then
            WebFönster.Close()
        Else
            Dim dokumentid As String
            Dim fil As String
            dokumentid = ""
            fHelp = New Form
            fHelp.CreateControl()

            fil = HjalpFilWeb
            ' The local help location replaces the web one whenever localhelp is set.
            If localhelp Then fil = HjalpFilLocal

            ' These three anrop values come before any form test, and they are passed on unchanged
            ' as the page name.
            If anrop = "Innehåll" Or anrop = "Index" Or anrop = "Sök" Then
                dokumentid = anrop
            ElseIf f Is AktuellPerson Or f Is AktuellPersonK Then
                dokumentid = "aktuellperson.htm"
            ElseIf f Is Inmatning Then
                dokumentid = "inmatningsform.htm"
            ElseIf f Is Vigsel Then
                dokumentid = "vigsel.htm"
            ElseIf f Is Notis Then
                dokumentid = "notiser.htm"
            ElseIf f Is LopText Then
                dokumentid = "text.htm"
            ElseIf f Is MemoText Then
                dokumentid = "text.htm"
            ElseIf f Is Fadder Then
                dokumentid = "faddrar.htm"
            ElseIf f Is Bilder Or f Is BildTab Then
                dokumentid = "bildhantering.htm"
            ElseIf f Is BildFonster Then
                dokumentid = "visabild.htm"
            ElseIf f Is KlicknDrop Then
                dokumentid = "datadirekt.htm"
            ElseIf f Is Import Then
                dokumentid = "ImportData.htm"
            ElseIf f Is Export Then
                dokumentid = "ExportData.htm"
            ElseIf f Is FrAnnan Then
                dokumentid = "HamtaFranAnnan.htm"
            ElseIf f Is ImportText Then
                dokumentid = "ImportText.htm"
            ElseIf f Is Relation Then
                Dim nr As Integer
                ' The label's Tag holds the mode number of the Relation form. If CInt fails on a
                ' non-numeric Tag, the error is skipped and nr keeps 0, which gives Underhall.htm.
                ' A number outside 0 to 12 leaves the page empty.
                nr = CInt(Relation.lblTextKontroll.Tag)
                If nr = 0 Then dokumentid = "Underhall.htm"
                If nr = 1 Then dokumentid = "TaBortPerson.htm"
                If nr = 2 Then dokumentid = "TaBortFamilj.htm"
                If nr = 3 Then dokumentid = "TaBortRelation.htm"
                If nr = 4 Then dokumentid = "SattaInRelation.htm"
                If nr = 5 Then dokumentid = "BytaPersFamNr.htm"
                If nr = 6 Then dokumentid = "BytaPersFamNr.htm"
                If nr = 7 Then dokumentid = "BytaKon.htm"
                If nr = 8 Then dokumentid = "BytaPlats.htm"
                If nr = 9 Then dokumentid = "Fosterbarn.htm"
                If nr = 10 Then dokumentid = "SokaRelation.htm"
                If nr = 11 Then dokumentid = "SlaSamman.htm"
                If nr = 12 Then dokumentid = "SlaSamman.htm"
            ElseIf f Is XTab1 Or f Is XTab2 Or f Is XTab3 Or f Is XTab4 Or f Is XTab5 Or f Is XTab6 Or f Is XTab7 Or f Is XTab8 Or f Is XTab9 Then
                dokumentid = "laggaTillTabell.htm"
            ElseIf f Is Sokning Or f Is SokningK Then
                dokumentid = "sokaperson.htm"
            ElseIf f Is Sortering Then
                dokumentid = "sorteraperson.htm"
            ElseIf f Is Statistik Then
                dokumentid = "statistik.htm"
            ElseIf f Is MultiSok Then
                dokumentid = "multisokning.htm"
            ElseIf f Is SokFamilj Then
                dokumentid = "valjafamilj.htm"
            ElseIf f Is SokVigsel Then
                dokumentid = "sokavigslar.htm"
            ElseIf f Is SokForalder Then
                dokumentid = "sokaforalder.htm"
            ElseIf f Is SokText Then
                dokumentid = "sokatext.htm"
            ElseIf f Is SokFadder Then
                dokumentid = "sokafaddrar.htm"
            ElseIf f Is SokBild Then
                dokumentid = "sokafaddrar.htm"
            ElseIf f Is SokXtab1 Or f Is SokXtab2 Or f Is SokXtab3 Or f Is SokXtab4 Or f Is SokXtab5 Or f Is SokXtab6 Or f Is SokXtab7 Or f Is SokXtab8 Or f Is SokXtab9 Then
                ' The same search form gets a different page depending on whether it is shown
                ' inside the MDI parent or as a separate window.
                If f.IsMdiChild Then
                    dokumentid = "sokaXtabell.htm"
                Else
                    dokumentid = "TillagdaTabeller.htm"
                End If
            ElseIf f Is Htmlspec Then
                dokumentid = "sparahtml.htm"
            ElseIf f Is FriText Then
                dokumentid = "visabild.htm"
            ElseIf f Is Referens Or f Is RefText Or f Is ReferensInmat Or f Is RefTextInmat Then
                dokumentid = "referenser.htm"
            ElseIf f Is WebFönster Then
                dokumentid = "webbhantering.htm"
            ElseIf f Is RefWeb Or f Is RefWebInmat Or f Is RefWebWindow Then
                dokumentid = "referenser.htm"
            ElseIf f Is PersWebBild Or f Is PersWebTabell Then
                dokumentid = "webbhantering.htm"
            ElseIf f Is RefGard Then
                dokumentid = "hembygd.htm"
            ElseIf f Is RefGardInmat Then
                dokumentid = "hembygdinmat.htm"
            ElseIf f Is AttlingKarta Or f Is AnKarta Then
                dokumentid = "slaktkartor.htm"
            ElseIf f Is Forsamling Then
                dokumentid = "forsamlingar.htm"
            ElseIf f Is WebAdress Then
                dokumentid = "forsamlingar.htm"
            ElseIf f Is Kalender Then
                dokumentid = "evighetskalender.htm"
            ElseIf f Is Fornamn Then
                dokumentid = "dopnamn.htm"
            ElseIf f Is UnderHTabell Or f Is DataBasInfo Then
                dokumentid = "underhall.htm"
            ElseIf f Is UnderHFalt Then
                dokumentid = "underhTabell.htm"
            ElseIf f Is AnaGridFors Then
                dokumentid = "forsamlingar.htm"
            ElseIf f Is AnaGrid Then
                dokumentid = "underhTabell.htm"
            ElseIf f Is Generell Or f Is Faltlangd Or f Is Faltnamn Or f Is Faltsattin Or f Is Falttabort Then
                dokumentid = "underhTabell.htm"
            ElseIf f Is InstallTavla Then
                ' These two settings forms need anrop to name the active tab page. Any other anrop
                ' leaves the page empty.
                If anrop = "tabpage1" Then dokumentid = "InstTavAllm.htm"
                If anrop = "tabpage2" Then dokumentid = "InstTavText.htm"
                If anrop = "tabpage3" Then dokumentid = "InstTavUtsk.htm"
            ElseIf f Is Installning Then
                If anrop = "tabpage1" Then dokumentid = "FontOchFarg.htm"
                If anrop = "tabpage2" Then dokumentid = "KnappRad.htm"
                If anrop = "tabpage3" Then dokumentid = "InstallningInmatning.htm"
            ElseIf f Is MDIBranero Then
                dokumentid = "OmBraneroPro.htm"
            ElseIf f Is Ppd Then
                dokumentid = "Utskrifter.htm"
            End If

            ' The web window has to be loaded first, because the navigation on the next step goes
            ' through WebFönsterBrowser.
            Ladda_WebFönster("", MusKnapp)

            WebFönsterBrowser.Navigate(fil & "index.asp?sida=" & dokumentid)
        End If
    End Sub


    ''' <summary>
    ''' Restores the default display order. Boxes 0, 3, 4, 5 and 7 get positions 1 to 5 and all
    ''' other boxes are cleared. Then the default value visningDefault is saved under
    ''' Program/visning. The Integer values are turned into text when they are assigned to Text.
    ''' </summary>
    Public Sub VisningAterstall()
        On Error Resume Next
        Installning.txtInmat0.Text = 1
        Installning.txtInmat3.Text = 2
        Installning.txtInmat4.Text = 3
        Installning.txtInmat5.Text = 4
        Installning.txtInmat7.Text = 5

        Installning.txtInmat1.Text = ""
        Installning.txtInmat2.Text = ""
        Installning.txtInmat6.Text = ""
        Installning.txtInmat8.Text = ""
        Installning.txtInmat9.Text = ""
        Installning.txtInmat10.Text = ""
        Installning.txtInmat11.Text = ""
        Installning.txtInmat12.Text = ""
        Installning.txtInmat13.Text = ""
        Installning.txtInmat14.Text = ""
        Installning.txtInmat15.Text = ""
        Installning.txtInmat16.Text = ""
        Installning.txtInmat17.Text = ""

        Spara_Inst("Program", "visning", visningDefault, "")
    End Sub

    ''' <summary>
    ''' FältNr is the index of the box the user changed, and FältText is its new number. Every other
    ''' box whose position is at least that number moves up by one, which frees the slot for the
    ''' changed box. Example: boxes 0, 3 and 4 hold 1, 2 and 3, and box 7 is set to 2. Box 3 becomes
    ''' 3, box 4 becomes 4, and box 0 keeps 1.
    ''' </summary>
    Public Sub VisningsOrdning(ByVal FältNr As Integer, ByVal FältText As String)
        On Error Resume Next
        Dim i, nr As Integer
        Dim visNr As Integer
        ' Val returns 0 for text that is not numeric. With visNr = 0, every box that has a
        ' positive position is shifted up.
        visNr = CInt(Val(FältText))
        ' The 18-slot array (indexes 0 to 17) mirrors the settings controls so the loop can reach
        ' them by index.
        Dim txtInmatning(17) As TextBox
        txtInmatning(0) = Installning.txtInmat0
        txtInmatning(1) = Installning.txtInmat1
        txtInmatning(2) = Installning.txtInmat2
        txtInmatning(3) = Installning.txtInmat3
        txtInmatning(4) = Installning.txtInmat4
        txtInmatning(5) = Installning.txtInmat5
        txtInmatning(6) = Installning.txtInmat6
        txtInmatning(7) = Installning.txtInmat7
        txtInmatning(8) = Installning.txtInmat8
        txtInmatning(9) = Installning.txtInmat9
        txtInmatning(10) = Installning.txtInmat10
        txtInmatning(11) = Installning.txtInmat11
        txtInmatning(12) = Installning.txtInmat12
        txtInmatning(13) = Installning.txtInmat13
        txtInmatning(14) = Installning.txtInmat14
        txtInmatning(15) = Installning.txtInmat15
        txtInmatning(16) = Installning.txtInmat16
        txtInmatning(17) = Installning.txtInmat17

        'den ändrade ändras till förlorare
        'den som var förlorare ökas med ett
        For i = 0 To 17
            If FältNr <> i Then
                nr = CInt(Val(txtInmatning(i).Text))
                ' Empty or zero boxes have no position, so they are never renumbered.
                If nr > 0 And visNr <= nr Then
                    txtInmatning(i).Text = nr + 1
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' If the reference-text window is already open with a caption built from tb(13) and this
    ''' heading, the click acts as a toggle. Right closes the window, left focuses it, and any other
    ''' button does nothing. In every other case a fresh window is built and filled.
    ''' </summary>
    Public Sub MinnesAnt_Visa(ByVal rubrik As String, ByVal MusKnapp As MouseButtons)
        On Error Resume Next
        ' The heading is cleaned before the comparison, so the caption test and the data lookup
        ' both use the cleaned form.
        rubrik = Rensa_Et(rubrik)

        If IsFormOpen(RefTextInmat) AndAlso RefTextInmat.Text = tb(13) & ": " & rubrik Then
            If MusKnapp = MouseButtons.Right Then
                RefTextInmat.Close()
            ElseIf MusKnapp = MouseButtons.Left Then
                RefTextInmat.Focus()
            End If
        Else
            Ladda_RefTextText_Blank(MusKnapp)
            Text_Reftext(0).Text = rubrik
            ' The body text is fetched by heading through Referens_Data_Enst. The combo box is
            ' then set to the same heading.
            Text_Reftext(1).Text = Referens_Data_Enst(tb(13), rubrik)
            cmbRefText.Text = rubrik
        End If
    End Sub

    ''' <summary>
    ''' Same toggle as the text window, but an open window counts as a match only when both its Gård
    ''' and Ort boxes equal the arguments.
    ''' </summary>
    Public Sub Ladda_RefGardText(ByVal gard As String, ByVal ort As String, ByVal musKnapp As MouseButtons)
        On Error Resume Next
        If IsFormOpen(RefGardInmat) AndAlso gard = Text_Refgard(0).Text AndAlso ort = Text_Refgard(1).Text Then
            If musKnapp = MouseButtons.Right Then
                RefGardInmat.Close()
            ElseIf musKnapp = MouseButtons.Left Then
                RefGardInmat.Focus()
            End If
        Else
            Dim nn As Form = Ladda_RefGardText_Blank(musKnapp)

            ' Data is loaded only when both keys are non-empty. Otherwise the window stays blank
            ' for new input.
            If gard <> "" And ort <> "" Then
                Referens_DataVisa(RefGardInmat, gard, ort)
                Referens_Data(nn, tb(17), cmbRefGard, "")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Any open farm input window is closed and replaced by a new frmAllman child of MDIBranero.
    ''' The new window is stored in RefGardInmat and also returned, so the caller and the other
    ''' routines work on the same form.
    ''' </summary>
    Public Function Ladda_RefGardText_Blank(ByVal MusKnapp As MouseButtons) As Form
        On Error Resume Next
        If IsFormOpen(RefGardInmat) Then RefGardInmat.Close()
        RefGardInmat = New frmAllman
        RefGardInmat.MdiParent = MDIBranero

        With RefGardInmat
            .Name = tb(17) & "Inmat"
            .Tag = tb(17) & "Inmat"
            .Text = RefGard.Text
            .Icon = My.Resources.ResourceAna.Gard

            Ladda_Referens_Knappar(RefGardInmat)

            'Label, gård och ort
            Dim labelHojd As Integer = tStrip_Referens.Height
            For i = 0 To 1
                If i = 0 Then
                    ' The first pass creates the label collection bound to this form. Later passes
                    ' add to that collection, and the indexer returns each label.
                    lblLedtext = New ClsLabelInmatning(RefGardInmat)
                Else
                    lblLedtext.AddNewLabel()
                End If
                lblLedtext(i).BackColor = gFarg(0)
                Lab_Refgard(i) = lblLedtext(i)
                Lab_Refgard(i).Left = 0
                Lab_Refgard(i).Top = labelHojd
                labelHojd = labelHojd + Lab_Refgard(0).Height + 1
            Next

            'Textbox, Gård, Ort och Text
            For i = 0 To 2
                If i = 0 Then
                    ' Three text boxes are made in the same way: 0 for Gård, 1 for Ort and 2 for
                    ' the free text.
                    txtInmatning = New ClsTextboxInmatning(RefGardInmat)
                Else
                    txtInmatning.AddNewTextbox()
                End If
                Text_Refgard(i) = txtInmatning(i)
            Next
            Text_Refgard(0).Left = Lab_Refgard(0).Width + 1
            Text_Refgard(0).Top = Lab_Refgard(0).Top
            Text_Refgard(1).Left = Lab_Refgard(1).Width + 1
            ' This box is placed 2 pixels below label 0, measured from label 0 and not from label
            ' 1.
            Text_Refgard(1).Top = Lab_Refgard(0).Top + Lab_Refgard(0).Height + 2
            Text_Refgard(2).Left = 0
            Text_Refgard(2).Top = Lab_Refgard(1).Top + Lab_Refgard(1).Height + 4
            Text_Refgard(2).Multiline = True
            Text_Refgard(2).ScrollBars = ScrollBars.Vertical
            ' RefGardText refers to the same multiline box, so code that reads RefGardText sees
            ' this control.
            RefGardText = Text_Refgard(2)

            'Rubriker
            Lab_Refgard(0).Text = "Gård"
            Lab_Refgard(1).Text = "Ort"

            .Show()
            ' The window opens to the right of AktuellPerson, at the top, as a square whose sides
            ' are FormDefaultVidd.
            Dim PosLeft As Integer = AktuellPerson.Left + AktuellPerson.Width
            Dim PosTop As Integer = 0
            Dim PosWidth As Integer = FormDefaultVidd
            Dim PosHeight As Integer = PosWidth
            Form_Oppna(RefGardInmat, PosLeft, PosTop, PosWidth, PosHeight)
            Resize_Referens(RefGardInmat)
        End With
        Return RefGardInmat
    End Function

    Private Sub RefOrt_Text(ByVal musknapp As MouseButtons)
        On Error Resume Next
        'hitta text för vad som föreslagits för ort på textbox för ort
        If cmbRefGardLista.Text = "Alla" Then
            MsgBox("Välj en församling", MsgBoxStyle.Information, "Församling")
        ElseIf cmbRefGardLista.Text <> "Alla" And tb(18) <> "" Then
            Dim rubrik As String
            Dim text As String
            rubrik = cmbRefGardLista.Text
            text = Referens_Data_Enst(tb(18), rubrik)
            ' The input box opens with the stored text of the selected entry. The entry is kept in
            ' the label's Tag so it can be retrieved after the caption text has been changed.
            Ladda_InmatBox_Blank(tb(18), musknapp, True)
            InmatBox.Text = "Text: Församling"
            lblInmatBox(0).Text = "Inmatning text: " & rubrik
            lblInmatBox(0).Tag = cmbRefGardLista.Text
            txtInmatBox(0).Text = text
        End If
    End Sub

    ''' <summary>
    ''' A right click opens the image-list editor. A left click reads field 2 for the current
    ''' Gård/Ort into bilder and shows the images.
    ''' </summary>
    Private Sub RefGard_BildHant(ByVal musknapp As MouseButtons)
        On Error Resume Next
        If musknapp = MouseButtons.Right Then
            Ladda_InmatBox_Bilder(tb(17), musknapp, True)
        ElseIf musknapp = MouseButtons.Left Then
            Dim bnamn As String = Text_Refgard(0).Text
            Dim text As String = Text_Refgard(1).Text
            Dim bilder(0) As String
            Dim i As Integer = 0
            RefGard_BildHant_Bilder(bnamn, text, 2, bilder)
            'ladda bilder BildFönster
            For i = 0 To UBound(bilder)
                If bilder(i) <> "" Then
                    ' The image window is opened, and its combo box cleared, only when entry 0 is
                    ' non-empty. Each non-empty entry is then added to the combo box.
                    If i = 0 Then
                        Ladda_BildFonster_Blank(musknapp)
                        BildFonster_Bild("", bilder(0))
                        BildFonster.Text = Text_Refgard(0).Text
                        bildCombo.Items.Clear()
                    End If
                    bildCombo.Items.Add(bilder(i))
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Works like RefGard_BildHant but for field 3. The first address is loaded into the browser,
    ''' and each non-empty address goes into the combo box.
    ''' </summary>
    Private Sub RefGard_Webben(ByVal musknapp As MouseButtons)
        On Error Resume Next
        If musknapp = MouseButtons.Right Then
            Ladda_InmatBox_Webben(tb(17), musknapp, True)
        ElseIf musknapp = MouseButtons.Left Then
            Dim wnamn As String = Text_Refgard(0).Text
            Dim text As String = Text_Refgard(1).Text
            Dim webbar(0) As String
            Dim i As Integer = 0
            RefGard_BildHant_Bilder(wnamn, text, 3, webbar)
            For i = 0 To UBound(webbar)
                If webbar(i) <> "" Then
                    If i = 0 Then
                        Ladda_PersWeb_Blank(musknapp)
                        PersWebCombo.Items.Clear()
                        PersWebCombo.Text = webbar(0)
                        PersWebBild.Text = Text_Refgard(0).Text
                        Navigare(PersWebBrowser, webbar(0), False)
                    End If
                    PersWebCombo.Items.Add(webbar(i))
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Splits the stored field fnr for this farm into lines, one per array entry. Each line is
    ''' trimmed and loses one trailing comma. Example: "a.jpg," &amp; vbNewLine &amp; "b.jpg" gives
    ''' a.jpg and b.jpg. When the field is empty, the array is left untouched.
    ''' </summary>
    Public Sub RefGard_BildHant_Bilder(ByVal gård As String, ByVal ort As String _
               , ByVal fnr As Integer, ByRef bilder() As String)
        On Error Resume Next
        Dim texten As String
        texten = Referens_Data_ID1_ID2(tb(17), gård, ort, fnr)
        Dim text As String = ""
        Dim ff As Integer = 0
        Dim oo As Integer = -1
        If texten <> "" Then
            While texten <> ""
                ' The newline is two characters long, so the rest of the text starts at ff + 2.
                ff = InStr(1, texten, vbNewLine, CompareMethod.Text)
                If ff = 0 Then
                    text = Trim(texten)
                    texten = ""
                Else
                    text = Trim(Left(texten, ff - 1))
                    ' Trim removes only spaces. A blank line therefore survives as a leading
                    ' newline and yields an empty entry on the next pass, and callers skip such
                    ' entries.
                    texten = Trim(Mid(texten, ff + 2))
                End If
                If Right(text, 1) = "," Then
                    text = Left(text, Len(text) - 1)
                End If
                oo = oo + 1
                ' The array grows only when it is full. A caller that passes a one-slot array gets
                ' its slot 0 overwritten first.
                If UBound(bilder) < oo Then ReDim Preserve bilder(oo)
                bilder(oo) = text
            End While
        End If
    End Sub

    ''' <summary>
    ''' Finds the first added table (1 to 9) whose name contains "hemman", ignoring case. It then
    ''' runs that table's search for the current farm, with its own sort order and output columns.
    ''' If no name matches, rubrik stays empty and nothing is done.
    ''' </summary>
    Private Sub RefGard_Agare()

        On Error Resume Next
        Dim i As Integer = 0
        Dim rubrik As String = ""
        Dim labb As Form = Nothing
        For i = 1 To 9
            If InStr(1, tbX(i), "hemman", CompareMethod.Text) > 0 Then
                rubrik = tbX(i)
                Exit For
            End If
        Next

        If rubrik <> "" Then
            ' i still holds the matching table index because the loop exited early. The same index
            ' picks both the form to load and the form to run.
            Select Case i
                Case 1
                    labb = SokXtab1
                Case 2
                    labb = SokXtab2
                Case 3
                    labb = SokXtab3
                Case 4
                    labb = SokXtab4
                Case 5
                    labb = SokXtab5
                Case 6
                    labb = SokXtab6
                Case 7
                    labb = SokXtab7
                Case 8
                    labb = SokXtab8
                Case 9
                    labb = SokXtab9
            End Select
            Ladda_SokXtabell(i, labb, MouseButtons.Left, "")
            ' The form is cleared after loading, so the values set below are the only criteria.
            Form_Rensa(labb, MouseButtons.Right)
            'sätt in sökvärden
            Text_SokX(5).Text = Text_Refgard(1).Text
            Text_SokX(6).Text = Text_Refgard(0).Text
            'sätt in sorteringsvärden
            Text_SortX(8).Text = 1
            'sätt in utskriftsvärden
            Text_UtX(8).Text = 1
            Text_UtX(0).Text = 2
            Text_UtX(1).Text = 3
            Text_UtX(2).Text = 4
            Text_UtX(3).Text = 5
            Text_UtX(4).Text = 6
            Select Case i
                Case 1
                    OKSokXTab(SokXtab1)
                Case 2
                    OKSokXTab(SokXtab2)
                Case 3
                    OKSokXTab(SokXtab3)
                Case 4
                    OKSokXTab(SokXtab4)
                Case 5
                    OKSokXTab(SokXtab5)
                Case 6
                    OKSokXTab(SokXtab6)
                Case 7
                    OKSokXTab(SokXtab7)
                Case 8
                    OKSokXTab(SokXtab8)
                Case 9
                    OKSokXTab(SokXtab9)
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Searches persons for the current farm, using either the birth fields ("födda") or the death
    ''' fields ("döda"). Any other typ runs the search on the cleared form with nothing filled in.
    ''' </summary>
    Private Sub RefGard_Sokning(ByVal typ As String)
        On Error Resume Next
        Ladda_Sok(Sokning, MouseButtons.Left)
        Form_Rensa(Sokning, MouseButtons.Right)
        If typ = "födda" Then
            Text_Sok(7).Text = Text_Refgard(1).Text
            ' The farm name gets % on both sides, so Berg becomes %Berg%.
            Text_Sok(8).Text = "%" & Text_Refgard(0).Text & "%"
            Text_Sort(5).Text = 1
            Text_Ut(0).Text = 1
            Text_Ut(3).Text = 2
            Text_Ut(4).Text = 3
            Text_Ut(5).Text = 4
            Text_Ut(7).Text = 5
            Text_Ut(8).Text = 6
        ElseIf typ = "döda" Then
            Text_Sok(13).Text = Text_Refgard(1).Text
            Text_Sok(14).Text = "%" & Text_Refgard(0).Text & "%"
            Text_Sort(11).Text = 1
            Text_Ut(0).Text = 1
            Text_Ut(3).Text = 2
            Text_Ut(4).Text = 3
            Text_Ut(11).Text = 4
            Text_Ut(13).Text = 5
            Text_Ut(14).Text = 6
        End If
        OKSokning(Sokning)
    End Sub


    ''' <summary>
    ''' The toggle matches on the heading in text box 0. A new window is filled only when a heading
    ''' is given.
    ''' </summary>
    Public Sub Ladda_RefTextText(ByVal rubrikIn As String, ByVal musKnapp As MouseButtons)
        On Error Resume Next
        If IsFormOpen(RefTextInmat) AndAlso rubrikIn = Text_Reftext(0).Text Then
            If musKnapp = MouseButtons.Right Then
                RefTextInmat.Close()
            ElseIf musKnapp = MouseButtons.Left Then
                RefTextInmat.Focus()
            End If
        Else
            Dim nn As Form = Ladda_RefTextText_Blank(musKnapp)
            If rubrikIn <> "" Then
                Referens_DataVisa(RefTextInmat, rubrikIn, "")
                Referens_Data(nn, tb(13), cmbRefText, "")
            End If
        End If
    End Sub

End Module
