''' <summary>
''' Turns pasted or file text from genealogical source listings into person, family, marriage and
''' note rows through OleDb, along two paths. In the first, a small window of labelled target boxes
''' (current person, parents, spouse, children, new family, marriage boxes) receives clipboard text.
''' In the second, a .txt file is read in bulk. Both paths split the text into lines, recognise the
''' source format, and let a TextHant_* parser fill a P_Data string array whose index matches the
''' person-table column order. The InmatProc* routines then insert or link the rows. Drops pass
''' through a hidden text box: its Tag holds the transfer type and assigning its Text fires the
''' dispatcher. Module fields carry PersTyp, VigselNr, the running counters and the renumbering
''' settings between these calls.
''' </summary>
Module modImportText

    ''' <summary>
    ''' Hidden text box that carries every drop: the caller sets Tag to the transfer type first,
    ''' then assigns Text, which raises txtDnD_TextChanged synchronously, so Tag must already hold
    ''' the type when Text changes.
    ''' </summary>
    Public txtDnD As TextBox

    ''' <summary>
    ''' Drop window instance; Ladda_KlicknDrop replaces it with a new form each time the window is
    ''' opened, and the drop routines focus it before handing over clipboard text.
    ''' </summary>
    Public KlicknDrop As New frmAllman
    ''' <summary>
    ''' Seventeen labels, indexed by number: 0 current person, 1 father, 2 mother, 3 spouse, 4 son,
    ''' 5 daughter, 6 new family, 7 to 16 up to ten marriage boxes. KlicknDropMouseDown recovers the
    ''' index from the label name.
    ''' </summary>
    Public kRuta(16) As Label

    ' Används vid läsning från Text
    '------------------------------
    Private LenPersTab(0) As String
    ''' <summary>
    ''' Set by KlicknDropMouseDown, read by txtDnD_TextChanged when it calls InmatProcDnD, and
    ''' cleared again after every drop, so a stale target never carries over to the next drop.
    ''' </summary>
    Private PersTyp As String
    ''' <summary>
    ''' Filled with the text-table field names at the start of a file import; the unnumbered
    ''' LenPersTab above receives the person-table column lengths that InmatProcSättInPersonITabell
    ''' uses to cut values to size.
    ''' </summary>
    Private faltNamnText(0) As String
    ''' <summary>
    ''' Marriage box number for the drop in progress; KlicknDropVigRuta sets it just before the drop
    ''' and sets it back to 0 straight after, and InmatProcDnDFamilj reads vRuta(VigselNr) in
    ''' between.
    ''' </summary>
    Public VigselNr As Integer

    ' Vid import av text
    Private ant_pers, ant_löp, ant_fam As Integer

    ''' <summary>
    ''' Number of the first person inserted during a file import, shown when the import ends; 0
    ''' means none yet. The counters above (persons, texts, families) are reset per file and
    ''' reported by TextImportSummering.
    ''' </summary>
    Private FörstaPerson As Long
    ''' <summary>
    ''' Set True by ImportText_OK when a start number is to be used; InmatProcSättInPerson then
    ''' gives the very first imported person the number numStartP instead of the next free number.
    ''' </summary>
    Private Omnumrera As Boolean
    ''' <summary>
    ''' Start number for the first imported person: taken from the form or from the next free
    ''' number, and 0 when the table is empty so that normal numbering applies.
    ''' </summary>
    Private numStartP As Long

    ''' <summary>
    ''' File import form; Ladda_ImportText rebuilds it on each opening, and the import routines read
    ''' its check boxes and write progress into its lblAktion label.
    ''' </summary>
    Public ImportText As New FrmExportImport

    '####################################################################################
    Public Sub Ladda_KlicknDrop(ByVal musKnapp As MouseButtons)
        'vid dubbelklick öppnas formuläret "KlicknDrop"
        '----------------------------------------------

        Dim fPosLeft, fPosTop, fPosWidth, fPosHeight, iOffset, iHöjd, antVig, i As Integer

        ' Opens the drop window or, when it is already open, closes it on right-click and focuses
        ' it on any other button. A new window gets 17 labels laid out in four rows of height
        ' iHöjd: father, new family and mother on top, current person below, marriage boxes beside
        ' the spouse on the third row, son and daughter at the bottom. With On Error Resume Next,
        ' a failing step is skipped and the window may still appear.
        On Error Resume Next

        If IsFormOpen(KlicknDrop) Then
            If musKnapp = MouseButtons.Right Then
                KlicknDrop.Close()
            Else
                KlicknDrop.Focus()
            End If
            Exit Sub
        End If

        ' Högst 10 vigselrutor
        antVig = antalFamiljer
        ' Only slots 7 to 16 exist for marriage boxes, so the count is capped; for example 14
        ' families give 10 boxes, labelled "Vigsel 1" to "Vigsel 10".
        If antVig > 10 Then antVig = 10

        KlicknDrop = New frmAllman
        KlicknDrop.MdiParent = MDIBranero
        With KlicknDrop
            .Text = "Klick'n'Drop"
            .Name = "KlicknDrop"
            .Tag = "KlicknDrop"
            .Icon = My.Resources.ResourceAna.Klick
            .FormBorderStyle = FormBorderStyle.Fixed3D
            .Width = 400
            .Height = 220
            ' The hidden text box is created and its handler is wired once per new window, so each
            ' drop raises exactly one dispatch through txtDnD_TextChanged.
            txtDnD = New TextBox
            .Controls.Add(txtDnD)
            txtDnD.Visible = False
            AddHandler txtDnD.TextChanged, AddressOf txtDnD_TextChanged

            ' A quarter of the client height is one row; "/" yields a Double that is rounded when
            ' stored in the Integer, e.g. a client height of 181 gives 45.25 and so 45.
            iHöjd = .ClientRectangle.Height / 4

            Dim kPersoner As ClsPersonLabel = Nothing
            ' Every label gets the same height and a name "kPerson0" to "kPerson16";
            ' KlicknDropMouseDown reads the digits after the seventh character back to find the
            ' index.
            For i = 0 To 16
                If i = 0 Then
                    ' The labels get their own set, so the global Person stays with the main
                    ' window's labels; Item(i) must return the i-th label created.
                    kPersoner = New ClsPersonLabel(KlicknDrop)
                Else
                    kPersoner.AddNewLabel()
                End If
                kRuta(i) = kPersoner.Item(i)
                kRuta(i).Height = iHöjd
                kRuta(i).Name = "kPerson" & CStr(i)
                kRuta(i).TextAlign = ContentAlignment.TopCenter
            Next

            ' The current-person label spans the full width on the second row (Top = iHöjd).
            iOffset = .ClientRectangle.Width
            kRuta(0).Width = iOffset
            kRuta(0).Left = 0
            kRuta(0).Top = iHöjd
            kRuta(0).BackColor = gFarg(0)
            kRuta(0).Text = "Ny person - Aktuell person"

            ' Top row in thirds: father at Left 0, new family at one third, mother at two thirds;
            ' for example a client width of 384 gives 128 pixels each at 0, 128 and 256.
            iOffset = .ClientRectangle.Width / 3
            kRuta(1).Width = iOffset
            kRuta(1).Top = 0
            kRuta(1).Left = 0
            kRuta(1).BackColor = gFarg(1)
            kRuta(1).Text = "Fader"
            kRuta(2).Width = iOffset
            kRuta(2).Top = 0
            kRuta(2).Left = iOffset * 2
            kRuta(2).BackColor = gFarg(1)
            kRuta(2).Text = "Moder"
            kRuta(6).Width = iOffset
            kRuta(6).Top = 0
            kRuta(6).Left = iOffset
            kRuta(6).BackColor = gFarg(2)
            kRuta(6).Text = "Ny familj"

            ' Bottom row in halves: son on the left, daughter on the right.
            iOffset = .ClientRectangle.Width / 2
            kRuta(4).Width = iOffset
            kRuta(4).Top = iHöjd * 3
            kRuta(4).Left = 0
            kRuta(4).BackColor = gFarg(4)
            kRuta(4).Text = "Son"
            kRuta(5).Width = iOffset
            kRuta(5).Top = iHöjd * 3
            kRuta(5).Left = iOffset
            kRuta(5).BackColor = gFarg(4)
            kRuta(5).Text = "Dotter"

            ' The spouse label sits on the third row; its width and left edge depend on how many
            ' marriage boxes are shown, which the branch below decides.
            kRuta(3).Top = iHöjd * 2
            kRuta(3).BackColor = gFarg(1)
            kRuta(3).Text = "Make"

            ' Om ingen vigselruta skall presenteras
            If antVig <= 1 Then

                ' With at most one family, a single marriage label takes the left third and the
                ' spouse the right two thirds. Labels 8 to 16 keep their default position and
                ' empty text, although they were created.
                iOffset = .ClientRectangle.Width / 3
                kRuta(3).Width = iOffset * 2
                kRuta(3).Left = iOffset

                kRuta(7).Width = iOffset
                kRuta(7).Top = iHöjd * 2
                kRuta(7).Left = 0
                kRuta(7).BackColor = gFarg(2)
                kRuta(7).Text = "Vigsel"

            Else    ' vigselrutor skall presenteras

                ' The spouse gets the right half and the left half is divided among the marriage
                ' boxes: a half of 192 with antVig = 4 gives boxes 48 wide at Left 0, 48, 96 and
                ' 144, labelled "Vigsel 1" to "Vigsel 4".
                iOffset = .ClientRectangle.Width / 2
                kRuta(3).Width = iOffset
                kRuta(3).Left = iOffset
                iOffset = iOffset / antVig

                ' The loop variable i is reused here; indices run from 7 to antVig + 6, which
                ' stays within 16 because of the cap above.
                For i = 7 To antVig + 6
                    kRuta(i).Width = iOffset
                    kRuta(i).Top = iHöjd * 2
                    kRuta(i).Left = iOffset * (i - 7)
                    kRuta(i).BackColor = gFarg(2)
                    kRuta(i).Text = "Vigsel " & CStr(i - 6)
                Next

            End If
        End With

        ' The window is shown first and then positioned just right of the main window's
        ' current-person box at top 0; zero width and height are passed on to Form_Oppna.
        KlicknDrop.Show()
        fPosLeft = AktuellPerson.Left + AktuellPerson.Width
        fPosTop = 0
        fPosWidth = 0
        fPosHeight = 0
        Form_Oppna(KlicknDrop, fPosLeft, fPosTop, fPosWidth, fPosHeight)

    End Sub

    '####################################################################################
    Private Sub KlicknDropPerson(ByVal lblnr As Integer, ByVal PersTyp As String, ByVal musKnapp As MouseButtons)
        'musknapp vänster = Ladda och visa aktuellt PTyp
        'musknapp höger      = Mata in funna data
        '---------------------------------------------

        Dim anger_ny_person As Integer

        ' Turns a click on a person box into drop type 0 (insert a new person) or type 1
        ' (right-click on current person, father or mother, lblnr 0 to 2: complete that existing
        ' person). The PersTyp parameter hides the module field of the same name; the dispatcher
        ' reads the module field, which KlicknDropMouseDown has already set.
        On Error Resume Next

        anger_ny_person = 0
        If musKnapp = MouseButtons.Right Then
            If lblnr < 3 Then
                anger_ny_person = 1
            End If
        End If

        KlicknDrop.Focus()

        ' Tag must be set before Text, because the Text assignment below fires the dispatcher at
        ' once. If the clipboard is empty the text stays "" and no TextChanged event occurs, so
        ' nothing is imported.
        txtDnD.Tag = anger_ny_person
        txtDnD.Text = Clipboard.GetText

    End Sub

    '####################################################################################
    Private Sub txtDnD_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        'Skickas till någon av rutinerna
        'InmatProcDnDFamilj  eller
        'InmatProcDnD
        '-----------------------------------------------------------------

        Dim TypDnD As Integer

        ' Dispatches one drop: types above 9 (10 to 13, from the new-family and marriage boxes) go
        ' to InmatProcDnDFamilj; types 0 and 1 go to InmatProcDnD with the current PersTyp. Empty
        ' text does nothing.
        On Error Resume Next

        ' CInt of an empty Tag raises an error that Resume Next skips, leaving TypDnD at 0; this
        ' only happens in the nested call caused by the reset below.
        TypDnD = CInt(txtDnD.Tag)
        If txtDnD.Text <> "" Then

            If TypDnD > 9 Then
                InmatProcDnDFamilj(KlicknDrop, TypDnD)
            Else
                InmatProcDnD(KlicknDrop, PersTyp, TypDnD)
            End If
        End If

        ' Reset after every drop. Assigning "" to Text re-enters this handler, which finds empty
        ' text and only repeats the reset, so no second import happens.
        PersTyp = ""
        txtDnD.Text = ""
        txtDnD.Tag = ""

        ' Clearing the clipboard means a later click without a new copy delivers empty text and
        ' imports nothing.
        My.Computer.Clipboard.Clear()

    End Sub

    '####################################################################################
    Private Sub KlicknDropVigRuta(ByVal vigRutaNr As Integer,
                                  ByVal musKnapp As MouseButtons)
        'Skickar vidare vigRutaNr (1 är första ruta osv)
        'och musknapp (höger om ny familj skall skapas; vänster om data skall ersätta den vigselruta som klickats på)
        '----------------------------------
        Dim TypDnD As Integer

        ' Maps a click on the new-family box or a marriage box to a family drop type: left gives
        ' 11 and right gives 13, each one lower for the new-family box (vigRutaNr 0). That yields
        ' 10 new family left, 12 new family right, 11 marriage box left, 13 marriage box right.
        ' VigselNr is valid only while the Text assignment below runs the dispatcher
        ' synchronously; it returns to 0 afterwards.
        On Error Resume Next

        If musKnapp = MouseButtons.Right Then
            TypDnD = 13
        Else
            TypDnD = 11
        End If
        If vigRutaNr = 0 Then
            TypDnD = TypDnD - 1
        End If
        VigselNr = vigRutaNr

        KlicknDrop.Focus()

        txtDnD.Tag = TypDnD
        txtDnD.Text = Clipboard.GetText
        VigselNr = 0

    End Sub

    '####################################################################################
    Public Sub KlicknDropMouseDown(ByVal pLabel As Label,
                                        ByVal MusKnapp As MouseButtons)
        'bestämmer typ av dataöverföring som skall göras vid MouseDown
        '-----------------------------------------------------------------------

        Dim lblnr As Integer

        ' Label names are "kPerson" plus the index, so Mid from character 8 gives the number:
        ' "kPerson12" gives 12, which is marriage box 12 - 6 = 6. A name without digits makes CInt
        ' fail; Resume Next leaves lblnr at 0, which is treated as the current person.
        On Error Resume Next

        lblnr = CInt(Mid(pLabel.Name, 8))
        Select Case lblnr
            Case 0
                PersTyp = "AktPers"
            Case 1
                PersTyp = "Fader"
            Case 2
                PersTyp = "Moder"
            Case 3
                PersTyp = "Make"
            Case 4
                PersTyp = "Son"
            Case 5
                PersTyp = "Dotter"
        End Select

        ' Indices 0 to 5 are person boxes; 6 and above are new-family and marriage boxes, passed
        ' on as 0 for the new-family box and 1 upward for the marriage boxes. Those leave PersTyp
        ' unchanged, i.e. at the "" set by the last reset.
        If lblnr < 6 Then
            KlicknDropPerson(lblnr, PersTyp, MusKnapp)
        ElseIf lblnr > 5 Then
            KlicknDropVigRuta(lblnr - 6, MusKnapp)
        End If

    End Sub


    '####################################################################################
    Public Sub Ladda_ImportText(ByVal musKnapp As MouseButtons)
        'Vid dubbelklick öppnas formulär för import av text
        '---------------------------------------------------

        Dim cn As OleDb.OleDbConnection

        ' Opens the file-import form; without a database name it does nothing, and when the form
        ' is already open a right-click closes it. The renumbering box is pre-ticked when the
        ' person table already holds numbers. The group boxes are then restacked so that the
        ' hidden restriction and number boxes leave no gap, and the form height is fitted to what
        ' remains.
        Dim pRad, pKolumn, fPosLeft, fPosTop, fPosWidth, fPosHeight As Integer
        Dim FörsteRadPNr As Long

        On Error Resume Next

        If DBName = "" Then Exit Sub
        cn = New OleDb.OleDbConnection(ConnString(""))

        If IsFormOpen(ImportText) Then
            If musKnapp = MouseButtons.Right Then ImportText.Close()

            Exit Sub
        End If

        ImportText = New FrmExportImport
        ImportText.MdiParent = MDIBranero


        With ImportText
            .Show()


            .Text = "Import av Text"
            .Name = "ImportText"
            .Tag = "ImportText"

            Ladda_ExpImp_Knappar(ImportText)

            cn.Open()
            ' Kolla antalet poster i Personer
            '--------------------------------
            FörsteRadPNr = MaxNrITabell(tb(1), pf(0), cn)
            If FörsteRadPNr > 0 Then .chkOmnumrering.Checked = True
            cn.Close()

            ' commonTop is the gap between the file-name box and the restriction box. The
            ' renumbering box moves into the restriction box's place, and the check and action
            ' boxes follow with the same gap, so the spacing stays even once the restriction box
            ' is hidden.
            Dim commonTop As Integer = .gbxBegransningar.Top - .gbxFilnamn.Top - .gbxFilnamn.Height
            .gbxOmnumrering.Top = .gbxBegransningar.Top
            .gbxKontroll.Top = .gbxOmnumrering.Top + .gbxOmnumrering.Height + commonTop
            .gbxAktion.Top = .gbxKontroll.Top + .gbxKontroll.Height + commonTop

            .gbxBegransningar.Visible = False
            .gbxPersonnr.Visible = False
            .chkAnsel.Visible = False
            .chkUnicode.Visible = False

            ' Höjden på formuläret förändras eftersom knappar "tas bort" eller "läggs till"
            '------------------------------------------------------------------------------
            pRad = .gbxAktion.Top + .gbxAktion.Height + 10
            ' The form height is the needed client height plus the border and title height (Height
            ' minus ClientRectangle.Height). For example, an action box at Top 200 with Height 80
            ' needs a client height of 290; a form 330 high with a client height of 300 becomes
            ' 320.
            .Height = pRad + .Height - .ClientRectangle.Height
        End With


        ' pRad is reused as the left edge: the form opens just right of the current-person box, at
        ' top 0.
        pRad = AktuellPerson.Left + AktuellPerson.Width
        pKolumn = 0
        fPosLeft = pRad
        fPosTop = pKolumn
        fPosWidth = 0
        fPosHeight = 0
        Form_Oppna(ImportText, fPosLeft, fPosTop, fPosWidth, fPosHeight)

    End Sub

    ''' <summary>
    ''' Starts a file import after choosing the number for the first imported person. A ticked box
    ''' takes the typed start number; otherwise the next free number is used, and 1 (nothing stored
    ''' yet) becomes 0 so that plain numbering applies. A typed number below the next free one ends
    ''' the call without a message: next free 120 and a typed 100 stops, while 150 goes ahead.
    ''' </summary>
    Public Sub ImportText_OK()
        'Text_läses_in
        '-------------
        Dim Filin As String

        On Error Resume Next

        Filin = ImportText.txtFilnamn.Text

        If Filin = "" Then Exit Sub
        Dim cn As OleDb.OleDbConnection
        cn = New OleDb.OleDbConnection(ConnString(""))
        cn.Open()

        If ImportText.chkOmnumrering.Checked Then
            ' CLng of a non-numeric field raises an error that Resume Next skips, leaving
            ' numStartP at whatever the previous import set.
            numStartP = CLng(ImportText.txtOmnumrering.Text)
            Omnumrera = True
        Else
            numStartP = NästaLedigaPersonNummer(cn, True)
            If numStartP > 1 Then Omnumrera = True
            If numStartP = 1 Then numStartP = 0
        End If
        If numStartP > 0 Then
            If numStartP < NästaLedigaPersonNummer(cn, True) Then
                cn.Close()
                Exit Sub
            End If
        End If

        cn.Close()

        ImportText.lblAktion.Text = "Text läses in"
        Call Texthantering(Filin)

    End Sub

    '####################################################################################
    Private Sub Texthantering(ByVal Filin As String)
        'Läsa in text-fil och lägga i resp. databastabell
        '------------------------------------------------

        Dim VerktygBlad As String = ""
        ' Reads the chosen .txt file and imports every record it holds. The first nonblank lines
        ' are scanned for a known heading that sets VerktygBlad, the source tag. Each later kept
        ' line is added to txtRad(1..rad_mantal) and usually to the note text tRubrik. Each source
        ' has its own end-of-record rule; when the rule fires, the matching parser fills P_Data,
        ' an InmatProc routine inserts it, and the buffers restart. Formats whose records end only
        ' when the next one begins are flushed once more after end of file.
        Dim Indatum As String
        Dim tRubrik As String = ""
        Dim FormRubrik As String
        Dim CommonString As String = ""
        Dim Var As String = ""
        Dim lRad As String = ""
        Dim P_Data(17) As String
        Dim txtRad(10) As String

        Dim lTme, pTme As Double

        Dim rad_mantal As Integer
        Dim befolkningstyp As Boolean
        Dim Perssammanhörig As Boolean

        Dim pBar As Windows.Forms.Control

        Dim utgNr_vMak As String = ""
        Dim GammalMarriage As String = ""

        On Error Resume Next

        ' Timing is taken only in VBLäge; otherwise both times stay 0 and the summary omits the
        ' time.
        If VBLäge Then
            lTme = DateAndTime.Timer
        End If

        ' Counters and FörstaPerson restart for each file, so the summary and the person shown at
        ' the end refer to this import only.
        ant_pers = 0
        ant_löp = 0
        ant_fam = 0
        FörstaPerson = 0

        ' Official lexicon of text encoding names:  
        ' UTF8=65001; UTF7=65000; US-ASCII=20107; 
        ' Unicode=1200; Big-Unicode=1201; 
        ' windows-1252=1252, ISO-8859-1=28591
        Dim enc As System.Text.Encoding = System.Text.Encoding.UTF7
        Dim inString As New System.IO.StreamReader(Filin, enc)

        Dim cn_Text As New OleDb.OleDbConnection(ConnString(""))

        cn_Text.Open()

        Dim bta(0) As String
        Dim btb(0) As String

        ' LenPersTab receives the person-table column lengths used for truncation on insert, and
        ' faltNamnText the field names of the text table.
        FältnamnTabellUnderH(DBName, tb(1), bta, btb, LenPersTab, cn_Text)
        FältnamnTabell(DBName, tb(4), faltNamnText, cn_Text)


        '#######################################################################################################################
        ' Börja på sträng läsa in text():
        '------------------------------
        Do While Filin <> "" And LCase(Microsoft.VisualBasic.Right(Filin, 3)) = "txt"
            ' The outer loop runs at most once: it needs a name ending in "txt" (any case) and
            ' clears Filin at the end. Any other file imports nothing, although the summary with
            ' zero counts is still shown.
            pBar = ImportText

            FormRubrik = "Import Text"
            pBar.Text = FormRubrik


            ' Header scan: lines are read until a known heading is found, more than three nonblank
            ' lines have been seen, or the stream ends.
            Do
                Indatum = inString.ReadLine()
                lRad = Trim(Indatum)

                ' Tabs, line feeds, form feeds and carriage returns are stripped from both ends by
                ' hand, because Trim removes spaces only. An empty string yields "" from Left,
                ' which differs from every listed character, so both loops stop on empty lines.
                Do Until Microsoft.VisualBasic.Left(lRad, 1) <> Chr(9) And Microsoft.VisualBasic.Left(lRad, 1) <> Chr(10) And Microsoft.VisualBasic.Left(lRad, 1) <> Chr(12) And Microsoft.VisualBasic.Left(lRad, 1) <> Chr(13)
                    lRad = Microsoft.VisualBasic.Mid(lRad, 2)
                Loop
                Do Until Microsoft.VisualBasic.Right(lRad, 1) <> Chr(9) And Microsoft.VisualBasic.Right(lRad, 1) <> Chr(10) And Microsoft.VisualBasic.Right(lRad, 1) <> Chr(12) And Microsoft.VisualBasic.Right(lRad, 1) <> Chr(13)
                    lRad = Microsoft.VisualBasic.Left(lRad, Microsoft.VisualBasic.Len(lRad) - 1)
                Loop
                lRad = Trim(lRad)

                If lRad <> "" Then rad_mantal = rad_mantal + 1

                ' Headings are matched by a lower-cased prefix whose length equals the literal's
                ' length, e.g. 23 characters for the first two; several death-register editions
                ' share one tag.
                If LCase(Microsoft.VisualBasic.Left(lRad, 23)) = "sveriges dödbok 1901-20" Then
                    'Sveriges dödbok med egen uppsättning av data
                    VerktygBlad = "Dödboken"
                ElseIf LCase(Microsoft.VisualBasic.Left(lRad, 23)) = "sveriges dödbok 1947-20" Then
                    VerktygBlad = "Dödboken"
                ElseIf LCase(Microsoft.VisualBasic.Left(lRad, 18)) = "sveriges dödbok ii" Then
                    'Sveriges dödbok med egen uppsättning av data
                    VerktygBlad = "Dödboken"
                ElseIf LCase(Microsoft.VisualBasic.Left(lRad, 24)) = "sveriges befolkning 1890" Then
                    VerktygBlad = "SveBef1890"
                ElseIf LCase(Microsoft.VisualBasic.Left(lRad, 24)) = "sveriges befolkning 1900" Then
                    VerktygBlad = "SveBef1900"
                ElseIf LCase(Microsoft.VisualBasic.Left(lRad, 24)) = "sveriges befolkning 1970" Then
                    VerktygBlad = "SveBef1970"
                ElseIf LCase(Microsoft.VisualBasic.Left(lRad, 24)) = "sveriges befolkning 1980" Then
                    VerktygBlad = "SveBef1980"
                ElseIf LCase(Microsoft.VisualBasic.Left(lRad, 42)) = "person- och lokalhistoriskt forskarcentrum" Then
                    VerktygBlad = "PLF"
                ElseIf LCase(Microsoft.VisualBasic.Left(lRad, 21)) = "gotland skivan   2006" Then
                    VerktygBlad = "Gotland"
                ElseIf LCase(Microsoft.VisualBasic.Left(lRad, 43)) = "resultat sökning efter födda i kgfs databas" Then
                    VerktygBlad = "KGF"
                Else
                    VerktygBlad = ""
                End If

                ' A found heading stops the scan at once, so a heading on the fifth nonblank line
                ' or later is never recognised and the file is not imported.
                If VerktygBlad <> "" Or rad_mantal > 3 Or inString.EndOfStream Then Exit Do
            Loop

            ' rad_mantal switches from counting header lines to counting lines of the current
            ' record.
            rad_mantal = 0

            ' Without a recognised heading the record loop is skipped entirely.
            If VerktygBlad <> "" Then
                MDIBranero.Cursor = Cursors.WaitCursor
                Do
                    Indatum = inString.ReadLine()
                    lRad = Trim(Indatum)

                    Do Until Microsoft.VisualBasic.Left(lRad, 1) <> Chr(9) And Microsoft.VisualBasic.Left(lRad, 1) <> Chr(10) And Microsoft.VisualBasic.Left(lRad, 1) <> Chr(12) And Microsoft.VisualBasic.Left(lRad, 1) <> Chr(13)
                        lRad = Microsoft.VisualBasic.Mid(lRad, 2)
                    Loop
                    Do Until Microsoft.VisualBasic.Right(lRad, 1) <> Chr(9) And Microsoft.VisualBasic.Right(lRad, 1) <> Chr(10) And Microsoft.VisualBasic.Right(lRad, 1) <> Chr(12) And Microsoft.VisualBasic.Right(lRad, 1) <> Chr(13)
                        lRad = Microsoft.VisualBasic.Left(lRad, Microsoft.VisualBasic.Len(lRad) - 1)
                    Loop
                    lRad = Trim(lRad)
                    ' Repeated headings, count lines and dashed separator lines are dropped. A
                    ' "vigda, i " or "döda, i " line switches the parish tags to their marriage or
                    ' death variant; the appended tag no longer equals the base tag, so a second
                    ' such line does not append again.
                    If LCase(Microsoft.VisualBasic.Left(lRad, 15)) = "sveriges dödbok" Then
                    ElseIf LCase(Microsoft.VisualBasic.Left(lRad, 19)) = "sveriges befolkning" Then
                    ElseIf LCase(Microsoft.VisualBasic.Left(lRad, 21)) = "person- och lokalhist" Then
                    ElseIf LCase(Microsoft.VisualBasic.Left(lRad, 8)) = "poster, " Then
                    ElseIf LCase(Microsoft.VisualBasic.Left(lRad, 9)) = "födda, i " Then
                    ElseIf LCase(Microsoft.VisualBasic.Left(lRad, 9)) = "vigda, i " Then
                        If VerktygBlad = "PLF" Or VerktygBlad = "Gotland" Then
                            VerktygBlad = VerktygBlad & " Vigde"
                        End If
                    ElseIf LCase(Microsoft.VisualBasic.Left(lRad, 8)) = "döda, i " Then
                        If VerktygBlad = "PLF" Then
                            VerktygBlad = VerktygBlad & " Döde"
                        End If
                    ElseIf VerktygBlad = "KGF" And Microsoft.VisualBasic.Left(lRad, 4) = "sida" Then
                    ElseIf VerktygBlad = "KGF" And IsNumeric(lRad) Then
                    ElseIf Microsoft.VisualBasic.Left(lRad, 10) = "----------" Then
                    ElseIf lRad <> "" Then
                        ' Every other nonblank line belongs to the current record; the first line
                        ' of a record starts the note with the tag, except for the death register,
                        ' which receives its tag at insert time.
                        rad_mantal = rad_mantal + 1
                        If rad_mantal = 1 And VerktygBlad <> "Dödboken" Then tRubrik = VerktygBlad & vbCrLf

                        ' txtRad starts with slots 0 to 10 and grows one slot at a time; ReDim
                        ' Preserve keeps the lines already gathered.
                        If rad_mantal > UBound(txtRad) Then ReDim Preserve txtRad(rad_mantal)
                        txtRad(rad_mantal) = lRad

                        ' A "post" line after the first line begins the next record, so it is kept
                        ' out of the current note; the flush below restarts tRubrik with that
                        ' line. For the first record (rad_mantal = 1) the line falls through to
                        ' the Else and enters the note.
                        If (VerktygBlad = "PLF" Or VerktygBlad = "Gotland" Or VerktygBlad = "PLF Vigde" Or VerktygBlad = "Gotland Vigde" Or VerktygBlad = "SveBef1890" Or VerktygBlad = "SveBef1900") And _
                       rad_mantal > 1 And _
                       LCase(Microsoft.VisualBasic.Left(lRad, 4)) = "post" Then

                        ElseIf VerktygBlad = "PLF Döde" And _
                       rad_mantal > 1 And _
                       LCase(Microsoft.VisualBasic.Left(lRad, 4)) = "post" Then

                        ElseIf VerktygBlad = "Dödboken" And rad_mantal > 1 And IsNumeric(Microsoft.VisualBasic.Left(lRad, 8)) And _
                            (InStr(lRad, "-") = 9 Or Microsoft.VisualBasic.Len(lRad) = 8) Then
                            ' Raden inleder nästa person
                            Perssammanhörig = True

                        Else
                            ' Lines that start nothing new are appended to the note; a
                            ' death-register line of eight digits, with "-" at position 9 or
                            ' nothing after, instead marks Perssammanhörig so that it can be
                            ' carried into the next record.
                            If lRad <> "" Then tRubrik = tRubrik & lRad & vbCrLf
                        End If

                        '' Befolkningsvikning för vigslar av "PLF Vigde"
                        '''''''''''''''''''''''''''''''''''''''''''''''''''
                        If VerktygBlad = "PLF Vigde" Or VerktygBlad = "Gotland Vigde" Then
                            ' Marriage variant: a new "post:" line means the previous record is
                            ' complete, so it is parsed and a couple with marriage is inserted,
                            ' unless the new post line repeats the stored one; then the insert is
                            ' skipped.
                            If rad_mantal > 1 And LCase(Microsoft.VisualBasic.Left(lRad, 5)) = "post:" Then
                                TextHant_Plf_Vigda(VerktygBlad, txtRad, rad_mantal, P_Data, cn_Text)
                                If lRad = utgNr_vMak Then

                                Else
                                    InmatProcSättInFamilj(P_Data, tRubrik, ant_fam, ant_pers, True, cn_Text)
                                    ' InmatProcSättInFamilj writes the husband's new number into
                                    ' element 6, so that is the first person for marriage records.
                                    If FörstaPerson = 0 Then FörstaPerson = CLng(P_Data(6))
                                    utgNr_vMak = lRad
                                End If

                                ReDim P_Data(17)
                                ReDim txtRad(10)
                                rad_mantal = 1
                                txtRad(rad_mantal) = lRad
                                tRubrik = VerktygBlad & vbCrLf & lRad & vbCrLf
                            ElseIf LCase(Microsoft.VisualBasic.Left(lRad, 5)) = "post:" Then
                                ' The first post line of the file is remembered so that the
                                ' duplicate test above has something to compare with.
                                utgNr_vMak = lRad
                            End If
                        End If


                        '' Befolkningsvikning av avlidna vid "PLF Döde"
                        '''''''''''''''''''''''''''''''''''''''''''''''
                        If VerktygBlad = "PLF Döde" Then
                            ' Death variant: the "källa:" line is the last line of a record (it is
                            ' already in txtRad), so the record is parsed in type-0 mode and
                            ' inserted with the duplicate check taken from the form.
                            If LCase(Microsoft.VisualBasic.Left(lRad, 6)) = "källa:" Then
                                ' Sista raden "källa" avslutar posten
                                '-------------------------------------------------------
                                TextHant_Plf_Döda(VerktygBlad, txtRad, rad_mantal, P_Data, 0)
                                InmatProcSättInPerson(P_Data, tRubrik, ant_pers, ImportText.chbKontDub.Checked, True, 0, cn_Text)

                                If FörstaPerson = 0 Then FörstaPerson = CLng(P_Data(0))
                                ReDim P_Data(17)
                                ReDim txtRad(10)
                                ' rad_mantal 0 and an empty note let the next kept line open a
                                ' fresh record with the tag via the first-line rule.
                                rad_mantal = 0
                                tRubrik = ""
                            End If
                        End If

                        '' Befolkningsvikning för födda av "PLF"
                        '''''''''''''''''''''''''''''''''''''''''''''''''''
                        If VerktygBlad = "PLF" Or VerktygBlad = "Gotland" Then
                            ' Birth variant: a record ends when the next "post:" line arrives.
                            ' With the parents box ticked, father, mother, their family and the
                            ' child are inserted; otherwise the parent fields 11 to 14 are blanked
                            ' and only the child is inserted.
                            If rad_mantal > 1 And LCase(Microsoft.VisualBasic.Left(lRad, 5)) = "post:" Then
                                ' Föregående post är komplett - GENOMFÖR INMATNING AV DATA
                                '------------------------------------------------------------------------------------

                                TextHant_Plf(VerktygBlad, txtRad, rad_mantal, P_Data)

                                If ImportText.chbRegForald.Checked Then
                                    InmatProcSättInFarMorBarn(P_Data, tRubrik, ant_pers, ant_fam, True, True, 0, cn_Text)
                                Else
                                    P_Data(11) = ""
                                    P_Data(12) = ""
                                    P_Data(13) = ""
                                    P_Data(14) = ""
                                    InmatProcSättInPerson(P_Data, tRubrik, ant_pers, ImportText.chbKontDub.Checked, True, 0, cn_Text)
                                End If
                                If FörstaPerson = 0 Then FörstaPerson = CLng(P_Data(0))

                                ReDim P_Data(17)
                                ReDim txtRad(10)
                                rad_mantal = 1
                                txtRad(rad_mantal) = lRad
                                tRubrik = VerktygBlad & vbCrLf & lRad & vbCrLf

                            End If
                        End If


                        '' Inmatning av kgf-data
                        '''''''''''''''''''''''''
                        If VerktygBlad = "KGF" Then

                            ' Baptism format: the "postnr:" line closes a record. Var is passed by
                            ' value into the parser, so the godparent text it collects stays
                            ' inside the parser.
                            If LCase(Microsoft.VisualBasic.Left(lRad, 7)) = "postnr:" Then

                                TextHant_Kgf(VerktygBlad, txtRad, rad_mantal, P_Data, Var)

                                If ImportText.chbRegForald.Checked Then
                                    InmatProcSättInFarMorBarn(P_Data, tRubrik, ant_pers, ant_fam, True, True, 0, cn_Text)
                                Else
                                    P_Data(11) = ""
                                    P_Data(12) = ""
                                    P_Data(13) = ""
                                    P_Data(14) = ""
                                    InmatProcSättInPerson(P_Data, tRubrik, ant_pers, ImportText.chbKontDub.Checked, True, 0, cn_Text)
                                End If
                                If FörstaPerson = 0 Then FörstaPerson = CLng(P_Data(0))

                                ReDim P_Data(17)
                                ReDim txtRad(10)
                                rad_mantal = 0

                            End If
                        End If

                        '' Inmatning av kopia från Dödboken
                        '''''''''''''''''''''''''''''''''''''''
                        If VerktygBlad = "Dödboken" Then
                            If LCase(Microsoft.VisualBasic.Left(lRad, 7)) = "källor:" Or LCase(lRad) = "källor:" Or
                                        LCase(lRad) = "källor" Then
                                befolkningstyp = True
                            ElseIf befolkningstyp Then
                                ' CommonString is passed by reference and receives the county text
                                ' that TextHant_Kolla_Län hands back through its var argument.
                                TextHant_Dödboken(VerktygBlad, txtRad, rad_mantal, P_Data, CommonString)
                                If GammalMarriage <> "" Then
                                    CommonString = GammalMarriage
                                End If

                                ' Element 17 is overwritten with ">" followed by the tag,
                                ' replacing what the parser set there, and the tag is placed first
                                ' in the note.
                                P_Data(17) = ">" & VerktygBlad
                                tRubrik = VerktygBlad & vbCrLf & tRubrik
                                InmatProcSättInPerson(P_Data, tRubrik, ant_pers, ImportText.chbKontDub.Checked, True, 0, cn_Text)
                                If FörstaPerson = 0 Then FörstaPerson = CLng(P_Data(0))
                                ReDim P_Data(17)
                                ReDim txtRad(10)
                                rad_mantal = 0
                                befolkningstyp = False
                                tRubrik = ""
                                If Perssammanhörig Then
                                    rad_mantal = 1
                                    txtRad(rad_mantal) = lRad
                                    tRubrik = lRad & vbCrLf
                                    Perssammanhörig = False
                                End If
                            End If
                        End If

                        If VerktygBlad = "SveBef1970" Or VerktygBlad = "SveBef1980" Then

                            ' BEFOLKNINGSVIKNING
                            ' Ser till att alla data för en person följer 
                            ' med till respektive variabel (fältnamn)
                            '-----------------------------------------------------
                            If LCase(Microsoft.VisualBasic.Left(lRad, 5)) = "källa" Then
                                ' 1970/1980 census format: a line starting "källa" ends a record;
                                ' the parser receives the whole buffer including that line.
                                TextHant_SveBef1970_1980(VerktygBlad, txtRad, rad_mantal, P_Data, CommonString)
                                InmatProcSättInPerson(P_Data, tRubrik, ant_pers, ImportText.chbKontDub.Checked, True, 0, cn_Text)
                                If FörstaPerson = 0 Then FörstaPerson = CLng(P_Data(0))

                                ReDim P_Data(17)
                                ReDim txtRad(10)
                                rad_mantal = 0
                            End If

                        ElseIf VerktygBlad = "SveBef1890" Or VerktygBlad = "SveBef1900" Then

                            ' BEFOLKNINGSVIKNING
                            ' Ser till att alla data för en person följer 
                            ' med till respektive variabel (fältnamn)
                            '-----------------------------------------------------
                            If rad_mantal > 1 And _
                               (LCase(Microsoft.VisualBasic.Left(lRad, 4)) = "post" And IsNumeric(Microsoft.VisualBasic.Mid(lRad, 6))) Then
                                ' Ny post med postnummer - föregående person matas in
                                TextHant_SveBef1880_1900(VerktygBlad, txtRad, rad_mantal, P_Data)
                                ' 1890/1900 census: a new "post" line whose text from character 6
                                ' is numeric, e.g. "Post 1234567", closes the previous person.
                                InmatProcSättInPerson(P_Data, tRubrik, ant_pers, ImportText.chbKontDub.Checked, True, 0, cn_Text)
                                If FörstaPerson = 0 Then FörstaPerson = CLng(P_Data(0))
                                ReDim P_Data(17)
                                ReDim txtRad(10)

                                ' The new post line opens the next record, exactly as in the birth
                                ' variant.
                                rad_mantal = 1
                                txtRad(rad_mantal) = lRad
                                tRubrik = VerktygBlad & vbCrLf & lRad & vbCrLf

                            End If
                        End If
                    End If
                    ' DoEvents lets the form repaint the progress label and keeps the window
                    ' responsive; other user events can also run while the import is in progress.
                    System.Windows.Forms.Application.DoEvents()
                Loop While inString.EndOfStream = False
            End If

            ' After end of file, formats whose records end only at the next record's first line
            ' still hold their last record, so it is flushed here; formats with an explicit
            ' closing line need no flush.
            If VerktygBlad = "SveBef1890" Or VerktygBlad = "SveBef1900" Then
                TextHant_SveBef1880_1900(VerktygBlad, txtRad, rad_mantal, P_Data)
                InmatProcSättInPerson(P_Data, tRubrik, ant_pers, ImportText.chbKontDub.Checked, True, 0, cn_Text)
                If FörstaPerson = 0 Then FörstaPerson = CLng(P_Data(0))

            ElseIf VerktygBlad = "PLF" Or VerktygBlad = "Gotland" Then

                ' Sista posten - GENOMFÖR INMATNING AV DATA
                '------------------------------------------------------------------------------------

                TextHant_Plf(VerktygBlad, txtRad, rad_mantal, P_Data)

                If ImportText.chbRegForald.Checked Then
                    InmatProcSättInFarMorBarn(P_Data, tRubrik, ant_pers, ant_fam, True, True, 0, cn_Text)
                Else
                    P_Data(11) = ""
                    P_Data(12) = ""
                    P_Data(13) = ""
                    P_Data(14) = ""
                    InmatProcSättInPerson(P_Data, tRubrik, ant_pers, ImportText.chbKontDub.Checked, True, 0, cn_Text)
                End If
                If FörstaPerson = 0 Then FörstaPerson = CLng(P_Data(0))

                '' Befolkningsvikning för vigslar av "PLF Vigde"
                '''''''''''''''''''''''''''''''''''''''''''''''''''
            ElseIf VerktygBlad = "PLF Vigde" Or VerktygBlad = "Gotland Vigde" Then
                TextHant_Plf_Vigda(VerktygBlad, txtRad, rad_mantal, P_Data, cn_Text)

                ' The last marriage record is skipped only when the duplicate box is ticked and
                ' the last line read equals the stored post line.
                If ImportText.chbKontDub.Checked = True And lRad = utgNr_vMak Then
                    ' NO-Action
                Else
                    InmatProcSättInFamilj(P_Data, tRubrik, ant_fam, ant_pers, True, cn_Text)
                End If
                If FörstaPerson = 0 Then FörstaPerson = CLng(P_Data(6))

            End If

            ' Clearing Filin ends the outer loop after one pass.
            Filin = ""

        Loop
        '#######################################################################################################################

        VisaPerson(AktuellPerson, FörstaPerson, cn_Text)
        ' FörstaPerson (0 when nothing was inserted) has just been displayed; only then are the
        ' connection and the reader closed.
        cn_Text.Close()
        inString.Close()

        If VBLäge Then
            pTme = DateAndTime.Timer
        End If

        ' pTme - lTme is 0 outside VBLäge, and the summary then leaves out the time line.
        ImportText.lblAktion.Text = TextImportSummering(pTme - lTme)
        MDIBranero.Cursor = Cursors.Default

    End Sub
    ''' <summary>
    ''' Builds the result text from the module counters: persons always, families and texts only
    ''' when above 0, time only when positive and in VBLäge. For example, 12 persons, 3 families and
    ''' 1.234 seconds give lines for persons and families and "Tid: 1.23 sek", with the decimal sign
    ''' taken from the current culture.
    ''' </summary>
    Private Function TextImportSummering(Optional ByVal tid As Double = 0) As String
        'Kontroll om allt gått bra
        Dim muf As String
        muf = "IMPORT" & vbCrLf & vbCrLf
        muf = muf & "Personer: " & CStr(ant_pers) & vbCrLf
        If ant_fam > 0 Then
            muf = muf & "Familjer: " & ant_fam & vbCrLf
        End If
        If ant_löp > 0 Then
            muf = muf & "Texter: " & ant_löp
        End If
        If tid > 0 And VBLäge Then
            muf = muf & vbCrLf
            muf = muf & "Tid: " & Format(tid, "#.##") & " sek"
        End If
        TextImportSummering = muf
    End Function

    '####################################################################################
    Public Sub InmatProcDnD(ByVal f As Form, ByVal PersTyp As String, ByVal typ As Integer)
        'Inmatning av data via
        'DnDning av text (Klick'n'Drop), PersTyp utgör blocknamn
        '------------------------------------------------------------

        Dim cn As OleDb.OleDbConnection

        ' Handles a drop onto a person box. The format is recognised from the first line, all
        ' lines go into txtRad and the note Anteck, the matching parser fills P_Data, and gender
        ' and surname are adjusted for the target box. Type 0 then inserts a new person linked by
        ' PersTyp; type 1 completes the current person, father or mother. At the end the shared
        ' selection state is reset.
        Dim pn, fn As Long
        Dim Rad As String
        Dim Rad1 As String
        Dim OverBlocket As String = ""
        Dim Prefix As String = ""
        Dim tabtxt As String = ""
        Dim Anteck As String = ""
        Dim CommonString As String = ""
        Dim HeltalVar As Integer

        Dim aRad As Integer
        Dim P_Data(17) As String
        Dim txtRad(10) As String

        On Error Resume Next

        MDIBranero.Cursor = Cursors.WaitCursor

        ' Rad1 is the first line only; the whole text stays in Rad for the later passes.
        Rad = txtDnD.Text
        aRad = InStr(Rad, vbCrLf)
        If aRad > 0 Then
            Rad1 = Microsoft.VisualBasic.Left(Rad, aRad - 1)
        Else
            Rad1 = Rad
        End If

        ' After an "Branero" first line, the rest of the text is a file name: Import_Ged_Branero
        ' reads it and the file is deleted afterwards.
        If (Microsoft.VisualBasic.Left(Rad1, 7)) = "Branero" Then
            ' The text after the first line is a file name; with no line break, aRad is 0 and Mid
            ' starts at character 2.
            Prefix = "Branero"
            OverBlocket = Microsoft.VisualBasic.Mid(Rad, (aRad + 2))
        ElseIf IsNumeric(Microsoft.VisualBasic.Left(Rad1, 8)) And _
                IsNumeric(Microsoft.VisualBasic.Mid(Rad1, 10, 3)) Then
            ' Datatyp: Dödboken - vid kopiering inklusive dödsboksnummer
            Prefix = "Dödboken"
        ElseIf IsNumeric(Microsoft.VisualBasic.Left(Rad1, 8)) Then
            ' Datatyp: Dödboken
            Prefix = "Dödboken"
        ElseIf IsNumeric(Microsoft.VisualBasic.Left(Rad1, 4)) And _
                IsNumeric(Microsoft.VisualBasic.Mid(Rad1, 6, 2)) And _
                IsNumeric(Microsoft.VisualBasic.Mid(Rad1, 9, 2)) Then
            ' The Ctrl key is read at drop time: a date-shaped first line such as "1925-03-14"
            ' counts as death-register text unless Ctrl is held, in which case the 1970-1990
            ' census parser is used.
            If My.Computer.Keyboard.CtrlKeyDown Then
                Prefix = "SveBef1970-1990"
            Else
                Prefix = "Dödboken"
            End If
        ElseIf Microsoft.VisualBasic.Left(Rad1, 4) = "Post" Then
            ' Bestäm källa utifrån postnumret
            Select Case True
                ' Select Case True takes the first matching case, so length decides before the
                ' plain six-digit test: "Post 123456" (11 characters) is 1890, "Post 1234567" (12)
                ' is 1900, a 12-digit number (17 characters) is the city register, six digits at
                ' position 6 otherwise is the parish source, as is "-F-" or "-D-" at position 9
                ' followed by a number.
                Case IsNumeric(Microsoft.VisualBasic.Mid(Rad1, 6, 7)) And Microsoft.VisualBasic.Len(Rad1) = 11
                    tabtxt = "SveBef1890"
                Case IsNumeric(Microsoft.VisualBasic.Mid(Rad1, 6, 7)) And Microsoft.VisualBasic.Len(Rad1) = 12
                    tabtxt = "SveBef1900"
                Case IsNumeric(Microsoft.VisualBasic.Mid(Rad1, 6, 12)) And Microsoft.VisualBasic.Len(Rad1) = 17
                    tabtxt = "Rotemannen"
                Case IsNumeric(Microsoft.VisualBasic.Mid(Rad1, 6, 6))
                    tabtxt = "PLF"
                Case IsNumeric(Microsoft.VisualBasic.Mid(Rad1, 12))
                    If Microsoft.VisualBasic.Mid(Rad1, 9, 3) = "-F-" Or Microsoft.VisualBasic.Mid(Rad1, 9, 3) = "-D-" Then
                        tabtxt = "PLF"
                    End If
                Case Else
                    tabtxt = ""
            End Select
            ' For the parish source, or an unknown post line, the lines are scanned: a "far" or
            ' "mor" line means a birth record, a "död" line with a digit or "?/" at position 5, or
            ' a "dödsorsak" line, means a death record. Any other line resets Prefix, so only a
            ' matching line ends the scan; if none matches, the 1880 census format is assumed.
            If tabtxt <> "Rotemannen" And tabtxt <> "SveBef1900" And tabtxt <> "SveBef1890" Then
                Dim Rad5 As String
                Rad5 = Rad
                Do
                    aRad = InStr(Rad, vbCrLf)
                    If aRad > 0 Then
                        Rad1 = Microsoft.VisualBasic.Left(Rad, aRad - 1)
                        Rad = Microsoft.VisualBasic.Mid(Rad, aRad + 2)
                    Else
                        Rad1 = Rad
                        Rad = ""
                    End If
                    Rad1 = Trim(Rad1)
                    If LCase(Rad1) = "far" Or LCase(Rad1) = "mor" Then
                        Prefix = tabtxt
                    ElseIf (LCase(Microsoft.VisualBasic.Left(Rad1, 3)) = "död") And _
                    (IsNumeric(Microsoft.VisualBasic.Mid(Rad1, 5, 1)) Or
                    Microsoft.VisualBasic.Mid(Rad1, 5, 2) = "?/") Then
                        Prefix = tabtxt & " Döda"
                    ElseIf LCase(Microsoft.VisualBasic.Left(Rad1, 9)) = "dödsorsak" Then
                        Prefix = tabtxt & " Döda"
                    Else
                        Prefix = ""
                    End If
                Loop Until Rad = "" Or Prefix <> ""
                If Prefix = "" Then
                    Prefix = "SveBef1880"
                End If
                ' The scan consumed Rad, so the full text is restored for the line split below.
                Rad = Rad5
            Else
                Prefix = tabtxt
            End If


            '-----------------------------------------
        End If

        ' The note starts with the format tag, with every census tag shortened to its first six
        ' characters; the death register and the 1970-1990 census get their heading later, in the
        ' Select below.
        If Prefix <> "Dödboken" And Prefix <> "SveBef1970-1990" Then
            Dim i_prefix As String
            i_prefix = Prefix
            If Microsoft.VisualBasic.Left(Prefix, 6) = "SveBef" Then i_prefix = "SveBef"
            Anteck = i_prefix & vbCrLf
        End If
        ' Splits every line: dashed separators and blank lines are dropped, and each kept line
        ' goes both to txtRad (1-based, grown as needed) and to the note.
        Do
            aRad = InStr(Rad, vbCrLf)
            If aRad > 0 Then
                Rad1 = Microsoft.VisualBasic.Left(Rad, aRad - 1)
                Rad = Microsoft.VisualBasic.Mid(Rad, aRad + 2)
            Else
                Rad1 = Rad
                Rad = ""
            End If
            Rad1 = Trim(Rad1)
            If Microsoft.VisualBasic.Left(Rad1, 10) = "----------" Then
            Else
                If Rad1 <> "" Then
                    HeltalVar = HeltalVar + 1
                    If HeltalVar > UBound(txtRad) Then ReDim Preserve txtRad(HeltalVar)
                    txtRad(HeltalVar) = Rad1
                    Anteck = Anteck & Rad1 & vbCrLf
                End If

            End If
        Loop Until Rad = ""

        ' Rad 1 anger vilken datatyp det gäller och namn
        ' ----------------------------------------------
        If Prefix = "Dödboken" Then
            ' Each parser fills P_Data in place; arrays are references, so even ByVal the caller
            ' sees the filled elements.
            TextHant_Dödboken(Prefix, txtRad, HeltalVar, P_Data, CommonString)
        ElseIf Prefix = "Rotemannen" Then
            TextHant_Rotemannen(Prefix, txtRad, HeltalVar, P_Data)
        ElseIf Prefix = "SveBef1880" Or Prefix = "SveBef1890" Or Prefix = "SveBef1900" Then
            TextHant_SveBef1880_1900(Prefix, txtRad, HeltalVar, P_Data)
        ElseIf Prefix = "SveBef1970-1990" Then
            TextHant_SveBef1970_1980(Prefix, txtRad, HeltalVar, P_Data, CommonString)

        ElseIf Prefix = "PLF" Or Prefix = "PLF Döda" Or Prefix = "Gotland" Or Prefix = "Gotland Döda" Then

            ' Type 0 parses a full record; for births the parent fields 11 to 14 are blanked
            ' because a drop inserts one person only. Type 1 (right-click on person, father or
            ' mother) parses death data in completion mode.
            If typ = 0 Then
                If Prefix = "PLF Döda" Then
                    TextHant_Plf_Döda(Prefix, txtRad, HeltalVar, P_Data, typ)
                Else

                    TextHant_Plf(Prefix, txtRad, HeltalVar, P_Data)

                    P_Data(11) = ""
                    P_Data(12) = ""
                    P_Data(13) = ""
                    P_Data(14) = ""

                End If
            ElseIf typ = 1 Then
                ' Vid inmatning av raderna för makar
                '-----------------------------------

                TextHant_Plf_Döda(Prefix, txtRad, HeltalVar, P_Data, typ)

            End If

        End If

        ' pn is the current person's number from the main window; an empty Tag makes CLng fail and
        ' leaves pn at 0.
        pn = CLng(pRuta(0).Tag)

        '----------------------
        cn = New OleDb.OleDbConnection(ConnString(""))
        cn.Open()
        '----------------------

        If PersTyp = "Fader" Or PersTyp = "Son" Then
            ' Gender follows the target box: father and son are "M", mother and daughter "Q". For
            ' a spouse it is the opposite of the current person's field 1, so anything other than
            ' "M", including empty, gives "M".
            P_Data(1) = "M"
        End If
        If PersTyp = "Moder" Or PersTyp = "Dotter" Then
            P_Data(1) = "Q"
        End If
        If PersTyp = "Make" Then
            If PersUppg(pn, 1, cn) = "M" Then
                P_Data(1) = "Q"
            Else
                P_Data(1) = "M"
            End If
        End If

        ' A son or daughter without a surname takes the current person's surname field 4.
        If (PersTyp = "Son" Or PersTyp = "Dotter") And P_Data(4) = "" Then
            P_Data(4) = PersUppg(pn, 4, cn)
        End If

        ' Prefix anger vad som gäller
        Select Case Prefix
            ' Marker drops are taken as they are. Death-register drops get ">" before field 17 and
            ' the tag first in the note. 1970-1990 census drops get a ">SveBef " marker plus
            ' CommonString in field 10 and a matching note heading.
            Case "Branero"
            Case "Dödboken"
                P_Data(17) = ">" & P_Data(17)
                Anteck = Prefix & vbCrLf & Anteck
            Case "SveBef1970-1990"
                P_Data(10) = ">SveBef " & CommonString
                Anteck = "SveBef" & CommonString & vbCrLf & Anteck
            Case Else
                ' Type-1 parish deaths and island deaths are handled in two rounds, so no
                ' adjustment is made here. Other known formats get ">" before a nonempty field 10,
                ' a name-based gender guess when none is set (with import = False, so a name
                ' lookup that finds nothing still yields "M" or "Q"), and, for the parish and
                ' island sources, a patronymic stem ending in "-" expanded to son or daughter
                ' form.
                If (Prefix = "PLF Döda" And typ = 1) Or Prefix = "Gotland Döda" Then
                    ' Skall göras i 2 omgångar - kompletteras nedan
                ElseIf Prefix <> "" Then
                    If P_Data(10) <> "" And Microsoft.VisualBasic.Left(P_Data(10), 1) <> ">" Then P_Data(10) = ">" & P_Data(10)
                    If P_Data(1) = "" Then
                        P_Data(1) = Import_KollaKön(P_Data(3), P_Data(4), False)
                    End If
                    If Prefix = "PLF" Or Prefix = "Gotland" Then
                        If Microsoft.VisualBasic.Right(P_Data(4), 1) = "-" Then
                            P_Data(4) = ImportKolla_SonDotterNamn(P_Data(4), P_Data(1))
                        End If
                    End If
                End If
        End Select

        ' Branero drops import from the file named in OverBlocket, which is deleted afterwards.
        ' Type 1 only completes the current person, father or mother; other boxes do nothing.
        If Prefix <> "" Then
            If typ = 0 Then
                If Prefix = "Branero" Then
                    ' The named file is imported into a person by Import_Ged_Branero and then
                    ' linked by the target box; the file is deleted only if Dir still finds it.
                    fn = Import_Ged_Branero(OverBlocket, cn)
                    InmatProcSättInData_Branero(fn, PersTyp, typ, cn)
                    If Dir(OverBlocket, FileAttribute.Normal) <> "" Then Kill(OverBlocket)
                Else
                    ' Inserts the parsed data as a new person with the next free number and links
                    ' it to the current person according to PersTyp.
                    InmatProcPersonData(P_Data, Anteck, PersTyp, cn)
                End If
            ElseIf typ = 1 Then
                ' Type 1 acts only on the current person, father or mother; spouse and child boxes
                ' ignore it.
                If PersTyp = "AktPers" Or PersTyp = "Fader" Or PersTyp = "Moder" Then
                    ' Kompletterar innehåll till "PLF Döda"
                    InmatProcPersDataKompl(P_Data, Anteck, PersTyp, cn)
                End If
            End If
        End If

        cn.Close()

        ' These shared selection values steer where SättInBarn and SättInSomMakar place a new
        ' child or family; clearing them keeps a selection from one drop out of the next.
        SaknadMakeFamilj = 0
        MakeFöreFam = 0
        MakeIFam = 0
        BarnIFöregFam = 0
        BarnIFam = 0
        BarnFöre = 0
        UtpekadPerson = 0
        UtpekadFamilj = 0

        PekareFlytta(0, 3)

        MDIBranero.Cursor = Cursors.Default

    End Sub
    '#######################################################################################################
    Public Sub InmatProcDnDFamilj(ByVal f As Form, ByVal typ As Integer)
        'Inmatning av vigsel eller familj via Klick'n'Drop
        '------
        Dim Rad, Rad1 As String
        ' Handles a drop onto the new-family box or a marriage box (types 10 to 13). A first line
        ' "Branero - Vigsel" means the following lines are marriage fields and the rest is the
        ' note. Otherwise a "född" line marks a birth record with parents (" familj") and its
        ' absence a marriage record (" vigde"), and a "Post" line with a number sets the parish
        ' tag. The marriage is then written to the chosen box's family, a new couple is created,
        ' or parents and child are inserted, and the current person is redisplayed.
        Dim aRad, i, j As Integer
        Dim P_Data(17) As String
        Dim txtRad(10) As String
        Dim FamilejBrev As String = ""

        Dim Prefix As String = ""
        Dim tabtxt As String = ""
        Dim cn As OleDb.OleDbConnection

        Dim f_utg As Long
        Dim m_utg As Long

        On Error Resume Next

        MDIBranero.Cursor = Cursors.WaitCursor

        Rad = txtDnD.Text
        aRad = InStr(Rad, vbCrLf)
        If aRad > 0 Then
            Rad1 = Microsoft.VisualBasic.Left(Rad, aRad - 1)
        Else
            Rad1 = Rad
        End If

        ' "Branero - Vigsel" as first line: the remaining lines are marriage fields, then the
        ' note.
        If Rad1 = "Branero - Vigsel" Then
            Prefix = "Branero"
            ' Rad now holds only the lines after the marker line, ready for the field loop below.
            Rad = Microsoft.VisualBasic.Mid(Rad, (aRad + 2))
        Else

            ' First pass, used only to classify: stops at the first "född" line, otherwise reads
            ' to the end.
            Do
                aRad = InStr(Rad, vbCrLf)
                If aRad > 0 Then
                    Rad1 = Microsoft.VisualBasic.Left(Rad, aRad - 1)
                    Rad = Microsoft.VisualBasic.Mid(Rad, aRad + 2)
                Else
                    Rad1 = Rad
                    Rad = ""
                End If
                Rad1 = Trim(Rad1)
                If Microsoft.VisualBasic.Left(Rad1, 4) = "Post" Then
                    ' Kontrollera först om det gäller Plf-Vigslar.
                    '----------------------------------------------------------
                    If IsNumeric(Microsoft.VisualBasic.Mid(Rad1, 6, 6)) Then
                        ' When no post line is found, tabtxt stays "" and Prefix becomes " familj"
                        ' or " vigde" with a leading space; every comparison below is written as
                        ' tabtxt & suffix, so it still matches.
                        tabtxt = "PLF"
                    ElseIf IsNumeric(Microsoft.VisualBasic.Mid(Rad1, 12)) Then
                        tabtxt = "PLF"
                    End If
                    Prefix = tabtxt
                End If
                If LCase(Microsoft.VisualBasic.Left(Rad1, 4)) = "född" Then
                    Prefix = tabtxt & " familj"
                    Exit Do
                End If
            Loop Until Rad = ""
            ' Prefix is still tabtxt only when no "född" line occurred, which marks a marriage
            ' record.
            If Prefix = tabtxt Then
                Prefix = tabtxt & " vigde"
            End If

            ' The note starts with the classification, e.g. "PLF vigde", followed by the kept
            ' lines.
            FamilejBrev = Prefix & vbCrLf

            ' Second pass over the full text, post line included: both record kinds gather their
            ' nonblank, non-separator lines in the same way into txtRad(1..i) and the note.
            Rad = txtDnD.Text
            Do
                aRad = InStr(Rad, vbCrLf)
                If aRad > 0 Then
                    Rad1 = Microsoft.VisualBasic.Left(Rad, aRad - 1)
                    Rad = Microsoft.VisualBasic.Mid(Rad, aRad + 2)
                Else
                    Rad1 = Rad
                    Rad = ""
                End If
                Rad1 = Trim(Rad1)
                If Microsoft.VisualBasic.Left(Rad1, 10) = "----------" Then
                ElseIf Rad1 = "" Then
                Else
                    If Prefix = tabtxt & " vigde" Then
                        i = i + 1
                        If i > UBound(txtRad) Then ReDim Preserve txtRad(i)
                        txtRad(i) = Rad1
                        If Rad1 <> "" Then FamilejBrev = FamilejBrev & Rad1 & vbCrLf
                    ElseIf Prefix = tabtxt & " familj" Then
                        i = i + 1
                        If i > UBound(txtRad) Then ReDim Preserve txtRad(i)
                        txtRad(i) = Rad1
                        If Rad1 <> "" Then FamilejBrev = FamilejBrev & Rad1 & vbCrLf
                    End If
                End If
            Loop Until Rad = ""

        End If

        cn = New OleDb.OleDbConnection(ConnString(""))
        cn.Open()

        Dim FamilyInBox As Long = 0
        Dim homeBox As Long = 0
        Dim mFam As Long = 0
        Dim rFam As Long = 0
        ' famnum(0..6) holds marriage fields; slot 0 always ends up as the target family number.
        Dim famnum(6) As String
        If Prefix = "Branero" Then
            'Obs - inte lagt till hämtning av 'dotters namn'

            famnum(0) = CStr(vRuta(VigselNr).Tag)
            ' The clicked box's Tag holds its family number; VigselNr is 0 for the new-family box,
            ' which then reads vRuta(0).
            homeBox = CLng(famnum(0))
            ' Each following line fills one marriage field, up to antalVigFält - 1 of them;
            ' whatever is left after those lines becomes the note.
            For j = 1 To (antalVigFält - 1)
                If Rad <> "" Then
                    aRad = InStr(Rad, vbCrLf)
                    If aRad > 0 Then
                        Rad1 = Microsoft.VisualBasic.Left(Rad, aRad - 1)
                    Else
                        Rad1 = Rad
                    End If
                    famnum(j) = Rad1
                    Rad = Microsoft.VisualBasic.Mid(Rad, (aRad + 2))
                Else
                    Exit For
                End If
            Next

            FamilejBrev = Rad
            ' A box without a family number (homeBox 0) gets no marriage written; the current
            ' person is redisplayed either way.
            If homeBox > 0 Then SättInNyVigselIVigselTabell(homeBox, famnum, FamilejBrev, cn, True)
            FamilyInBox = CLng(pRuta(0).Tag)

        ElseIf Prefix = tabtxt & " vigde" Then

            ' Type 10 (left-click on the new-family box) inserts both spouses and their marriage.
            ' f_utg and m_utg are passed by value, so they only serve as counters inside that
            ' call. InmatProcSättInFamilj returns the new family number in element 0.
            If typ = 10 Then
                TextHant_Plf_Vigda(Prefix, txtRad, i, P_Data, cn)
                InmatProcSättInFamilj(P_Data, FamilejBrev, f_utg, m_utg, False, cn)
                homeBox = CLng(P_Data(0))

                ' FarMor is given that family number; the display afterwards prefers rFam and
                ' falls back to mFam when rFam is 0.
                FarMor(homeBox, rFam, mFam, cn)

                FamilyInBox = rFam
                If rFam = 0 Then FamilyInBox = mFam

            Else
                ' Other types write the parsed marriage into the clicked box's existing family:
                ' elements 0 to 6 are copied, then slot 0 is replaced by that box's family number.
                TextHant_Plf_Vigda(Prefix, txtRad, i, P_Data, cn)

                For j = 0 To 6
                    famnum(j) = P_Data(j)
                Next

                famnum(0) = CStr(vRuta(VigselNr).Tag)
                homeBox = CLng(famnum(0))

                If homeBox > 0 Then SättInNyVigselIVigselTabell(homeBox, famnum, FamilejBrev, cn, True)
                FamilyInBox = CLng(pRuta(0).Tag)

            End If


        ElseIf Prefix = tabtxt & " familj" Then
            ' Birth record with parents: inserted without searching for existing parents and
            ' without progress text; typ is passed on, so types above 11 use the current person as
            ' the child. Element 0 comes back as the child's number, which is then displayed.
            TextHant_Plf(Prefix, txtRad, i, P_Data)
            InmatProcSättInFarMorBarn(P_Data, FamilejBrev, 1, 1, False, False, typ, cn)
            FamilyInBox = CLng(P_Data(0))
        End If

        VisaPerson(AktuellPerson, FamilyInBox, cn)
        cn.Close()

        MDIBranero.Cursor = Cursors.Default

    End Sub

    '#######################################################################################
    Private Function ImportKolla_SonDotterNamn(ByVal Namn As String,
                                               ByVal kön As String) As String
        'Kollar om efternamnet slutar med "-" och formar ett riktigt son- eller dotternamn
        ' ex "Nils-" blir "Nilsson" respektive "Nilsdotter"
        '---------------------------------------------------------------------

        On Error Resume Next

        ' Completes a patronymic stem ending in "-": "s" is added unless the stem already ends in
        ' "s", then "dotter" for gender "Q" and "son" for anything else. "Nils-" gives
        ' "Nilsdotter" or "Nilsson", and "Anders-" with "M" gives "Andersson". Names without "-"
        ' are returned unchanged.
        If Microsoft.VisualBasic.Right(Namn, 1) = "-" Then
            Namn = Microsoft.VisualBasic.Left(Namn, Microsoft.VisualBasic.Len(Namn) - 1)
            If Microsoft.VisualBasic.Right(Namn, 1) <> "s" Then Namn = Namn & "s"
            If kön = "Q" Then
                Namn = Namn & "dotter"
            Else
                Namn = Namn & "son"
            End If
        End If

        Return Namn

    End Function
    ''' <summary>
    ''' Merges dropped data into an existing person row and replaces that row. The target is the
    ''' current person, father or mother from the main window. For fields 1 to 17 a nonempty
    ''' incoming value wins over the stored one. The user is asked to confirm when the incoming name
    ''' and year differ from the stored ones; the old row is then deleted and the merged row written
    ''' back under the same number, and the note is appended.
    ''' </summary>
    Private Sub InmatProcPersDataKompl(ByVal P_DataIn() As String, ByVal Anteck As String, ByVal PersTyp As String, ByVal cn As OleDb.OleDbConnection)
        'Kompletterar innehåll i befintlig post, t.ex. vid "PLF Döda"
        '------------------------------------------------------------------------------------------

        Dim pnr As Long
        Dim Diff As Integer
        Dim aData As String
        Dim P_Data(17) As String

        On Error Resume Next

        If PersTyp = "AktPers" Then
            pnr = CLng(pRuta(0).Tag)
        ElseIf PersTyp = "Fader" Then
            pnr = CLng(pRuta(1).Tag)
        ElseIf PersTyp = "Moder" Then
            pnr = CLng(pRuta(2).Tag)
        End If

        Dim Brevdatum As String
        Dim FamForandring As String
        Dim ShortText As String

        Brevdatum = ""
        FamForandring = ""

        ' Brevdatum shows the incoming first name, surname and four-character year, e.g. "Anna
        ' Persdotter 1850", for comparison with the stored values assembled in FamForandring in
        ' the same order.
        ShortText = "Ersätt" & vbCrLf
        Brevdatum = Trim(P_DataIn(3)) & " " & Trim(P_DataIn(4)) & " " & Trim(Microsoft.VisualBasic.Left(P_DataIn(5), 4))


        Dim DBSql As String
        DBSql = "Select * FROM [" & tb(1) & "] WHERE [" & pf(0) & "] = " & CStr(pnr)


        Dim cmd As New OleDb.OleDbCommand(DBSql, cn)
        Dim rdr As OleDb.OleDbDataReader
        Dim aValue As String
        rdr = cmd.ExecuteReader


        ' LÄSER INNEHÅLLET VID DEN AKTUELLA PERSONEN
        '------------------------------------------
        If rdr.Read = True Then
            ' Byt ut det gamla innehållet mot den hämtade posten
            For Diff = 1 To 17

                aValue = ""
                ' GetValue of a null column gives DBNull, whose ToString is "", so empty database
                ' fields compare as empty text.
                If Not rdr.GetValue(Diff) Is "" Then aValue = rdr.GetValue(Diff).ToString
                If Diff = 3 Or Diff = 4 Then
                    ' Namn
                    FamForandring = FamForandring & Trim(aValue) & " "
                ElseIf Diff = 5 Then
                    ' Födelseår
                    FamForandring = FamForandring & Trim(Microsoft.VisualBasic.Left(aValue, 4))
                End If
                ' A field missing from the drop keeps the stored value.
                If P_DataIn(Diff) = "" Then
                    P_Data(Diff) = aValue
                Else
                    If Diff = 5 Then
                        ' Kontrollera datum
                        If Microsoft.VisualBasic.Len(P_DataIn(Diff)) < Microsoft.VisualBasic.Len(aValue) Then
                            ' A shorter incoming date that is a prefix of the stored one keeps the
                            ' more precise stored date: incoming "1850" against stored
                            ' "1850-03-12" keeps "1850-03-12"; incoming "1851" replaces it.
                            aData = Microsoft.VisualBasic.Left(aValue, Microsoft.VisualBasic.Len(P_DataIn(Diff)))
                            If P_DataIn(Diff) = aData Then
                                P_Data(Diff) = aValue
                            Else
                                P_Data(Diff) = P_DataIn(Diff)
                            End If
                        Else
                            P_Data(Diff) = P_DataIn(Diff)
                        End If
                    Else
                        P_Data(Diff) = P_DataIn(Diff)

                    End If
                End If

            Next
        End If
        rdr.Close()

        FamForandring = Trim(FamForandring)

        Dim UtskriftInfo As String
        UtskriftInfo = ""

        ' Confirmation is asked only when the incoming names and year are nonempty and differ from
        ' the stored ones; answering No ends the call before anything is written.
        If Trim(Brevdatum) <> "" Then
            If FamForandring <> Trim(Brevdatum) Then
                UtskriftInfo = ShortText & FamForandring & vbCrLf & "med" & vbCrLf & Brevdatum
                If MsgBox(UtskriftInfo, MsgBoxStyle.YesNo + MsgBoxStyle.Question,
                           "Sätta in uppgifter") = vbNo Then
                    Exit Sub
                End If
            End If
        End If

        ' The row is replaced rather than updated: it is deleted, then written again under the
        ' same number with the merged fields.
        Data_Tabort(pnr, tb(1), cn)

        P_Data(0) = CStr(pnr)
        SattInPersonUppgifterIPersonTabell(pnr, P_Data, cn, True)

        ' The note is added to the text table with append set to True, so existing text for the
        ' person is kept.
        If Anteck <> "" Then
            'Sätt in anteckning i Texter
            SättInTextITextTabell(tb(4), pnr, Anteck, cn, True)
        End If

        Dim s_aktpers As Long
        s_aktpers = CLng(pRuta(0).Tag)
        VisaPerson(AktuellPerson, s_aktpers, cn)


    End Sub

    '#######################################################################################
    Public Sub InmatProcPersonData(ByVal P_Data() As String, ByVal Anteck As String, ByVal PersTyp As String, ByVal cn As OleDb.OleDbConnection)
        'Inmatning av en person via Klick'n'Drop
        '--------------------------------------

        On Error Resume Next

        ' Inserts a dropped person: surname abbreviations are expanded, gender is guessed only
        ' when missing (import mode, so it may remain empty), and the next free number is
        ' assigned. InmatProcSättInData links the person by PersTyp and writes the row; the note
        ' is stored only when the link succeeded.
        P_Data(4) = TextHant_KollaDotterNamn(P_Data(4))
        If P_Data(1) = "" Then
            P_Data(1) = Import_KollaKön(P_Data(3), P_Data(4), True)
        End If
        Dim pn As Long
        Dim infogaFamilj As Boolean

        pn = NästaLedigaPersonNummer(cn, True)
        P_Data(0) = CStr(pn)
        infogaFamilj = InmatProcSättInData(PersTyp, 0, P_Data, cn)

        If infogaFamilj Then

            If Anteck <> "" Then
                'Sätt in anteckning i Texter
                SättInTextITextTabell(tb(4), pn, Anteck, cn, False)
            End If

        End If

    End Sub

    '#######################################################################################
    Private Function Import_KollaKön(ByVal Förnamn As String,
                                           ByVal Efternamn As String, ByVal import As Boolean) As String
        ' Tolkar könet utifrån förnamnet (och ev. efternamnet)
        '----------------------------------------------------------------------------

        Dim Kön As String = ""
        ' Guesses gender from the given names through the name table "Tolkning" in the auxiliary
        ' database; without that database it returns "". Each given name, split at the first space
        ' or hyphen, is looked up after NmnNamnVarianter, and the first "M" or "F" stops the
        ' search. Otherwise a surname containing "dotter" gives "Q". When import is False and
        ' nothing was found, a given name ending in "a" gives "Q" and anything else "M". "F" is
        ' always returned as "Q".
        Dim cmd As OleDb.OleDbCommand
        Dim rdr As OleDb.OleDbDataReader
        Dim SqlStr As String
        Dim pp As Integer
        Dim ff As String
        Dim ToFro As Boolean
        Dim namdel1, namdel2, positionLista(2) As Integer
        Dim räknNamn As Integer

        On Error Resume Next

        If Tillbh <> "" Then
            Dim cn_till As OleDb.OleDbConnection
            cn_till = New OleDb.OleDbConnection(ConnStringTillBh())
            cmd = New OleDb.OleDbCommand

            cn_till.Open()

            ' At most 11 name parts are tried, because the loop ends once räknNamn exceeds 10 even
            ' if names remain.
            Do
                räknNamn = räknNamn + 1
                Kön = ""

                namdel1 = 0
                ' namdel2 becomes the smaller positive position of the first space and the first
                ' hyphen: "Anna-Stina Maria" has a hyphen at 5 and a space at 11, so "Anna" is
                ' tried first and "Stina Maria" remains.
                namdel2 = InStr(Förnamn, " ")
                positionLista(0) = InStr(Förnamn, "-")
                positionLista(1) = namdel2
                For namdel1 = 0 To 1
                    If positionLista(namdel1) > 0 Then
                        If namdel2 = 0 Then
                            namdel2 = positionLista(namdel1)
                        ElseIf positionLista(namdel1) < namdel2 Then
                            namdel2 = positionLista(namdel1)
                        End If
                    End If
                Next namdel1
                If namdel2 > 0 Then

                    ff = Microsoft.VisualBasic.Left(Förnamn, namdel2 - 1)
                    Förnamn = Microsoft.VisualBasic.Mid(Förnamn, namdel2 + 1)
                Else
                    ff = Förnamn
                    Förnamn = ""
                End If

                ff = NmnNamnVarianter(ff)
                ' ToFro records that any tried name part ended in "a"; it is never cleared, so
                ' "Maria Lovisa" with no table hit yields "Q" when import is False.
                If Microsoft.VisualBasic.Right(ff, 1) = "a" Then
                    ToFro = True
                End If

                ' A parameterised query; the first matching row's column 1 holds the stored
                ' gender.
                SqlStr = "Select * From [Tolkning] Where [Namn] = ?"
                cmd = New OleDb.OleDbCommand(SqlStr, cn_till)
                cmd.Parameters.AddWithValue("Namn", ff & "")
                rdr = cmd.ExecuteReader
                If rdr.Read Then Kön = rdr.GetValue(1).ToString
                rdr.Close()
                ' A clear "M" or "F" ends the loop; any other stored value is discarded when the
                ' next part is tried.
                If Kön = "M" Or Kön = "F" Then Förnamn = ""
            Loop Until Förnamn = "" Or räknNamn > 10

            cn_till.Close()

            ' Efternamn på -dotter ger kvinna
            '-----------------------------------
            If Kön = "" And Efternamn <> "" Then
                ' The "dotter" test ignores case, so "Olsdotter" and "OLSDOTTER" both give "Q".
                pp = InStr(1, Efternamn, "dotter", CompareMethod.Text)
                If pp > 0 Then
                    Kön = "Q"
                End If
            End If

            If import = False Then
                If Kön = "" Then
                    If ToFro Then
                        Kön = "Q"
                    Else
                        Kön = "M"
                    End If
                End If
            End If
            If Kön = "F" Then Kön = "Q"

        End If

        Return Kön

    End Function

    '#######################################################################################
    Private Function InmatProcSättInData_Branero(ByVal pn As Long, ByVal PersTyp As String, ByVal typ As Integer, ByVal cn As OleDb.OleDbConnection) As Boolean

        ' Vid inmatning och registrering i tabellerna
        ' "Person", "Familj"-barntabellen
        '----------------------------------------------------------------------

        Dim status As Boolean = False
        ' Links a person that Import_Ged_Branero has already written (pn) to the current person
        ' according to PersTyp: as spouse in a new family, as a parent, or as a child. For
        ' "AktPers" the imported person itself becomes the person displayed. Success triggers a
        ' redisplay.
        Dim fn, aktpers As Long

        On Error Resume Next

        aktpers = CLng(pRuta(0).Tag)
        If PersTyp = "AktPers" Then
            aktpers = pn
            status = True
            'Själva personen som behandlas
        ElseIf PersTyp = "Make" Then
            status = SättInSomMakar(aktpers, pn, fn, cn, False)
        ElseIf PersTyp = "Fader" Or PersTyp = "Moder" Then
            status = SättInFörÄlder(pn, cn)
        ElseIf PersTyp = "Son" Or PersTyp = "Dotter" Then
            status = SättInBarn(pn, cn)
        End If

        If status Then
            VisaPerson(AktuellPerson, aktpers, cn)
        End If

        Return status

    End Function
    '######################################################################################
    Private Function InmatProcSättInData(ByVal PersTyp As String, ByVal typ As Integer,
                                         ByVal P_Data() As String, ByVal cn As OleDb.OleDbConnection) As Boolean

        ' Vid inmatning och registrering i tabellerna
        ' "Person", "Familj"-barntabellen
        '----------------------------------------------------------------------

        Dim status As Boolean = False
        ' Links the new person in P_Data(0) to the current person according to PersTyp, and writes
        ' its row only after the link succeeds. When the link fails, for example a parent drop
        ' while both parents already exist, no row is written and False is returned.
        Dim pn, fn, aktpers As Long

        On Error Resume Next

        pn = CLng(P_Data(0))
        aktpers = CLng(pRuta(0).Tag)
        If PersTyp = "AktPers" Then
            aktpers = pn
            status = True
            'Själva personen som behandlas
        ElseIf PersTyp = "Make" Then
            status = SättInSomMakar(aktpers, pn, fn, cn, False)
        ElseIf PersTyp = "Fader" Or PersTyp = "Moder" Then
            status = SättInFörÄlder(pn, cn)
        ElseIf PersTyp = "Son" Or PersTyp = "Dotter" Then
            status = SättInBarn(pn, cn)
        End If

        If status Then
            InmatProcSättInPersonITabell(pn, P_Data, cn)
            VisaPerson(AktuellPerson, aktpers, cn)
        End If

        Return status

    End Function

    '#######################################################################################
    Private Sub InmatProcSättInFamilj(ByVal F_Data() As String,
                                      ByVal Anteck As String, ByVal antFam As Long,
                                      ByVal antPers As Long,
                                      ByVal listimport As Boolean, ByVal cn As OleDb.OleDbConnection)
        'Inmatning av 2 makar samt vigsel och ev. text
        '----------------------------------------------------------------------

        Dim m_ned, ind_fam As Integer
        ' Inserts a married couple. The husband and then the wife each get the next free number
        ' and a row built from their part of F_Data; SättInSomMakar creates the family and puts
        ' its number into kvinna_pn. A marriage row and the note follow under that family, and the
        ' counters are raised. As used here, F_Data holds the marriage date in 1, place in 2,
        ' source in 4, husband in 7 to 11, wife in 13 to 17; element 6 returns the husband's
        ' number and element 0 the family number.
        Dim M_Data(17) As String
        Dim mann_pn, kvinna_pn As Long
        Dim vigslingFal(6) As String
        Dim defValue As Integer

        On Error Resume Next

        ' The wife's surname in element 13 has its "dotter" abbreviations expanded before it is
        ' copied.
        F_Data(13) = TextHant_KollaDotterNamn(F_Data(13))

        ' Börja med mannen i familjen
        '----------------------------
        m_ned = 1
        Do
            antPers = antPers + 1
            ' Each pass asks for the next free number; the husband's row is written before the
            ' wife's number is taken, so the two numbers differ.
            M_Data(0) = CStr(NästaLedigaPersonNummer(cn, True))

            If m_ned = 1 Then
                ' M_Data(0) innehåller personnummer till mannen
                '-----------------------------------------------
                ind_fam = 0

                ' The husband's number goes back to the caller in element 6; the file import uses
                ' it as FörstaPerson.
                mann_pn = CLng(M_Data(0))
                M_Data(1) = "M"
                F_Data(6) = CStr(mann_pn)

            Else
                ind_fam = 3
                M_Data(1) = "Q"

            End If

            ' Offsets by m_ned * 6 pick each spouse's block: for the husband (m_ned 1) first name
            ' 8, surname 7, birth 11, text 9 and 10; for the wife (m_ned 2) first name 14, surname
            ' 13, birth 17, text 15 and 16.
            M_Data(3) = F_Data(2 + (m_ned * 6))
            M_Data(4) = F_Data(1 + (m_ned * 6))
            M_Data(5) = F_Data(5 + (m_ned * 6))
            ' Text- och faktafält
            '-------------------------------------------------------
            M_Data(9) = F_Data(3 + (m_ned * 6))
            ' The two text lines are joined with ", " only when both are present, e.g. "Dräng" and
            ' "Alnäs" give "Dräng, Alnäs".
            If F_Data(3 + (m_ned * 6)) <> "" And F_Data(4 + (m_ned * 6)) <> "" Then M_Data(9) = M_Data(9) & ", "
            M_Data(9) = M_Data(9) & F_Data(4 + (m_ned * 6))
            ' Both spouses get the source text of element 4 in their field 10.
            M_Data(10) = F_Data(4)
            If ind_fam = 3 Then
                ' On the wife's pass a new family is created with the husband first and the wife
                ' second; its number comes back through the ByRef argument into kvinna_pn.
                SättInSomMakar(mann_pn, CLng(M_Data(0)), kvinna_pn, cn, False)
            End If

            ' Infogar makens namn, födelsedatum och födelseort i persontabellen
            '-------------------------------------------------------------------------
            SattInPersonUppgifterIPersonTabell(CLng(M_Data(0)), M_Data, cn, True)


            ' ant_pers is the module counter; the antPers parameter is a ByVal copy, so its
            ' increment above does not reach the caller.
            If listimport Then
                ImportText.lblAktion.Text = tb(1) & " Nr: " & CStr(ant_pers) _
                & " " & "(Pnr: " & M_Data(0) & ")"
            End If

            m_ned = m_ned + 1
        Loop While m_ned <= 2

        ' Element 0 returns the family number, which InmatProcDnDFamilj then displays.
        F_Data(0) = kvinna_pn.ToString


        ' Sätta in en post i VIGSELTABELLEN
        '----------------------------------
        ReDim vigslingFal(6)
        ' Marriage fields 0 to 6 are copied so the marriage row sees element 0 as the family
        ' number and element 6 as the husband's number.
        For defValue = 0 To 6
            vigslingFal(defValue) = F_Data(defValue)
        Next

        SättInNyVigselIVigselTabell(kvinna_pn, vigslingFal, Anteck, cn, True)
        ' A leading "1:" is dropped from the note before it is stored; after the loop, M_Data(0)
        ' holds the wife's number, so the note is stored under her.
        If Microsoft.VisualBasic.Left(Anteck, 2) = "1:" Then Anteck = Microsoft.VisualBasic.Mid(Anteck, 3)

        If Anteck <> "" Then
            'Sätt in anteckning i Texttabell
            SättInTextITextTabell(tb(5), CLng(M_Data(0)), Anteck, cn, False)
        End If

        ant_fam = ant_fam + 1

        If listimport Then
            ImportText.lblAktion.Text = tb(6) & " Nr: " & CStr(ant_fam) _
            & " " & "(Fnr: " & F_Data(0) & ")"
        End If
    End Sub

    '#######################################################################################
    Private Sub InmatProcSättInFarMorBarn(ByVal F_Data() As String, ByVal Anteck As String, ByVal antPers As Long, ByVal antFam As Long, ByVal föräldKoll As Boolean, ByVal listimport As Boolean, ByVal typ As Integer, ByVal cn As OleDb.OleDbConnection)
        'PLF
        '---
        Dim aSQL As String

        ' Inserts a child together with its parents. With föräldKoll, an earlier row is searched
        ' whose field 2 matches the parents' combined names, born within 30 years, same place and
        ' parish; if found, that row's parent family is reused and the parents' missing birth
        ' fields are filled. Otherwise father and mother are inserted as a new couple. The child
        ' is then added as the next child of that family and written through
        ' InmatProcSättInPerson. Types above 11 use the current person as the child.
        Dim fn_utg As Long
        Dim mf, m_ned, pl, help_ned As Integer

        Dim MorsAdress, FarsAdress, UppdateringsText As String

        Dim M_Data(17) As String
        Dim VuxenFölj As Long = 0
        Dim fanl(1) As Long
        Dim BarnantalNy() As Long
        Dim BarnAntal As Integer

        On Error Resume Next

        MorsAdress = ""
        FarsAdress = ""

        If föräldKoll Then
            ' Kollar om föräldrarna redan finns registrerade
            '-----------------------------------------------

            aSQL = "SELECT * FROM " & tb(1) & " WHERE "

            ' Sökord för Fader
            aSQL = aSQL & pf(1 + 1) & " LIKE ? AND "
            ' Birth bounds come from Val of element 5 ± 30 and are passed as text, so the column
            ' is compared as text: for "1850-03-12" the bounds are "1880" and "1820", and
            ' "1850-03-12" falls between them.
            aSQL = aSQL & pf(4 + 1) & " <= ? AND "
            aSQL = aSQL & pf(4 + 1) & " >= ? AND "
            aSQL = aSQL & pf(6 + 1) & " LIKE ? AND "
            aSQL = aSQL & pf(7 + 1) & " LIKE ?"

            Dim cmd As New OleDb.OleDbCommand(aSQL, cn)
            cmd.Parameters.AddWithValue("p1", F_Data(2) & "")
            cmd.Parameters.AddWithValue("p2", CStr(Microsoft.VisualBasic.Val(F_Data(5)) + 30))
            cmd.Parameters.AddWithValue("p3", CStr(Microsoft.VisualBasic.Val(F_Data(5)) - 30))
            cmd.Parameters.AddWithValue("p4", F_Data(7) & "")
            cmd.Parameters.AddWithValue("p5", F_Data(8) & "")
            Dim rdr As OleDb.OleDbDataReader
            Dim fadp As Long

            rdr = cmd.ExecuteReader
            ' Only the first matching row is used.
            If rdr.Read Then
                fadp = CLng(rdr.GetValue(0))
            End If
            rdr.Close()

            If fadp > 0 Then
                ' FamNrFöräldrar gives the family in which that earlier row appears, which is then
                ' reused as the parents' family.
                VuxenFölj = FamNrFöräldrar(fadp, cn, 0)
            End If

            If VuxenFölj > 0 Then
                fanl(0) = 0
                fanl(1) = 0
                Föräldrar(VuxenFölj, fanl(0), fanl(1), cn)

                Dim targ As String
                FarsAdress = ""
                MorsAdress = ""
                mf = 0
                Do
                    ' Elements 13 and 14 hold each parent's birth date or age. An age such as "ca
                    ' 34 år" is stripped character by character from the left until numeric (" 34
                    ' ") and subtracted from the child's year: 1850 - 34 gives 1816. Text without
                    ' "år" is taken as is.
                    help_ned = InStr(F_Data(13 + mf), "år")
                    If help_ned > 0 Then
                        targ = Microsoft.VisualBasic.Left(F_Data(13 + mf), help_ned - 1)
                        If IsNumeric(targ) = False Then
                            Do
                                targ = Microsoft.VisualBasic.Mid(targ, 2)
                            Loop Until IsNumeric(targ) = True Or targ = ""
                        End If
                        If Microsoft.VisualBasic.Val(targ) > 0 Then
                            M_Data(5) = CStr(CInt(Microsoft.VisualBasic.Left(F_Data(5), 4)) - CInt(targ))
                        Else
                            M_Data(5) = ""
                        End If
                    Else
                        M_Data(5) = F_Data(13 + mf)
                    End If
                    If mf = 0 Then
                        FarsAdress = M_Data(5)
                    Else
                        MorsAdress = M_Data(5)
                    End If

                    mf = mf + 1

                Loop Until mf = 2
            End If
        End If


        ' No family found: father ("M") and mother ("Q") are inserted with new numbers, each name
        ' split at the comma into surname before and first name after; without a comma the whole
        ' text becomes the first name.
        If VuxenFölj = 0 Then
            mf = 0
            ' Infogar Far och Mor i PERSONTABELLEN
            Do
                antPers = antPers + 1
                M_Data(0) = CStr(NästaLedigaPersonNummer(cn, True))

                If mf = 0 Then
                    m_ned = 0
                    fn_utg = CLng(M_Data(0))
                    M_Data(1) = "M"


                Else
                    m_ned = 3
                    M_Data(1) = "Q"

                End If

                ' Förnamn och efternamn
                '-----------------------------------------
                help_ned = InStr(F_Data(11 + (mf)), ",")
                If help_ned > 0 Then
                    M_Data(4) = Microsoft.VisualBasic.Trim(Microsoft.VisualBasic.Left(F_Data(11 + (mf)), help_ned - 1))
                    M_Data(3) = Microsoft.VisualBasic.Trim(Microsoft.VisualBasic.Mid(F_Data(11 + (mf)), help_ned + 1))
                Else
                    M_Data(3) = Microsoft.VisualBasic.Trim(F_Data(11 + (mf)))
                    M_Data(4) = ""
                End If

                ' Kollar om förkortat dotternamn förekommer
                If mf = 1 Then M_Data(4) = TextHant_KollaDotterNamn(M_Data(4))

                ' Here the raw element 13 or 14 is stored as the birth field; ages are converted
                ' only in the found-family branch.
                M_Data(5) = F_Data(13 + (mf))
                ' On the mother's pass SättInSomMakar creates the couple's family and returns its
                ' number through VuxenFölj, which the child insert below uses; the family counter
                ' rises once per pair.
                If m_ned = 3 Then
                    SättInSomMakar(fn_utg, CLng(M_Data(0)), VuxenFölj, cn, True)
                End If

                ' Infogar namn och födelsedatum i persontabellen
                '-------------------------------------------------------------------------
                SattInPersonUppgifterIPersonTabell(CLng(M_Data(0)), M_Data, cn, True)

                If m_ned = 3 Then ant_fam = ant_fam + 1

                If listimport Then
                    ImportText.lblAktion.Text = tb(6) & " Nr: " & CStr(ant_fam) _
                    & " " & "(Fnr: " & CStr(VuxenFölj) & ")"
                End If
                ' Rutinerna ovan genomgås 2 gånger
                '---------------------------------------
                mf = mf + 1
            Loop Until mf = 2
        ElseIf VuxenFölj > 0 Then
            ' Existing parents keep any birth value they already have; an empty one is filled from
            ' the computed year by a parameterised UPDATE.
            For mf = 0 To 1
                If fanl(mf) > 0 Then
                    UppdateringsText = PersUppg(fanl(mf), 5, cn)
                    If UppdateringsText = "" Then
                        If mf = 0 Then
                            UppdateringsText = FarsAdress
                        Else
                            UppdateringsText = MorsAdress
                        End If
                        If UppdateringsText <> "" Then
                            aSQL = "UPDATE [" & tb(1) & "] SET [" & pf(4 + 1) _
                            & "] = ?"
                            aSQL = aSQL & " WHERE [" & pf(0) & "] = " & CStr(fanl(mf))

                            Dim cmd As New OleDb.OleDbCommand(aSQL, cn)
                            cmd.Parameters.AddWithValue("p1", UppdateringsText)

                            cmd.ExecuteNonQuery()
                        End If
                    End If
                End If
            Next
        End If

        ' Types 12 and 13 make the current person the child, and the M_Data left from above is
        ' passed on unchanged; otherwise the child gets a new number and only fields 0 to 10 are
        ' copied, which leaves the parent fields out.
        If typ > 11 Then
            fn_utg = CLng(pRuta(0).Tag)
            F_Data(0) = fn_utg.ToString

        Else
            ReDim M_Data(17)

            fn_utg = NästaLedigaPersonNummer(cn, True)
            F_Data(0) = CStr(fn_utg)

            For pl = 0 To 10
                M_Data(pl) = F_Data(pl)
            Next
        End If

        ReDim BarnantalNy(0)
        ' BarnNr counts the family's children, so the new child is placed last: three existing
        ' children give order 4.
        BarnAntal = BarnNr(VuxenFölj, BarnantalNy, cn, False)

        SättInNyFamiljIBarntabell(VuxenFölj, BarnAntal + 1, fn_utg, cn)

        ' The child row is written without a duplicate check.
        InmatProcSättInPerson(M_Data, Anteck, antPers, False, listimport, typ, cn)

    End Sub
    ''' <summary>
    ''' Writes one parsed person. Gender is guessed when missing, and stems and abbreviations are
    ''' expanded. With the duplicate check, a row with the same first name, surname, birth and place
    ''' is reused instead of being inserted again. Otherwise the very first person of a renumbered
    ''' import gets numStartP and every other person the next free number. The note is appended for
    ''' a duplicate and written fresh for a new row; during a list import this happens only when the
    ''' note box is ticked.
    ''' </summary>
    Private Sub InmatProcSättInPerson(ByVal P_Data() As String, ByVal Anteck As String, ByVal antPers As Long, ByVal dublettKoll As Boolean, ByVal listimport As Boolean, ByVal typ As Integer, ByVal cn As OleDb.OleDbConnection)
        '---------------------------------------------------------------------------

        Dim Pnr As Long
        Dim iDublett As Boolean = False
        Dim aSql As String

        On Error Resume Next

        If P_Data(1) = "" Then P_Data(1) = Import_KollaKön(P_Data(3), P_Data(4), True)

        ' A stem such as "Nils-" becomes a full patronymic using the gender just settled, before
        ' the "dotter" abbreviations are expanded.
        If Microsoft.VisualBasic.Right(P_Data(4), 1) = "-" Then
            P_Data(4) = ImportKolla_SonDotterNamn(P_Data(4), P_Data(1))
        End If
        P_Data(4) = TextHant_KollaDotterNamn(P_Data(4))


        ' Nedan körs sökning om personen existerar i tabellen (Dublettkoll)
        '------------------------------------------------------------------
        Pnr = 0
        ' Types 12 and 13 write under the current person's number instead of searching or
        ' numbering.
        If typ > 11 Then
            Pnr = CLng(pRuta(0).Tag)
        ElseIf dublettKoll Then

            ' Kollar först om en likadan person redan finns registrerad
            ' i tabellen "Personer" (Hittar "dubblett").
            '---------------------------------------------------------------
            aSql = "SELECT * FROM " & tb(1) & " WHERE "

            ' Sökord
            aSql = aSql & pf(2 + 1) & " LIKE ? AND "
            aSql = aSql & pf(3 + 1) & " LIKE ? AND "
            aSql = aSql & pf(4 + 1) & " LIKE ? AND "
            aSql = aSql & pf(6 + 1) & " LIKE ?"

            ' The LIKE parameters carry the values without wildcards, so only equal texts match
            ' (subject to the database's LIKE rules); the first match wins.
            Dim cmd As New OleDb.OleDbCommand(aSql, cn)
            cmd.Parameters.AddWithValue("p1", P_Data(3) & "")
            cmd.Parameters.AddWithValue("p2", P_Data(4) & "")
            cmd.Parameters.AddWithValue("p3", P_Data(5) & "")
            cmd.Parameters.AddWithValue("p4", P_Data(7) & "")
            Dim rdr As OleDb.OleDbDataReader

            rdr = cmd.ExecuteReader
            If rdr.Read Then
                Pnr = CLng(rdr.GetValue(0))
                iDublett = True
            End If
            rdr.Close()

        End If

        If Pnr = 0 Then
            ' Only the first person counted in this import gets the chosen start number; e.g. a
            ' start of 500 gives 500, and later persons take the next free number.
            If ant_pers = 0 And antPers = 0 And Omnumrera = True Then
                Pnr = numStartP
            Else
                Pnr = NästaLedigaPersonNummer(cn, True)
            End If
        End If
        P_Data(0) = Pnr.ToString

        ' A duplicate gets no new row and is not counted, so the summary counts only rows actually
        ' inserted.
        If iDublett = False Then
            InmatProcSättInPersonITabell(CLng(P_Data(0)), P_Data, cn)
            ant_pers = ant_pers + 1
        End If

        If listimport Then
            ' iDublett turns on appending, so a duplicate's note is added to its existing text.
            If ImportText.chbAnteck.Checked Then
                InmatprocTextITextTabell(tb(4), Pnr, Anteck, cn, iDublett)
            End If

            ImportText.lblAktion.Text = tb(1) & " Nr: " & CStr(ant_pers) _
                & " " & "(Pnr: " & P_Data(0) & ")"

        Else
            InmatprocTextITextTabell(tb(4), Pnr, Anteck, cn, iDublett)
        End If

    End Sub
    '#######################################################################################
    Private Sub InmatProcSättInPersonITabell(ByVal pn As Long, ByVal pUppg() As String, ByVal cn As OleDb.OleDbConnection)
        ' Sätter in en person med dess uppgifter som värden i respektive kolumn
        ' i Personer tabellen
        '----------------------------------------------------------------------

        Dim Diff As Integer
        ' Builds a parameterised INSERT for the person table from the nonempty elements of pUppg.
        ' The column list includes pf(0) only when element 0 is nonempty, while the value list
        ' always starts with pn as a literal; every shown caller sets element 0 before calling,
        ' which keeps columns and values aligned. Each text value is cleaned of quote variants and
        ' cut to its column length.
        Dim tabnamn As String
        Dim aSql As String
        Dim cmdn As OleDb.OleDbCommand

        On Error Resume Next

        tabnamn = tb(1)
        aSql = ""

        aSql = "INSERT INTO " & tabnamn & "("
        For Diff = 0 To 17
            If pUppg(Diff) <> "" Then
                aSql = aSql & pf(Diff) & ","
            End If
        Next Diff
        If Microsoft.VisualBasic.Right(aSql, 1) = "," Then
            aSql = Microsoft.VisualBasic.Left(aSql, Microsoft.VisualBasic.Len(aSql) - 1)
        End If
        aSql = aSql & ") VALUES ("
        aSql = aSql & CStr(pn) & ","

        cmdn = New OleDb.OleDbCommand()

        Dim textTab_pf(0) As String
        Dim textTab_rb(0) As String
        ' Column lengths are read again for every insert, so LenPersTab follows the current table
        ' definition.
        FältnamnTabellUnderH(DBName, tabnamn, textTab_pf, textTab_rb, LenPersTab, cn)

        ' Hämtar data till varje kolumn
        '------------------------------
        For Diff = 1 To 17
            If pUppg(Diff) <> "" Then

                ' Kollar om svensk variant av fnuttar lagts in
                '---------------------------------------------
                pUppg(Diff) = KollaFnuttar(pUppg(Diff))

                ' Values longer than their column are cut: a length of 30 and a 35-character value
                ' keep the first 30 characters.
                If Microsoft.VisualBasic.Len(pUppg(Diff)) > CInt(LenPersTab(Diff)) Then
                    pUppg(Diff) = Microsoft.VisualBasic.Left(pUppg(Diff), CInt(LenPersTab(Diff)))
                End If

                aSql = aSql & "?,"
                ' OleDb parameters are positional, so they are added in the same order as the "?"
                ' marks and their names play no part.
                cmdn.Parameters.AddWithValue("p" & CStr(Diff), pUppg(Diff))
            End If
        Next Diff

        If Microsoft.VisualBasic.Right(aSql, 1) = "," Then
            aSql = Microsoft.VisualBasic.Left(aSql, Microsoft.VisualBasic.Len(aSql) - 1)
        End If

        'Stänger insert-uttrycket
        '--------------------------
        aSql = aSql & ")"

        cmdn.CommandText = aSql
        cmdn.Connection = cn
        cmdn.ExecuteNonQuery()
        cmdn.Dispose()


    End Sub

    '#########################################################################################################################
    Private Sub InmatprocTextITextTabell(ByVal tabell As String, ByVal pn As Long, ByVal txt As String,
                                         ByVal cn As OleDb.OleDbConnection, Optional ByVal LäggTillText As Boolean = False)
        ' Writes a note for person pn to the given text table. With LäggTillText and an existing
        ' row, the old text is read, the new text appended after a line break, and the old row
        ' deleted before the combined text is inserted. Field 0 of the table is the key and field
        ' 1 the text.
        Dim aSql As String
        Dim tempTxt As String

        On Error Resume Next

        tempTxt = ""
        aSql = ""
        Dim cmdn As OleDb.OleDbCommand
        Dim textTab_pf(0) As String

        cmdn = New OleDb.OleDbCommand

        FältnamnTabell(DBName, tabell, textTab_pf, cn)

        ' Hämta textinnehåll som finns dokumenterat till den aktuella personen
        '----------------------------------------------------------------------
        If LäggTillText = True Then
            If FinnsITabell(tabell, textTab_pf(0), pn, cn) Then
                aSql = "SELECT * FROM [" & tabell & "] WHERE [" & textTab_pf(0) & "] = " & pn & ""


                cmdn = New OleDb.OleDbCommand(aSql, cn)

                Dim rdrTxt As OleDb.OleDbDataReader
                rdrTxt = cmdn.ExecuteReader


                ' Only the first row's text is taken when several exist.
                If rdrTxt.Read = True Then tempTxt = rdrTxt.GetValue(1).ToString & ""
                rdrTxt.Close()
                cmdn.Dispose()
            End If
        End If

        If tempTxt <> "" Then
            tempTxt = tempTxt & vbCrLf & txt
            Data_Tabort(pn, tabell, cn)
        Else
            tempTxt = txt
        End If

        ' Single quotes are doubled because the text goes into the SQL literally: "O'Neil" becomes
        ' "O''Neil".
        tempTxt = tempTxt.Replace("'", "''")

        aSql = "INSERT INTO [" & tabell & "]([" & textTab_pf(0) & "],"

        aSql = aSql & "[" & textTab_pf(1) & "]" & ")"
        ' The person number is written as a quoted text literal.
        aSql = aSql & " VALUES('" & pn & "','" & tempTxt & "')"

        Dim cmd_txt As New OleDb.OleDbCommand(aSql, cn)
        cmd_txt.ExecuteNonQuery()
        cmd_txt.Dispose()

    End Sub

    '##########################################################################
    Private Function SättInBarn(ByVal pn As Long, ByVal cn As OleDb.OleDbConnection) As Boolean
        'Lägga till barn i aktuell persons familj
        '-----------------------------------

        Dim status As Boolean
        ' Adds person pn as a child of the current person. Without a family, a new one is created
        ' with the current person at order 1. With families, a selected family (UtpekadFamilj) is
        ' used first, otherwise the last one listed. The child goes before BarnFöre when both
        ' selection values are set, otherwise after the existing children.
        Dim BarnFam, HuvudPers As Long
        Dim NyttFamNr, WakeuP As Integer
        Dim BarnList() As Long

        On Error Resume Next

        HuvudPers = CLng(pRuta(0).Tag)

        ReDim BarnList(0)
        NyttFamNr = FamiljeNr(HuvudPers, BarnList, cn)
        If NyttFamNr = 0 Then
            ' Person utan familj - skapa ny familj
            '--------------------------------------------------------------
            BarnFam = NästaLedigaFamiljeNummer(cn, False)

            If BarnFam > 0 Then
                SättInFamilj_ITabell(BarnFam, HuvudPers, 1, cn)
                status = True
            End If
        Else
            If UtpekadFamilj > 0 Then
                BarnFam = UtpekadFamilj
            Else
                ' FamiljeNr returns the count and fills BarnList from index 0, so with two
                ' families the last is BarnList(1).
                BarnFam = BarnList(NyttFamNr - 1)
            End If

        End If

        WakeuP = BarnNr(BarnFam, BarnList, cn, False)

        Dim OrdNr As Integer = 0
        ' A selected position inserts the child there; otherwise two existing children give order
        ' 3.
        If BarnFöre > 0 And UtpekadFamilj > 0 Then
            OrdNr = BarnFöre
        Else
            OrdNr = WakeuP + 1
        End If

        SättInNyFamiljIBarntabell(BarnFam, OrdNr, pn, cn)

        ' Success needs a family number; a failed new-family number leaves status False.
        If BarnFam > 0 And WakeuP >= 0 Then status = True

        Return status

    End Function

    '###########################################################################

    Private Function SättInFörÄlder(ByVal pn As Long, ByVal cn As OleDb.OleDbConnection) As Boolean

        'Lägga in förälder till aktuell person
        ' * Samma familjenummer
        '----------------------------------------------------------

        Dim MakeFam, VuxenFam As Long

        ' Adds person pn as a parent. The current person's parent family comes from vRuta(0); if
        ' it exists and both parent boxes are filled, nothing is done. Without a family, one is
        ' created with the current person as child 1 and vRuta(0) is updated. The parent then gets
        ' that family appended after his or her own families.
        Dim Status As Boolean = False

        On Error Resume Next

        VuxenFam = 0
        MakeFam = 0
        Status = False

        If IsNumeric(vRuta(0).Tag) Then MakeFam = CLng(vRuta(0).Tag)
        If MakeFam > 0 Then
            ' Both parent slots already filled means the drop is refused and False is returned.
            If pRuta(1).Tag IsNot "" And pRuta(2).Tag IsNot "" Then

                ' Om föräldrar redan finns registrerade
                '--------------------------------------
                Return Status

            End If
        End If

        ' Om familjenummer inte finns => skapa dito 
        '---------------------------------------------
        If MakeFam = 0 Then

            MakeFam = NästaLedigaFamiljeNummer(cn, False)

            If MakeFam > 0 Then
                VuxenFam = CLng(pRuta(0).Tag)
                SättInNyFamiljIBarntabell(MakeFam, 1, VuxenFam, cn)
                vRuta(0).Tag = MakeFam
            End If

        End If

        If MakeFam > 0 Then
            Dim FamFöre() As Long

            ReDim FamFöre(0)

            Dim dnr As Integer
            Dim ppn As Integer

            ' The new family is placed after the parent's existing ones: two families give order
            ' 3.
            dnr = FamiljeNr(pn, FamFöre, cn)
            ppn = dnr + 1
            SättInFamilj_ITabell(MakeFam, pn, ppn, cn)

            Status = True

        End If

        Return Status

    End Function

    '#######################################################################################
    Private Function SättInSomMakar(ByVal pnAp As Long, ByVal pnNy As Long, ByRef fn As Long, ByVal cn As OleDb.OleDbConnection, Optional ByVal import As Boolean = False) As Boolean
        '------------------------------------------------------------------------------------------------------------

        Dim dnr As Integer
        ' Creates a family for two partners and returns True when a family number could be
        ' obtained. The existing person pnAp gets it at position MakeFöreFam when that is set,
        ' otherwise after his or her existing families; the new partner gets it at order 1. The
        ' number goes back through fn.
        Dim ppn As Integer
        Dim Svar As Boolean = False
        Dim BarnListan() As Long

        On Error Resume Next

        ' import is passed on unchanged to NästaLedigaFamiljeNummer, and a result of 0 or less
        ' means nothing is written.
        fn = NästaLedigaFamiljeNummer(cn, import)
        ReDim BarnListan(0)

        If fn > 0 Then
            dnr = FamiljeNr(pnAp, BarnListan, cn)
            ppn = 0
            If MakeFöreFam > 0 Then
                ppn = MakeFöreFam
            Else
                ppn = dnr + 1
            End If
            SättInFamilj_ITabell(fn, pnAp, ppn, cn)
            SättInFamilj_ITabell(fn, pnNy, 1, cn)

            Svar = True
        End If

        Return Svar

    End Function

    '###################################################################################################################################
    Private Sub SättInFamilj_ITabell(ByVal fn As Long, ByVal pn As Long, ByVal ordNr As Integer, ByVal cn As OleDb.OleDbConnection)
        '---------------------------------------------------------------------------------------
        Dim famNamn As String
        ' Rewrites person pn's family list so that fn sits at position ordNr and the other
        ' families keep their order around it. All of the person's family rows are deleted and j +
        ' 1 rows written again. Existing [F10, F20] with fn F30 and ordNr 2 give 1:F10, 2:F30,
        ' 3:F20. ordNr is expected to lie between 1 and j + 1.
        Dim i, Pos, j As Integer
        Dim aFamnr As Long
        Dim LilleBarnLista() As Long

        On Error Resume Next

        ReDim LilleBarnLista(0)
        Pos = 0
        famNamn = tb(6)

        ' Kontrollera om person redan finns i Famtabellen
        '------------------------------------------------

        j = FamiljeNr(pn, LilleBarnLista, cn)

        If j > 0 Then
            TaBortPostUrTabell(famNamn, pf(0), pn, cn)
        End If

        For i = 1 To j + 1
            If i = ordNr Then
                aFamnr = fn
            Else
                aFamnr = LilleBarnLista(Pos)
                Pos = Pos + 1
            End If

            ' Each row records the person, the position and the family number.
            SättInSjälvaPersonenIFamtabell(pn, i, aFamnr, cn)
        Next

    End Sub
    '#####################################################################################################################################################
    Private Sub TextHant_Plf_Döda(ByVal Rubrik As String, ByVal txtRad() As String, ByVal antalRader As Integer, ByVal P_Data() As String, ByVal typ As Integer)
        'Typ: 0 = Vid inmatning rad för rad med data från dödsposten
        'Typ: 1 = Vid inmatning av kompletterande dödsdata
        '-----------------------------------------------------------------------
        Dim Rad, aRad, btemp As String
        ' Parses a parish death record into P_Data. Type 0 also reads name, birth date, age and
        ' birthplace; type 1 reads only the death, burial, cause and source lines used to complete
        ' an existing person. When an age was read and is positive, the birth year is computed as
        ' death year minus age and overrides any birth date.
        Dim Pp, i As Integer

        Dim a_dag As String = ""
        Dim a_ort As String

        Dim befStatus As String = ""

        On Error Resume Next

        For i = 1 To antalRader
            Rad = txtRad(i)

            ' Post lines carry no data and are skipped in both modes.
            If LCase(Microsoft.VisualBasic.Left(Rad, 5)) = "post " Or LCase(Microsoft.VisualBasic.Left(Rad, 5)) = "post:" Then
            ElseIf typ = 0 Then
                If i = 2 Then
                    ' Personens namn

                    Pp = InStr(Rad, ",")
                    If Pp > 0 Then
                        aRad = Trim(Microsoft.VisualBasic.Left(Rad, Pp - 1))
                        btemp = Trim(Microsoft.VisualBasic.Mid(Rad, Pp + 1))

                        'Ersätt "född" med "f."
                        Pp = InStr(1, aRad, "född", CompareMethod.Text)
                        If Pp > 0 Then
                            aRad = Microsoft.VisualBasic.Left(aRad, Pp - 1) & "f." & Microsoft.VisualBasic.Mid(aRad, Pp + 4)
                        End If

                        P_Data(4) = aRad
                        P_Data(3) = btemp
                    Else
                        P_Data(3) = Trim(Rad)
                    End If
                End If

                If i > 2 And LCase(Microsoft.VisualBasic.Left(Rad, 4)) = "född" And P_Data(5) = "" Then
                    P_Data(5) = TextHant_Kolla_Datum(Trim(Microsoft.VisualBasic.Mid(Rad, 6)))
                ElseIf InStr(1, Rad, "ålder", CompareMethod.Text) > 0 Then
                    ' From "ålder: 72 år" the number before "år" is kept, here "72"; without "år"
                    ' the age is discarded.
                    Pp = InStr(1, Rad, "ålder:", CompareMethod.Text)
                    a_dag = Trim(Microsoft.VisualBasic.Mid(Rad, Pp + 6))

                    Pp = InStr(1, a_dag, "år", CompareMethod.Text)
                    If Pp > 0 Then
                        a_dag = Trim(Microsoft.VisualBasic.Left(a_dag, Pp - 1))
                    Else
                        a_dag = ""
                    End If
                End If

                ' "Alnäs, Bro" becomes "Alnäs (Bro)".
                If LCase(Microsoft.VisualBasic.Left(Rad, 13)) = "födelseplats:" Then
                    a_ort = Trim((Microsoft.VisualBasic.Mid(Rad, 14)))
                    Pp = InStr(a_ort, ",")
                    If Pp > 0 Then a_ort = Trim((Microsoft.VisualBasic.Left(a_ort, Pp - 1))) & " (" & Trim((Microsoft.VisualBasic.Mid(a_ort, Pp + 1))) & ")"

                    P_Data(7) = a_ort
                End If
            End If

            ' A death line begins "död" with a digit or "?/" at position 5; the date goes to 11
            ' and the place after " i " to 13, and the line before it goes to element 14.
            If (LCase(Microsoft.VisualBasic.Left(Rad, 3)) = "död") And _
            (IsNumeric(Microsoft.VisualBasic.Mid(Rad, 5, 1)) Or Microsoft.VisualBasic.Mid(Rad, 5, 2) = "?/") Then
                Pp = InStr(Rad, " i ")
                If Pp > 0 Then
                    P_Data(11) = Trim(Microsoft.VisualBasic.Left(Rad, Pp - 1))
                    P_Data(13) = Trim(Microsoft.VisualBasic.Mid(Rad, Pp + 3))
                Else
                    P_Data(11) = Rad
                End If

                P_Data(11) = TextHant_Kolla_Datum(P_Data(11))

                P_Data(14) = txtRad(i - 1)
            ElseIf LCase(Microsoft.VisualBasic.Left(Rad, 7)) = "begravd" And IsNumeric(Microsoft.VisualBasic.Mid(Rad, 9, 1)) Then
                Pp = InStr(Rad, " i ")
                If Pp > 0 Then
                    P_Data(12) = Trim(Microsoft.VisualBasic.Left(Rad, Pp - 1))
                Else
                    P_Data(12) = Rad
                End If

                P_Data(12) = TextHant_Kolla_Datum(P_Data(12))

            ElseIf LCase(Microsoft.VisualBasic.Left(Rad, 10)) = "dödsorsak:" Then
                P_Data(15) = Trim(Microsoft.VisualBasic.Mid(Rad, 11))
            ElseIf LCase(Microsoft.VisualBasic.Left(Rad, 6)) = "källa:" Then
                ' The source line becomes a ">" marker with the source text in parentheses in
                ' element 17.
                befStatus = "PLF"
                P_Data(17) = ">" & befStatus & " (" & Trim(Microsoft.VisualBasic.Mid(Rad, 7)) & ")"
            End If
        Next

        ' Födelseår beräknas ur dödsår och ålder
        '----------------------------------------------------------
        If a_dag <> "" AndAlso CDbl(a_dag) > 0 Then
            ' Death "1890-03-12" and age 72 give 1818; when no death date was read, Left yields
            ' "", CDbl fails and Resume Next leaves element 5 as it was.
            P_Data(5) = (CDbl(Microsoft.VisualBasic.Left(P_Data(11), 4)) - CDbl(a_dag)).ToString
        End If

    End Sub
    '#####################################################################################################################################################
    Private Sub TextHant_Plf(ByVal Rubrik As String, ByVal txtRad() As String, ByVal antalRader As Integer, ByVal P_Data() As String)
        '-----------------------------------------------------------------------

        Dim Rad As String
        Dim abText As String = ""
        Dim aRad, btemp As String
        Dim Pp, i As Integer

        Dim mand As String = ""

        Dim fnamn As String = ""
        Dim enamn As String = ""
        Dim befStatus As String

        Dim faderIgen, moderIgen, övriga As Boolean

        On Error Resume Next

        For i = 1 To antalRader
            Rad = txtRad(i)

            If i = 1 Then
            ElseIf i = 2 Then
                P_Data(3) = Trim(Rad)

            ElseIf LCase(Microsoft.VisualBasic.Left(Rad, 4)) = "född" Then
                ' From "född 12/3 1850 i Alnäs, Bro, Uppsala län", element 5 becomes "1850-03-12",
                ' element 8 "Alnäs, Bro" and element 7 "Uppsala län": a second comma moves the
                ' first part of 7 into 8.
                Rad = Trim(Microsoft.VisualBasic.Mid(Rad, 5))
                Pp = InStr(Rad, " i ")
                If Pp > 0 Then
                    P_Data(5) = Trim(Microsoft.VisualBasic.Left(Rad, Pp - 1))
                    P_Data(5) = TextHant_Kolla_Datum(P_Data(5))
                    Rad = Trim(Microsoft.VisualBasic.Mid(Rad, Pp + 2))
                    Pp = InStr(Rad, ",")
                    If Pp > 0 Then
                        P_Data(8) = Trim(Microsoft.VisualBasic.Left(Rad, Pp - 1))
                        P_Data(7) = Trim(Microsoft.VisualBasic.Mid(Rad, Pp + 1))
                        Pp = InStr(P_Data(7), ",")
                        If Pp > 0 Then
                            P_Data(8) = P_Data(8) & ", " & Microsoft.VisualBasic.Left(P_Data(7), Pp - 1)
                            P_Data(7) = Trim(Microsoft.VisualBasic.Mid(P_Data(7), Pp + 1))
                        End If

                    Else
                        P_Data(7) = Trim(Rad)
                    End If
                End If


            ElseIf LCase(Microsoft.VisualBasic.Left(Rad, 6)) = "källa:" Then
                ' The source line ends any parent section; a non-digit last character is removed
                ' before the text is stored as a ">" marker in element 10.
                faderIgen = False
                moderIgen = False
                övriga = False
                If Not IsNumeric(Microsoft.VisualBasic.Right(Rad, 1)) Then
                    Rad = Microsoft.VisualBasic.Left(Rad, Microsoft.VisualBasic.Len(Rad) - 1)
                End If
                befStatus = "PLF"
                P_Data(10) = ">" & befStatus & " (" & Trim(Microsoft.VisualBasic.Mid(Rad, 7)) & ")"

            ElseIf LCase(Microsoft.VisualBasic.Left(Rad, 3)) = "far" Then
                ' Section switches; the explicit parent birth-date lines are tested after these,
                ' and "fad..." does not match the "far" test.
                faderIgen = True
                moderIgen = False

            ElseIf LCase(Microsoft.VisualBasic.Left(Rad, 3)) = "mor" Then
                moderIgen = True
                faderIgen = False
            ElseIf LCase(Microsoft.VisualBasic.Left(Rad, 6)) = "övriga" Then
                övriga = True
                faderIgen = False
                moderIgen = False
            ElseIf LCase(Microsoft.VisualBasic.Left(Rad, 18)) = "faderns födelsedat" Then
                Pp = InStr(Rad, ":")
                If Pp > 0 Then
                    P_Data(13) = Trim(Microsoft.VisualBasic.Mid(Rad, Pp + 1))
                    P_Data(13) = TextHant_Kolla_Datum(P_Data(13))
                End If
            ElseIf LCase(Microsoft.VisualBasic.Left(Rad, 18)) = "moderns födelsedat" Then
                Pp = InStr(Rad, ":")
                If Pp > 0 Then
                    P_Data(14) = Trim(Microsoft.VisualBasic.Mid(Rad, Pp + 1))
                    P_Data(14) = TextHant_Kolla_Datum(P_Data(14))
                End If

            ElseIf faderIgen Then

                ' The father's first line, "Surname, First", sets the child's surname through
                ' TextHant_Efternamn (a patronymic stem for births before 1880), starts element 2
                ' as "Surname First, " and stores "Surname, First" in 11.
                If abText = "" Then
                    Pp = InStr(Rad, ",")
                    If Pp > 0 Then
                        enamn = Trim(Microsoft.VisualBasic.Left(Rad, Pp - 1))
                        fnamn = Trim(Microsoft.VisualBasic.Mid(Rad, Pp + 1))
                    Else
                        fnamn = Rad
                    End If

                    P_Data(4) = TextHant_Efternamn(enamn, fnamn, P_Data(5))

                    aRad = fnamn
                    If enamn <> "" Then aRad = enamn & " " & fnamn

                    abText = aRad
                    P_Data(2) = aRad & ", "

                    P_Data(11) = fnamn
                    If enamn <> "" Then
                        P_Data(11) = enamn & ", " & fnamn
                    End If

                ElseIf InStr(1, Rad, " år", CompareMethod.Text) > 0 Then
                    ' An age line is added to element 13 with a space separator; other lines only
                    ' extend the local abText.
                    abText = abText & ";" & Rad
                    If P_Data(13) <> "" Then
                        P_Data(13) = P_Data(13) & " "

                    End If
                    P_Data(13) = P_Data(13) & Rad

                Else
                    abText = abText & ":" & Rad

                End If

            ElseIf moderIgen Then

                ' The mother's first line goes raw to 12 and, with its first comma removed, onto
                ' element 2: "Persson Nils, " plus "Olsdotter, Anna" gives "Persson Nils,
                ' Olsdotter Anna".
                If mand = "" Then
                    mand = Rad
                    btemp = Rad
                    P_Data(12) = btemp
                    Pp = InStr(btemp, ",")
                    If Pp > 0 Then btemp = Microsoft.VisualBasic.Left(btemp, Pp - 1) & Microsoft.VisualBasic.Mid(btemp, Pp + 1)

                    P_Data(2) = P_Data(2) & btemp

                ElseIf InStr(1, Rad, " år", CompareMethod.Text) > 0 Then
                    mand = mand & ";" & Rad
                    If P_Data(14) <> "" Then
                        P_Data(14) = P_Data(14) & " "
                    End If
                    P_Data(14) = P_Data(14) & Rad
                Else
                    mand = mand & ":" & Rad


                End If

            End If

        Next i

    End Sub
    '#####################################################################################################################################################
    Private Sub TextHant_Plf_Vigda(ByVal Rubrik As String, ByVal txtRad() As String,
                                   ByVal antalRader As Integer, ByVal F_Data() As String,
                                   ByVal cn As OleDb.OleDbConnection)
        '-----------------------------------------------------------------------
        Dim rr_man, rr_kvinna, rr_start, i, Pp, iPos As Integer
        ' Parses a marriage record into F_Data. First the "vigda" line (rr_start) is located, then
        ' the line where the wife's part begins (rr_kvinna), using name and status clues. A second
        ' pass reads husband lines after the post line, wife lines from rr_kvinna, the marriage
        ' date and place, the source, and the explicit birth lines. Given ages are turned into
        ' birth years from the marriage year.
        Dim aRad As String

        Dim man As String
        Dim kvinna As String
        Dim mf As String

        Dim mfnamn As String = ""
        Dim mor As String = ""

        On Error Resume Next

        man = ""
        kvinna = ""

        ' Var Befolkningsposten börjar
        '-----------------------------
        For i = 3 To antalRader
            If LCase(Microsoft.VisualBasic.Left(txtRad(i), 5)) = "vigda" Then
                rr_start = i
                Exit For
            End If
        Next i

        ' Sök raden där kvinnan börjar
        '------------------------------------------

        For i = 3 To rr_start - 1
            aRad = txtRad(i)
            ' A name line counts as the wife's when its surname, after "dotter" expansion,
            ' contains "dotter", or when the name lookup gives "Q".
            If LCase(aRad) = "(kvinna utan namn)" Then
                rr_kvinna = i
                Exit For

            ElseIf InStr(1, aRad, " år", CompareMethod.Text) = 0 Then
                Pp = InStr(aRad, ",")

                If Pp > 0 Then
                    mor = Trim(Microsoft.VisualBasic.Left(aRad, Pp - 1))
                    mfnamn = Trim(Microsoft.VisualBasic.Mid(aRad, (Pp + 1)))
                Else
                    mfnamn = Trim(aRad)
                End If

                mor = TextHant_KollaDotterNamn(mor)

                If InStr(1, mor, "dotter", CompareMethod.Text) > 0 Then
                    rr_kvinna = i
                    Exit For
                End If


                If Import_KollaKön(mfnamn, mor, True) = "Q" Then
                    rr_kvinna = i
                    Exit For
                End If
            End If

            ' Status words such as wife, maid, widow or daughter stand below the wife's name, so
            ' the line before the matching one is taken as the start.
            If InStr(1, aRad, "hustru", CompareMethod.Text) > 0 Then
                rr_kvinna = i - 1
                Exit For
            End If

            If LCase(Microsoft.VisualBasic.Left(aRad, 2)) = "h." Then
                rr_kvinna = i - 1
                Exit For
            End If
            If LCase(Microsoft.VisualBasic.Right(aRad, 4)) = "piga" Then
                rr_kvinna = i - 1
                Exit For
            End If
            If LCase(Microsoft.VisualBasic.Right(aRad, 4)) = "pig." Then
                rr_kvinna = i - 1
                Exit For
            End If
            If LCase(Microsoft.VisualBasic.Right(aRad, 3)) = "pig" Then
                rr_kvinna = i - 1
                Exit For
            End If

            If LCase(Microsoft.VisualBasic.Left(aRad, 2)) = "p." Then
                rr_kvinna = i - 1
                Exit For
            End If
            If LCase(Microsoft.VisualBasic.Left(aRad, 4)) = "tjp." Then
                rr_kvinna = i - 1
                Exit For
            End If

            If LCase(Microsoft.VisualBasic.Left(aRad, 4)) = "änka" _
            Or LCase(Microsoft.VisualBasic.Right(aRad, 4)) = "änka" Then
                rr_kvinna = i - 1
                Exit For
            End If
            If LCase(Microsoft.VisualBasic.Left(aRad, 2)) = "ä." Then
                rr_kvinna = i - 1
                Exit For
            End If
            If LCase(Microsoft.VisualBasic.Left(aRad, 4)) = "enka" _
            Or LCase(Microsoft.VisualBasic.Right(aRad, 4)) = "enka" Then
                rr_kvinna = i - 1
                Exit For
            End If
            If InStr(1, aRad, "jungfr", CompareMethod.Text) > 0 Then
                rr_kvinna = i - 1
                Exit For
            End If
            If LCase(Microsoft.VisualBasic.Left(aRad, 2)) = "j." Then
                rr_kvinna = i - 1
                Exit For
            End If
            If InStr(1, aRad, "styfdr", CompareMethod.Text) > 0 Then
                rr_kvinna = i - 1
                Exit For
            End If
            If InStr(1, aRad, "dotter", CompareMethod.Text) > 0 Then
                rr_kvinna = i - 1
                Exit For
            End If
            If InStr(1, aRad, "dott.", CompareMethod.Text) > 0 Then
                rr_kvinna = i - 1
                Exit For
            End If
            If LCase(Microsoft.VisualBasic.Left(aRad, 2)) = "d." Then
                rr_kvinna = i - 1
                Exit For
            End If
            If InStr(1, aRad, "mamsell", CompareMethod.Text) > 0 Then
                rr_kvinna = i - 1
                Exit For
            End If
        Next

        ' Without any clue the middle is used: rr_start 8 gives (8 + 2) \ 2 = 5.
        If rr_kvinna = 0 Then rr_kvinna = (rr_start + 2) \ 2


        aRad = ""
        ' Hämta data från Befolkningsposten
        '----------------------------------
        For i = 1 To antalRader


            aRad = txtRad(i)

            If LCase(Microsoft.VisualBasic.Left(aRad, 5)) = "vigda" Then

                ' Reaching the marriage line ends the wife's section.
                mf = "F"

                aRad = Trim(Microsoft.VisualBasic.Mid(aRad, 6))
                If Microsoft.VisualBasic.Left(aRad, 1) = ":" Then aRad = Trim(Microsoft.VisualBasic.Mid(aRad, 2))

                ' Datum och ort skiljs åt av komma eller " i "
                Pp = InStr(aRad, ",")
                ' Date and place are separated by a comma or by " i "; with " i ", iPos becomes 1
                ' so that Mid skips the extra character and the "i".
                If Pp = 0 Then iPos = InStr(aRad, " i ")

                If Pp > 0 Or iPos > 0 Then
                    If iPos > 0 Then
                        Pp = iPos
                        iPos = 1
                    Else
                        iPos = 0
                    End If

                    man = Trim(Microsoft.VisualBasic.Left(aRad, Pp - 1))
                    kvinna = Trim(Microsoft.VisualBasic.Mid(aRad, Pp + 1 + iPos))

                    ' The part starting with a digit or "?" is the date in F_Data(1) and the other
                    ' part the place in F_Data(2), whichever order they arrive in.
                    If IsNumeric(Trim(Microsoft.VisualBasic.Left(aRad, 1))) Or
                        Microsoft.VisualBasic.Left(aRad, 1) = "?" Then

                        F_Data(1) = man
                        F_Data(2) = kvinna
                    ElseIf IsNumeric(Trim(Microsoft.VisualBasic.Left(kvinna, 1))) Or
                    Microsoft.VisualBasic.Left(kvinna, 1) = "?" Then

                        F_Data(1) = kvinna
                        F_Data(2) = man
                    End If

                    ' Födelseår räknas ut om åldrar finns angivna
                    F_Data(1) = TextHant_Kolla_Datum(F_Data(1))
                    ' Ages read earlier become birth years: marriage year 1850 and husband age 25
                    ' give 1825; a later explicit birth line overwrites this.
                    If F_Data(11) <> "" Then
                        F_Data(11) = (CInt(Microsoft.VisualBasic.Left(F_Data(1), 4)) - CInt(F_Data(11))).ToString
                    End If
                    If F_Data(17) <> "" Then
                        F_Data(17) = (CInt(Microsoft.VisualBasic.Left(F_Data(1), 4)) - CInt(F_Data(17))).ToString
                    End If
                End If
            ElseIf LCase(Microsoft.VisualBasic.Left(aRad, 6)) = "källa:" _
            Or LCase(Microsoft.VisualBasic.Left(aRad, 6)) = "källa " Then
                ' "källa:" and "källa " both give "> " plus the tag plus the source text in
                ' parentheses in F_Data(4).
                aRad = Trim(Microsoft.VisualBasic.Mid(aRad, 6))
                If Microsoft.VisualBasic.Left(aRad, 1) = ":" Then aRad = Trim(Microsoft.VisualBasic.Mid(aRad, 2))
                F_Data(4) = "(" & aRad & ")"
                F_Data(4) = ">" & Rubrik & " " & F_Data(4)
            ElseIf LCase(Microsoft.VisualBasic.Left(aRad, 4)) = "post" Then
                ' The post line marks rr_man, the line before the husband's name.
                rr_man = i
            ElseIf LCase(Microsoft.VisualBasic.Left(aRad, 11)) = "övriga uppg" Then
                mf = ""
            ElseIf LCase(Microsoft.VisualBasic.Left(aRad, 11)) = "mannens föd" Then
                Pp = InStr(aRad, ":")
                If Pp > 0 Then
                    F_Data(11) = Trim(Microsoft.VisualBasic.Mid(aRad, Pp + 1))
                    F_Data(11) = TextHant_Kolla_Datum(F_Data(11))
                End If
            ElseIf LCase(Microsoft.VisualBasic.Left(aRad, 12)) = "kvinnans föd" Then
                Pp = InStr(aRad, ":")
                If Pp > 0 Then
                    F_Data(17) = Trim(Microsoft.VisualBasic.Mid(aRad, Pp + 1))
                    F_Data(17) = TextHant_Kolla_Datum(F_Data(17))
                End If

            ElseIf i = rr_man + 1 Then
                ' Husband name "Surname, First" goes to 7 and 8; without a comma the whole line
                ' goes to 8.
                Pp = InStr(aRad, ",")
                F_Data(8) = Trim(aRad)
                If Pp > 0 Then
                    F_Data(7) = Trim(Microsoft.VisualBasic.Left(aRad, Pp - 1))
                    F_Data(8) = Trim(Microsoft.VisualBasic.Mid(aRad, Pp + 1))
                End If
            ElseIf i > (rr_man + 1) And i < rr_kvinna Then

                ' The first husband line after the name gives occupation (9) and an optional age
                ' ending "år" (11), e.g. "Dräng, 25 år" gives "Dräng" and "25"; later lines
                ' overwrite 10, so the last one remains.
                If F_Data(9) = "" Then
                    F_Data(9) = aRad
                    Pp = InStr(aRad, ",")
                    If Pp > 0 Then
                        F_Data(9) = Trim(Microsoft.VisualBasic.Left(aRad, Pp - 1))
                        F_Data(11) = Trim(Microsoft.VisualBasic.Mid(aRad, Pp + 1))
                        If Microsoft.VisualBasic.Right(F_Data(11), 2) = "år" Then
                            F_Data(11) = Trim(Microsoft.VisualBasic.Left(F_Data(11), Microsoft.VisualBasic.Len(F_Data(11)) - 2))
                        Else
                            F_Data(11) = ""
                        End If
                    End If
                Else
                    F_Data(10) = aRad
                End If
            ElseIf i = rr_kvinna Then
                ' Wife name: surname to 13, with "dotter" expanded, and first name to 14; then her
                ' section starts.
                Pp = InStr(aRad, ",")
                F_Data(14) = Trim(aRad)
                If Pp > 0 Then
                    F_Data(14) = Trim(Microsoft.VisualBasic.Mid(aRad, Pp + 1))
                    F_Data(13) = Trim(Microsoft.VisualBasic.Left(aRad, Pp - 1))
                    If F_Data(13) <> "" Then F_Data(13) = TextHant_KollaDotterNamn(F_Data(13))
                End If
                mf = "M"
            ElseIf mf = "M" Then
                ' Wife lines mirror the husband's: first to 15 with age to 17, the rest overwrite
                ' 16.
                If F_Data(15) = "" Then
                    F_Data(15) = aRad
                    Pp = InStr(aRad, ",")
                    If Pp > 0 Then
                        F_Data(15) = Trim(Microsoft.VisualBasic.Left(aRad, Pp - 1))
                        F_Data(17) = Trim(Microsoft.VisualBasic.Mid(aRad, Pp + 1))
                        If Microsoft.VisualBasic.Right(F_Data(17), 2) = "år" Then
                            F_Data(17) = Trim(Microsoft.VisualBasic.Left(F_Data(17), Microsoft.VisualBasic.Len(F_Data(17)) - 2))
                        Else
                            F_Data(17) = ""
                        End If
                    End If
                Else
                    F_Data(16) = aRad
                End If

            End If
        Next


    End Sub

    ''' <summary>
    ''' Returns the surname to use for a child: for a date from 1880 on, the father's surname
    ''' unchanged; earlier, a surname ending "son" is replaced by the father's first given name plus
    ''' "-", e.g. "Persson, Nils Johan" before 1880 gives "Nils-". An empty date gives Val 0 and so
    ''' counts as before 1880.
    ''' </summary>
    Private Function TextHant_Efternamn(ByVal faEnamn As String, ByVal faFnamn As String, ByVal datum As String) As String
        Dim pos As Integer

        On Error Resume Next

        If Val(Microsoft.VisualBasic.Left(datum, 4)) > 1879 Then
            TextHant_Efternamn = faEnamn
        Else

            If LCase(Microsoft.VisualBasic.Right(faEnamn, 3)) <> "son" Then
                TextHant_Efternamn = faEnamn
            Else
                pos = InStr(faFnamn, " ")
                If pos > 0 Then
                    TextHant_Efternamn = Microsoft.VisualBasic.Left(faFnamn, pos - 1) & "-"
                Else
                    TextHant_Efternamn = faFnamn & "-"
                End If
            End If
        End If
    End Function


    '####################################################################################################
    Private Sub TextHant_Rotemannen(ByVal Rubrik As String, ByVal txtRad() As String, ByVal antalRader As Integer, ByVal P_Data() As String)
        '------------------------------------------------------------------------------

        Dim Rad As String = ""
        Dim Pp, i As Integer
        Dim Ortnamn As String = ""

        On Error Resume Next

        i = 1
        Do Until i > antalRader
            Rad = txtRad(i)

            If i = 1 Then

                P_Data(10) = Rubrik
            ElseIf i = 2 Then

                ' Personens namn
                Pp = InStr(Rad, ",")
                If Pp > 0 Then
                    P_Data(4) = Trim(Microsoft.VisualBasic.Left(Rad, Pp - 1))
                    P_Data(3) = Trim(Microsoft.VisualBasic.Mid(Rad, Pp + 1))
                Else
                    P_Data(3) = Trim(Rad)
                End If

            ElseIf Microsoft.VisualBasic.Left(Rad, 2) = "f." Then
                Rad = Trim(Microsoft.VisualBasic.Mid(Rad, 3))
                ' Without " (" the birth line sets nothing, and the cleanup below then runs on an
                ' empty place.
                Pp = InStr(Rad, " (")
                If Pp > 0 Then

                    P_Data(7) = Trim(Microsoft.VisualBasic.Mid(Rad, Pp + 2))
                    P_Data(5) = Trim(Microsoft.VisualBasic.Left(Rad, Pp - 1))
                    P_Data(5) = TextHant_Kolla_Datum(P_Data(5))

                End If
                ' Rensa födelseorten
                P_Data(7) = TextHant_Kolla_Län(P_Data(7), Ortnamn)

                If P_Data(7) = "(Stockholms)" Then
                    P_Data(7) = "Stockholm"
                End If
            End If

            i = i + 1

        Loop

    End Sub

    '#########################################################################################################
    Private Sub TextHant_SveBef1880_1900(ByVal Rubrik As String, ByVal txtRad() As String, ByVal antalRader As Integer, ByVal P_Data() As String)
        '------------------------------------------------------------------------------

        Dim Rad As String = ""
        Dim Pp, i As Integer
        Dim ortLän As String = ""

        On Error Resume Next

        i = 1
        Do Until i > antalRader
            Rad = txtRad(i)

            If i = 1 Then
                P_Data(10) = Microsoft.VisualBasic.Left(Rubrik, 6)
            ElseIf i = 2 Then

                ' Personens namn
                Pp = InStr(Rad, ",")
                If Pp > 0 Then
                    P_Data(4) = Trim(Microsoft.VisualBasic.Left(Rad, Pp - 1))
                    P_Data(3) = Trim(Microsoft.VisualBasic.Mid(Rad, Pp + 1))
                Else
                    P_Data(3) = Trim(Rad)
                End If

            ElseIf i = 3 And Microsoft.VisualBasic.Left(Rad, 3) <> "f. " Then
            ElseIf Microsoft.VisualBasic.Left(Rad, 2) = "f." Then

                Rad = Trim(Microsoft.VisualBasic.Mid(Rad, 3))
                ' "1850 i Alnäs" splits at the first " i"; text that is only a number becomes the
                ' date, and any other text the place. The date is not normalised here.
                Pp = InStr(Rad, " i")
                If Pp > 0 Then

                    P_Data(7) = Trim(Microsoft.VisualBasic.Mid(Rad, Pp + 2))
                    P_Data(5) = Trim(Microsoft.VisualBasic.Left(Rad, Pp - 1))
                ElseIf IsNumeric(Rad) Then
                    P_Data(5) = CStr(Rad)
                Else
                    P_Data(7) = Rad
                End If

                ' Rensa födelseorten
                P_Data(7) = TextHant_Kolla_Län(P_Data(7), ortLän)

                If P_Data(7) = "(Stockholms)" Then
                    P_Data(7) = "Stockholm"
                End If
            ElseIf LCase(Microsoft.VisualBasic.Left(Rad, 7)) = "kvinna." Or
                    LCase(Microsoft.VisualBasic.Left(Rad, 4)) = "änka" Or
                    LCase(Microsoft.VisualBasic.Left(Rad, 11)) = "gift kvinna" Or
                    LCase(Microsoft.VisualBasic.Left(Rad, 16)) = "frånskild kvinna" Or
                    LCase(Microsoft.VisualBasic.Left(Rad, 12)) = "ogift kvinna" Or
                    LCase(Microsoft.VisualBasic.Left(Rad, 6)) = "flicka" Then
                ' Female status words give "Q" and male ones "M"; the whole line is kept in
                ' element 2.
                P_Data(2) = Rad
                P_Data(1) = "Q"

            ElseIf LCase(Microsoft.VisualBasic.Left(Rad, 4)) = "man." Or
                    LCase(Microsoft.VisualBasic.Left(Rad, 7)) = "änkling" Or
                    LCase(Microsoft.VisualBasic.Left(Rad, 8)) = "gift man" Or
                    LCase(Microsoft.VisualBasic.Left(Rad, 13)) = "frånskild man" Or
                    LCase(Microsoft.VisualBasic.Left(Rad, 9)) = "ogift man" Or
                    LCase(Microsoft.VisualBasic.Left(Rad, 5)) = "pojke" Then
                P_Data(2) = Rad
                P_Data(1) = "M"

            ElseIf LCase(Microsoft.VisualBasic.Left(Rad, 4)) = "barn" Then
                P_Data(2) = Rad
            ElseIf InStr(Rad, "(", CompareMethod.Binary) > 0 And InStr(Rad, ")", CompareMethod.Binary) > 0 Then
                ' The county in parentheses is cleaned first, then element 9 gets the previous
                ' line plus the cleaned line.
                Rad = TextHant_Kolla_Län(Rad, ortLän)
                P_Data(9) = txtRad(i - 1) & " " & Rad
            End If

            i = i + 1

        Loop

    End Sub

    '########################################################################################################################################
    Private Sub TextHant_SveBef1970_1980(ByVal Rubrik As String, ByVal txtRad() As String, ByVal antalRader As Integer, ByVal P_Data() As String, ByVal Version As String)

        Dim Rad As String
        Dim Pp, i As Integer
        Dim ortLän As String
        Dim make_start As Integer

        On Error Resume Next

        ortLän = ""

        i = 1
        Do Until i > antalRader
            Rad = txtRad(i)

            If i = 1 Then
                If InStr(1, Rad, "-", CompareMethod.Text) > 0 Then
                    P_Data(5) = Rad
                Else
                    ' An undashed "19250314" becomes "1925-03-14"; a dashed date is kept as it is.
                    P_Data(5) = Microsoft.VisualBasic.Left(Rad, 4) & "-" & Microsoft.VisualBasic.Mid(Rad, 5, 2) & "-" & Microsoft.VisualBasic.Mid(Rad, 7, 2)
                End If
            ElseIf i = 2 Then

                ' Personens namn
                Pp = InStr(Rad, ",")
                If Pp > 0 Then
                    P_Data(4) = Trim(Microsoft.VisualBasic.Left(Rad, Pp - 1))
                    P_Data(3) = Trim(Microsoft.VisualBasic.Mid(Rad, Pp + 1))
                Else
                    P_Data(4) = Trim(Rad)
                End If
            ElseIf LCase(Microsoft.VisualBasic.Left(Rad, 14)) = "mantalsskriven" Then
                make_start = i
                Version = "1980"
            ElseIf LCase(Microsoft.VisualBasic.Left(Rad, 12)) = "kyrkobokförd" Then
                make_start = i
                Version = "1970"

            ElseIf make_start = 0 Then
                'Text före mantals- eller kyrkobokföringen
                If P_Data(9) = "" Then
                    P_Data(9) = Rad
                Else
                    P_Data(9) = P_Data(9) & " " & Rad
                End If

            ElseIf LCase(Microsoft.VisualBasic.Left(Rad, 4)) = "född" Then
                Rad = Trim(Microsoft.VisualBasic.Mid(Rad, 5))
                ' The place follows " i"; without it a fixed layout is assumed, with nine
                ' characters of date and the place from character 10. A trailing full stop is
                ' removed after the county cleanup.
                Pp = InStr(Rad, " i")
                If Pp > 0 Then
                    P_Data(7) = Trim(Microsoft.VisualBasic.Mid(Rad, Pp + 2))
                    Rad = Trim(Microsoft.VisualBasic.Left(Rad, Pp - 1))
                Else
                    P_Data(7) = Trim(Microsoft.VisualBasic.Mid(Rad, 10))
                    Rad = Trim(Microsoft.VisualBasic.Left(Rad, 9))
                End If
                ' Rensa födelseorten
                '################################################
                P_Data(7) = TextHant_Kolla_Län(P_Data(7), ortLän)
                If Microsoft.VisualBasic.Right(P_Data(7), 1) = "." Then
                    P_Data(7) = Microsoft.VisualBasic.Left(P_Data(7), Microsoft.VisualBasic.Len(P_Data(7)) - 1)
                End If

            ElseIf LCase(Microsoft.VisualBasic.Left(Rad, 6)) = "källa:" Then
                P_Data(10) = Rubrik

            End If

            i = i + 1

        Loop

    End Sub

    '#########################################################################################################
    Private Sub TextHant_Dödboken(ByVal Rubrik As String, ByVal txtRad() As String,
                                  ByVal antalRader As Integer, ByVal P_Data() As String, ByRef var As String)
        '------------------------------------------------------------------------------

        Dim Rad As String
        Dim Pp, i As Integer
        Dim gammal_year As String
        Dim dödPosition As Integer
        Dim födPosition As Integer
        Dim källPosition As Integer
        Dim ortLän As String

        On Error Resume Next

        ortLän = ""

        i = 1
        Do Until i > antalRader

            Rad = txtRad(i)

            ' A numeric first line is stored raw in 2 and as a date in 5: "19250314" gives
            ' "1925-03-14".
            If i = 1 And Val(Rad) > 0 Then
                P_Data(2) = Rad & ""
                If Microsoft.VisualBasic.Len(Rad) = 10 Then
                    P_Data(5) = Rad
                Else
                    ' Omvandlar år, månad och dag till datumformat
                    P_Data(5) = Microsoft.VisualBasic.Left(Rad, 4) & "-" & Microsoft.VisualBasic.Mid(Rad, 5, 2) & "-" & Microsoft.VisualBasic.Mid(Rad, 7, 2)
                End If

            ElseIf (i = 2 Or (i = 1 And Val(Rad) = 0)) And P_Data(4) = "" Then

                ' Personens namn
                Pp = InStr(Rad, ",")
                ' The name is split at a comma, or else at the first space; texts saying no name
                ' is recorded go whole into the first-name field.
                If Pp = 0 Then Pp = InStr(Rad, " ")
                If InStr(1, Rad, "inga namn- eller adressuppgifter", CompareMethod.Text) > 0 _
                Or InStr(1, Rad, "ingen namnuppgift", CompareMethod.Text) > 0 Then
                    P_Data(3) = Trim(Rad)
                ElseIf Pp > 0 Then
                    P_Data(4) = Trim(Microsoft.VisualBasic.Left(Rad, Pp - 1))
                    P_Data(3) = Trim(Microsoft.VisualBasic.Mid(Rad, Pp + 1))
                Else
                    P_Data(4) = Trim(Rad)
                End If


            ElseIf (LCase(Microsoft.VisualBasic.Left(Rad, 4)) = "död ") And dödPosition = 0 Then
                ' Only the first "död " line counts; later ones fall to the branches below.
                dödPosition = i
                Rad = Trim(Microsoft.VisualBasic.Mid(Rad, 4))
                P_Data(11) = TextHant_Kolla_Datum(Rad)

            ElseIf dödPosition = 0 And
                InStr(1, Rad, "bokförd", CompareMethod.Text) = 0 And LCase(Microsoft.VisualBasic.Left(Rad, 5)) <> "född " Then
                ' Before the death line, lines other than "bokförd" and "född " lines are joined
                ' into 14, skipping boendeadress lines.
                If InStr(1, Rad, "(boendeadress", CompareMethod.Text) = 0 Then
                    If P_Data(14) = "" Then
                        P_Data(14) = Rad
                    Else
                        P_Data(14) = P_Data(14) & " " & Rad
                    End If
                End If
            ElseIf LCase(Microsoft.VisualBasic.Left(Rad, 5)) = "född " Then
                ' A birth line before any death line also closes the address part.
                If dödPosition = 0 Then dödPosition = i

                födPosition = i
                Rad = Trim(Microsoft.VisualBasic.Mid(Rad, 5))
                ' The place follows " i". Otherwise a no-birthplace remark goes to 9, or the split
                ' is at the first space from position 7: "12/3 1850 Alnäs" splits at 10 into "12/3
                ' 1850" and "Alnäs".
                Pp = InStr(Rad, " i")
                If Pp > 0 Then
                    P_Data(7) = Trim(Microsoft.VisualBasic.Mid(Rad, Pp + 2))
                    Rad = Trim(Microsoft.VisualBasic.Left(Rad, Pp - 1))
                ElseIf InStr(1, Rad, "(ingen uppgift om födelseort)", CompareMethod.Binary) <> 0 Then
                    Pp = InStr(1, Rad, "(ingen uppgift om födelseort)", CompareMethod.Binary)
                    P_Data(9) = "(ingen uppgift om födelseort)"
                    Rad = Trim(Microsoft.VisualBasic.Left(Rad, Pp - 1))
                Else
                    Pp = InStr(7, Rad, " ")

                    P_Data(7) = Trim(Microsoft.VisualBasic.Mid(Rad, Pp + 1))
                    Rad = Trim(Microsoft.VisualBasic.Left(Rad, Pp - 1))
                End If

                ' Rensa födelseorten
                P_Data(7) = TextHant_Kolla_Län(P_Data(7), ortLän)
                If Microsoft.VisualBasic.Right(P_Data(7), 1) = "." Then
                    P_Data(7) = Microsoft.VisualBasic.Left(P_Data(7), Microsoft.VisualBasic.Len(P_Data(7)) - 1)
                End If

                gammal_year = TextHant_Kolla_Datum(Rad)

                ' The birth line's date fills 5 when it is empty or ends "-00-00" or "--", e.g.
                ' "1925-00-00" with "12/3 1925" becomes "1925-03-12".
                If P_Data(5) = "" Then
                    P_Data(5) = gammal_year
                End If

                If (Microsoft.VisualBasic.Right(P_Data(5), 6) = "-00-00" And gammal_year <> "") Then
                    P_Data(5) = gammal_year
                End If

                If (Microsoft.VisualBasic.Right(P_Data(5), 2) = "--" And gammal_year <> "") Then
                    P_Data(5) = gammal_year
                End If


            ElseIf i > dödPosition And födPosition = 0 Then
                ' Lines after the death line and before the birth line form the residence; the
                ' phrases for parish-registered or no known home set a fixed text in 16.
                If dödPosition = 0 Then dödPosition = i
                If P_Data(13) = "" Then
                    P_Data(13) = Rad
                Else
                    P_Data(13) = P_Data(13) & " " & Rad
                End If
                If InStr(1, P_Data(13), "på församlingen skriven", CompareMethod.Text) > 0 Or InStr(1, P_Data(13), "utan känd hemvist", CompareMethod.Text) > 0 Then
                    P_Data(16) = "På församlingen skriven eller utan känd hemvist"
                End If

            ElseIf LCase(Microsoft.VisualBasic.Left(Rad, 7)) = "kvinna." Or
                LCase(Microsoft.VisualBasic.Left(Rad, 4)) = "änka" Or
                LCase(Microsoft.VisualBasic.Left(Rad, 11)) = "gift kvinna" Or
                LCase(Microsoft.VisualBasic.Left(Rad, 16)) = "frånskild kvinna" Or
                LCase(Microsoft.VisualBasic.Left(Rad, 12)) = "ogift kvinna" Or
                LCase(Microsoft.VisualBasic.Left(Rad, 6)) = "flicka" Then

                P_Data(1) = "Q"
                ' Ta bort avslutande punkt
                '----------------------------------------------------------------
                If LCase(Microsoft.VisualBasic.Right(Rad, 1)) = "." Then
                    Rad = Microsoft.VisualBasic.Left(Rad, Microsoft.VisualBasic.Len(Rad) - 1)
                End If

                ' Status text without its trailing full stop goes in front of any existing element
                ' 16.
                If P_Data(16) <> "" Then
                    P_Data(16) = Rad & " " & P_Data(16)
                Else
                    P_Data(16) = Rad
                End If

            ElseIf LCase(Microsoft.VisualBasic.Left(Rad, 4)) = "man." Or
                LCase(Microsoft.VisualBasic.Left(Rad, 7)) = "änkling" Or
                LCase(Microsoft.VisualBasic.Left(Rad, 8)) = "gift man" Or
                LCase(Microsoft.VisualBasic.Left(Rad, 13)) = "frånskild man" Or
                LCase(Microsoft.VisualBasic.Left(Rad, 9)) = "ogift man" Or
                LCase(Microsoft.VisualBasic.Left(Rad, 5)) = "pojke" Then

                P_Data(1) = "M"

                ' Ta bort avslutande punkt
                '------------------------------
                If LCase(Microsoft.VisualBasic.Right(Rad, 1)) = "." Then
                    Rad = Microsoft.VisualBasic.Left(Rad, Microsoft.VisualBasic.Len(Rad) - 1)
                End If
                If P_Data(16) <> "" Then
                    P_Data(16) = Rad & " " & P_Data(16)
                Else
                    P_Data(16) = Rad
                End If

            ElseIf LCase(Microsoft.VisualBasic.Left(Rad, 5)) = "barn " _
            Or LCase(Microsoft.VisualBasic.Right(Rad, 4)) = "barn" _
            Or LCase(Rad) = "barn" Then
                ' Ta bort avslutande punkt
                '------------------------------
                If LCase(Microsoft.VisualBasic.Right(Rad, 1)) = "." Then
                    Rad = Microsoft.VisualBasic.Left(Rad, Microsoft.VisualBasic.Len(Rad) - 1)
                End If


                If P_Data(16) <> "" Then
                    P_Data(16) = Rad & " " & P_Data(16)
                Else
                    P_Data(16) = Rad
                End If
            ElseIf LCase(Microsoft.VisualBasic.Left(Rad, 7)) = "källor:" Then
                ' The line after "källor:" holds the source and puts the tag in element 17.
                källPosition = i

            ElseIf i = (källPosition + 1) Then
                P_Data(17) = Rubrik

            End If

            i = i + 1

        Loop

        ' Only the residence text after the first " i " is kept, then the county is cleaned; the
        ' county text goes back to the caller through var.
        Pp = InStr(P_Data(13), " i ")
        If Pp > 0 Then P_Data(13) = Microsoft.VisualBasic.Mid(P_Data(13), Pp + 3)
        P_Data(13) = TextHant_Kolla_Län(P_Data(13), var)

        If Microsoft.VisualBasic.Right(P_Data(13), 1) = "." Then
            P_Data(13) = Microsoft.VisualBasic.Left(P_Data(13), Microsoft.VisualBasic.Len(P_Data(13)) - 1)
        End If

        Pp = InStr(P_Data(16), "(")

        Dim Pp2 As Integer
        Pp2 = InStr(P_Data(16), ")")

        ' Text between the first "(" and the first ")" of element 16 is normalised as a date,
        ' keeping both brackets.
        If Pp > 0 And Pp2 > 0 Then
            P_Data(16) = Microsoft.VisualBasic.Left(P_Data(16), Pp) & TextHant_Kolla_Datum(Microsoft.VisualBasic.Mid(P_Data(16), Pp + 1, Pp2 - Pp - 1)) & Microsoft.VisualBasic.Mid(P_Data(16), Pp2)
        End If
    End Sub
    '############################################################################################
    Private Sub TextHant_Kgf(ByVal Rubrik As String, ByVal txtRad() As String, ByVal antalRader As Integer, ByVal P_Data() As String, ByVal Faddrar As String)
        '------------------------------------------------------------------------------

        Dim Rad As String
        ' Parses baptism-list text in which father and mother values share a line and are split at
        ' the second occurrence of the label: "förnamn: Nils förnamn: Anna" gives "Nils" and
        ' "Anna". It collects the birth, baptism and parish line, the child's name and residence,
        ' gender, titles, names and ages, then builds the parent fields 11 and 12, the combined
        ' name 2, the child's surname 4 and the marker 10.
        Dim aRad, btemp As String
        Dim Pp, i As Integer
        Dim fnamn As String

        Dim pFördNamn As String = ""
        Dim hFördNamn As String = ""
        Dim pEfterNamn As String = ""
        Dim hEfterNamn As String = ""

        On Error Resume Next

        i = 1
        Do Until i > antalRader

            Rad = txtRad(i)

            If LCase(Microsoft.VisualBasic.Left(Rad, 5)) = "född:" Then

                ' "född:" text is cut at "döpt:" (5 is the birth) and at "församling" (6 is the
                ' baptism); what comes before "löpnummer:" becomes 7, the parish.
                Rad = Microsoft.VisualBasic.Mid(Rad, 6)
                Pp = InStr(1, Rad, "döpt:", CompareMethod.Text)
                If Pp > 0 Then
                    P_Data(5) = Trim(Microsoft.VisualBasic.Left(Rad, Pp - 1))
                    Rad = Microsoft.VisualBasic.Mid(Rad, Pp + 6)
                End If
                Pp = InStr(1, Rad, "församling", CompareMethod.Text)
                If Pp > 0 Then
                    P_Data(6) = Trim(Microsoft.VisualBasic.Left(Rad, Pp - 1))
                    Rad = Microsoft.VisualBasic.Mid(Rad, Pp + 11)
                End If
                Pp = InStr(1, Rad, "löpnummer:", CompareMethod.Text)
                If Pp > 0 Then
                    P_Data(7) = Trim(Microsoft.VisualBasic.Left(Rad, Pp - 1))
                End If

            ElseIf LCase(Microsoft.VisualBasic.Left(Rad, 5)) = "namn:" Then
                Rad = Microsoft.VisualBasic.Mid(Rad, 6)
                Pp = InStr(1, Rad, "bostad:", CompareMethod.Text)
                If Pp > 0 Then
                    aRad = Trim(Microsoft.VisualBasic.Left(Rad, Pp - 1))
                    P_Data(3) = TextHant_VersalInitial(aRad)
                    btemp = Trim(Microsoft.VisualBasic.Mid(Rad, Pp + 8))
                    P_Data(8) = TextHant_VersalInitial(btemp)
                End If

            ElseIf LCase(Microsoft.VisualBasic.Left(Rad, 6)) = "fader:" Then
                Pp = InStr(1, Rad, "kön:", CompareMethod.Text)
                If Pp > 0 Then
                    P_Data(1) = Trim(Microsoft.VisualBasic.Mid(Rad, Pp + 5))
                    ' "K" in the gender field is mapped to "Q".
                    If P_Data(1) = "K" Then P_Data(1) = "Q"
                End If


            ElseIf LCase(Microsoft.VisualBasic.Left(Rad, 6)) = "titel:" Then
                Rad = Microsoft.VisualBasic.Mid(Rad, 7)

                Pp = InStr(1, Rad, "titel:", CompareMethod.Text)
                If Pp > 0 Then
                    fnamn = Trim(Microsoft.VisualBasic.Left(Rad, Pp - 1))
                    btemp = Trim(Microsoft.VisualBasic.Mid(Rad, Pp + 7))
                    P_Data(15) = fnamn & ":" & btemp


                End If

            ElseIf LCase(Microsoft.VisualBasic.Left(Rad, 8)) = "förnamn:" Then
                Rad = Microsoft.VisualBasic.Mid(Rad, 9)
                Pp = InStr(1, Rad, "förnamn:", CompareMethod.Text)
                If Pp > 0 Then
                    pFördNamn = TextHant_VersalInitial(Trim(Microsoft.VisualBasic.Left(Rad, Pp - 1)))
                    hFördNamn = TextHant_VersalInitial(Trim(Microsoft.VisualBasic.Mid(Rad, Pp + 9)))

                End If


            ElseIf LCase(Microsoft.VisualBasic.Left(Rad, 10)) = "efternamn:" Then
                Rad = Microsoft.VisualBasic.Mid(Rad, 11)

                Pp = InStr(1, Rad, "efternamn:", CompareMethod.Text)
                If Pp > 0 Then
                    pEfterNamn = TextHant_VersalInitial(Trim(Microsoft.VisualBasic.Left(Rad, Pp - 1)))
                    hEfterNamn = TextHant_VersalInitial(Trim(Microsoft.VisualBasic.Mid(Rad, Pp + 11)))
                End If


            ElseIf LCase(Microsoft.VisualBasic.Left(Rad, 6)) = "ålder:" Then
                Rad = Microsoft.VisualBasic.Mid(Rad, 7)

                Pp = InStr(1, Rad, "ålder:", CompareMethod.Text)
                If Pp > 0 Then
                    ' Ages pass through Val: "ålder: 34 ålder: 29" gives "34 år" and "29 år".
                    fnamn = CStr(Microsoft.VisualBasic.Val(Microsoft.VisualBasic.Left(Rad, Pp - 1))) & " år"
                    btemp = CStr(Microsoft.VisualBasic.Val(Microsoft.VisualBasic.Mid(Rad, Pp + 7))) & " år"
                    P_Data(13) = fnamn
                    P_Data(14) = btemp
                End If


            ElseIf LCase(Microsoft.VisualBasic.Left(Rad, 8)) = "faddrar:" Then
                Faddrar = Trim(Microsoft.VisualBasic.Mid(Rad, 9))


            ElseIf i > 8 And LCase(Microsoft.VisualBasic.Left(Rad, 11)) <> "anmärkning:" Then
                Faddrar = Faddrar & " " & Trim(Rad)


            ElseIf LCase(Microsoft.VisualBasic.Left(Rad, 11)) = "anmärkning:" Then

            ElseIf LCase(Microsoft.VisualBasic.Left(Rad, 7)) = "postnr:" Then
            End If

            i = i + 1

        Loop
        ' Formera föräldrarnas namn
        '----------------------
        If pEfterNamn <> "" Then
            ' Parents become "Surname, First", or the first name alone when the surname is empty.
            P_Data(11) = pEfterNamn & ", " & pFördNamn
        Else
            P_Data(11) = pFördNamn
        End If
        If hEfterNamn <> "" Then
            P_Data(12) = hEfterNamn & ", " & hFördNamn
        Else
            P_Data(12) = hFördNamn
        End If
        ' Formera makarnas gemensamma namn
        '---------------------------------
        P_Data(2) = pEfterNamn & " " & pFördNamn & ", " & hEfterNamn & " " & hFördNamn
        ' The child's surname uses the baptism date in 6 for the 1880 rule in TextHant_Efternamn.
        P_Data(4) = TextHant_Efternamn(pEfterNamn, pFördNamn, P_Data(6))

        P_Data(10) = ">KGF"

    End Sub
    '##################################################################################
    Private Function TextHant_VersalInitial(ByVal txt As String) As String
        ' Applies Versal1 to the whole text and again to the remainder after each space, so every
        ' space-separated word is processed; InStr returning 0 ends the loop.
        Dim i As Integer

        On Error Resume Next

        txt = Versal1(txt)

        Do
            i = InStr(i + 1, txt, " ")
            If i > 0 Then
                txt = Microsoft.VisualBasic.Left(txt, i) & Versal1(Microsoft.VisualBasic.Mid(txt, i + 1))
            End If
        Loop While i <> 0

        TextHant_VersalInitial = txt

    End Function

    '##################################################################################

    Private Function TextHant_KollaDotterNamn(ByVal Namn As String) As String
        ' Innehållet i Namn (vanligtvis efternamn) tillåter förkortning
        ' av dotter som "d.", "d.r", "dr", "d:r" etc.
        '-------------------------------------------------------------------
        Dim namdel2 As Integer

        ' Expands "dotter" abbreviations in a surname: a trailing "d." or an inner "d. " becomes
        ' "dotter"; a trailing full stop is dropped. The first of "d:r", ":dr", "d.r" or "dtr" is
        ' replaced, as are a trailing "dr" and an inner "dr ". "Olsd:r" and "Olsdr" both give
        ' "Olsdotter", and "Persd. Nilsson" gives "Persdotter Nilsson". Only the first occurrence
        ' of each pattern changes.
        On Error Resume Next

        ' "d." som avslutning i "Namn"
        If Microsoft.VisualBasic.Right(Namn, 2) = "d." Then
            Namn = Microsoft.VisualBasic.Left(Namn, Microsoft.VisualBasic.Len(Namn) - 2) & "dotter"
        End If


        namdel2 = InStr(Namn, "d. ")
        If namdel2 > 0 Then
            Namn = Microsoft.VisualBasic.Left(Namn, namdel2 - 1) & "dotter" & Microsoft.VisualBasic.Mid(Namn, namdel2 + 2)
        End If


        If Microsoft.VisualBasic.Right(Namn, 1) = "." Then
            Namn = Microsoft.VisualBasic.Left(Namn, Microsoft.VisualBasic.Len(Namn) - 1)
        End If

        namdel2 = InStr(Namn, "d:r")
        If namdel2 = 0 Then
            namdel2 = InStr(Namn, ":dr")
        End If
        If namdel2 = 0 Then
            namdel2 = InStr(Namn, "d.r")
        End If

        If namdel2 = 0 Then
            namdel2 = InStr(Namn, "dtr")
        End If

        If namdel2 > 0 Then
            Namn = Microsoft.VisualBasic.Left(Namn, namdel2 - 1) & "dotter" & Microsoft.VisualBasic.Mid(Namn, namdel2 + 3)
        End If

        If Microsoft.VisualBasic.Right(Namn, 2) = "dr" Then
            Namn = Microsoft.VisualBasic.Left(Namn, Microsoft.VisualBasic.Len(Namn) - 2) & "dotter"
        End If
        namdel2 = InStr(Namn, "dr ")
        If namdel2 > 0 Then
            Namn = Microsoft.VisualBasic.Left(Namn, namdel2 - 1) & "dotter" & Microsoft.VisualBasic.Mid(Namn, namdel2 + 2)
        End If


        Return Namn
    End Function

    '##################################################################################
    Private Function TextHant_Kolla_Datum(ByVal rad As String) As String
        'Omvandlar datumangivelser till formatet åååå-mm-dd
        '--------------------------------------------------------------------
        Dim YearClass As String
        ' Normalises a date to year-month-day text. A trailing full stop is removed. All-digit
        ' text gets dashes after characters 4 and 7: "18500312" gives "1850-03-12", "185003"
        ' "1850-03", "1850" stays. Otherwise a leading "död" is dropped and the text is split at
        ' the first space into day/month and year: "12/3 1850" gives "1850-03-12", "?/3 1850"
        ' gives "1850-03-?", "mars 1850" only "1850". Text without a space is returned unchanged.
        Dim Pp, fnutt As Integer
        Dim Pos As String
        Dim Rutin5(2) As String

        On Error Resume Next

        'Rensa bort en punkt (.) som avslutar en rad med födelsedata
        '------------------------------------------------------------
        rad = Trim(rad)
        If Microsoft.VisualBasic.Right(rad, 1) = "." Then
            rad = Microsoft.VisualBasic.Left(rad, Microsoft.VisualBasic.Len(rad) - 1)
        End If

        If IsNumeric(rad) Then
            'Datum enbart med siffror
            '--------------------------------
            Pos = rad
            If Microsoft.VisualBasic.Len(Pos) > 4 Then
                Pos = Microsoft.VisualBasic.Left(Pos, 4) & "-" & Microsoft.VisualBasic.Mid(Pos, 5)
            End If
            If Microsoft.VisualBasic.Len(Pos) > 7 Then
                Pos = Microsoft.VisualBasic.Left(Pos, 7) & "-" & Microsoft.VisualBasic.Mid(Pos, 8)
            End If
            YearClass = Pos
        Else
            If LCase(Microsoft.VisualBasic.Left(rad, 3)) = "död" Then
                rad = Trim(Microsoft.VisualBasic.Mid(rad, 4))
            End If
            Pp = InStr(rad, " ")
            If Pp > 0 Then
                YearClass = Trim(Microsoft.VisualBasic.Mid(rad, Pp + 1))
                ' A year followed by a full stop keeps only its first four characters.
                If Microsoft.VisualBasic.Right(YearClass, 1) = "." Then
                    YearClass = Microsoft.VisualBasic.Left(YearClass, 4)
                End If
                rad = Microsoft.VisualBasic.Left(rad, Pp - 1)
                Pp = InStr(rad, "/")
                If Pp > 0 Then
                    Rutin5(1) = Trim(Microsoft.VisualBasic.Mid(rad, Pp + 1))
                    Rutin5(2) = Trim(Microsoft.VisualBasic.Left(rad, Pp - 1))

                    For fnutt = 1 To 2
                        ' Each non-numeric part becomes "?" and single digits get a leading zero;
                        ' month comes before day in the output.
                        If Not IsNumeric(Rutin5(fnutt)) Then
                            Rutin5(fnutt) = "?"
                        Else
                            If Microsoft.VisualBasic.Len(Rutin5(fnutt)) = 1 Then
                                Rutin5(fnutt) = "0" & Rutin5(fnutt)
                            End If
                        End If
                        YearClass = YearClass & "-" & Rutin5(fnutt)
                    Next fnutt
                End If
            Else
                YearClass = rad
            End If
        End If

        TextHant_Kolla_Datum = YearClass
    End Function

    '################################################################
    Private Function TextHant_Kolla_Län(ByVal ortLän As String, ByRef var As String) As String
        'Skiljer ut orten och länet ur ortLän, t.ex. "Götene (Skaraborgs län)",
        'och ersätter länsnamnet med länsbokstaven
        '-------------------------------------------------------------------

        Dim Pp, Up As Integer
        ' Splits a birthplace into place and county and replaces the county name with its letter
        ' code in parentheses: "Götene (Skaraborgs län)" gives "Götene (R)". The text from ".
        ' Mantalsskriven" onward is dropped. Without a county the text comes back unchanged, and
        ' an unknown county replaces the place with "(county)". var is cleared whenever a county
        ' part was split off.
        Dim fnamn, enamn, län As String
        Dim Avslut As String = ""

        On Error Resume Next

        fnamn = ""
        enamn = ""

        län = ortLän

        Pp = InStr(län, ". Mantalsskriven")
        If Pp > 0 Then
            län = Microsoft.VisualBasic.Left(län, Pp - 1)
        End If

        Pp = InStr(län, " (")

        ' A first bracket group starting "(icke terr" is skipped in favour of the next " (".
        If Pp > 0 And Microsoft.VisualBasic.Trim(Microsoft.VisualBasic.Mid(län, Pp + 1, 10)) = "(icke terr" Then
            Pp = InStr(Pp + 1, län, " (")
        End If

        Up = InStr(län, " län")
        If Up = 0 Then Up = InStr(län, " stad")

        ' This branch sets the county word with a capital letter, which the lower-case Select
        ' below does not match under the default binary comparison; the result is "(Stockholms)",
        ' which the census parsers turn back into the plain city name.
        If Microsoft.VisualBasic.Left(län, 17) = "(Stockholms stad," Then
            enamn = "Stockholm"
            fnamn = "Stockholms"
        ElseIf Pp > 0 Then

            ' Place before the bracket, county after it in lower case, e.g. "skaraborgs län)",
            ' from which " län" and what follows are cut below.
            enamn = Microsoft.VisualBasic.Left(län, Pp - 1)
            fnamn = LCase(Microsoft.VisualBasic.Mid(län, Pp + 2))
            var = ""

        ElseIf Up > 0 Then
            ' Without brackets, the last comma separates place and county, e.g. "Götene,
            ' Skaraborgs län".
            Do
                Pp = InStr(Pp + 1, län, ",")
                If Pp > 0 Then
                    enamn = Microsoft.VisualBasic.Left(län, Pp - 1)
                    fnamn = Trim(Microsoft.VisualBasic.Mid(län, Pp + 1))
                End If
            Loop While Pp <> 0
            var = ""
        End If

        ' The county word keeps only what comes before " län" or " stad", in lower case, ready for
        ' the Select.
        Pp = InStr(fnamn, " län")
        If Pp = 0 Then Pp = InStr(fnamn, " stad")
        If Pp > 0 Then
            fnamn = LCase(Microsoft.VisualBasic.Left(fnamn, Pp - 1))
        End If

        Select Case fnamn
            Case "stockholms"
                Avslut = "(AB)"
            Case "uppsala"
                Avslut = "(C)"
            Case "södermanlands"
                Avslut = "(D)"
            Case "östergötlands"
                Avslut = "(E)"
            Case "jönköpings"
                Avslut = "(F)"
            Case "kronobergs"
                Avslut = "(G)"
            Case "kalmar"
                Avslut = "(H)"
            Case "gotlands"
                Avslut = "(I)"
            Case "blekinge"
                Avslut = "(K)"
            Case "kristianstads"
                Avslut = "(L)"
            Case "malmöhus"
                Avslut = "(M)"
            Case "skåne"
                Avslut = "(M)"
            Case "hallands"
                Avslut = "(N)"
            Case "västra götalands"
                Avslut = "(O)"
            Case "göteborgs och bohus"
                Avslut = "(O)"
            Case "älvsborgs"
                Avslut = "(P)"
            Case "skaraborgs"
                Avslut = "(R)"
            Case "värmlands"
                Avslut = "(S)"
            Case "örebro"
                Avslut = "(T)"
            Case "västmanlands"
                Avslut = "(U)"
            Case "dalarnas"
                Avslut = "(W)"
            Case "kopparbergs"
                Avslut = "(W)"
            Case "gävleborgs"
                Avslut = "(X)"
            Case "västernorrlands"
                Avslut = "(Y)"
            Case "jämtlands"
                Avslut = "(Z)"
            Case "västerbottens"
                Avslut = "(AC)"
            Case "norrbottens"
                Avslut = "(BD)"
            Case "?"
                Avslut = "(?)"

            Case Else
                ' An unknown county keeps its lower-case name in parentheses as the whole result;
                ' with no county at all, the original text is returned.
                If fnamn <> "" Then
                    enamn = "(" & fnamn & ")"
                    fnamn = ""
                Else
                    enamn = ortLän
                End If
        End Select

        ortLän = enamn
        If Avslut <> "" Then ortLän = ortLän & " " & Avslut

        TextHant_Kolla_Län = ortLän

    End Function

End Module
