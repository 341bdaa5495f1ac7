''' <summary>
''' Handles program start-up, settings storage, opening and closing databases, menu enabling, and
''' the person window that shows one person with parents, grandparents, spouses and children.
''' StartaProg reads registry settings and the command line, picks a database and calls
''' AktuellPerson_Ladda. That routine builds the window's labels and tool strips, then OppnaFil
''' reads the schema and VisaNyPerson fills the labels from the database. VisaPerson clears the
''' labels, then fills parents and grandparents, then spouses and children, and finally colours the
''' buttons whose tables hold data for the person. A second copy window uses parallel K-suffixed
''' arrays, strips and counters, and most routines pick one set or the other by comparing the form
''' reference with AktuellPerson or AktuellPersonK. The module-level arrays, counters and
''' pointer-selection fields are shared by the layout, resize, pointer and menu routines, so labels
''' must be created and filled before they are positioned.
''' </summary>
Module modAktuellPerson
    Public Const BraneroWeb As String = "www.arkivprogram.example"
    Public ProgNamn As String
    Public ProgTitle As String
    Public Versionsnr As String
    Public DBName As String
    Public NyckelDefault As String
    ''' <summary>
    ''' Window size factors read by Winsize_Hamta in AktuellPerson_Ladda, winSizeAP with the "AP"
    ''' key and winSize with an empty key; nothing else in this module reads them.
    ''' </summary>
    Public winSizeAP As Single
    Public winSize As Single

    ''' <summary>
    ''' Main person window. AktuellPerson_Ladda replaces this instance with a freshly built form
    ''' each time a database is loaded. Routines throughout the module compare a form with it using
    ''' Is to decide between the main label arrays and the K arrays of the copy window.
    ''' </summary>
    Public AktuellPerson As New frmAllman
    ''' <summary>
    ''' Copy window, rebuilt by AktuellPersonK_Ladda; its labels live in the K-suffixed arrays, and
    ''' it counts as open only when IsFormOpen says so.
    ''' </summary>
    Public AktuellPersonK As New frmAllman
    ''' <summary>
    ''' After AktuellPerson_Ladda this holds the second label collection, whose label 0 is vRuta(0)
    ''' and whose later labels back the family, spouse and child arrays. Person_Antal is the index
    ''' of its newest label. It must match the collection's label count, because each new label is
    ''' fetched as Person(Person_Antal).
    ''' </summary>
    Public Person As ClsPersonLabel
    Dim Person_Antal As Integer
    ''' <summary>
    ''' Same role as Person and Person_Antal, for the copy window.
    ''' </summary>
    Public PersonK As ClsPersonLabel
    Dim Person_AntalK As Integer
    ''' <summary>
    ''' Form passed on by XInmat_Click and VisaPerson_Utan_cn. No routine in this module assigns
    ''' this module-level field; the parameters named AktPers in other routines shadow it.
    ''' </summary>
    Public AktPers As Form
    ''' <summary>
    ''' Person-window buttons by fixed index: 0 to 5 are Ny person, Fader, Moder, Ny make/maka, Ny
    ''' son and Ny dotter; 6 Notis, 7 Text, 8 Memo, 9 Faddrar, 10 Bilder, 11 Web. Buttons 12
    ''' (Klick'n'Drop) and 13 (copy) exist only when skarp. Menyer_Start, Menyer_Oppna and
    ''' SkaKnapparnaVisaGult address the buttons by these numbers.
    ''' </summary>
    Public tBtnAP(13) As ToolStripButton
    ''' <summary>
    ''' Same button layout for the copy window, except that slot 12 is never created there.
    ''' </summary>
    Public tBtnAPK(13) As ToolStripButton
    ''' <summary>
    ''' Pointer arrow at the left edge; its Top equals PilPos0 when no row is pointed at.
    ''' </summary>
    Public PictureBoxPil As PictureBox
    ''' <summary>
    ''' Bookmark button. Its Tag holds the bookmark list as person numbers, each followed by an
    ''' underscore, and BokMärke maintains it.
    ''' </summary>
    Public PBoxBokMärke As PictureBox
    Private cMenuStripAP As ContextMenuStrip
    ''' <summary>
    ''' Person shown before the latest VisaNyPerson call; a Ctrl-click on the bookmark button goes
    ''' back to it.
    ''' </summary>
    Private last_pn As Long
    ''' <summary>
    ''' Slots 1 to 9 hold the user-defined buttons created by ValfriaKnappar; slot 0 is never used.
    ''' </summary>
    Private ReadOnly vfKnapp(9) As ToolStripButton
    ''' <summary>
    ''' Knapp and KnappK hold the X-table buttons of the main and copy windows. MDIKnapp holds the
    ''' main toolbar copies, and only its slots 1 to 3 are ever filled. The X menu arrays hold the
    ''' matching entries in four MDI submenus, all indexed by the table number 1 to 9 used with tbX.
    ''' </summary>
    Private ReadOnly Knapp(9) As ToolStripButton
    Private ReadOnly KnappK(9) As ToolStripButton
    Private ReadOnly MDIKnapp(9) As ToolStripButton
    Private ReadOnly XInmat(9) As ToolStripMenuItem
    Private ReadOnly XSok(9) As ToolStripMenuItem
    Private ReadOnly XTavlor(9) As ToolStripMenuItem
    Private ReadOnly XInst(9) As ToolStripMenuItem
    ''' <summary>
    ''' Dynamic vigsel, Famakt and Fjäril submenu items, 1-based. Slot 0 stays empty, and
    ''' Menyer_Vigsel trims and regrows these arrays.
    ''' </summary>
    Public VigMenu(0) As ToolStripMenuItem
    Public FamAktMenu(0) As ToolStripMenuItem
    Public FjarilMenu(0) As ToolStripMenuItem
    ''' <summary>
    ''' Fixed person labels as filled by VisaForaldrar: 0 the shown person, 1 father, 2 mother, 3
    ''' and 4 the father's parents, 5 and 6 the mother's parents.
    ''' </summary>
    Public pRuta(6) As Label
    ''' <summary>
    ''' vRuta(0) shows the parents' family. From index 1 on, vRuta, mRuta and bRuta hold the family,
    ''' spouse and child rows. Labels for five families and twenty-five children are created in
    ''' advance, and the arrays grow with ReDim Preserve when a person has more.
    ''' </summary>
    Public vRuta(0) As Label
    Public mRuta(0) As Label
    Public bRuta(0) As Label
    ''' <summary>
    ''' Copy-window counterparts of pRuta, vRuta, mRuta and bRuta, indexed the same way.
    ''' </summary>
    Public pRutaK(6) As Label
    Public vRutaK(0) As Label
    Public mRutaK(0) As Label
    Public bRutaK(0) As Label
    ''' <summary>
    ''' Colour slots: 0 shown person, 1 relatives and spouses, 2 families with marriage data and
    ''' buttons whose tables hold data, 3 family without data, 4 plain child row. gFarg is read
    ''' through Color_ARGB, while gFargDefault gets fixed colours in AktuellPerson_Ladda.
    ''' </summary>
    Public gFargDefault(4) As Color
    Public gFarg(4) As Color

    ''' <summary>
    ''' Strip 1 carries the standard buttons, strip 2 the X-table buttons, and strip 3 the
    ''' skarp-only extras aligned to the right edge. The AP strips belong to the main window and the
    ''' APK strips to the copy.
    ''' </summary>
    Dim tStrip_AP1 As ToolStrip
    Dim tStrip_AP2 As ToolStrip
    Dim tStrip_AP3 As ToolStrip
    Dim tStrip_APK1 As ToolStrip
    Dim tStrip_APK2 As ToolStrip
    Dim tStrip_APK3 As ToolStrip

    Private Const antalFamDefault As Integer = 5
    ''' <summary>
    ''' antalBarn(i) is the number of children in the i-th family, 0-based and in the same order as
    ''' Fam. VisaMakarOchBarn fills it, and the resize and pointer routines read it to walk the
    ''' consecutively numbered bRuta rows.
    ''' </summary>
    Public antalBarn(0) As Integer
    Public Fam(0) As Long
    Public antalBarnK(0) As Integer
    Public FamK(0) As Long
    ''' <summary>
    ''' Foster settings read in StartaProg: the on/off switch, the colour used to mark foster
    ''' children, and the text put before names that have a negative person number. fosterbarnNr
    ''' lists the numbers of the persons to colour, and it is used only when its first entry is
    ''' non-zero.
    ''' </summary>
    Public fosterbarn As Boolean
    Public fosterbarnFarg As Color
    Public fosterbarnText As String
    Public fosterbarnNr() As Integer
    Private XSep As ToolStripSeparator
    Public AnaHelpProvider As HelpProvider
    Public HelpFile As String
    ''' <summary>
    ''' Label and mouse button of the latest Ctrl-drag started in PersonMouseDown, kept for the drop
    ''' side.
    ''' </summary>
    Public dragLabel As Label
    Public dragMusKnapp As MouseButtons
    ''' <summary>
    ''' Number of families shown in the main window and the number of child rows across them; the K
    ''' fields count the same for the copy window.
    ''' </summary>
    Public antalFamiljer As Integer
    Public antalBarnRutor As Integer
    Public antalFamiljerK As Integer
    Public antalBarnRutorK As Integer
    Public MakeIFam As Integer 'Indikerar om Make finns i någon av de minimerade familjerna
    ''' <summary>
    ''' Selection state set by the pointer routines: the pointed person, its family, a family whose
    ''' spouse row is hidden, the index of the spouse row, and the child's family index and
    ''' position. PekarePlacera clears all of them when the arrow returns to PilPos0.
    ''' </summary>
    Public UtpekadPerson As Long
    Public UtpekadFamilj As Long
    Public SaknadMakeFamilj As Long
    Public MakeFöreFam As Integer
    Public BarnIFam As Integer
    Public BarnFöre As Integer
    Public BarnIFöregFam As Integer
    ''' <summary>
    ''' Top of the pointer arrow when nothing is selected; PekareFlytta_keys and PekarePlacera
    ''' compare the arrow's Top with it to detect that state.
    ''' </summary>
    Public Const PilPos0 As Integer = 3
    ''' <summary>
    ''' Minimum width of the person window, enforced by the resize routines and used as the opening
    ''' width.
    ''' </summary>
    Private Const AktPersMinVidd As Integer = 370

    ''' <summary>
    ''' Builds the Jet OLE DB connection string for DBase. An empty argument falls back to DBName,
    ''' so ConnString("") targets the currently open database.
    ''' </summary>
    Public Function ConnString(Optional ByVal DBase As String = "") As String
        On Error Resume Next
        If DBase = "" Then
            DBase = DBName
        End If
        ConnString = "Provider=Microsoft.Jet.OLEDB.4.0;" & "Data Source=" & DBase & ";Persist Security Info=False;" 'ACE.OLEDB.12.0
    End Function

    ''' <summary>
    ''' Replaces every character with the character whose code is its own code Xor 255, and joins
    ''' the results. For single-byte characters the operation is its own inverse, so applying it
    ''' twice returns the input. Example: "A" has code 65, 65 Xor 255 = 190, and 190 Xor 255 = 65
    ''' again.
    ''' </summary>
    Public Function Xor_omvandla(ByVal txt As String) As String
        On Error Resume Next
        Dim temp_txt As String = ""
        Dim temp_txtRetur As String = ""
        Dim j As Integer = 0
        Dim temp_tecken As Integer = 0
        temp_txt = txt
        Dim temp_len As Integer = Len(temp_txt)
        For j = 1 To temp_len
            temp_tecken = Asc(Mid(temp_txt, j, 1))
            temp_tecken = temp_tecken Xor 255
            temp_txtRetur = temp_txtRetur & Chr(temp_tecken)
        Next
        Return temp_txtRetur
    End Function


    ''' <summary>
    ''' Sizes every button of tStrip. Plain buttons become tSize squares, split buttons keep their
    ''' width-to-height ratio at height tSize, and images scale to 1.3 times tSize. With dSize &gt;
    ''' 0 the size is applied only for this call and the global tSize is restored afterwards;
    ''' otherwise tSize comes from the stored knappstorlek setting. Example: tSize 24 gives 31 by 31
    ''' images and turns a 40 by 20 split button into 48 by 24.
    ''' </summary>
    Public Sub StallKnappstorlek(ByVal tStrip As ToolStrip, Optional ByVal dSize As Integer = 0)
        On Error Resume Next
        Dim oldSize As Integer = 0
        If dSize > 0 Then
            oldSize = tSize
            tSize = dSize
        Else
            ' The default is assigned first so that, if the stored setting cannot be assigned, On
            ' Error Resume Next leaves the default in place.
            tSize = tSizeDefault
            tSize = Hamta_Inst("Program", "knappstorlek")
        End If
        tStrip.ImageScalingSize = New Size(tSize * 1.3, tSize * 1.3)
        For Each button In tStrip.Items
            If TypeOf (button) Is ToolStripButton Then
                button.Size = New Size(tSize, tSize)
            ElseIf TypeOf (button) Is ToolStripSplitButton Then
                button.Size = New Size(tSize * button.width / button.height, tSize)
                ' Scaling is switched off for split buttons, so their image keeps its own size
                ' instead of following ImageScalingSize.
                button.ImageScaling = ToolStripItemImageScaling.None
            End If
        Next
        If dSize > 0 Then
            tSize = oldSize
        End If
    End Sub

    ''' <summary>
    ''' Läs in programinställningar, exempelvis vilken databas som senast var öppen
    ''' Sökvägen i registret är definierad under konstanten NyckelDefault
    ''' Inställningarna lagras i windows-registret för respektive användare
    ''' Det är möjligt att öppna en databas genom att ange dess namn på kommandoraden
    ''' </summary>
    Public Sub StartaProg()
        ' Every registry read below goes through NyckelDefault, so the program identity is set
        ' before anything else. Later steps depend on earlier ones: DBName comes from the command
        ' line and then the recent list, and the person window is loaded only after fonts, toolbar
        ' size and the supplemental database are known.
        On Error Resume Next
        MDIBranero.Icon = My.Resources.ResourceAna.X
        ProgNamn = My.Application.Info.AssemblyName
        ProgTitle = My.Application.Info.Title
        ' Keeps the first three characters of the version string, which is major.minor when each
        ' part is a single digit.
        Versionsnr = Left(My.Application.Info.Version.ToString, 3)
        ' Root of all per-user settings; Hamta_Inst, Spara_Inst and the recent-file routines add
        ' their subkeys to it.
        NyckelDefault = "HKEY_CURRENT_USER\Software\" & ProgTitle & "\"
        Dim winLeft As Integer 'Fallbackpositioner i pixlar om det uppstår problem, som kan få huvudfönstret att gå utanför skärmen
        Dim winTop As Integer
        Dim winWidth As Integer
        Dim winHeight As Integer
        Dim splash As Boolean = False
        Dim pn As Long = 0
        Dim insparat As String = ""

        ' When the splash value is missing, GetValue returns Nothing and ToString fails. The error
        ' is skipped, insparat stays empty and the splash is shown, so only an explicit "False"
        ' turns the splash off.
        insparat = My.Computer.Registry.GetValue(NyckelDefault & "Program", "splash", Nothing).ToString
        If insparat <> "False" Then
            splash = True
        End If

        Dim CmdToken As String
        ' Each argument is checked on its own. "/s" suppresses the splash. A token ending in .ddb
        ' in any letter case that names an existing file becomes DBName. A numeric token is the
        ' person to show first.
        For Each CmdToken In My.Application.CommandLineArgs
            If LCase(CmdToken) = "/s" Then
                splash = False
            End If
            If LCase(Right(CmdToken, 4)) = ".ddb" Then
                insparat = CmdToken
                If Dir(insparat) <> "" Then
                    DBName = insparat
                End If
            End If
            If IsNumeric(CmdToken) Then
                pn = CmdToken
            End If
        Next CmdToken

        If splash Then
            FrmStartbild.Show()
        End If

        Dim filePath As String = My.Application.Info.DirectoryPath
        skarp = Nyckel_Kolla(False)
        ' Running from the project's Release or Debug build folder turns on VBLäge, which makes
        ' extra maintenance menus visible, and forces skarp to True.
        If InStr(1, My.Application.Info.DirectoryPath, "\Projects\Branero X\bin\Release", CompareMethod.Text) > 0 Then
            'Vi är på VB-utvecklarsidan, då skärmmalden skall via menyn aktiveras
            VBLäge = True
            skarp = True
        ElseIf InStr(1, My.Application.Info.DirectoryPath, "\Projects\Branero X\bin\Debug", CompareMethod.Text) > 0 Then
            'Vi är på VB-utvecklarsidan, då skärmmalden skall via menyn aktiveras
            VBLäge = True
            skarp = True
        End If

        Dim side As Integer 'Kolla antalet bildskärmar
        Dim SenasteFem(4) As String 'Fem senaste databaserna
        Dim screenList() As Screen
        screenList = Screen.AllScreens
        side = 0
        ' Defaults place the main window 8 % in from the left and top of the primary screen's
        ' working area, at 84 % of its size. On a 1920 by 1040 area that is left 154, top 83,
        ' width 1613 and height 874.
        winLeft = 0.08 * screenList(0).WorkingArea.Width
        Dim startLeft As Integer = winLeft
        winTop = 0.08 * screenList(0).WorkingArea.Height
        Dim startTop As Integer = winTop
        winWidth = 0.84 * screenList(0).WorkingArea.Width
        winHeight = 0.84 * screenList(0).WorkingArea.Height

        Form_Oppna(MDIBranero, winLeft, winTop, winWidth, winHeight)
        If side = 1 Then
            If winLeft < 0 Then
                MDIBranero.Left = startLeft
                MDIBranero.Top = startTop
                MDIBranero.Width = winWidth
                MDIBranero.Height = winHeight
            End If
        End If

        'Läs in typsnitt och färger för utskrifter 
        menyFont = Font_Hamta("Program", "menytext")
        MDIBranero.MenuStrip.Font = menyFont

        'Hämta standardinställning för knappstorlek tSize
        StallKnappstorlek(MDIBranero.ToolStrip)
        ' An empty knapprad setting shows the toolbar; otherwise only the stored text "True" keeps
        ' it visible.
        If Hamta_Inst("Program", "knapprad") = "" Then
            MDIBranero.ToolStrip.Visible = True
        Else
            MDIBranero.ToolStrip.Visible = CBool(Hamta_Inst("Program", "knapprad") = "True")
        End If

        ' Recent files are read and shown before the database is chosen; entries whose files no
        ' longer exist are blanked and therefore hidden.
        SenasteFem_Hamta(SenasteFem)
        SenasteFem_Visa(SenasteFem)

        'Kolla om vi skall öppna en databas
        If SenasteFem(0) <> "" AndAlso Dir(SenasteFem(0)) <> "" Then
            ' This runs after the command-line scan, so an existing first recent entry becomes
            ' DBName even when a .ddb file was named on the command line.
            DBName = SenasteFem(0)
        End If

        'Sätt katalog/katalogens namn för Mina dokument
        Dim Mina_Dokument As String = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        If Right(Mina_Dokument, 1) <> "\" Then Mina_Dokument = Mina_Dokument & "\"

        StartaKollaFonter()

        'Hämta sökväg till programmet och enhet 
        Dim Katalogen As String = Environment.CurrentDirectory
        If Right(Katalogen, 1) <> "\" Then Katalogen = Katalogen & "\"

        'Hämta Eventuell tilläggsdatabas
        Tillbh = ""
        Dim uDb As String = ProgTitle & "_utvidgad.mdb"
        Dim sDb As String = ProgTitle & ".mdb"
        ' The single-line If reads as: if skarp and the extended file exists, take it; else take
        ' the standard file when it exists. In light mode only the standard file is considered. A
        ' non-empty Tillbh later enables ForsamlingarMenu, KalenderMenu, FornamnMenu and their
        ' buttons in Menyer_Oppna.
        If skarp And Dir(Katalogen & uDb) <> "" Then Tillbh = Katalogen & uDb Else If Dir(Katalogen & sDb) <> "" Then Tillbh = Katalogen & sDb

        'Öppna databasen
        Dim strNyckel As String = ""
        ' If the registry key that Form_Nyckel returns for the main form has no value "x" and no
        ' database was chosen, a new database file databas1.ddb is created in the user's Documents
        ' folder.
        strNyckel = Form_Nyckel(MDIBranero)
        If My.Computer.Registry.GetValue(strNyckel, "x", Nothing) Is Nothing And DBName = "" Then
            CreateDatabase_Tables(Mina_Dokument & "databas1.ddb")
        Else
            If DBName <> "" Then
                ' The foster settings are read before AktuellPerson_Ladda, because the display
                ' routines it triggers colour foster children and put the foster text before their
                ' names.
                fosterbarn = CBool(Hamta_Inst("Program", "fosterbarn") = "True")
                fosterbarnText = Hamta_Inst("Program", "fostertext")
                fosterbarnFarg = Color_ARGB(10)
                AktuellPerson_Ladda(pn)
            End If
        End If

        'Läs in definierade program (Inställningar. Läsaprofilinst)
        autotext = CBool(Hamta_Inst("Program", "autotext") <> "False")
        ' autotext is on unless the stored text is "False", while autoperson and localhelp are on
        ' only for an explicit "True".
        autoperson = CBool(Hamta_Inst("Program", "autoperson") = "True")
        localhelp = CBool(Hamta_Inst("Program", "localhelp") = "True")
        ' A stored help location overrides the built-in web and local fallbacks.
        If Hamta_Inst("Program", "hjalpweb") <> "" Then
            HjalpFilWeb = Hamta_Inst("Program", "hjalpweb")
        Else
            HjalpFilWeb = "http://www.arkivprogram.example/hjalp/"
        End If
        If Hamta_Inst("Program", "hjalplocal") <> "" Then
            HjalpFilLocal = Hamta_Inst("Program", "hjalplocal") 'Lokal hjälpfil
        Else
            HjalpFilLocal = "http://localhost/quataFenhelp/"
        End If

        ' The splash shown earlier is closed only after all loading is done.
        If splash Then
            FrmStartbild.Close()
        End If

    End Sub

    ''' <summary>
    ''' If Tahoma is installed nothing changes. Otherwise the first installed font among Verdana,
    ''' Georgia, Times New Roman and Arial, in that order, becomes the 9-point default font and the
    ''' 14-point print heading font. When none is found, the existing defaults stay.
    ''' </summary>
    Private Sub StartaKollaFonter()
        'Finns Windows-fonten Tahoma? Kolla annars sorten enl.listan i arrayn namn()
        On Error Resume Next
        Dim i As Integer
        Dim namn2 As String
        Dim namn() As String = {"Tahoma", "Verdana", "Georgia", "Times New Roman", "Arial"}
        Dim sökfil As Boolean() = {False, False, False, False, False}

        Dim aktFamily As FontFamily
        ' Marks which of the five candidate names appear among the installed font families.
        For Each aktFamily In FontFamily.Families
            namn2 = aktFamily.Name
            For i = 0 To 4
                If namn2 = namn(i) Then sökfil(i) = True
            Next
        Next

        If Not sökfil(0) Then
            For i = 1 To 4
                If sökfil(i) Then
                    defaultFont = New Font(namn(i), 9, FontStyle.Regular) 'Arial 9 {Font}
                    printRubrikFontDefault = New Font(namn(i), 14, FontStyle.Regular) 'Arial 14 {Font}
                    GoTo Klart
                End If
            Next
        End If
Klart:
    End Sub


    ''' <summary>
    ''' Reads a string value from NyckelDefault, optionally through the extra subkey xNyckel, then
    ''' uNyckel. For example, ("Program", "splash") reads the value splash under …\Program, and with
    ''' xNyckel "A" it reads …\A\Program. A missing value returns an empty string, never Nothing, so
    ''' a missing value and an empty value look the same to callers.
    ''' </summary>
    Public Function Hamta_Inst(ByVal uNyckel As String, ByVal value As String, Optional ByVal xNyckel As String = "") As String
        On Error Resume Next
        Hamta_Inst = ""

        Dim Nyckel As String = NyckelDefault
        If xNyckel <> "" Then Nyckel = Nyckel & xNyckel & "\"

        Nyckel = Nyckel & uNyckel
        Dim temp As String = ""

        ' The Nothing test avoids ToString on a missing value; the value is then read a second
        ' time for the result.
        If My.Computer.Registry.GetValue(Nyckel, value, Nothing) Is Nothing Then Exit Function
        temp = My.Computer.Registry.GetValue(Nyckel, value, Nothing).ToString
        Hamta_Inst = temp
    End Function

    ''' <summary>
    ''' Spara programinställningar, exempelvis vilken databas som senast var öppen
    ''' Sökvägen i registret är definierad under konstanten NyckelDefault
    ''' Inställningarna lagras i windows-registret för respektive användare
    ''' </summary>
    Public Sub Spara_Inst(ByVal uNyckel As String, ByVal inst As String, ByVal value As String, Optional ByVal xNyckel As String = "")
        ' The key path is built the same way as in Hamta_Inst, so a value written here is what
        ' Hamta_Inst reads back with the same uNyckel and xNyckel. Registry.SetValue creates the
        ' key if it does not exist yet.
        On Error Resume Next
        Dim Nyckel As String = NyckelDefault
        If xNyckel <> "" Then Nyckel = Nyckel & xNyckel & "\"
        Nyckel = Nyckel & uNyckel
        My.Computer.Registry.SetValue(Nyckel, inst, value)
    End Sub

    Public Function OmMedd(ByRef dbtxt As Boolean) As String
        On Error Resume Next
        Dim temptext As String = ""
        Dim licens As String = ""
        Dim sökväg As String = ""
        Dim Filnamn As String = ""
        OmMedd = My.Application.Info.AssemblyName

        If skarp Then licens = licens & "Pro" Else licens = licens & "Light"
        OmMedd = OmMedd & " (" & licens & ") "

        sökväg = My.Application.Info.DirectoryPath
        Filnamn = sökväg & "\" & ProgNamn & ".exe"
        ' The date is turned into text using the current culture before Left cuts it, so the 10-
        ' and 4-character parts follow that culture's date format.
        Dim Datum As Date = FileDateTime(Filnamn)

        OmMedd = OmMedd & " " & Left(Datum, 10)
        OmMedd = OmMedd & vbNewLine & vbNewLine & "Copyright © 1992 - " & Left(Datum, 4)
        OmMedd = OmMedd & " " & My.Application.Info.Trademark
        OmMedd = OmMedd & " (www.arkivprogram.example)"

        If skarp Then
            Dim Nyckel As String = NyckelDefault & "Program\"
            ' If the user value is missing, ToString on Nothing fails and is skipped. temptext
            ' then stays empty and the trademark text is shown instead.
            temptext = My.Computer.Registry.GetValue(Nyckel, "anv", Nothing).ToString
            If temptext = "" Then temptext = My.Application.Info.Trademark
            OmMedd = OmMedd & vbNewLine & vbNewLine & "Användare/User " & temptext
        End If
        OmMedd = OmMedd & vbNewLine & vbNewLine & "Databas"
        OmMedd = OmMedd & vbNewLine & DBName & vbNewLine & vbNewLine
        temptext = Referens_Data_Enst(tb(13), "Databasinfo")
        dbtxt = CBool(temptext <> "")
        If dbtxt Then OmMedd = OmMedd & temptext
        Return OmMedd
    End Function

    ''' <summary>
    ''' Uppropas vid kommandot Information om man går in på HjälpOm
    ''' </summary>
    Public Sub VisaOmMedd()
        ' Reuses the start-picture form as the About box: it closes that form, adds a borderless
        ' text box below its picture, and shows it.
        On Error Resume Next
        FrmStartbild.Close()

        Dim dbtxt As Boolean = False ' Om texten i databasinfoblocket finns skrivs den med scrollfält
        Dim temp As String = OmMedd(dbtxt)

        FrmStartbild.aPicBox.Tag = "Om"
        FrmStartbild.Icon = My.Resources.ResourceAna.X
        FrmStartbild.ControlBox = True
        Dim Textbox0 As New ClsTextboxInmatning(FrmStartbild)
        Textbox0(0).BorderStyle = 0
        Textbox0(0).BackColor = Color.White
        Textbox0(0).Font = defaultFont
        Textbox0(0).Text = temp
        ' A vertical scroll bar (ScrollBars value 2) is added only when database info text was
        ' appended; TextAlign 2 centres the lines.
        If dbtxt Then Textbox0(0).ScrollBars = 2 'vertical
        Textbox0(0).Multiline = True
        Textbox0(0).TextAlign = 2
        Textbox0(0).Top = (FrmStartbild.Height / 10) + FrmStartbild.aPicBox.Height - 30
        Textbox0(0).Height = FrmStartbild.ClientSize.Height - Textbox0(0).Top - 20
        ' The box takes 64 % of the form width and is centred with a 5-pixel shift to the right; a
        ' 500-pixel form gives width 320 and left 95.
        Textbox0(0).Width = FrmStartbild.Width * 0.64
        Textbox0(0).Left = (FrmStartbild.Width - Textbox0(0).Width) / 2 + 5

        FrmStartbild.Show()
        FrmStartbild.LaddaBild(True)
    End Sub

    ''' <summary>
    ''' Skapa toolstripknapparna för valfria knappar vid öppning av ny databas
    ''' </summary>
    Public Sub ValfriaKnappar(ByVal action As String)
        ' Only skarp builds user buttons. For each slot 1 to 9, the command comes from vfkfunkN
        ' and the caption from vfktextN. With action "ladda", the button is created on the main
        ' toolbar with the image VknappN.jpg from the current directory, or the built-in image N,
        ' and the command is stored in its Tag. Any other action only refreshes visibility, so the
        ' buttons must have been created earlier. A button is visible only when its command is
        ' non-empty.
        On Error Resume Next
        If Not skarp Then Exit Sub
        Dim tempKmd As String = ""
        Dim tempTxt As String = ""
        Dim k As Integer
        Dim xb As New ToolStripButton
        Dim img As Image = Nothing
        For k = 1 To 9
            tempKmd = Hamta_Inst("Program", "vfkfunk" & k)
            tempTxt = Hamta_Inst("Program", "vfktext" & k)
            If action = "ladda" Then
                If Dir("Vknapp" & k & ".jpg") <> "" Then
                    img = New Bitmap("Vknapp" & k & ".jpg", True)
                Else
                    Select Case k
                        Case 1
                            img = My.Resources.ResourceAna.jpgA1
                        Case 2
                            img = My.Resources.ResourceAna.jpgA2
                        Case 3
                            img = My.Resources.ResourceAna.jpgA3
                        Case 4
                            img = My.Resources.ResourceAna.jpgA4
                        Case 5
                            img = My.Resources.ResourceAna.jpgA5
                        Case 6
                            img = My.Resources.ResourceAna.jpgA6
                        Case 7
                            img = My.Resources.ResourceAna.jpgA7
                        Case 8
                            img = My.Resources.ResourceAna.jpgA8
                        Case 9
                            img = My.Resources.ResourceAna.jpgA9
                    End Select
                End If
                xb = NewToolStripButton(MDIBranero.ToolStrip, "ValfriKnapp" & k, img, tempTxt, False)
                xb.Tag = tempKmd
                vfKnapp(k) = xb
            End If
            If tempKmd <> "" Then
                vfKnapp(k).Visible = True
            Else
                vfKnapp(k).Visible = False
            End If
        Next
    End Sub

    ''' <summary>
    ''' Utför funktionen som kommandosträngen i sender.Tag föreskriver
    ''' </summary>
    ''' <param name="sender">Skickar tag som tillfällig kommandosträng. 
    ''' Där kommandosträngen inleds med % skickas den som tangenttryckningar.
    ''' Vid annat innehåll fungerar kommandoraden som om det vore en hyperjump</param>
    Public Sub ValfriKnapp_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Acts on the command text in the button's Tag. "kopiera nu" in any letter case runs
        ' AutoBackup on the open database. A text starting with % is sent as keystrokes; for
        ' example, "%fo" sends "%" and then "(fo)". Anything else goes to HyperJump.
        On Error Resume Next
        Dim temp As ToolStripButton = CType(sender, ToolStripButton)
        Dim tempText As String = temp.Tag.ToString

        If LCase(tempText) = "kopiera nu" Then
            AutoBackup(DBName)
        ElseIf Left(tempText, 1) = "%" Then
            My.Computer.Keyboard.SendKeys(Left(tempText, 1))
            My.Computer.Keyboard.SendKeys("(" & Mid(tempText, 2) & ")")
        Else
            HyperJump(tempText)
        End If
    End Sub

    ''' <summary>
    ''' In maintenance mode, recognised by the menu caption ending in "Åter" that Menyer_Underhåll
    ''' sets, only DBName changes and the table view is refreshed. Otherwise a non-empty DBase first
    ''' closes the current database, and the new one is then loaded into a new person window
    ''' starting at person 0. DBName is assigned after StangDatabas because that routine clears
    ''' DBName and saves the recent list.
    ''' </summary>
    Public Sub OppnaDatabas(ByVal DBase As String)
        On Error Resume Next
        If Right(MDIBranero.UnderhallMenu.Text, 4) = "Åter" Then
            DBName = DBase
            UnderHTabell_Visa(DBName)
        Else
            If DBase <> "" Then
                StangningPågår = True
                StangDatabas()
                StangningPågår = False
            End If
            DBName = DBase
            AktuellPerson_Ladda(0)
        End If
    End Sub

    ''' <summary>
    ''' Öppnar databasen och visar en person
    ''' </summary>
    ''' <param name="DBase">Filnamn med sökvägen</param>
    ''' <param name="pnIn">Valfri, Default = 0. Den första personen som skall visas när databasen öppnats</param>
    Public Sub OppnaFil(ByVal DBase As String, Optional ByVal pnIn As Long = 0)
        ' Reads the database schema through one connection: table names, the settings table,
        ' default and then database field names, and the foster list. It then rebuilds the X-table
        ' menus, updates the recent-file list and title, creates the user buttons, lays out the
        ' window and shows the first person. An empty DBase skips the schema step but still
        ' updates the list and shows a person.
        On Error Resume Next

        Dim tt(5) As String
        Dim tx As Integer = 0
        Dim tk As Boolean = False
        Dim pn As Long = 0

        If DBase <> "" Then
            DBName = DBase
            Dim cn As New Data.OleDb.OleDbConnection(ConnString(""))
            cn.Open()

            TabellNamn(DBase, cn)
            Skapa_NyInställningsTabell()
            FältNamnDefault()
            FältNamn(cn)
            FosterbarnLäs()
            cn.Close()

            ' Old X-table items are removed before Xtabeller_Ladda so they are not duplicated.
            Menyer_X_LaddaAv()
            If skarp Then
                Xtabeller_Ladda()
            End If
        End If

        tt(0) = DBase
        tt(1) = MDIBranero.Senast1Menu.Text
        tt(2) = MDIBranero.Senast2Menu.Text
        tt(3) = MDIBranero.Senast3Menu.Text
        tt(4) = MDIBranero.Senast4Menu.Text
        tt(5) = MDIBranero.Senast5Menu.Text

        ' Puts DBase first and removes it from the older entries, shifting the later entries up.
        ' Example: old list A,B,C,D,E with DBase C gives C,A,B,D,E. A new file F gives F,A,B,C,D
        ' and E drops off, because SenasteFem_Visa shows only tt(0) to tt(4).
        For tx = 1 To 5
            If tt(tx) = DBase Then
                tt(tx) = ""
                tk = True
            End If
            If tx < 5 And tk Then
                tt(tx) = tt(tx + 1)
            End If
        Next

        SenasteFem_Visa(tt)
        ProgramRubrik(DBase)
        ValfriaKnappar("ladda")
        AktPers_PositionButton()
        AktPers_PositionPersonLabel(AktuellPerson)

        ' An explicit start person wins. Otherwise the StartUp setting, which VisaForaldrar
        ' rewrites every time a person is shown, reopens the database on the last viewed person.
        ' With neither, 0 makes VisaNyPerson search for an existing person.
        If pnIn > 0 Then
            pn = pnIn
        Else
            If Inställningar_Läs("StartUp") <> "" Then
                pn = CLng(Inställningar_Läs("StartUp"))
            Else
                pn = 0
            End If
        End If

        VisaNyPerson(AktuellPerson, pn)
    End Sub

    ''' <summary>
    ''' Titelrad på programmet med filnamn och sökväg.
    ''' </summary>
    ''' <param name="DBase">Filnamn på databasen</param>
    Public Sub ProgramRubrik(ByVal DBase As String)
        ' The title is the program name with "Pro" when skarp or VBLäge and "Light" otherwise,
        ' followed by " - " and the path when a database is given. An empty DBase leaves just the
        ' name and edition.
        On Error Resume Next
        Dim projekttext As String = ProgNamn
        If skarp Or VBLäge Then
            projekttext = projekttext & " Pro "
        Else
            projekttext = projekttext & " Light "
        End If
        If DBase <> "" Then projekttext = projekttext & " - " & DBase
        MDIBranero.Text = projekttext
    End Sub

    ''' <summary>
    ''' The right mouse button exits without asking; any other button asks and returns on No. Before
    ''' ending, it saves open reference text, deletes the temporary .ged files beside the database,
    ''' saves the recent list, optionally backs up, and calls Form_Stang for the main form. End then
    ''' stops the process at once, so nothing after it runs.
    ''' </summary>
    Public Sub Avslutaprog(ByVal MusKnapp As MouseButtons)
        On Error Resume Next
        Dim Botones As DialogResult = MsgBoxResult.No
        Dim Tecla As MsgBoxStyle = MsgBoxStyle.YesNo + MsgBoxStyle.Question
        Dim filid As Long
        Dim katalog As String = ""

        StangningPågår = True

        If MusKnapp = MouseButtons.Right Then
            Botones = MsgBoxResult.Yes
        Else
            Botones = MsgBox("Ska programmet avslutas?", Tecla, "Avsluta")
            If Botones <> MsgBoxResult.Yes Then
                Exit Sub
            End If
        End If

        If IsNothing(pRuta(0).Tag) Or pRuta(0).Tag Is "" Then
            filid = 0
        Else
            filid = pRuta(0).Tag
        End If

        ' With no database open, FilKatalog returns "", so the .ged files are looked up in the
        ' current directory.
        katalog = FilKatalog(DBName)
        If IsFormOpen(RefTextInmat) Then Referens_OK(RefTextInmat)
        If Dir(katalog & "Angra.ged") <> "" Then My.Computer.FileSystem.DeleteFile(katalog & "Angra.ged")
        If Dir(katalog & "Temp.ged") <> "" Then My.Computer.FileSystem.DeleteFile(katalog & "Temp.ged")
        If Dir(katalog & "Kopiera.ged") <> "" Then My.Computer.FileSystem.DeleteFile(katalog & "Kopiera.ged")
        SenasteFem_Spara()
        If Hamta_Inst("Program", "autoBackup") = "True" Then AutoBackup(DBName)
        Form_Stang(MDIBranero)
        StangningPågår = False
        End
    End Sub


    ''' <summary>
    ''' Saves the recent list only when a database is open. It then removes the database-specific
    ''' menu items, returns the menus to the no-database state, clears DBName and the title, and
    ''' closes all forms.
    ''' </summary>
    Public Sub StangDatabas()
        On Error Resume Next
        Dim filid As Long
        If DBName <> "" Then
            If IsNothing(pRuta(0).Tag) Or pRuta(0).Tag Is "" Then
                filid = 0
            Else
                filid = pRuta(0).Tag
            End If
            SenasteFem_Spara()
        End If
        Menyer_X_LaddaAv()
        Menyer_Start()

        DBName = ""
        ProgramRubrik(DBName) 'Rensa rubrikraden
        StangAllaFormer()
    End Sub

    ''' <summary>
    ''' Returns the folder part including the final separator: "C:\Data\slakt.ddb" gives "C:\Data\",
    ''' "/home/a/slakt.ddb" gives "/home/a/". Empty input or a name without a folder returns "".
    ''' </summary>
    Public Function FilKatalog(ByVal fil As String) As String
        ' Removes characters from the end one at a time until the last one is \ or /, so whichever
        ' separator comes last wins: "C:/a\b.ddb" gives "C:/a\".
        On Error Resume Next
        Dim temp_Str As String = ""
        If fil <> "" Then
            temp_Str = fil
            While InStr("\/", Right(temp_Str, 1)) = 0
                temp_Str = Left(temp_Str, Len(temp_Str) - 1)
            End While
        End If
        Return temp_Str
    End Function

    ''' <summary>
    ''' Writes the five recent-file menu captions, including empty ones, as the values "1" to "5";
    ''' SenasteFem_Hamta reads them back through Hamta_Inst with uNyckel "Databas".
    ''' </summary>
    Public Sub SenasteFem_Spara()
        On Error Resume Next
        Dim Nyckel As String
        Nyckel = NyckelDefault & "\Databas\"
        My.Computer.Registry.SetValue(Nyckel, "1", MDIBranero.Senast1Menu.Text)
        My.Computer.Registry.SetValue(Nyckel, "2", MDIBranero.Senast2Menu.Text)
        My.Computer.Registry.SetValue(Nyckel, "3", MDIBranero.Senast3Menu.Text)
        My.Computer.Registry.SetValue(Nyckel, "4", MDIBranero.Senast4Menu.Text)
        My.Computer.Registry.SetValue(Nyckel, "5", MDIBranero.Senast5Menu.Text)
    End Sub

    ''' <summary>
    ''' Fills SenasteFem(0) to SenasteFem(4) from the values 1 to 5, blanking every entry whose file
    ''' Dir cannot find; the array needs at least five slots.
    ''' </summary>
    Private Sub SenasteFem_Hamta(ByRef SenasteFem() As String)
        On Error Resume Next
        Dim Nyckel As String
        Dim k As Integer
        Nyckel = NyckelDefault & "Databas\"

        For k = 1 To 5
            SenasteFem(k - 1) = Hamta_Inst("Databas", k)
            If Dir(SenasteFem(k - 1)) = "" Then SenasteFem(k - 1) = ""
        Next

    End Sub

    ''' <summary>
    ''' Each recent-file menu item shows its path and is hidden when the path is empty; slot 0 goes
    ''' to the first menu item.
    ''' </summary>
    Private Sub SenasteFem_Visa(ByVal SenasteFem() As String)
        '' Använder globala variablar med sammahörande menyval
        On Error Resume Next
        MDIBranero.Senast1Menu.Visible = CBool(SenasteFem(0) <> "")
        MDIBranero.Senast1Menu.Text = SenasteFem(0)
        MDIBranero.Senast2Menu.Visible = CBool(SenasteFem(1) <> "")
        MDIBranero.Senast2Menu.Text = SenasteFem(1)
        MDIBranero.Senast3Menu.Visible = CBool(SenasteFem(2) <> "")
        MDIBranero.Senast3Menu.Text = SenasteFem(2)
        MDIBranero.Senast4Menu.Visible = CBool(SenasteFem(3) <> "")
        MDIBranero.Senast4Menu.Text = SenasteFem(3)
        MDIBranero.Senast5Menu.Visible = CBool(SenasteFem(4) <> "")
        MDIBranero.Senast5Menu.Text = SenasteFem(4)
    End Sub

    ''' <summary>
    ''' Sets the edit menu for the focused control. Cut and copy need selected text, select-all
    ''' needs some text, and paste follows bool alone. A PictureBox changes only paste, and other
    ''' controls change nothing.
    ''' </summary>
    Public Sub Menyer_Redigera(ByVal objIn As Object, ByVal bool As Boolean)
        On Error Resume Next
        If TypeOf objIn Is TextBox Then
            Dim temp As TextBox = CType(objIn, TextBox)
            MDIBranero.CutMenu.Enabled = CBool(Len(temp.SelectedText) > 0 And bool)
            MDIBranero.CopyMenu.Enabled = CBool(Len(temp.SelectedText) > 0 And bool)
            MDIBranero.PasteMenu.Enabled = bool
            MDIBranero.SelectAllMenu.Enabled = CBool(temp.Text <> "" And bool)
        ElseIf TypeOf objIn Is PictureBox Then
            MDIBranero.PasteMenu.Enabled = bool
        End If
    End Sub

    ''' <summary>
    ''' Detaches every item built by ValfriaKnappar and Xtabeller_Ladda from the main toolbar and
    ''' submenus, plus the X separator, so they can be rebuilt for another database.
    ''' </summary>
    Public Sub Menyer_X_LaddaAv()
        On Error Resume Next
        Dim i As Integer
        For i = 1 To 9
            MDIBranero.ToolStrip.Items.Remove(vfKnapp(i))
            MDIBranero.ToolStrip.Items.Remove(MDIKnapp(i))
            MDIBranero.InmatningMenu.DropDownItems.Remove(XInmat(i))
            MDIBranero.SokMenu.DropDownItems.Remove(XSok(i))
            MDIBranero.TavlorMenu.DropDownItems.Remove(XTavlor(i))
            MDIBranero.InstallMenu.DropDownItems.Remove(XInst(i))
        Next i
        MDIBranero.ToolStrip.Items.Remove(XSep)
    End Sub

    ''' <summary>
    ''' No-database menu state: only the File and Help menus stay visible, the saved-search items
    ''' are hidden, and the database commands are disabled except the Notis and Text buttons 6 and 7
    ''' of the person window.
    ''' </summary>
    Public Sub Menyer_Start()
        On Error Resume Next
        MDIBranero.FileMenu.Visible = True
        MDIBranero.undUnderhallMenu.Visible = False
        MDIBranero.EditMenu.Visible = False
        MDIBranero.InmatningMenu.Visible = False
        MDIBranero.DatahantMenu.Visible = False
        MDIBranero.SokMenu.Visible = False
        MDIBranero.SokvalMenu.Visible = False
        MDIBranero.TavlorMenu.Visible = False
        MDIBranero.InstallMenu.Visible = False
        MDIBranero.HelpMenu.Visible = True
        'Inaktivera undermenyer
        MDIBranero.ExporteraMenu.Enabled = False
        MDIBranero.ImporteraMenu.Enabled = False
        MDIBranero.ImportTextMenu.Enabled = False
        MDIBranero.DataFranAnnanMenu.Enabled = False
        MDIBranero.UndoMenu.Enabled = False
        MDIBranero.CutMenu.Enabled = False
        MDIBranero.CopyMenu.Enabled = False
        MDIBranero.PasteMenu.Enabled = False
        MDIBranero.SelectAllMenu.Enabled = False
        ' tBtnAP must already hold buttons, so AktuellPerson_Ladda builds the strips before
        ' calling this.
        tBtnAP(6).Enabled = True
        tBtnAP(7).Enabled = True
        tBtnAP(8).Enabled = False
        tBtnAP(9).Enabled = False
        MDIBranero.MemoMenu.Enabled = False
        MDIBranero.FaddrarMenu.Enabled = False
        MDIBranero.BildMenu.Enabled = False
        MDIBranero.BildTabellMenu.Enabled = False
        tBtnAP(10).Enabled = False
        MDIBranero.MinnesanteckningarMenu.Enabled = False
        MDIBranero.ReferensMenu.Enabled = False
        MDIBranero.ReftextMenu.Enabled = False
        MDIBranero.RefwebMenu.Enabled = False
        MDIBranero.SokFamiljMenu.Enabled = False
        MDIBranero.SokPersonMenu.Enabled = False
        MDIBranero.SokVigselMenu.Enabled = False
        MDIBranero.SokTextMenu.Enabled = False
        MDIBranero.SokFadderMenu.Enabled = False
        MDIBranero.SokBildMenu.Enabled = False
        MDIBranero.SorteringMenu.Enabled = False
        MDIBranero.MultiSokMenu.Enabled = False
        MDIBranero.StatistikMenu.Enabled = False
        MDIBranero.SokRelationMenu.Enabled = False
        MDIBranero.SokPersonButton.Enabled = False
        MDIBranero.SokFamiljButton.Enabled = False
        MDIBranero.SokForalderButton.Enabled = False
        MDIBranero.Sokinst1.Visible = False
        MDIBranero.Sokinst2.Visible = False
        MDIBranero.Sokinst3.Visible = False
        MDIBranero.Sokinst4.Visible = False
        MDIBranero.Sokinst5.Visible = False
        MDIBranero.Sokinst6.Visible = False
        MDIBranero.Sokinst7.Visible = False
        MDIBranero.Sokinst8.Visible = False
        MDIBranero.Sokinst9.Visible = False
        MDIBranero.SokInstSeparator.Visible = False
        MDIBranero.SokvalSparaMenu.Enabled = False
        MDIBranero.SokvalSparaSomMenu.Enabled = False
        MDIBranero.SparaHtmlMenu.Enabled = False
        MDIBranero.RefGardMenu.Enabled = False
        MDIBranero.AttlingKartaMenu.Enabled = False
        MDIBranero.AnKartaMenu.Enabled = False
        MDIBranero.AnlinjeMenu.Enabled = False
        MDIBranero.AntavlaMenu.Enabled = False
        MDIBranero.SolfjaderMenu.Enabled = False
        MDIBranero.AntabellMenu.Enabled = False
        MDIBranero.AnsedelMenu.Enabled = False
        MDIBranero.FamiljeaktMenu.Enabled = False
        MDIBranero.AttlingarMenu.Enabled = False
        MDIBranero.StamtavlaMenu.Enabled = False
        MDIBranero.StamtabellMenu.Enabled = False
        MDIBranero.FjarilstavlaMenu.Enabled = False
        MDIBranero.KusintavlaMenu.Enabled = False
        MDIBranero.FodelselistaMenu.Enabled = False
        MDIBranero.VigsellistaMenu.Enabled = False
        MDIBranero.DodlistaMenu.Enabled = False
        MDIBranero.GardButton.Enabled = False
        MDIBranero.AttlKartaButton.Enabled = False
        MDIBranero.AnkartaButton.Enabled = False
        MDIBranero.AntavlaButton.Enabled = False
        MDIBranero.SolfjaderButton.Enabled = False
        MDIBranero.AntabellButton.Enabled = False
        MDIBranero.AnsedelButton.Enabled = False
        MDIBranero.FamAktButton.Enabled = False
        MDIBranero.AttlingarButton.Enabled = False
        MDIBranero.StamtavlaButton.Enabled = False
        MDIBranero.StamtabellButton.Enabled = False
        MDIBranero.FjarilButton.Enabled = False
        MDIBranero.KusinButton.Enabled = False
        MDIBranero.FodlistButton.Enabled = False
        MDIBranero.ViglistButton.Enabled = False
        MDIBranero.DodlistButton.Enabled = False
        MDIBranero.InstProgram1.Enabled = False
        MDIBranero.InstProgram2.Enabled = False
        MDIBranero.InstProgram3.Enabled = False
        MDIBranero.InstOrtMenu.Enabled = False
        MDIBranero.InstGårdMenu.Enabled = False
        MDIBranero.InstAntavlaMenu.Enabled = False
        MDIBranero.InstSolfjaderMenu.Enabled = False
        MDIBranero.InstAntabellMenu.Enabled = False
        MDIBranero.InstAnsedelMenu.Enabled = False
        MDIBranero.InstFamiljeaktMenu.Enabled = False
        MDIBranero.InstAttlingarMenu.Enabled = False
        MDIBranero.InstStamtavlaMenu.Enabled = False
        MDIBranero.InstStamtabellMenu.Enabled = False
        MDIBranero.InstFjarilstavlaMenu.Enabled = False
        MDIBranero.InstKusintavlaMenu.Enabled = False
        MDIBranero.InstFodelselistaMenu.Enabled = False
        MDIBranero.InstVigsellistaMenu.Enabled = False
        MDIBranero.InstDodlistaMenu.Enabled = False
        MDIBranero.BraneroLokaltMenu.Visible = False
        MDIBranero.ForsamlingarMenu.Enabled = False
        MDIBranero.ForsamlingButton.Enabled = False
        MDIBranero.KalenderMenu.Enabled = False
        MDIBranero.KalenderButton.Enabled = False
        MDIBranero.FornamnMenu.Enabled = False
        MDIBranero.FornamnButton.Enabled = False
    End Sub

    ''' <summary>
    ''' Database-open menu state. Most commands follow skarp. ImporteraMenu, DataFranAnnanMenu,
    ''' SokPerson, Anlinje, Antavla, Ansedel and Attlingar are on in both editions. Commands tied to
    ''' an optional table are enabled only when the matching tb entry is non-empty.
    ''' </summary>
    Public Sub Menyer_Oppna()
        On Error Resume Next
        MDIBranero.EditMenu.Visible = True
        MDIBranero.InmatningMenu.Visible = True
        MDIBranero.DatahantMenu.Visible = True
        MDIBranero.SokMenu.Visible = True
        MDIBranero.SokvalMenu.Visible = True
        MDIBranero.TavlorMenu.Visible = True
        MDIBranero.InstallMenu.Visible = True
        MDIBranero.ExporteraMenu.Enabled = skarp
        MDIBranero.ImporteraMenu.Enabled = True
        MDIBranero.ImportTextMenu.Enabled = skarp
        MDIBranero.DataFranAnnanMenu.Enabled = True
        'Visning av aktivt menyvals innehåll
        If tb(11) <> "" Then
            ' When a table is missing, its menu and button keep the state that Menyer_Start gave
            ' them.
            MDIBranero.MemoMenu.Enabled = skarp
            tBtnAP(8).Enabled = skarp
        End If
        If tb(14) <> "" Then
            MDIBranero.FaddrarMenu.Enabled = skarp
            tBtnAP(9).Enabled = skarp
        End If
        If tb(13) <> "" Then MDIBranero.MinnesanteckningarMenu.Enabled = skarp
        If tb(12) <> "" Then MDIBranero.ReferensMenu.Enabled = skarp
        If tb(13) <> "" Then MDIBranero.ReftextMenu.Enabled = skarp
        If tb(17) <> "" Then MDIBranero.RefGardMenu.Enabled = skarp
        If tb(15) <> "" Then MDIBranero.RefwebMenu.Enabled = skarp
        If tb(9) <> "" Then
            MDIBranero.BildMenu.Enabled = skarp
            MDIBranero.BildTabellMenu.Enabled = skarp
            tBtnAP(10).Enabled = skarp
        End If
        MDIBranero.FosterbarnMenu.Enabled = skarp
        MDIBranero.AktpersKopiaMenu.Enabled = skarp
        MDIBranero.KlicknDropMenu.Enabled = skarp
        tBtnAP(11).Enabled = skarp
        ' Button 12 exists only in skarp mode, so it is touched only then.
        If skarp Then tBtnAP(12).Enabled = True
        MDIBranero.SokPersonMenu.Enabled = True
        MDIBranero.SokFamiljMenu.Enabled = skarp
        MDIBranero.SokForalderMenu.Enabled = skarp
        MDIBranero.SokVigselMenu.Enabled = skarp
        MDIBranero.SokTextMenu.Enabled = skarp
        MDIBranero.SokFadderMenu.Enabled = skarp
        MDIBranero.SokBildMenu.Enabled = skarp
        MDIBranero.SorteringMenu.Enabled = skarp
        MDIBranero.MultiSokMenu.Enabled = skarp
        MDIBranero.StatistikMenu.Enabled = skarp
        MDIBranero.SokRelationMenu.Enabled = skarp
        MDIBranero.SokPersonButton.Enabled = True
        MDIBranero.SokFamiljButton.Enabled = skarp
        MDIBranero.SokForalderButton.Enabled = skarp
        Menyer_Oppna_Sokval()
        MDIBranero.SparaHtmlMenu.Enabled = skarp
        If tb(17) <> "" Then
            MDIBranero.RefGardMenu.Enabled = skarp
            MDIBranero.GardButton.Enabled = skarp
        End If
        MDIBranero.AttlingKartaMenu.Enabled = skarp
        MDIBranero.AnKartaMenu.Enabled = skarp
        MDIBranero.AnlinjeMenu.Enabled = True
        MDIBranero.AntavlaMenu.Enabled = True
        MDIBranero.SolfjaderMenu.Enabled = skarp
        MDIBranero.AntabellMenu.Enabled = skarp
        MDIBranero.AnsedelMenu.Enabled = True
        MDIBranero.FamiljeaktMenu.Enabled = skarp
        MDIBranero.AttlingarMenu.Enabled = True
        MDIBranero.StamtavlaMenu.Enabled = skarp
        MDIBranero.StamtabellMenu.Enabled = skarp
        MDIBranero.FjarilstavlaMenu.Enabled = skarp
        MDIBranero.KusintavlaMenu.Enabled = skarp
        MDIBranero.FodelselistaMenu.Enabled = skarp
        MDIBranero.VigsellistaMenu.Enabled = skarp
        MDIBranero.DodlistaMenu.Enabled = skarp
        MDIBranero.AttlKartaButton.Enabled = skarp
        MDIBranero.AnkartaButton.Enabled = skarp
        MDIBranero.AntavlaButton.Enabled = True
        MDIBranero.SolfjaderButton.Enabled = skarp
        MDIBranero.AntabellButton.Enabled = skarp
        MDIBranero.AnsedelButton.Enabled = True
        MDIBranero.FamAktButton.Enabled = skarp
        MDIBranero.AttlingarButton.Enabled = True
        MDIBranero.StamtavlaButton.Enabled = skarp
        MDIBranero.StamtabellButton.Enabled = skarp
        MDIBranero.FjarilButton.Enabled = skarp
        MDIBranero.KusinButton.Enabled = skarp
        MDIBranero.FodlistButton.Enabled = skarp
        MDIBranero.ViglistButton.Enabled = skarp
        MDIBranero.DodlistButton.Enabled = skarp
        MDIBranero.InstProgram1.Enabled = skarp
        MDIBranero.InstProgram2.Enabled = skarp
        MDIBranero.InstProgram3.Enabled = skarp
        MDIBranero.InstOrtMenu.Enabled = skarp
        MDIBranero.InstGårdMenu.Enabled = skarp
        MDIBranero.InstAntavlaMenu.Enabled = skarp
        MDIBranero.InstSolfjaderMenu.Enabled = skarp
        MDIBranero.InstAntabellMenu.Enabled = skarp
        MDIBranero.InstAnsedelMenu.Enabled = skarp
        MDIBranero.InstFamiljeaktMenu.Enabled = skarp
        MDIBranero.InstAttlingarMenu.Enabled = skarp
        MDIBranero.InstStamtavlaMenu.Enabled = skarp
        MDIBranero.InstStamtabellMenu.Enabled = skarp
        MDIBranero.InstFjarilstavlaMenu.Enabled = skarp
        MDIBranero.InstKusintavlaMenu.Enabled = skarp
        MDIBranero.InstFodelselistaMenu.Enabled = skarp
        MDIBranero.InstVigsellistaMenu.Enabled = skarp
        MDIBranero.InstDodlistaMenu.Enabled = skarp
        MDIBranero.BraneroLokaltMenu.Visible = VBLäge
        ' These commands depend on the supplemental database found in StartaProg, not on the
        ' edition.
        If Tillbh <> "" Then
            MDIBranero.ForsamlingarMenu.Enabled = True
            MDIBranero.ForsamlingButton.Enabled = True
            MDIBranero.KalenderMenu.Enabled = True
            MDIBranero.KalenderButton.Enabled = True
            MDIBranero.FornamnMenu.Enabled = True
            MDIBranero.FornamnButton.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Shows up to nine saved searches stored under the registry subkeys Sokval\Sokinst1 to
    ''' Sokinst9. An entry with a non-empty Namn value gets its menu item shown, with that name as
    ''' the caption (the "&amp;" makes its first letter the access key) and an image chosen by
    ''' ImageSökval from its Form value. The separator shows when any entry was found; unused items
    ''' keep the hidden state set by Menyer_Start.
    ''' </summary>
    Private Sub Menyer_Oppna_Sokval()
        On Error Resume Next
        If Not skarp Then Exit Sub
        Dim i As Integer = 0
        Dim tempnyckel As String = ""
        Dim tempinst As String = ""
        Dim tempForm As String = ""
        Dim tempImage As Image
        Dim toggle As Boolean = False 'Visa Infoga ifrån sökval
        For i = 1 To 9
            tempnyckel = NyckelDefault & "Sokval\"
            tempnyckel = tempnyckel & "Sokinst" & i & "\"
            tempinst = DirectCast(My.Computer.Registry.GetValue(tempnyckel, "Namn", Nothing), String)
            If tempinst <> "" Then
                tempForm = DirectCast(My.Computer.Registry.GetValue(tempnyckel, "Form", Nothing), String)
                tempImage = ImageSökval(tempForm)
                toggle = True
                Select Case i
                    Case 1
                        MDIBranero.Sokinst1.Visible = True
                        MDIBranero.Sokinst1.Text = "&" & tempinst
                        MDIBranero.Sokinst1.Image = tempImage
                    Case 2
                        MDIBranero.Sokinst2.Visible = True
                        MDIBranero.Sokinst2.Text = "&" & tempinst
                        MDIBranero.Sokinst2.Image = tempImage
                    Case 3
                        MDIBranero.Sokinst3.Visible = True
                        MDIBranero.Sokinst3.Text = "&" & tempinst
                        MDIBranero.Sokinst3.Image = tempImage
                    Case 4
                        MDIBranero.Sokinst4.Visible = True
                        MDIBranero.Sokinst4.Text = "&" & tempinst
                        MDIBranero.Sokinst4.Image = tempImage
                    Case 5
                        MDIBranero.Sokinst5.Visible = True
                        MDIBranero.Sokinst5.Text = "&" & tempinst
                        MDIBranero.Sokinst5.Image = tempImage
                    Case 6
                        MDIBranero.Sokinst6.Visible = True
                        MDIBranero.Sokinst6.Text = "&" & tempinst
                        MDIBranero.Sokinst6.Image = tempImage
                    Case 7
                        MDIBranero.Sokinst7.Visible = True
                        MDIBranero.Sokinst7.Text = "&" & tempinst
                        MDIBranero.Sokinst7.Image = tempImage
                    Case 8
                        MDIBranero.Sokinst8.Visible = True
                        MDIBranero.Sokinst8.Text = "&" & tempinst
                        MDIBranero.Sokinst8.Image = tempImage
                    Case 9
                        MDIBranero.Sokinst9.Visible = True
                        MDIBranero.Sokinst9.Text = "&" & tempinst
                        MDIBranero.Sokinst9.Image = tempImage
                End Select
            End If
        Next i
        MDIBranero.SokInstSeparator.Visible = toggle
    End Sub

    ''' <summary>
    ''' Starts with jpgSokPerson as the default image. For a user-table search, "SokXTab" followed
    ''' by the table number, the table name from tbX is tested against keywords case-insensitively,
    ''' and each later match overwrites an earlier one; a name containing both "torp" and "soldat"
    ''' ends with jpgSoldat. Other forms are matched exactly, and unknown names keep the default.
    ''' </summary>
    Public Function ImageSökval(ByVal sokForm As String) As Image
        'Globala sökvalen och deras tilldelade bild
        'SokPerson       "FOTO=jpgSokPerson"
        'Sortering       "FOTO=jpgSortfall"
        'SokVigsel       "FOTO=jpgVigsel"
        'SokFamilj       "FOTO=jpgValjPerson"
        'SokForalder     "FOTO=jpgForald"
        'SokText         "FOTO=jpgText"
        'SokFadder       "FOTO=jpgFadder"
        'SokBild         "FOTO=jpgBild"
        'Tabellnamnet på kategorin:
        'Hemman, Torp   "FOTO=jpgHemman"
        'Soldat,Båtsman "FOTO=jpgSoldat"
        'Yrke           "FOTO=jpgYrke"
        'Sjöman         "FOTO=jpgSeglare"
        'Bonde          "FOTO=jpgBonde"
        'Bruk           "FOTO=jpgBruk"
        'Präst          "FOTO=jpgPrast"
        'Utvandrare     "FOTO=jpgUtvandrare"
        'Invandrare     "FOTO=jpgInvandrare"

        On Error Resume Next
        Dim i As Integer = 0
        Dim temptable As String = ""
        ImageSökval = My.Resources.ResourceAna.jpgSokPerson
        If Left(sokForm, 7) = "SokXTab" Then
            ' Everything after the seventh character is the table number, e.g. "SokXTab4" gives 4.
            i = Mid(sokForm, 8)
            temptable = tbX(i)
            If InStr(1, temptable, "hemman", CompareMethod.Text) > 0 Then ImageSökval = My.Resources.ResourceAna.jpgHemman
            If InStr(1, temptable, "torp", CompareMethod.Text) > 0 Then ImageSökval = My.Resources.ResourceAna.jpgHemman
            If InStr(1, temptable, "soldat", CompareMethod.Text) > 0 Then ImageSökval = My.Resources.ResourceAna.jpgSoldat
            If InStr(1, temptable, "båtsman", CompareMethod.Text) > 0 Then ImageSökval = My.Resources.ResourceAna.jpgSoldat
            If InStr(1, temptable, "yrke", CompareMethod.Text) > 0 Then ImageSökval = My.Resources.ResourceAna.jpgYrke
            If InStr(1, temptable, "sjöman", CompareMethod.Text) > 0 Then ImageSökval = My.Resources.ResourceAna.jpgSeglare
            If InStr(1, temptable, "bonde", CompareMethod.Text) > 0 Then ImageSökval = My.Resources.ResourceAna.jpgBonde
            If InStr(1, temptable, "bruk", CompareMethod.Text) > 0 Then ImageSökval = My.Resources.ResourceAna.jpgBruk
            If InStr(1, temptable, "präst", CompareMethod.Text) > 0 Then ImageSökval = My.Resources.ResourceAna.jpgPrast
            If InStr(1, temptable, "utvandrare", CompareMethod.Text) > 0 Then ImageSökval = My.Resources.ResourceAna.jpgUtvandrare
            If InStr(1, temptable, "emigrant", CompareMethod.Text) > 0 Then ImageSökval = My.Resources.ResourceAna.jpgUtvandrare
            If InStr(1, temptable, "invandrare", CompareMethod.Text) > 0 Then ImageSökval = My.Resources.ResourceAna.jpgInvandrare
            If InStr(1, temptable, "immigrant", CompareMethod.Text) > 0 Then ImageSökval = My.Resources.ResourceAna.jpgInvandrare
        Else
            Select Case sokForm
                Case "Sokning" : ImageSökval = My.Resources.ResourceAna.jpgSokPerson
                Case "Sortering" : ImageSökval = My.Resources.ResourceAna.jpgSortfall
                Case "SokVigsel" : ImageSökval = My.Resources.ResourceAna.jpgVigsel
                Case "SokFamilj" : ImageSökval = My.Resources.ResourceAna.jpgValjPerson
                Case "SokForalder" : ImageSökval = My.Resources.ResourceAna.jpgForald
                Case "SokText" : ImageSökval = My.Resources.ResourceAna.jpgText
                Case "SokFadder" : ImageSökval = My.Resources.ResourceAna.jpgFadder
                Case "SokBild" : ImageSökval = My.Resources.ResourceAna.jpgBild
            End Select
        End If
    End Function


    ''' <summary>
    ''' Switches the maintenance menus on or off. The caption ending in "/Åter" is what OppnaDatabas
    ''' checks to recognise maintenance mode. The normal menus and chart buttons are shown only when
    ''' bool is False. X-table toolbar buttons are toggled only in skarp mode and only for tables
    ''' that exist.
    ''' </summary>
    Public Sub Menyer_Underhåll(ByVal bool As Boolean)
        On Error Resume Next
        'Bool = True öppnar underhållsmenyerna, =false stänger dom
        'Göm eller visa olika menyer
        MDIBranero.undUnderhallMenu.Visible = bool
        If bool = True Then
            MDIBranero.UnderhallMenu.Text = "&Underhåll/Åter"
            MDIBranero.undPackaDatabasMenu.Enabled = True
            MDIBranero.undVerifieraDatabasMenu.Enabled = True
            MDIBranero.undLaggTillTabellMenu.Enabled = True
            MDIBranero.undTaBortTabellMenu.Enabled = skarp
            MDIBranero.undLaggTillFaltMenu.Enabled = skarp
            MDIBranero.undTaBortFaltMenu.Enabled = skarp
            MDIBranero.undGenerellAndringMenu.Enabled = skarp
            MDIBranero.undDatabasinfoMenu.Enabled = True
            MDIBranero.undSeparator5.Visible = VBLäge
            MDIBranero.undRegistreraDatabasMenu.Visible = VBLäge
            MDIBranero.undAnvändareKodMenu.Visible = VBLäge
        Else
            MDIBranero.UnderhallMenu.Text = "&Underhåll"
        End If
        MDIBranero.EditMenu.Visible = CBool(bool = False)
        MDIBranero.InmatningMenu.Visible = CBool(bool = False)
        MDIBranero.DatahantMenu.Visible = CBool(bool = False)
        MDIBranero.SokMenu.Visible = CBool(bool = False)
        MDIBranero.SokvalMenu.Visible = CBool(bool = False)
        MDIBranero.TavlorMenu.Visible = CBool(bool = False)
        MDIBranero.InstallMenu.Visible = CBool(bool = False)

        MDIBranero.GardButton.Enabled = CBool(bool = False)
        MDIBranero.AttlKartaButton.Enabled = CBool(bool = False)
        MDIBranero.AnkartaButton.Enabled = CBool(bool = False)
        MDIBranero.AntavlaButton.Enabled = CBool(bool = False)
        MDIBranero.SolfjaderButton.Enabled = CBool(bool = False)
        MDIBranero.AntabellButton.Enabled = CBool(bool = False)
        MDIBranero.AnsedelButton.Enabled = CBool(bool = False)
        MDIBranero.FamAktButton.Enabled = CBool(bool = False)
        MDIBranero.AttlingarButton.Enabled = CBool(bool = False)
        MDIBranero.StamtavlaButton.Enabled = CBool(bool = False)
        MDIBranero.StamtabellButton.Enabled = CBool(bool = False)
        MDIBranero.FjarilButton.Enabled = CBool(bool = False)
        MDIBranero.KusinButton.Enabled = CBool(bool = False)
        MDIBranero.FodlistButton.Enabled = CBool(bool = False)
        MDIBranero.ViglistButton.Enabled = CBool(bool = False)
        MDIBranero.DodlistButton.Enabled = CBool(bool = False)
        If skarp Then
            Dim h As Integer
            For h = 1 To 9
                If tbX(h) <> "" Then MDIKnapp(h).Enabled = CBool(bool = False)
            Next h
        End If

    End Sub

    ''' <summary>
    ''' Skapar en toolstrip i formen
    ''' </summary>
    Public Function NewToolStripAP(ByVal tForm As Form, ByVal tName As String)
        ' Creates an undocked, non-stretching strip on tForm, sized for the current tSize and
        ' coloured like AktuellPerson, so AktuellPerson must already be the new window when the
        ' main window's strips are made.
        On Error Resume Next
        Dim NewStrip As ToolStrip = New ToolStrip
        tForm.Controls.Add(NewStrip)
        With NewStrip
            .Stretch = False
            .ImageScalingSize = New Size(tSize * 1.3, tSize * 1.3)
            .Dock = DockStyle.None
            .BackColor = AktuellPerson.BackColor
            .Name = tName
        End With
        Return NewStrip
    End Function

    ''' <summary>
    ''' Builds a new main person window from scratch. It reads display fonts and colours, creates
    ''' the seven person labels, the parents' family label, the family, spouse and child rows, the
    ''' three button strips and the bookmark and pointer pictures. It then opens the database in
    ''' OppnaFil, sets the MDI background and shows the window. Menyer_Start runs before OppnaFil
    ''' and Menyer_Oppna after it, so the enabled commands match the tables just read.
    ''' </summary>
    Public Sub AktuellPerson_Ladda(Optional ByVal pnIn As Long = 0)
        On Error Resume Next
        Dim i As Integer
        Dim pn As Long = 0 'Person vars uppgifter lyfts fram
        ' A negative pnIn is ignored and 0 is used.
        If pnIn >= 0 Then pn = pnIn

        ''Skapa Form som behövs
        Dim nyupp As New frmAllman
        With nyupp 'AktuellPerson
            .MdiParent = MDIBranero
            .Text = "Aktuell Person"
            .Name = "AktuellPerson"
            .Tag = "AktuellPerson"
            .BackColor = Color.LightGray
            .Icon = My.Resources.ResourceAna.X
            AktuellPerson = nyupp
        End With

        'Variablar för inställningar
        ledtextFont = Font_Hamta("Program", "ledtext")
        inmatningsFont = Font_Hamta("Program", "inmatning")
        ledtextFontColor = FontColor_Hamta("Program", "ledtext", "")
        inmatningsFontColor = FontColor_Hamta("Program", "inmatning", "")
        If Hamta_Inst("Program", "visning") IsNot Nothing Then
            visning = Hamta_Inst("Program", "visning")
        Else
            visning = visningDefault
        End If
        forslagsFarg = ColorFromName(Hamta_Inst("Program", "Fargforsl"))
        markeringsFarg = ColorFromName(Hamta_Inst("Program", "Fargmark"))

        ' gFargDefault holds fixed defaults, while the working gFarg colours come from
        ' Color_ARGB(0) to Color_ARGB(4).
        gFargDefault(0) = Color.LightCyan
        gFargDefault(1) = Color.Honeydew
        gFargDefault(2) = Color.LightYellow
        gFargDefault(3) = Color.LightGray
        gFargDefault(4) = Color.White
        For i = 0 To 4
            gFarg(i) = Color_ARGB(i)
        Next i

        ''Skapa Labels som behövs
        For i = 0 To 6
            ' The seven person labels come from a collection of their own, so pRuta(i) is label i
            ' of that first collection.
            If i = 0 Then
                Person = New ClsPersonLabel(AktuellPerson)
            Else
                Person.AddNewLabel()
            End If
            pRuta(i) = Person(i)
            pRuta(i).Name = "Person" & i
        Next i
        winSizeAP = Winsize_Hamta("AP")
        winSize = Winsize_Hamta("")

        ' Person is then replaced by a second collection that starts with vRuta(0). Every later
        ' family, spouse and child label is added to it, with Person_Antal restarting at 0.
        Person = New ClsPersonLabel(AktuellPerson)
        vRuta(0) = Person(0)
        vRuta(0).BackColor = gFarg(2)
        vRuta(0).Name = "Familj 0"
        vRuta(0).Tag = ""
        AktuellPerson.ToolTip1.SetToolTip(vRuta(0), "Vigsel Föräldrar")
        Person_Antal = 0

        ' The person labels take the height of a freshly created label so all rows are equal;
        ' child rows later use half of it.
        Dim ppH As Integer
        ppH = vRuta(0).Height
        For i = 0 To 6
            pRuta(i).Height = ppH
            pRuta(i).Font = ledtextFont 'Arial 9 {Font}
            pRuta(i).ForeColor = ledtextFontColor
            pRuta(i).BackColor = gFarg(1)
        Next i
        pRuta(0).BackColor = gFarg(0)

        Dim bmAHöjd As Integer
        bmAHöjd = 16 'Bokmärkets höjd. Den skall ha samma storlek som pilen.

        ' The first strip starts 2 pixels to the right of the 16-pixel column for the bookmark and
        ' pointer. Strip 2 stays hidden until X tables are found, and strip 3 shows only in skarp
        ' mode.
        tStrip_AP1 = NewToolStripAP(AktuellPerson, AktuellPerson.Name & "_ToolStrip1")
        tStrip_AP1.Location = New Point(bmAHöjd + 2, 0)
        tStrip_AP1.Visible = True

        tStrip_AP2 = NewToolStripAP(AktuellPerson, AktuellPerson.Name & "_ToolStrip2")
        tStrip_AP2.Visible = False

        tStrip_AP3 = NewToolStripAP(AktuellPerson, AktuellPerson.Name & "_ToolStrip3")
        tStrip_AP3.Visible = skarp

        'Öppna upp knapprader
        AktPers_LaddaTStrip(AktuellPerson, tStrip_AP1, tStrip_AP3, tBtnAP)
        Menyer_Start()
        ''Ladda vigruta och familjeruta

        For i = 1 To 5
            ' Creation order gives family rows 1 to 5 the indexes 1 to 5 in Person, spouses 6 to
            ' 10 and children 11 to 35; VisaMakarOchBarn adds more rows when needed.
            AktPers_LaddaVig(i, AktuellPerson)
        Next i
        For i = 1 To 5
            AktPers_LaddaMake(i, AktuellPerson)
        Next i
        For i = 1 To 25
            AktPers_LaddaBarn(i, AktuellPerson)
        Next i
        PictureBoxPil = New PictureBox
        PBoxBokMärke = New PictureBox

        ' The pointer arrow and the bookmark button share the 16-pixel column left of the labels;
        ' the arrow starts at the top and the bookmark level with the person label.
        AktuellPerson.Controls.Add(PBoxBokMärke)
        PBoxBokMärke.Image = My.Resources.ResourceAna.jpgbokmärke
        PBoxBokMärke.Height = bmAHöjd
        PBoxBokMärke.Width = bmAHöjd
        PBoxBokMärke.Left = 0
        PBoxBokMärke.Top = pRuta(0).Top
        AddHandler PBoxBokMärke.MouseDown, AddressOf PBoxBokMärke_MouseDown

        AktuellPerson.Controls.Add(PictureBoxPil)
        PictureBoxPil.Image = My.Resources.ResourceAna.jpgPil
        PictureBoxPil.Height = bmAHöjd
        PictureBoxPil.Width = bmAHöjd
        PictureBoxPil.Left = 0
        PictureBoxPil.Top = 0

        ' The bookmark context menu is created once per window load and refilled by BokMärke on
        ' every left click.
        cMenuStripAP = New ContextMenuStrip

        ' Labels are positioned once before OppnaFil, so the first person is drawn into a laid-out
        ' window; AktuellPersonResize repeats the layout at the end.
        AktPers_PositionPersonLabel(AktuellPerson)

        OppnaFil(DBName, pn)
        Dim Filnamn As String = ""
        If DBName <> "" Then
            ' A picture named like the database, with the last three characters replaced by png,
            ' becomes the MDI background: "C:\Data\slakt.ddb" looks for "C:\Data\slakt.png".
            ' Without it, the stored bakgrund setting applies. The layout setting is applied
            ' either way.
            Filnamn = Left(DBName, Len(DBName) - 3) & "png"
        End If
        If Filnamn <> "" AndAlso Dir(Filnamn) <> "" Then
            MDIBranero.BackgroundImage = New Bitmap(Filnamn.Replace("\", "/"), True)
        ElseIf Hamta_Inst("Program", "bakgrund") <> "" Then
            BakgrundTyp(Hamta_Inst("Program", "bakgrund"))
        End If
        BakgrundLayout(Hamta_Inst("Program", "layout"))
        AktuellPerson.Show()

        Form_Oppna(AktuellPerson, 0, 0, AktPersMinVidd, 0)
        Menyer_Oppna()
        AktuellPersonResize(AktuellPerson)
    End Sub

    ''' <summary>
    ''' Snabbknapp ovanför person för visning och hantering av bokmärken
    ''' </summary>
    Private Sub PBoxBokMärke_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        ' Passes the mouse button and the Ctrl state to BokMärke, which chooses between going
        ' back, adding a bookmark and listing bookmarks.
        On Error Resume Next
        BokMärke(e.Button, My.Computer.Keyboard.CtrlKeyDown)
    End Sub

    ''' <summary>
    ''' Creates the buttons in the index order described at tBtnAP. Button names start with the form
    ''' name, so the two windows get distinct names. Buttons 12 and 13 go onto strip 3 and exist
    ''' only in skarp mode, and 12 only for the main window.
    ''' </summary>
    Private Sub AktPers_LaddaTStrip(ByVal f As Form, ByRef tStrip1 As ToolStrip, ByRef tStrip3 As ToolStrip, ByVal tBtn() As ToolStripButton)
        On Error Resume Next
        ''Läs in knappar. Endast de första är synliga i början.
        If skarp Then
            If f Is AktuellPerson Then tBtn(12) = NewToolStripButton(tStrip3, f.Name & "_Klick", My.Resources.ResourceAna.jpgKlick, "Klick'n'Drop", False)
            tBtn(13) = NewToolStripButton(tStrip3, f.Name & "_Copy", My.Resources.ResourceAna.jpgCopy, "Kopia Av Aktuell Person", False)
        End If
        tBtn(0) = NewToolStripButton(tStrip1, f.Name & "_Ny", My.Resources.ResourceAna.jpgNyPerson, "Ny person", False)
        tBtn(1) = NewToolStripButton(tStrip1, f.Name & "_Fader", My.Resources.ResourceAna.jpgFader, "Fader", False)
        tBtn(2) = NewToolStripButton(tStrip1, f.Name & "_Moder", My.Resources.ResourceAna.jpgModer, "Moder", False)
        tBtn(3) = NewToolStripButton(tStrip1, f.Name & "_Make", My.Resources.ResourceAna.jpgNyMake, "Ny make/maka", False)
        tBtn(4) = NewToolStripButton(tStrip1, f.Name & "_Son", My.Resources.ResourceAna.jpgNySon, "Ny son", False)
        tBtn(5) = NewToolStripButton(tStrip1, f.Name & "_Dotter", My.Resources.ResourceAna.jpgNyDotter, "Ny dotter", False)
        tBtn(5).Margin = New Padding(0, 0, 15, 0) 'Avbryter upprepad toolstrip.
        tBtn(6) = NewToolStripButton(tStrip1, f.Name & "_Notis", My.Resources.ResourceAna.jpgNotis, "Notis", False)
        tBtn(7) = NewToolStripButton(tStrip1, f.Name & "_Text", My.Resources.ResourceAna.jpgText, "Text", False)
        tBtn(8) = NewToolStripButton(tStrip1, f.Name & "_Memo", My.Resources.ResourceAna.jpgMemo, "Memo", False)
        tBtn(9) = NewToolStripButton(tStrip1, f.Name & "_Fadder", My.Resources.ResourceAna.jpgFadder, "Faddrar", False)
        tBtn(10) = NewToolStripButton(tStrip1, f.Name & "_Bild", My.Resources.ResourceAna.jpgBild, "Bilder", False)
        tBtn(11) = NewToolStripButton(tStrip1, f.Name & "_Web", My.Resources.ResourceAna.jpgWWW, "Web", False)
    End Sub

    ''' <summary>
    ''' Adds family row ix to the window's collection and arrays. Both branches take the label at
    ''' the counter they just incremented, so no other label may be added to the collection between
    ''' AddNewLabel and that update. The main-window branch also hides the label until
    ''' VisaMakarOchBarn places it.
    ''' </summary>
    Private Sub AktPers_LaddaVig(ByVal ix As Integer, ByVal AktPers As Form)
        On Error Resume Next
        ''Skapa vigrutor hörande till formen
        If AktPers Is AktuellPerson Then
            Person_Antal = Person_Antal + 1
            Person.AddNewLabel()
            ' The array grows only when ix is past its upper bound.
            If UBound(vRuta) < ix Then ReDim Preserve vRuta(ix) 'Lägg till en plats i arrayen av vigsellabels
            vRuta(ix) = Person(Person_Antal)

            vRuta(ix).Name = "Familj" & ix
            vRuta(ix).Visible = False
            AktuellPerson.ToolTip1.SetToolTip(vRuta(ix), "Vigsel" & ix)
        ElseIf AktPers Is AktuellPersonK Then
            Person_AntalK = Person_AntalK + 1
            PersonK.AddNewLabel()
            If UBound(vRutaK) < ix Then ReDim Preserve vRutaK(ix)
            vRutaK(ix) = PersonK(Person_AntalK)
            vRutaK(ix).Name = "Familj" & ix
            AktuellPersonK.ToolTip1.SetToolTip(vRutaK(ix), "Vigsel" & ix)
        End If
    End Sub

    ''' <summary>
    ''' Spouse row labels are coloured like relatives and are otherwise built the same way as the
    ''' family rows in AktPers_LaddaVig.
    ''' </summary>
    Private Sub AktPers_LaddaMake(ByVal ix As Integer, ByVal AktPers As Form)
        On Error Resume Next
        'Labels till samtliga Makor
        If AktPers Is AktuellPerson Then
            Person_Antal = Person_Antal + 1
            Person.AddNewLabel()
            If UBound(mRuta) < ix Then ReDim Preserve mRuta(ix)
            mRuta(ix) = Person(Person_Antal)
            mRuta(ix).BackColor = gFarg(1)
            mRuta(ix).Name = "Make" & ix
            mRuta(ix).Visible = False
            AktuellPerson.ToolTip1.SetToolTip(mRuta(ix), "Make " & ix)
        ElseIf AktPers Is AktuellPersonK Then
            Person_AntalK = Person_AntalK + 1
            PersonK.AddNewLabel()
            If UBound(mRutaK) < ix Then ReDim Preserve mRutaK(ix)
            mRutaK(ix) = PersonK(Person_AntalK)
            mRutaK(ix).BackColor = gFarg(1)
            mRutaK(ix).Name = "Make" & ix
            AktuellPersonK.ToolTip1.SetToolTip(mRutaK(ix), "Make " & ix)
        End If
    End Sub

    ''' <summary>
    ''' Child rows are half the height of the person label, using integer division: 23 gives 11.
    ''' </summary>
    Private Sub AktPers_LaddaBarn(ByVal ix As Integer, ByVal AktPers As Form)
        On Error Resume Next
        If AktPers Is AktuellPerson Then
            Person_Antal = Person_Antal + 1
            Person.AddNewLabel()
            If UBound(bRuta) < ix Then ReDim Preserve bRuta(ix)
            bRuta(ix) = Person(Person_Antal)
            bRuta(ix).Height = pRuta(0).Height \ 2
            bRuta(ix).Name = "Barn" & ix
            bRuta(ix).Visible = False
            AktuellPerson.ToolTip1.SetToolTip(bRuta(ix), "Barn " & ix)
        ElseIf AktPers Is AktuellPersonK Then
            Person_AntalK = Person_AntalK + 1
            PersonK.AddNewLabel()
            If UBound(bRutaK) < ix Then ReDim Preserve bRutaK(ix)
            bRutaK(ix) = PersonK(Person_AntalK)
            bRutaK(ix).Height = pRutaK(0).Height \ 2
            bRutaK(ix).Name = "Barn" & ix
            AktuellPersonK.ToolTip1.SetToolTip(bRutaK(ix), "Barn " & ix)
        End If
    End Sub

    ''Ladda AktuellPersonK efter val, oavsett om AktuellPersonK redan finns
    Public Sub AktuellPersonK_Ladda(ByVal Musknapp As MouseButtons)
        ' Toggles or rebuilds the copy window. If it is open and shows the same person as the main
        ' window, a right click closes it and a left click focuses it. In every other case any
        ' open copy is closed and a new one is built with its own labels and strips. The new copy
        ' sits to the right of the main window, as wide as the main window minus the first strip's
        ' offset.
        On Error Resume Next
        Dim i As Integer = 0
        ''Stäng aktuellpersonK eller ge den fokus om den redan visar samma person
        If IsFormOpen(AktuellPersonK) Then
            If CLng(pRuta(0).Tag) = CLng(pRutaK(0).Tag) Then
                If Musknapp = MouseButtons.Right Then
                    AktuellPersonK.Close()
                    Exit Sub
                ElseIf Musknapp = MouseButtons.Left Then
                    AktuellPersonK.Focus()
                    Exit Sub
                End If
            End If
        End If
        If IsFormOpen(AktuellPersonK) Then AktuellPersonK.Close()
        Dim nyupp As New frmAllman
        ''Skapa Form som behövs
        With nyupp 'AktuellPerson
            .MdiParent = MDIBranero
            .Text = "Aktuell Person Kopia"
            .Name = "AktuellPersonKopia"
            .Tag = "AktuellPersonKopia"
            .BackColor = Color.LightGray
            .Icon = My.Resources.ResourceAna.X
            AktuellPersonK = nyupp
        End With

        'Skapa Labels som behövs
        For i = 0 To 6
            If i = 0 Then
                ' PersonK holds the person labels only until it is made anew for the family
                ' labels below; the global Person stays with the main window's labels.
                PersonK = New ClsPersonLabel(AktuellPersonK)
            Else
                PersonK.AddNewLabel()
            End If
            pRutaK(i) = PersonK(i)
            pRutaK(i).Name = "Person" & i
        Next i

        PersonK = New ClsPersonLabel(AktuellPersonK)
        vRutaK(0) = PersonK(0)
        vRutaK(0).BorderStyle = BorderStyle.Fixed3D
        vRutaK(0).BackColor = Color.LightYellow
        vRutaK(0).Name = "Familj 0"
        Person_AntalK = 0
        Dim ppH As Integer
        ' Row height comes from the main window's vRuta(0), so the main window must have been
        ' built first.
        ppH = vRuta(0).Height
        For i = 0 To 6
            pRutaK(i).Height = ppH
            pRutaK(i).Font = ledtextFont 'Arial 9 {Font}
            pRutaK(i).ForeColor = ledtextFontColor
            pRutaK(i).BackColor = gFarg(1)
        Next i
        pRutaK(0).BackColor = gFarg(0)

        tStrip_APK1 = NewToolStripAP(AktuellPersonK, AktuellPersonK.Name & "_ToolStrip1")
        tStrip_APK2 = NewToolStripAP(AktuellPersonK, AktuellPersonK.Name & "_ToolStrip2")
        tStrip_APK3 = NewToolStripAP(AktuellPersonK, AktuellPersonK.Name & "_ToolStrip3")

        'Öppna upp knapprader
        AktPers_LaddaTStrip(AktuellPersonK, tStrip_APK1, tStrip_APK3, tBtnAPK)
        tStrip_APK1.Visible = True
        tStrip_APK2.Visible = False
        tStrip_APK3.Visible = True

        ''Ladda vigruta och familjeruta

        For i = 1 To 5
            AktPers_LaddaVig(i, AktuellPersonK)
        Next i
        For i = 1 To 5
            AktPers_LaddaMake(i, AktuellPersonK)
        Next i
        For i = 1 To 25
            AktPers_LaddaBarn(i, AktuellPersonK)
        Next i
        AktuellPerson_XKnappar(AktuellPersonK)
        AktPersK_PositionButtonK()
        AktPersK_PositionPersonLabelK(AktuellPersonK)
        Dim kLeft As Integer = AktuellPerson.Left + AktuellPerson.Width
        Dim kTop As Integer = 0
        Dim kWidth As Integer = AktuellPerson.Width - tStrip_AP1.Left
        Dim kHeight As Integer = 0
        AktuellPersonK.Show()
        Form_Oppna(AktuellPersonK, kLeft, kTop, kWidth, kHeight)
        AktuellPersonResizeK(AktuellPersonK) 'minHöjden är inte rätt vid öppning iom att den nu tar med övre fönsterraden
    End Sub

    ''Lägg till formens egna X-knappar. Som inte utgörs av toolstripknapparna. Läggs till undermenyerna
    Public Sub AktuellPerson_XKnappar(ByVal f As Form)
        ' For every defined X table, adds an image button to strip 2 of the given window and
        ' stores it in Knapp or KnappK. The icon comes from the first keyword found in the table
        ' name, case-insensitively, in the order of the ElseIf chain. A name with no keyword shows
        ' its third character in 16-point bold; for example, a name "abKyrka" shows "K".
        On Error Resume Next
        Dim i As Integer
        For i = 1 To 9
            If tbX(i) <> "" Then
                Dim xb As New ToolStripButton
                If f Is AktuellPerson Then
                    tStrip_AP2.Items.Add(xb)
                    Knapp(i) = xb
                ElseIf f Is AktuellPersonK Then
                    tStrip_APK2.Items.Add(xb)
                    KnappK(i) = xb
                End If

                xb.DisplayStyle = ToolStripItemDisplayStyle.Image
                xb.Name = "XKnapp" & i
                ' The MouseDown handler finds the owning window through the strip's parent, so one
                ' handler serves both windows.
                AddHandler xb.MouseDown, AddressOf XApKnapp_MouseDown

                If InStr(1, tbX(i), "Hemman", CompareMethod.Text) > 0 Then 'Sync ändring 20100910
                    xb.Image = My.Resources.ResourceAna.jpgHemman
                ElseIf InStr(1, tbX(i), "Torp", CompareMethod.Text) > 0 Then
                    xb.Image = My.Resources.ResourceAna.jpgTorp
                ElseIf InStr(1, tbX(i), "Soldat", CompareMethod.Text) > 0 Then
                    xb.Image = My.Resources.ResourceAna.jpgSoldat
                ElseIf InStr(1, tbX(i), "Präst", CompareMethod.Text) > 0 Then
                    xb.Image = My.Resources.ResourceAna.jpgPrast
                ElseIf InStr(1, tbX(i), "Bruk", CompareMethod.Text) > 0 Or InStr(1, tbX(i), "Fabrik", CompareMethod.Text) > 0 Or InStr(1, tbX(i), "Arbetsplats", CompareMethod.Text) > 0 Then
                    xb.Image = My.Resources.ResourceAna.jpgBruk
                ElseIf InStr(1, tbX(i), "Utvandr", CompareMethod.Text) > 0 Or InStr(1, tbX(i), "Emigr", CompareMethod.Text) > 0 Then
                    xb.Image = My.Resources.ResourceAna.jpgUtvandrare
                ElseIf InStr(1, tbX(i), "Invandr", CompareMethod.Text) > 0 Or InStr(1, tbX(i), "Immigr", CompareMethod.Text) > 0 Then
                    xb.Image = My.Resources.ResourceAna.jpgInvandrare
                ElseIf InStr(1, tbX(i), "Yrke", CompareMethod.Text) > 0 Then
                    xb.Image = My.Resources.ResourceAna.jpgYrke
                ElseIf InStr(1, tbX(i), "Bonde", CompareMethod.Text) > 0 Or InStr(1, tbX(i), "Bönder", CompareMethod.Text) > 0 Then
                    xb.Image = My.Resources.ResourceAna.jpgBonde
                ElseIf InStr(1, tbX(i), "Sjöman", CompareMethod.Text) > 0 Or InStr(1, tbX(i), "Sjömän", CompareMethod.Text) > 0 Then
                    xb.Image = My.Resources.ResourceAna.jpgSeglare
                ElseIf InStr(1, tbX(i), "Adress", CompareMethod.Text) > 0 Then
                    xb.Image = My.Resources.ResourceAna.jpgAdress
                ElseIf InStr(1, tbX(i), "Telefon", CompareMethod.Text) > 0 Then
                    xb.Image = My.Resources.ResourceAna.jpgTelefon
                Else
                    xb.Image = Nothing
                    xb.DisplayStyle = ToolStripItemDisplayStyle.Text
                    ' The font name is taken from Knapp(i), the main window's button for this
                    ' slot; for the main window that is this new button, which was stored above.
                    xb.Font = New Font(Knapp(i).Font.Name, 16, FontStyle.Bold)
                    xb.Text = Mid(tbX(i), 3, 1)
                End If
                xb.Visible = True
                xb.ToolTipText = tbX(i)
            End If
        Next
    End Sub

    ''Familjeakt för vald familj
    Private Sub FamAktMenu_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' The number is the last character of the item name set by Menyer_Vigsel, e.g. "Famakt3"
        ' gives 3, and it is passed to Tavla_Starta as its third argument.
        On Error Resume Next
        Dim temp1 As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        Dim iNr As Integer = Microsoft.VisualBasic.Right(temp1.Name, 1)
        Tavla_Starta("Familjeakt", MouseButtons.Left, iNr, 0)
    End Sub
    ''Anropa installningsmenyn vid högerklick på tavelmenyn
    Private Sub FamAktMenu_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        ' Only the right button opens the settings for this chart; left clicks are handled by the
        ' Click event.
        On Error Resume Next
        If e.Button = MouseButtons.Right Then Installningar_Tavla_Ladda("Familjeakt", e.Button, "")
    End Sub

    Private Sub FjarilMenu_Click(ByVal sender As Object, ByVal e As EventArgs)
        On Error Resume Next
        Dim temp1 As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        Dim iNr As Integer = Microsoft.VisualBasic.Right(temp1.Name, 1)
        Tavla_Starta("Fjärilstavla", MouseButtons.Left, iNr, 0)
    End Sub
    ''Anropa installningsmenyn vid högerklick på tavelmenyn
    Private Sub FjarilMenu_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        ' Right click opens the Fjärilstavla settings, matching FamAktMenu_MouseDown.
        On Error Resume Next
        If e.Button = MouseButtons.Right Then Installningar_Tavla_Ladda("Fjärilstavla", e.Button, "")
    End Sub
    ''' <summary>
    ''' Passes the item text, its number and the left button to Vigsel_VigselMenu; VigMenu_MouseDown
    ''' does the same for the right button, so one routine serves both.
    ''' </summary>
    Private Sub VigMenu_Click(ByVal sender As Object, ByVal e As EventArgs)
        On Error Resume Next
        Dim temp1 As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        Dim iNr As Integer = Microsoft.VisualBasic.Right(temp1.Name, 1)

        Vigsel_VigselMenu(temp1.Text, iNr, MouseButtons.Left)
    End Sub

    Private Sub VigMenu_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        On Error Resume Next
        If e.Button <> MouseButtons.Right Then Exit Sub
        Dim temp1 As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        Dim iNr As Integer = Microsoft.VisualBasic.Right(temp1.Name, 1)

        Vigsel_VigselMenu(temp1.Text, iNr, MouseButtons.Right)
    End Sub

    ''Ladda userdefinierad tabell
    Private Sub XApKnapp_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        ' Finds the window through the button's strip and that strip's parent, so the same handler
        ' works for buttons in AktuellPerson and AktuellPersonK; the digit at the end of the
        ' button name is the X-table number.
        On Error Resume Next
        Dim temp1 As ToolStripButton = CType(sender, ToolStripButton)
        'aktuell toolstrip
        Dim aktTool As ToolStrip = temp1.GetCurrentParent
        Dim aktPerson As Form = aktTool.Parent
        'iNr=formens knappnr
        Dim iNr As Integer = Microsoft.VisualBasic.Right(temp1.Name, 1)
        Ladda_XTabell_Prep(aktPerson, iNr, e.Button)
    End Sub
    ''X-knapp motsvarande menyraden. Startar tavla
    Private Sub XKnapp_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Main-toolbar X button: starts the chart named after table tbX(n); right clicks are
        ' handled in XKnapp_MouseDown, which opens the chart settings.
        On Error Resume Next
        Dim temp1 As ToolStripButton = CType(sender, ToolStripButton)
        'iNr=formens knappnr
        Dim iNr As Integer = Microsoft.VisualBasic.Right(temp1.Name, 1)
        Tavla_Starta(tbX(iNr), MouseButtons.Left, 0, 0)
    End Sub
    Private Sub XKnapp_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        On Error Resume Next
        Dim temp1 As ToolStripButton = CType(sender, ToolStripButton)
        'iNr=formens knappnr
        Dim iNr As Integer = Microsoft.VisualBasic.Right(temp1.Name, 1)
        If e.Button = MouseButtons.Right Then Installningar_Tavla_Ladda(tbX(iNr), e.Button, "")
    End Sub

    Private Sub XInmat_Click(ByVal sender As Object, ByVal e As EventArgs)
        On Error Resume Next
        Dim temp1 As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        Dim iNr As Integer = Microsoft.VisualBasic.Right(temp1.Name, 1)
        ' 1048576 is the value of MouseButtons.Left, so this acts like a left click on the window
        ' held in AktPers.
        Ladda_XTabell_Prep(AktPers, iNr, 1048576)
    End Sub
    Private Sub XSok_Click(ByVal sender As Object, ByVal e As EventArgs)
        On Error Resume Next
        Dim temp1 As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        Dim iNr As Integer = Microsoft.VisualBasic.Right(temp1.Name, 1)
        ' Each number opens the search form instance that belongs to that X table.
        Select Case iNr
            Case 1 : Ladda_SokXtabell(1, SokXtab1, MouseButtons.Left, "")
            Case 2 : Ladda_SokXtabell(2, SokXtab2, MouseButtons.Left, "")
            Case 3 : Ladda_SokXtabell(3, SokXtab3, MouseButtons.Left, "")
            Case 4 : Ladda_SokXtabell(4, SokXtab4, MouseButtons.Left, "")
            Case 5 : Ladda_SokXtabell(5, SokXtab5, MouseButtons.Left, "")
            Case 6 : Ladda_SokXtabell(6, SokXtab6, MouseButtons.Left, "")
            Case 7 : Ladda_SokXtabell(7, SokXtab7, MouseButtons.Left, "")
            Case 8 : Ladda_SokXtabell(8, SokXtab8, MouseButtons.Left, "")
            Case 9 : Ladda_SokXtabell(9, SokXtab9, MouseButtons.Left, "")
        End Select

    End Sub
    Private Sub XTavlor_Click(ByVal sender As Object, ByVal e As EventArgs)
        On Error Resume Next
        Dim temp1 As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        Dim iNr As Integer = Microsoft.VisualBasic.Right(temp1.Name, 1)
        Tavla_Starta(tbX(iNr), MouseButtons.Left, 0, 0)
    End Sub
    Private Sub XTavlor_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        On Error Resume Next
        Dim temp1 As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        'iNr=formens knappnr
        Dim iNr As Integer = Microsoft.VisualBasic.Right(temp1.Name, 1)
        If e.Button = MouseButtons.Right Then Installningar_Tavla_Ladda(tbX(iNr), e.Button, "")
    End Sub

    Private Sub XInst_Click(ByVal sender As Object, ByVal e As EventArgs)
        On Error Resume Next
        Dim temp1 As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        Dim iNr As Integer = Microsoft.VisualBasic.Right(temp1.Name, 1)

        Installningar_Tavla_Ladda(tbX(iNr), MouseButtons.Left, "")
    End Sub
    Private Sub XInst_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        On Error Resume Next
        Dim temp1 As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        'iNr=formens knappnr
        Dim iNr As Integer = Microsoft.VisualBasic.Right(temp1.Name, 1)
        If e.Button = MouseButtons.Right Then Installningar_Tavla_Ladda(tbX(iNr), e.Button, "")
    End Sub

    ''' <summary>
    ''' In light mode this only hides strip 2. In skarp mode it first creates the window's X
    ''' buttons, because their images are reused here. Then, for each defined table, it adds a
    ''' main-toolbar button (tables 1 to 3 only) and entries in the Inmatning, Sök, Tavlor and
    ''' Inställningar menus. The separator is always added and is shown only when a table exists;
    ''' Menyer_X_LaddaAv removes all of these items again.
    ''' </summary>
    Public Sub Xtabeller_Ladda()
        On Error Resume Next
        If Not skarp Then
            tStrip_AP2.Visible = False
            Exit Sub
        ElseIf skarp Then
            AktuellPerson_XKnappar(AktuellPerson)
            'Ladda denna form med de egna XForm
            Dim i As Integer
            Dim bild As Image
            Dim toggle As String
            Dim toggle2 As Boolean = False

            For i = 1 To 9
                If tbX(i) <> "" Then
                    bild = Knapp(i).Image
                    If i < 4 Then 'Skapa MDIA toolstripknapp
                        Dim xb As New ToolStripButton
                        MDIBranero.ToolStrip.Items.Add(xb)
                        AddHandler xb.Click, AddressOf XKnapp_Click
                        AddHandler xb.MouseDown, AddressOf XKnapp_MouseDown
                        MDIKnapp(i) = xb
                        MDIKnapp(i).Name = "XMDIKnapp" & i
                        ' A table without an icon gets the same text fallback as its person-window
                        ' button.
                        If bild Is Nothing Then
                            MDIKnapp(i).DisplayStyle = ToolStripItemDisplayStyle.Text
                            MDIKnapp(i).Font = New Font(Knapp(i).Font.Name, 16, FontStyle.Bold)
                            MDIKnapp(i).Text = Mid(tbX(i), 3, 1)
                        Else
                            MDIKnapp(i).DisplayStyle = ToolStripItemDisplayStyle.Image
                            MDIKnapp(i).Image = bild
                        End If
                        MDIKnapp(i).ToolTipText = tbX(i)
                        MDIKnapp(i).Visible = True
                    End If

                    toggle = "&" & tbX(i)
                    ' Menu entries fall back to the generic jpgX image, while toolbar buttons show
                    ' text instead.
                    If bild Is Nothing Then bild = My.Resources.ResourceAna.jpgX
                    'Skapa menyraden och X-knapptexten i Inmatning-menyn 
                    Dim tempXInmat As New ToolStripMenuItem
                    MDIBranero.InmatningMenu.DropDownItems.Add(tempXInmat)
                    tempXInmat.Name = "Xinmat" & i
                    AddHandler tempXInmat.Click, AddressOf XInmat_Click
                    XInmat(i) = tempXInmat
                    XInmat(i).Text = toggle
                    XInmat(i).Image = bild

                    'Skapa menyraden och X-knapptexten i Sök-menyn
                    Dim tempXSok As New ToolStripMenuItem
                    MDIBranero.SokMenu.DropDownItems.Add(tempXSok)
                    tempXSok.Name = "Xsok" & i
                    AddHandler tempXSok.Click, AddressOf XSok_Click
                    XSok(i) = tempXSok
                    XSok(i).Text = toggle
                    XSok(i).Image = bild

                    'Skapa menyraden och X-knapptexten i Tavelmeny (enbart innehåll)
                    Dim tempXTavlor As New ToolStripMenuItem
                    MDIBranero.TavlorMenu.DropDownItems.Add(tempXTavlor)
                    tempXTavlor.Name = "Xtavlor" & i
                    AddHandler tempXTavlor.Click, AddressOf XTavlor_Click
                    AddHandler tempXTavlor.MouseDown, AddressOf XTavlor_MouseDown
                    XTavlor(i) = tempXTavlor
                    XTavlor(i).Text = toggle
                    XTavlor(i).Image = bild

                    'Skapa menyraden och X-knapptexten i Inställningsmenyn
                    Dim tempXInst As New ToolStripMenuItem
                    MDIBranero.InstallMenu.DropDownItems.Add(tempXInst)
                    tempXInst.Name = "Xinst" & i
                    AddHandler tempXInst.Click, AddressOf XInst_Click
                    AddHandler tempXInst.MouseDown, AddressOf XInst_MouseDown
                    XInst(i) = tempXInst
                    XInst(i).Text = toggle
                    XInst(i).Image = bild

                    toggle2 = True
                    XInmat(i).Visible = True
                    XSok(i).Visible = True
                    XTavlor(i).Visible = True
                    XInst(i).Visible = True
                End If
            Next

            Dim tempSeparator As New ToolStripSeparator
            MDIBranero.ToolStrip.Items.Add(tempSeparator)
            XSep = tempSeparator
            XSep.Visible = toggle2
            MDIBranero.InmatXTabSeparator.Visible = toggle2
            MDIBranero.SokXTabSeparator.Visible = toggle2
            MDIBranero.TavXTabSeparator.Visible = toggle2
            MDIBranero.TavInstXTabSeparator.Visible = toggle2
        End If
    End Sub

    ''' <summary>
    ''' Handles a click on any person-window label, and the first matching case wins: an open
    ''' Relation window, then Ctrl to start drag and drop, then Alt for foster navigation or export
    ''' copying, then family labels to open the marriage. Otherwise a left click moves to the person
    ''' and a right click opens input. Nothing happens while no database is open.
    ''' </summary>
    Public Sub PersonMouseDown(ByVal pLabel As Label, ByVal MusKnapp As MouseButtons, Optional ByVal f As Form = Nothing)
        On Error Resume Next
        If DBName = "" Then Exit Sub
        anropare = pLabel.Parent
        Dim p_nr As Long = 0
        Dim f_nr As Long = 0
        Dim KeysDown As Boolean = My.Computer.Keyboard.CtrlKeyDown

        ' The label name decides how the Tag is read: Person, Make and Barn labels carry a person
        ' number and Familj labels a family number; an empty tag leaves both at 0.
        If pLabel.Tag IsNot Nothing And pLabel.Tag IsNot "" Then
            If Left(pLabel.Name, 6) = "Person" Or Left(pLabel.Name, 4) = "Make" Or Left(pLabel.Name, 4) = "Barn" Then p_nr = CLng(pLabel.Tag)
            If Left(pLabel.Name, 6) = "Familj" Then f_nr = CLng(pLabel.Tag)
        End If

        If IsFormOpen(Relation) Then
            Relation_Visa(pLabel, p_nr, f_nr, MusKnapp)

        ElseIf KeysDown = True Then 'Ctrl
            'Drag and Drop. source in label
            dragLabel = pLabel
            dragMusKnapp = MusKnapp
            pLabel.DoDragDrop(pLabel.Tag.ToString, DragDropEffects.Move)

        ElseIf My.Computer.Keyboard.AltKeyDown = True Then 'Alt+klick
            ' Alt on a foster-coloured child or main person label: a negative number, which the
            ' display routines use for foster entries, shows that person by the positive number in
            ' the same window; a positive number opens FosterFamilj for it.
            If fosterbarn And pLabel.BackColor = fosterbarnFarg And Left(pLabel.Name, 6) <> "Familj" Then
                If Left(pLabel.Name, 4) = "Barn" Or Left(pLabel.Name, 7) = "Person0" Then
                    If p_nr < 0 Then
                        If anropare Is AktuellPerson Then
                            VisaNyPerson(AktuellPerson, -p_nr)
                        ElseIf anropare Is AktuellPersonK Then
                            VisaNyPerson(AktuellPersonK, -p_nr)
                        End If
                    Else
                        FosterFamilj(System.Math.Abs(p_nr), pLabel.Parent) 'Skickar anropande form
                    End If
                End If
            ElseIf Left(pLabel.Name, 6) = "Familj" Then
                Export_Kopiering_Familj(f_nr)
            Else
                Export_Kopiering(p_nr)
            End If
        ElseIf Left(pLabel.Name, 6) = "Familj" Then
            ' Finds the clicked label's index among the family labels of window f. f must be
            ' passed for family labels; otherwise nr stays 0.
            Dim nr As Integer = 0
            If f Is AktuellPerson Then
                Do Until vRuta(nr) Is pLabel
                    nr = nr + 1
                Loop
            ElseIf f Is AktuellPersonK Then
                Do Until vRutaK(nr) Is pLabel
                    nr = nr + 1
                Loop
            End If
            If f_nr > 0 Then Vigsel_Visa(f_nr, nr, MusKnapp)
        Else
            If MusKnapp = MouseButtons.Left Then
                If p_nr <> 0 Then
                    If anropare Is AktuellPerson Then
                        VisaNyPerson(AktuellPerson, p_nr)
                    ElseIf anropare Is AktuellPersonK Then
                        VisaNyPerson(AktuellPersonK, p_nr)
                    End If
                End If
            ElseIf MusKnapp = MouseButtons.Right Then
                Inmatning_Visa(pLabel, MusKnapp)
            End If
        End If
    End Sub

    ''#Parametern Stang sätts till False om det inte önskas att Form-reset sker
    ''Default=True 
    Public Sub VisaNyPerson(ByVal AktPers As Form, ByVal pn As Long, Optional ByVal Stang As Boolean = True)
        ' Stores the currently shown person in last_pn, optionally closes open forms and resets
        ' the pointer. If the requested number is 0 or not in the person table, it searches for a
        ' replacement, then calls VisaPerson over one shared connection.
        On Error Resume Next
        'Mellanlagra last_pn
        If CStr(pRuta(0).Tag) <> "" Then last_pn = pRuta(0).Tag Else last_pn = 0

        If Stang Then StangOppnaFormer()

        If AktPers Is AktuellPerson Then
            If PictureBoxPil.Top <> PilPos0 Then PekareFlytta(0, PilPos0)
        End If
        Dim cn As New Data.OleDb.OleDbConnection(ConnString(""))
        cn.Open()
        '' Kontrollera om person-nr finns (Det kan vara 0==frånvarande)
        Dim PersFinns As Boolean = CBool(pn <> 0 And FinnsITabell(tb(1), pf(0), Math.Abs(pn), cn))
        ' Existence is checked for the absolute value, because a negative number stands for a
        ' foster entry of the same person.
        If PersFinns = False Then
            Dim MaxNr As Long = MaxNrITabell(tb(1), pf(0), cn)
            Dim pn2 As Long
            Dim pn3 As Long
            ' The search widens by one in both directions each round, trying above before below:
            ' from 10 it tries 11, 9, 12, 8 and so on. It stops at the first accepted number, or
            ' when the upper value passes MaxNr and the lower goes below 0; if nothing is
            ' accepted, pn stays 0. An empty table (MaxNr 0) leaves pn as requested.
            If MaxNr > 0 Then  'Sök närmaste befintliga person uppåt och nedåt
                pn2 = pn
                pn3 = pn
                pn = 0
                Do
                    pn2 = pn2 + 1
                    If pn2 <= MaxNr Then

                        If FinnsITabell_StörreMindre(tb(1), pf(0), pn2, ">", cn) Then
                            pn = pn2
                            Exit Do
                        End If
                    End If
                    pn3 = pn3 - 1
                    If pn3 > 0 Then
                        If FinnsITabell_StörreMindre(tb(1), pf(0), pn3, "<", cn) Then
                            pn = pn3
                            Exit Do
                        End If
                    End If
                Loop Until pn2 > MaxNr And pn3 < 0
            End If
        End If
        VisaPerson(AktPers, pn, cn)
        cn.Close()
    End Sub

    ''' <summary>
    ''' Same as the last part of VisaNyPerson, without the existence check or pointer reset, for the
    ''' window in AktPers; it opens and closes its own connection.
    ''' </summary>
    Public Sub VisaPerson_Utan_cn(ByVal pn As Long)
        On Error Resume Next
        Dim cn As New Data.OleDb.OleDbConnection(ConnString(""))
        cn.Open()
        VisaPerson(AktPers, pn, cn)
        cn.Close()
    End Sub

    ''' <summary>
    ''' Fills Pers(0) to Pers(6) with the chosen window's person labels and Pers(7) with its
    ''' parents' family label. The caller's array receives these because a ByVal array still shares
    ''' its elements. It then clears their text and tags, restores their default colours, and hides
    ''' and clears every family, spouse and child row while zeroing the child counts.
    ''' </summary>
    Private Sub VisaPersonNollställ(ByVal AktPers As Form, ByVal Pers() As Label)
        On Error Resume Next
        Dim i As Integer = 0
        If AktPers Is AktuellPerson Then
            For i = 0 To 6
                Pers(i) = pRuta(i)
            Next
            Pers(7) = vRuta(0)
        ElseIf AktPers Is AktuellPersonK Then
            For i = 0 To 6
                Pers(i) = pRutaK(i)
            Next
            Pers(7) = vRutaK(0)
        End If

        For i = 0 To 7
            Pers(i).Text = ""
            Pers(i).Tag = ""
        Next i

        Pers(0).BackColor = gFarg(0)
        For i = 1 To 6
            Pers(i).BackColor = gFarg(1)
        Next i

        If AktPers Is AktuellPerson Then
            'Göm familjer ut denna person och övriga familjer
            For i = 0 To antalFamiljer - 1
                antalBarn(i) = 0
            Next i
            antalFamiljer = 0
            For i = 1 To UBound(vRuta)
                vRuta(i).Visible = False
                vRuta(i).Tag = ""
                vRuta(i).Text = ""
                mRuta(i).Visible = False
                mRuta(i).Tag = ""
                mRuta(i).Text = ""
            Next i
            For i = 1 To UBound(bRuta)
                bRuta(i).Visible = False
                bRuta(i).Tag = ""
                bRuta(i).Text = ""
            Next i
        ElseIf AktPers Is AktuellPersonK Then
            For i = 0 To antalFamiljerK - 1
                antalBarnK(i) = 0
            Next i
            antalFamiljerK = 0
            For i = 1 To UBound(vRutaK)
                vRutaK(i).Visible = False
                vRutaK(i).Tag = ""
                vRutaK(i).Text = ""
                mRutaK(i).Visible = False
                mRutaK(i).Tag = ""
                mRutaK(i).Text = ""
            Next i
            For i = 1 To UBound(bRutaK)
                bRutaK(i).Visible = False
                bRutaK(i).Tag = ""
                bRutaK(i).Text = ""
            Next i
        End If
    End Sub

    ''' <summary>
    ''' Redraws a window for person pn in a fixed order: clear, then parents and grandparents with
    ''' the signed number (a negative number adds the foster text), then spouses, children and
    ''' button highlights with the positive number.
    ''' </summary>
    Public Sub VisaPerson(ByVal AktPers As Form, ByVal pn As Long, ByVal cn As Data.OleDb.OleDbConnection)
        On Error Resume Next
        ''Skriv ut person, far,mor till und.men familj
        Dim varav(7) As Label
        VisaPersonNollställ(AktPers, varav)

        VisaForaldrar(AktPers, pn, varav, cn)

        If pn < 0 Then pn = Math.Abs(pn)

        If AktPers Is AktuellPerson Then
            VisaMakarOchBarn(AktuellPerson, pn, cn)
        ElseIf AktPers Is AktuellPersonK Then
            VisaMakarOchBarnK(AktuellPersonK, pn, cn)
        End If
        SkaKnapparnaVisaGult(AktPers, pn, cn)

    End Sub

    ''' <summary>
    ''' Colours each data button with gFarg(2) when its table has rows for pn. Otherwise it uses the
    ''' colour of button 0, which is never highlighted. The copy window's buttons are targeted only
    ''' when the copy is open and is the window being drawn. Notis and Text are checked in both
    ''' editions; web, pictures, memo, faddrar and X tables only in skarp mode.
    ''' </summary>
    Public Sub SkaKnapparnaVisaGult(ByVal AktPers As Form, ByVal pn As Long, ByVal cn As Data.OleDb.OleDbConnection)
        On Error Resume Next
        Dim SameColor As Color
        Dim TotalColor As Color
        Dim DefaultColor As Color
        Dim i As Integer = 0
        Dim XTab() As String = {""}
        Dim XTab_radnr() As Integer = {0}
        Dim XTab_namn() As String = {""}
        Dim AktuellPersonPåskärmen As Boolean = True
        Dim temp_nyckel() As String = {"x"}
        If IsFormOpen(AktuellPersonK) Then
            If AktPers Is AktuellPersonK Then
                AktuellPersonPåskärmen = False
            End If
        End If

        DefaultColor = tBtnAP(0).BackColor
        SameColor = gFarg(2)

        'Notis
        If tb(3) <> "" Then
            If FinnsITabell(tb(3), pf(0), pn, cn) Then TotalColor = SameColor Else TotalColor = DefaultColor
            If AktuellPersonPåskärmen Then
                tBtnAP(6).BackColor = TotalColor
            Else
                tBtnAPK(6).BackColor = TotalColor
            End If
        End If

        'Text
        If tb(4) <> "" Then
            If FinnsITabell(tb(4), pf(0), pn, cn) Then TotalColor = SameColor Else TotalColor = DefaultColor
            If AktuellPersonPåskärmen Then
                tBtnAP(7).BackColor = TotalColor
            Else
                tBtnAPK(7).BackColor = TotalColor
            End If
        End If
        If skarp Then
            'Web
            If tb(16) <> "" Then
                If Antal_Bilder(pn, tb(16)) > 0 And skarp Then TotalColor = SameColor Else TotalColor = DefaultColor
                If AktuellPersonPåskärmen Then
                    tBtnAP(11).BackColor = TotalColor
                Else
                    tBtnAPK(11).BackColor = TotalColor
                End If
            End If

            'Bild
            If tb(9) <> "" Then
                If Antal_Bilder(pn, tb(9)) > 0 And skarp Then TotalColor = SameColor Else TotalColor = DefaultColor
                If AktuellPersonPåskärmen Then
                    tBtnAP(10).BackColor = TotalColor
                Else
                    tBtnAPK(10).BackColor = TotalColor
                End If
            End If

            'Memo
            If tb(11) <> "" Then
                ' The memo and faddrar tables are looked up by the key column name that
                ' FältnamnTabell stores in temp_nyckel(0).
                FältnamnTabell(DBName, tb(11), temp_nyckel, cn)
                If FinnsITabell(tb(11), temp_nyckel(0), pn, cn) Then TotalColor = SameColor Else TotalColor = DefaultColor
                If AktuellPersonPåskärmen Then
                    tBtnAP(8).BackColor = TotalColor
                Else
                    tBtnAPK(8).BackColor = TotalColor
                End If
            End If

            'Fadderbarn
            If tb(14) <> "" Then
                FältnamnTabell(DBName, tb(14), temp_nyckel, cn)
                If FinnsITabell(tb(14), temp_nyckel(0), pn, cn) Then TotalColor = SameColor Else TotalColor = DefaultColor
                If AktuellPersonPåskärmen Then
                    tBtnAP(9).BackColor = TotalColor
                Else
                    tBtnAPK(9).BackColor = TotalColor
                End If
            End If

            'Genomsök tabellinnehåll för gult
            For i = 1 To 9
                If tbX(i) <> "" Then
                    If XTabell_Data_Antal(tbX(i), pn, cn) > 0 Then TotalColor = SameColor Else TotalColor = DefaultColor
                    If AktuellPersonPåskärmen Then
                        Knapp(i).BackColor = TotalColor
                    Else
                        KnappK(i).BackColor = TotalColor
                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Fills Pers(0) with the person, Pers(1) and Pers(2) with the parents from FamNrFarMor, and
    ''' Pers(7) with the parents' family. Pers(3) to Pers(6) get the father's parents and then the
    ''' mother's parents; grandparents whose own parents are known are drawn in markeringsFarg. It
    ''' also stores pn as the StartUp setting. Nothing is filled for pn 0 or when no database is
    ''' open.
    ''' </summary>
    Private Sub VisaForaldrar(ByVal AktPers As Form, ByVal pn As Long, ByVal Pers() As Label, ByVal cn As Data.OleDb.OleDbConnection)
        On Error Resume Next
        Dim i As Integer = 0
        Dim Familj As Long = 0
        Dim Far As Long = 0
        Dim Mor As Long = 0
        Dim FarNr As Long = 0
        Dim MorNr As Long = 0
        Dim tempRelationText As String = ""
        Dim exfostertext As String = ""

        If DBName <> "" And pn <> 0 Then
            ' The foster colour is applied only when the list's first entry is non-zero; the whole
            ' list is then searched for the absolute person number.
            If fosterbarn Then
                '' Fosterbarnsvillkor. Färga ledtext 0 om den utvalda personen tillhör gruppen
                If fosterbarnNr(0) <> 0 Then
                    For i = 0 To UBound(fosterbarnNr) Step 1
                        If Math.Abs(pn) = fosterbarnNr(i) Then
                            Pers(0).BackColor = fosterbarnFarg
                            Exit For
                        End If
                    Next i
                End If
            End If
            ''' Villkor: Fostertext före negativt pn-nr
            If pn < 0 Then exfostertext = fosterbarnText & " " Else exfostertext = ""
            ' The Tag keeps the signed number, so later clicks still see that the entry is a
            ' foster entry.
            Pers(0).Text = exfostertext & PersUppg_Inst(cn, Math.Abs(pn), "")
            Pers(0).Tag = pn
            Inställningar_Skriv("StartUp", CStr(pn))

            Familj = FamNrFarMor(pn, Far, Mor, cn) ' Returnerar också Far och Mor
            Pers(7).BackColor = gFarg(3)
            If Familj > 0 Then 'Detta villkor för att lyfta fram och visa den utvalda personens föräldrar
                If Far > 0 Then Pers(1).Text = PersUppg_Inst(cn, Far, "") : Pers(1).Tag = Far
                If Mor > 0 Then Pers(2).Text = PersUppg_Inst(cn, Mor, "") : Pers(2).Tag = Mor
                ' The family label joins the first two marriage fields. When both are empty the
                ' join is a single space, and the label reads "Familj N" on the grey colour.
                ' Otherwise fields "A" and "B" of family 12 give "A B (12)" on yellow.
                tempRelationText = VigUppg(Familj, 1, cn) & " " & VigUppg(Familj, 2, cn)
                If tempRelationText = " " Then
                    tempRelationText = "Familj " & Familj
                Else
                    tempRelationText = tempRelationText & " (" & Familj & ")"
                    Pers(7).BackColor = gFarg(2) 'Lightyellow, markerar att det anges en vigselnotis
                End If
                Pers(7).Text = tempRelationText
                Pers(7).Tag = Familj

            End If

            'Visa far- och morföräldrar
            FarNr = Far
            ' The parent numbers are saved before Far and Mor are reused as outputs of the
            ' grandparent lookups, and both are zeroed before each lookup so that no value carries
            ' over.
            MorNr = Mor

            'Visa farföräldrar
            Far = 0
            Mor = 0
            If FarNr > 0 Then
                Familj = FamNrFarMor(FarNr, Far, Mor, cn)
                If Familj > 0 Then
                    If Far > 0 Then
                        Pers(3).Text = PersUppg_Inst(cn, Far, "")
                        Pers(3).Tag = Far
                        If FamNrFöräldrar(Far, cn, 0) > 0 Then
                            Pers(3).ForeColor = markeringsFarg
                        Else
                            Pers(3).ForeColor = Pers(0).ForeColor
                        End If
                    End If
                    If Mor > 0 Then
                        Pers(4).Text = PersUppg_Inst(cn, Mor, "")
                        Pers(4).Tag = Mor
                        If FamNrFöräldrar(Mor, cn, 0) > 0 Then
                            Pers(4).ForeColor = markeringsFarg
                        Else
                            Pers(4).ForeColor = Pers(0).ForeColor
                        End If
                    End If
                End If
            End If

            'Visa morföräldrar
            Far = 0
            Mor = 0
            If MorNr > 0 Then
                Familj = FamNrFarMor(MorNr, Far, Mor, cn)
                If Familj > 0 Then
                    If Far > 0 Then
                        Pers(5).Text = PersUppg_Inst(cn, Far, "")
                        Pers(5).Tag = Far
                        If FamNrFöräldrar(Far, cn, 0) > 0 Then
                            Pers(5).ForeColor = markeringsFarg
                        Else
                            Pers(5).ForeColor = Pers(0).ForeColor
                        End If
                    End If
                    If Mor > 0 Then
                        Pers(6).Text = PersUppg_Inst(cn, Mor, "")
                        Pers(6).Tag = Mor
                        If FamNrFöräldrar(Mor, cn, 0) > 0 Then
                            Pers(6).ForeColor = markeringsFarg
                        Else
                            Pers(6).ForeColor = Pers(0).ForeColor
                        End If
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Reads the rows of tb(6) whose vf(0) column equals fn and takes column 0 of each as a person
    ''' number. It orders the two numbers as far and mor by the code from PersUppg field 1. An "M"
    ''' and "Q" pair goes by code, two equal codes put the lower number first, and otherwise an "M"
    ''' first number is far and else the second number is far. It opens and closes its own
    ''' connection when cn is Nothing; fn 0 or less leaves far and mor untouched.
    ''' </summary>
    Public Sub Föräldrar(ByVal fn As Long, ByRef far As Long, ByRef mor As Long, ByVal cn As Data.OleDb.OleDbConnection)
        On Error Resume Next
        If fn > 0 Then
            Dim annat As Boolean = False
            If cn Is Nothing Then
                cn = New Data.OleDb.OleDbConnection(ConnString(""))
                cn.Open()
                annat = True
            End If
            Dim sqlstr As String
            sqlstr = "SELECT * FROM " & tb(6) & " WHERE " & vf(0) & " = " & fn
            Dim cm As New Data.OleDb.OleDbCommand
            cm = New Data.OleDb.OleDbCommand(sqlstr, cn)
            Dim dr As Data.OleDb.OleDbDataReader
            Dim Xmake1 As Long = 0
            Dim Xmake2 As Long = 0
            Dim m As Integer = 0
            sqlstr = "SELECT * FROM [" & tb(6) & "] WHERE [" & vf(0) & "] = " & fn
            cm = New Data.OleDb.OleDbCommand(sqlstr, cn)
            dr = cm.ExecuteReader
            Do While dr.Read()
                ' The first row fills Xmake1; every later row overwrites Xmake2.
                If dr.GetValue(0) IsNot Nothing Then
                    If m = 0 Then
                        Xmake1 = CLng(dr.GetValue(0).ToString)
                    Else
                        Xmake2 = CLng(dr.GetValue(0).ToString)
                    End If
                    m = m + 1
                End If
            Loop
            dr.Close()
            Dim k1 As String = PersUppg(Xmake1, 1, cn)
            Dim k2 As String = PersUppg(Xmake2, 1, cn)
            ''Villkor vid saknat könstecken
            If k1 = "M" And k2 = "Q" Then
                far = Xmake1 : mor = Xmake2
            ElseIf k1 = "Q" And k2 = "M" Then
                far = Xmake2 : mor = Xmake1
            ElseIf k1 = "M" And k2 = "M" Then
                If Xmake1 < Xmake2 Then
                    far = Xmake1 : mor = Xmake2
                Else
                    far = Xmake2 : mor = Xmake1
                End If
            ElseIf k1 = "Q" And k2 = "Q" Then
                If Xmake1 < Xmake2 Then
                    far = Xmake1 : mor = Xmake2
                Else
                    far = Xmake2 : mor = Xmake1
                End If
            ElseIf k1 = "M" Then 'Det är nog troligen en make som saknar könskod
                far = Xmake1
                mor = Xmake2
            Else
                far = Xmake2
                mor = Xmake1
            End If
            If annat = True Then cn.Close()
        End If
    End Sub

    ''' <summary>
    ''' Lays out all families of pn below the person label. Each family gets a 3-pixel gap and, when
    ''' a spouse exists, a row with family and spouse labels; each child then gets its own row after
    ''' a 1-pixel gap. Finally the vigsel menus are rebuilt and the window height is set so the
    ''' client area ends at the last row.
    ''' </summary>
    Public Sub VisaMakarOchBarn(ByVal AktPers As Form, ByVal pn As Long, ByVal cn As Data.OleDb.OleDbConnection)
        On Error Resume Next
        Dim i, j, k, punkt As Integer
        Dim y As Integer
        Dim temp_text As String = ""
        Dim j1 As Object
        Dim k1 As Integer
        Dim Dela(0) As Long : ReDim Fam(0)
        Dim Label_hojd0 As Integer = pRuta(0).Top + pRuta(0).Height
        y = Label_hojd0 'Startpositionen i Personfönstret under Person0
        ' Only positive numbers are laid out; VisaPerson passes the absolute value.
        If DBName <> "" And pn > 0 Then
            Dim FamNr As Long
            Dim aktMakeNr As Long
            Dim temp_nyckel(0) As String
            Dim kolNr1 As Long = FältnamnTabell(DBName, tb(10), temp_nyckel, cn)

            ' FamiljeNr fills the module-level Fam with the family numbers and returns how many
            ' there are; rows for families beyond the five prepared ones are created first.
            k = FamiljeNr(pn, Fam, cn) ' TypuppgiftKod SYNC 20100901
            If k > 5 Then
                For i = 6 To k
                    AktPers_LaddaVig(i, AktuellPerson)
                    AktPers_LaddaMake(i, AktuellPerson)
                Next i
            End If


            antalFamiljer = k
            For i = 0 To k - 1
                FamNr = Fam(i)
                y = y + 3
                'Visa make
                aktMakeNr = MakeNr(FamNr, pn, cn)
                If aktMakeNr > 0 Then 'Sync 20100901
                    PositionMakeLabel(pRuta(0), mRuta(i + 1), vRuta(i + 1), y)
                    mRuta(i + 1).Text = PersUppg_Inst(cn, aktMakeNr, "")
                    mRuta(i + 1).Tag = aktMakeNr

                    VisaUppg_i_Vigruta(FamNr, vRuta(i + 1), cn)

                End If
                ' The family number is stored even when there is no spouse. That row then stays
                ' hidden, and the pointer routines treat it as a family without a visible spouse.
                vRuta(i + 1).Tag = FamNr 'Familjenummer
                Dela = New Long(0) {}
                j1 = BarnNr(FamNr, Dela, cn, fosterbarn And True)
                If UBound(antalBarn) < i Then
                    ReDim Preserve antalBarn(i)
                End If
                antalBarn(i) = j1
                ' Child rows are numbered consecutively across families: two families with 2 and 3
                ' children use bRuta 1–2 and 3–5, leaving antalBarn = {2, 3} and antalBarnRutor =
                ' 5.
                For j = 0 To j1 - 1
                    k1 = k1 + 1
                    If k1 > UBound(bRuta) Then AktPers_LaddaBarn(k1, AktuellPerson)
                    y = y + 1
                    PositionBarnLabel(pRuta(0), bRuta(k1), y)
                    bRuta(k1).Tag = Dela(j)
                    ''Visa fostertext i barnrutor vars pn-nr är negativt
                    If fosterbarn And Dela(j) < 0 Then
                        FosterbarnLäs()
                        temp_text = fosterbarnText & " "
                    Else
                        temp_text = ""
                    End If
                    bRuta(k1).Text = temp_text & PersUppg_Inst(cn, Math.Abs(Dela(j)), "")
                    ''Kontroll om Barnet har egen familj
                    If FinnsFamilj(Dela(j), cn) Then
                        bRuta(k1).ForeColor = markeringsFarg
                    Else
                        bRuta(k1).ForeColor = Person(0).ForeColor
                    End If
                    ' A child with its own family is drawn in markeringsFarg. A child listed in
                    ' tb(10) gets the person label's background; otherwise the background is
                    ' white, or the foster colour when its absolute number is in fosterbarnNr.
                    If tb(10) <> "" AndAlso FinnsITabell(tb(10), temp_nyckel(0), Dela(j), cn) Then
                        bRuta(k1).BackColor = pRuta(0).BackColor
                    Else
                        bRuta(k1).BackColor = gFarg(4) 'Color.White

                        ''####Villkor: Färga fosterbarn utan kommentar. Fosterbarnkommentar eller listan pekar
                        If fosterbarn Then
                            If Dela(j) < 0 Or fosterbarnNr(0) <> 0 Then
                                For punkt = 0 To UBound(fosterbarnNr) Step 1
                                    If Math.Abs(Dela(j)) = fosterbarnNr(punkt) Then
                                        bRuta(k1).BackColor = fosterbarnFarg
                                        Exit For
                                    End If
                                Next punkt
                            End If
                        End If
                    End If
                Next j
            Next i
            antalBarnRutor = k1
        End If
        Menyer_Vigsel(antalFamiljer, Fam)
        ' Height is y plus the frame thickness, so the client area is exactly y pixels high.
        AktuellPerson.Height = y + AktuellPerson.Height - AktuellPerson.ClientRectangle.Height
    End Sub

    ''' <summary>
    ''' Writes a family label from the first two marriage fields. When the database has seven
    ''' marriage fields, field 6 is added as "Skilsm:" text. If all of that is empty, the label uses
    ''' the text after "kod:" in field 3, or "Familj", and the family number is always appended;
    ''' empty fields with field 3 "Kod: X" give "X (7)" for family 7. The background is grey when
    ''' fields 1 to 4 and the family's text are all empty, and yellow otherwise.
    ''' </summary>
    Public Sub VisaUppg_i_Vigruta(ByVal fn As Long, ByVal vRuta As Label, ByVal cn As Data.OleDb.OleDbConnection)
        On Error Resume Next
        Dim vigstatus As String = Trim(VigUppg(fn, 3, cn))
        If LCase(Left(vigstatus, 4)) = "kod:" Then
            vigstatus = Trim(Mid(vigstatus, 5))
        Else
            vigstatus = "Familj"
        End If
        Dim vText As String = VigUppg(fn, 1, cn) & " " & VigUppg(fn, 2, cn)
        If antalVigFält = 7 Then
            If VigUppg(fn, 6, cn) <> "" Then vText = vText & " Skilsm: " & VigUppg(fn, 6, cn)
        End If
        If vText = " " Then vText = vigstatus
        vText = vText & " (" & fn & ")"
        vRuta.Text = vText

        If VigUppg(fn, 1, cn) = "" And VigUppg(fn, 2, cn) = "" And VigUppg(fn, 3, cn) = "" And VigUppg(fn, 4, cn) = "" And LopText_Data(fn, tb(5), cn, 0) = "" Then
            vRuta.BackColor = gFarg(3)  '' Lightgray Grå om både datum, ort, kod och text är tomma
        Else
            vRuta.BackColor = gFarg(2) ''Lightyellow
        End If
    End Sub

    ''' <summary>
    ''' Mirrors VisaMakarOchBarn for the copy window, using the K arrays, the K counters and FamK,
    ''' and sets the copy window's height the same way.
    ''' </summary>
    Public Sub VisaMakarOchBarnK(ByVal AktPers As Form, ByVal pn As Long, ByVal cn As Data.OleDb.OleDbConnection)
        On Error Resume Next
        ''Kopia av VisaMakarOchBarn
        Dim i, j, k, punkt As Integer
        Dim y As Integer
        Dim temp_text As String = ""
        Dim j1 As Object
        Dim k1 As Integer
        Dim DelaK(0) As Long : ReDim FamK(0)
        Dim Label_hojd0 As Integer = pRutaK(0).Top + pRutaK(0).Height
        y = Label_hojd0 'Startpositionen i Personfönstret under Person0
        If DBName <> "" And pn > 0 Then
            Dim FamNr As Long
            Dim aktMakeNr As Long
            Dim temp_nyckel(0) As String
            Dim kolNr1 As Long = FältnamnTabell(DBName, tb(10), temp_nyckel, cn)
            k = FamiljeNr(pn, FamK, cn)
            If k > 5 Then
                For i = 6 To k
                    AktPers_LaddaVig(i, AktuellPersonK)
                    AktPers_LaddaMake(i, AktuellPersonK)
                Next i
            End If
            antalFamiljerK = k
            For i = 0 To k - 1
                FamNr = FamK(i)
                y = y + 3
                'Visa make
                aktMakeNr = MakeNr(FamNr, pn, cn)
                If aktMakeNr > 0 Then
                    PositionMakeLabel(pRutaK(0), mRutaK(i + 1), vRutaK(i + 1), y)
                    mRutaK(i + 1).Text = PersUppg_Inst(cn, aktMakeNr, "")
                    mRutaK(i + 1).Tag = aktMakeNr
                    VisaUppg_i_Vigruta(FamNr, vRutaK(i + 1), cn)
                End If
                vRutaK(i + 1).Tag = FamNr 'Familjenummer
                DelaK = New Long(0) {}
                j1 = BarnNr(FamNr, DelaK, cn, fosterbarn And True)
                If UBound(antalBarnK) < i Then ReDim Preserve antalBarnK(i)
                antalBarnK(i) = j1
                For j = 0 To j1 - 1
                    k1 = k1 + 1
                    If k1 > UBound(bRutaK) Then AktPers_LaddaBarn(k1, AktuellPersonK)
                    y = y + 1
                    PositionBarnLabel(pRutaK(0), bRutaK(k1), y)
                    bRutaK(k1).Tag = DelaK(j)
                    ''Visa fostertext i barnrutor vars pn-nr är negativt
                    If fosterbarn And DelaK(j) < 0 Then
                        FosterbarnLäs()
                        temp_text = fosterbarnText & " "
                    Else
                        temp_text = ""
                    End If
                    bRutaK(k1).Text = temp_text & PersUppg_Inst(cn, Math.Abs(DelaK(j)), "")
                    ''Kontroll om Barnet har egen familj
                    If FinnsFamilj(DelaK(j), cn) Then
                        bRutaK(k1).ForeColor = markeringsFarg '255; 0; 0
                    Else
                        bRutaK(k1).ForeColor = Person(0).ForeColor
                    End If
                    If tb(10) <> "" AndAlso FinnsITabell(tb(10), temp_nyckel(0), DelaK(j), cn) Then
                        bRutaK(k1).BackColor = pRuta(0).BackColor
                    Else
                        bRutaK(k1).BackColor = gFarg(4) 'Color.White

                        ''####Villkor: Färga fosterbarn utan kommentar. Fosterbarnkommentar eller listan pekar
                        If fosterbarn Then
                            If DelaK(j) < 0 Or fosterbarnNr(0) <> 0 Then
                                For punkt = 0 To UBound(fosterbarnNr) Step 1
                                    If Math.Abs(DelaK(j)) = fosterbarnNr(punkt) Then bRutaK(k1).BackColor = fosterbarnFarg
                                Next punkt
                            End If
                        End If
                    End If
                Next j
            Next i
            antalBarnRutorK = k1
        End If
        Menyer_Vigsel(antalFamiljerK, FamK)
        AktuellPersonK.Height = y + AktuellPersonK.Height - AktuellPersonK.ClientRectangle.Height
    End Sub


    'Ladda ur menyer av ickeaktuella vignr
    Public Sub Menyer_Vigsel_LaddaAv()
        ' Detaches the dynamic vigsel, Famakt and Fjäril items from their submenus; Menyer_Vigsel
        ' trims the arrays afterwards.
        On Error Resume Next
        Dim i As Integer
        For i = 1 To UBound(VigMenu)
            MDIBranero.VigselMenu.DropDownItems.Remove(VigMenu(i))
            MDIBranero.FamiljeaktMenu.DropDownItems.Remove(FamAktMenu(i))
            MDIBranero.FjarilstavlaMenu.DropDownItems.Remove(FjarilMenu(i))
        Next i
    End Sub

    ''Lägger in vignumren i menyer
    Public Sub Menyer_Vigsel(ByVal antalFamiljer As Integer, ByVal famNummer() As Long)
        ' Always removes the previous dynamic items. New ones are added only when the person has
        ' more than one family: one per family in each of the three submenus, labelled with the
        ' position and family number, e.g. "Vigsel 2: 345". Both windows call this, so the menus
        ' follow whichever window was drawn last.
        On Error Resume Next
        Dim i As Integer
        Menyer_Vigsel_LaddaAv()
        If antalFamiljer > 1 Then ''Vid fler vignr visas dessa i menyerna
            ReDim Preserve VigMenu(0)
            ReDim Preserve FamAktMenu(0)
            ReDim Preserve FjarilMenu(0)

            For i = 1 To antalFamiljer
                Dim mVig As ToolStripMenuItem = New ToolStripMenuItem
                MDIBranero.VigselMenu.DropDownItems.Add(mVig)
                mVig.Name = "Vigsel" & i
                AddHandler mVig.Click, New System.EventHandler(AddressOf VigMenu_Click)
                AddHandler mVig.MouseDown, New System.Windows.Forms.MouseEventHandler(AddressOf VigMenu_MouseDown)
                mVig.Text = "Vigsel " & i & ": " & famNummer(i - 1)
                mVig.Image = MDIBranero.VigselMenu.Image
                If UBound(VigMenu) < i Then ReDim Preserve VigMenu(i)
                VigMenu(i) = mVig

                Dim mFamAkt As ToolStripMenuItem = New ToolStripMenuItem
                MDIBranero.FamiljeaktMenu.DropDownItems.Add(mFamAkt)
                mFamAkt.Name = "Famakt" & i
                AddHandler mFamAkt.Click, New System.EventHandler(AddressOf FamAktMenu_Click)
                AddHandler mFamAkt.MouseDown, New System.Windows.Forms.MouseEventHandler(AddressOf FamAktMenu_MouseDown)
                mFamAkt.Text = "Famakt " & i & ": " & famNummer(i - 1)
                mFamAkt.Image = MDIBranero.FamiljeaktMenu.Image
                If UBound(FamAktMenu) < i Then ReDim Preserve FamAktMenu(i)
                FamAktMenu(i) = mFamAkt

                Dim mFjaril As ToolStripMenuItem = New ToolStripMenuItem
                MDIBranero.FjarilstavlaMenu.DropDownItems.Add(mFjaril)
                mFjaril.Name = "Fjäril" & i
                AddHandler mFjaril.Click, New System.EventHandler(AddressOf FjarilMenu_Click)
                AddHandler mFjaril.MouseDown, New System.Windows.Forms.MouseEventHandler(AddressOf FjarilMenu_MouseDown)
                mFjaril.Text = "Fjäril " & i & ": " & famNummer(i - 1)
                mFjaril.Image = MDIBranero.FjarilstavlaMenu.Image
                If UBound(FjarilMenu) < i Then ReDim Preserve FjarilMenu(i)
                FjarilMenu(i) = mFjaril
            Next
        End If
    End Sub

    ''Placera knapparna i övre raden
    Public Sub AktPers_PositionButton()
        ' Acts only in skarp mode. Strip 3 is right-aligned: on the first row when it fits in the
        ' space right of strip 1, otherwise on the second row. For example, client width 400 with
        ' strip 1 at 18 and width 250 leaves 132, so a 60-wide strip 3 goes to x 340, y 0. Strip 2
        ' is shown when an X table exists and goes 15 pixels right of strip 1 if it fits with 30
        ' pixels to spare, otherwise below strip 1; this routine never hides it.
        On Error Resume Next
        If Not skarp Then
            Exit Sub
        End If
        Dim i As Integer
        Dim extra As Integer = AktuellPerson.ClientRectangle.Width - tStrip_AP1.Left - tStrip_AP1.Width
        If tStrip_AP3.Width < extra Then
            tStrip_AP3.Location = New Point(AktuellPerson.ClientRectangle.Width - tStrip_AP3.Width, 0)
        Else
            tStrip_AP3.Location = New Point(AktuellPerson.ClientRectangle.Width - tStrip_AP3.Width, tStrip_AP1.Height)
        End If

        If DBName <> "" Then
            'Kolla om Xknappar finns till formen. Isåfall visa knappraden 2
            For i = 1 To 9
                If tbX(i) <> "" Then
                    tStrip_AP2.Visible = True
                    Exit For
                End If
            Next
            If tStrip_AP2.Visible Then
                extra = tStrip_AP3.Left - tStrip_AP1.Left - tStrip_AP1.Width - 30
                If tStrip_AP2.Width < extra Then
                    tStrip_AP2.Location = New Point(tStrip_AP1.Left + tStrip_AP1.Width + 15, 0)
                Else
                    tStrip_AP2.Location = New Point(tStrip_AP1.Left, tStrip_AP1.Height)
                End If
            End If
        End If
    End Sub

    ''Placera knapparna i övre raden, Kopia
    Public Sub AktPersK_PositionButtonK()
        ' Copy-window version. Unlike AktPers_PositionButton, it places strip 3 in both editions
        ' and checks skarp only for strip 2.
        On Error Resume Next
        Dim i As Integer
        Dim extra As Integer = AktuellPersonK.ClientRectangle.Width - tStrip_APK1.Left - tStrip_APK1.Width
        If tStrip_APK3.Width < extra Then
            tStrip_APK3.Location = New Point(AktuellPersonK.ClientRectangle.Width - tStrip_APK3.Width, 0)
        Else
            tStrip_APK3.Location = New Point(AktuellPersonK.ClientRectangle.Width - tStrip_APK3.Width, tStrip_APK1.Height)
        End If

        If DBName <> "" Then
            'Kolla om Xknappar finns till formen. Isåfall visa knappraden 2
            If skarp Then
                For i = 1 To 9
                    If tbX(i) <> "" Then
                        tStrip_APK2.Visible = True
                        Exit For
                    End If
                Next
                If tStrip_APK2.Visible Then
                    extra = tStrip_APK3.Left - tStrip_APK1.Left - tStrip_APK1.Width - 30
                    If tStrip_APK2.Width < extra Then
                        tStrip_APK2.Location = New Point(tStrip_APK1.Left + tStrip_APK1.Width + 15, 0)
                    Else
                        tStrip_APK2.Location = New Point(tStrip_APK1.Left, tStrip_APK1.Height)
                    End If
                End If
            End If
        End If
    End Sub

    ''''Anpassa PersonLabels i aktuellpersonform
    Public Sub AktPers_PositionPersonLabel(ByVal f As Form)
        ' Places the person label below whichever of strips 3 and 2 has moved to a second row, or
        ' else below strip 1, leaving room above it for two rows: the parents with the family
        ' label between them, and the four grandparents. For width 360, the father is 143 wide,
        ' the family label 71 wide at offset 144, and the mother 144 wide at offset 216.
        On Error Resume Next
        pRuta(0).Left = tStrip_AP1.Left
        pRuta(0).Width = f.ClientRectangle.Width - pRuta(0).Left

        If tStrip_AP3.Visible AndAlso tStrip_AP3.Top > tStrip_AP1.Top Then
            pRuta(0).Top = tStrip_AP3.Top + tStrip_AP3.Height + 2 * pRuta(0).Height + 3
        ElseIf tStrip_AP2.Visible AndAlso tStrip_AP2.Top > tStrip_AP1.Top Then 'Anpassat för att kunna läggas ut på fler rader
            pRuta(0).Top = tStrip_AP2.Top + tStrip_AP2.Height + 2 * pRuta(0).Height + 3 '3px + höjden på tStrip_AP2
        Else
            pRuta(0).Top = tStrip_AP1.Top + tStrip_AP1.Height + 2 * pRuta(0).Height + 3
        End If
        PBoxBokMärke.Top = pRuta(0).Top
        ''Vigruta
        pRuta(1).Width = pRuta(0).Width \ 2 - pRuta(0).Width \ 10 - 1
        pRuta(1).Top = pRuta(0).Top - pRuta(0).Height - 1
        pRuta(1).Left = pRuta(0).Left
        ' The father takes half minus a tenth of the width and the family label a fifth, and the
        ' mother gets whatever remains, so the row always ends at the person label's right edge.
        vRuta(0).Width = pRuta(0).Width \ 5 - 1
        vRuta(0).Top = pRuta(1).Top
        vRuta(0).Left = pRuta(1).Left + pRuta(1).Width + 1
        pRuta(2).Top = pRuta(0).Top - pRuta(0).Height
        pRuta(2).Left = vRuta(0).Left + vRuta(0).Width + 1
        pRuta(2).Width = pRuta(0).Left + pRuta(0).Width - pRuta(2).Left

        Dim i As Integer
        For i = 3 To 6
            pRuta(i).Top = pRuta(1).Top - pRuta(0).Height - 1
            ' Grandparent boxes are a quarter wide with a 1-pixel gap, and the last one takes the
            ' remainder, so integer division leaves no gap at the right edge: width 360 gives
            ' offsets 0, 90, 180 and 270 with widths 89, 89, 89 and 90.
            pRuta(i).Left = pRuta(0).Left + (i - 3) * (pRuta(0).Width \ 4)
            If i < 6 Then
                pRuta(i).Width = pRuta(0).Width \ 4 - 1
            Else
                pRuta(i).Width = pRuta(0).Left + pRuta(0).Width - pRuta(i).Left
            End If
        Next i
    End Sub


    ''''Anpassa PersonLabels i aktuellpersonK form
    Public Sub AktPersK_PositionPersonLabelK(ByVal f As Form)
        ' Same layout for the copy window's labels; the bookmark picture is not moved because it
        ' exists only in the main window.
        On Error Resume Next
        pRutaK(0).Left = tStrip_APK1.Left
        pRutaK(0).Width = f.ClientRectangle.Width - pRutaK(0).Left

        If tStrip_APK3.Visible AndAlso tStrip_APK3.Top > tStrip_APK1.Top Then
            pRutaK(0).Top = tStrip_APK3.Top + tStrip_APK3.Height + 2 * pRutaK(0).Height + 3
        ElseIf tStrip_APK2.Visible AndAlso tStrip_APK2.Top > tStrip_APK1.Top Then 'Anpassat för att kunna läggas ut på fler rader
            pRutaK(0).Top = tStrip_APK2.Top + tStrip_APK2.Height + 2 * pRutaK(0).Height + 3 '3px + höjden på tStrip_APK2
        Else
            pRutaK(0).Top = tStrip_APK1.Top + tStrip_APK1.Height + 2 * pRutaK(0).Height + 3
        End If

        ''Vigruta
        pRutaK(1).Width = pRutaK(0).Width \ 2 - pRutaK(0).Width \ 10 - 1
        pRutaK(1).Top = pRutaK(0).Top - pRutaK(0).Height - 1
        pRutaK(1).Left = pRutaK(0).Left
        vRutaK(0).Width = pRutaK(0).Width \ 5 - 1
        vRutaK(0).Top = pRutaK(1).Top
        vRutaK(0).Left = pRutaK(1).Left + pRutaK(1).Width + 1
        pRutaK(2).Top = pRutaK(0).Top - pRutaK(0).Height
        pRutaK(2).Left = vRutaK(0).Left + vRutaK(0).Width + 1
        pRutaK(2).Width = pRutaK(0).Left + pRutaK(0).Width - pRutaK(2).Left
        Dim i As Integer
        For i = 3 To 6
            pRutaK(i).Top = pRutaK(1).Top - pRutaK(0).Height - 1
            pRutaK(i).Left = pRutaK(0).Left + (i - 3) * (pRutaK(0).Width \ 4)
            If i < 6 Then
                pRutaK(i).Width = pRutaK(0).Width \ 4 - 1
            Else
                pRutaK(i).Width = pRutaK(0).Left + pRutaK(0).Width - pRutaK(i).Left
            End If
        Next i
    End Sub

    'Placera Make i PersonFönstret vid makerader
    Private Sub PositionMakeLabel(ByVal Person0 As Label, ByVal MakeRuta As Label, ByVal FamRuta As Label, ByRef y As Integer)
        ' The family label takes the left fifth of the row and the spouse label the rest; width
        ' 360 gives 72 and 288. y is then advanced by the spouse label's height.
        On Error Resume Next
        FamRuta.Width = Person0.Width \ 5
        FamRuta.Top = y
        FamRuta.Left = Person0.Left
        FamRuta.Visible = True
        MakeRuta.Width = Person0.Width - Person0.Width \ 5
        MakeRuta.Top = y
        MakeRuta.Left = Person0.Left + Person0.Width \ 5
        MakeRuta.Visible = True
        y = y + MakeRuta.Height
    End Sub

    ''' <summary>
    ''' Child rows span the full width of the person label, and y advances by the child's height.
    ''' </summary>
    Private Sub PositionBarnLabel(ByVal Person0 As Label, ByVal Barn As Label, ByRef y As Integer)
        On Error Resume Next
        Barn.Width = Person0.Width
        Barn.Top = y
        Barn.Left = Person0.Left
        Barn.Visible = True
        y = y + Barn.Height
    End Sub

    ''' <summary>
    ''' Moves the pointer by keyboard. "ner" looks for the first visible spouse row and child row
    ''' starting more than 15 pixels below the arrow and moves to the nearer one; with none left it
    ''' returns to the top. "upp" searches backwards for rows starting more than 5 pixels above, and
    ''' from the top position it starts at the window bottom, so it wraps to the last row. The
    ''' selection globals are set to the chosen spouse and family, or to the child.
    ''' </summary>
    Public Sub PekareFlytta_keys(ByVal riktning As String)
        On Error Resume Next
        Dim y_ref As Integer = 0
        Dim y As Integer = PilPos0
        Dim mRutaY As Integer = 0
        Dim bRutaY As Integer = 0
        Dim m As Integer = 0
        Dim i_make As Integer = 0
        Dim i_barn As Integer = 0
        MakeIFam = 0
        UtpekadPerson = 0
        UtpekadFamilj = 0
        SaknadMakeFamilj = 0
        MakeFöreFam = 0
        BarnIFam = 0
        BarnFöre = 0
        BarnIFöregFam = 0
        If riktning = "ner" Then
            y_ref = PictureBoxPil.Top
            For m = 1 To UBound(mRuta)
                If mRuta(m).Visible = True Then
                    If mRuta(m).Top > (y_ref + 15) Then
                        mRutaY = mRuta(m).Top ''Hitta nästkommande make
                        i_make = m
                        Exit For
                    End If
                End If
            Next m
            For m = 1 To UBound(bRuta)
                If bRuta(m).Visible = True Then
                    If bRuta(m).Top > (y_ref + 15) Then
                        bRutaY = bRuta(m).Top
                        i_barn = m
                        Exit For
                    End If
                End If
            Next m

            ' Top position is PilPos0 plus half the arrow width, which the final line turns back
            ' into exactly PilPos0: 3 + 8 − 8 = 3.
            If mRutaY = 0 And bRutaY = 0 Then
                y = PilPos0 + PictureBoxPil.Width \ 2 'Kom upp halvvägs på första raden
                UtpekadPerson = 0
            ElseIf mRutaY > 0 And bRutaY > 0 Then
                y = mRutaY 'Ställ utpekaren på närmsta make
                UtpekadPerson = CLng(mRuta(i_make).Tag)
                UtpekadFamilj = CLng(vRuta(i_make).Tag)
                MakeFöreFam = i_make
                If bRutaY < mRutaY Then 'Ställ utpekaren på närmsta barn
                    UtpekadPerson = CLng(bRuta(i_barn).Tag)
                    UtpekadFamilj = 0
                    y = bRutaY
                End If
            ElseIf mRutaY > 0 Then
                y = mRutaY
                UtpekadPerson = CLng(mRuta(i_make).Tag)
                UtpekadFamilj = CLng(vRuta(i_make).Tag)
                MakeFöreFam = i_make
            ElseIf bRutaY > 0 Then
                y = bRutaY
                UtpekadPerson = CLng(bRuta(i_barn).Tag)
            End If

        ElseIf riktning = "upp" Then
            y_ref = PictureBoxPil.Top
            If y_ref = PilPos0 Then y_ref = AktuellPerson.ClientRectangle.Height ''Rulla runt uppåt dvs. till fönsterbotten
            For m = UBound(mRuta) To 1 Step -1
                If mRuta(m).Visible = True Then
                    If mRuta(m).Top < (y_ref - 5) Then
                        mRutaY = mRuta(m).Top ''Hitta det närmsta
                        i_make = m
                        Exit For
                    End If
                End If
            Next m
            For m = UBound(bRuta) To 1 Step -1
                If bRuta(m).Visible = True Then
                    If bRuta(m).Top < (y_ref - 5) Then
                        bRutaY = bRuta(m).Top
                        i_barn = m
                        Exit For
                    End If
                End If
            Next m


            If mRutaY = 0 And bRutaY = 0 Then
                y = PilPos0 + PictureBoxPil.Width \ 2
                UtpekadPerson = 0
            ElseIf mRutaY > 0 And bRutaY > 0 Then
                y = mRutaY
                UtpekadPerson = CLng(mRuta(i_make).Tag)
                UtpekadFamilj = CLng(vRuta(i_make).Tag)
                MakeFöreFam = i_make
                If bRutaY > mRutaY Then
                    UtpekadPerson = CLng(bRuta(i_barn).Tag)
                    UtpekadFamilj = 0
                    y = bRutaY
                End If
            ElseIf mRutaY > 0 Then
                y = mRutaY
                UtpekadPerson = CLng(mRuta(i_make).Tag)
                UtpekadFamilj = CLng(vRuta(i_make).Tag)
                MakeFöreFam = i_make
            ElseIf bRutaY > 0 Then
                y = bRutaY
                UtpekadPerson = CLng(bRuta(i_barn).Tag)
            End If
        End If
        ' Centres the arrow on y; the arrow is square, so its width also serves as its height.
        PictureBoxPil.Top = y - PictureBoxPil.Width \ 2
    End Sub


    ''' <summary>
    ''' Mouse selection: a click in the left 20 pixels below the person label selects a spouse row
    ''' within one label height, or a child row within half a label height, scanning family by
    ''' family. Any other click returns the arrow to the top and clears the selection, including the
    ''' call VisaNyPerson makes with Y = PilPos0.
    ''' </summary>
    Public Sub PekareFlytta(ByVal X As Integer, ByVal Y As Integer)
        On Error Resume Next
        Dim y_ref As Integer
        Dim pilY As Integer
        Dim i As Integer = 0 'för loopar
        Dim j As Integer = 0 'för loopar
        Dim Mindy As Integer = 0
        Dim alla_Delta As Integer = 0
        Dim barnAntal As Integer = 0
        Dim reset As Boolean
        Dim lastLabel As Label
        Dim lastPn As Long
        Dim mLabel(0) As Label
        Dim bLabel(0) As Label
        Dim lastBarn(0) As Label
        Dim tempDelta(0) As Integer

        MakeIFam = 0
        UtpekadPerson = 0
        UtpekadFamilj = 0
        SaknadMakeFamilj = 0
        MakeFöreFam = 0
        BarnIFam = 0
        BarnIFöregFam = 0
        BarnFöre = 0
        lastLabel = pRuta(0)
        alla_Delta = antalFamiljer
        ReDim mLabel(alla_Delta)
        ReDim bLabel(alla_Delta)
        ReDim tempDelta(alla_Delta)
        ' mLabel(i) holds family label vRuta(i) and bLabel(i) holds spouse label mRuta(i), both
        ' 1-based per family.
        For i = 1 To alla_Delta
            mLabel(i) = vRuta(i)
            bLabel(i) = mRuta(i)
        Next
        For i = 0 To alla_Delta - 1
            tempDelta(i) = antalBarn(i)
            barnAntal = barnAntal + tempDelta(i)
        Next
        ReDim lastBarn(barnAntal)
        For i = 1 To barnAntal
            lastBarn(i) = bRuta(i)
        Next

        pilY = PilPos0
        i = 0
        j = 0
        Mindy = 0
        reset = False
        y_ref = lastLabel.Height

        If lastLabel.Tag IsNot Nothing And lastLabel.Tag IsNot "" Then
            lastPn = CLng(lastLabel.Tag)
        End If


        If X < 20 And Y > (lastLabel.Top + lastLabel.Height) Then
            For i = 1 To alla_Delta
                If bLabel(i).Visible = True And Math.Abs(Y - bLabel(i).Top) < y_ref Then
                    UtpekadPerson = CLng(bLabel(i).Tag)
                    UtpekadFamilj = CLng(mLabel(i).Tag)
                    MakeFöreFam = i
                    BarnIFöregFam = i - 1
                    pilY = bLabel(i).Top - 2

                    reset = True 'Flagga för att avbryta loopen
                    Exit For 'Om condition är rätt. Exit.
                End If

                For j = 1 To tempDelta(i - 1)
                    ' Mindy runs across all families, so it follows the consecutive child
                    ' numbering of bRuta.
                    Mindy = Mindy + 1
                    If Math.Abs(Y - lastBarn(Mindy).Top) < y_ref / 2 Then

                        UtpekadPerson = CLng(lastBarn(Mindy).Tag)
                        UtpekadFamilj = CLng(mLabel(i).Tag)
                        ' For a child in a family whose spouse row is hidden, SaknadMakeFamilj
                        ' gets the family number, and the first child also records the family
                        ' index in MakeIFam and BarnIFöregFam.
                        If j = 1 And bLabel(i).Visible = False Then MakeIFam = i : BarnIFöregFam = i
                        If bLabel(i).Visible Then
                        Else
                            If bLabel(i).Visible = False Then
                                SaknadMakeFamilj = mLabel(i).Tag
                            End If
                        End If
                        BarnIFam = i
                        BarnFöre = j
                        pilY = lastBarn(Mindy).Top
                        reset = True
                        Exit For
                    End If
                Next j
                If reset Then
                    Exit For
                End If
            Next i
            If reset = False Then
                pilY = PilPos0
            End If
        End If

        ' Row positions are shifted up by half the arrow height so the arrow is centred on the
        ' row; the top position is left unchanged.
        If pilY > PilPos0 Then
            pilY = pilY - PictureBoxPil.Height \ 2
        End If

        PekarePlacera(pilY, i, j, Mindy)
    End Sub

    ''' <summary>
    ''' When Y is the top position, the selection globals are cleared. The arrow is moved unless it
    ''' is already at the top and stays there, and it gets focus when it points at a row.
    ''' </summary>
    Public Sub PekarePlacera(ByVal Y As Integer, ByVal i As Integer, ByVal j As Integer, ByVal k As Integer)
        On Error Resume Next
        If Y = PilPos0 Then
            SaknadMakeFamilj = 0
            MakeFöreFam = 0
            MakeIFam = 0
            BarnIFöregFam = 0
            BarnIFam = 0
            BarnFöre = 0
            UtpekadPerson = 0
            UtpekadFamilj = 0
        End If
        If PictureBoxPil.Top = PilPos0 And Y = PilPos0 Then
        Else
            PictureBoxPil.Left = 0
            PictureBoxPil.Top = Y
            If Y <> PilPos0 Then
                PictureBoxPil.Focus()
            End If
        End If
    End Sub

    ''''Omritning av personfönstret. Labels, Pilen och bokmärken justeras.
    Public Sub AktuellPersonResize(ByVal f As Form)
        ' Enforces the minimum width and repositions the strips and fixed labels. It then
        ' re-stacks the visible family and child rows with the same gaps as VisaMakarOchBarn and
        ' sets the height so the client area ends at the last row. It relies on antalFamiljer and
        ' antalBarn from the last display.
        On Error Resume Next
        Dim y As Integer = 0
        Dim i As Integer = 0
        Dim Mindy As Integer
        Dim j As Integer
        If f.Width < AktPersMinVidd Then f.Width = AktPersMinVidd
        AktPers_PositionButton()
        AktPers_PositionPersonLabel(f)
        Dim Label_hojd0 As Integer = pRuta(0).Top + pRuta(0).Height
        y = Label_hojd0

        If antalFamiljer > 0 Then
            For j = 0 To antalFamiljer - 1
                y = y + 3
                If vRuta(j + 1).Visible Then PositionMakeLabel(pRuta(0), mRuta(j + 1), vRuta(j + 1), y)
                For i = 0 To antalBarn(j) - 1
                    ' Only visible child rows are placed and counted, in the same consecutive
                    ' order in which they were filled.
                    If bRuta(Mindy + 1).Visible Then
                        y = y + 1
                        PositionBarnLabel(pRuta(0), bRuta(Mindy + 1), y)
                        Mindy = Mindy + 1
                    End If
                Next i
            Next j
        End If

        f.Height = y - f.ClientRectangle.Height + f.Height

    End Sub

    ''''Omritning av personfönstret. Labels, Pilen och bokmärken justeras. Kopia
    Public Sub AktuellPersonResizeK(ByVal f As Form)
        ' Copy-window version, using the K arrays and K counters.
        On Error Resume Next
        Dim y As Integer = 0
        Dim i As Integer = 0
        Dim Mindy As Integer
        Dim j As Integer
        If f.Width < AktPersMinVidd Then f.Width = AktPersMinVidd
        AktPersK_PositionButtonK()
        AktPersK_PositionPersonLabelK(f)
        Dim Label_hojd0 As Integer = pRutaK(0).Top + pRutaK(0).Height
        y = Label_hojd0

        If antalFamiljerK > 0 Then
            For j = 0 To antalFamiljerK - 1
                y = y + 3
                If vRutaK(j + 1).Visible Then PositionMakeLabel(pRutaK(0), mRutaK(j + 1), vRutaK(j + 1), y)
                For i = 0 To antalBarnK(j) - 1
                    If bRutaK(Mindy + 1).Visible Then
                        y = y + 1
                        PositionBarnLabel(pRutaK(0), bRutaK(Mindy + 1), y)
                        Mindy = Mindy + 1
                    End If
                Next i
            Next j
        End If
        f.Height = y - f.ClientRectangle.Height + f.Height
    End Sub

    'Bokmärkesknapp. Visar, skapar och tar bort bokmärken
    ''Bokmärken: tag=tidigare personkoder
    ''Bokmärke konstrueras av Tag : 123_456_789_8745895_
    Public Sub BokMärke(ByVal MusKnapp As MouseButtons, ByVal CtrlKey As Boolean)
        ' Ctrl goes to last_pn; because VisaNyPerson stores the current person first, repeated
        ' Ctrl clicks switch back and forth between the two latest persons. A right click puts the
        ' current person at the front of the bookmark list, drops its older copy and keeps at most
        ' nine others. A left click lists up to ten bookmarks by name in a context menu beside the
        ' person label, with the current person checked.
        On Error Resume Next
        If CtrlKey Then ' Ctrl: visa senast visade person
            VisaNyPerson(AktuellPerson, last_pn)
        Else

            Dim BokMärkeStr As String = CStr(PBoxBokMärke.Tag) : Dim temp_text As String = ""
            Dim pid As Long = 0 : Dim pid_a As Long = 0
            Dim CountSpaces As Integer = 0
            Dim KommaPos As Integer = 0


            ' Example: Tag "5_8_3_" with person 8 shown becomes "8_5_3_".
            If MusKnapp = MouseButtons.Right Then 'Lägg aktuell person först i bokmärket

                pid = CLng(pRuta(0).Tag)
                temp_text = pid & "_"
                KommaPos = 0
                Do
                    KommaPos = InStr(1, BokMärkeStr, "_", CompareMethod.Text)
                    If KommaPos > 0 Then
                        pid_a = Left(BokMärkeStr, KommaPos - 1)
                        BokMärkeStr = Mid(BokMärkeStr, KommaPos + 1)
                        If pid_a <> pid Then
                            temp_text = temp_text & pid_a & "_"
                            CountSpaces = CountSpaces + 1
                        End If
                    End If
                Loop Until KommaPos = 0 Or CountSpaces = 9
                PBoxBokMärke.Tag = temp_text

            ElseIf MusKnapp = MouseButtons.Left Then 'Visa bokmärken

                ' The menu items are recreated on every showing; each item's Tag keeps the person
                ' number for BokMärke_tsmItem_Click.
                cMenuStripAP.Items.Clear()
                Dim cn As New Data.OleDb.OleDbConnection(ConnString(""))
                cn.Open()
                Do
                    KommaPos = InStr(1, BokMärkeStr, "_", CompareMethod.Text)
                    If KommaPos > 0 Then
                        Dim BoxItem As ToolStripMenuItem = New ToolStripMenuItem
                        pid = CLng(Left(BokMärkeStr, KommaPos - 1))
                        BoxItem.Text = PersUppg_Inst(cn, pid, "")
                        BoxItem.Tag = pid.ToString
                        BoxItem.Checked = CBool(pid = pRuta(0).Tag)
                        If BoxItem.Checked Then BoxItem.BackColor = pRuta(0).BackColor
                        cMenuStripAP.Items.Add(BoxItem)
                        AddHandler BoxItem.Click, AddressOf BokMärke_tsmItem_Click

                        BokMärkeStr = Mid(BokMärkeStr, KommaPos + 1)
                        CountSpaces = CountSpaces + 1
                    End If
                Loop Until KommaPos = 0 Or CountSpaces = 10
                cMenuStripAP.Show(pRuta(0), -10, 10)
                cn.Close()
            End If
        End If
    End Sub

    ''Klick i menyrad vid visning av bokmärken
    Private Sub BokMärke_tsmItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Shows the chosen bookmark in the main window.
        On Error Resume Next
        Dim tsmItem As ToolStripMenuItem = CType(sender, ToolStripMenuItem) ''Anropande menyrad
        VisaNyPerson(AktuellPerson, CLng(tsmItem.Tag))
    End Sub

End Module
