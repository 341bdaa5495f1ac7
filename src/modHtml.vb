' Builds a static HTML export of genealogy data, driven either by the option form Htmlspec or
' directly by a chart name and person number. Ladda_Html opens the form and Ladda_Html_Befolka
' fills its defaults; OK_Html then runs one of three selection modes: ancestors through AnPers,
' descendants through StamPers, or a search form. Each mode feeds persons through
' OK_Html_DoldaListan_StoppaIn into the two hidden list boxes DoldaListanPers and DoldaListanOrt
' on MDIBranero, and OK_Html_SkapaFiler then writes the lists, the chosen charts and an index
' page. OK_Html_Direkt skips the form and writes one chart for one person. The module-level
' HtmlArkiv holds the output folder; OK_Html swaps it to the user's chosen folder for the duration
' of a run. Every routine uses On Error Resume Next, so a failing statement is skipped and
' execution continues.
Imports System.IO
Imports System.Data.OleDb

Partial Module modHtml

    Private FileUt As StreamWriter

    ''' <summary>
    ''' Output folder, ending in a backslash when it comes from HtmlArkiv_Hämta; file names are
    ''' appended to it directly.
    ''' </summary>
    Public HtmlArkiv As String
    Public PdfArkiv As String
    ''' <summary>
    ''' Bare file name, without folder, of the background image copied into the output folder. It is
    ''' set only by OK_Html and OK_Html_Direkt, and is emptied when the print settings turn the
    ''' image off.
    ''' </summary>
    Private bakgrundsbild As String
    Private NumGen As Boolean
    Private FontStorlek1 As Integer
    Private FontStorlek2 As Integer
    ''' <summary>
    ''' Ingressfil, Personfil and Ortfil hold the names of the generated pages; OK_Html_SkapaFiler
    ''' sets them on each run, and Ingressfil stays empty when no intro page is made.
    ''' </summary>
    Private Ingressfil As String
    Private Personfil As String
    Private Ortfil As String

    Private ritaram As Boolean
    Private ramFarg As String
    Private ramvidd As Integer

    ''' <summary>
    ''' Field codes for PersUppg that set the layout of each hidden person-list entry; when
    ''' utArray(0) is 0, OK_Html_DoldaListan_StoppaIn uses a fixed default layout instead.
    ''' </summary>
    Public utArray(0) As Integer
    Private ant_barn(0, 0) As Integer
    Private rowspan(0, 0) As Integer
    Private räknare(0) As Integer

    ''' <summary>
    ''' Ladda_Html replaces this instance each time it opens the form, because a closed WinForms
    ''' form is disposed and cannot be shown again.
    ''' </summary>
    Public Htmlspec As New FrmHtml

    ''' <summary>
    ''' Reads the htmlarkiv setting and falls back to My Documents when it is empty. A trailing
    ''' backslash is always added, so "C:\Web" becomes "C:\Web\" and callers can append file names
    ''' directly.
    ''' </summary>
    Public Function HtmlArkiv_Hämta() As String
        On Error Resume Next

        'Hämta default-mapp från installningsfilen
        Dim m_mapp As String = modAktuellPerson.Hamta_Inst("Program", "htmlarkiv", "")
        If m_mapp = "" Then
            m_mapp = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        End If
        If Right(m_mapp, 1) <> "\" Then
            m_mapp &= "\"
        End If
        Return m_mapp
    End Function

    ''' <summary>
    ''' Same as HtmlArkiv_Hämta, but for the pdfarkiv setting.
    ''' </summary>
    Public Function PdfArkiv_Hämta() As String
        On Error Resume Next

        'Hämta default-mapp från installningsfilen
        Dim m_mapp As String = modAktuellPerson.Hamta_Inst("Program", "pdfarkiv", "")
        If m_mapp = "" Then
            m_mapp = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        End If
        If Right(m_mapp, 1) <> "\" Then
            m_mapp &= "\"
        End If
        Return m_mapp
    End Function

    ''' <summary>
    ''' Works as a toggle on the open form: a right click closes it and a left click focuses it.
    ''' Otherwise a fresh form is created as an MDI child. Without a database name there is nothing
    ''' to export, so the routine exits.
    ''' </summary>
    Public Sub Ladda_Html(ByVal musKnapp As System.Windows.Forms.MouseButtons)
        On Error Resume Next

        If modAktuellPerson.DBName = "" Then
            Exit Sub
        End If

        If modFilhant.IsFormOpen(Htmlspec) Then
            If musKnapp = Windows.Forms.MouseButtons.Right Then
                Htmlspec.Close()
            ElseIf musKnapp = Windows.Forms.MouseButtons.Left Then
                Htmlspec.Focus()
            End If

        Else
            Htmlspec = New FrmHtml

            With Htmlspec
                .MdiParent = MDIBranero
                .Name = "Html"
                Ladda_ExpImp_Knappar(Htmlspec)

                Call Ladda_Html_Befolka()

                ' Places the form at the right edge of the current-person window so the two sit
                ' side by side.
                Dim p_left As Integer = modAktuellPerson.AktuellPerson.Left + modAktuellPerson.AktuellPerson.Width
                Dim p_top As Integer = 0
                Call modFilhant.Form_Oppna(Htmlspec, p_left, p_top, 0, 0)
            End With

        End If

    End Sub

    ''' <summary>
    ''' Resets the form to its defaults: the start person is the tag of the first pRuta box, and
    ''' person list, place list, Ansedlar and Antavlor are checked. The three selection modes are
    ''' enabled only when skarp is true.
    ''' </summary>
    Public Sub Ladda_Html_Befolka()
        On Error Resume Next

        HtmlArkiv = HtmlArkiv_Hämta()

        Htmlspec.txtPnr.Text = modAktuellPerson.pRuta(0).Tag
        Htmlspec.chkIngress.Checked = False
        Htmlspec.chkPersoner.Checked = True
        Htmlspec.chkOrter.Checked = True
        Htmlspec.chkAnsedlar.Checked = True
        Htmlspec.chkAntavlor.Checked = True
        Htmlspec.chkAntabeller.Checked = False
        Htmlspec.chkStamtabeller.Checked = False

        Htmlspec.RadioButton2.Enabled = skarp
        Htmlspec.RadioButton3.Enabled = skarp
        Htmlspec.RadioButton4.Enabled = skarp

    End Sub

    Public Sub OK_Html(ByVal f As System.Windows.Forms.Form, ByVal musKnapp As System.Windows.Forms.MouseButtons)
        On Error Resume Next

        TavleTyp = "Html"

        Dim HtmlRotArkiv As String = Htmlspec.txtFilnamn.Text

        'Ta ut ev. filnamn:
        Do While InStr("\/", Right(HtmlRotArkiv, 1)) = 0
            ' Removes one character per pass from the end until the last character is \ or /,
            ' turning "C:\Web\index.html" into "C:\Web\". Text with no separator shrinks to an
            ' empty string, which ends the loop because InStr of an empty string returns 1.
            HtmlRotArkiv = Left(HtmlRotArkiv, Len(HtmlRotArkiv) - 1)
        Loop
        ' Keeps the configured folder so it can be restored at the end; every routine called in
        ' between reads HtmlArkiv as the output folder.
        Dim orgArkiv As String = HtmlArkiv
        HtmlArkiv = HtmlRotArkiv

        'Kolla om det finns annat bakgrundsbild fr HTML:
        Dim test_b As String
        Dim test_c As String
        If modAktuellPerson.Hamta_Inst("Print", "bild", "Install") = "True" Then
            test_b = modAktuellPerson.Hamta_Inst("Print", "bakBild", "Install")
            If test_b <> "" Then
                test_c = test_b
                ' Drops leading characters until no separator is left, treating / like \, so
                ' "C:\Bilder\bak.jpg" becomes "bak.jpg".
                Do While InStr(1, Replace(test_c, "/", "\"), "\", CompareMethod.Text) <> 0
                    test_c = Mid(test_c, 2)
                Loop
                ' Copies the image into the output folder under the bare name that bakgrundsbild
                ' records.
                FileCopy(test_b, HtmlArkiv & test_c)
                bakgrundsbild = test_c
            End If
        Else
            bakgrundsbild = ""
        End If

        ' When none of RadioButton2 to 4 is checked, no files are generated, but HtmlArkiv is
        ' still restored below.
        If Htmlspec.RadioButton2.Checked = True Then
            OK_Html_2(f, musKnapp)
        ElseIf Htmlspec.RadioButton3.Checked = True Then
            OK_Html_3(f, musKnapp)
        ElseIf Htmlspec.RadioButton4.Checked = True Then
            OK_Html_4(f, musKnapp)
        End If

        HtmlArkiv = orgArkiv

    End Sub

    ''' <summary>
    ''' Writes a single chart for person pn, called from the MDI menu buttons or from Gedcom. pn = 0
    ''' aborts, and the chart is written only if Tavla_Starta_Prep accepts the name. Unless
    ''' htmlfilnamn is given, the file is HtmlArkiv &amp; tavla &amp; "_" &amp; pn &amp; ".html",
    ''' for example Antavla for person 42 gives "...\Antavla_42.html".
    ''' </summary>
    Public Sub OK_Html_Direkt(ByVal f As System.Windows.Forms.Form, ByVal tavla As String, ByVal pn As Long, Optional ByVal htmlfilnamn As String = "")
        On Error Resume Next

        'Vid körning direkt från hkmenyns knappar på MDI eller från Gedcom

        If pn = 0 Then
            Exit Sub
        End If
        'Stäng vid behov som ev. är öppen:
        If modFilhant.IsFormOpen(Htmlspec) Then
            Htmlspec.Close()
        End If

        'Starta tavlan:
        If Tavla_Starta_Prep(tavla) Then

            AktTavla = tavla

            'Namnge html-filen:
            Dim htmlfil As String = ""
            If htmlfilnamn <> "" Then
                htmlfil = htmlfilnamn
            Else
                ' HtmlArkiv stays empty until the form or an earlier call has loaded it, so it is
                ' loaded on demand here.
                If HtmlArkiv = "" Then
                    HtmlArkiv = HtmlArkiv_Hämta()
                End If
                htmlfil = HtmlArkiv & tavla & "_" & pn & ".html"
            End If

            'Kolla om det finns annat bakgrundsbild fr HTML:
            Dim test_b As String
            Dim test_c As String
            If modAktuellPerson.Hamta_Inst("Print", "bild", "Install") = "True" Then
                test_b = modAktuellPerson.Hamta_Inst("Print", "bakBild", "Install")
                If test_b <> "" Then
                    test_c = test_b
                    Do While InStr(1, Replace(test_c, "/", "\"), "\", CompareMethod.Text) <> 0
                        test_c = Mid(test_c, 2)
                    Loop
                    ' The image always goes to HtmlArkiv, even when htmlfilnamn names a file in
                    ' another folder.
                    FileCopy(test_b, HtmlArkiv & test_c)
                    bakgrundsbild = test_c
                End If
            Else
                bakgrundsbild = ""
            End If

            Htmlspec.lblAktion.Text = tavla

            If tavla = "Antavla" Then
                Html_Antavla(tavla, pn, htmlfil, False)

            ElseIf tavla = "Antabell" Then
                Html_Antabell(tavla, pn, htmlfil, False)

            ElseIf tavla = "Ansedel" Then
                Html_Ansedel(tavla, pn, htmlfil, 0, False)

            ElseIf tavla = "Familjeakt" Then
                Html_Familjeakt(tavla, pn, htmlfil)

            ElseIf tavla = "Ättlingar" Then
                Html_Attlingar(tavla, pn, htmlfil)

            ElseIf tavla = "Stamtabell" Then
                Html_Stamtabell(tavla, pn, htmlfil, False)

            ElseIf tavla = "Stamtavla" Then
                Html_Stamtavla(tavla, pn, htmlfil)

            ElseIf tavla = "Gårdstavla" Then
                ' Charts for farms, places and lists use fixed names with no folder and no person
                ' number.
                htmlfil = tavla & ".html"
                Html_Gårdstavla(f, tavla, htmlfil)

            ElseIf tavla = "Ortstavla" Then
                htmlfil = tavla & ".html"
                Html_Ortstavla(f, tavla, htmlfil)

            ElseIf tavla = "Födelselista" Or tavla = "Dödlista" Or tavla = "Vigsellista" Then
                htmlfil = tavla & ".html"
                Html_Listor(tavla, htmlfil)

            ElseIf InStr(1, tavla, ":", CompareMethod.Text) > 0 Then
                ' Any other name containing a colon counts as an extra list. The Mid statement
                ' replaces only the first colon with an underscore, because a colon is not allowed
                ' in a Windows file name: "Lista:Soldater" becomes "Lista_Soldater.html".
                htmlfil = tavla & ".html"
                Dim p As Integer = InStr(1, htmlfil, ":", CompareMethod.Text)
                If p > 0 Then
                    Mid(htmlfil, p, 1) = "_"
                End If
                Html_Xlistor(tavla, htmlfil)

            End If

        End If

    End Sub

    ''' <summary>
    ''' Ancestor mode. It resets p_nr, f_nr and SokningListPnr, lets AnPers fill p_nr for up to
    ''' antled generations (default 5), and returns the highest index used. The ancestors and their
    ''' families then go into the hidden lists before the files are written.
    ''' </summary>
    Public Sub OK_Html_2(ByVal f As System.Windows.Forms.Form, ByVal musKnapp As System.Windows.Forms.MouseButtons)
        On Error Resume Next

        ReDim p_nr(1) 'M.m. stamtabellen följer efter p_nr
        ReDim f_nr(1)
        Dim g_nr(1) As Long
        ReDim SokningListPnr(0) 'används av export till Gedcom
        Dim utrakning As String

        Dim cn As New OleDbConnection(ConnString(""))
        cn.Open()

        ' The text box is converted implicitly to Long; if the conversion fails, the statement is
        ' skipped and pn stays 0, so the current person's tag is used.
        Dim pn As Long = Htmlspec.txtPnr.Text
        If pn = 0 Then
            pn = modAktuellPerson.pRuta(0).Tag
        End If
        MDIBranero.Cursor = Cursors.WaitCursor
        Htmlspec.lblAktion.Text = "Sökning startar"
        utrakning = "Antabell"

        Dim anled As Integer = 5
        ' The setting comes back as a string, and a non-empty value is converted to Integer for
        ' the generation count.
        If Hamta_Inst(utrakning, "antled", "Install") <> "" Then
            anled = Hamta_Inst(utrakning, "antled", "Install")
        End If
        Dim hogstaIndex As Integer = AnPers(cn, utrakning, pn, anled, p_nr, f_nr, g_nr)

        Call OK_Html_Antabell_DoldaListan(hogstaIndex, cn)

        cn.Close()

        Htmlspec.lblAktion.Text = "Sökning klar"

        Call OK_Html_SkapaFiler()

        MDIBranero.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' For each ancestor index from 0 to HogstaIndex, adds the ancestor without a duplicate check,
    ''' then, for each family from FamiljeNr, the spouse from MakeNr and every child from BarnNr.
    ''' Spouses and children are checked against p_nr, so persons already listed as ancestors are
    ''' not added twice.
    ''' </summary>
    Public Sub OK_Html_Antabell_DoldaListan(ByVal HogstaIndex As Integer, ByVal cn As OleDbConnection)
        On Error Resume Next

        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim v As Integer
        Dim w As Integer
        Dim pn As Long
        Dim f_pn As Long
        Dim test_pn As Long
        Dim make_pn As Long
        Dim familj_nr(0) As Long
        Dim barn_pn(0) As Long

        ' Both lists are emptied so that a run never mixes in persons from an earlier export.
        MDIBranero.DoldaListanPers.Items.Clear()
        MDIBranero.DoldaListanOrt.Items.Clear()

        'En famljeakt per index-post:
        For v = 0 To HogstaIndex

            pn = p_nr(v)
            If pn > 0 Then
                Call OK_Html_DoldaListan_StoppaIn(pn, False, cn)
            End If

            'Loop fr alla fmiljer:
            w = FamiljeNr(pn, familj_nr, cn)
            For i = 0 To w - 1

                make_pn = familj_nr(i)
                test_pn = MakeNr(make_pn, pn, cn)
                If test_pn > 0 Then
                    Call OK_Html_DoldaListan_StoppaIn(test_pn, True, cn)
                End If

                'Loop fr alla barn:
                k = BarnNr(make_pn, barn_pn, cn, False)
                For j = 0 To k - 1

                    test_pn = barn_pn(j)
                    If test_pn > 0 Then
                        Call OK_Html_DoldaListan_StoppaIn(test_pn, True, cn)
                    End If

                Next j

            Next i

            ' Processes pending UI messages once per ancestor so the window stays responsive
            ' during long runs.
            Application.DoEvents()

        Next v

    End Sub

    ''' <summary>
    ''' Descendant mode: walks generations 0 to antGen inclusive, with antPersPerGen(i) persons in
    ''' genPers row i, and adds each nonzero person number without a duplicate check.
    ''' </summary>
    Public Sub OK_Html_Stamtabell_DoldaListan(ByVal antGen As Integer, ByVal cn As OleDbConnection)
        On Error Resume Next

        Dim i As Integer
        Dim j As Integer
        Dim pn As Long

        MDIBranero.DoldaListanPers.Items.Clear()
        MDIBranero.DoldaListanOrt.Items.Clear()

        'Alla personer ur stamtabellens tabeller stoppas in i dolda listan:
        For i = 0 To antGen
            For j = 0 To CInt(antPersPerGen(i)) - 1
                pn = genPers(i, j)
                If pn > 0 Then
                    Call OK_Html_DoldaListan_StoppaIn(pn, False, cn)
                End If
            Next j
            Application.DoEvents()
        Next i

    End Sub

    ''' <summary>
    ''' Adds one entry to the person list and two to the place list. Each entry has the form key
    ''' ";;" text "\\" pn. With check set, the person is skipped if found in p_nr(1) to
    ''' p_nr(UBound); index 0 is not compared.
    ''' </summary>
    Private Sub OK_Html_DoldaListan_StoppaIn(ByVal pn As Long, ByVal check As Boolean, ByVal cn As OleDbConnection)
        On Error Resume Next

        Dim r As String = ""
        Dim z As String = ""
        Dim j As Integer = 0

        If check Then
            For j = 0 To UBound(p_nr) - 1
                If pn = p_nr(j + 1) Then
                    'Berker ej om den redan upptagna.
                    Exit Sub
                End If
            Next
        End If

        'Tabell över personuppgifter att ta fram:
        If utArray(0) > 0 Then
            ' With utArray = {4, 3, 5}, the entry becomes field4 ";;" field3 " " field5. Field 4
            ' is followed by ";;" only when it is the first code; all other codes are joined with
            ' single spaces.
            For j = 0 To UBound(utArray)
                If j = 0 And utArray(0) = 4 Then
                    z = PersUppg(pn, 4, cn) 'tns ej ofta
                    If z = "" Then
                        ' An empty field 4 is replaced by "ÖÖÖ" so the part before ";;" is never
                        ' empty.
                        z = "ÖÖÖ"
                    End If
                    r &= z
                    If j < UBound(utArray) Then
                        r &= ";;"
                    End If

                Else
                    r &= PersUppg(pn, utArray(j), cn)
                    If j < UBound(utArray) Then
                        r &= " "
                    End If
                End If
            Next
        Else
            z = PersUppg(pn, 4, cn) 'tns ej ofta
            If z = "" Then
                z = "ÖÖÖ"
            End If
            r = z & ";;" & PersUppg(pn, 3, cn) & " " & PersUppg(pn, 5, cn) & " " & PersUppg(pn, 7, cn)
        End If

        ' The PlockaUt functions find the "\\" marker with InStr and read the person number after
        ' it.
        r &= "\\" & pn
        'Dolda listan innehållande alla personposter som förekommer:
        MDIBranero.DoldaListanPers.Items.Add(r)

        'För samma person insattes en post i ortslistan, med ort och pers:
        r = PersUppg(pn, 7, cn) & " " & PersUppg(pn, 8, cn) & ";;" & PersUppg(pn, 4, cn) & " " & PersUppg(pn, 3, cn) & " " & PersUppg(pn, 5, cn) & "\\" & pn
        MDIBranero.DoldaListanOrt.Items.Add(r)

        'För samma person insattes en post i ortslistan för ev. dödsort, med ort och pers:
        r = PersUppg(pn, 13, cn) & " " & PersUppg(pn, 14, cn) & ";;" & PersUppg(pn, 4, cn) & " " & PersUppg(pn, 3, cn) & " " & PersUppg(pn, 5, cn) & "\\" & pn
        MDIBranero.DoldaListanOrt.Items.Add(r)

    End Sub

    ''' <summary>
    ''' Copies person numbers and whole entries from the hidden person list into SokningListPnr and
    ''' m, and returns the count. Only an entry whose number equals the one just before it is
    ''' dropped, so 5, 5, 7, 5 gives 5, 7, 5 and a count of 3. Removing all duplicates therefore
    ''' depends on equal numbers sitting next to each other in the list.
    ''' </summary>
    Public Function OK_Html_DoldaListanPers_PlockaUt() As Integer
        On Error Resume Next

        Dim ii As Integer = 0
        Dim listInd As Integer
        Dim t As Integer
        Dim pos As Integer

        Dim r As String
        Dim s As String
        Dim pn As Long = 0
        Dim pn2 As Long

        ReDim SokningListPnr(0)
        ReDim m(0)

        'Variationer av personuppgifter p en person, från den fördefinierade listan:
        For listInd = 0 To MDIBranero.DoldaListanPers.Items.Count - 1

            pn = 0
            r = MDIBranero.DoldaListanPers.Items.Item(listInd)
            pos = InStr(1, r, "\\", CompareMethod.Text)
            If pos > 0 Then
                ' Takes the text after "\\" and converts it implicitly to Long.
                pn = Mid(r, pos + 2)
            End If

            If pn > 0 And pn <> pn2 Then
                'Stoppa in pers i listan över valda personer:
                If UBound(SokningListPnr) < ii Then
                    ReDim Preserve SokningListPnr(ii)
                    ReDim Preserve m(ii)
                End If
                SokningListPnr(ii) = pn
                m(ii) = r
                ii += 1
            End If
            pn2 = pn

            Application.DoEvents()
        Next listInd

        Return ii

    End Function

    ''' <summary>
    ''' Same walk over the hidden place list, but it fills only m. m is reset here, so anything the
    ''' person version left in m is discarded, while SokningListPnr is left as it was.
    ''' </summary>
    Public Function OK_Html_DoldaListanOrt_PlockaUt() As Integer
        On Error Resume Next

        Dim ii As Integer = 0
        Dim listInd As Integer
        Dim t As Integer
        Dim pos As Integer
        Dim r As String
        Dim s As String
        Dim pn As Long = 0
        Dim pn2 As Long

        ReDim m(0)

        'Variationer av personuppgifter på en person, från den fördefinierade listan:
        For listInd = 0 To MDIBranero.DoldaListanOrt.Items.Count - 1

            pn = 0
            r = MDIBranero.DoldaListanOrt.Items.Item(listInd)
            pos = InStr(1, r, "\\", CompareMethod.Text)
            If pos > 0 Then
                pn = Mid(r, pos + 2)
            End If

            If pn > 0 And pn <> pn2 Then
                'Stoppa in pers i listan över valda personer:
                If UBound(m) < ii Then
                    ReDim Preserve m(ii)
                End If
                m(ii) = r
                ii += 1
            End If
            pn2 = pn

            Application.DoEvents()
        Next listInd
        Return ii

    End Function

    ''' <summary>
    ''' Descendant mode: StamPers fills the generation tables for up to antled generations (default
    ''' 5) and returns the number of the last generation, which bounds the loop in
    ''' OK_Html_Stamtabell_DoldaListan.
    ''' </summary>
    Public Sub OK_Html_3(ByVal f As System.Windows.Forms.Form, ByVal musKnapp As System.Windows.Forms.MouseButtons)
        On Error Resume Next

        Dim cn As New OleDbConnection(ConnString(""))
        cn.Open()
        MDIBranero.Cursor = Cursors.WaitCursor
        Htmlspec.lblAktion.Text = "Sökning atartar"
        Dim pn As Long = Htmlspec.txtPnr.Text
        If pn = 0 Then
            pn = modAktuellPerson.pRuta(0).Tag
        End If

        Dim utrakning As String = "Stamtabell"
        Dim anled As Integer = 5
        If Hamta_Inst(utrakning, "antled", "Install") <> "" Then
            anled = Hamta_Inst(utrakning, "antled", "Install")
        End If
        Dim antGen As Integer = StamPers(pn, anled, cn, 0)

        Call OK_Html_Stamtabell_DoldaListan(antGen, cn)

        Htmlspec.lblAktion.Text = "Sökning klar"
        Call OK_Html_SkapaFiler()

        cn.Close()

        MDIBranero.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Search mode. SokningListPnr(0) is set to -1 as a marker: if it is still -1 after
    ''' Ladda_Sokning, the search was cancelled, and a single 0 entry means nothing was found.
    ''' Otherwise every hit is added to the hidden lists without a duplicate check.
    ''' </summary>
    Public Sub OK_Html_4(ByVal f As System.Windows.Forms.Form, ByVal musKnapp As System.Windows.Forms.MouseButtons)
        On Error Resume Next

        'Sökning m.h.a. fliken Sökning, resp. mha stickord
        'där varje s.k. sökpost anges med start- och ev slutpersonuppgifter.
        Dim u As Long
        Dim v As Integer = 0
        ReDim SokningListPnr(0)
        ReDim m(0)
        antalRader = 0
        SokningListPnr(0) = -1
        Htmlspec.lblAktion.Text = "Sökform laddas"

        Dim formnamn As String = "Htmlsok"
        Ladda_Sokning(musKnapp, formnamn)
        If SokningListPnr(0) = -1 Then
            Htmlspec.lblAktion.Text = "Sökning avbruten"
        ElseIf UBound(SokningListPnr) = 0 And SokningListPnr(0) = 0 Then
            Htmlspec.lblAktion.Text = "Inget hittat"
            MDIBranero.Cursor = Cursors.Default
        Else
            MDIBranero.Cursor = Cursors.WaitCursor
            Htmlspec.lblAktion.Text = "Sökning klar. Listor skapas"
            MDIBranero.DoldaListanPers.Items.Clear()
            MDIBranero.DoldaListanOrt.Items.Clear()

            Dim cn As New OleDbConnection(ConnString(""))
            cn.Open()
            For v = 0 To UBound(SokningListPnr)
                u = SokningListPnr(v)
                'Stoppa in berörda personer i den dolda listan. Kollar att de inte fns ds fr.
                Call OK_Html_DoldaListan_StoppaIn(u, False, cn)
                Htmlspec.lblAktion.Text = "Listor skapas: " & u
                Application.DoEvents()
            Next v
            cn.Close()
            Htmlspec.lblAktion.Text = "Listorna klara. Html-filer skapas."

            Call OK_Html_SkapaFiler()

            Htmlspec.lblAktion.Text = "Html-filer för" & UBound(SokningListPnr) & "personer har skapats."
            MDIBranero.Cursor = Cursors.Default
        End If

    End Sub

    ''' <summary>
    ''' Writes every selected page and then the index. r is the first checked chart type, in the
    ''' order Ansedel, Antavla, Antabell, Stamtabell, and is passed to both list builders; it is
    ''' empty when no chart is checked.
    ''' </summary>
    Private Sub OK_Html_SkapaFiler()
        On Error Resume Next

        Dim r As String = ""
        Dim s As String = ""
        Dim pnr As Long = Htmlspec.txtPnr.Text
        If pnr = 0 Then
            pnr = modAktuellPerson.pRuta(0).Tag
        End If
        Dim u As String = ""
        Dim v As String = ""

        If Htmlspec.chkAnsedlar.Checked = True Then
            r = "Ansedel"
        ElseIf Htmlspec.chkAntavlor.Checked = True Then
            r = "Antavla"
        ElseIf Htmlspec.chkAntabeller.Checked = True Then
            r = "Antabell"
        ElseIf Htmlspec.chkStamtabeller.Checked = True Then
            r = "Stamtabell"
        End If


        'Html-tavlorna:

        Personfil = "personlista.html"
        Ortfil = "ortlista.html"

        'Skapa personlistan
        If Htmlspec.chkPersoner.Checked = True Then
            Personfil = Html_PersonLista(Personfil, r)
            u = Personfil
        End If

        'Skapa ortlistan
        If Htmlspec.chkOrter.Checked = True Then
            Ortfil = Html_OrtLista(Ortfil, r)
            If u = "" Then
                u = Ortfil
            End If
        End If

        'Skapa stamtabell
        Dim antStamtab As Integer = 0
        ' v names the start person's chart. The blocks run Stamtabell, Antabell, Antavla, Ansedel,
        ' so the last checked one wins: with Antavlor and Ansedlar checked and pnr 42, v is
        ' "Ansedel42.html".
        If Htmlspec.chkStamtabeller.Checked Then
            antStamtab = Html_Stamtabeller()
            v = "Stamtabell" & pnr & ".html"
        End If

        'Skapa antabell
        Dim antAntab As Integer = 0
        If Htmlspec.chkAntabeller.Checked Then
            antAntab = Html_Antabeller()
            v = "Antabell" & pnr & ".html"
        End If

        'Skapa antavla
        Dim antAntavl As Integer = 0
        If Htmlspec.chkAntavlor.Checked Then
            antAntavl = Html_Antavlor()
            v = "Antavla" & pnr & ".html"
        End If

        'Skapa ansedlar
        Dim antAnsed As Integer = 0
        If Htmlspec.chkAnsedlar.Checked Then
            antAnsed = Html_Ansedlar(pnr)
            v = "Ansedel" & pnr & ".html"
        End If

        ' Reset on each run so an intro page from an earlier run is not passed to the index.
        Ingressfil = ""
        If Htmlspec.chkIngress.Checked = True Then
            Ingressfil = Html_Ingress()
        End If

        Dim Indexfil As String = ""

        ' All three names are passed in lower case; the index file returned is then handed to
        ' HyperJump.
        Indexfil = Html_Indexfil(LCase(Ingressfil), LCase(u), LCase(v))
        Call HyperJump(Indexfil)

        'Aktionsfältet blir kvar med info om filerna:
        s = "Html-filerna klara!" & vbCrLf
        s &= "1 indexfil" & vbCrLf

        If Ingressfil <> "" Then
            s &= "1 ingressfil" & vbCrLf
        End If
        If Htmlspec.chkPersoner.Checked = True Then
            s &= " 1 personfil" & vbCrLf
        End If
        If Htmlspec.chkOrter.Checked = True Then
            s &= " 1 ortfil" & vbCrLf
        End If

        If Htmlspec.chkAnsedlar.Checked = True Then
            s &= antAnsed & " Ansedlar" & vbCrLf
        End If
        If Htmlspec.chkAntavlor.Checked = True Then
            s &= antAntavl & " Antavlor" & vbCrLf
        End If
        If Htmlspec.chkAntabeller.Checked = True Then
            s &= antAntab & " Antabeller" & vbCrLf
        End If
        If Htmlspec.chkStamtabeller.Checked = True Then
            s &= antStamtab & " Stamtabeller"
        End If

        Htmlspec.lblAktion.Text = s

    End Sub

End Module
