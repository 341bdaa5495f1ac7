' Holds the shared state for the application's windows: toolbars, context menus, and pre-created
' instances of one general-purpose form, reused for entry, text, reference and extra-table
' windows, along with arrays of their field controls. Each form's size and position are stored in
' the registry. Form_Nyckel maps a form instance to a key path, Form_Stang writes the form's
' bounds there when it closes, and Form_Oppna reads them back before showing the form.
' FriText_Hamta and Fritext_Spara load and save the free-text box as UTF-8 files, starting in the
' database's folder. StangAllaFormer closes every window, while StangOppnaFormer closes only the
' MDI children that are not on its keep-list of search, current-person and similar windows.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Module modFilhant

	Public anropare As Form
	Public localhelp As Boolean = False
	Public Const HjalpfilwebDefault As String = "http://www.genealogy-help.example/help/"
	Public Const HjalpfillocalDefault As String = "http://localhost/quataFenhelp/"

	Public tStrip As New ToolStrip
	Public tBtn As New ToolStripButton
	Public tSizeDefault As Integer = 16
	''' <summary>
	''' Field initializers run in declaration order, so tSizeDefault already holds 16 when tSize
	''' copies it.
	''' </summary>
	Public tSize As Integer = tSizeDefault
	''' <summary>
	''' VB array bounds are inclusive, so this holds five buttons (0 to 4). ReadOnly fixes only the
	''' array reference; its elements can still be assigned.
	''' </summary>
	Private ReadOnly tBtn_X(4) As ToolStripButton
	Private ReadOnly tBtn_Rel(1) As ToolStripButton
	Public tStrip_Inmatning As ToolStrip
	Public tStrip_Referens As ToolStrip
	Public tStrip_XTabell As ToolStrip
	Dim CopyPasteNr As Integer
	Public cMenuStripInm As ContextMenuStrip
	Public cMenuStripVig As ContextMenuStrip
	Public cMenuStripX1 As ContextMenuStrip
	Public cMenuStripX2 As ContextMenuStrip
	Public cMenuStripX3 As ContextMenuStrip
	Public cMenuStripX4 As ContextMenuStrip
	Public cMenuStripX5 As ContextMenuStrip
	Public cMenuStripX6 As ContextMenuStrip
	Public cMenuStripX7 As ContextMenuStrip
	Public cMenuStripX8 As ContextMenuStrip
	Public cMenuStripX9 As ContextMenuStrip
	Public DragTextBox As TextBox
	Public DragMove As Boolean
	Public skarp As Boolean
	Public VBLäge As Boolean
	Public visningDefault As String = "0_3_4_5_7"
	Public PopUpClickIndex As Integer
	Dim PopUpCtrlKey As Boolean
	'Web-variabler
	Public tStrip_WebFönster As ToolStrip
	Dim tBtnBakåt As ToolStripButton
	Dim tBtnFramåt As ToolStripButton
	Dim antalwebvarv As Integer
	'Referens
	Public ReferensListView As ListView
	Public RefTextListView As ListView
	Public RefWebListView As ListView
	Public RefGardListView As ListView
	Public cmbReferenser As ToolStripComboBox
	Public cmbRefText As ToolStripComboBox
	Public cmbRefWeb As ToolStripComboBox
	Public cmbRefGardLista As ToolStripComboBox
	Public cmbRefGard As ToolStripComboBox
	Public RefListView As ClsListView
	Public WebWindowBrowser As WebBrowser
	Public LopTextText As TextBox
	Public MemoTextText As TextBox
	Public VigTextText As TextBox
	Public FriTextText As TextBox
	Public ReferensText As TextBox
	Public RefTextText As TextBox
	Public RefGardText As TextBox
	Public lblLedtext As ClsLabelInmatning
	Public txtInmatning As ClsTextboxInmatning
	Public lblInmatning As ClsLabelInmatning
	Public RadioKnapp As ClsRadioButton
	Public Const FormDefaultVidd As Integer = 300
	Public autotext As Boolean = True
	Public autoperson As Boolean = False
	Public sparaLopText As Boolean = False
	Public sparaMemoText As Boolean = False
	Public sparaNotiser As Boolean = False
	Public sparaInmatning As Boolean = False
	Public sparaVigsel As Boolean = False

	''' <summary>
	''' FromName("black") returns the known color Black, so both colors start out black.
	''' </summary>
	Public forslagsFarg As Color = Color.FromName("black")
	Public markeringsFarg As Color = Color.FromName("black")
	Dim sättInIFamNr As Long = 0
	Dim sättInBarnSomNr As Integer = 0
	Dim sättInNyFamilj As Boolean = False
	Dim sättInApSomNr As Integer = 0

	Public fHelp As New Form

	''' <summary>
	''' Each New creates a separate frmAllman at module start-up. Form_Nyckel and Form_Stang tell
	''' these apart only by reference identity (Is), so code must compare against these same fields,
	''' not against the frmAllman type.
	''' </summary>
	Public Inmatning As New frmAllman
	Public Vigsel As New frmAllman
	Public Notis As New frmAllman
	Public LopText As New frmAllman
	Public MemoText As New frmAllman
	Public Fadder As New frmAllman
	Public FriText As New frmAllman
	Public InmatBox As New frmAllman
	''' <summary>
	''' A bound of (0) declares a one-element array; the same holds for the other (0) control arrays
	''' below.
	''' </summary>
	Public txtInmatBox(0) As TextBox
	Public lblInmatBox(0) As Label
	Public XTab1 As New frmAllman
	Public XTab2 As New frmAllman
	Public XTab3 As New frmAllman
	Public XTab4 As New frmAllman
	Public XTab5 As New frmAllman
	Public XTab6 As New frmAllman
	Public XTab7 As New frmAllman
	Public XTab8 As New frmAllman
	Public XTab9 As New frmAllman
	''' <summary>
	''' Ten slots (0 to 9), none of which are filled in this module.
	''' </summary>
	Public XForm(9) As frmAllman
	Public Installning As New FrmInstallning
	Public WebFönster As New frmAllman
	Public Referens As New frmAllman
	Public RefText As New frmAllman
	Public RefWeb As New frmAllman
	Public RefGard As New frmAllman
	Public ReferensInmat As New frmAllman
	Public RefTextInmat As New frmAllman
	Public RefWebInmat As New frmAllman
	Public RefWebWindow As New frmAllman
	Public RefGardInmat As New frmAllman
	Public Lab_Referens(1) As Label
	Public Lab_Reftext(1) As Label
	Public Lab_Refweb(1) As Label
	Public Lab_Refgard(1) As Label
	Public Text_Referens(1) As TextBox
	Public Text_Reftext(1) As TextBox
	Public Text_Refweb(1) As TextBox
	''' <summary>
	''' This array has three slots (0 to 2), while the other reference text arrays have two.
	''' </summary>
	Public Text_Refgard(2) As TextBox
	Public lbl_wRubrik(0) As Label
	Public txt_wAdress(0) As TextBox
	Public txt_wRubrik(0) As TextBox
	Public Relation As New FrmRelation
	''' <summary>
	''' Holds 18 text boxes (0 to 17); Lab_Inmat below holds 21 labels (0 to 20).
	''' </summary>
	Public Text_Inmat(17) As TextBox
	Public Lab_Inmat(20) As Label
	Public Text_Vigsel(7) As TextBox
	Public Lab_Vigsel(8) As Label
	Public Text_Notis(0) As TextBox
	Public Lab_Notis(0) As Label
	Public lblFadder(1) As Label
	Public Text_FadNr(0) As TextBox
	Public Text_FadText(0) As TextBox
	Public Text_XFält1(0) As TextBox
	Public Text_XFält2(0) As TextBox
	Public Text_XFält3(0) As TextBox
	Public Text_XFält4(0) As TextBox
	Public Text_XFält5(0) As TextBox
	Public Text_XFält6(0) As TextBox
	Public Text_XFält7(0) As TextBox
	Public Text_XFält8(0) As TextBox
	Public Text_XFält9(0) As TextBox
	Public Lab_XFält1(0) As Label
	Public Lab_XFält2(0) As Label
	Public Lab_XFält3(0) As Label
	Public Lab_XFält4(0) As Label
	Public Lab_XFält5(0) As Label
	Public Lab_XFält6(0) As Label
	Public Lab_XFält7(0) As Label
	Public Lab_XFält8(0) As Label
	Public Lab_XFält9(0) As Label

	''' <summary>
	''' Saves a form's bounds under the key from Form_Nyckel so that Form_Oppna can restore them.
	''' Because of Resume Next, a failing registry write is skipped silently and the remaining
	''' writes still run.
	''' </summary>
	Public Sub Form_Stang(ByVal f As Form)
		'Denna bör anropas som Form_Stang(Me) i Close-rutinen
		On Error Resume Next
		Dim Nyckel As String
		Dim lefT, Topp, vidd, Hojd As Integer
		Nyckel = Form_Nyckel(f)
		lefT = f.Left
		Topp = f.Top
		vidd = f.Width
		Hojd = f.Height
		' For the main window, a minimized state saves nothing at all. A maximized state saves
		' only "max" and returns, so the bounds from the last normal-size close are kept. Only a
		' normal window records "normal" and falls through to save its bounds.
		If f Is MDIBranero Then
			If MDIBranero.WindowState = FormWindowState.Minimized Then
				Exit Sub
			ElseIf MDIBranero.WindowState = FormWindowState.Normal Then
				My.Computer.Registry.SetValue(Nyckel, "state", "normal")
			ElseIf MDIBranero.WindowState = FormWindowState.Maximized Then
				My.Computer.Registry.SetValue(Nyckel, "state", "max")
				Exit Sub
			End If
		ElseIf f Is Sokning Then
			sSokNr = 0
			uSokNr = 0
		ElseIf f Is SokningK Then
			sSokNrK = 0
			uSokNrK = 0
		ElseIf f Is SokVigsel Then
			sSokVigNr = 0
			uSokVigNr = 0
		ElseIf f Is MultiSok Then
			sSokMultiNr = 0
			uSokMultiNr = 0
		ElseIf f Is Sortering Then
			sSokSortNr = 0
			uSokSortNr = 0
		ElseIf f Is SokXtab1 Then
			sSokX1Nr = 0
			uSokX1Nr = 0
		ElseIf f Is SokXtab2 Then
			sSokX2Nr = 0
			uSokX2Nr = 0
		ElseIf f Is SokXtab3 Then
			sSokX3Nr = 0
			uSokX3Nr = 0
		ElseIf f Is SokXtab4 Then
			sSokX4Nr = 0
			uSokX4Nr = 0
		ElseIf f Is SokXtab5 Then
			sSokX5Nr = 0
			uSokX5Nr = 0
		ElseIf f Is SokXtab6 Then
			sSokX6Nr = 0
			uSokX6Nr = 0
		ElseIf f Is SokXtab7 Then
			sSokX7Nr = 0
			uSokX7Nr = 0
		ElseIf f Is SokXtab8 Then
			sSokX8Nr = 0
			uSokX8Nr = 0
		ElseIf f Is SokXtab9 Then
			sSokX9Nr = 0
			uSokX9Nr = 0
		End If
		' The four values are stored as integers under the names x, y, v and h, which are exactly
		' the names Form_Oppna reads.
		My.Computer.Registry.SetValue(Nyckel, "x", lefT)
		My.Computer.Registry.SetValue(Nyckel, "y", Topp)
		My.Computer.Registry.SetValue(Nyckel, "v", vidd)
		My.Computer.Registry.SetValue(Nyckel, "h", Hojd)
	End Sub

	''' <summary>
	''' x and y are the caller's default position and are ByRef, so the caller receives the position
	''' actually used. An Optional Integer set to Nothing means 0, so size is restored only when the
	''' caller passes a positive width or height. Example: Form_Oppna(f, 100, 50, 300) sets the
	''' width to the stored v if present, otherwise 300, and leaves the height unchanged.
	''' </summary>
	Public Sub Form_Oppna(ByVal f As Form, ByRef x As Integer, ByRef y As Integer, Optional ByVal v As Integer = Nothing, Optional ByVal h As Integer = Nothing)
		'Utför formens show-kommando efter att ha läst in x och y position
		'sedan background, om aktuellt
		On Error Resume Next
		Dim Nyckel As String = ""
		Dim state As String = ""
		Nyckel = Form_Nyckel(f)
		' If the main window was last closed maximized, it is maximized and the method returns
		' without calling Show or setting Location.
		If f Is MDIBranero Then
			If My.Computer.Registry.GetValue(Nyckel, "state", Nothing) IsNot Nothing Then
				state = My.Computer.Registry.GetValue(Nyckel, "state", Nothing)
				If state = "max" Then
					MDIBranero.WindowState = FormWindowState.Maximized
					Exit Sub
				End If
			End If
		End If
		If My.Computer.Registry.GetValue(Nyckel, "x", Nothing) IsNot Nothing Then
			' GetValue returns an Object; with Option Strict Off it converts implicitly to
			' Integer.
			x = My.Computer.Registry.GetValue(Nyckel, "x", Nothing)
		End If
		If My.Computer.Registry.GetValue(Nyckel, "y", Nothing) IsNot Nothing Then
			y = My.Computer.Registry.GetValue(Nyckel, "y", Nothing)
		End If
		' Only the upper edge is checked: a position beyond the main window's size is pulled back
		' 200 pixels inside it. Example: with a width of 1000 and a saved x of 1200, x becomes
		' 800. Negative values pass through unchanged except for AktuellPerson, handled below.
		If x > MDIBranero.Width Then x = MDIBranero.Width - 200
		If y > MDIBranero.Height Then y = MDIBranero.Height - 200
		If v > 0 Then
			If My.Computer.Registry.GetValue(Nyckel, "v", Nothing) IsNot Nothing Then
				v = My.Computer.Registry.GetValue(Nyckel, "v", Nothing)
			End If
			f.Width = v
		End If
		If h > 0 Then
			If My.Computer.Registry.GetValue(Nyckel, "h", Nothing) IsNot Nothing Then
				h = My.Computer.Registry.GetValue(Nyckel, "h", Nothing)
			End If
			f.Height = h
		End If
		' Only the current-person window is kept from opening at a negative (off-screen)
		' coordinate.
		If f Is AktuellPerson Then
			If x < 0 Then x = 0
			If y < 0 Then y = 0
		End If
		f.Show()
		' Location is set after Show, so the saved position replaces any placement applied when
		' the form is first shown.
		f.Location = New System.Drawing.Point(x, y)
	End Sub

	''' <summary>
	''' Returns NyckelDefault &amp; "Position\" followed by a per-form subkey ending in a backslash,
	''' chosen by reference identity. A form not listed gets an empty subkey, so its values are
	''' written directly under the Position key and are shared by every such form. Example: Vigsel
	''' maps to NyckelDefault &amp; "Position\vigsel\".
	''' </summary>
	Function Form_Nyckel(ByVal f As Form) As String
		On Error Resume Next
		Dim Nyckel As String = ""
		'Den nyckel som används för att spara forms position -se Form_Stang
		If f Is MDIBranero Then
			Nyckel = "MDI\"
		ElseIf f Is AktuellPerson Then
			Nyckel = "aktpers\"
		ElseIf f Is AktuellPersonK Then
			Nyckel = "aktpkop\"
		ElseIf f Is KlicknDrop Then
			Nyckel = "klick\"
		ElseIf f Is Inmatning Then
			Nyckel = "inmat\"
		ElseIf f Is Vigsel Then
			Nyckel = "vigsel\"
		ElseIf f Is Notis Then
			Nyckel = "notis\"
		ElseIf f Is Fadder Then
			Nyckel = "fadder\"
		ElseIf f Is LopText Then
			Nyckel = "text\"
		ElseIf f Is MemoText Then
			Nyckel = "memo\"
		ElseIf f Is FriText Then
			Nyckel = "fritext\"
		ElseIf f Is InmatBox Then
			Nyckel = "inmatbox\"
		ElseIf f Is Faltnamn Then
			Nyckel = "faltnamn\"
		ElseIf f Is Faltsattin Then
			Nyckel = "faltsattin\"
		ElseIf f Is Falttabort Then
			Nyckel = "falttabort\"
		ElseIf f Is Faltlangd Then
			Nyckel = "faltlangd\"
		ElseIf f Is Generell Then
			Nyckel = "generell\"
		ElseIf f Is DataBasInfo Then
			Nyckel = "dbasinfo\"
		ElseIf f Is Relation Then
			Nyckel = "rel\"
		ElseIf f Is Bilder Then
			Nyckel = "bild\"
		ElseIf f Is BildFonster Then
			Nyckel = "bildfonst\"
		ElseIf f Is BildTab Then
			Nyckel = "bildtab\"
		ElseIf f Is XTab1 Then
			Nyckel = "xtab1\"
		ElseIf f Is XTab2 Then
			Nyckel = "xtab2\"
		ElseIf f Is XTab3 Then
			Nyckel = "xtab3\"
		ElseIf f Is XTab4 Then
			Nyckel = "xtab4\"
		ElseIf f Is XTab5 Then
			Nyckel = "xtab5\"
		ElseIf f Is XTab6 Then
			Nyckel = "xtab6\"
		ElseIf f Is XTab7 Then
			Nyckel = "xtab7\"
		ElseIf f Is XTab8 Then
			Nyckel = "xtab8\"
		ElseIf f Is XTab9 Then
			Nyckel = "xtab9\"
		ElseIf f Is AttlingKarta Then
			Nyckel = "attlkarta\"
		ElseIf f Is AnKarta Then
			Nyckel = "ankarta\"
		ElseIf f Is Sokning Then
			Nyckel = "sok\"
		ElseIf f Is SokningK Then
			Nyckel = "sokK\"
		ElseIf f Is SokFamilj Then
			Nyckel = "sokfam\"
		ElseIf f Is SokForalder Then
			Nyckel = "sokfor\"
		ElseIf f Is SokVigsel Then
			Nyckel = "sokvig\"
		ElseIf f Is SokText Then
			Nyckel = "soktxt\"
		ElseIf f Is SokFadder Then
			Nyckel = "sokfad\"
		ElseIf f Is SokBild Then
			Nyckel = "sokbld\"
		ElseIf f Is Sortering Then
			Nyckel = "sort\"
		ElseIf f Is MultiSok Then
			Nyckel = "sokmul\"
		ElseIf f Is Statistik Then
			Nyckel = "stat\"
		ElseIf f Is SokXtab1 Then
			Nyckel = "sokX1\"
		ElseIf f Is SokXtab2 Then
			Nyckel = "sokX2\"
		ElseIf f Is SokXtab3 Then
			Nyckel = "sokX3\"
		ElseIf f Is SokXtab4 Then
			Nyckel = "sokX4\"
		ElseIf f Is SokXtab5 Then
			Nyckel = "sokX5\"
		ElseIf f Is SokXtab6 Then
			Nyckel = "sokX6\"
		ElseIf f Is SokXtab7 Then
			Nyckel = "sokX7\"
		ElseIf f Is SokXtab8 Then
			Nyckel = "sokX8\"
		ElseIf f Is SokXtab9 Then
			Nyckel = "sokX9\"
		ElseIf f Is Export Then
			Nyckel = "export\"
		ElseIf f Is Import Then
			Nyckel = "import\"
		ElseIf f Is ImportText Then
			Nyckel = "imptext\"
		ElseIf f Is FrAnnan Then
			Nyckel = "frannan\"
		ElseIf f Is Htmlspec Then
			Nyckel = "htmlspec\"
		ElseIf f Is Referens Then
			Nyckel = "ref\"
		ElseIf f Is RefText Then
			Nyckel = "reftxt\"
		ElseIf f Is RefWeb Then
			Nyckel = "refweb\"
		ElseIf f Is RefGard Then
			Nyckel = "refgard\"
		ElseIf f Is ReferensInmat Then
			Nyckel = "refinm\"
		ElseIf f Is RefTextInmat Then
			Nyckel = "reftxtinm\"
		ElseIf f Is RefWebInmat Then
			Nyckel = "refwebinm\"
		ElseIf f Is RefGardInmat Then
			Nyckel = "refgardinm\"
		ElseIf f Is RefWebWindow Then
			Nyckel = "refwebwind\"
		ElseIf f Is WebFönster Then
			Nyckel = "webfonster\"
		ElseIf f Is InstallTavla Then
			Nyckel = "insttav\"
		ElseIf f Is Installning Then
			Nyckel = "install\"
		ElseIf f Is Forsamling Then
			Nyckel = "forsam\"
		ElseIf f Is Kalender Then
			Nyckel = "kalend\"
		ElseIf f Is Fornamn Then
			Nyckel = "fornam\"
		ElseIf f Is WebAdress Then
			Nyckel = "webadr\"
		ElseIf f Is PersWebBild Then
			Nyckel = "perswebbild\"
		ElseIf f Is PersWebTabell Then
			Nyckel = "perswebtab\"
		ElseIf f Is Ppd Then
			Nyckel = "utskrift\"
		End If
		Nyckel = NyckelDefault & "Position\" & Nyckel
		Form_Nyckel = Nyckel
	End Function

	''' <summary>
	''' Loads a text file chosen by the user into FriTextText as UTF-8 and shows the file name in
	''' the FriText window caption.
	''' </summary>
	Public Sub FriText_Hamta()
		On Error Resume Next
		'Hämtar textfil. Om ingen databas är vald öppnas
		'dialog från  Mina Dokument
		Dim filename As String
		Dim dialog As New OpenFileDialog()
		Dim Fmapp As String
		If DBName <> "" Then
			Fmapp = DBName
			' Trims characters until the last one is \ or /, leaving the folder of the database.
			' Example: "C:\Data\slakt.mdb" becomes "C:\Data\". A name with no separator shrinks to
			' "", because InStr with an empty search string returns 1, which ends the loop.
			Do While InStr("\/", Right(Fmapp, 1)) = 0
				Fmapp = Left(Fmapp, Len(Fmapp) - 1)
			Loop
		Else
			Fmapp = My.Computer.FileSystem.SpecialDirectories.MyDocuments
		End If
		dialog.InitialDirectory = Fmapp
		dialog.Filter = "Textfiler (*.txt)|*.txt|Alla filer (*.*)|*.*"
		Dim content As String
		Dim encode As System.Text.Encoding
		If dialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
			filename = dialog.FileName
			' get utf8 encoding
			encode = System.Text.Encoding.UTF8
			' Err is cleared first so that the check afterwards reflects only the read. Under
			' Resume Next, a failed read would otherwise just leave content empty and carry on.
			Err.Clear()
			content = System.IO.File.ReadAllText(filename, encode)
			If Err.Number <> 0 Then
				MsgBox(Err.Description, MsgBoxStyle.Exclamation)
				Exit Sub
			End If
			' Content wird als Text abgefüllt
			FriTextText.Text = content
			FriText.Text = "Text: " & filename
		End If

	End Sub

	''' <summary>
	''' Saves FriTextText to a file chosen by the user, as UTF-8, starting in the same folder
	''' FriText_Hamta would use.
	''' </summary>
	Public Sub Fritext_Spara()
		On Error Resume Next
		Dim filename As String
		Dim Fmapp As String
		Dim dialog As New SaveFileDialog()
		If DBName <> "" Then
			Fmapp = DBName
			Do While InStr("\/", Right(Fmapp, 1)) = 0
				Fmapp = Left(Fmapp, Len(Fmapp) - 1)
			Loop
		Else
			Fmapp = My.Computer.FileSystem.SpecialDirectories.MyDocuments
		End If
		dialog.InitialDirectory = Fmapp
		dialog.Filter = "Textfiler (*.txt)|*.txt|All Files (*.*)|*.*"
		Dim encode As System.Text.Encoding
		If dialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
			filename = dialog.FileName
			encode = System.Text.Encoding.UTF8
			Err.Clear()
			' The append flag is False, so an existing file is overwritten rather than extended.
			My.Computer.FileSystem.WriteAllText(filename, FriTextText.Text, False, encode)
			If Err.Number <> 0 Then
				MsgBox(Err.Description, MsgBoxStyle.Exclamation)
			End If
		End If
	End Sub

	''' <summary>
	''' First closes the listed stand-alone windows if they are open, then closes every MDI child.
	''' Under Resume Next, a failure to close one form moves on to the next.
	''' </summary>
	Public Sub StangAllaFormer()
		On Error Resume Next
		If IsFormOpen(FrAnnan) Then FrAnnan.Close()
		If IsFormOpen(Export) Then Export.Close()
		If IsFormOpen(Import) Then Import.Close()
		If IsFormOpen(ImportText) Then ImportText.Close()
		If IsFormOpen(Installning) Then Installning.Close()
		If IsFormOpen(InstallTavla) Then InstallTavla.Close()
		' MdiChildren returns an array of the children, so closing forms inside the loop does not
		' change the sequence being walked.
		For Each f As Form In MDIBranero.MdiChildren
			f.Close()
		Next
	End Sub

	Public Sub StangOppnaFormer()
		'Stänger alla formar som inte kan samköra med sökning eller aktuell person
		'Används för DBok
		On Error Resume Next
		' Each empty branch is a keep-list entry: a form that matches any branch is left open, and
		' only forms that match none reach Close. To spare another window, add it to one of these
		' branches. Or here evaluates both sides, but Is comparisons have no side effects.
		For Each f As Form In MDIBranero.MdiChildren
			If f Is AktuellPerson Then
			ElseIf f Is AktuellPersonK Then
			ElseIf f Is RefGard Or f Is RefGardInmat Then
			ElseIf f Is Sokning Or f Is SokningK Or f Is Sortering Or f Is MultiSok Then
			ElseIf f Is SokFamilj Or f Is SokForalder Or f Is SokVigsel Then
			ElseIf f Is SokText Or f Is SokFadder Or f Is SokBild Then
			ElseIf f Is Forsamling Or f Is Fornamn Or f Is Kalender Then
			ElseIf f Is SokSnabb1 Or f Is SokSnabb2 Or f Is SokSnabb3 Or f Is SokSnabb4 Or f Is SokSnabb5 Or f Is SokSnabb6 Or f Is SokSnabb7 Or f Is SokSnabb8 Or f Is SokSnabb9 Then
			ElseIf f Is SokXtab1 Or f Is SokXtab2 Or f Is SokXtab3 Or f Is SokXtab4 Or f Is SokXtab5 Or f Is SokXtab6 Or f Is SokXtab7 Or f Is SokXtab8 Or f Is SokXtab9 Then
			ElseIf f Is RefTextInmat Or f Is ReferensInmat Then
			ElseIf f Is BildFonster Or f Is FriText Then

			Else
				f.Close()
			End If
		Next
	End Sub

	Private bPlatsPers As BytaPlats
	Private bPlatsFam As BytaPlats

End Module
