' Routes the OK action of the program's dialog forms to the routine that saves or applies each
' one. The file also holds several of those routines: entering a new person and linking them into
' family and child tables, attaching a child to a family, acting on the relation dialog's numeric
' action code, saving godparent and marriage entries, and loading addresses into the embedded
' browsers. The data routines open an OleDb connection from ConnString(""), pass it to helper
' routines and close it at the end. They read module-level state that earlier UI steps must set:
' the Tag values of the person and marriage boxes, and the sättIn and Barn selection variables.
' Every routine runs under On Error Resume Next, so a failing statement is skipped and execution
' continues.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb

Partial Module modFilhant

    ''' <summary>
    ''' Loads an address into the given browser. Image-viewer links on the archive site and
    ''' addresses ending in pdf go to HyperJump instead and never reach the browser control.
    ''' </summary>
    Public Sub Navigare(wBrowser As WebBrowser, wAdress As String, Optional laddaOm As Boolean = False)

        On Error Resume Next
        If InStr(1, wAdress, "sok.riksarkivet.se/bildvisning", CompareMethod.Text) > 0 Then
            HyperJump(wAdress)
            Exit Sub
        End If
        If Right(wAdress, 3) = "pdf" Then
            HyperJump(wAdress)
            Exit Sub
        End If

        wBrowser.ScriptErrorsSuppressed = True
        If laddaOm Then
            ' When laddaOm is true, rundll32 runs the Internet Options command as a separate
            ' process. Process.Start does not wait for it, so navigation begins at once.
            Process.Start("rundll32.exe", "InetCpl.cpl,ClearMyTracksByProcess 8")
        End If
        ' Only the main web window's back and forward buttons are changed. They are re-enabled on
        ' every navigation and disabled again for the help-page address.
        If wBrowser Is WebFönsterBrowser Then
            'Ta bort om träffbild
            tBtnBakåt.Enabled = True
            tBtnFramåt.Enabled = True
            If InStr(1, wAdress, "branero/branerohelp 9", CompareMethod.Text) <> 0 Then
                tBtnBakåt.Enabled = False
                tBtnFramåt.Enabled = False
            End If
        End If
        wBrowser.Navigate(wAdress)
        wBrowser.ScriptErrorsSuppressed = True
    End Sub
    ''' <summary>
    ''' Finds the text box that belongs to the given note form. A left click copies its text to the
    ''' clipboard; a right click appends the clipboard text to it.
    ''' </summary>
    Private Sub CopyText(f As Form, MusKnapp As MouseButtons)

        On Error Resume Next
        Dim Text As TextBox = Nothing
        Dim urklipp As String = ""
        If f Is LopText Then
            Text = LopTextText
        ElseIf f Is MemoText Then
            Text = MemoTextText
        ElseIf f Is Vigsel Then
            Text = VigTextText
        ElseIf f Is FriText Then
            Text = FriTextText
        ElseIf f Is ReferensInmat Then
            Text = ReferensText
        ElseIf f Is RefTextInmat Then
            Text = RefTextText
        End If

        If MusKnapp = MouseButtons.Left Then
            'Kopiera från text-fält
            My.Computer.Clipboard.Clear()
            Clipboard.SetText(Text.Text)
        ElseIf MusKnapp = MouseButtons.Right Then
            'Kopiera till text-fält
            urklipp = Clipboard.GetText
            If urklipp <> "" Then
                ' A line break is added only between existing text and the pasted block, so an
                ' empty box gets no leading blank line.
                If Text.Text <> "" Then Text.Text &= vbCrLf
                Text.Text &= Clipboard.GetText
            End If

            ' The clipboard is emptied after a right-click paste. A second right click then finds
            ' urklipp empty and adds nothing.
            My.Computer.Clipboard.Clear()
        End If

    End Sub
    ''' <summary>
    ''' Dispatches on the identity of the form object. Each branch compares f with a specific form
    ''' instance using Is, and only the first matching branch runs.
    ''' </summary>
    Public Sub OKForm(f As Form, MusKnapp As MouseButtons)

        On Error Resume Next

        f.Focus()

        ' The four note-style forms share one connection, opened here and closed after their
        ' branch. The other branches open no connection in this routine.
        If f Is LopText Or f Is MemoText Or _
        f Is Notis Or f Is SkapaXTabell Then
            Dim cn1 As New OleDbConnection(ConnString(""))
            cn1.Open()

            If f Is SkapaXTabell Then
                SkapaTabell_X(DBName, Text_skapaX(0).Text, Text_skapaX(0).Tag, cn1)
            ElseIf f Is Notis Then
                ' Cleared first: OKNotis closes the window, and its LostFocus would save again.
                sparaNotiser = False
                OKNotis(f, cn1)
            Else
                OKAnteckningar(f, cn1)
                ' Unlike sparaNotiser, these save-pending flags are cleared only after
                ' OKAnteckningar returns.
                If f Is LopText Then
                    sparaLopText = False
                ElseIf f Is MemoText Then
                    sparaMemoText = False
                End If

            End If
            cn1.Close()
        ElseIf f Is Inmatning Then
            OKInmatning(f, MusKnapp)
            sparaInmatning = False
        ElseIf f Is Vigsel Then
            OKVigsel(f)
            sparaVigsel = False
        ElseIf f Is Faltnamn Then
            FaltNamnAndring(Lab_fNamn(3).Text, Lab_fNamn(4).Text, Text_fNamn(0).Text)

        ElseIf f Is Faltsattin Then
            FaltSattInFalt(Lab_inFalt(2).Text, Text_inFalt(0).Text, 0)
        ElseIf f Is Falttabort Then
            FaltTabortfalt(Lab_utFalt(2).Text, Lab_utFalt(3).Text)
        ElseIf f Is Faltlangd Then
            FaltLangdAndring()

        ElseIf f Is Generell Then
            FaltGenerellAndring()
            Exit Sub
        ElseIf f Is DataBasInfo Then
            DatabasInfo_Spara(f)

        ElseIf f Is WebAdress Then
            ForsWebadress_Spara(f)

        ElseIf f Is WebFönster Then
            WebAdressAddera(cmbWebFönster.Text)
        ElseIf f Is PersWebBild Then
            Navigare(PersWebBrowser, PersWebCombo.Text, False)

        ElseIf f Is RefWebWindow Then
            Navigare(WebWindowBrowser, cmbRefWeb.Text, False)
            RefWebWindow.Text = cmbRefWeb.Text

        ElseIf f Is Installning Then
            Installning_Prog_OK(MusKnapp)

        ElseIf f Is InstallTavla Then
            ' The caption must contain a colon followed by one space, and the text after them is
            ' passed on. Example: for "Tavla: 3", pos is 6, so Mid starts at 8 and the suffix is
            ' "3". A caption without a colon does nothing.
            Dim pos As Integer = InStr(1, f.Text, ":", CompareMethod.Text)
            Dim suffix As String
            If pos > 0 Then
                suffix = Mid(f.Text, pos + 2)
                Installningar_Tavla_OK(suffix, MusKnapp)
            End If

        ElseIf f Is Export Or f Is Import _
        Or f Is FrAnnan Or f Is ImportText Then
            ' Each of the four forms is tested separately, so only the handler of the matching
            ' form runs.
            If f Is Export Then Export_OK()
            If f Is Import Then Import_OK()
            If f Is FrAnnan Then FranAnnanBas_OK()
            If f Is ImportText Then ImportText_OK()

        ElseIf f Is Htmlspec Then
            OK_Html(f, MusKnapp)

        ElseIf f Is Forsamling Then
            ForsLista(f)

        ElseIf f Is Fornamn Then
            NmnOKFornamn(f)

        ElseIf f Is Kalender Then
            KalHelår(f, Kalender.txtArtal.Text)
        ElseIf f Is Fadder Then
            OKFadder(f)
        ElseIf f Is BildTab Then
            OK_BildTab(f)
        ElseIf f Is PersWebTabell Then
            OK_PersWebtab(f)
        ElseIf f Is Relation Then
            Relation_OK(f, MusKnapp)

        ElseIf f Is ReferensInmat Or f Is RefTextInmat _
        Or f Is RefWebInmat Or f Is RefGardInmat Or f Is InmatBox Then
            Referens_OK(f)

        ElseIf f Is Sokning Then
            OKSokning(f)
        ElseIf f Is SokningK Then
            OKSokningK(f)
        ElseIf f Is MultiSok Then
            OKMultiSokning(f)
        ElseIf f Is Sortering Then
            Sortering_Starta()

        ElseIf f Is Statistik Then
            Statistik_Visa()

        ElseIf f Is SokFamilj Then
            OKSokFam(f)
        ElseIf f Is SokForalder Then
            OKSokForalder(f)
        ElseIf f Is SokVigsel Then
            OKSokVig(f)
        ElseIf f Is SokText Then
            OKSokText(f)
        ElseIf f Is SokFadder Then
            OKSokFadder(f)
        ElseIf f Is SokBild Then
            OKSokBild(f)

        ElseIf f Is XTab1 Or f Is XTab2 _
        Or f Is XTab3 Or f Is XTab4 _
         Or f Is XTab5 Or f Is XTab6 _
         Or f Is XTab7 Or f Is XTab8 _
         Or f Is XTab9 Then
            ' The nine XTab forms share OKXTabell, which receives the form itself to tell them
            ' apart. The nine SokXtab forms share OKSokXTab in the same way.
            OKXTabell(f)
        ElseIf f Is SokXtab1 Or f Is SokXtab2 _
       Or f Is SokXtab3 Or f Is SokXtab4 _
        Or f Is SokXtab5 Or f Is SokXtab6 _
        Or f Is SokXtab7 Or f Is SokXtab8 _
        Or f Is SokXtab9 Then
            OKSokXTab(f)

        End If

    End Sub
    ''' <summary>
    ''' Saves a newly entered person number and links it into the family tables. The kind of entry
    ''' comes from the Inmatning caption: Ny person, Ny fader or moder, a grandparent, Ny make, or
    ''' Ny son or dotter. When anropare is AktuellPerson, the pRuta and vRuta boxes are used;
    ''' otherwise the pRutaK and vRutaK boxes are used.
    ''' </summary>
    Public Sub OKInmatning(f As Form, MusKnapp As MouseButtons)

        On Error Resume Next
        Dim NyttNr As Long
        Dim EnFam As Long
        Dim apFam As Long
        Dim nrFinns As Boolean
        Dim InMakeFam As Boolean = False

        If Text_Inmat(0).Text = "" Then Exit Sub
        ' If the text cannot be converted, CLng fails and the assignment is skipped. NyttNr then
        ' keeps its default of 0, and the next line exits.
        NyttNr = CLng(Text_Inmat(0).Text)
        If NyttNr = 0 Then Exit Sub

        If InStr(1, Inmatning.Text, "Ny ", CompareMethod.Text) > 0 Then
            ' For a new entry the number must be free. If KollaOmLedigtPnr returns False, the save
            ' ends before any table is touched.
            nrFinns = KollaOmLedigtPnr(NyttNr)
            If nrFinns = False Then Exit Sub
        End If

        If anropare Is AktuellPerson Then InMakeFam = True

        Dim cn1 As New OleDbConnection(ConnString(""))
        cn1.Open()

        ' Ny person only stores the number in the first person box. The person row itself is
        ' written further down by SättInPersonIPersontabell, which every path reaches.
        If InStr(1, Inmatning.Text, "Ny person", CompareMethod.Text) > 0 Then
            If InMakeFam = True Then
                pRuta(0).Tag = NyttNr
            Else
                pRutaK(0).Tag = NyttNr
            End If
        Else
            If InMakeFam = False Then
                ' EnFam takes the number of the person shown in the first person box. Below it is
                ' attached as a child, or entered as a parent, of the family being built.
                EnFam = pRutaK(0).Tag
            Else
                EnFam = pRuta(0).Tag
            End If

            If InStr(1, Inmatning.Text, "Ny fader", CompareMethod.Text) > 0 Or _
            InStr(1, Inmatning.Text, "Ny moder", CompareMethod.Text) > 0 Then

                If InMakeFam = True Then
                    apFam = vRuta(0).Tag
                Else
                    apFam = vRutaK(0).Tag
                End If

                ' A positive number in the first marriage box means a parent family exists, so the
                ' new parent joins it. Otherwise a new family number is taken and the current
                ' person becomes its first child.
                If apFam > 0 Then   'ny fader/moder i befintligt föräldrapar
                    SättInNyPersonIFamtabell(NyttNr, 1, apFam, cn1)
                Else                'ny fader/moder i nytt ombildat föräldrapar
                    apFam = NästaLedigaFamiljeNummer(cn1, False)
                    SättInNyPersonIFamtabell(NyttNr, 1, apFam, cn1)
                    SättInNyFamiljIBarntabell(apFam, 1, EnFam, cn1)
                End If

            ElseIf _
            InStr(1, Inmatning.Text, "Ny farfar", CompareMethod.Text) > 0 Or _
            InStr(1, Inmatning.Text, "Ny farmor", CompareMethod.Text) > 0 Or _
            InStr(1, Inmatning.Text, "Ny morfar", CompareMethod.Text) > 0 Or _
            InStr(1, Inmatning.Text, "Ny mormor", CompareMethod.Text) > 0 Then

                Dim NyPerson As Long = 0

                ' "Ny far" matches both Ny farfar and Ny farmor, so paternal grandparents use
                ' person box 1. Maternal grandparents use box 2.
                If InStr(1, Inmatning.Text, "Ny far", CompareMethod.Text) > 0 Then
                    If InMakeFam = False Then
                        NyPerson = pRutaK(1).Tag
                    Else
                        NyPerson = pRuta(1).Tag
                    End If
                Else
                    If InMakeFam = False Then
                        NyPerson = pRutaK(2).Tag
                    Else
                        NyPerson = pRuta(2).Tag
                    End If
                End If

                ' If the chosen parent box holds 0, apFam keeps its initial 0 and the new-family
                ' path below is taken.
                If NyPerson > 0 Then
                    'kolla om förstapnr har gifta föräldrar
                    apFam = FamNrFöräldrar(NyPerson, cn1, 0)
                End If

                If apFam > 0 Then
                    'ny far/farfar ... i befintligt föräldrapar
                    SättInNyPersonIFamtabell(NyttNr, 1, apFam, cn1)
                Else
                    'ny far/farfar ... i nytt ombildat föräldrapar
                    apFam = NästaLedigaFamiljeNummer(cn1, False)
                    SättInNyPersonIFamtabell(NyttNr, 1, apFam, cn1)
                    SättInNyFamiljIBarntabell(apFam, 1, NyPerson, cn1)
                End If

            ElseIf InStr(1, Inmatning.Text, "Ny make", CompareMethod.Text) > 0 Then
                'Sätt in föräldrapensionär inmatad i ny make/maken-familj vid funktion: Sätt in person
                If sättInNyFamilj = True Then
                    ' When an earlier step flagged a new family, the current person is first
                    ' entered into family sättInIFamNr with sättInApSomNr as the second argument.
                    ' The new spouse is added after that.
                    SättInNyPersonIFamtabell(EnFam, sättInApSomNr, sättInIFamNr, cn1)
                End If
                'Sätt in ny person
                SättInNyPersonIFamtabell(NyttNr, 1, sättInIFamNr, cn1)

            ElseIf InStr(1, Inmatning.Text, "Ny son", CompareMethod.Text) > 0 Or InStr(1, Inmatning.Text, "Ny dotter", CompareMethod.Text) > 0 Then

                ' For a new child, the current person is first entered into the flagged new
                ' family. The child is then registered in family sättInIFamNr with sättInBarnSomNr
                ' as its position argument.
                If sättInNyFamilj = True Then
                    SättInNyPersonIFamtabell(EnFam, 1, sättInIFamNr, cn1)
                End If
                SättInNyFamiljIBarntabell(sättInIFamNr, sättInBarnSomNr, NyttNr, cn1)
            End If
        End If

        SättInPersonIPersontabell(NyttNr, cn1)

        ' After a new entry is saved, the number box is locked and the caption loses its "Ny "
        ' prefix; Versal1 recapitalises the rest. Example: "Ny fader" becomes "Fader". A second OK
        ' on the same form then skips the free-number check and every family-linking branch.
        If InStr(1, Inmatning.Text, "Ny ", CompareMethod.Text) > 0 Then
            Text_Inmat(0).Enabled = False
            Dim tmp As String = Inmatning.Text
            Dim i As Integer = InStr(1, tmp, "Ny ", CompareMethod.Text)
            tmp = Left(tmp, i - 1) & Versal1(Mid(tmp, i + 3))
            Inmatning.Text = tmp

        End If
        cn1.Close()

        ' For Ny person, the first person box now holds the new number, so the refreshed view
        ' shows the new person.
        If InMakeFam = False Then
            VisaNyPerson(AktuellPersonK, pRutaK(0).Tag, False)
        Else
            VisaNyPerson(AktuellPerson, pRuta(0).Tag, False)
        End If
        'nollställ det inmatade 
        SaknadMakeFamilj = 0
        ' These placeholders, set by earlier UI steps, are reset to 0 or False after each save so
        ' the next entry starts clean. The undo record is registered last, with the new number.
        MakeFöreFam = 0
        MakeIFam = 0
        BarnIFöregFam = 0
        BarnIFam = 0
        BarnFöre = 0
        UtpekadPerson = 0
        UtpekadFamilj = 0
        sättInIFamNr = 0
        sättInBarnSomNr = 0
        sättInNyFamilj = False
        sättInApSomNr = 0
        ÅngraVadå("sättainnyperson", 0, NyttNr, 0, "")

    End Sub
    ''' <summary>
    ''' Upper-cases the first character and lower-cases the rest. Example: "nY MoDer" gives "Ny
    ''' moder", and an empty string stays empty.
    ''' </summary>
    Public Function Versal1(ByVal rad As String) As String
        On Error Resume Next
        Versal1 = UCase(Left(rad, 1)) & LCase(Mid(rad, 2))
    End Function
    ''' <summary>
    ''' Adds pn as a child of pnAP and returns the family number used. With no families, a new
    ''' family is made with pnAP as parent and pn as child 1. When the arrow's Top is 3, pn is
    ''' appended to the last family. When a child row is selected, pn goes in at BarnFöre. When a
    ''' family row is selected, pn goes after that family's last child. Otherwise a new family is
    ''' created.
    ''' </summary>
    Public Function Relation_Inmatning_Barn(pnAP As Long, pn As Long, cn As OleDbConnection) As Long
        On Error Resume Next
        Dim fNr As Long = 0
        Dim passCount As Integer = 0
        Dim BarnIFamAP(0) As Integer
        Dim AP_Topp As Integer
        Dim AntalFam As Integer = 0
        Dim tmpBarnIFamAP As Integer = 0
        Dim tmpBarnIFam As Integer = 0
        Dim tmpBarnFöre As Integer = 0

        AP_Topp = PictureBoxPil.Top
        AntalFam = antalFamiljer
        ' BarnIFamAP has one slot per family plus one spare. Index k holds the child count of
        ' family box k+1, because vRuta numbering starts at 1 in this routine.
        ReDim BarnIFamAP(AntalFam)
        For passCount = 0 To AntalFam - 1
            BarnIFamAP(passCount) = antalBarn(passCount)
        Next

        If AntalFam = 0 Then
            'Ap saknar både make/maka och barn
            fNr = NästaLedigaFamiljeNummer(cn, False)
            SättInNyPersonIFamtabell(pnAP, 1, fNr, cn)
            SättInNyFamiljIBarntabell(fNr, 1, pn, cn)
        ElseIf AP_Topp = 3 Then
            'sista raden: Ap saknar barn - dit hamnar det första barnet/ett nytt barn
            fNr = vRuta(AntalFam).Tag
            ' Example: with two families holding 3 and 1 children, the family is vRuta(2) and pn
            ' gets position BarnIFamAP(1)+1 = 2.
            SättInNyFamiljIBarntabell(fNr, BarnIFamAP(AntalFam - 1) + 1, pn, cn)
        Else
            'ta reda på utpekad familj 
            tmpBarnIFam = BarnIFam
            tmpBarnFöre = BarnFöre
            tmpBarnIFamAP = BarnIFöregFam

            If tmpBarnIFam > 0 Then

                ' A selected child row gives the family directly, and BarnFöre is passed unchanged
                ' as the position.
                fNr = vRuta(tmpBarnIFam).Tag
                SättInNyFamiljIBarntabell(fNr, tmpBarnFöre, pn, cn)

            ElseIf tmpBarnIFamAP > 0 Then

                fNr = vRuta(tmpBarnIFamAP).Tag
                ' Example: if BarnIFöregFam is 1 and that family has 3 children, pn becomes child
                ' 4 of the family in vRuta(1).
                SättInNyFamiljIBarntabell(fNr, BarnIFamAP(tmpBarnIFamAP - 1) + 1, pn, cn)

            Else
                'ingen bland raderna utpekad - lägg ett nytt Ap-f sist
                fNr = NästaLedigaFamiljeNummer(cn, False)
                SättInNyPersonIFamtabell(pnAP, 1, fNr, cn)
                SättInNyFamiljIBarntabell(fNr, 1, pn, cn)

            End If

        End If

        Return fNr

    End Function
    ''' <summary>
    ''' Acts on the numeric code kept in Relation.lblTextKontroll.Tag. The codes select deletion,
    ''' insertion, renumbering, swapping, foster-child, relation-search and merge routines. Code 0
    ''' acts only when the caption is "Verifiera databas".
    ''' </summary>
    Public Sub Relation_OK(f As Form, MusKnapp As MouseButtons)

        On Error Resume Next
        Dim knapp As Integer
        Dim pnr1 As Long = 0
        Dim pnr2 As Long = 0
        Dim fNr As Long = 0

        knapp = Relation.lblTextKontroll.Tag
        If knapp = 0 And Relation.Text = "Verifiera databas" Then
            VerifieraDatabas(Relation.Text, MusKnapp)

        ElseIf knapp = 1 Then
            'Ta bort flyttade-påposten
            TaBortPersoner(f)

        ElseIf knapp = 2 Then
            'Ta bort från relation-form
            fNr = Relation.txtRelation.Tag
            ' The family number comes from the text box's Tag, falling back to the number typed in
            ' the box. Val yields 0 for non-numeric text.
            If fNr = 0 Then fNr = Val(Relation.txtRelation.Text)
            TaBortFamilj(fNr)

        ElseIf knapp = 3 Then
            'ta bort från guide-form
            Dim tbPnr1 As Long = Relation.txtPerson1.Tag
            Dim tbPnr2 As Long = Relation.txtPerson2.Tag
            ' When the Tag of person 2 is 0, the typed text is used as the number. Deletion runs
            ' only when both numbers are positive.
            If tbPnr2 = 0 Then tbPnr2 = CLng(Relation.txtPerson2.Text)

            If tbPnr1 > 0 And tbPnr2 > 0 Then
                Relation_TaBort(tbPnr1, tbPnr2)
            End If

        ElseIf knapp = 4 Then
            'lägga till
            Dim inPnr1 As Long = Relation.txtPerson1.Tag
            Dim inPnr2 As Long = Relation.txtPerson2.Tag
            'Enbart ap
            Relation_SattIn(inPnr1, inPnr2)

        ElseIf knapp = 5 Then
            'ändra personnummer (i huvudfönstret)
            BytaPersonNrInit()

        ElseIf knapp = 6 Then
            'ändra familjenummer (i huvudfönstret)
            BytaFamiljeNrInit()

        ElseIf knapp = 8 Then
            'byta plats för personer med samma P-nr
            If Relation.Text = "Byt plats mellan barnen" Then
                BytaPlats_Barn(bPlatsPers.postnr, bPlatsPers.bytNr1, bPlatsPers.bytNr2, bPlatsPers.oNr1, bPlatsPers.oNr2)
            ElseIf Relation.Text = "Byt plats mellan familjerna" Then
                BytaPlats_Familj(bPlatsPers.postnr, bPlatsPers.bytNr1, bPlatsPers.bytNr2, bPlatsPers.oNr1, bPlatsPers.oNr2)
            End If

            'Sätt färger 
            If bPlatsPers.Ap Then
                VisaNyPerson(AktuellPerson, pRuta(0).Tag, True)
            Else
                If skarp Then
                    If IsFormOpen(AktuellPersonK) = True Then
                        VisaNyPerson(AktuellPersonK, pRutaK(0).Tag, True)
                    End If
                End If
            End If
            Exit Sub

        ElseIf knapp = 9 Then
            pnr1 = UtpekadPerson
            ' A negative UtpekadPerson takes the family from the first marriage box. Otherwise the
            ' family comes from the relation text box, as for code 2.
            If UtpekadPerson < 0 Then
                fNr = vRuta(1).Tag
            Else
                fNr = Relation.txtRelation.Tag
                If fNr = 0 Then fNr = Val(Relation.txtRelation.Text)
            End If
            Fosterbarn_OK(fNr, pnr1)
        ElseIf knapp = 10 Then
            If Relation.txtPerson1.Tag <> Nothing Then
                pnr1 = Relation.txtPerson1.Tag
            End If
            If Relation.txtPerson2.Tag <> Nothing Then
                pnr2 = Relation.txtPerson2.Tag
            End If
            ' With the in-law box ticked, the typed text is passed as a name. Otherwise it is used
            ' as a number only when the Tag of person 2 is 0 and the text is numeric.
            Dim namni As String = Relation.txtPerson2.Text

            If pnr1 > 0 And namni <> "" Then
                If Relation.chkIngifte.Checked Then
                    Sok_Relation_Ingifte(pnr1, namni)
                Else

                    If pnr2 = 0 AndAlso IsNumeric(namni) Then
                        pnr2 = CLng(namni)
                    End If
                    If pnr1 > 0 And pnr2 > 0 Then
                        Sok_Relation(pnr1, pnr2, 0, False)
                    End If

                End If
                ' The generation count is saved to the settings whenever person 1 and some text
                ' were given, even if no search ran because pnr2 stayed 0.
                Spara_Inst("Program", "sokrelgen", Relation.txtGenerationer.Text, "")
            End If

        ElseIf knapp = 11 Then
            'Slå ihop inmatningarna
            SlåSamman()

        ElseIf knapp = 12 Then
            SlåSammanPar()
        End If

    End Sub

    ''' <summary>
    ''' Saves the godparent data for the person number in Fadder.Tag into table tb(14). It then
    ''' refreshes the button highlighting in each open person window that currently shows that
    ''' person.
    ''' </summary>
    Public Sub OKFadder(f As Form)

        On Error Resume Next
        Dim fadderPnr As Long = 0

        fadderPnr = CLng(Fadder.Tag)
        Fadder_Data_SättIn(fadderPnr, tb(14), f)

        Dim cn1 As New OleDbConnection(ConnString(""))
        cn1.Open()
        If pRuta(0).Tag = fadderPnr Then
            SkaKnapparnaVisaGult(AktuellPerson, fadderPnr, cn1)
        End If

        If IsFormOpen(AktuellPersonK) = True Then
            If pRutaK(0).Tag = fadderPnr Then
                SkaKnapparnaVisaGult(AktuellPersonK, fadderPnr, cn1)
            End If
        End If

        cn1.Close()

    End Sub
    ''' <summary>
    ''' Saves or deletes the marriage record whose number is in the first field. If every other
    ''' field is empty the record is deleted; otherwise it is written. Notes are saved in either
    ''' case, and the marriage box indexed by the number field's Tag is redrawn.
    ''' </summary>
    Public Sub OKVigsel(f As Form)

        On Error Resume Next
        Dim cn1 As New OleDbConnection(ConnString(""))
        Dim nrVig As Long
        Dim passCount As Integer
        Dim vigFinns As Boolean = False
        Dim vigTabell As String = ""
        Dim vigNrF As Integer

        'först kolla om någon av fälten (utom nr) har inmatning
        For passCount = 1 To antalVigFält - 1
            'kolla om något fält har inmatade data
            If Text_Vigsel(passCount).Text <> "" Then
                vigFinns = True
                Exit For
            End If
        Next
        vigTabell = tb(2)

        ' The number is read before the connection opens. A zero, negative or unconvertible number
        ' therefore leaves without touching the database.
        nrVig = Text_Vigsel(0).Text
        If nrVig <= 0 Then Exit Sub
        vigNrF = Text_Vigsel(0).Tag

        cn1.Open()
        If vigFinns = False Then
            'vigseln innehåller endast nr d v s händelsen ska tas bort
            Data_Tabort(nrVig, vigTabell, cn1)
        Else
            'Spara eventuella ändringar
            SättInVigselIVigseltabell(nrVig, "", cn1)
        End If
        'Spara antecknings-inmatningen
        OKAnteckningar(f, cn1)

        'uppdatera första vigsel-rutan om nr nån annanstans finns/ flyttades till
        If AktPers Is AktuellPersonK Then
            VisaUppg_i_Vigruta(nrVig, vRutaK(vigNrF), cn1)
        Else
            VisaUppg_i_Vigruta(nrVig, vRuta(vigNrF), cn1)
        End If
        cn1.Close()
    End Sub
End Module
