' Drives three tool windows backed by the Jet database named in Tillbh: a first-name list, a
' perpetual calendar, and a county/municipality/parish/place lookup with stored web addresses.
' Each Ladda_ routine either toggles its open form (right click closes, left click focuses) or
' builds it and adds a toolstrip through Ladda_Tillbh_Knappar, whose buttons go into the shared
' Sokning_Knapp array. The calendar computes a year in a fixed order: days per month into dpmån,
' the Easter cycle, other holidays, solstices and week numbers, all filling Helgdag(month, day),
' which the year and month views then paint onto label grids. Calendar clicks feed NmnVisaEnlDatum
' or NmnVisaEnlNamn, which fill the first-name form from the Namn and Tolkning tables. The parish
' lists keep a parallel ListNr array of codes whose length tells ForsVisa_Uppgift what kind of row
' was chosen. Every routine runs under On Error Resume Next, so a failing statement is skipped and
' the next one still runs.
Imports QuataFen.modAktuellPerson
Imports System.Data.OleDb
Module modTillbehor
    ''' <summary>
    ''' Form hosting the web-address grid built by ForsWebAdress_Lista; a new instance replaces it
    ''' each time that list is opened.
    ''' </summary>
    Public AnaGridFors As New frmAllman
    ''' <summary>
    ''' Grid placed on AnaGridFors and stretched over its client area by Resize_AnaGridFors.
    ''' </summary>
    Private AnaDbGridFors As New DataGridView
    ''' <summary>
    ''' An empty value makes most routines here return at once, and makes ConnStringTillBh return an
    ''' empty connection string.
    ''' </summary>
    Public Tillbh As String 'Vald Tillbehörsdatabas
    ''' <summary>
    ''' Toolstrip of the tools form built last; the form layouts read its height to place their
    ''' content just below it.
    ''' </summary>
    Private tStrip_Tillbehör As ToolStrip
    Private månadsnamn As Label
    ''' <summary>
    ''' Year-view labels: dag(month, 0) is the month header and dag(month, 1..31) the days; month
    ''' index 0 is unused.
    ''' </summary>
    Private ReadOnly dag(12, 31) As Label
    ''' <summary>
    ''' Month-view labels for days 1..31, one array per column (date, weekday, name, holiday, week);
    ''' index 0 is unused.
    ''' </summary>
    Private ReadOnly datum(31) As Label
    Private ReadOnly vdag(31) As Label
    Private ReadOnly namn(31) As Label
    Private ReadOnly helg(31) As Label
    Private ReadOnly vecka(31) As Label
    ''' <summary>
    ''' Toolstrip buttons of whichever tools form was built most recently; slot meanings differ per
    ''' form, so a routine that reads a slot gets the button of the form that built the strip last.
    ''' </summary>
    Public Sokning_Knapp(4) As ToolStripButton
    ''' <summary>
    ''' Keeps the first-name form's Joker button, so NmnVisaEnlNamn can still read it after another
    ''' form has refilled Sokning_Knapp.
    ''' </summary>
    Private fornamnJoker As ToolStripButton
    ''' <summary>
    ''' Edit buttons created only for the parish form when VBLäge is set.
    ''' </summary>
    Private ReadOnly Sokning_Knapp_X(2) As ToolStripButton
    ''' <summary>
    ''' Map-provider selector on the parish form; ForsKartLeverantör saves its text as a setting.
    ''' </summary>
    Private cmbForsam As ToolStripComboBox
    ''' <summary>
    ''' Builds the toolstrip for form f and refills Sokning_Knapp: slot 0 is always OK, slot 1
    ''' depends on the form, and slots 2 to 4 are created only for some forms, so slots not rebuilt
    ''' here keep the buttons of an earlier form.
    ''' </summary>
    Private Sub Ladda_Tillbh_Knappar(ByVal f As Form)
        On Error Resume Next
        'Button bas
        tStrip = NewToolStrip(f, f.Name & "_ToolStrip")
        tStrip_Tillbehör = tStrip
        Sokning_Knapp(0) = NewToolStripButton(tStrip, f.Name & "_OK", My.Resources.ResourceAna.jpgOK, "OK", False)
        'Tilläggsbuttons
        'Kalender är aktuell formulär
        If f Is Kalender Then
            Sokning_Knapp(1) = NewToolStripButton(tStrip, f.Name & "_Toggla", My.Resources.ResourceAna.jpgToggla, "År - Månad", False)
            'Webbadress är aktuell formulär
        ElseIf f Is WebAdress Then
            Sokning_Knapp(1) = NewToolStripButton(tStrip, f.Name & "_Rensa", My.Resources.ResourceAna.jpgRensa, "Rensa", False)
            If VBLäge Then
                Sokning_Knapp(2) = NewToolStripButton(tStrip, f.Name & "_ForsLista", My.Resources.ResourceAna.jpgTabell, "Lista", False)
            End If
        Else
            ' The final True is passed only for the Joker button, which the search routines later
            ' read through CheckState as an on/off switch.
            Sokning_Knapp(1) = NewToolStripButton(tStrip, f.Name & "_Joker", My.Resources.ResourceAna.jpgJoker, "Joker", True)
            If f Is Fornamn Then fornamnJoker = Sokning_Knapp(1)
            Sokning_Knapp(2) = NewToolStripButton(tStrip, f.Name & "_Rensa", My.Resources.ResourceAna.jpgRensa, "Rensa", False)
            If f Is Forsamling Then 'Aktuell formulär
                Sokning_Knapp(3) = NewToolStripButton(tStrip, f.Name & "_Webben", My.Resources.ResourceAna.jpgWWW, "Webben", False)
                Sokning_Knapp(4) = NewToolStripButton(tStrip, f.Name & "_Karta", My.Resources.ResourceAna.jpgSverige, "Karta", False)
                cmbForsam = NewToolStripComboBox(tStrip, "ComboForsam", 80, True)
                cmbForsam.ToolTipText = "Kartor"
                ' The saved provider is added first and then shown as the combo text, so the list
                ' opens with the current choice on top and the other provider second.
                Dim sLev As String = Hamta_Inst("Forsamling", "Kartlev", "Install")
                If sLev = "Google" Then
                    cmbForsam.Items.Add("Google")
                    cmbForsam.Items.Add("Eniro")
                Else
                    cmbForsam.Items.Add("Eniro")
                    cmbForsam.Items.Add("Google")
                End If
                cmbForsam.Text = sLev
            End If
            If VBLäge Then
                If f Is Forsamling Then
                    Sokning_Knapp_X(0) = NewToolStripButton(tStrip, f.Name & "_Tabort", My.Resources.ResourceAna.jpgT0, "Ta bort församling", False)
                    Sokning_Knapp_X(1) = NewToolStripButton(tStrip, f.Name & "_Ändra", My.Resources.ResourceAna.jpgÄ0, "Ändra församling", False)
                    Sokning_Knapp_X(2) = NewToolStripButton(tStrip, f.Name & "_NyFörs", My.Resources.ResourceAna.jpgN, "Ny församling", False)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' An open form is closed by a right click and focused by a left click; otherwise a new form is
    ''' created as an MDI child, laid out and filled with the names of today's month.
    ''' </summary>
    Public Sub Ladda_Fornamn(ByVal musKnapp As MouseButtons)
        On Error Resume Next
        If Tillbh = "" Then Exit Sub
        If IsFormOpen(Fornamn) Then 'Stäng form
            If musKnapp = MouseButtons.Right Then Fornamn.Close() : Exit Sub
            If musKnapp = MouseButtons.Left Then Fornamn.Focus() : Exit Sub
            Exit Sub
        End If
        Fornamn = New FrmFornamn With {.MdiParent = MDIBranero}
        Dim f As Form = Fornamn
        f.Name = "Förnamn"
        Ladda_Tillbh_Knappar(f)
        ' The search frame goes under the toolstrip and the list under the frame; the form is then
        ' sized to the list's bottom edge, and the list and frame are stretched to the client area
        ' only after Form_Oppna has set the final size.
        Fornamn.FrameFornamn.Top = tStrip_Tillbehör.Height + 1
        Fornamn.ListViewNamn.Top = Fornamn.FrameFornamn.Top + Fornamn.FrameFornamn.Height
        Fornamn.Show()
        Form_Oppna(f, AktuellPerson.Left + AktuellPerson.Width, 0, Fornamn.ListViewNamn.Width, Fornamn.ListViewNamn.Top + Fornamn.ListViewNamn.Height)
        Fornamn.ListViewNamn.Width = Fornamn.ClientRectangle.Width
        Fornamn.ListViewNamn.Height = Fornamn.ClientRectangle.Height - Fornamn.ListViewNamn.Top
        Fornamn.FrameFornamn.Width = Fornamn.ClientRectangle.Width
        ' Fills manad, which NmnVisaEnlDatum needs to turn month numbers into names even when the
        ' calendar has never been opened.
        KalMånadsnamn()
        NmnVisaEnlDatum(f, "")
    End Sub
    ''' <summary>
    ''' aarIn, when given, is the year to show; on an already open calendar a left click focuses it
    ''' and, with a year given, redraws the year view for that year.
    ''' </summary>
    Public Sub Ladda_Kalender(ByVal musKnapp As MouseButtons, Optional ByVal aarIn As String = "")
        On Error Resume Next
        If Tillbh = "" Then Exit Sub
        If IsFormOpen(Kalender) Then 'Stäng form
            If musKnapp = MouseButtons.Right Then Kalender.Close() : Exit Sub
            If musKnapp = MouseButtons.Left Then Kalender.Focus() : If aarIn <> "" Then KalHelår(Kalender, aarIn)
            Exit Sub
        End If
        Kalender = New FrmKalender With {.MdiParent = MDIBranero}
        Dim f As Form = Kalender
        f.Name = "Kalender"
        Ladda_Tillbh_Knappar(f)
        ' The form is kept off screen at a small size while hundreds of labels are built, and is
        ' placed and sized afterwards.
        f.Left = -1000
        f.Width = 100
        f.Height = 100
        ' Month names, weekday names and the holiday texts from the database must be loaded before
        ' KalHelår below, because KalHelgdagar builds its labels from hDagSve, pDagSve and the
        ' connector words.
        KalMånadsnamn()
        KalVeckodagar()
        KalHelgdagar_Läs()
        KalSolStåndsDagarIni()
        Kalender.scrollArtal.Focus()
        KalKalNamn_Läs()
        ' sAr is text; assigning it to scrollArtal.Value relies on implicit conversion to Integer.
        Dim sAr As String
        If aarIn <> "" Then
            sAr = aarIn
        Else
            sAr = Year(Now)
        End If
        Kalender.txtArtal.Text = sAr
        Kalender.scrollArtal.Value = sAr
        Dim krLabel As ClsLabelKalender = Nothing
        Dim mx As Integer
        ' Creates 12 × 32 labels in panelAr: the first pass constructs the ClsLabelKalender on the
        ' panel, each later pass adds one label, and the new label is fetched by the running index
        ' mx, which ends at 383.
        For i As Integer = 1 To 12
            For m As Integer = 0 To 31
                If i = 1 And m = 0 Then
                    krLabel = New ClsLabelKalender(Kalender.panelAr)
                Else
                    krLabel.AddNewLabel()
                End If
                dag(i, m) = krLabel(mx)
                ' The label Name holds the lowercase month name, which KalKlick compares with
                ' manad to know which month column was clicked.
                dag(i, m).Name = manad(i)
                If m = 0 Then
                    dag(i, m).Height = 15
                    dag(i, m).TextAlign = ContentAlignment.MiddleCenter
                End If
                mx = mx + 1
            Next m
        Next i
        ' Fills the year view for sAr and returns the tallest column's height, used below for the
        ' panel height.
        Dim L As Integer = KalHelår(f, sAr)
        mx = 0
        ' Month-view labels in panelMan: index 0 is the title label, and each of days 1..31 gets
        ' five labels in the order date, weekday, name, holiday, week, so mx advances by five per
        ' day.
        For i As Integer = 0 To 31
            If i = 0 Then
                krLabel = New ClsLabelKalender(Kalender.panelMan)
                månadsnamn = krLabel(mx)
                månadsnamn.Width = 495
                månadsnamn.Height = 15
                mx = 1
            Else
                For m As Integer = 1 To 5
                    krLabel.AddNewLabel()
                    ' Column widths 25, 49, 124, 263 and 30 add up to 491 pixels; KalPlaceraMan
                    ' derives each column's left edge from these widths, so changing one shifts
                    ' every column to its right.
                    If m = 1 Then datum(i) = krLabel(mx) : datum(i).Width = 25 : datum(i).Name = "datum"
                    If m = 2 Then vdag(i) = krLabel(mx) : vdag(i).Width = 49
                    If m = 3 Then namn(i) = krLabel(mx) : namn(i).Width = 124 : namn(i).Name = "namn"
                    If m = 4 Then helg(i) = krLabel(mx) : helg(i).Width = 263
                    If m = 5 Then vecka(i) = krLabel(mx) : vecka(i).Width = 30 : vecka(i).TextAlign = ContentAlignment.MiddleRight
                    mx = mx + 1
                Next m
            End If
        Next i
        ' Panel width fits twelve month columns with one pixel between them; the month panel gets
        ' the same size, so switching views keeps the form size.
        Kalender.panelAr.Width = (dag(1, 0).Width + 1) * 12 + 2
        Kalender.panelAr.Height = L + 2
        Kalender.panelMan.Width = Kalender.panelAr.Width
        Kalender.panelMan.Height = Kalender.panelAr.Height
        Kalender.Show()
        Form_Oppna(f, AktuellPerson.Left + AktuellPerson.Width, 0, 0, 0)
        ' The form grows so its client area exactly fits the panel, adding the border difference
        ' between Width and ClientRectangle.Width; this is done after Show, when the borders are
        ' known.
        f.Width = Kalender.panelAr.Width + f.Width - f.ClientRectangle.Width
        f.Height = Kalender.panelAr.Top + Kalender.panelAr.Height + f.Height - f.ClientRectangle.Height
        ' The year box is centred and the scrollbar fills the rest of the row to its right.
        Kalender.txtArtal.Left = (Kalender.panelAr.Width - Kalender.txtArtal.Width) \ 2
        Kalender.scrollArtal.Left = Kalender.txtArtal.Left + Kalender.txtArtal.Width
        Kalender.scrollArtal.Width = Kalender.panelAr.Width - Kalender.scrollArtal.Left
        Exit Sub
    End Sub
    ''' <summary>
    ''' Positions the month-view labels in five columns whose left edges add up the column widths:
    ''' with widths 25, 49, 124 and 263 the lefts are 0, 25, 74, 198 and 461. Rows are one
    ''' date-label height apart, with one extra pixel after each Sunday row.
    ''' </summary>
    Private Function KalPlaceraMan(ByVal Ar As Integer, ByVal Man As Integer) As Integer
        On Error Resume Next
        Dim d As Integer
        Dim Ltop As Integer = 0
        Dim L As Integer
        Dim Ldatum As Integer = 0
        Dim Lvdag As Integer = Ldatum + datum(1).Width
        Dim Lnamn As Integer = Lvdag + vdag(1).Width
        Dim Lhelg As Integer = Lnamn + namn(1).Width
        Dim Lvecka As Integer = Lhelg + helg(1).Width
        månadsnamn.Left = 0
        månadsnamn.Top = 1
        månadsnamn.TextAlign = ContentAlignment.MiddleCenter
        L = månadsnamn.Height
        Ltop = Ltop + L + 3
        L = datum(1).Height
        For d = 1 To 31
            datum(d).Left = Ldatum
            datum(d).Top = Ltop
            vdag(d).Left = Lvdag
            vdag(d).Top = Ltop
            namn(d).Left = Lnamn
            namn(d).Top = Ltop
            helg(d).Left = Lhelg
            helg(d).Top = Ltop
            vecka(d).Left = Lvecka
            vecka(d).Top = Ltop
            Ltop = Ltop + L
            ' Reads the weekday text, so it must run after KalMånad has filled the labels for the
            ' month shown.
            If vdag(d).Text = "söndag" Then Ltop = Ltop + 1
        Next d
        Kalender.panelMan.Left = 0
        Kalender.panelMan.Top = tStrip_Tillbehör.Height + 2
        Return KalPlaceraMan
    End Function
    ''' <summary>
    ''' Lays out the year view as twelve 40-pixel columns 41 pixels apart, with 12-pixel rows, and
    ''' returns the largest column bottom. The header row adds 5 extra pixels and each Sunday 1, so
    ''' the height depends on the Sundays in each month: the header sits at 1, day 1 at 18 and day 2
    ''' at 30, or 31 when day 1 is a Sunday.
    ''' </summary>
    Private Function KalPlaceraAr() As Integer
        On Error Resume Next
        Dim Lindex, Ltop, Llined As Integer
        Lindex = 0
        Ltop = 0
        Llined = 40
        Dim mx As Integer = 12
        Kalender.panelAr.Left = 0
        Kalender.panelAr.Top = tStrip_Tillbehör.Height + 2
        Dim max As Integer
        For m As Integer = 1 To 12
            Lindex = (Llined + 1) * (m - 1)
            Ltop = 1
            For d As Integer = 0 To 31
                dag(m, d).Left = Lindex
                dag(m, d).Top = Ltop
                Ltop = Ltop + mx
                If d = 0 Then Ltop = Ltop + 4
                ' Right(text, 1) = "S" picks Sundays, since KalHelår ends each day text with the
                ' capital initial of vd and only söndag starts with S; blank days never match.
                If Right(dag(m, d).Text, 1) = "S" Or d = 0 Then Ltop = Ltop + 1
            Next d
            If Ltop > max Then max = Ltop
        Next m
        ' Makes the year panel the visible one; KalKlick uses Visible to tell which view was
        ' clicked.
        Kalender.panelMan.Visible = False
        Kalender.panelAr.Visible = True
        Return max
    End Function
    ''' <summary>
    ''' Opens a small form with a label and a one-line text box holding the stored web address of
    ''' parish forsam; the box is coloured gFarg(2) when HyperJump_LinkText accepts the address and
    ''' gFarg(4) otherwise.
    ''' </summary>
    Public Sub Ladda_WebAdress(ByVal forsam As String, ByVal musKnapp As MouseButtons)
        On Error Resume Next
        If IsFormOpen(WebAdress) Then 'Stäng form
            If musKnapp = MouseButtons.Right Then WebAdress.Close() : Exit Sub
            If musKnapp = MouseButtons.Left Then WebAdress.Focus() : Exit Sub
            Exit Sub
        End If
        WebAdress = New frmAllman With {.MdiParent = MDIBranero}
        Dim f As Form = WebAdress
        f.Name = "WebAdress"
        f.Text = f.Name
        Ladda_Tillbh_Knappar(f)
        ' Only element 0 of the label and text-box collections is used on this form.
        lblInmatning = New ClsLabelInmatning(f) 'Lägga in en label mellan knapparna och textbox
        lblWebAdress(0) = lblInmatning(0)
        lblWebAdress(0).Left = 0
        lblWebAdress(0).Top = tStrip.Height
        lblWebAdress(0).BackColor = gFarg(3)
        txtInmatning = New ClsTextboxInmatning(f)
        txtWebAdress(0) = txtInmatning(0)
        txtWebAdress(0).Multiline = False
        txtWebAdress(0).Left = 0
        txtWebAdress(0).Top = lblWebAdress(0).Top + lblWebAdress(0).Height
        txtWebAdress(0).Name = "txtInmatning"
        f.Text = "Webadress " & forsam
        lblWebAdress(0).Text = "Webadress för församlingen " & forsam
        Dim sKod As String = ""
        ' ForsWebbAdress takes forsam ByRef and rewrites it to the normalized search pattern, and
        ' it returns the parish code through sKod.
        txtWebAdress(0).Text = ForsWebbAdress(forsam, sKod)
        ' The Tag therefore holds the normalized name rather than the displayed one;
        ' ForsWebadress_Spara uses it as the LIKE pattern, together with the code kept in the text
        ' box Tag.
        lblWebAdress(0).Tag = forsam
        txtWebAdress(0).Tag = sKod
        Dim newAddress As String = ""
        Dim sString As String = ""
        newAddress = txtWebAdress(0).Text
        If newAddress <> "" AndAlso HyperJump_LinkText(newAddress, sString) Then
            txtWebAdress(0).BackColor = gFarg(2)
        Else
            txtWebAdress(0).BackColor = gFarg(4)
        End If
        f.Show()
        ' Height is set after Show so ClientRectangle reflects the real borders; the form then
        ' opens to the right of the parish form, level with its top.
        f.Height = txtWebAdress(0).Top + txtWebAdress(0).Height + f.Height - f.ClientRectangle.Height
        Form_Oppna(f, Forsamling.Left + Forsamling.Width, Forsamling.Top, 300, 0)
        Resize_frmInmatning(f)
    End Sub
    Public Sub Ladda_Forsamling(ByVal musKnapp As MouseButtons)
        On Error Resume Next
        If Tillbh = "" Then Exit Sub
        If IsFormOpen(Forsamling) Then 'Stäng form
            If musKnapp = MouseButtons.Right Then Forsamling.Close() : Exit Sub
            If musKnapp = MouseButtons.Left Then Forsamling.Focus() : Exit Sub
            Exit Sub
        End If
        Forsamling = New FrmForsamling With {.MdiParent = MDIBranero}
        Dim f As Form = Forsamling
        f.Name = "Församling"
        Ladda_Tillbh_Knappar(f)
        ' The place (Ort) search controls and the web and map buttons are made visible only when
        ' the database has an Orter table; the frame height then ends below whichever text box is
        ' the last visible one.
        If Ladda_Fors_KollaTbBas("Orter") Then
            Forsamling.Label_Ort.Visible = True
            Forsamling.Option_Ort.Visible = True
            Forsamling.Text_Ort.Visible = True
            Forsamling.FrameForsamling.Height = Forsamling.Text_Ort.Top + Forsamling.Text_Ort.Height + 7
            Sokning_Knapp(3).Visible = True
            Sokning_Knapp(4).Visible = True
        Else
            Forsamling.Label_Ort.Visible = False
            Forsamling.Option_Ort.Visible = False
            Forsamling.Text_Ort.Visible = False
            Forsamling.FrameForsamling.Height = Forsamling.Text_Forsamling.Top + Forsamling.Text_Forsamling.Height + 7
        End If
        ' The frame goes under the toolstrip and the list under the frame before the form is sized
        ' to the list's bottom edge.
        Forsamling.FrameForsamling.Top = tStrip_Tillbehör.Height + 1
        Forsamling.SortLista.Top = Forsamling.FrameForsamling.Top + Forsamling.FrameForsamling.Height
        Forsamling.Show()
        Form_Oppna(f, AktuellPerson.Left + AktuellPerson.Width, 0, Forsamling.SortLista.Width, Forsamling.SortLista.Top + Forsamling.SortLista.Height)
    End Sub
    ''' <summary>
    ''' Opens a connection only to read the column names of tabell through FältnamnTabell, and
    ''' returns True when chkFält is among them; ForsWebbAdress uses it to require a Webadress
    ''' column before querying.
    ''' </summary>
    Public Function Ladda_Fors_KollaTabell(ByVal tabell As String, ByVal chkFält As String) As Boolean
        On Error Resume Next
        'Kontrollera om tabell finns i Tillbehörsdatabas
        If Tillbh = "" Then Return False : Exit Function
        Dim svar As Boolean = False
        ' The count returned by FältnamnTabell bounds the loop over tbNamn.
        Dim tbNamn() As String = New String(0) {}
        Dim cn As OleDbConnection = New OleDbConnection(ConnStringTillBh)
        Dim ColCount As Integer
        cn.Open()
        ColCount = FältnamnTabell(DBName, tabell, tbNamn, cn)
        For i As Integer = 0 To ColCount - 1
            If tbNamn(i) = chkFält Then
                svar = True
                Exit For
            End If
        Next
        cn.Close()
        Return svar
    End Function
    ''' <summary>
    ''' Returns True when a user table named chkTabell exists; Ladda_Forsamling uses it to decide
    ''' whether the place controls are shown.
    ''' </summary>
    Public Function Ladda_Fors_KollaTbBas(ByVal chkTabell As String) As Boolean
        On Error Resume Next
        'Kontrollera om tabell finns i Tillbehörsdatabas
        If Tillbh = "" Then Return False : Exit Function
        Dim svar As Boolean = False
        Dim cn As OleDbConnection = New OleDbConnection(ConnStringTillBh)
        cn.Open()
        ' The fourth restriction limits the schema rows to ordinary tables, so system tables and
        ' views are not compared.
        Dim tb As DataTable = cn.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, "TABLE"})
        For i As Integer = 0 To tb.Rows.Count - 1
            Dim strBrsg As String = tb.Rows(i)("TABLE_NAME").ToString()
            If strBrsg = chkTabell Then
                svar = True
                Exit For
            End If
        Next
        cn.Close()
        Return svar
    End Function
    ''' <summary>
    ''' Lists first names for a date or month. Dat may be "*" (all rows), empty (today's month), a
    ''' month number, "month-day", "day monthname", "monthname day" or a month name alone. Each
    ''' matching Namn row is split into up to three names, and each name is looked up in Tolkning;
    ''' only names found there appear, one list row per Tolkning match.
    ''' </summary>
    Public Sub NmnVisaEnlDatum(ByVal f As Form, ByVal Dat As String)
        On Error Resume Next
        If Tillbh = "" Then Exit Sub
        Dim sMan As String = ""
        Dim singelDatum As String = ""
        Dim namn As String = ""
        Dim radNamn As String = ""
        Dim datum As String = ""
        Dim intMan(2) As String
        Dim intPunkt, intMånad, intDatum As Integer
        Dim Tabell As String = "Namn"
        Dim SQLString As String = ""
        Dim Fields() As String = New String(0) {}
        Dim cn As OleDbConnection = New OleDbConnection(ConnStringTillBh)
        Dim cm As OleDbCommand = New OleDbCommand
        Dim rd As OleDbDataReader
        Dim Cm2 As OleDbCommand = New OleDbCommand
        Dim reader2 As OleDbDataReader
        cn.Open()
        ' Fields receives the Namn column names; Fields(0) serves as the month column and
        ' Fields(1) as the day column in the query below.
        FältnamnTabell(Tillbh, Tabell, Fields, cn)
        If InStr(Dat, "*") Then 'Ingenting mahnar till åtgärd än. Inget körs
        ElseIf Dat = "" Then 'Sök datumet på idag
            ' Characters 6 and 7 of today's date text are taken as the month, which matches a
            ' yyyy-mm-dd date format; a day of 0 selects the whole month.
            datum = Left(Now.ToString, 10)
            intMånad = CInt(Mid(datum, 6, 2))
            intDatum = 0
        ElseIf IsNumeric(Dat) Then 'Numeriskt värde - man(alltid)
            ' A bare number is read as a month and lists the whole month.
            intMånad = CInt(Dat)
        ElseIf InStr(Dat, "-") > 0 Then 'Klickad på kalender med dagen och månaden
            intPunkt = InStr(Dat, "-")
            intMånad = CInt(Left(Dat, intPunkt - 1))
            ' Example: "3-15" gives month 3 and day 15.
            intDatum = CInt(Mid(Dat, intPunkt + 1))
        Else
            intPunkt = InStr(Dat, " ")
            If intPunkt > 0 Then
                sMan = Left(Dat, intPunkt - 1)
                singelDatum = Mid(Dat, intPunkt + 1)
                ' Example from KalKlick: "12 DECEMBER" gives day 12 and the name DECEMBER, which
                ' the month loop below turns into month 12.
                If IsNumeric(sMan) Then 'Klickad på kalender med månaden och dagen
                    intDatum = CInt(sMan)
                    namn = singelDatum
                End If
                If IsNumeric(singelDatum) Then 'Klickad på kalender vid månadsyta med dagen och månaden
                    intDatum = CInt(singelDatum)
                    namn = sMan
                End If
            Else
                namn = Dat
                intDatum = 0
            End If
            ' Case-insensitive search for namn inside each month name, so an uppercase month title
            ' also matches; the first month containing namn wins.
            For i As Integer = 1 To 12
                If InStr(1, manad(i), namn, vbTextCompare) > 0 Then
                    intMånad = i
                    Exit For
                End If
            Next i
        End If
        ' The list is hidden while it is refilled and shown again with the count at the end.
        Fornamn.ListViewNamn.Visible = False
        Fornamn.ListViewNamn.Items.Clear()
        Fornamn.lblAntal.Text = ""
        SQLString = "SELECT * FROM [" & Tabell & "] "
        ' Without "*", rows are filtered by month and, when a day was found, by day; with "*" all
        ' rows come back sorted by month and day.
        If InStr(Dat, "*") = 0 Then
            SQLString = SQLString & " WHERE [" & Fields(0) & "] = " & intMånad
            If Not intDatum = 0 Then SQLString = SQLString & " AND [" & Fields(1) & "] = " & intDatum
            SQLString = SQLString & " ORDER BY [" & Fields(1) & "]"
        ElseIf InStr(Dat, "*") Then
            SQLString = SQLString & " ORDER BY [" & Fields(0) & "],[" & Fields(1) & "]"
        End If
        cm = New OleDbCommand(SQLString, cn)
        Dim item(3) As String
        Dim Tot As Integer = 0
        rd = cm.ExecuteReader
        Do While rd.Read
            ' The display date is the day, two spaces and the month name; NmnDubbelKlick parses
            ' this form back into a month.
            datum = rd.GetValue(1).ToString & "  " & manad(CInt(rd.GetValue(0).ToString))
            item(2) = datum
            ' Column 4 holds the same name text that KalKalNamn_Läs stores as KalNamn2001.
            radNamn = rd.GetValue(4).ToString
            intMan(0) = radNamn
            intMan(1) = ""
            intMan(2) = ""
            ' Splits on the first two spaces: "A B C D" gives A, B and "C D", since any further
            ' words stay in the third slot.
            intPunkt = InStr(intMan(0), " ")
            If intPunkt > 0 Then
                intMan(1) = Mid(intMan(0), intPunkt + 1)
                intMan(0) = Left(intMan(0), intPunkt - 1)
                intPunkt = InStr(intMan(1), " ")
                If intPunkt > 0 Then
                    intMan(2) = Mid(intMan(1), intPunkt + 1)
                    intMan(1) = Left(intMan(1), intPunkt - 1)
                End If
            End If
            ' Each non-empty name is looked up separately, so one date can yield several list
            ' rows.
            For mn As Integer = 0 To 2 'upp till 3 förnamn
                If intMan(mn) = "" Then Continue For
                item(0) = intMan(mn)
                ' Tabell and Fields are reused for the Tolkning table; the outer reader is already
                ' running, so changing them no longer affects it.
                Tabell = "Tolkning"
                Fields = New String(0) {}
                FältnamnTabell(Tillbh, Tabell, Fields, cn)
                SQLString = "SELECT * FROM [" & Tabell & "] WHERE [" & Fields(0) & "] = ?"
                Cm2 = New OleDbCommand(SQLString, cn)
                Cm2.Parameters.AddWithValue("?", intMan(mn))
                reader2 = Cm2.ExecuteReader
                Do While reader2.Read
                    item(1) = reader2.GetValue(1).ToString
                    item(3) = reader2.GetValue(2).ToString
                    Dim lvt As New ListViewItem(item)
                    Fornamn.ListViewNamn.Items.Add(lvt)
                    Tot += 1
                    ' DoEvents lets the window repaint while rows are added one at a time.
                    Application.DoEvents()
                Loop
                reader2.Close()
            Next mn
        Loop
        rd.Close()
        cm.Dispose()
        cn.Close()
        Fornamn.lblAntal.Text = Tot.ToString
        Fornamn.ListViewNamn.Visible = True
        Exit Sub
    End Sub
    ''' <summary>
    ''' Searches Tolkning by name, gender and meaning text, then lists every date in Namn on which
    ''' each found name appears. Each space-separated word of the input is searched separately, and
    ''' all results go into one list.
    ''' </summary>
    Public Sub NmnVisaEnlNamn(ByVal f As Form, Optional ByVal namnIn As String = "")
        On Error Resume Next
        If Tillbh = "" Then Exit Sub
        Dim sSts, sPart, Anm As String
        Dim sKön As String = ""
        Dim namn As String = ""
        Dim sText As String = ""
        Dim UB, intPunkt, Pos As Integer
        Dim intMan(0) As String
        Dim Tabell As String = "Tolkning"
        Dim cn As OleDbConnection = New OleDbConnection(ConnStringTillBh)
        Dim cm As OleDbCommand = New OleDbCommand
        Dim Cm2 As OleDbCommand = New OleDbCommand
        Dim TheOleDbDataReader, reader2 As OleDbDataReader
        Dim lf(0) As String
        cn.Open()
        FältnamnTabell(Tillbh, Tabell, lf, cn)
        Fornamn.ListViewNamn.Visible = False
        Fornamn.ListViewNamn.Items.Clear()
        Fornamn.lblAntal.Text = ""
        ' namnIn comes from KalKlick; the form's name box is used when it is empty.
        If namnIn <> "" Then
            namn = namnIn
        Else
            namn = Fornamn.txtNamn.Text
        End If
        ' Splits the input on spaces into intMan(1..UB), leaving slot 0 unused. Example: "Karl
        ' Johan" gives intMan(1) = "Karl" and intMan(2) = "Johan".
        UB = 0
        Do
            UB = UB + 1
            If UB > UBound(intMan) Then ReDim Preserve intMan(UB)
            intPunkt = InStr(namn, " ")
            If intPunkt > 0 Then
                intMan(UB) = Left(namn, intPunkt - 1)
                namn = Mid(namn, intPunkt + 1)
            Else
                intMan(UB) = namn
                namn = ""
            End If
        Loop While namn <> ""
        Dim item(3) As String
        Dim Tot As Integer = 0
        For mn As Integer = 1 To UBound(intMan)
            namn = intMan(mn)
            sPart = ""
            ' A trailing * is dropped; wildcard matching is controlled by the Joker button
            ' instead.
            If Right(namn, 1) = "*" Then namn = Left(namn, Len(namn) - 1)
            ' Spelling variants are mapped to one form before the search, e.g. "Carl" becomes
            ' "Karl".
            namn = NmnNamnVarianter(namn)
            ' With Joker checked, both the name and the meaning text are wrapped in %, so LIKE
            ' matches them anywhere in the field.
            If fornamnJoker.CheckState = CheckState.Checked Then namn = "%" & namn & "%"
            sText = Fornamn.txtText.Text
            If fornamnJoker.CheckState = CheckState.Checked Then sText = "%" & sText & "%"
            If Fornamn.optMan.Checked Then sKön = "M"
            If Fornamn.optQvin.Checked Then sKön = "F"
            ' The WHERE clause is built only from non-empty criteria joined by And; the parameters
            ' below are added in the same order, because OLE DB binds ? placeholders by position.
            If namn <> "" Then sPart = sPart & "Namn LIKE ? "
            If sKön <> "" Then
                If sPart <> "" Then sPart = sPart & "And "
                sPart = sPart & "Kön LIKE ? "
            End If
            If sText <> "" Then
                If sPart <> "" Then sPart = sPart & "And "
                sPart = sPart & "Betydelse LIKE ? "
            End If
            sPart = sPart & " ORDER BY Namn"
            sPart = "SELECT * From Tolkning Where " & sPart
            'Sökning i tabell Tolkning
            cm = New OleDbCommand(sPart, cn)
            If namn <> "" Then cm.Parameters.AddWithValue("?", namn)
            If sKön <> "" Then cm.Parameters.AddWithValue("?", sKön)
            If sText <> "" Then cm.Parameters.AddWithValue("?", sText)
            TheOleDbDataReader = cm.ExecuteReader
            Do While TheOleDbDataReader.Read
                namn = TheOleDbDataReader.GetValue(0).ToString
                item(0) = namn
                item(1) = TheOleDbDataReader.GetValue(1).ToString
                item(3) = TheOleDbDataReader.GetValue(2).ToString
                ' Pos is the name length plus one, so left and right compare the name together
                ' with a space: for "Per", left(…, 4) = "Per " matches a day text "Per Olle" but
                ' not "Pernilla".
                Pos = Len(namn) + 1
                ' Matches the name as a whole word in Namn_2001: the whole value, the first word,
                ' the last word or a word in the middle.
                sSts = "SELECT Mån,Dag From Namn WHERE "
                sSts = sSts & " (Namn_2001=?"
                sSts = sSts & " Or left(Namn_2001," & Pos & ")=?"
                sSts = sSts & " Or right(Namn_2001," & Pos & ")=?"
                sSts = sSts & " Or instr(Namn_2001,?)>" & 0 & ")"
                Cm2 = New OleDbCommand(sSts, cn)
                Cm2.Parameters.AddWithValue("?", namn)
                Cm2.Parameters.AddWithValue("?", namn & " ")
                Cm2.Parameters.AddWithValue("?", " " & namn)
                Cm2.Parameters.AddWithValue("?", " " & namn & " ")
                reader2 = Cm2.ExecuteReader
                Do While reader2.Read
                    ' Same day-and-month display form as in NmnVisaEnlDatum.
                    Anm = reader2.GetValue(1).ToString & "  " & manad(CInt(reader2.GetValue(0).ToString))
                    item(2) = Anm
                    Dim lvt As New ListViewItem(item)
                    Fornamn.ListViewNamn.Items.Add(lvt)
                    Tot += 1
                    Application.DoEvents()
                Loop
                reader2.Close()
                Cm2.Dispose()
            Loop
            TheOleDbDataReader.Close()
            ' The running total is written after each word, so the label ends with the sum over
            ' all words.
            Fornamn.lblAntal.Text = Tot.ToString
            Fornamn.ListViewNamn.Visible = True
        Next mn
        cm.Dispose()
        cn.Close()
    End Sub
    ''' <summary>
    ''' Chooses the search for the OK button: with no criteria at all, today's month is shown; a
    ''' date text wins over the other fields; otherwise the name, meaning and gender search runs.
    ''' </summary>
    Public Sub NmnOKFornamn(ByVal f As Form)
        On Error Resume Next
        If Tillbh = "" Then Exit Sub
        'Söker kalenderinfo om det är unikt datum eller person
        If Fornamn.txtNamn.Text = "" And Fornamn.txtDatum.Text = "" And Fornamn.txtText.Text = "" And Fornamn.optMan.Checked = False And Fornamn.optQvin.Checked = False Then
            NmnVisaEnlDatum(f, "") 'Visa alla namn
        ElseIf Fornamn.txtDatum.Text <> "" Then
            NmnVisaEnlDatum(f, Fornamn.txtDatum.Text)
        ElseIf Fornamn.txtNamn.Text <> "" Or Fornamn.txtText.Text <> "" Or Fornamn.optMan.Checked = True Or Fornamn.optQvin.Checked = True Then
            NmnVisaEnlNamn(f, "")
        End If
    End Sub
    ''' <summary>
    ''' Takes a list date in the day-and-month-name form, finds the month number and shows that
    ''' month of the current year in the calendar. Example: "15  mars" gives month 3, since Trim
    ''' removes the second space.
    ''' </summary>
    Public Sub NmnDubbelKlick(ByVal datum As String)
        On Error Resume Next
        Dim intPunkt As Integer = InStr(1, datum, " ", 1)
        Dim Dag As Integer = CInt(Left(datum, intPunkt - 1))
        Dim Mån As String = Trim(Mid(datum, intPunkt + 1))
        Dim intMån As Integer = 0
        For i As Integer = 1 To 12
            If manad(i) = Mån Then intMån = i : Exit For
        Next
        Dim intAr As Integer = Year(Now)
        ' A newly opened calendar shows the current year, so KalMånad below finds the year
        ' unchanged and reuses the holiday tables KalHelår has just built.
        Ladda_Kalender(MouseButtons.Left, "")
        KalMånad(Kalender, intAr, intMån)
    End Sub
    ''' <summary>
    ''' Maps spelling variants of first names onto one form through a fixed sequence of rules, each
    ''' of which sees the result of the earlier ones. Example: "Christopher" becomes "Kristopher"
    ''' through the chris prefix rule and then "Kristoffer" through the whole-name rule. A name that
    ''' matches no rule comes back unchanged, case included.
    ''' </summary>
    Public Function NmnNamnVarianter(ByVal Namn As String) As String
        On Error Resume Next
        If LCase(Left(Namn, 1)) = "w" Then Namn = "V" & Mid(Namn, 2)
        If LCase(Right(Namn, 1)) = "c" Then Namn = Left(Namn, Len(Namn) - 1) & "k"
        If LCase(Left(Namn, 2)) = "ca" Then Namn = "Ka" & Mid(Namn, 3)
        If LCase(Right(Namn, 2)) = "ph" Then Namn = Left(Namn, Len(Namn) - 2) & "f"
        If LCase(Right(Namn, 3)) = "ich" Then Namn = Left(Namn, Len(Namn) - 3) & "ik"
        If LCase(Right(Namn, 2)) = "ca" Then Namn = Left(Namn, Len(Namn) - 2) & "ka"
        If LCase(Right(Namn, 3)) = "tha" Then Namn = Left(Namn, Len(Namn) - 3) & "ta"
        If LCase(Left(Namn, 5)) = "chris" Then Namn = "Kris" & Mid(Namn, 6)
        If LCase(Left(Namn, 4)) = "cris" Then Namn = "Kris" & Mid(Namn, 5)
        If LCase(Left(Namn, 3)) = "tho" Then Namn = "To" & Mid(Namn, 4)
        ' Conny is excluded from the co-to-Ko rule and keeps its C.
        If LCase(Namn) <> "conny" And LCase(Left(Namn, 2)) = "co" Then Namn = "Ko" & Mid(Namn, 3)
        If LCase(Namn) = "alfrid" Then Namn = "Alfred"
        If LCase(Namn) = "arved" Or LCase(Namn) = "arfvid" Or LCase(Namn) = "arfved" Or LCase(Namn) = "arfwed" Then Namn = "Arvid"
        If LCase(Namn) = "benkt" Or LCase(Namn) = "benct" Or LCase(Namn) = "bencht" Then Namn = "Bengt"
        If LCase(Namn) = "clas" Or LCase(Namn) = "claes" Then Namn = "Klas"
        If LCase(Namn) = "diderik" Or LCase(Namn) = "diedrik" Or LCase(Namn) = "diedrick" Or LCase(Namn) = "didrick" Then Namn = "Didrik"
        If LCase(Namn) = "eloff" Then Namn = "Elof"
        If LCase(Namn) = "erick" Then Namn = "Erik"
        If LCase(Namn) = "esther" Then Namn = "Ester"
        If LCase(Namn) = "gustaf" Then Namn = "Gustav"
        If LCase(Namn) = "heribert" Then Namn = "Herbert"
        If LCase(Namn) = "hinrik" Or LCase(Namn) = "hindrik" Or LCase(Namn) = "hendrik" Then Namn = "Henrik"
        If LCase(Namn) = "kristopher" Then Namn = "Kristoffer"
        If LCase(Namn) = "matz" Then Namn = "Mats"
        If LCase(Namn) = "olov" Then Namn = "Olof"
        If LCase(Namn) = "oscar" Then Namn = "Oskar"
        If LCase(Namn) = "pär" Or LCase(Namn) = "pehr" Then Namn = "Per"
        If LCase(Namn) = "nicklas" Or LCase(Namn) = "niclas" Then Namn = "Niklas"
        If LCase(Namn) = "tom" Then Namn = "Tommy"
        If LCase(Namn) = "victor" Then Namn = "Viktor"
        If LCase(Namn) = "ann" Or LCase(Namn) = "anne" Or LCase(Namn) = "annie" Then Namn = "Anna"
        If LCase(Namn) = "annicka" Then Namn = "Annika"
        If LCase(Namn) = "benkta" Or LCase(Namn) = "bängta" Then Namn = "Bengta"
        If LCase(Namn) = "botild" Then Namn = "Bothild"
        If LCase(Namn) = "botill" Or LCase(Namn) = "botel" Or LCase(Namn) = "botell" Or LCase(Namn) = "bothel" Then Namn = "Botil"
        If LCase(Namn) = "botela" Or LCase(Namn) = "botila" Or LCase(Namn) = "bothila" Then Namn = "Botilda"
        If LCase(Namn) = "brigitta" Then Namn = "Birgitta"
        If LCase(Namn) = "charlott" Or LCase(Namn) = "charlotte" Then Namn = "Charlotta"
        If LCase(Namn) = "cicilia" Or LCase(Namn) = "cicilla" Or LCase(Namn) = "sisilia" Then Namn = "Cecilia"
        If LCase(Namn) = "clara" Then Namn = "Klara"
        If LCase(Namn) = "dorothea" Then Namn = "Dorotea"
        If LCase(Namn) = "elisabeth" Or LCase(Namn) = "elisabeta" Then Namn = "Elisabet"
        If LCase(Namn) = "gärd" Then Namn = "Gerd"
        If LCase(Namn) = "gunill" Or LCase(Namn) = "gunil" Or LCase(Namn) = "gunnil" Or LCase(Namn) = "gunnill" Then Namn = "Gunnel"
        If LCase(Namn) = "gunnila" Then Namn = "Gunilla"
        If LCase(Namn) = "gustafva" Then Namn = "Gustava"
        If LCase(Namn) = "hanne" Then Namn = "Hanna"
        ' Any name starting with helen, such as Helene, becomes Helena.
        If Left(LCase(Namn), 5) = "helen" Then Namn = "Helena"
        If LCase(Namn) = "ingegärd" Then Namn = "Ingegerd"
        If LCase(Namn) = "josephina" Then Namn = "Josefina"
        If LCase(Namn) = "kaisa" Then Namn = "Kajsa"
        If LCase(Namn) = "karina" Or LCase(Namn) = "charin" Then Namn = "Karin"
        ' Prefix rules here also catch longer forms: Kathrine and Katharina both become Katarina.
        If Left(LCase(Namn), 6) = "katrin" Or Left(LCase(Namn), 7) = "kathrin" Or Left(LCase(Namn), 8) = "katharin" Then Namn = "Katarina"
        If Left(LCase(Namn), 4) = "chat" Or Left(LCase(Namn), 5) = "chath" Then Namn = "Katarina"
        If LCase(Namn) = "kjerstin" Or LCase(Namn) = "chierstin" Or LCase(Namn) = "chirstin" Or LCase(Namn) = "kirstin" Then Namn = "Kerstin"
        If Left(LCase(Namn), 7) = "kristin" Then Namn = "Kristina"
        If LCase(Namn) = "linnéa" Then Namn = "Linnea"
        If LCase(Namn) = "may" Then Namn = "Maj"
        If LCase(Namn) = "mathilda" Then Namn = "Matilda"
        If Left(LCase(Namn), 8) = "margaret" Or Left(LCase(Namn), 7) = "margret" Then Namn = "Margareta"
        If LCase(Namn) = "mari" Or LCase(Namn) = "marie" Then Namn = "Maria"
        If LCase(Namn) = "rose" Then Namn = "Rosa"
        If LCase(Namn) = "sophia" Or LCase(Namn) = "sofi" Then Namn = "Sofia"
        If LCase(Namn) = "thea" Then Namn = "Tea"
        If LCase(Namn) = "victoria" Then Namn = "Viktoria"
        Return Namn
    End Function
    Private ReadOnly Dagnamn() As String
    ''' <summary>
    ''' Fills manad(1..12) with lowercase month names; index 0 stays empty.
    ''' </summary>
    Public Sub KalMånadsnamn()
        On Error Resume Next
        manad(1) = "januari"
        manad(2) = "februari"
        manad(3) = "mars"
        manad(4) = "april"
        manad(5) = "maj"
        manad(6) = "juni"
        manad(7) = "juli"
        manad(8) = "augusti"
        manad(9) = "september"
        manad(10) = "oktober"
        manad(11) = "november"
        manad(12) = "december"
    End Sub
    ''' <summary>
    ''' The index matches KalVeckoDag's result, where 0 is Sunday.
    ''' </summary>
    Private Sub KalVeckodagar()
        On Error Resume Next
        vd(0) = "söndag"
        vd(1) = "måndag"
        vd(2) = "tisdag"
        vd(3) = "onsdag"
        vd(4) = "torsdag"
        vd(5) = "fredag"
        vd(6) = "lördag"
    End Sub
    Private ReadOnly vd(7) As String
    ''' <summary>
    ''' Month names with index 1..12.
    ''' </summary>
    Public manad(12) As String
    'Helgdagar
    Private ReadOnly hDagSve(11) As String
    ''' <summary>
    ''' hDagSve and hDagLat hold the two text columns of Helgdagar rows 1..11; pDagSve and pDagLat
    ''' below hold rows 31..58 at index Nr - 30.
    ''' </summary>
    Private ReadOnly hDagLat(11) As String
    'Påskdagar
    Private ReadOnly pDagSve(28) As String
    Private ReadOnly pDagLat(28) As String
    ''' <summary>
    ''' Holiday text per (month, day) for the year last computed; it is redimensioned to (12, 31)
    ''' before each recomputation, which also clears it.
    ''' </summary>
    Private Helgdag(0, 0) As String
    ''' <summary>
    ''' Connector words read from Helgdagar rows 70 to 73 and used to compose counted Sunday labels.
    ''' </summary>
    Private sönSve, sönLat, eftSve, eftLat, föreSve, iSve As String
    ''' <summary>
    ''' Reads the Helgdagar table once per calendar opening. Column 0 is the row number that decides
    ''' which array or word receives columns 1 and 2; numbers outside 1..11, 31..58 and 70..73 are
    ''' ignored.
    ''' </summary>
    Private Sub KalHelgdagar_Läs()
        On Error Resume Next
        If Tillbh = "" Then Exit Sub
        'Sök tabellen 
        Dim Tabell As String = "Helgdagar"
        Dim SQLString As String = ""
        Dim Nr As Integer
        Dim Fields() As String = New String(0) {}
        Dim cn As OleDbConnection = New OleDbConnection(ConnStringTillBh)
        Dim cm As OleDbCommand = New OleDbCommand
        cn.Open()
        FältnamnTabell(Tillbh, Tabell, Fields, cn)
        SQLString = "SELECT * FROM [" & Tabell & "]"
        cm = New OleDbCommand(SQLString, cn)
        Dim reader As OleDbDataReader = cm.ExecuteReader
        Do While reader.Read
            Nr = CInt(reader.GetValue(0))
            ' Example: row 33 goes to pDagSve(3) and pDagLat(3).
            If Nr > 0 And Nr < 12 Then
                hDagSve(Nr) = reader.GetValue(1).ToString
                hDagLat(Nr) = reader.GetValue(2).ToString
            ElseIf Nr > 30 And Nr < 59 Then
                pDagSve(Nr - 30) = reader.GetValue(1).ToString
                pDagLat(Nr - 30) = reader.GetValue(2).ToString
            ElseIf Nr = 70 Then
                sönSve = reader.GetValue(1).ToString
                sönLat = reader.GetValue(2).ToString
            ElseIf Nr = 71 Then
                eftSve = reader.GetValue(1).ToString
                eftLat = reader.GetValue(2).ToString
            ElseIf Nr = 72 Then
                föreSve = reader.GetValue(1).ToString
            ElseIf Nr = 73 Then
                iSve = reader.GetValue(1).ToString
            End If
        Loop
        reader.Close()
        cn.Close()
    End Sub
    ''' <summary>
    ''' Adds the fixed and weekday-bound holidays of year Y to Helgdag after KalPåsk has placed the
    ''' Easter cycle. In this routine the variable Dag holds the month and mån the day, matching
    ''' Helgdag(month, day) and the order of KalVeckoDag's arguments.
    ''' </summary>
    Public Sub KalHelgdagar(ByVal Y As Integer)
        On Error Resume Next
        Helgdag(1, 1) = hDagSve(1) & " (" & hDagLat(1) & ")"
        Dim Dag As Integer = 1
        Dim mån As Integer = 6
        Dim dv As Integer
        Helgdag(1, 6) = hDagSve(2) & " (" & hDagLat(2) & ")"
        ' dv is the weekday of January 6 (0 = Sunday), so 6 + 7 - dv is the first Sunday after it:
        ' a Saturday gives the 7th and a Sunday the 13th.
        dv = KalVeckoDag(Y, Dag, mån)
        mån = mån + 7 - dv
        ' Labels up to seven following Sundays, skipping those that already hold an Easter-cycle
        ' text; KalDagNästa carries the date into February when it passes January's end.
        For i As Integer = 1 To 7
            If Helgdag(Dag, mån) = "" Then
                Helgdag(Dag, mån) = Format(i) & " " & LCase(sönSve) & " " & eftSve & " " & hDagSve(2)
            End If
            mån = mån + 7
            If mån > dpmån(Dag) Then KalDagNästa(Dag, mån)
        Next i
        ' February feast: fixed on February 2 before 1773 (February 1 in 1752, January 31 in
        ' 1753); from 1773 the Sunday on or after February 2, moved a week earlier when that
        ' Sunday already holds the pDagSve(18) text.
        Dag = 2
        mån = 2
        If Y < 1773 Then
            If Y = 1752 Then mån = 1
            If Y = 1753 Then
                Dag = 1 : mån = 31
            End If
        Else
            dv = KalVeckoDag(Y, Dag, mån)
            If dv > 0 Then mån = mån + 7 - dv
            If InStr(1, Helgdag(Dag, mån), pDagSve(18), vbTextCompare) > 0 Then
                mån = mån - 7
                If mån <= 0 Then KalDagFöreg(Dag, mån)
            End If
        End If
        Helgdag(Dag, mån) = hDagSve(3) & " (" & hDagLat(3) & ")"
        ' From 1939 the hDagSve(4) text is added to May 1, after any text already there.
        If Y > 1938 Then
            If Helgdag(5, 1) <> "" Then Helgdag(5, 1) = Helgdag(5, 1) & " "
            Helgdag(5, 1) = Helgdag(5, 1) & hDagSve(4)
        End If
        Dag = 6
        ' From 2005 June 6 gets hDagSve(11).
        If Y > 2004 Then
            mån = 6
            Helgdag(Dag, mån) = hDagSve(11)
        End If
        ' Before 1953 June 24; from 1953 the Saturday in June 20–26, found as 20 + 6 - dv. Example
        ' 2024: June 20 is a Thursday (dv 4), giving June 22.
        If Y < 1953 Then
            mån = 24
        Else
            mån = 20
            dv = KalVeckoDag(Y, Dag, mån)
            mån = mån + 6 - dv
        End If
        Helgdag(Dag, mån) = hDagSve(5)
        ' Autumn feast from the weekday of October 31: after 1952 the Saturday in October
        ' 31–November 6 (November 6 - dv, or October 31 itself when it is a Saturday); 1773–1952
        ' November 7 - dv; before 1773 November 1. Example 2024: October 31 is a Thursday (dv 4),
        ' giving November 2.
        Dag = 10
        mån = 31
        dv = KalVeckoDag(Y, Dag, mån)
        If Y > 1952 Then
            If dv < 6 Then Dag = 11 : mån = 6 - dv
        Else
            If Y > 1772 Then
                Dag = 11 : mån = 7 - dv
            Else
                Dag = 11 : mån = 1
            End If
        End If
        Helgdag(Dag, mån) = hDagSve(6) & " (" & hDagLat(6) & ")"
        If Y > 1952 Then
            Dag = 11 : mån = mån + 1
            ' The following day gets the Sunday label; a Saturday on October 31 gives day 32,
            ' which wraps to November 1.
            If mån = 32 Then mån = 1
            Helgdag(11, mån) = sönSve & " " & eftSve & " " & hDagSve(6)
        End If
        Dag = 11
        ' After 1923 the Sunday on or before November 26 (26 - dv, so November 20–26) gets
        ' hDagSve(7); after 1942 the Sunday a week earlier gets the label with föreSve.
        mån = 26
        If Y > 1923 Then
            dv = KalVeckoDag(Y, Dag, mån)
            mån = mån - dv
            Helgdag(Dag, mån) = hDagSve(7)
            If Y > 1942 Then
                mån = mån - 7
                Helgdag(Dag, mån) = sönSve & " " & föreSve & " " & hDagSve(7)
            End If
        End If
        ' December 25 and 26 are fixed; then four Sundays are counted back from Christmas, with dv
        ' 0 treated as 7 so the first is always before the 25th. Example 2024: December 25 is a
        ' Wednesday (dv 3), giving December 22, 15, 8 and 1, labelled 4, 3, 2 and 1.
        Dag = 12
        mån = 25
        Helgdag(Dag, mån) = hDagSve(9) & " (" & hDagLat(9) & ")"
        Helgdag(Dag, mån + 1) = hDagSve(10) & " (" & hDagLat(10) & ")"
        dv = KalVeckoDag(Y, Dag, mån)
        If dv = 0 Then dv = 7
        For i As Integer = 1 To 4
            If i = 1 Then
                mån = mån - dv
            Else
                mån = mån - 7
            End If
            ' A date before December 1 is moved into November by KalDagFöreg.
            If mån <= 0 Then KalDagFöreg(Dag, mån)
            Dim sSplit As String
            sSplit = CStr(5 - i) & " "
            sSplit = sSplit & LCase(sönSve) & " " & iSve & " " & hDagSve(8)
            sSplit = sSplit & " (" & sönLat & " " & CStr(5 - i) & " " & hDagLat(8) & ")"
            Helgdag(Dag, mån) = sSplit
        Next i
    End Sub
    ''' <summary>
    ''' Weekday of year Y, month m, day d as 0 (Sunday) to 6 (Saturday), taken from a day count
    ''' modulo 7. The count starts at Y × 365.25 and subtracts 1 for a leap year Y, 3 for years up
    ''' to 1753 (4 for 1700–1712), or else 1 for each century from 1800 reached by Y whose number is
    ''' not divisible by 4. Example 2024-01-01: 739266 minus 1 (leap year) and 2 (1800 and 1900) is
    ''' 739263, plus day 1 gives 739264, and 739264 mod 7 = 1, a Monday.
    ''' </summary>
    Private Function KalVeckoDag(ByVal Y As Integer, ByVal m As Integer, ByVal d As Integer) As Integer
        On Error Resume Next
        Dim sum As Double
        sum = CDbl(Y * 365.25)
        If KalSkottår(Y) = True Then sum = sum - 1
        If Y <= 1753 Then
            sum = sum - 3
            If Y >= 1700 And Y <= 1712 Then sum = sum - 1
        Else
            Dim i As Integer = 18
            Do Until Y < i * 100
                If (i / 4) <> (i \ 4) Then sum = sum - 1
                i = i + 1
            Loop
        End If
        sum = Int(sum)
        ' Adds the days of the months before m from dpmån, so dpmån must hold year Y when this is
        ' called.
        For i As Integer = 1 To 12
            If i = m Then Exit For
            sum = sum + dpmån(i)
        Next i
        sum = sum + d
        ' Integer-division form of sum mod 7.
        sum = sum - (sum \ 7) * 7
        Return sum
    End Function
    ''' <summary>
    ''' Counts week numbers through year Y in the same way as KalVeckoNr and returns the last one,
    ''' which KalVeckoNr uses for early January days that belong to the previous year's last week.
    ''' It refills dpmån for Y, so callers must refill dpmån for their own year afterwards.
    ''' </summary>
    Private Function KalVeckoNr_Max(ByVal Y As Integer) As Integer
        On Error Resume Next
        KalDagarPerMånad(Y)
        Dim Dag As Integer = KalVeckoDag(Y, 1, 1)
        Dim Vecknummer As Integer = 0
        Dim snVecka As Integer = Dag - 1
        Dim Mån, Dec As Integer
        For Mån = 1 To 12
            Dec = dpmån(Mån)
            For Dag = 1 To Dec
                snVecka = snVecka + 1
                If snVecka = 7 Then snVecka = 0
                ' snVecka 1 is Monday; each Monday starts a new week.
                If snVecka = 1 Then
                    Vecknummer = Vecknummer + 1
                    ' If the first Monday comes after January 4, January 1 was a Tuesday,
                    ' Wednesday or Thursday; the days before that Monday already make up week 1,
                    ' so the Monday starts week 2.
                    If Mån = 1 And Vecknummer = 1 And Dag > 4 Then Vecknummer = 2
                End If
            Next Dag
        Next Mån
        Return Vecknummer
    End Function
    ''' <summary>
    ''' Fills vNr(month, day) with week numbers for year Y by counting Mondays from January 1, with
    ''' the year-boundary cases handled in the branches below.
    ''' </summary>
    Private Sub KalVeckoNr(ByVal Y As Integer)
        On Error Resume Next
        ReDim vNr(12, 31)
        KalDagarPerMånad(Y) 'Tar reda på det högsta datumen i varje månad
        Dim Dag As Integer = KalVeckoDag(Y, 1, 1)
        Dim snVecka, Dec, Mån As Integer
        ' snVecka holds the weekday of the day before, so the first increment gives January 1's
        ' weekday.
        snVecka = Dag - 1
        Dim Vecknummer As Integer = 0
        For Mån = 1 To 12
            Dec = dpmån(Mån)
            For Dag = 1 To Dec
                snVecka = snVecka + 1
                If snVecka = 7 Then snVecka = 0
                If snVecka = 1 Then
                    Vecknummer = Vecknummer + 1
                    If Mån = 1 And Vecknummer = 1 And Dag > 4 Then Vecknummer = 2
                End If
                ' January 1–3 falling on a Friday, Saturday or Sunday (snVecka 5, 6 or 0) belong
                ' to the previous year's last week. Example: in 2021 January 1 is a Friday, so
                ' January 1–3 get the last week number of 2020.
                If Mån = 1 And Dag < 4 And (snVecka > 4 Or snVecka = 0) Then
                    vNr(Mån, Dag) = KalVeckoNr_Max(Y - 1) 'Dagarna är tillhör året före
                    ' KalVeckoNr_Max left dpmån set for Y - 1, so it is restored for Y before the
                    ' loops go on.
                    KalDagarPerMånad(Y)
                ElseIf Mån = 12 And snVecka > 0 And ((Dag = 29 And snVecka < 2) Or (Dag = 30 And snVecka < 3) Or (Dag = 31 And snVecka < 4)) Then
                    vNr(Mån, Dag) = 1
                ElseIf Vecknummer = 0 Then
                    vNr(Mån, Dag) = 1
                Else
                    vNr(Mån, Dag) = Vecknummer
                End If
            Next Dag
        Next Mån
    End Sub
    ''' <summary>
    ''' Days of the equinoxes and solstices in March, June, September and December (index 1..4), set
    ''' by KalSolStåndsDatum.
    ''' </summary>
    Private SolStånd() As Integer
    Private SolStåndsDag(), SolStåndsDagKort() As String
    Private Sub KalSolStåndsDagarIni()
        On Error Resume Next
        ReDim SolStåndsDag(4)
        ReDim SolStåndsDagKort(4)
        SolStåndsDag(1) = "Vårdagjämning"
        SolStåndsDag(2) = "Sommarsolstånd"
        SolStåndsDag(3) = "Höstdagjämning"
        SolStåndsDag(4) = "Vintersolstånd"
        SolStåndsDagKort(1) = "Vård.j."
        SolStåndsDagKort(2) = "Som.sst"
        SolStåndsDagKort(3) = "Höstd.j."
        SolStåndsDagKort(4) = "Vint.sst"
    End Sub
    ''' <summary>
    ''' Marks an equinox or solstice in the month view: on a day that already has a holiday the
    ''' short name is appended to the name column; otherwise the full name goes into the holiday
    ''' column in black. m \ 3 maps months 3, 6, 9 and 12 to 1..4; outside 2001–2100 nothing is
    ''' marked.
    ''' </summary>
    Private Sub KalSolStåndsDagar(ByVal f As Form, ByVal Y As Integer, ByVal m As Integer, ByVal d As Integer)
        On Error Resume Next
        If Y < 2001 Or Y > 2100 Then Exit Sub
        If Helgdag(m, d) <> "" Then
            namn(d).Text = namn(d).Text & " - " & SolStåndsDagKort(m \ 3)
        Else
            helg(d).Text = SolStåndsDag(m \ 3)
            helg(d).ForeColor = Color.Black
        End If
    End Sub
    ''' <summary>
    ''' Looks up the dates for 2001–2100 from fixed year lists; outside that range SolStånd stays
    ''' all zeros, which no day number matches. Example 2024: March 20, June 20, September 22,
    ''' December 21.
    ''' </summary>
    Private Sub KalSolStåndsDatum(ByVal Y As Integer)
        On Error Resume Next
        ReDim SolStånd(4)
        If Y < 2001 Or Y > 2100 Then Exit Sub
        Select Case Y
            Case 2048, 2052, 2056, 2060, 2064, 2068, 2072, 2076, 2080, 2081, 2084, 2085, 2088, 2089, 2092, 2093, 2096, 2097 : SolStånd(1) = 19
            Case 2003, 2007, 2011 : SolStånd(1) = 21
            Case Else : SolStånd(1) = 20
        End Select
        Select Case Y
            Case 2012, 2016, 2020, 2024, 2028, 2032, 2036, 2040, 2041, 2044, 2045, 2048, 2049, 2052, 2053, 2056, 2057, 2060, 2061, 2064, 2065, 2068, 2069, 2070, 2072, 2073, 2074, 2076, 2077, 2078, 2080, 2081, 2082, 2084, 2085, 2086, 2088, 2089, 2090, 2092, 2093, 2094, 2096, 2097, 2098 : SolStånd(2) = 20
            Case Else : SolStånd(2) = 21
        End Select
        Select Case Y
            Case 2001, 2002, 2003, 2006, 2007, 2010, 2011, 2014, 2015, 2018, 2019, 2022, 2023, 2026, 2027, 2030, 2031, 2035, 2039, 2043, 2047, 2051, 2055, 2059, 2063 : SolStånd(3) = 23
            Case Else : SolStånd(3) = 22
        End Select
        Select Case Y
            Case 2080, 2084, 2088, 2092, 2096 : SolStånd(4) = 20
            Case 2002, 2003, 2006, 2007, 2011, 2015, 2019, 2023, 2027, 2031, 2035, 2039, 2043 : SolStånd(4) = 22
            Case Else : SolStånd(4) = 21
        End Select
    End Sub
    ''' <summary>
    ''' Loads the three name-day lists from the Namn table into arrays indexed by (month, day):
    ''' column 0 is the month and column 1 the day, and columns 2, 3 and 4 go to KalNamnGam,
    ''' KalNamn1901 and KalNamn2001.
    ''' </summary>
    Private Sub KalKalNamn_Läs()
        On Error Resume Next
        If Tillbh = "" Then Exit Sub
        'Sök tabellen 
        Dim Tabell As String = "Namn"
        Dim SQLString As String = ""
        Dim Fields() As String = New String(0) {}
        Dim Mån, Dag As Integer
        Dim cn As OleDbConnection = New OleDbConnection(ConnStringTillBh)
        Dim cm As OleDbCommand = New OleDbCommand
        cn.Open()
        FältnamnTabell(Tillbh, Tabell, Fields, cn)
        SQLString = "SELECT * FROM [" & Tabell & "]"
        cm = New OleDbCommand(SQLString, cn)
        Dim reader As OleDbDataReader = cm.ExecuteReader
        Do While reader.Read
            Mån = CInt(reader.GetValue(0))
            Dag = CInt(reader.GetValue(1))
            KalNamn2001(Mån, Dag) = reader.GetValue(4).ToString
            KalNamn1901(Mån, Dag) = reader.GetValue(3).ToString
            KalNamnGam(Mån, Dag) = reader.GetValue(2).ToString
        Loop
        reader.Close()
        cn.Close()
    End Sub
    ''' <summary>
    ''' Name-day lists that KalMånad chooses from according to the year shown.
    ''' </summary>
    Private ReadOnly KalNamn2001(12, 31) As String
    Private ReadOnly KalNamn1901(12, 31) As String
    Private ReadOnly KalNamnGam(12, 31) As String
    ''' <summary>
    ''' Week numbers by (month, day), filled by KalVeckoNr.
    ''' </summary>
    Private vNr(0, 0) As Integer
    ''' <summary>
    ''' Shows month M of year Y in the month view. The holiday, solstice and week tables are
    ''' recomputed only when Y differs from the year in txtArtal; otherwise the tables from the last
    ''' computation are reused.
    ''' </summary>
    Public Sub KalMånad(ByVal f As Form, ByVal Y As Integer, ByVal M As Integer)
        On Error Resume Next
        ' In month mode the scrollbar value encodes Y × 12 + M in a range up to 30000;
        ' KalScrollArtal tells this apart from year mode by the maximum.
        Kalender.scrollArtal.Minimum = 1
        Kalender.scrollArtal.Maximum = 30000
        Kalender.scrollArtal.SmallChange = 1
        Kalender.scrollArtal.LargeChange = 12
        Kalender.scrollArtal.Value = (Y * 12) + M
        ' After KalHelår has drawn a year, opening one of its months finds the same year here and
        ' reuses the tables.
        If Y <> CInt(Kalender.txtArtal.Text) Then
            ReDim Helgdag(12, 31)
            KalDagarPerMånad(Y)
            KalPåsk(Y)
            KalHelgdagar(Y)
            KalSolStåndsDatum(Y)
            ' Week numbers are computed only after 1970 and shown only after 1972.
            If Y > 1970 Then KalVeckoNr(Y)
            Kalender.txtArtal.Text = Y.ToString
        End If
        Dim Txt, Anm As String
        Dim Dag As Integer
        Txt = Kalender.Tag.ToString & ": " & Y
        If M > 0 Then Txt = Txt & " " & manad(M)
        If KalSkottår(Y) Then Txt = Txt & " - Skottår"
        Kalender.Text = ProgTitle & " - " & Txt
        månadsnamn.Text = UCase(manad(M))
        For i As Integer = 1 To 31
            datum(i).Text = ""
            vdag(i).Text = ""
            namn(i).Text = ""
            helg(i).Text = ""
            vecka(i).Text = ""
        Next i
        Dim dv As Integer = KalVeckoDag(Y, M, 1)
        Dim Dagar As Integer = dv - 1
        Dim snVeckonr As Integer = dpmån(M)
        Dim Getvnr As Boolean
        Dim FColor As Color
        For Dag = 1 To snVeckonr
            ' Name list by year: before 1901 KalNamnGam, before 2001 KalNamn1901, otherwise
            ' KalNamn2001. For 1901–2000 in a non-leap year, February 24 to 28 show the entries of
            ' the next day, so the February 29 entry is still shown in the month.
            Select Case Y
                Case Is < 1901 : Anm = KalNamnGam(M, Dag)
                Case Is < 2001
                    Anm = KalNamn1901(M, Dag)
                    If Not KalSkottår(Y) And M = 2 And Dag > 23 Then Anm = KalNamn1901(M, Dag + 1)
                Case Else : Anm = KalNamn2001(M, Dag)
            End Select
            ' Dagar runs through the weekdays starting from day 1's weekday and reaches 7 on
            ' Sundays (then reset to 0 to index vd); Sundays and holidays are drawn red.
            Dagar = Dagar + 1
            If Dagar = 7 Or Helgdag(M, Dag) <> "" Then FColor = Color.Red Else FColor = Color.Black
            If Dagar = 7 Then Dagar = 0
            datum(Dag).Text = Dag.ToString
            datum(Dag).ForeColor = FColor
            vdag(Dag).Text = vd(Dagar)
            vdag(Dag).ForeColor = FColor
            namn(Dag).Text = Anm
            If Helgdag(M, Dag) <> "" Then helg(Dag).Text = Helgdag(M, Dag) : helg(Dag).ForeColor = FColor
            ' Equinox and solstice marks are added only on the four SolStånd dates, after the
            ' holiday text, so KalSolStåndsDagar can tell whether the day already has one.
            If (M = 3 And Dag = SolStånd(1)) Or (M = 6 And Dag = SolStånd(2)) Or (M = 9 And Dag = SolStånd(3)) Or (M = 12 And Dag = SolStånd(4)) Then KalSolStåndsDagar(f, Y, M, Dag)
            If Y > 1972 Then
                ' A week label goes on day 1 when it is not a Monday and on every Monday; Getvnr
                ' prevents a second label within the first three days.
                If Dag < 4 And (Dagar = 0 Or Dagar > 1) And Getvnr = False Then
                    vecka(Dag).Text = "V" & vNr(M, Dag)
                    Getvnr = True
                ElseIf Dagar = 1 Then
                    vecka(Dag).Text = "V" & vNr(M, Dag)
                    If vNr(M, Dag) = 1 Or vNr(M, 1) > 0 Then Getvnr = True
                End If
            End If
        Next Dag
        ' Rows are placed only after the texts are set, because KalPlaceraMan spaces the rows by
        ' the weekday text.
        KalPlaceraMan(Y, M)
        Kalender.panelAr.Visible = False
        Kalender.panelMan.Visible = True
    End Sub
    ''' <summary>
    ''' Shows year Y in the year view and returns the height computed by KalPlaceraAr. The holiday
    ''' tables are always recomputed here, in the order days per month, Easter cycle, other holidays
    ''' and solstices, so the date arithmetic and the checks for already-taken days see the right
    ''' state.
    ''' </summary>
    Public Function KalHelår(ByVal f As Form, ByVal Y As Integer) As Integer
        On Error Resume Next
        Dim dv, mån, Dagar As Integer
        Dim snVecka As String = ""
        Dim Vecka As String = ""
        Dim Txt As String = ""
        ReDim Helgdag(12, 31)
        ' Year mode: the scrollbar value is the year itself, up to 2500.
        Kalender.scrollArtal.Minimum = 1
        Kalender.scrollArtal.Maximum = 2500
        Kalender.scrollArtal.SmallChange = 1
        Kalender.scrollArtal.LargeChange = 20
        Kalender.scrollArtal.Value = Y
        Kalender.txtArtal.Text = Y.ToString
        ' The title shows the year and marks leap years.
        Txt = Kalender.Tag.ToString & ": " & Y
        If KalSkottår(Y) = True Then Txt = Txt & " - Skottår"
        Kalender.Text = ProgTitle & " - " & Txt
        For mån = 1 To 12
            ' Each header shows the first three letters of the month in capitals.
            dag(mån, 0).Text = UCase(Trim(Left(manad(mån), 3)))
        Next mån
        KalDagarPerMånad(Y)
        KalPåsk(Y)
        KalHelgdagar(Y)
        KalSolStåndsDatum(Y)
        dv = KalVeckoDag(Y, 1, 1)
        ' Dagar starts at the weekday before January 1 and is not reset per month, so it runs on
        ' across month ends.
        Dagar = dv - 1
        For mån = 1 To 12
            For i As Integer = 1 To 31
                If i <= dpmån(mån) Then
                    Dagar = Dagar + 1
                    If Dagar = 7 Then dag(mån, i).ForeColor = Color.Red Else dag(mån, i).ForeColor = Color.Black
                    If Dagar = 7 Then Dagar = 0
                    If Helgdag(mån, i) <> "" Then dag(mån, i).ForeColor = Color.Red
                    snVecka = UCase(Trim(Left(vd(Dagar), 1)))
                    ' Day text is the number, four spaces, two more for one-digit days, then the
                    ' weekday initial: day 5 on a Sunday gives 5, six spaces and S.
                    Vecka = CStr(i) & "    "
                    If i < 10 Then Vecka = Vecka & "  "
                    dag(mån, i).Text = Vecka & snVecka
                Else
                    ' Days beyond the month's length are blanked.
                    dag(mån, i).Text = ""
                End If
            Next i
        Next mån
        Dim mx As Integer
        mx = KalPlaceraAr()
        If Y > 1970 Then KalVeckoNr(Y)
        Return mx
    End Function
    ''' <summary>
    ''' Decodes the scrollbar value by the mode set last: a maximum below 5000 means year mode;
    ''' otherwise the value is year × 12 + month. Example: 24300 gives (24300 - 1) \ 12 = 2024, and
    ''' 24300 mod 12 = 0 is taken as month 12.
    ''' </summary>
    Public Sub KalScrollArtal(ByVal value As Integer)
        On Error Resume Next
        Dim Ar, Mån As Integer
        If Kalender.scrollArtal.Maximum < 5000 Then
            Ar = value
            KalHelår(Kalender, Ar)
        Else
            Ar = (value - 1) \ 12
            Mån = value Mod 12
            If Mån = 0 Then Mån = 12
            KalMånad(Kalender, Ar, Mån)
        End If
    End Sub
    ''' <summary>
    ''' Days per month for the year last passed to KalDagarPerMånad; KalVeckoDag, KalDagNästa and
    ''' KalDagFöreg all read it, so it must hold the year being computed.
    ''' </summary>
    Public dpmån(12) As Integer
    ''' <summary>
    ''' February has 30 days in 1712, 17 in 1753, 29 in a leap year by KalSkottår and 28 otherwise;
    ''' April, June, September and November have 30 and the rest 31.
    ''' </summary>
    Public Sub KalDagarPerMånad(ByVal Y As Integer)
        On Error Resume Next
        Dim Dag As Integer
        For mån As Integer = 1 To 12
            Select Case mån
                Case 2
                    If Y = 1712 Then
                        Dag = 30
                    ElseIf Y = 1753 Then
                        Dag = 17
                    ElseIf KalSkottår(Y) Then
                        Dag = 29
                    Else
                        Dag = 28
                    End If
                Case 4, 6, 9, 11 : Dag = 30
                Case Else : Dag = 31
            End Select
            dpmån(mån) = Dag
        Next mån
    End Sub
    ''' <summary>
    ''' Every fourth year is a leap year; before 1753 only 1700 is excepted, and from 1753 a century
    ''' year is a leap year only when it is divisible by 400. Examples: 1600 True, 1700 False, 1900
    ''' False, 2000 True. Comparing Y / 4 with Y \ 4 tests divisibility.
    ''' </summary>
    Private Function KalSkottår(ByVal Y As Integer) As Boolean
        On Error Resume Next
        Dim skottår As Boolean
        If Y / 4 = Y \ 4 Then skottår = True
        If Y < 1753 Then
            If Y = 1700 Then skottår = False
        Else
            If Y / 100 = Y \ 100 Then skottår = False
            If Y / 400 = Y \ 400 Then skottår = True
        End If
        Return skottår
    End Function
    Private ReadOnly år() As Integer
    Private ReadOnly mån() As Integer
    ''' <summary>
    ''' Computes Easter Sunday for year Y from the remainders of Y by 19, 4 and 7 and two constants
    ''' chosen by year range, applies corrections for listed years, and passes the date to
    ''' KalPåskdagar.
    ''' </summary>
    Public Sub KalPåsk(ByVal Y As Integer)
        On Error Resume Next
        Dim Guld As Integer
        Guld = Y Mod 19
        Dim Solcirkel As Integer
        Solcirkel = Y Mod 4
        Dim Veckodag As Integer
        Veckodag = Y Mod 7
        'Finn Paskdagen Y = aktuellt  ar
        Dim ep, sp As Integer
        Dim epakt, solen As Integer
        ' The ranges are tested in order, and the first match sets epakt and solen.
        If Y < 1753 Then
            epakt = 15 : solen = 6
        ElseIf Y >= 1583 And Y <= 1699 Then
            epakt = 22 : solen = 2
        ElseIf Y >= 1700 And Y <= 1799 Then
            epakt = 23 : solen = 3
        ElseIf Y >= 1800 And Y <= 1899 Then
            epakt = 23 : solen = 4
        ElseIf Y >= 1900 And Y <= 1999 Then
            epakt = 24 : solen = 5
        ElseIf Y >= 2000 And Y <= 2099 Then
            epakt = 24 : solen = 5
        ElseIf Y >= 2100 And Y <= 2199 Then
            epakt = 24 : solen = 6
        ElseIf Y >= 2200 And Y <= 2299 Then
            epakt = 25 : solen = 0
        ElseIf Y >= 2300 And Y <= 2399 Then
            epakt = 26 : solen = 1
        ElseIf Y >= 2400 And Y <= 2499 Then
            epakt = 25 : solen = 1
        ElseIf Y >= 2500 And Y <= 2599 Then
            epakt = 26 : solen = 2
        ElseIf Y >= 2600 And Y <= 2699 Then
            epakt = 27 : solen = 3
        ElseIf Y >= 2700 And Y <= 2799 Then
            epakt = 27 : solen = 4
        ElseIf Y >= 2800 And Y <= 2899 Then
            epakt = 27 : solen = 4
        ElseIf Y >= 2900 And Y <= 2999 Then
            epakt = 28 : solen = 5
        ElseIf Y >= 3000 And Y <= 3099 Then
            epakt = 28 : solen = 6
        End If
        Dim Guldnummer As Integer
        ' Worked example 2024: 2024 mod 19 = 10, mod 4 = 0 and mod 7 = 1, with epakt 24 and solen
        ' 5; 10 × 19 + 24 = 214, so ep = 4; 2 × 0 + 4 × 1 + 6 × 4 + 5 = 33, so sp = 5; 22 + 4 + 5
        ' = 31, so Easter is March 31.
        Guldnummer = Guld * 19 + epakt
        ep = Guldnummer Mod 30
        Dim veckonr As Integer
        veckonr = 2 * Solcirkel + 4 * Veckodag + 6 * ep + solen
        sp = veckonr Mod 7
        ' dc= ep+sp-9 eller 22+ep+sp
        Dim ep22 As Integer
        ep22 = 22 + ep + sp
        Dim epn9 As Integer
        epn9 = ep + sp - 9
        Dim paskMån, paskDag As Integer
        ' 22 + ep + sp up to 31 is a March date; otherwise ep + sp - 9 is an April date, with 26
        ' replaced by 19, and 25 replaced by 18 when Guld is 16 and ep is 28.
        If ep22 < 32 Then
            paskMån = 3 : paskDag = ep22
        Else
            paskMån = 4 : paskDag = epn9
            If paskDag = 26 Then paskDag = 19
            If paskDag = 25 And Guld = 16 And ep = 28 Then paskDag = 18
        End If
        'Måste här kolla om 2 paskar inträffar samma år (1742,1745,1748, 1751,1752)
        ' enligt almanackan för Y = aktuellt  ar
        Dim ep1 As Integer
        ' Listed years move Easter back ep1 weeks, or forward one week for 1802, 1805 and 1818; a
        ' result at or below day 0 moves into the previous month by adding 31.
        Select Case Y
            Case 1705, 1709, 1711, 1741, 1744, 1745 _
        , 1748, 1751, 1752 : ep1 = 1
            Case 1742 : ep1 = 5
            Case 1747, 1750 : ep1 = 4
            Case 1802, 1805, 1818 : paskDag = paskDag + 7
        End Select
        If ep1 > 0 Then
            paskDag = paskDag - 7 * ep1
            If paskDag <= 0 Then
                paskMån = paskMån - 1
                paskDag = 31 + paskDag
            End If
        End If
        ' Years 1700 to 1711 add one day, rolling into the next month past the month's end.
        If Y > 1699 And Y < 1712 Then
            paskDag = paskDag + 1
            If paskDag > 31 And paskMån = 3 Then
                paskDag = paskDag - 31
                paskMån = paskMån + 1
            ElseIf paskDag > 30 And paskMån = 4 Then
                paskDag = paskDag - 30
                paskMån = paskMån + 1
            End If
        End If
        KalPåskdagar(Y, paskMån, paskDag)
    End Sub
    ''' <summary>
    ''' Writes the Easter-dependent labels into Helgdag from Easter Sunday (mån, Dag): the days 2
    ''' before and 1 after, Easter + 49 and + 50, + 39, + 56, the 27 Sundays after that, + 105, nine
    ''' Sundays before Easter, a March feast chosen from those dates, and six Sundays after Easter.
    ''' KalDagNästa and KalDagFöreg keep each (month, day) valid by means of dpmån.
    ''' </summary>
    Public Sub KalPåskdagar(ByVal Y As Integer, ByVal mån As Integer, ByVal Dag As Integer)
        On Error Resume Next
        Dim i As Integer
        Dim intMån, intDag As Integer
        Dim sStd, Svar As String
        Dim PaskStånd() As Integer = New Integer(3) {Nothing, Nothing, Nothing, Nothing}
        Dim PaskStådDatum() As Integer = New Integer(3) {Nothing, Nothing, Nothing, Nothing}
        intMån = mån
        intDag = Dag
        Helgdag(mån, Dag) = pDagSve(2) & " (" & pDagLat(2) & ")"
        'Langfredag
        Dag = intDag - 2
        ' Example: Easter on April 1 gives day -1, which KalDagFöreg turns into March 30.
        If Dag <= 0 Then KalDagFöreg(mån, Dag)
        Helgdag(mån, Dag) = pDagSve(3) & " (" & pDagLat(3) & ")"
        mån = intMån
        'Annandag Påsk
        Dag = intDag + 1
        If Dag > dpmån(mån) Then KalDagNästa(mån, Dag)
        Helgdag(mån, Dag) = pDagSve(4) & " (" & pDagLat(4) & ")"
        Dim hMån, hDag As Integer
        ' hMån and hDag keep the day after Easter Monday for the March feast rule below.
        hMån = mån : hDag = Dag + 1
        If hDag > dpmån(hMån) Then KalDagNästa(hMån, hDag)
        mån = intMån
        ' Easter + 49; KalDagNästa may step over more than one month end.
        Dag = intDag + 49
        If Dag > dpmån(mån) Then KalDagNästa(mån, Dag)
        Helgdag(mån, Dag) = pDagSve(5) & " (" & pDagLat(5) & ")"
        ' Before 2005 the next day is labelled as well; Dag is advanced in either case, so the
        ' offsets below count from Easter + 50.
        Dag = Dag + 1
        If Y < 2005 Then
            If Dag > dpmån(mån) Then KalDagNästa(mån, Dag)
            Helgdag(mån, Dag) = pDagSve(6) & " (" & pDagLat(6) & ")"
        End If
        ' Easter + 39.
        Dag = Dag - 11
        If Dag <= 0 Then KalDagFöreg(mån, Dag)
        Helgdag(mån, Dag) = pDagSve(7) & " (" & pDagLat(7) & ")"
        ' Easter + 56, the start of the Sunday series below.
        Dag = Dag + 17
        If Dag > dpmån(mån) Then KalDagNästa(mån, Dag)
        Helgdag(mån, Dag) = pDagSve(8) & " (" & pDagLat(8) & ")"
        ' Before 1773 September 29 gets a fixed date.
        If Y < 1773 Then Helgdag(9, 29) = pDagSve(9) & " (" & pDagLat(9) & ")"
        Dim jMån, i2Dag As Integer
        i2Dag = Dag
        jMån = mån
        ' Labels 27 weekly Sundays from Easter + 63 unless already taken; after 1772 a Sunday in
        ' September 29–October 5 gets pDagSve(9) instead, and after 1983 the fifth Sunday gets
        ' pDagSve(28).
        For i = 1 To 27
            i2Dag = i2Dag + 7
            If i2Dag > dpmån(jMån) Then KalDagNästa(jMån, i2Dag)
            If Helgdag(jMån, i2Dag) = "" Then
                If (Y > 1772 And ((jMån = 9 And i2Dag > 28) Or (jMån = 10 And i2Dag < 6))) Then
                    Helgdag(jMån, i2Dag) = pDagSve(9) & " (" & pDagLat(9) & ")"
                Else
                    If ((Y > 1983 And i = 5)) Then
                        Helgdag(jMån, i2Dag) = pDagSve(28)
                    Else
                        Helgdag(jMån, i2Dag) = Format(i) & " " & LCase(sönSve)
                        Helgdag(jMån, i2Dag) = Helgdag(jMån, i2Dag) & " " & eftSve & " " & pDagSve(10)
                    End If
                    Helgdag(jMån, i2Dag) = Helgdag(jMån, i2Dag) & " (" & i & ". " & eftLat & " " & pDagLat(10) & ")"
                End If
            End If
        Next i
        ' Easter + 105, counted from the Easter + 56 date, not from the end of the Sunday series.
        Dag = Dag + 49
        If Dag > dpmån(mån) Then KalDagNästa(mån, Dag)
        Helgdag(mån, Dag) = pDagSve(11) & " (" & pDagLat(11) & ")"
        mån = intMån
        Dag = intDag
        Dim kMån, kDag As Integer
        ' Nine Sundays going back from Easter by 7 days each. Loop numbers 1, 3 and 7 get a named
        ' pDagSve text; 2, 4, 5 and 6 get a counted label with 7 - i; 8 and 9 match no case and
        ' keep only the pDagLat text, without parentheses.
        sStd = " " & LCase(sönSve) & " " & iSve & " " & LCase(pDagSve(13))
        For i = 1 To 9
            Svar = ""
            Select Case i + 41
                Case 42, 44, 48
                    Svar = pDagSve(i + 11) & " ("
                Case 43, 45, 46, 47
                    Svar = CStr(7 - i) & sStd & " ("
            End Select
            Svar = Svar & pDagLat(i + 11)
            If i < 8 Then Svar = Svar & ")"
            Dag = Dag - 7
            If Dag <= 0 Then KalDagFöreg(mån, Dag)
            Helgdag(mån, Dag) = Svar
            ' The Saturday before the first Sunday back (Easter - 8) and the second to fourth
            ' Sundays back (Easter - 14, - 21, - 28) are kept for choosing the March feast.
            If i = 1 Then
                kMån = mån
                kDag = Dag - 1
                If kDag <= 0 Then KalDagFöreg(kMån, kDag)
            ElseIf i = 2 Or i = 3 Or i = 4 Then
                PaskStånd(i - 1) = mån
                PaskStådDatum(i - 1) = Dag
                If PaskStådDatum(i - 1) <= 0 Then KalDagFöreg(PaskStånd(i - 1), PaskStådDatum(i - 1))
            End If
        Next i
        ' March feast: March 25 before 1684. Until 1952 it is the day after Easter Monday if that
        ' falls on March 24–27, else Easter - 8 if that falls on March 18–25, else March 25. From
        ' 1953 it is the first fitting date among Easter - 14 (March 8–28) and Easter - 21 or
        ' Easter - 28 (March 22–28).
        mån = 3
        If Y < 1684 Then
            Dag = 25
        ElseIf Y < 1953 Then
            If hMån = mån And (hDag > 23 And hDag < 28) Then
                Dag = hDag
            ElseIf kMån = mån And (kDag > 17 And kDag < 26) Then
                Dag = kDag
            Else
                Dag = 25
            End If
        Else
            If PaskStånd(1) = mån And (PaskStådDatum(1) > 7 And PaskStådDatum(1) < 29) Then
                Dag = PaskStådDatum(1)
            ElseIf PaskStånd(2) = mån And (PaskStådDatum(2) > 21 And PaskStådDatum(2) < 29) Then
                Dag = PaskStådDatum(2)
            ElseIf PaskStånd(3) = mån And (PaskStådDatum(3) > 21 And PaskStådDatum(3) < 29) Then
                Dag = PaskStådDatum(3)
            End If
        End If
        Helgdag(mån, Dag) = pDagSve(21) & " (" & pDagLat(21) & ")"
        mån = intMån
        Dag = intDag
        sStd = " " & LCase(sönSve) & " " & eftSve & " " & LCase(pDagSve(11))
        ' Six Sundays after Easter; the fifth has its own pDagSve(26) text and the others a
        ' counted label.
        For i = 1 To 6
            If i = 5 Then
                Svar = pDagSve(21 + i)
            Else
                Svar = CStr(i) & sStd
            End If
            Svar = Svar & " (" & pDagLat(21 + i) & ")"
            Dag = Dag + 7
            If Dag > dpmån(mån) Then KalDagNästa(mån, Dag)
            Helgdag(mån, Dag) = Svar
        Next i
    End Sub
    ''' <summary>
    ''' Moves a day number at or below 0 back through earlier months using dpmån; e.g. (4, -2)
    ''' becomes (3, 29).
    ''' </summary>
    Private Sub KalDagFöreg(ByRef mån As Integer, ByRef Dag As Integer)
        On Error Resume Next
        Do Until Dag > 0
            mån = mån - 1
            Dag = Dag + dpmån(mån)
        Loop
    End Sub
    ''' <summary>
    ''' Moves a day past the month's end into later months using dpmån; e.g. with April at 30 days,
    ''' (4, 35) becomes (5, 5).
    ''' </summary>
    Private Sub KalDagNästa(ByRef mån As Integer, ByRef Dag As Integer)
        On Error Resume Next
        Do Until Dag <= dpmån(mån)
            Dag = Dag - dpmån(mån)
            mån = mån + 1
        Loop
    End Sub
    ''' <summary>
    ''' Handles a click on any calendar label. In the year view the label's Name is its month, and
    ''' that month of the shown year opens in the month view. In the month view the first-name form
    ''' is opened or focused and then filled: the title shows the whole month, a date label that
    ''' day, and a name label a search for its text.
    ''' </summary>
    Public Sub KalKlick(ByVal lab As Label)
        On Error Resume Next
        Dim Txt As String = lab.Text
        If Kalender.panelAr.Visible Then
            Dim m As String
            Dim mn As Integer
            m = lab.Name
            For i As Integer = 1 To 12
                ' Month names are compared in lowercase with the label Name set in Ladda_Kalender.
                If LCase(manad(i)) = m Then mn = i : Exit For
            Next
            Dim ar As Integer
            ar = CInt(Kalender.txtArtal.Text)
            KalMånad(Kalender, ar, mn)
        ElseIf Kalender.panelMan.Visible Then
            Ladda_Fornamn(MouseButtons.Left)
            Dim ms As String = månadsnamn.Text
            If Txt = ms Then
                NmnVisaEnlDatum(Fornamn, ms)
            ElseIf lab.Name = "datum" And IsNumeric(Txt) Then
                ' Example: date 12 in the DECEMBER view passes "12 DECEMBER", which
                ' NmnVisaEnlDatum reads as day 12 of month 12.
                NmnVisaEnlDatum(Fornamn, Txt & " " & ms)
            ElseIf lab.Name = "namn" Then
                NmnVisaEnlNamn(Fornamn, Txt)
            End If
        End If
    End Sub

    'Församling 
    Private Const forsTab1 = "Län"
    ''' <summary>
    ''' Table names used by the parish routines; forsTab4 is the places table whose existence
    ''' Ladda_Forsamling checks.
    ''' </summary>
    Private Const forsTab2 = "Kommun"
    Private Const forsTab3 = "Församling"
    Private Const forsTab4 = "Orter"
    ''' <summary>
    ''' List type 0..2 (county, municipality, parish) and county text kept by Fors_Stäng, so that
    ''' ForsLista_Kolla can restore them when the form is built again.
    ''' </summary>
    Private forsOption As Integer
    Private forsText(3) As String
    ''' <summary>
    ''' Codes of the rows in SortLista at the same index: 2 characters for a county, 4 for a
    ''' municipality, 6 for a parish or a place; ForsVisa_Uppgift reads it by SelectedIndex.
    ''' </summary>
    Private ListNr(0) As String
    ''' <summary>
    ''' Saves the chosen list type and county text when the form closes; only the county,
    ''' municipality and parish options are recorded.
    ''' </summary>
    Public Sub Fors_Stäng()
        On Error Resume Next
        If Forsamling.Option_Lan.Checked = True Then
            forsOption = 0
        ElseIf Forsamling.Option_Kommun.Checked = True Then
            forsOption = 1
        ElseIf Forsamling.Option_Forsamling.Checked = True Then
            forsOption = 2
        End If
        forsText(0) = Forsamling.Text_Lan.Text
    End Sub
    ''' <summary>
    ''' Resets the saved state to the county list with no texts.
    ''' </summary>
    Public Sub Fors_Rensa()
        On Error Resume Next
        forsOption = 0
        ReDim forsText(3)
    End Sub
    ''' <summary>
    ''' Restores the saved option and county text, then fills the list for that option.
    ''' </summary>
    Public Sub ForsLista_Kolla(ByVal f As Form)
        On Error Resume Next
        If Tillbh = "" Then Exit Sub
        Forsamling.SortLista.Items.Clear()
        If forsOption = 0 Then
            Forsamling.Option_Lan.Checked = True
        End If
        If forsOption = 1 Then
            Forsamling.Option_Kommun.Checked = True
        End If
        If forsOption = 2 Then
            Forsamling.Option_Forsamling.Checked = True
        End If
        Forsamling.Text_Lan.Text = forsText(0)
        If Forsamling.Option_Lan.Checked Then
            ForsLista_Lan(f)
        ElseIf Forsamling.Option_Kommun.Checked Then
            ForsLista_Kommuner(f)
        ElseIf Forsamling.Option_Forsamling.Checked Then
            ForsLista_Forsamlingar(f)
        End If
    End Sub
    ''' <summary>
    ''' Fills SortLista for the checked option; the place list is reached only from here.
    ''' </summary>
    Public Sub ForsLista(ByVal f As Form)
        On Error Resume Next
        If Tillbh = "" Then Exit Sub
        Forsamling.SortLista.Items.Clear()
        If Forsamling.Option_Lan.Checked Then
            ForsLista_Lan(f)
        ElseIf Forsamling.Option_Kommun.Checked Then
            ForsLista_Kommuner(f)
        ElseIf Forsamling.Option_Forsamling.Checked Then
            ForsLista_Forsamlingar(f)
        ElseIf Forsamling.Option_Ort.Checked Then
            ForsLista_Orter(f)
        End If
    End Sub
    ''' <summary>
    ''' Fills the form's text boxes from the selected list row, judged by its text and the length of
    ''' its ListNr code. For a 6-character code, f1 gets the first two characters (the county
    ''' number, turned into letters by LansBokst) and f2 the first four (the municipality code).
    ''' </summary>
    Public Sub ForsVisa_Uppgift(ByVal sLista As ListBox)
        On Error Resume Next
        WebAdress.Close()
        Dim intNr As Integer
        Dim Text As String = sLista.SelectedItem.ToString
        ' SelectedIndex is the key into ListNr, which the list routines fill in the same order as
        ' the rows.
        intNr = CInt(sLista.SelectedIndex.ToString)
        Dim lNr As String = ListNr(intNr)
        Dim f1 As String = Left(lNr, 2)
        Dim f2 As String = ""
        If Len(lNr) > 2 Then
            f2 = Left(lNr, 4)
        End If
        ' A row text ending in "län" is a county row.
        If Right(Text, 3) = "län" Then
            Forsamling.Text_Lan.Text = LansBokst(f1)
        ElseIf Len(ListNr(intNr)) = 4 Then
            Forsamling.Text_Lan.Text = LansBokst(f1)
            Forsamling.Text_Kommun.Text = Text
            Forsamling.Label_Fnr.Text = f2
        ElseIf Len(ListNr(intNr)) = 6 Then
            ' Parish rows carry "(letters)" from ForsLista_Forsamlingar; a 6-character code
            ' without parentheses is a place row, and its parish name is looked up from the code.
            If InStr(1, Text, "(", vbTextCompare) > 0 And InStr(1, Text, ")", vbTextCompare) > 0 Then
                Forsamling.Text_Lan.Text = LansBokst(f1)
                Forsamling.Text_Kommun.Text = ForsKommun(f2)
                Forsamling.Text_Forsamling.Text = Text
                Forsamling.Label_Fnr.Text = lNr
            Else
                Forsamling.Text_Lan.Text = LansBokst(f1)
                Forsamling.Text_Kommun.Text = ForsKommun(f2)
                Forsamling.Text_Forsamling.Text = ForsForsamling(lNr)
                Forsamling.Text_Ort.Text = Text
                Forsamling.Label_Fnr.Text = ListNr(intNr)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns column 1 of the Kommun row whose first column equals kNr, or an empty string when
    ''' there is none.
    ''' </summary>
    Private Function ForsKommun(ByVal kNr As String) As String
        On Error Resume Next
        Dim Svar As String = ""
        If Tillbh <> "" Then
            Dim SQLString As String = ""
            Dim Tabell As String = forsTab2
            Dim Fields() As String = New String(0) {}
            Dim cn As OleDbConnection = New OleDbConnection(ConnStringTillBh)
            Dim cm As OleDbCommand = New OleDbCommand
            cn.Open()
            FältnamnTabell(Tillbh, Tabell, Fields, cn)
            SQLString = "SELECT * FROM [" & Tabell & "]"
            SQLString = SQLString & " WHERE [" & Fields(0) & "] = ?"
            cm = New OleDbCommand(SQLString, cn)
            cm.Parameters.AddWithValue("?", kNr)
            Dim reader As OleDbDataReader = cm.ExecuteReader
            If reader.Read Then Svar = reader.GetValue(1).ToString
            reader.Close()
            cn.Close()
        End If
        Return Svar
    End Function
    ''' <summary>
    ''' Returns the parish name in column 2 for the code in the table's second column, or an empty
    ''' string.
    ''' </summary>
    Private Function ForsForsamling(ByVal fNr As String) As String
        On Error Resume Next
        Dim Svar As String = ""
        If Tillbh <> "" Then
            Dim SQLString As String = ""
            Dim Tabell As String = forsTab3
            Dim Fields() As String = New String(0) {}
            Dim cn As OleDbConnection = New OleDbConnection(ConnStringTillBh)
            Dim cm As OleDbCommand = New OleDbCommand
            cn.Open()
            FältnamnTabell(Tillbh, Tabell, Fields, cn)
            SQLString = "SELECT * FROM [" & Tabell & "]"
            SQLString = SQLString & " WHERE [" & Fields(1) & "] = ?"
            cm = New OleDbCommand(SQLString, cn)
            cm.Parameters.AddWithValue("?", fNr)
            Dim reader As OleDbDataReader = cm.ExecuteReader
            If reader.Read Then Svar = reader.GetValue(2).ToString
            reader.Close()
            cn.Close()
        End If
        Return Svar
    End Function
    ''' <summary>
    ''' Shows the county name for the given letters; an empty value clears the dependent fields
    ''' instead.
    ''' </summary>
    Public Sub ForsLan(ByVal lansBeteckning As String)
        On Error Resume Next
        If Tillbh = "" Then Exit Sub
        Dim SQLString As String = ""
        If lansBeteckning = "" Then
            Forsamling.Label_Lan.Text = ""
            Forsamling.Text_Kommun.Text = ""
            Forsamling.Text_Forsamling.Text = ""
            Forsamling.Label_Antal.Text = ""
            Forsamling.Label_Fnr.Text = ""
            Exit Sub
        End If
        Dim Nr As String = LansNr(lansBeteckning)
        Dim Tabell As String = forsTab1
        Dim Fields() As String = New String(0) {}
        Dim cn As OleDbConnection = New OleDbConnection(ConnStringTillBh)
        Dim cm As OleDbCommand = New OleDbCommand
        cn.Open()
        FältnamnTabell(Tillbh, Tabell, Fields, cn)
        SQLString = "SELECT * FROM [" & Tabell & "]"
        ' Nr comes from LansNr, so it is a two-digit number or empty.
        SQLString = SQLString & " WHERE [" & Fields(0) & "] = '" & Nr & "'"
        cm = New OleDbCommand(SQLString, cn)
        Dim reader As OleDbDataReader = cm.ExecuteReader
        If reader.Read Then
            Forsamling.Label_Lan.Text = reader.GetValue(1).ToString
        End If
        reader.Close()
        cn.Close()
    End Sub
    ''' <summary>
    ''' Lists counties, optionally only the one whose code starts with the number of the typed
    ''' letters, and records each code in ListNr at the row's index.
    ''' </summary>
    Private Sub ForsLista_Lan(ByVal f As Form)
        On Error Resume Next
        If Tillbh = "" Then Exit Sub
        Dim SQLString As String = ""
        Dim Nr As String = ""
        Dim Antal As Integer = 0
        ReDim ListNr(0)
        If Forsamling.Text_Lan.Text <> "" Then Nr = LansNr(Forsamling.Text_Lan.Text)
        SQLString = "SELECT * FROM [Län]"
        If Nr <> "" Then
            ' With no county letters typed, no filter is added and every county is listed.
            SQLString = SQLString & " WHERE left([Kod],2) = '" & Nr & "'"
        End If
        SQLString = SQLString & " ORDER BY [Län]"
        Dim cn As OleDbConnection = New OleDbConnection(ConnStringTillBh)
        Dim cm As OleDbCommand
        cn.Open()
        cm = New OleDbCommand(SQLString, cn)
        Dim reader As OleDbDataReader = cm.ExecuteReader
        Do While reader.Read
            Forsamling.SortLista.Items.Add(reader.GetValue(1))
            ' ListNr grows one slot per row, so it keeps the same length as the list.
            If UBound(ListNr) < Antal Then ReDim Preserve ListNr(Antal)
            ListNr(Antal) = reader.GetValue(0)
            Antal = Antal + 1
        Loop
        reader.Close()
        cm.Dispose()
        cn.Close()
        Forsamling.Label_Antal.Text = Antal
    End Sub
    ''' <summary>
    ''' Lists municipalities, filtered by county number and by name; with slot 1 (the parish form's
    ''' Joker) checked, the name matches anywhere.
    ''' </summary>
    Private Sub ForsLista_Kommuner(ByVal f As Form)
        On Error Resume Next
        If Tillbh = "" Then Exit Sub
        Dim SQLString As String = ""
        Dim Nr As String = ""
        Dim Antal As Integer = 0
        ReDim ListNr(0)
        Dim Tx1, Tx2 As String
        Tx1 = Forsamling.Text_Lan.Text
        Tx2 = Forsamling.Text_Kommun.Text
        If Tx1 <> "" Then Nr = LansNr(Tx1)
        SQLString = "SELECT * FROM [Kommun]"
        SQLString = SQLString & IIf(Nr <> "", " WHERE left([Kod],2) = '" & Nr & "'", "")
        If Tx2 <> "" Then
            SQLString = SQLString & IIf(Nr <> "", " AND ", " WHERE ")
            If Sokning_Knapp(1).CheckState = CheckState.Checked Then Tx2 = "%" & Tx2 & "%"
            SQLString = SQLString & "[Kommun] LIKE ?"
        End If
        SQLString = SQLString & " ORDER BY [Kommun]"
        Dim cn As OleDbConnection = New OleDbConnection(ConnStringTillBh)
        Dim cm As OleDbCommand
        cn.Open()
        cm = New OleDbCommand(SQLString, cn)
        If Tx2 <> "" Then cm.Parameters.AddWithValue("?", Tx2)
        Dim reader As OleDbDataReader = cm.ExecuteReader
        Do While reader.Read
            Forsamling.SortLista.Items.Add(reader.GetValue(1))
            If UBound(ListNr) < Antal Then ReDim Preserve ListNr(Antal)
            ListNr(Antal) = reader.GetValue(0)
            Antal = Antal + 1
        Loop
        reader.Close()
        cm.Dispose()
        cn.Close()
        Forsamling.Label_Antal.Text = Antal
    End Sub
    ''' <summary>
    ''' Highlights the map button with gFarg(2) when both municipality and parish are filled, and
    ''' otherwise gives it the colour of tBtnAP(0).
    ''' </summary>
    Public Sub ForsText_Kommun_TextChanged()
        On Error Resume Next
        If Forsamling.Text_Kommun.Text <> "" And Forsamling.Text_Forsamling.Text <> "" Then
            Sokning_Knapp(4).BackColor = gFarg(2)
        Else
            Sokning_Knapp(4).BackColor = tBtnAP(0).BackColor
        End If
    End Sub
    'Webbadress
    Public WebAdress As New frmAllman
    ''' <summary>
    ''' Single-element arrays holding the text box and label of the web-address form, set in
    ''' Ladda_WebAdress.
    ''' </summary>
    Public txtWebAdress(0) As TextBox
    Public lblWebAdress(0) As Label
    ''' <summary>
    ''' Saves the typed address to the parish row matched by code and name pattern, then colours the
    ''' text box, web button and parish text by whether HyperJump_LinkText accepts the address. The
    ''' code comes from the text box Tag, falling back to Label_Fnr; nothing is written when the
    ''' address or the code is empty.
    ''' </summary>
    Public Sub ForsWebadress_Spara(ByVal f As Object)
        On Error Resume Next
        Dim kod As String = txtWebAdress(0).Tag
        If kod = "" Then kod = Forsamling.Label_Fnr.Text
        Dim Fors As String = lblWebAdress(0).Tag
        Dim Adress As String = txtWebAdress(0).Text
        If Adress <> "" And kod <> "" Then
            Dim SQLString As String = ""
            Dim CN As OleDbConnection = New OleDbConnection(ConnStringTillBh)
            CN.Open()
            SQLString = "UPDATE [Församling] SET "
            SQLString = SQLString & " [Webadress] = ?"
            ' Kod picks the parish row; the LIKE on the name adds a second check with the
            ' normalized pattern stored in the label Tag.
            SQLString = SQLString & " WHERE [Kod] = ? AND [Församling] LIKE ?"
            Dim DBCmd As OleDbCommand
            DBCmd = New OleDbCommand(SQLString, CN)
            DBCmd.Parameters.AddWithValue("?", Adress)
            DBCmd.Parameters.AddWithValue("?", kod)
            DBCmd.Parameters.AddWithValue("?", Fors)
            DBCmd.ExecuteNonQuery()
            DBCmd.Dispose()
            CN.Close()
            Dim newAddress As String = ""
            If Adress <> "" AndAlso HyperJump_LinkText(Adress, newAddress) Then
                txtWebAdress(0).BackColor = gFarg(2)
                Sokning_Knapp(3).BackColor = gFarg(2)
                Forsamling.Text_Forsamling.BackColor = gFarg(2)
            Else
                txtWebAdress(0).BackColor = gFarg(4)
                Sokning_Knapp(3).BackColor = tBtnAP(0).BackColor
                Forsamling.Text_Forsamling.BackColor = Forsamling.Text_Lan.BackColor
            End If
        End If
    End Sub
    ''' <summary>
    ''' Splits "Name (letters)" into the name and the county letters, turns the letters into a
    ''' number with LansNr, and returns the code (column 1) of the first parish with that name whose
    ''' code starts with the number. Text without " (" returns an empty string.
    ''' </summary>
    Public Function ForsNr(ByRef forsam As String) As String
        On Error Resume Next
        Dim Kod As String = ""
        Dim fors As String = ""
        Dim länNr As String = ""
        Dim länBokst As String = ""
        Dim pos As Integer = 0
        ' Example: "Sankt Olof (AB)" gives fors "Sankt Olof" and the letters AB, which LansNr
        ' turns into 01.
        pos = InStr(1, forsam, " (", vbTextCompare)
        If pos > 0 Then
            fors = Left(forsam, pos - 1)
            länNr = Mid(forsam, pos + 2)
            pos = InStr(1, länNr, ")", vbTextCompare)
            länNr = Left(länNr, pos - 1)
            länBokst = LansNr(länNr)
        End If
        If Tillbh <> "" And fors <> "" And länBokst <> "" Then
            Dim SQLString As String = ""
            Dim Tabell As String = forsTab3
            Dim Fields() As String = New String(0) {}
            Dim cn As OleDbConnection = New OleDbConnection(ConnStringTillBh)
            Dim cm As OleDbCommand = New OleDbCommand
            cn.Open()
            FältnamnTabell(Tillbh, Tabell, Fields, cn)
            SQLString = "SELECT * FROM [" & Tabell & "]"
            SQLString = SQLString & " WHERE [" & Fields(2) & "] = ?"
            ' länBokst holds the two-digit number from LansNr, compared here with the first two
            ' characters of the code.
            SQLString = SQLString & " AND left([" & Fields(1) & "],2) = '" & länBokst & "'"
            cm = New OleDbCommand(SQLString, cn)
            cm.Parameters.AddWithValue("?", fors)
            Dim reader As OleDbDataReader = cm.ExecuteReader
            If reader.Read Then Kod = reader.GetValue(1).ToString
            reader.Close()
            cn.Close()
        End If
        Return Kod
    End Function
    ''' <summary>
    ''' The first four characters of a parish code are the municipality code, which is looked up in
    ''' Kommun to get its name.
    ''' </summary>
    Public Function ForsKommunNamn(ByRef forsam As String) As Object
        On Error Resume Next
        Dim komNamn As String = ""
        Dim Kod As String = ForsNr(forsam)
        Dim komNr As String = Left(Kod, 4)
        If Tillbh <> "" And komNr <> "" Then
            Dim SQLString As String = ""
            Dim Tabell As String = forsTab2
            Dim Fields() As String = New String(0) {}
            Dim cn As OleDbConnection = New OleDbConnection(ConnStringTillBh)
            Dim cm As OleDbCommand = New OleDbCommand
            cn.Open()
            FältnamnTabell(Tillbh, Tabell, Fields, cn)
            SQLString = "SELECT * FROM [" & Tabell & "]"
            SQLString = SQLString & " WHERE [" & Fields(0) & "] = ?"
            cm = New OleDbCommand(SQLString, cn)
            cm.Parameters.AddWithValue("?", komNr)
            Dim reader As OleDbDataReader = cm.ExecuteReader
            If reader.Read Then komNamn = reader.GetValue(1)
            reader.Close()
            cn.Close()
        End If
        Return komNamn
    End Function
    ''' <summary>
    ''' Saves the chosen map provider under Forsamling/Kartlev, which Ladda_Tillbh_Knappar reads
    ''' back.
    ''' </summary>
    Public Sub ForsKartLeverantör()
        On Error Resume Next
        Dim sLev As String = cmbForsam.Text
        Spara_Inst("Forsamling", "Kartlev", sLev, "Install")
    End Sub
    ''' <summary>
    ''' Finds the stored web address for a text like "Name (letters)". Both arguments are ByRef:
    ''' forsam is rewritten to the normalized search pattern and kod receives the parish code.
    ''' Example: "Sankt Olof (AB)" gives county number 01 and the pattern "S:t Olof". Text without
    ''' county letters returns an empty string, and when several rows match the last one read wins.
    ''' </summary>
    Public Function ForsWebbAdress(ByRef forsam As String, ByRef kod As String) As Object
        On Error Resume Next
        Dim strWebAdress As String = ""
        Dim pos As Integer = 0
        Dim lst As String = ""
        Dim ort As String = ""
        'Om förvirrande bokstäver med inversa kommatecken' förekommer tas de bort
        pos = InStr(1, forsam, "'", vbTextCompare)
        If pos > 0 Then forsam = forsam.Replace("'", "")
        pos = 0
        pos = InStr(1, forsam, "(", vbTextCompare)
        If pos > 0 Then
            ort = Mid(forsam, pos + 1)
            forsam = Trim(Left(forsam, pos - 1))
            pos = InStr(1, ort, ")", vbTextCompare)
            ort = Left(ort, pos - 1)
        End If
        ' ort here holds the county letters from inside the parentheses; LansNr turns them into
        ' the two-digit number matched against the code prefix.
        lst = LansNr(ort)
        pos = InStr(1, forsam, "(", vbTextCompare)
        If pos > 0 Then forsam = Trim(Left(forsam, pos - 1))
        forsam = ForsamVarianter(forsam)
        ' A Webadress column must exist in Församling before the query runs.
        If forsam <> "" AndAlso Ladda_Fors_KollaTabell(forsTab3, "Webadress") = True Then
            If forsam <> "" And lst <> "" Then
                Dim SQLString As String = ""
                If forsam <> "" Then
                    SQLString = "SELECT * FROM [Församling] WHERE "
                    If lst <> "" Then SQLString = SQLString & " left(Församling.Kod,2) = '" & lst & "' AND "
                    SQLString = SQLString & " Församling.Församling LIKE ?"
                    SQLString = SQLString & " AND Församling.Webadress <> ''"
                End If
                Dim cn As OleDbConnection = New OleDbConnection(ConnStringTillBh)
                Dim cm As OleDbCommand
                Dim rd As OleDbDataReader
                cn.Open()
                cm = New OleDbCommand(SQLString, cn)
                cm.Parameters.AddWithValue("?", forsam)
                rd = cm.ExecuteReader
                Do While rd.Read
                    kod = DirectCast(rd.GetValue(1), String)
                    strWebAdress = DirectCast(rd.GetValue(3), String)
                Loop
                rd.Close()
                cm.Dispose()
                cn.Close()
            End If
        End If
        Return strWebAdress
    End Function
    ''' <summary>
    ''' Opens a grid of every parish with a non-empty web address. The adapter and data set are kept
    ''' in myDA and myDataSet, and a command builder is attached to myDA so that the adapter can
    ''' derive update commands for this single-table select.
    ''' </summary>
    Public Sub ForsWebAdress_Lista(ByVal musKnapp As Object)
        On Error Resume Next
        Dim TabellNamn As String = forsTab3
        AnaGridFors = New frmAllman With {.MdiParent = MDIBranero}
        Dim f As Form = AnaGridFors
        f.Icon = My.Resources.ResourceAna.DbGrid
        f.Name = TabellNamn
        f.Text = "Tabell: Webadresser"
        AnaDbGridFors = New DataGridView
        f.Controls.Add(AnaDbGridFors)
        Dim cn As OleDbConnection = New OleDbConnection(ConnStringTillBh)
        Dim sqls As String = "SELECT * FROM [" & TabellNamn & "] WHERE [Webadress] <> ''"
        Dim cm As OleDbCommand = New OleDbCommand(sqls, cn)
        cn.Open()
        myDA = New OleDbDataAdapter(cm)
        Dim xyzCB As OleDbCommandBuilder = New OleDbCommandBuilder(myDA)
        myDataSet = New DataSet
        myDA.Fill(myDataSet, TabellNamn)
        AnaDbGridFors.DataSource = myDataSet.Tables(TabellNamn).DefaultView
        cn.Close()
        cn = Nothing
        AnaGridFors.Show()
        Resize_AnaGridFors()
    End Sub
    ''' <summary>
    ''' Stretches the grid over the form's client area.
    ''' </summary>
    Public Sub Resize_AnaGridFors()
        On Error Resume Next
        AnaDbGridFors.Width = AnaGridFors.ClientRectangle.Width
        AnaDbGridFors.Height = AnaGridFors.ClientRectangle.Height
    End Sub
    ''' <summary>
    ''' Opens the parish's stored web address; when none is found and OpenSvar is True, a fixed
    ''' archive search page opens instead.
    ''' </summary>
    Public Sub WebbAdress(ByVal forsam As String, Optional ByRef OpenSvar As Boolean = False)
        On Error Resume Next
        Dim pos As Integer = 0
        ' The marker " (upphörd)" is removed by cutting the last 10 characters, its length, so it
        ' is expected at the end of the text.
        pos = InStr(1, forsam, " (upphörd)", vbTextCompare)
        If pos > 0 Then forsam = Left(forsam, Len(forsam) - 10)
        Dim kod As String = ""
        Dim strAdress As String = ForsWebbAdress(forsam, kod)
        If strAdress <> "" Then
            HyperJump(strAdress)
        ElseIf OpenSvar And strAdress = "" Then
            HyperJump("https://sok.riksarkivet.se/kyrkoarkiv")
        End If
        Exit Sub
    End Sub
    ''' <summary>
    ''' Lists parishes filtered by county number, municipality name and parish name; the
    ''' municipality filter joins Kommun through the first four characters of the code. Each row
    ''' reads "Name (letters)", plus " (upphörd)" when the code ends in 00, and such rows are hidden
    ''' unless the checkbox is on or a parish name was typed.
    ''' </summary>
    Public Sub ForsLista_Forsamlingar(ByVal f As Form)
        On Error Resume Next
        Dim Antal As Integer = 0
        If Tillbh <> "" Then
            Dim Nr, Tx1, Tx2, Tx3 As String
            Nr = ""
            Tx1 = ""
            Tx2 = ""
            Tx3 = ""
            Dim SQLString As String = ""
            ReDim ListNr(0)
            Tx1 = Forsamling.Text_Lan.Text
            Tx2 = Forsamling.Text_Kommun.Text
            Tx3 = Forsamling.Text_Forsamling.Text
            If Tx1 <> "" Then Nr = LansNr(Tx1)
            Dim pos As Integer = InStr(1, Tx3, "(", vbTextCompare)
            ' The county part in parentheses is cut off before ForsamVarianter normalizes the
            ' name.
            If pos > 0 Then Tx3 = Trim(Left(Tx3, pos - 1))
            Tx3 = ForsamVarianter(Tx3)
            ' Församling columns are named with the table because Kommun may be added to the FROM
            ' list.
            SQLString = "SELECT Församling.ID, Församling.Kod, Församling.Församling FROM [Församling]"
            If Tx2 <> "" Then
                SQLString = SQLString & " ,[Kommun]"
            End If
            If Nr <> "" Then
                ' The county filter compares the code's first two characters with the number from
                ' LansNr.
                SQLString = SQLString & " WHERE left(Församling.Kod,2) = '" & Nr & "'"
            End If
            If Tx2 <> "" Then
                SQLString = SQLString & IIf(Nr <> "", " AND ", " WHERE ")
                If Sokning_Knapp(1).CheckState = CheckState.Checked Then Tx2 = "%" & Tx2 & "%"
                SQLString = SQLString & " Kommun.Kommun LIKE ?"
                SQLString = SQLString & " AND left(Församling.Kod,4) = Kommun.Kod"
            End If
            If Tx3 <> "" Then
                SQLString = SQLString & IIf(Nr <> "" Or Tx2 <> "", " AND ", " WHERE ")
                ' % is added only where missing, since ForsamVarianter may already have added one.
                If Sokning_Knapp(1).CheckState = CheckState.Checked Then
                    If Left(Tx3, 1) <> "%" Then Tx3 = "%" & Tx3
                    If Right(Tx3, 1) <> "%" Then Tx3 = Tx3 & "%"
                End If
                SQLString = SQLString & " Församling.Församling LIKE ?"
            End If
            SQLString = SQLString & " ORDER BY [Församling]"
            Dim ID As String = ""
            Dim Fors As String = ""
            Dim cn As OleDbConnection = New OleDbConnection(ConnStringTillBh)
            Dim cm As OleDbCommand
            Dim rd As OleDbDataReader
            cn.Open()
            cm = New OleDbCommand(SQLString, cn)
            ' Parameters follow the placeholder order: municipality first, then parish.
            If Tx2 <> "" Then cm.Parameters.AddWithValue("?", Tx2)
            If Tx3 <> "" Then cm.Parameters.AddWithValue("?", Tx3)
            rd = cm.ExecuteReader
            Do While rd.Read
                ID = rd.GetValue(1)
                Fors = rd.GetValue(2)
                ' The code's first two characters give the county letters shown in parentheses,
                ' and ForsVisa_Uppgift later recognises parish rows by these parentheses.
                Dim Länsbokstav As String = LansBokst(Left(ID, 2))
                If Länsbokstav <> "" Then
                    Fors = Fors & " (" & Länsbokstav & ")"
                End If
                ' A code ending in 00 marks a parish shown as ended.
                If Right(ID, 2) = "00" Then Fors = Fors & " (upphörd)"
                If Forsamling.CheckUpphFörs.Checked = True Or (Forsamling.CheckUpphFörs.Checked = False And Tx3 <> "") Or (Forsamling.CheckUpphFörs.Checked = False And Right(ID, 2) <> "00") Then
                    Forsamling.SortLista.Items.Add(Fors)
                    If UBound(ListNr) < Antal Then ReDim Preserve ListNr(Antal)
                    ListNr(Antal) = ID
                    Antal = Antal + 1
                End If
            Loop
            rd.Close()
            cm.Dispose()
            cn.Close()
        End If
        Forsamling.Label_Antal.Text = Antal
    End Sub
    ''' <summary>
    ''' Lists places, optionally joined to Kommun by code prefix and to Församling by the full code,
    ''' with the same wildcard rules as the parish list; at most 4000 rows are shown, and ListNr
    ''' gets each place's parish code.
    ''' </summary>
    Private Sub ForsLista_Orter(ByVal f As Form)
        On Error Resume Next
        Dim Antal As Integer = 0
        If Tillbh <> "" Then
            Dim Nr, Tx1, Tx2, Tx3, Tx4 As String
            Nr = ""
            Tx1 = ""
            Tx2 = ""
            Tx3 = ""
            Tx4 = ""
            Dim SQLString As String = ""
            ReDim ListNr(0)
            Tx1 = Forsamling.Text_Lan.Text
            Tx2 = Forsamling.Text_Kommun.Text
            Tx3 = Forsamling.Text_Forsamling.Text
            Tx4 = Forsamling.Text_Ort.Text
            If Tx1 <> "" Then Nr = LansNr(Tx1)
            If Tx3 <> "" Then
                ' Strips a short county suffix only when "(" lies in the last six characters and
                ' ")" follows within three: "S:t Olof (AB)" gives "S:t Olof".
                Dim Inst As Integer = InStr(Len(Tx3) - 5, Tx3, "(", vbTextCompare)
                Dim Sluta As Integer = InStr(Inst + 1, Tx3, ")", vbTextCompare)
                If Inst > 0 And Sluta > 0 And Sluta - Inst < 4 Then Tx3 = Trim(Left(Tx3, Inst - 1))
                Tx3 = ForsamVarianter(Tx3)
            End If
            ' Orter is joined to Församling by the full code and to Kommun by the first four
            ' characters, both as comma joins with their conditions in WHERE.
            SQLString = "SELECT Orter.Nr, Orter.Kod, Orter.Ort FROM [Orter]"
            If Tx3 <> "" Then
                SQLString = SQLString & " ,[Församling]"
            End If
            If Tx2 <> "" Then
                SQLString = SQLString & " ,[Kommun]"
            End If
            If Nr <> "" Then
                SQLString = SQLString & " WHERE left(Orter.Kod,2) = '" & Nr & "'"
            End If
            If Tx2 <> "" Then
                SQLString = SQLString & IIf(Nr <> "", " AND ", " WHERE ")
                If Sokning_Knapp(1).CheckState = CheckState.Checked Then Tx2 = "%" & Tx2 & "%"
                SQLString = SQLString & " Kommun.Kommun LIKE ?"
                SQLString = SQLString & " AND left(Orter.Kod,4) = Kommun.Kod"
            End If
            If Tx3 <> "" Then
                SQLString = SQLString & IIf(Nr <> "" Or Tx2 <> "", " AND ", " WHERE ")
                If Sokning_Knapp(1).CheckState = CheckState.Checked Then
                    If Left(Tx3, 1) <> "%" Then Tx3 = "%" & Tx3
                    If Right(Tx3, 1) <> "%" Then Tx3 = Tx3 & "%"
                End If
                SQLString = SQLString & " Församling.Församling LIKE ?"
                SQLString = SQLString & " AND Församling.Kod = Orter.Kod"
            End If
            If Tx4 <> "" Then
                SQLString = SQLString & IIf(Nr <> "" Or Tx2 <> "" Or Tx3 <> "", " AND ", " WHERE ")
                If Sokning_Knapp(1).CheckState = CheckState.Checked Then Tx4 = "%" & Tx4 & "%"
                SQLString = SQLString & " Orter.Ort LIKE ?"
            End If
            SQLString = SQLString & " ORDER BY [Orter].[Ort]"
            Dim ID As String = ""
            Dim cn As OleDbConnection = New OleDbConnection(ConnStringTillBh)
            Dim cm As OleDbCommand
            Dim Fors As String = ""
            Dim rd As OleDbDataReader
            cn.Open()
            cm = New OleDbCommand(SQLString, cn)
            If Tx2 <> "" Then cm.Parameters.AddWithValue("?", Tx2)
            If Tx3 <> "" Then cm.Parameters.AddWithValue("?", Tx3)
            If Tx4 <> "" Then cm.Parameters.AddWithValue("?", Tx4)
            rd = cm.ExecuteReader
            Do While rd.Read And Antal < 4000
                ID = rd.GetValue(1)
                Fors = rd.GetValue(2)
                Forsamling.SortLista.Items.Add(Fors)
                If UBound(ListNr) < Antal Then ReDim Preserve ListNr(Antal)
                ListNr(Antal) = ID
                Antal = Antal + 1
            Loop
            rd.Close()
            cm.Dispose()
            cn.Close()
        End If
        Forsamling.Label_Antal.Text = Antal
    End Sub
    ''' <summary>
    ''' Turns a parish name into the form or LIKE pattern used in the Församling table: "sankt"
    ''' becomes "S:t", names ending in "förs" or "försam" are completed and get a trailing %, and a
    ''' fixed list of names gets a combined name or % wildcards. Other names come back unchanged.
    ''' </summary>
    Public Function ForsamVarianter(ByVal forsam As String) As String
        On Error Resume Next
        Dim Pst As Integer = 0
        Dim Txt As String = ""
        If InStr(1, forsam, "sankt", vbTextCompare) > 0 Then
            Pst = InStr(1, forsam, "sankt", vbTextCompare)
            ' Example: "Sankt Olof" has "sankt" at position 1, giving "S:t" followed by " Olof".
            If Pst > 1 Then Txt = Left(forsam, Pst - 1)
            Txt = Txt & "S:t"
            If Len(forsam) >= Pst + 5 Then Txt = Txt & Mid(forsam, Pst + 5)
            forsam = Txt
        ElseIf LCase(Right(forsam, 4)) = "förs" Then
            ' Example: "Tuna förs" becomes "Tuna församling%".
            forsam = forsam & "amling%"
        ElseIf LCase(Right(forsam, 6)) = "försam" Then
            forsam = forsam & "ling%"
        Else
            Select Case LCase(forsam)
                Case "kungsholm", "ulrika eleonora"
                    forsam = "Kungsholm el Ulrika Eleonora"
                Case "svedvi", "hallstahammar" : forsam = "%" & forsam & "%"
                Case "uppsala" : forsam = forsam & " domkyrkoförs%"
                Case "maria" : forsam = "maria%"
                Case "barkarö", "rytterne", "lundby", "badelunda", "skerike", "skedvi" : forsam = "%" & forsam
                Case "arboga", "västerås", "eskilstuna", "nyköping", "strängnäs", "trosa" : forsam = forsam & "%"
                Case "linköping", "norrköping", "jönköping", "kalmar", "växjö", "visby" : forsam = forsam & "%"
                Case "karlskrona", "malmö", "göteborg", "borås", "skara", "karlstad" : forsam = forsam & "%"
                Case "örebro", "gävle", "sundsvall", "härnösand" : forsam = forsam & "%"
                Case "umeå", "skellefteå", "luleå", "piteå" : forsam = forsam & "%"
            End Select
        End If
        Return forsam
    End Function
    ''' <summary>
    ''' Only the place option deletes anything: after confirmation, the place's number is looked up
    ''' by code and name, and the row with that number and code is removed. The other options only
    ''' show a message.
    ''' </summary>
    Public Sub ForsTaBort()
        On Error Resume Next
        Dim sMsg As String = ""
        Dim kod As String = Forsamling.Label_Fnr.Text
        Dim ort As String = Forsamling.Text_Ort.Text
        If Forsamling.Option_Lan.Checked Then
            MsgBox("Ta Bort Län!", MsgBoxStyle.OkOnly)
        ElseIf Forsamling.Option_Kommun.Checked Then
            MsgBox("Ta Bort Kommun!", MsgBoxStyle.OkOnly)
        ElseIf Forsamling.Option_Forsamling.Checked Then
            MsgBox("Ta Bort Församling!", MsgBoxStyle.OkOnly)
        ElseIf Forsamling.Option_Ort.Checked Then
            If kod <> "" Then
                sMsg = "Ta bort Ort: " & vbCrLf & vbCrLf
                sMsg = sMsg & ort & vbCrLf & vbCrLf
                sMsg = sMsg & " i " & Forsamling.Text_Forsamling.Text & " församling" & vbCrLf
                sMsg = sMsg & " i " & Forsamling.Text_Kommun.Text & " kommun" & vbCrLf
                sMsg = sMsg & " i " & Forsamling.Label_Lan.Text & vbCrLf
                ' Nothing is deleted unless the answer is Yes and the place is found by code and
                ' name.
                If MsgBox(sMsg, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Ta bort Ort") = MsgBoxResult.Yes Then
                    Dim ortNr As Integer = ForsOrtNr(kod, ort)
                    If ortNr > 0 Then
                        ForsTaBortPostUrTabell(forsTab4, "Nr", "Kod", ortNr, kod)
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Edits a place through an input box prefilled with "nr; code; name". The old row is deleted
    ''' and the new one inserted; if the new row cannot be found afterwards by code and name, the
    ''' old row is inserted again, so a failed insert does not lose the place.
    ''' </summary>
    Public Sub ForsAndring()
        On Error Resume Next
        Dim sMsg As String = ""
        Dim kod As String = Forsamling.Label_Fnr.Text
        Dim ort As String = Forsamling.Text_Ort.Text
        If Forsamling.Option_Lan.Checked Then
            MsgBox("Ändring Län!", MsgBoxStyle.OkOnly)
        ElseIf Forsamling.Option_Kommun.Checked Then
            MsgBox("Ändring Kommun!", MsgBoxStyle.OkOnly)
        ElseIf Forsamling.Option_Forsamling.Checked Then
            MsgBox("Ändring Församling!", MsgBoxStyle.OkOnly)
        ElseIf Forsamling.Option_Ort.Checked Then
            sMsg = "Ändra ort:" & vbCrLf & vbCrLf
            sMsg = sMsg & Forsamling.Text_Ort.Text & vbCrLf & vbCrLf
            sMsg = sMsg & " i " & Forsamling.Text_Forsamling.Text & " församling" & vbCrLf
            sMsg = sMsg & " i " & Forsamling.Text_Kommun.Text & " kommun" & vbCrLf
            sMsg = sMsg & " i " & Forsamling.Label_Lan.Text & vbCrLf & vbCrLf
            If kod <> "" Then
                Dim pos As Integer
                Dim ortNr As Integer = ForsOrtNr(kod, ort)
                If ortNr > 0 Then
                    Dim svar As String = InputBox(sMsg, "Ändra ort", CStr(ortNr) & "; " & kod & "; " & ort)
                    If svar = "" Then Exit Sub
                    pos = InStr(1, svar, ";", vbTextCompare)
                    If pos = 0 Then Exit Sub
                    Dim nyNr As Integer = 0
                    ' Input without both semicolons, or with a non-numeric number, ends the edit
                    ' before anything is changed.
                    If Not Integer.TryParse(Trim(Left(svar, pos - 1)), nyNr) Then Exit Sub
                    svar = Mid(svar, pos + 1)
                    pos = InStr(1, svar, ";", vbTextCompare)
                    If pos = 0 Then Exit Sub
                    Dim nyKod As String = Trim(Left(svar, pos - 1))
                    Dim nyOrt As String = Trim(Mid(svar, pos + 1))
                    ForsTaBortPostUrTabell(forsTab4, "Nr", "Kod", ortNr, kod)
                    ForsNyUppgiftiTabell(forsTab4, "Nr", "Kod", "Ort", nyNr, nyKod, nyOrt)
                    If ForsOrtNr(nyKod, nyOrt) = 0 Then ForsNyUppgiftiTabell(forsTab4, "Nr", "Kod", "Ort", ortNr, kod, ort)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Adds a place to the chosen parish code, proposing the highest existing number plus one;
    ''' nothing is offered when the code has no places yet, because the maximum is then 0.
    ''' </summary>
    Public Sub ForsNy()
        On Error Resume Next
        Dim sMsg As String = ""
        Dim kod As String = Forsamling.Label_Fnr.Text
        Dim ort As String = ""
        If Forsamling.Option_Lan.Checked Then
            MsgBox("Nytt Län!", MsgBoxStyle.OkOnly)
        ElseIf Forsamling.Option_Kommun.Checked Then
            MsgBox("Ny Kommun!", MsgBoxStyle.OkOnly)
        ElseIf Forsamling.Option_Forsamling.Checked Then
            MsgBox("Ny Församling!", MsgBoxStyle.OkOnly)
        ElseIf Forsamling.Option_Ort.Checked Then
            sMsg = "Lägg till ny ort:" & vbCrLf
            sMsg = sMsg & " i " & Forsamling.Text_Forsamling.Text & " församling" & vbCrLf
            sMsg = sMsg & " i " & Forsamling.Text_Kommun.Text & " kommun" & vbCrLf
            sMsg = sMsg & " i " & Forsamling.Label_Lan.Text & vbCrLf & vbCrLf
            If kod <> "" Then
                Dim pos As Integer
                Dim ortNr As Integer = ForsOrtNrMax(kod)
                If ortNr > 0 Then
                    ' The proposed text has the same "nr; code; name" layout that the lines below
                    ' split on semicolons.
                    Dim svar As String = InputBox(sMsg, "Lägg till ny ort", CStr(ortNr + 1) & "; " & kod & "; Ny ort")
                    If svar = "" Then Exit Sub
                    pos = InStr(1, svar, ";", vbTextCompare)
                    ortNr = CInt(Left(svar, pos - 1))
                    svar = Mid(svar, pos + 1)
                    pos = InStr(1, svar, ";", vbTextCompare)
                    kod = Trim(Left(svar, pos - 1))
                    ort = Trim(Mid(svar, pos + 1))
                    ForsNyUppgiftiTabell(forsTab4, "Nr", "Kod", "Ort", ortNr, kod, ort)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Deletes the rows of tabell where fält1 equals the integer postnr1 and fält2 equals postnr2;
    ''' table and field names are inserted as text, and only postnr2 is a parameter.
    ''' </summary>
    Private Sub ForsTaBortPostUrTabell(ByVal tabell As String, ByVal fält1 As String, ByVal fält2 As String, ByVal postnr1 As Integer, ByVal postnr2 As String)
        On Error Resume Next
        If Tillbh = "" Then Exit Sub
        If tabell = "" Then Exit Sub
        Dim SQLString As String = "DELETE * FROM [" & tabell & "] WHERE [" & fält1 & "] = " & postnr1
        SQLString = SQLString & " AND [" & fält2 & "] = ?"
        Dim cn As OleDbConnection = New OleDbConnection(ConnStringTillBh)
        cn.Open()
        Dim cm As OleDbCommand = New OleDbCommand(SQLString, cn)
        cm.Parameters.AddWithValue("?", postnr2)
        ' The DELETE runs through ExecuteReader, and the empty loop only drains the reader.
        Dim reader As OleDbDataReader = cm.ExecuteReader
        Do While reader.Read
        Loop
        cn.Close()
    End Sub
    ''' <summary>
    ''' Inserts one row with an integer first field, written as a literal, and two text fields bound
    ''' as parameters in order.
    ''' </summary>
    Private Sub ForsNyUppgiftiTabell(ByVal tabell As String, ByVal fält1 As String, ByVal fält2 As String, ByVal fält3 As String, ByVal postnr1 As Integer, ByVal postnr2 As String, ByVal postnr3 As String)
        On Error Resume Next
        If Tillbh = "" Then Exit Sub
        Dim SQLString As String = "INSERT INTO " & tabell & "("
        SQLString = SQLString & fält1 & "," & fält2 & "," & fält3
        SQLString = SQLString & ") VALUES ("
        SQLString = SQLString & postnr1 & ",?,?"
        SQLString = SQLString & ")"
        Dim cn As OleDbConnection = New OleDbConnection(ConnStringTillBh)
        cn.Open()
        Dim cm As OleDbCommand = New OleDbCommand(SQLString, cn)
        cm.Parameters.AddWithValue("?", postnr2)
        cm.Parameters.AddWithValue("?", postnr3)
        cm.ExecuteNonQuery()
        cn.Close()
    End Sub
    ''' <summary>
    ''' Returns the Nr of the place with exactly this code and name, or 0 when there is none;
    ''' ForsTaBort and ForsAndring treat 0 as no match.
    ''' </summary>
    Private Function ForsOrtNr(ByVal kNr As String, ByVal ort As String) As Integer
        On Error Resume Next
        Dim Nr As Integer = 0
        If Tillbh <> "" Then
            If kNr <> "" Then
                Dim SQLString As String = "SELECT Orter.Nr FROM [Orter]"
                SQLString = SQLString & " WHERE Orter.Kod = ? AND Orter.Ort = ?"
                Dim cn As OleDbConnection = New OleDbConnection(ConnStringTillBh)
                cn.Open()
                Dim cm As OleDbCommand = New OleDbCommand(SQLString, cn)
                cm.Parameters.AddWithValue("?", kNr)
                cm.Parameters.AddWithValue("?", ort)
                Dim reader As OleDbDataReader = cm.ExecuteReader
                If reader.Read Then Nr = CInt(reader.GetValue(0))
                reader.Close()
                cn.Close()
            End If
        End If
        Return Nr
    End Function
    ''' <summary>
    ''' Highest place number for a code; when the code has no places the query yields no number and
    ''' Nr stays 0.
    ''' </summary>
    Private Function ForsOrtNrMax(ByVal kNr As String) As Integer
        On Error Resume Next
        Dim Nr As Integer = 0
        If Tillbh <> "" Then
            Dim SQLString As String = "SELECT MAX(Orter.Nr) FROM [Orter]"
            SQLString = SQLString & " WHERE Orter.Kod = ?"
            Dim cn As OleDbConnection = New OleDbConnection(ConnStringTillBh)
            cn.Open()
            Dim cm As OleDbCommand = New OleDbCommand(SQLString, cn)
            cm.Parameters.AddWithValue("?", kNr)
            If cm.ExecuteScalar().ToString IsNot "" Then Nr = CInt(CLng(cm.ExecuteScalar().ToString))
            cn.Close()
        End If
        Return Nr
    End Function
    ''' <summary>
    ''' Maps a county number to its letter code: 1 gives AB, 3–9 give C–I, 10–15 K–P, 16–19 R–U,
    ''' 20–23 W–Z, 24 AC and 25 BD; any other number, 2 included, gives an empty string. The Chr
    ''' offset grows by one per block, so J, Q and V are skipped.
    ''' </summary>
    Public Function LansBokst(ByVal nr As Integer) As String
        On Error Resume Next
        Dim bokst As String = ""
        Select Case nr
            Case 1 : bokst = "AB"
            Case 3 To 9 : bokst = Chr(nr + 64)
            Case 10 To 15 : bokst = Chr(nr + 65)
            Case 16 To 19 : bokst = Chr(nr + 66)
            Case 20 To 23 : bokst = Chr(nr + 67)
            Case 24 : bokst = "AC"
            Case 25 : bokst = "BD"
            Case Else : Return ""
        End Select
        Return bokst
    End Function
    ''' <summary>
    ''' Inverse of LansBokst returning a two-digit text: B and AB both count as A and give 01, C
    ''' gives 03, K 10, R 16 and W 20. J, Q and V give an empty string, which callers treat as no
    ''' county filter or no match.
    ''' </summary>
    Private Function LansNr(ByVal fb As String) As String
        On Error Resume Next
        Dim nr As String = ""
        fb = Trim(UCase(fb))
        If fb = "B" Or fb = "AB" Then fb = "A"
        Select Case fb
            Case "AC" : nr = "24"
            Case "BD" : nr = "25"
            Case "A" To "I" : nr = "0" & Format(Asc(fb) - 64)
            Case "K" To "P" : nr = Format(Asc(fb) - 65)
            Case "R" To "U" : nr = Format(Asc(fb) - 66)
            Case "W" To "Z" : nr = Format(Asc(fb) - 67)
            Case "" : Return nr
            Case Else : nr = ""
        End Select
        Return nr
    End Function
    ''' <summary>
    ''' Builds the Jet OLE DB connection string for the database file in Tillbh, with the database
    ''' password produced at run time by Xor_omvandla; an empty Tillbh gives an empty string.
    ''' </summary>
    Public Function ConnStringTillBh() As String
        On Error Resume Next
        Dim sConn As String = ""
        Dim sLösen As String = ""
        If Tillbh <> "" Then
            sLösen = "’ž‘žŒŒžŒ"
            sLösen = Xor_omvandla(sLösen)
            sConn = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Tillbh & ";Jet OLEDB:Database Password=" & sLösen
        End If
        Return sConn
    End Function
    'Förnamn
    Public Fornamn As New FrmFornamn
    'Kalender
    Public Kalender As New FrmKalender
    'Forsamling
    Public Forsamling As New FrmForsamling
End Module
