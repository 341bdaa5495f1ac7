' Builds chart data for the printout module: tables of descendants per generation read from the
' database, sorting-chart row offsets, an ancestor-line list written into a work table, and the
' chart settings window with its heading text. StamPers walks generation by generation, asking
' FamiljeNr, MakeNr and BarnNr for each person's families, partners and children, and fills the
' shared module arrays that the chart drawing reads. Any runtime error in these routines skips to
' the next statement.
Imports System.Data.OleDb

Partial Module ModUtskrift

    ' anger om tavla ska skirvas ut
    Public Function StamPers(ByVal pnIn As Long, ByVal antgen As Integer, ByVal cn As OleDbConnection,
                             Optional ByVal ingiftnr As Integer = 0) As Integer
        On Error Resume Next
        'På en rad anges personernas PN. därefter anges  2*antalet grupper+1
        'ptr anger antal personer utskrivna
        Dim PersbrIx As Integer = 0
        Dim ptr As Integer = 0
        Dim antal_fam As Integer
        Dim antalBarn As Integer
        Dim PNr, FNr, MNr As Long
        Dim fnVektor() As Long = New Long() {0}
        Dim bnVektor() As Long = New Long() {0}
        'deklarera en pekare till antalet generationer
        If antgen > 30 Then
            antgen = 30
        End If
        ' The second dimension is shared by all generations and only grows, so rows of smaller
        ' generations are padded with zero cells, which the PNr > 0 test later skips.
        ReDim genPers(antgen - 1, 0)
        ReDim genFam(antgen - 1, 0)
        ReDim genMake(antgen - 1, 0)
        ReDim genBarn(antgen - 1, 0)
        ReDim genPar(antgen - 1, 0)
        ReDim antPersPerGen(antgen - 1)
        Dim GrupRad As Integer
        Dim RadIx As Integer = -1

        ' Generation 0 holds only the starting person, with parent index 1 and a count of one.
        genPers(0, 0) = pnIn
        genPar(0, 0) = 1
        antPersPerGen(0) = 1
        GrupRad = 1
        For i = 1 To antgen - 1
            Dim BarnIx As Integer = 0
            ' The upper bound is read once when the loop starts, so children appended to
            ' generation i during this pass are not revisited until the next i.
            For j = 0 To UBound(genPers, 2)
                PNr = genPers(i - 1, j)
                ' Negative person numbers are treated as their absolute value.
                If PNr < 0 Then
                    PNr = -PNr
                End If
                ' om sökning ta bara föräldrar
                If sokRelBool AndAlso Not FullTavla AndAlso (j = 1 And PNr <> relPn(0) And PNr <> relPn(1)) Then
                    Continue For
                End If
                If PNr > 0 Then
                    fnVektor = New Long() {0}
                    ' här kan vi också få alla familjer som PNr har, genPer kan lagra barnet vid ATS om tidigare familj har annan medgrannare
                    antal_fam = FamiljeNr(PNr, fnVektor, cn)
                    For k = 0 To antal_fam - 1
                        FNr = fnVektor(k)
                        ' With ingiftnr 1 or 2, every family number is also appended in visit
                        ' order to familjer1 or familjer2, growing the array one slot at a time.
                        If ingiftnr = 1 Then
                            RadIx += 1
                            If UBound(familjer1) < RadIx Then
                                ReDim Preserve familjer1(RadIx)
                            End If
                            familjer1(RadIx) = FNr
                        ElseIf ingiftnr = 2 Then
                            RadIx += 1
                            If UBound(familjer2) < RadIx Then
                                ReDim Preserve familjer2(RadIx)
                            End If
                            familjer2(RadIx) = FNr
                        End If
                        MNr = MakeNr(FNr, PNr, cn)
                        If MNr > 0 Then
                            GrupRad += 1
                        End If
                        'lagra familjenr för utskrift av familjer+barn i relationstavlan
                        If UBound(genFam, 2) < j Then
                            ReDim Preserve genFam(antgen - 1, j)
                            ReDim Preserve genMake(antgen - 1, j)
                        End If
                        ' Each cell collects comma-terminated lists, so a person with families 12
                        ' and 15 gets "12,15," in genFam and the matching partner numbers in
                        ' genMake.
                        genFam(i - 1, j) = genFam(i - 1, j) & CStr(FNr) & ","
                        genMake(i - 1, j) = genMake(i - 1, j) & CStr(MNr) & ","
                        ' Index 0 of modExportImport.fnVektor is never written here; family
                        ' numbers start at index 1.
                        ptr += 1
                        ReDim Preserve modExportImport.fnVektor(ptr)
                        modExportImport.fnVektor(ptr) = FNr
                        bnVektor = New Long() {0}
                        antalBarn = BarnNr(FNr, bnVektor, cn, True)
                        'för varje föräldrar skrivs alla barn
                        If antalBarn > 0 Then
                            GrupRad += antalBarn
                        End If
                        For h = 0 To antalBarn - 1
                            ' The return value becomes the last generation index in which at least
                            ' one child was stored.
                            PersbrIx = i
                            ' All five arrays are widened together so that every generation keeps
                            ' the same column count.
                            If UBound(genPers, 2) < BarnIx Then
                                ReDim Preserve genPers(antgen - 1, BarnIx)
                                ReDim Preserve genFam(antgen - 1, BarnIx)
                                ReDim Preserve genMake(antgen - 1, BarnIx)
                                ReDim Preserve genBarn(antgen - 1, BarnIx)
                                ReDim Preserve genPar(antgen - 1, BarnIx)
                            End If
                            genPers(i, BarnIx) = bnVektor(h) 'lagra barnets PN
                            ' Stores the one-based column of the parent in the previous
                            ' generation, so a child of column 0 gets 1.
                            genPar(i, BarnIx) = j + 1      'lagra förfälder
                            'lagra barnets PN för utskrift av barn i relationstavlan
                            'om föregående var sista barnet ska barncellen vara vit
                            genBarn(i - 1, j) = genBarn(i - 1, j) & CStr(bnVektor(h)) & ","
                            BarnIx += 1
                            antPersPerGen(i) = BarnIx
                        Next

                        If UBound(genBarn, 2) < j Then ReDim Preserve genBarn(antgen - 1, j)
                        ' The semicolon closes each family's child list, even when it has no
                        ' children.
                        genBarn(i - 1, j) &= ";"
                    Next
                End If

                Application.DoEvents()
            Next
        Next
        ' Returns 0 when no descendants were found.
        Return PersbrIx
    End Function

    Public Sub Sortering_Starta()
        ' skapa tavla med formen som förälder
        On Error Resume Next

        ' Clears the sorting arrays before OKSortering fills m, lev_nr and rubSort.
        ReDim m(0)
        ReDim mm(0)
        ReDim rubSort(0)
        Dim lev_nr(0) As Integer

        antRaderITavla = 0
        AktTavla = "Sortering"
        Rubrik = txtSortRubrik.Text
        OKSortering(Sortering, m, lev_nr, rubSort)

        ReDim tLage(UBound(lev_nr, 1))
        tLage(0) = 0
        ' Each level starts after the rows of all earlier levels, four units per row; with lev_nr
        ' = {2, 3} this gives tLage = {0, 8}.
        For i As Integer = 1 To UBound(lev_nr, 1)
            tLage(i) = tLage(i - 1) + lev_nr(i - 1) * 4
        Next

        Tavla_Starta_CtrlOchAlt(True)
        Ppd = New PrintPreviewDialog
        InitializePrintPreviewDialog(Ppd)
    End Sub

    Public Sub AnlinjeEgen(ByVal musKanpp As MouseButtons)
        On Error Resume Next
        Dim btab As String = tb(10)
        ' Without a table name in tb(10) nothing is written.
        If btab = "" Then
            Exit Sub
        End If
        MDIBranero.Cursor = Cursors.WaitCursor

        Dim cn As New OleDbConnection(ConnString(""))

        cn.Open()
        Dim pn = CLng(pRuta(0).Tag)
        ' The table is emptied first, so it holds only the persons of this run.
        Call Data_TömTabell(btab, cn)
        Dim arrLista(0) As String
        ' arrLista receives the table's field names; only the first is used as the insert column.
        Dim ftyPekare As Long = FältnamnTabell(DBName, btab, arrLista, cn)
        Dim antalfalt As Integer = 20
        ReDim p_nr(1), f_nr(1)
        Dim mNr() As Long = New Long(1) {}
        ' AnPers fills p_nr with person numbers starting from the person whose number is in
        ' pRuta(0).Tag.
        Call AnPers(cn, "Anlinje", pn, antalfalt, p_nr, f_nr, mNr)

        Dim insStrang, insVärde As String
        insStrang = "INSERT INTO [" & btab & "](" & "[" & arrLista(0) & "]" & ")"
        insVärde = ""
        Dim ins1 As OleDbCommand
        ins1 = New OleDbCommand()
        ' Index 0 is not inserted, and zero or negative numbers are skipped, so each row holds one
        ' positive person number.
        For i = 1 To UBound(p_nr)
            If p_nr(i) = 0 Then
                Continue For
            End If
            If p_nr(i) > 0 Then
                insVärde = insStrang & " VALUES" & "(" & CStr(p_nr(i)) & ")"
                ins1 = New OleDbCommand(insVärde, cn)
                ins1.ExecuteNonQuery()
            End If

        Next
        cn.Close()
        MDIBranero.Cursor = Cursors.Default
    End Sub

    Public Sub Installningar_Tavla_Återställ(tavla As String, musKnapp As MouseButtons)
        On Error Resume Next
        Dim tavelRubrik As String = ""

        ' The button Tag alternates: an empty Tag loads default settings and sets it to "1"; the
        ' next call loads the saved settings and clears it, so repeated presses switch between the
        ' two.
        If InstallTavla.btnÅterställTtext.Tag = "" Then
            tavelRubrik = Installningar_Tavla_Default(tavla, Tavletext)
            InstallTavla.btnÅterställTtext.Tag = "1"
        Else
            tavelRubrik = Installningar_Tavla_Sparade(tavla, Tavletext)
            ' When nothing is saved, both heading and text are empty, and the defaults are used
            ' instead.
            If tavelRubrik = "" And Tavletext = "" Then
                tavelRubrik = Installningar_Tavla_Default(tavla, Tavletext)
            End If
            InstallTavla.btnÅterställTtext.Tag = ""
        End If
        InstallTavla.Rubrik.Text = tavelRubrik
        InstallTavla.Uppgifter.Text = Tavletext
    End Sub

    Public Sub Installningar_Tavla_Ladda(tavla As String, musKnapp As MouseButtons, Optional ByVal anropare As String = "")
        ' gemensam modul för att visa vad som kan väljas ut i utskriften av tavlan.
        ' I nuläget gäller detta utskrift av exploratris, binär-o decimalräknattavla, faddrar och minnestexter
        On Error Resume Next
        Dim l, t, w, h As Integer

        ' The settings window is only handled when skarp is set.
        If skarp = False Then Exit Sub

        ' A call from printing skips reuse of an open window and does not attach the new one to
        ' the MDI parent.
        If anropare = "Utskrift" Then
            ' låt bli valet av format
        ElseIf IsFormOpen(InstallTavla) And InStr(1, InstallTavla.Text, tavla, CompareMethod.Text) > 0 Then
            'befintlig Form sökes, finns den ska den användas,
            If musKnapp = System.Windows.Forms.MouseButtons.Right Then
                InstallTavla.Close()
                Exit Sub
            End If
            If musKnapp = System.Windows.Forms.MouseButtons.Left Then
                InstallTavla.Focus()
            End If
            Exit Sub
        Else
            ' An open window for another chart is closed before a new one is created.
            If IsFormOpen(InstallTavla) Then
                InstallTavla.Close()
            End If
        End If
        InstallTavla = New FrmInstallTavla
        ' finns Form ej skapas en ny, och visningssettet ändras till Visa minsta
        If anropare <> "Utskrift" Then
            InstallTavla.MdiParent = MDIBranero
        End If

        Dim frm As Form = InstallTavla
        Dim sparadRad As String = ""
        InstallTavla.Text = "Inställningar: " & tavla
        InstallTavla.Name = tavla
        InstallTavla.Tag = tavla

        tStrip = NewToolStrip(frm, "InställningarTavla_ToolStrip")
        tBtn = NewToolStripButton(tStrip, "InställningarTavla_OK", My.Resources.ResourceAna.jpgOK, "OK", False)
        InstallTavla.Show()

        Installningar_Tavla_Befolka(tavla)
        ' The window is placed to the right of AktuellPerson, and zero top, width and height are
        ' passed to Form_Oppna.
        l = AktuellPerson.Left + AktuellPerson.Width
        t = 0
        w = 0
        h = 0
        Form_Oppna(frm, l, t, w, h)

        If skarp Then
            sparadRad = Installningar_Tavla_Sparade(tavla, Tavletext)
        End If
        ' Defaults fill in when no saved heading or text exists.
        If Not skarp Or (sparadRad = "" And Tavletext = "") Then
            sparadRad = Installningar_Tavla_Default(tavla, Tavletext)
        End If
        InstallTavla.Rubrik.Text = sparadRad
        InstallTavla.Uppgifter.Text = Tavletext
        InstallTavla.TabContInstTavlor.Top = tStrip.Height + 1
        ' The height fits the toolbar, the tab control and the border, taken as the difference
        ' between Height and ClientSize.Height.
        InstallTavla.Height = InstallTavla.TabContInstTavlor.Top + InstallTavla.TabContInstTavlor.Height + InstallTavla.Height - InstallTavla.ClientSize.Height
    End Sub

End Module
