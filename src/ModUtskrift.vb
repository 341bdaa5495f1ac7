' Builds and shows the print preview window for the current chart or list named by AktTavla. The
' dialog's own toolbar is reworked: the built-in print button is swapped for one wired to
' MyPrintItemClicked, and buttons for PDF, single and bulk HTML, settings and the two maps are
' added, along with a combo of chart names. The same pass loads fonts, colours, pen and brushes,
' page-number placement, margins and generation count from stored settings into module fields,
' resets the page counters, and attaches a fresh PrintDocument before the dialog is shown. The
' mouse handlers at the end act on AktTavla and pnAktTavla as they stand when clicked. Much of the
' settings-driven behaviour, and several buttons, depend on modFilhant.skarp.
Imports System.Drawing.Printing
Imports System.Drawing.Text
Imports System.Math
Imports System.Windows.Forms.DialogResult

Partial Module ModUtskrift
    ' ------------ Utskrift globala variabler för anpassning av storlek
    Friend WithEvents Ppd As PrintPreviewDialog
    ''' <summary>
    ''' Replaced by a new PrintDocument on every call to InitializePrintPreviewDialog; since the
    ''' field is WithEvents, any Handles-bound handlers move to each new instance.
    ''' </summary>
    Public WithEvents Document As New PrintDocument

    ''' <summary>
    ''' ModalUtskrift and FriståendeUtskrift together decide at the end of
    ''' InitializePrintPreviewDialog whether the dialog becomes an MDI child and whether it is shown
    ''' with ShowDialog or Show.
    ''' </summary>
    Public ModalUtskrift As Boolean
    Private AntalUtskriftsFönster As Integer
    Public FriståendeUtskrift As Boolean
    ''' <summary>
    ''' Set to a newly built combo box each time a preview is initialised, so it always refers to
    ''' the combo of the most recent dialog.
    ''' </summary>
    Public UtskriftComboBox As ToolStripComboBox

    Private WithEvents PaperSizeList As New ListBox With {.Parent = Ppd, .Location = New Point(10, 20), .Size = New Size(200, 150)}

    ' ----- Explicit anpassad Utskrift händelser för att hantera utskrifter i flera fönster
    Public Event HelpRequest As EventHandler
    Private UtskriftPåGång As Boolean    ' Hantera att utskrift går, för flera sidor

    Private FörstaSida, SistaSida As Integer
    Private NoPrint As Boolean
    Private ReadOnly antSidOrt As Integer = 0

    Private antalGårdar As Integer
    Dim gårdsBilder(0) As String ' Lista över gårdsnummer med bild
    Dim gårdsText(0) As String ' Lista med gårdars beskrivning
    Private bildBool As Boolean
    Private ortsTextBool As Boolean
    Private tillägg As Integer

    ' Variabler för aktuell tavla
    Private pnAktTavla As Long
    Private pn2AktTavla As Long
    Public FleraUtskriftsFönster As Boolean
    Public InstallTavla As New FrmInstallTavla
    Public TavleTyp As String

    Dim fnFamAkt As Long
    Private dFormat As Integer
    ' Variabler för rubriker
    Public Rubrik As String
    Public Rubrik2 As String
    Public delRub(0) As String ' Rubrikerna delade upp så att flera rubriker kan redigeras/ändras/flyttas

    ' Variabler för brödtext
    Public Tavletext As String
    Public tavRad(0) As String
    Private tempRad(0) As String
    Public tavRadFarg(0) As Integer
    Public tavRadStil(0) As Integer

    ' Konstanter för tavlor
    Public Const Antavla As String = "Antavla"
    Public Const Solfjader As String = "Solfjäder"
    Public Const Antabell As String = "Antabell"
    Public Const Ansedel As String = "Ansedel"
    Public Const Familjeakt As String = "Familjeakt"
    Public Const Ättlingar As String = "Ättlingar"
    Public Const Stamtavla As String = "Stamtavla"
    Public Const Stamtabell As String = "Stamtabell"
    Public Const Fjärilstavla As String = "Fjärilstavla"
    Public Const Kusintavla As String = "Kusintavla"
    Public Const Födelselista As String = "Födelselista"
    Public Const Vigsellista As String = "Vigsellista"
    Public Const Dödlista As String = "Dödlista"
    ''' <summary>
    ''' Gårdstavla, Ortstavla and the three list constants are compared with AktTavla when the
    ''' window title is built, each choosing a different source for the title suffix.
    ''' </summary>
    Public Const Gårdstavla As String = "Gårdstavla"
    Public Const Ortstavla As String = "Ortstavla"
    Private SolfjaderNr As Integer

    Public UtskriftHtml As Boolean = False
    Public SkrivDirektHtml As Boolean = False
    Public sokRelBool As Boolean = False
    Public Sok_pn1, Sok_pn2 As Long
    Public FullTavla As Boolean = True
    Public genNr(0) As Long
    Private ReadOnly relPn(1) As Long
    Private familjer1(0) As Long
    Private familjer2(0) As Long
    ''' <summary>
    ''' Both counters are zeroed in InitializePrintPreviewDialog, so each new preview starts its
    ''' page count afresh.
    ''' </summary>
    Private antal_sidor, SidNr As Integer ' Hantering av sidnumrering
    ''' <summary>
    ''' mrgTop, mrgBot, mrgVan and mrgHog hold margins already converted in
    ''' InitializePrintPreviewDialog, not the raw stored values.
    ''' </summary>
    Private x1, x2, y1, y2, vidd, hojd, mrgTop, mrgBot, mrgVan, mrgHog As Integer
    Private deltaY As Single
    Private linesPerPage As Integer
    Private linjer As String
    Private rubHojd As Single = 0
    Private sidVidd, sidHojd As Integer
    Public radAvst As Single
    Private sidnummer As String = ""
    Private antled As Integer
    Private ReadOnly NotList(0) As String
    Private ReadOnly mån(12), mon(12) As String
    Public m(0), mm(0), m2(0), mm2(0) As String
    Private mm1(0), mm3(0) As String
    Public mFarg(0), mStil(0), mFont(0) As Integer
    Private m1Stil(0), m1Farg(0), m1Font(0),
        m2Stil(0), m2Farg(0), m2Font(0),
        mmFarg(0), mmStil(0), mmFont(0),
        mm2Stil(0), mm2Farg(0), mm2Font(0) As Integer

    Private Sok_anr1, Sok_anr2 As Long
    Private ReadOnly sid(0, 0) As String
    Private tLage(0) As Integer
    Private rubSort(0) As String
    Public p_nr(0), f_nr(0), p_nr2(0), f_nr2(0), g_nr(0), a_nr(0), a_auto(0), autoNr(0) As Long
    Private auto As Long
    Private ReadOnly antPrs, antMak As Long

    Public genPers(0, 0) As Long
    Public genFam(0, 0), genMake(0, 0), genBarn(0, 0) As String
    Private genPar(0, 0) As Integer
    Public antPersPerGen(0) As Integer
    Public genAtt() As Integer
    Public antAtt As Integer
    Private deltaIndr, ledAttl As Integer
    Private xPos() As Integer
    Private pnrAttl(0) As Long
    Private yForts(0) As Integer
    Private ReadOnly tabb(0) As Integer

    Public FamAkt_endEnFam As Boolean
    Private KusinGenAnt(0) As Integer

    Private ReadOnly rad(0) As String
    Private antbarn As Integer

    ' Tempvariabel utskrift kusinlista
    Public antalRader As Long
    Public SokListPnr(0) As Long
    Public SokListOrdnNr(0) As Integer

    ' Globala variabler utskrift av Dataskärm, farger mm
    Private myPen As Pen
    Private myBrush As SolidBrush
    Private myBrush2 As SolidBrush
    Private myBrushMarkering As SolidBrush
    Private defaultBrush As SolidBrush
    Public grundfargNr0, grundfargNr1, grundfargNr2, grundfargNr3 As Integer
    ''' <summary>
    ''' Used as the fallback body font for both printFont and printFont2 when no stored font is
    ''' found or skarp is off.
    ''' </summary>
    Public defaultFont As New Font("Tahoma", 9 * 1, FontStyle.Regular)
    Private printFont As Font
    Private printFontColor As Color
    Private printFont2 As Font
    Private printFontColor2 As Color
    Public printRubrikFontDefault As New Font("Tahoma", 14 * 1, FontStyle.Regular)
    Private printRubrikFont As Font
    Private printRubrikFontColor As Color
    Private ramFarg, rutFarg, linjeFarg As Color
    Private ReadOnly bottenFarg As Color
    Private antRad, vigsel As Integer

    Private Const RamBredd As Single = 203
    Private Const Ramhöjd As Single = 290
    Public Const linje As String = "[lin"
    Public antRaderITavla As Integer

    ''' <summary>
    ''' Every field touched here is reset or reloaded on each call, so one preview's fonts, colours
    ''' and page state never carry into the next.
    ''' </summary>
    Public Sub InitializePrintPreviewDialog(previewDialog As PrintPreviewDialog)
        ' With Resume Next, any failing step, such as a missing toolbar item or a non-numeric
        ' setting, is skipped and the rest still runs, so the dialog can appear with only partial
        ' setup.
        On Error Resume Next
        My.Forms.MDIBranero.Cursor = Cursors.WaitCursor
        previewDialog.Tag = AktTavla
        previewDialog.Name = "utskrift"
        previewDialog.ClientSize = New Size(820, 1150)
        previewDialog.Location = New Point(0, 0)
        previewDialog.UseAntiAlias = True
        ' TryCast yields Nothing when the second control is not a ToolStrip, which the next line
        ' handles.
        Dim tStrip As ToolStrip = TryCast(previewDialog.Controls(1), ToolStrip)
        ' Mono's dialog has an older ToolBar there, so the buttons get a strip of their own.
        If tStrip Is Nothing Then tStrip = New ToolStrip : previewDialog.Controls.Add(tStrip)
        tStrip.Name = "tStrip_Utskrift"
        tStrip.AutoSize = False
        tStrip.Stretch = True
        ' The strip is made 10 % wider and 1.6 times tSize tall; for example, a tSize of 20 gives
        ' a height of 32.
        tStrip.Size = New Size(CInt(tStrip.Width * 1.1), CInt(modFilhant.tSize * 1.6))

        ' A label made only of padding characters leaves a blank gap before the first added
        ' separator.
        Dim lblTom As New ToolStripLabel With {.Text = Chr(160) & Chr(160) & Chr(160) & Chr(160) & Chr(160) & Chr(160)}
        tStrip.Items.Add(lblTom)
        Dim sep1 As New ToolStripSeparator
        tStrip.Items.Add(sep1)

        ' Ersätt standardknappen för utskrift med en egen
        Dim printKnapp As ToolStripItem = tStrip.Items("printToolStripButton")
        Dim nyPrintKnapp As ToolStripItem
        With printKnapp
            nyPrintKnapp = tStrip.Items.Add(.Text, .Image, AddressOf MyPrintItemClicked)
            nyPrintKnapp.DisplayStyle = ToolStripItemDisplayStyle.Image
            nyPrintKnapp.ToolTipText = "Utskrift på skrivare"
        End With
        tStrip.Items.Remove(printKnapp)

        Dim sep2 As New ToolStripSeparator
        tStrip.Items.Add(sep2)
        Dim btnPdf As ToolStripButton = CType(modFilhant.NewToolStripButton(tStrip, "btnPdf", My.Resources.ResourceAna.jpgPdf, "Spara Pdf", False), ToolStripButton)
        Dim btnHtm As ToolStripButton = CType(modFilhant.NewToolStripButton(tStrip, "btnHtm", My.Resources.ResourceAna.jpgHtm, "Spara Html Enstaka tavla", False), ToolStripButton)
        Dim btnHtmMass As ToolStripButton = CType(modFilhant.NewToolStripButton(tStrip, "btnHtmMass", My.Resources.ResourceAna.jpgHtm2, "Spara Html Släkttavlor", False), ToolStripButton)
        btnHtmMass.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
        btnHtmMass.Text = "Släkt"
        ' Without skarp, the bulk HTML button is shown but disabled.
        If Not modFilhant.skarp Then
            btnHtmMass.Enabled = False
        End If
        Dim sep3 As New ToolStripSeparator
        tStrip.Items.Add(sep3)

        ' Listor och fristående tavlor kan inte byta tavla
        Dim i As Integer
        Dim fastTavla As Boolean = False
        ' A chart counts as fixed when its name has ":" as the second character, or when it equals
        ' one of Tavla_Namn(11) to Tavla_Namn(15); fixed charts cannot switch to another chart,
        ' and their map buttons are disabled below.
        If Mid(AktTavla, 2, 1) = ":" Then
            fastTavla = True
        Else
            For i = 11 To 15
                If AktTavla = Tavla_Namn(i) Then
                    fastTavla = True
                    Exit For
                End If
            Next
        End If

        ' A fixed chart gets only its own name in the combo; otherwise names 1 to 10 are offered.
        UtskriftComboBox = CType(modFilhant.NewToolStripComboBox(tStrip, "cBoxTavlor", 100, False), ToolStripComboBox)
        If fastTavla Then
            With UtskriftComboBox
                .Text = AktTavla
                .Items.Add(AktTavla)
                .ToolTipText = "Tavlor - Tabeller"
            End With
        Else
            With UtskriftComboBox
                .Text = AktTavla
                For i = 1 To 10
                    ' Not binds tighter than And, which binds tighter than Or, so this reads skarp
                    ' Or (Not skarp And (i is 1, 4 or 6)): without skarp, only three names are
                    ' listed.
                    If modFilhant.skarp Or Not modFilhant.skarp And (i = 1 Or i = 4 Or i = 6) Then
                        .Items.Add(Tavla_Namn(i))
                    End If
                Next
                .ToolTipText = "Tavlor - Tabeller"
            End With
        End If

        Dim sep4 As New ToolStripSeparator
        tStrip.Items.Add(sep4)
        Dim btnInst As ToolStripButton = CType(modFilhant.NewToolStripButton(tStrip, "btnInst", My.Resources.ResourceAna.jpgInst, "Inställningar", False), ToolStripButton)
        If Not modFilhant.skarp Then
            btnInst.Enabled = False
        End If
        Dim sep5 As New ToolStripSeparator
        tStrip.Items.Add(sep5)
        Dim btnAnkarta As ToolStripButton = CType(modFilhant.NewToolStripButton(tStrip, "btnAnkarta", My.Resources.ResourceAna.jpgAnKarta, "Ankarta", False), ToolStripButton)
        Dim btnÄttkarta As ToolStripButton = CType(modFilhant.NewToolStripButton(tStrip, "btnÄttkarta", My.Resources.ResourceAna.jpgAttlKarta, "Ättlingskarta", False), ToolStripButton)
        btnAnkarta.Enabled = Not fastTavla
        btnÄttkarta.Enabled = Not fastTavla
        If Not modFilhant.skarp Then
            btnAnkarta.Enabled = False
            btnÄttkarta.Enabled = False
        End If

        ' The built-in close button is taken off the strip entirely, not just hidden.
        Dim closeKnapp As ToolStripItem = tStrip.Items("closeToolStripButton")
        closeKnapp.Text = ""
        tStrip.Items.Remove(closeKnapp)

        ' The handlers hang on MouseDown rather than Click, so they fire on a press of any mouse
        ' button; the map and settings handlers ignore which button it was and pass Left.
        AddHandler btnÄttkarta.MouseDown, AddressOf ÄttlMouseDown
        AddHandler btnAnkarta.MouseDown, AddressOf AnorMouseDown
        AddHandler btnHtm.MouseDown, AddressOf HtmlMouseDown
        AddHandler btnHtmMass.MouseDown, AddressOf HtmlMassMouseDown
        AddHandler btnPdf.MouseDown, AddressOf PdfMouseDown
        AddHandler btnInst.MouseDown, AddressOf InstMouseDown

        ' Only the exact text "True" shows maximise and minimise; any other value hides them and
        ' shows the help button, which Windows Forms displays only when both of those boxes are
        ' off.
        If modAktuellPerson.Hamta_Inst("Print", "maxbutton", "Install") = "True" Then
            previewDialog.MaximizeBox = True
            previewDialog.MinimizeBox = True
            previewDialog.HelpButton = False
        Else
            previewDialog.MaximizeBox = False
            previewDialog.MinimizeBox = False
            previewDialog.HelpButton = True
        End If
        previewDialog.MinimumSize = New Size(300, 400)
        previewDialog.UseAntiAlias = True
        previewDialog.Icon = My.Forms.MDIBranero.Icon
        ' The title gets a suffix from the farm reference fields, the place list, or search inputs
        ' 7, 13 or 2 for births, deaths and marriages when those are not empty; other charts
        ' without ":" in the second position get the person text for pnAktTavla.
        previewDialog.Text = "  Dokumenthantering - " & AktTavla
        If AktTavla = Gårdstavla Then
            previewDialog.Text &= ": " & modFilhant.Text_Refgard(0).Text & " " & modFilhant.Text_Refgard(1).Text
        ElseIf AktTavla = Ortstavla Then
            previewDialog.Text &= ": " & modFilhant.cmbRefGardLista.Text
        ElseIf AktTavla = Födelselista Then
            If modSokning.SokTxtInmatning(7).Text <> "" Then
                previewDialog.Text &= ": " & modSokning.SokTxtInmatning(7).Text
            End If
        ElseIf AktTavla = Dödlista Then
            If modSokning.SokTxtInmatning(13).Text <> "" Then
                previewDialog.Text &= ": " & modSokning.SokTxtInmatning(13).Text
            End If
        ElseIf AktTavla = Vigsellista Then
            If modSokning.SokTxtInmatning(2).Text <> "" Then
                previewDialog.Text &= ": " & modSokning.SokTxtInmatning(2).Text
            End If
        ElseIf Mid(AktTavla, 2, 1) <> ":" Then
            previewDialog.Text &= ": " & modDatahant.PersUppg_Inst(Nothing, pnAktTavla, "")
        End If

        ' Typsnitt och färger
        printRubrikFont = printRubrikFontDefault
        printFont = defaultFont
        printFont2 = defaultFont
        printRubrikFontColor = Color.FromName("black")
        printFontColor = Color.FromName("black")
        printFontColor2 = Color.FromName("black")
        modAktuellPerson.StallKnappstorlek(tStrip, 0)
        Dim tavla As String = AktTavla
        If modFilhant.skarp Then
            If Font_Hamta("Print", "rubfont") IsNot Nothing Then
                printRubrikFont = Font_Hamta("Print", "rubfont")
            End If
            printRubrikFontColor = FontColor_Hamta("Print", "rubfont", "")
            If PrintFont_Hamta(tavla, "", FontStyle.Regular) IsNot Nothing Then
                printFont = PrintFont_Hamta(tavla, "", FontStyle.Regular)
            End If
            printFontColor = FontColor_Hamta(tavla, "font", "")
            If PrintFont_Hamta(tavla, "2", FontStyle.Regular) IsNot Nothing Then
                printFont2 = PrintFont_Hamta(tavla, "2", FontStyle.Regular)
            End If
            printFontColor2 = FontColor_Hamta(tavla, "font", "2")
        End If
        ' Without skarp, frame, grid and line colours are all black regardless of stored settings.
        If modFilhant.skarp Then
            ramFarg = ColorFromName(modAktuellPerson.Hamta_Inst("Print", "ramFarg", "Install"))
        Else
            ramFarg = ColorFromName("black")
        End If
        If modFilhant.skarp Then
            rutFarg = ColorFromName(modAktuellPerson.Hamta_Inst("Print", "rutFarg", "Install"))
        Else
            rutFarg = ColorFromName("black")
        End If
        If modFilhant.skarp Then
            linjeFarg = ColorFromName(modAktuellPerson.Hamta_Inst("Print", "linjeFarg", "Install"))
        Else
            linjeFarg = ColorFromName("black")
        End If
        ' Old GDI objects are disposed before new ones are made from the colours just loaded; the
        ' pen takes the grid colour rutFarg.
        If myPen IsNot Nothing Then myPen.Dispose()
        If myBrush IsNot Nothing Then myBrush.Dispose()
        If myBrush2 IsNot Nothing Then myBrush2.Dispose()
        If myBrushMarkering IsNot Nothing Then myBrushMarkering.Dispose()
        If defaultBrush IsNot Nothing Then defaultBrush.Dispose()
        myPen = New Pen(rutFarg)
        myBrush = New SolidBrush(printFontColor)
        myBrush2 = New SolidBrush(printFontColor2)
        myBrushMarkering = New SolidBrush(modFilhant.markeringsFarg)
        defaultBrush = New SolidBrush(Color.FromName("black"))
        ' Thickness stays 1 unless skarp is on and the setting is non-empty; if the stored value
        ' is not numeric, CInt fails, Resume Next skips the assignment, and the width stays at 1.
        Dim rutTjocklek As Integer = 1
        If modFilhant.skarp And modAktuellPerson.Hamta_Inst("Print", "rutTjock", "Install").ToString <> "" Then
            rutTjocklek = CInt(modAktuellPerson.Hamta_Inst("Print", "rutTjock", "Install"))
        End If
        myPen.Width = rutTjocklek

        ' Sidhantering
        SidNr = 0
        antal_sidor = 0
        deltaY = 0
        linesPerPage = 0
        linjer = ""
        ' The stored page-number placement replaces the default only when non-empty, and the value
        ' "(Inget sidnr)" is turned into an empty string.
        sidnummer = "Höger"
        If modFilhant.skarp Then
            If modAktuellPerson.Hamta_Inst("Print", "sidnr", "Install") <> "" Then
                sidnummer = modAktuellPerson.Hamta_Inst("Print", "sidnr", "Install")
            End If
            If sidnummer = "(Inget sidnr)" Then
                sidnummer = ""
            End If
        End If

        ' Marginaler
        Dim marginalTillägg As Single = 3.5
        ' Each stored margin is increased by 3.5, divided by 2.54, multiplied by 10, and rounded
        ' by CInt; a stored 1 gives (1 + 3.5) / 2.54 * 10 = 17.7, which becomes 18.
        Marginaler_Hamta(mrgTop, mrgBot, mrgVan, mrgHog)
        mrgTop = CInt((mrgTop + marginalTillägg) / 2.54 * 10)
        mrgBot = CInt((mrgBot + marginalTillägg) / 2.54 * 10)
        mrgVan = CInt((mrgVan + marginalTillägg) / 2.54 * 10)
        mrgHog = CInt((mrgHog + marginalTillägg) / 2.54 * 10)
        ' The generation count comes from the chart's own settings section, and is 0 when skarp is
        ' off or the value is empty.
        If modFilhant.skarp And modAktuellPerson.Hamta_Inst(tavla, "antled", "Install") <> "" Then
            antled = CInt(modAktuellPerson.Hamta_Inst(tavla, "antled", "Install"))
        Else
            antled = 0
        End If

        ' The dialog gets its document before it is shown; landscape applies only when the
        ' "liggande" setting is exactly "True".
        Document = New PrintDocument
        previewDialog.Document = Document
        Document.DefaultPageSettings.Landscape = (modAktuellPerson.Hamta_Inst("Print", "liggande", "Install") = "True")
        ' MdiParent is set before Show. A standalone or modal print keeps the dialog as a
        ' top-level window.
        If Not FriståendeUtskrift And Not ModalUtskrift Then
            previewDialog.MdiParent = My.Forms.MDIBranero
        End If
        ' ShowDialog blocks until the window closes, so in the modal case BringToFront runs only
        ' afterwards; Show returns at once.
        If ModalUtskrift Then
            previewDialog.ShowDialog()
        Else
            previewDialog.Show()
        End If
        previewDialog.BringToFront()
    End Sub

    ''' <summary>
    ''' Calls modSlaktKartor.Attling for the chart's person pnAktTavla, always passing the left
    ''' button whichever one was pressed.
    ''' </summary>
    Private Sub ÄttlMouseDown(sender As Object, e As MouseEventArgs)
        modSlaktKartor.Attling(pnAktTavla, MouseButtons.Left)
    End Sub

    Private Sub AnorMouseDown(sender As Object, e As MouseEventArgs)
        modSlaktKartor.Anor(pnAktTavla, MouseButtons.Left)
    End Sub

    ''' <summary>
    ''' Passes the current chart name with the context "Utskrift", so the settings loader knows it
    ''' was opened from the print window.
    ''' </summary>
    Private Sub InstMouseDown(sender As Object, e As MouseEventArgs)
        Installningar_Tavla_Ladda(AktTavla, MouseButtons.Left, "Utskrift")
    End Sub

    ''' <summary>
    ''' The archive folder is looked up only while HtmlArkiv is empty, then reused; the suggested
    ''' file name joins chart and person number, so "Antavla" with 125 gives "Antavla125".
    ''' </summary>
    Private Sub HtmlMouseDown(sender As Object, e As MouseEventArgs)
        On Error GoTo Fel
        Dim sparaDialog As New SaveFileDialog
        If modHtml.HtmlArkiv = "" Then
            modHtml.HtmlArkiv = modHtml.HtmlArkiv_Hämta()
        End If
        sparaDialog.InitialDirectory = modHtml.HtmlArkiv
        sparaDialog.FileName = AktTavla & CStr(pnAktTavla)
        sparaDialog.Filter = "Html-filer (*.html; *.htm)|*.html;*.htm|Alla filer (*.*)|*.*"
        sparaDialog.AddExtension = True
        ' The HTML is written only when the user confirms with OK; cancelling just disposes the
        ' dialog.
        If sparaDialog.ShowDialog() = DialogResult.OK Then
            Dim filNamn As String = sparaDialog.FileName
            modHtml.OK_Html_Direkt(Nothing, AktTavla, pnAktTavla, filNamn)
        End If
        sparaDialog.Dispose()
        Exit Sub
' Any error in the save flow jumps here, is shown in a message box, and the dialog is still
' disposed.
Fel:
        MsgBox(Err.Description, MsgBoxStyle.Exclamation)
        If sparaDialog IsNot Nothing Then sparaDialog.Dispose()
    End Sub

    ''' <summary>
    ''' Unlike the other handlers, this one passes the actual mouse button on, and its errors are
    ''' silently skipped.
    ''' </summary>
    Private Sub HtmlMassMouseDown(sender As Object, e As MouseEventArgs)
        On Error Resume Next
        modHtml.Ladda_Html(e.Button)
    End Sub
End Module
