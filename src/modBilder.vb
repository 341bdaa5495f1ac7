''' <summary>
''' Keeps the lists of picture files and web addresses stored for each person in the database, shows
''' them in MDI child windows and writes edits back. There are four windows: Bilder shows thumbnails
''' or one large picture, BildTab and PersWebTabell are two-column edit tables, PersWebBild is a web
''' browser, and BildFonster is a free folder picture browser. Rows are keyed by person number and a
''' 1-based order number. Saving from a table, deleting and drag reordering all read the rows,
''' delete them with Data_Tabort and reinsert them with consecutive numbers through
''' SättInBildenIBildtabellen. Module fields hold the open forms, toolstrips and thumbnail arrays,
''' and Bilder keeps its person number in bildCombo.Tag. Both Ladda_Bild_Knappar and
''' Ladda_BildFonster_Knappar assign bildCombo, so the window built last owns it.
''' </summary>
Module modBilder
    'Bilder i Webbläsare
    Public PersWebBild As frmAllman = New frmAllman
    Public tStrip_PersWeb As ToolStrip
    Public PersWebCombo As ToolStripComboBox
    Public PersWebBrowser As WebBrowser

    'Bilder i tabell
    Public PersWebTabell As frmAllman = New frmAllman
    Public tStrip_PersWebTabell As ToolStrip
    ''' <summary>
    ''' Resized by Ladda_PersWebTabell; Data_SättIn_Bild reads only indices 0 to UBound-1 of the
    ''' name and text arrays.
    ''' </summary>
    Public lblPersWebTab(1) As Label
    Public Text_PersWebNamn(0) As TextBox
    Public Text_PersWebText(0) As TextBox

    'Bilder vid anropad anhörig
    Public Bilder As frmAllman = New frmAllman
    ''' <summary>
    ''' Folder browser window; its Text holds the current folder path, which Bakgrundsbild,
    ''' BakgrundTyp and BildProg_Starta put in front of bildCombo.Text.
    ''' </summary>
    Public BildFonster As frmAllman = New frmAllman
    Public bild As PictureBox
    ''' <summary>
    ''' Rebuilt by both Ladda_Tummar and Ladda_BildFonster_Blank, so it refers to the picture boxes
    ''' of whichever window was built last; Hamta_Tumme writes into bildRuta(bildnr - 1).
    ''' </summary>
    Public bildRuta As ClsPictureBox
    ''' <summary>
    ''' References to bildRuta's boxes; tumme(i) shows the picture with order number i + 1.
    ''' </summary>
    Public tumme(0) As PictureBox
    Private tStrip_Bilder As ToolStrip
    Private tStrip_BildFonster As ToolStrip

    'Bildtabell
    Public BildTab As frmAllman = New frmAllman
    Private tStrip_BildTabell As ToolStrip
    Public lblBildTab(1) As Label
    Public Text_BildNamn(0) As TextBox
    Public Text_BildText(0) As TextBox


    ''' <summary>
    ''' Shared by the Bilder and BildFonster windows, because both toolstrip builders assign it.
    ''' </summary>
    Public bildCombo As ToolStripComboBox
    Private bildText As Label
    ''' <summary>
    ''' 1 while thumbnails are laid out and 0 while one large picture is shown; Ta_bort_bild refuses
    ''' to delete in mode 1.
    ''' </summary>
    Public BildLage As Integer
    ''' <summary>
    ''' Zero-based index of the large picture shown; its order number in the table is this value +
    ''' 1.
    ''' </summary>
    Private AktuellStorBild As Integer

    ''' <summary>
    ''' Saves the web address table for the person in PersWebTabell.Tag. It then refreshes
    ''' SkaKnapparnaVisaGult on each person form showing that person, and reloads the web window's
    ''' combo if that window shows the same person.
    ''' </summary>
    Public Sub OK_PersWebtab(ByVal f As Form)
        'Läs in bilderna från tabell
        On Error Resume Next
        Dim pn As Long = PersWebTabell.Tag
        Dim cn As New OleDb.OleDbConnection(ConnString(""))
        cn.Open()
        Data_SättIn_Bild(pn, tb(16), cn)
        ' pRuta(0).Tag carries the person number shown in AktuellPerson, and pRutaK(0).Tag the one
        ' in AktuellPersonK.
        If CLng(pRuta(0).Tag) = pn Then
            SkaKnapparnaVisaGult(AktuellPerson, pn, cn)
        End If
        If IsFormOpen(AktuellPersonK) Then
            If CLng(pRutaK(0).Tag) = pn Then
                SkaKnapparnaVisaGult(AktuellPersonK, pn, cn)
            End If
        End If
        If IsFormOpen(PersWebBild) Then
            If pn = CLng(PersWebBild.Tag) Then
                Ladda_PersWeb_ComboBox(pn, cn)
            End If
        End If
        cn.Close()
    End Sub
    ''' <summary>
    ''' Saves the picture table like OK_PersWebtab does, but against the picture table and the
    ''' Bilder combo. It then rebuilds BildTab so the number of rows matches the new row count.
    ''' </summary>
    Public Sub OK_BildTab(ByVal f As Form)
        'Läs in bilderna från tabell
        On Error Resume Next
        Dim pn As Long = BildTab.Tag
        Dim cn As New OleDb.OleDbConnection(ConnString(""))
        cn.Open()
        Data_SättIn_Bild(pn, tb(9), cn)
        If CLng(pRuta(0).Tag) = pn Then
            SkaKnapparnaVisaGult(AktuellPerson, pn, cn)
        End If
        If IsFormOpen(AktuellPersonK) Then
            If CLng(pRutaK(0).Tag) = pn Then
                SkaKnapparnaVisaGult(AktuellPersonK, pn, cn)
            End If
        End If
        If IsFormOpen(Bilder) Then
            If pn = CLng(bildCombo.Tag) Then
                Ladda_Bilder_ComboBox(pn, cn)
            End If
        End If
        ' Ladda_BildTab only builds the table when BildTab is not open, so the form has to be
        ' closed first for the reload to happen.
        BildTab.Close()
        ' MouseButtons.None skips the open-form toggle, and Ladda_BildTab closes the connection it
        ' is given once it has read the rows.
        Ladda_BildTab(pn, MouseButtons.None, cn)
        cn.Close()
    End Sub
    ''' <summary>
    ''' Deletes every row of the person in tabell, then reinserts the non-empty names in text-box
    ''' order and renumbers them, so blank rows are squeezed out. For example, boxes "a", "" and "b"
    ''' become order 1 "a" and order 2 "b".
    ''' </summary>
    Public Sub Data_SättIn_Bild(ByVal pn As Long, ByVal tabell As String, ByVal cn As OleDb.OleDbConnection)
        'Läs in data i databasen
        On Error Resume Next
        Data_Tabort(pn, tabell, cn)
        Dim TAntal As Integer
        ' TAntal is UBound of the name boxes, so a table built with h = 5 has boxes 0 to 5 but
        ' only rows 0 to 4 are read.
        If tabell = tb(9) Then 'Bild
            TAntal = UBound(Text_BildNamn)
        ElseIf tabell = tb(16) Then 'PersWeb
            TAntal = UBound(Text_PersWebNamn)
        End If
        Dim i As Integer
        Dim ord As Integer
        Dim namn As String
        Dim komm As String
        ' All texts are copied out first, so the insert loop works only on the arrays.
        Dim Nnamn() As String = New String(TAntal - 1) {}
        Dim Nkomm() As String = New String(TAntal - 1) {}
        For i = 0 To TAntal - 1
            If tabell = tb(9) Then 'Bild
                Nnamn((i)) = Text_BildNamn(i).Text
                Nkomm((i)) = Text_BildText(i).Text
            ElseIf tabell = tb(16) Then 'PersWeb
                Nnamn((i)) = Text_PersWebNamn(i).Text
                Nkomm((i)) = Text_PersWebText(i).Text
            End If
        Next
        For i = 0 To TAntal - 1
            namn = ""
            komm = ""
            If Nnamn((i)) <> "" Then
                ord = ord + 1
                namn = Nnamn((i))
                ' An empty text is passed on as "", so the insert leaves out the text column for
                ' that row.
                If Nkomm((i)) <> "" Then
                    komm = Nkomm((i))
                End If
                If namn <> "" Then
                    SättInBildenIBildtabellen(pn, ord, tabell, namn, komm, cn)
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Removes one row by rewriting the person's list: it reads rows 1 to Ant (index 0 of the
    ''' arrays stays unused), deletes all of them and reinserts every row except tabortnr with new
    ''' order numbers. For example, Ant = 4 and tabortnr = 2 turns rows 1, 3, 4 into 1, 2, 3.
    ''' </summary>
    Public Sub Data_TaBort_Bild(ByVal pn As Long, ByVal tabell As String, ByVal tabortnr As Integer, ByVal cn As OleDb.OleDbConnection)
        'Ta bort bildreferens från tabell
        On Error Resume Next
        Dim i As Integer
        Dim ord As Integer
        Dim namn As String
        Dim komm As String

        Dim Ant As Integer = Antal_Bilder(pn, tabell)
        Dim GNamn(Ant) As String
        Dim GKomm(Ant) As String
        For i = 1 To Ant
            ' GKomm(i) is passed ByRef, so Hämta_Bild fills in the text. The name comes back with
            ' the bildarkiv prefix already applied, and that is the form it is reinserted in.
            GNamn((i)) = Hämta_Bild(pn, i, tabell, cn, GKomm((i)))
        Next

        ' The rows must all be read before this delete, since the reinsert works only from the
        ' arrays.
        Data_Tabort(pn, tabell, cn)

        For i = 1 To Ant
            namn = GNamn((i))
            komm = GKomm((i))
            If namn <> "" And (i <> tabortnr) Then
                ord = ord + 1
                SättInBildenIBildtabellen(pn, ord, tabell, namn, komm, cn)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Deletes the picture shown large in Bilder, after asking for confirmation. It then closes
    ''' Bilder and BildTab so they no longer show the old list, and reopens neither of them.
    ''' </summary>
    Public Sub Ta_bort_bild()
        'Ta bort en av bilderna i bildfelden

        On Error Resume Next
        If BildLage = 1 Then
            MsgBox("Välj en bild", MsgBoxStyle.Information, "Ta bort bild")
        Else
            Dim pn As Long = bildCombo.Tag
            Dim ord As Integer = AktuellStorBild
            Dim cn As New OleDb.OleDbConnection(ConnString(""))
            cn.Open()
            ' The name is fetched only to show it in the question, with the bildarkiv prefix
            ' applied.
            Dim s As String = Hämta_Bild(pn, ord + 1, tb(9), cn)
            If MsgBox("Ta bort bild:" & Chr(13) & Chr(10) & s, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Ta bort bild") = MsgBoxResult.Yes Then
                Data_TaBort_Bild(pn, tb(9), ord + 1, cn)
                Bilder.Close()
                If IsFormOpen(BildTab) Then
                    BildTab.Close()
                End If
            End If
            cn.Close()
        End If

    End Sub

    ''' <summary>
    ''' Inserts one row. The column names come by position from FältnamnTabellUnderH: 0 is the
    ''' person, 1 the order number, 2 the name and 3 the text. Entries 2 and 3 of FältTyp are used
    ''' as the maximum lengths. For example, pn 12, ordNr 3, bild "a.jpg" and komm "" give INSERT
    ''' INTO [T]([f0],[f1],[f2]) VALUES(12,3,'a.jpg').
    ''' </summary>
    Public Sub SättInBildenIBildtabellen(ByVal pn As Long, ByVal ordNr As Integer, ByVal tabell As String,
                                         ByVal bild As String, ByVal komm As String, ByVal cn As OleDb.OleDbConnection)
        'Sätta in bildnamn i databasen
        On Error Resume Next
        ' When skarp is False, only order number 1 is ever stored, so each person keeps at most
        ' one row per table.
        If Not (skarp) Then
            If ordNr > 1 Then
                Exit Sub
            End If
        End If

        Dim SqlCmd As String = ""
        Dim SqlKol1 As String = ""
        Dim SqlKol2 As String = ""
        Dim Fältnamn(0) As String
        Dim Fälttext(0) As String
        Dim FältTyp(0) As String

        FältnamnTabellUnderH(DBName, tabell, Fältnamn, Fälttext, FältTyp, cn)

        ' The name is passed through KollaFnuttar before the length cut, so the limit applies to
        ' the processed string.
        bild = KollaFnuttar(bild)
        If Len(bild) > FältTyp((2)) Then
            bild = Left(bild, FältTyp((2)))
        End If
        If komm <> "" Then
            komm = KollaFnuttar(komm)
            If Len(komm) > FältTyp((3)) Then
                komm = Left(komm, FältTyp((3)))
            End If
        End If

        SqlCmd = "INSERT INTO [" & tabell & "]([" & Fältnamn(0) & "],[" & Fältnamn(1) & "]"
        ' An empty name or text drops that column from both the column list and the VALUES list,
        ' so the two lists stay in step.
        If bild <> "" Then
            SqlKol1 = SqlKol1 & ",[" & Fältnamn(2) & "]"
            SqlKol2 = SqlKol2 & ",'" & bild & "'"
        End If
        If komm <> "" Then
            komm = KollaFnuttar(komm)
            SqlKol1 = SqlKol1 & ",[" & Fältnamn(3) & "]"
            SqlKol2 = SqlKol2 & ",'" & komm & "'"
        End If
        SqlCmd = SqlCmd & SqlKol1 & ")"
        SqlCmd = SqlCmd & " VALUES(" & pn & "," & ordNr
        SqlCmd = SqlCmd & SqlKol2 & ")"

        Dim SqlKommando As New OleDb.OleDbCommand(SqlCmd, cn)
        SqlKommando.ExecuteNonQuery()
        SqlKommando.Dispose()
    End Sub
    ''' <summary>
    ''' Lets the user pick a folder, starting in the bildarkiv setting or the user's Pictures
    ''' folder. It fills bildCombo with the pictures found there and shows the first .jpg.
    ''' </summary>
    Public Sub BildFonster_Katalog()
        'Öppna en katalog och ladda den bild som är markerad
        On Error Resume Next
        Dim FB As New FolderBrowserDialog
        Dim bildArkiv As String = My.Computer.FileSystem.SpecialDirectories.MyPictures
        If Hamta_Inst("Program", "bildarkiv", "") <> "" Then
            bildArkiv = Hamta_Inst("Program", "bildarkiv", "")
        End If
        ' A trailing backslash is added so that file names can be appended directly in
        ' BildFonster_Combo and BildFonster_Bild.
        If Right(bildArkiv, 1) <> "\" Then
            bildArkiv = bildArkiv & "\"
        End If
        FB.SelectedPath = bildArkiv
        If (FB.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
            Dim filKat As String = FB.SelectedPath
            If Right(filKat, 1) <> "\" Then
                filKat = filKat & "\"
            End If
            'Fyller combo-boxen med bildnamn
            Dim bildnamn As String = BildFonster_Combo(filKat)
            BildFonster_Bild(filKat, bildnamn)
        End If
    End Sub
    ''' <summary>
    ''' Opens a single file in the folder browser window. It refills the combo from the file's
    ''' folder and then shows the chosen file, even when that file's extension is not among the four
    ''' that BildFonster_Combo lists.
    ''' </summary>
    Public Sub BildFonster_VisaBild()
        'Öppna fil och ladda bilden
        On Error Resume Next

        Dim FilDialog As New OpenFileDialog
        Dim bildArkiv As String = My.Computer.FileSystem.SpecialDirectories.MyPictures
        If Hamta_Inst("Program", "bildarkiv", "") <> "" Then
            bildArkiv = Hamta_Inst("Program", "bildarkiv", "")
        End If
        If Right(bildArkiv, 1) <> "\" Then
            bildArkiv = bildArkiv & "\"
        End If
        FilDialog.InitialDirectory = bildArkiv
        Dim Filter As String = "Bilder (*.jpg;*.gif;*.png;*.bmp)|*.jpg;*.gif;*.png;*.bmp"
        Filter = Filter & "|Alla filer (*.*)|*.*"
        FilDialog.Filter = Filter
        If (FilDialog.ShowDialog(BildFonster) = System.Windows.Forms.DialogResult.OK) Then
            Dim bildnamn As String = FilDialog.FileName
            Dim filkat As String = bildnamn
            'Kopierar fram sökvägen
            While InStr("\/", Right(filkat, 1)) = 0
                filkat = Left(filkat, Len(filkat) - 1)
            End While

            BildFonster_Combo(filkat)
            BildFonster_Bild(filkat, Mid(bildnamn, Len(filkat) + 1))
        End If
    End Sub
    ''' <summary>
    ''' Sets a chosen file as the MDI parent's background image and stores its path under the
    ''' "bakgrund" setting.
    ''' </summary>
    Public Sub VäljBakgrundsBild()
        'Öppna fil och ladda den som bakgrundsbild
        On Error Resume Next
        Dim FilDialog As New OpenFileDialog
        Dim bildArkiv As String = My.Computer.FileSystem.SpecialDirectories.MyPictures
        If Hamta_Inst("Program", "bildarkiv", "") <> "" Then
            bildArkiv = Hamta_Inst("Program", "bildarkiv", "")
        End If
        If Right(bildArkiv, 1) <> "\" Then
            bildArkiv = bildArkiv & "\"
        End If
        FilDialog.InitialDirectory = bildArkiv
        Dim Filter As String = "Bilder (*.jpg;*.gif;*.png;*.bmp)|*.jpg;*.gif;*.png;*.bmp"
        Filter = Filter & "|Alla filer (*.*)|*.*"
        FilDialog.Filter = Filter
        If (FilDialog.ShowDialog(BildFonster) = System.Windows.Forms.DialogResult.OK) Then
            Dim bildnamn As String = FilDialog.FileName
            MDIBranero.BackgroundImage = New Bitmap(bildnamn.Replace("\", "/"), True)
            Spara_Inst("Program", "bakgrund", bildnamn, "")
        End If
    End Sub
    ''' <summary>
    ''' Opens or toggles the web window for the calling person form, fills its combo with the
    ''' person's addresses and navigates to the first one. The person number comes from pRuta when
    ''' the caller is AktuellPerson, and from pRutaK otherwise.
    ''' </summary>
    Public Sub Ladda_PersWeb(ByVal fAp As Form, ByVal musknapp As MouseButtons)
        'Ladda webbilderna i ett fönster
        On Error Resume Next
        Ladda_PersWeb_Blank(musknapp)
        Dim pn As Long = 0
        If fAp Is AktuellPerson Then
            pn = pRuta(0).Tag
        Else
            pn = pRutaK(0).Tag
        End If

        PersWebBild.Name = "PersWeb"
        PersWebBild.Tag = pn
        PersWebBild.Text = "Web: " & PersUppg_Inst(Nothing, pn, "")
        Dim cn As OleDb.OleDbConnection
        cn = New OleDb.OleDbConnection(ConnString(""))
        cn.Open()
        Ladda_PersWeb_ComboBox(pn, cn)
        cn.Close()

        ' Ladda_PersWeb_ComboBox has set PersWebCombo.Text to the first address, so that is the
        ' page opened.
        Navigare(PersWebBrowser, PersWebCombo.Text, False)
    End Sub
    ''' <summary>
    ''' If the window is already open, a right click closes it and a left click focuses it.
    ''' Otherwise a new form is built: the toolstrip comes first, because the browser is placed
    ''' below the toolstrip's height.
    ''' </summary>
    Public Sub Ladda_PersWeb_Blank(ByVal musknapp As MouseButtons)
        'Ladda fönstret, verktygsfält och Webläsaren men uppgifterna om anhörig
        On Error Resume Next
        On Error Resume Next
        If IsFormOpen(PersWebBild) Then
            If musknapp = MouseButtons.Right Then
                PersWebBild.Close()
            ElseIf musknapp = MouseButtons.Left Then
                PersWebBild.Focus()
            End If
        Else
            Dim x As Integer
            Dim y As Integer
            Dim w As Integer
            Dim h As Integer
            PersWebBild = New frmAllman
            PersWebBild.MdiParent = MDIBranero
            With PersWebBild
                'Ikon och lägga knappar
                PersWebBild.Icon = My.Resources.ResourceAna.www
                Ladda_WebWindow_Knappar(PersWebBild)

                PersWebBrowser = New WebBrowser
                PersWebBild.Controls.Add(PersWebBrowser)
                PersWebBrowser.Left = 0
                PersWebBrowser.Top = tStrip_PersWeb.Height + 1

                ' The form is shown before Form_Oppna positions it, to the right of AktuellPerson,
                ' and before Resize_PersWeb sizes the browser to the client area.
                PersWebBild.Show()
                'Ange placering
                x = AktuellPerson.Left + AktuellPerson.Width
                y = 0
                w = 300
                h = 200
                Form_Oppna(PersWebBild, x, y, w, h)
                'Ange storlek på widgets
                Resize_PersWeb(PersWebBild)
            End With
        End If
    End Sub
    ''' <summary>
    ''' Opens or toggles the edit table of web addresses for the person shown in PersWebBild (its
    ''' Tag). Each stored row i goes into box i - 1.
    ''' </summary>
    Public Sub Ladda_PersWebTabell(ByVal f As Form, ByVal musknapp As MouseButtons)
        'Ladda filnamn och bildtext i en tabell
        On Error Resume Next
        If IsFormOpen(PersWebTabell) Then
            If musknapp = MouseButtons.Right Then
                PersWebTabell.Close()
            ElseIf musknapp = MouseButtons.Left Then
                PersWebTabell.Focus()
            End If
        Else
            Dim pn As Long = PersWebBild.Tag
            Dim cn As OleDb.OleDbConnection
            Dim i As Integer
            cn = New OleDb.OleDbConnection(ConnString(""))
            cn.Open()
            Dim AntW As Integer = Antal_Bilder(pn, tb(16))
            Dim TabAnt As Integer = AntW
            ' The row count becomes max(AntW, 5) + 1, because after the first If TabAnt is always
            ' at least 5. For example, AntW = 2 gives 6 rows and AntW = 7 gives 8, so there is
            ' always at least one empty row.
            If TabAnt < 5 Then
                TabAnt = 5 'Bildtabellen ska vara minst 5 'rader'
            End If
            If TabAnt >= 5 Then
                TabAnt = TabAnt + 1 'För att aldrig få tabellen full
            End If
            ' ReDim to TabAnt gives TabAnt + 1 boxes, indices 0 to TabAnt.
            ReDim Text_PersWebNamn(TabAnt)
            ReDim Text_PersWebText(TabAnt)
            ReDim lblPersWebTab(1)
            'Ladda en tvåkolumntabell med riktiga labels och textrutor
            PersWebTabell = Ladda_TvåKolumnTabell(PersWebTabell, pn, tb(16), TabAnt, lblPersWebTab, Text_PersWebNamn, Text_PersWebText)
            PersWebTabell.Text = "Web: " & PersUppg_Inst(Nothing, pn, "")
            lblPersWebTab(0).Text = "Webadress"
            lblPersWebTab(1).Text = "Rubrik"
            PersWebTabell.Tag = pn
            Dim strW As String = ""
            Dim strR As String = ""
            For i = 1 To AntW
                strW = ""
                strR = ""
                strW = Hämta_Bild(pn, i, tb(16), cn, strR)
                Text_PersWebNamn(i - 1).Text = strW
                Text_PersWebText(i - 1).Text = strR
            Next
            cn.Close()
            Dim x As Integer = AktuellPerson.Left + AktuellPerson.Width
            Dim y As Integer = 0
            Dim w As Integer = 300
            Dim h As Integer = 0
            PersWebTabell.Show()
            Form_Oppna(PersWebTabell, x, y, w, h)
            Resize_TvåkolumnTabell(PersWebTabell, 0.75, lblPersWebTab, Text_PersWebNamn, Text_PersWebText)
        End If
    End Sub
    ''' <summary>
    ''' Builds the toolstrip for either PersWebBild or RefWebWindow. It sets that form's toolstrip
    ''' field and combo field, and gives the buttons names made of the form name plus a suffix.
    ''' Ladda_PersWeb_Blank relies on tStrip_PersWeb being set here before it places the browser.
    ''' </summary>
    Public Sub Ladda_WebWindow_Knappar(ByVal f As Form)
        'Ladda knappar
        On Error Resume Next


        Dim tstrip2 As ToolStrip = NewToolStrip(f, f.Name & "_ToolStrip")
        If f Is PersWebBild Then
            tStrip_PersWeb = tstrip2
            Dim TbVisa As ToolStripButton = NewToolStripButton(tstrip2, f.Name & "_Bildtab", My.Resources.ResourceAna.jpgTabell, "Bildtabell", False)
        End If

        If f Is RefWebWindow Then
            tStrip_Referens = tstrip2
            Dim RefLista As ToolStripButton = NewToolStripButton(tstrip2, f.Name & "_RefLista", My.Resources.ResourceAna.jpgTabell, "RefLista", False)
        End If
        If f Is RefWebWindow Then
            Dim RefBtn As ToolStripButton = NewToolStripButton(tstrip2, f.Name & "_Referens", My.Resources.ResourceAna.jpgNyKatalog, "Ny referens", False)
        End If


        If f Is PersWebBild Then
            PersWebCombo = NewToolStripComboBox(tstrip2, "ComboWebWindow", 400, True)
        ElseIf f Is RefWebWindow Then
            cmbRefWeb = NewToolStripComboBox(tstrip2, "ComboWebWindow", 400, True)
        End If


        Dim tBtnOK As ToolStripButton = NewToolStripButton(tstrip2, f.Name & "_OK", My.Resources.ResourceAna.jpgGo, "Go", False)
        Dim tBtnWeb As ToolStripButton = NewToolStripButton(tstrip2, f.Name & "_Webben", My.Resources.ResourceAna.jpgWWW, "Webläsare", False)


    End Sub
    ''' <summary>
    ''' Stretches the browser over the client area below the toolstrip; other forms are ignored.
    ''' </summary>
    Public Sub Resize_PersWeb(ByVal f As Form)
        'Ändra storleken på widgets
        On Error Resume Next

        If f Is PersWebBild Then
            PersWebBrowser.Height = f.ClientRectangle.Height - PersWebBrowser.Top
            PersWebBrowser.Width = f.ClientRectangle.Width
        End If

    End Sub

    ''' <summary>
    ''' Left click opens the picture window and right click the picture table for the person shown
    ''' in f. Before that, f is focused and stored in anropare.
    ''' </summary>
    Public Sub Bild_Open(ByVal f As Form, ByVal musknapp As MouseButtons)
        'Ladda bildwebbvisning
        On Error Resume Next
        Dim pn As Long = 0
        f.Focus()
        anropare = f
        If f Is AktuellPerson Then
            pn = pRuta(0).Tag
        Else
            pn = pRutaK(0).Tag
        End If
        If musknapp = MouseButtons.Left Then
            Ladda_Bilder(pn, musknapp)
        ElseIf musknapp = MouseButtons.Right Then
            Ladda_BildTab(pn, musknapp)
        End If
    End Sub
    ''' <summary>
    ''' Takes the person from the Bilder window when it is open or is the caller, and from the
    ''' active person form when called from the MDI parent; in any other case pn stays 0 and
    ''' Ladda_BildTab does nothing. If the table is already open for that person, it is only
    ''' focused; otherwise it is closed and rebuilt.
    ''' </summary>
    Public Sub BildTabell_Open(ByVal f As Form, ByVal musknapp As MouseButtons)
        'Ladda bildtabell
        On Error Resume Next
        Dim pn As Long = 0
        If f Is Bilder Or IsFormOpen(Bilder) Then
            pn = bildCombo.Tag
        ElseIf f Is MDIBranero Then
            If AktPers Is AktuellPerson Then
                pn = pRuta(0).Tag
            ElseIf AktPers Is AktuellPersonK Then
                pn = pRutaK(0).Tag
            End If
        End If
        If IsFormOpen(BildTab) Then
            If pn = BildTab.Tag Then
                BildTab.Focus()
                Exit Sub
            End If
        End If
        BildTab.Close()
        Ladda_BildTab(pn, musknapp)
    End Sub

    ''' <summary>
    ''' Only puts the chosen program path into tBox; the caller stores it.
    ''' </summary>
    Public Sub Bildprogram(ByVal tBox As TextBox)
        'Välja program
        On Error Resume Next
        Dim FilDialog As New OpenFileDialog
        FilDialog.InitialDirectory = "C:\"
        Dim Filter As String = "Program (*.exe)|*.exe"
        Filter = Filter & "|Alla filer (*.*)|*.*"
        FilDialog.Filter = Filter
        If (FilDialog.ShowDialog(Bilder) = System.Windows.Forms.DialogResult.OK) Then
            Dim s As String = FilDialog.FileName
            tBox.Text = s
        End If
    End Sub
    ''' <summary>
    ''' Opens the picture shown in the given box with the program in the "bildprog" setting, passing
    ''' the path in double quotes so spaces survive. In BildFonster the path is the folder in the
    ''' window title plus the combo name; in Bilder the combo already holds the full path from
    ''' Hämta_Bild. Nothing starts when the path or the setting is empty.
    ''' </summary>
    Public Sub BildProg_Starta(ByVal pPictureBox As PictureBox)
        On Error Resume Next
        Dim s As String = ""
        Dim proc As Process

        If pPictureBox.Parent Is BildFonster Then
            s = BildFonster.Text & bildCombo.Text
        ElseIf pPictureBox.Parent Is Bilder Then
            s = bildCombo.Text
        End If
        If s <> "" Then
            proc = New Process
            Dim prog As String
            If Hamta_Inst("Program", "bildprog", "") <> "" Then
                prog = Hamta_Inst("Program", "bildprog", "")
            Else
                prog = ""
            End If

            If prog <> "" Then
                Process.Start(prog, Chr(34) & s & Chr(34))
            End If
        End If
    End Sub
    ''' <summary>
    ''' ixDrag and ixDrop are zero-based thumbnail indices. The dragged picture is inserted just
    ''' before the picture at ixDrop, and the others are renumbered. With A B C D, dragging 3 onto 1
    ''' gives A D B C, and dragging 0 onto 2 gives B A C D. ixDrop + 1 must lie within 1 to Bantal
    ''' for the dragged row to be written back.
    ''' </summary>
    Public Sub BildBytPlats(ByVal ixDrag As Integer, ByVal ixDrop As Integer)
        'Bildruta_DragDrop
        'Namnen på alla bilder läses in i en matris
        'Sedan läses alla bilderna ut i databasen utom en
        'Sedan läggs denna bild in i en position
        On Error Resume Next
        Dim cn As OleDb.OleDbConnection
        Dim pn As Long = bildCombo.Tag
        Dim tabell As String
        cn = New OleDb.OleDbConnection(ConnString(""))
        cn.Open()
        tabell = tb(9) ' "Bild"

        Dim i, ord As Integer
        Dim Bantal As Integer = Antal_Bilder(pn, tb(9))
        Dim bnamn(Bantal) As String
        Dim bkomm(Bantal) As String
        For i = 1 To Bantal
            bnamn((i)) = Hämta_Bild(pn, i, tb(9), cn, bkomm((i)))
        Next

        ' All rows are already in bnamn and bkomm, so the table can be cleared and rewritten in
        ' the new order.
        Data_Tabort(pn, tabell, cn)

        ord = 0
        For i = 1 To Bantal
            'Sparar här bilden om det är dit man släpper.
            If i = ixDrop + 1 Then
                ord = ord + 1
                SättInBildenIBildtabellen(pn, ord, tabell, bnamn((ixDrag + 1)), bkomm((ixDrag + 1)), cn)
            End If
            If i <> ixDrag + 1 Then
                ord = ord + 1
                SättInBildenIBildtabellen(pn, ord, tabell, bnamn((i)), bkomm((i)), cn)
            End If
        Next
        cn.Close()
        ' Bilder is closed first so that Ladda_Bilder builds a fresh window instead of only
        ' focusing the open one.
        Bilder.Close()
        Ladda_Bilder(pn, MouseButtons.Left)
    End Sub
    ''' <summary>
    ''' A string is returned as it is; anything else is indexed and element 0 taken, as with the
    ''' string array that a file drop delivers.
    ''' </summary>
    Public Function BildNamnDragDrop(ByVal indata As Object) As String
        On Error Resume Next
        If TypeOf (indata) Is String Then
            BildNamnDragDrop = indata
        Else
            BildNamnDragDrop = indata(0)
        End If
    End Function
    ''' <summary>
    ''' Appends a file as the person's last picture, with order number count + 1 and no text. It
    ''' then rebuilds the Bilder window; SparaBild uses it too, to add a picture it has just saved.
    ''' </summary>
    Public Sub BildDragDrop(ByVal filnamn As String)
        'Sätta in en bild som är dragen och släppt från explorer eller katalogträd
        On Error Resume Next
        Dim cn As OleDb.OleDbConnection
        cn = New OleDb.OleDbConnection(ConnString(""))
        cn.Open()
        Dim PN As Long = bildCombo.Tag
        Dim Antal As Integer = Antal_Bilder(PN, tb(9))
        Dim ord As Integer = Antal + 1
        SättInBildenIBildtabellen(PN, ord, tb(9), filnamn, "", cn)
        cn.Close()
        Bilder.Close()
        Ladda_Bilder(PN, MouseButtons.Left)
    End Sub
    ''' <summary>
    ''' Only fills the first empty name box in BildTab with the chosen file. Nothing is stored until
    ''' OK_BildTab runs, and when no box is empty the choice is dropped.
    ''' </summary>
    Public Sub Bladdra_Bilder()
        'Välj en bild i en katalog och det sätts in som en ny bild för personen
        On Error Resume Next

        Dim PN As Long = bildCombo.Tag
        ' When skarp is False and the person already has a picture, no more can be added.
        If Not (skarp) And (Antal_Bilder(PN, tb(9)) >= 1) Then
            Exit Sub
        End If

        Dim FilDialog As New OpenFileDialog
        Dim bildArkiv As String = My.Computer.FileSystem.SpecialDirectories.MyPictures
        If Hamta_Inst("Program", "bildarkiv", "") <> "" Then
            bildArkiv = Hamta_Inst("Program", "bildarkiv", "")
        End If
        If Right(bildArkiv, 1) <> "\" Then
            bildArkiv = bildArkiv & "\"
        End If
        FilDialog.InitialDirectory = bildArkiv
        Dim Filter As String = "Bilder (*.jpg;*.gif;*.png;*.bmp)|*.jpg;*.gif;*.png;*.bmp"
        Filter = Filter & "|Bilder (*.jpg)|*.jpg"
        Filter = Filter & "|Bilder (*.gif)|*.gif"
        Filter = Filter & "|Bilder (*.png)|*.png"
        Filter = Filter & "|Bilder (*.bmp)|*.bmp"
        Filter = Filter & "|Ikoner (*.ico)|*.ico"
        Filter = Filter & "|Alla filer (*.*)|*.*"
        FilDialog.Filter = Filter
        If (FilDialog.ShowDialog(BildTab) = System.Windows.Forms.DialogResult.OK) Then
            Dim bildnamn As String = FilDialog.FileName

            Dim i As Integer
            Dim LoopSl As Integer = UBound(Text_BildNamn)
            For i = 0 To LoopSl - 1
                If Text_BildNamn((i)).Text = "" Then
                    Text_BildNamn((i)).Text = bildnamn
                    Exit For
                End If
            Next

        End If
    End Sub
    ''' <summary>
    ''' Opens or toggles the picture edit table for person pn, and does nothing for pn 0. It opens
    ''' its own connection when none is passed, and closes the connection in either case.
    ''' </summary>
    Public Sub Ladda_BildTab(ByVal pn As Long, ByVal musKnapp As MouseButtons, Optional ByVal cn As OleDb.OleDbConnection = Nothing)
        'Ladda bildtabellen i aktuellt fönster
        On Error Resume Next
        If pn = 0 Then
            Exit Sub
        End If
        Dim i As Integer
        Dim Antal As Integer

        Dim bildNamn(0) As String
        Dim bildText(0) As String

        Dim x, y, w, h As Integer
        Dim namn As String
        Dim tabell As String = tb(9)
        If IsFormOpen(BildTab) Then
            If musKnapp = MouseButtons.Right Then
                BildTab.Close()
            ElseIf musKnapp = MouseButtons.Left Then
                BildTab.Focus()
            End If
        Else
            If (cn Is Nothing) Then
                cn = New OleDb.OleDbConnection(ConnString(""))
                cn.Open()
            End If
            namn = PersUppg_Inst(cn, pn, "")
            Antal = Antal_Bilder(pn, tb(9))
            ReDim bildNamn(Antal)
            ReDim bildText(Antal)
            ' Row count: fewer than 4 pictures gives 5 rows, otherwise Antal + 1. For example, 3
            ' gives 5, 4 gives 5 and 10 gives 11, so there is always an empty row.
            If Antal < 4 Then
                h = 5
            Else
                h = Antal + 1
            End If

            ReDim Text_BildNamn(h)
            ReDim Text_BildText(h)
            ReDim lblBildTab(1)
            'Ladda en tvåkolumntabell med riktiga labels och textrutor
            BildTab = Ladda_TvåKolumnTabell(BildTab, pn, tb(9), h, lblBildTab, Text_BildNamn, Text_BildText)


            BildTab.Text = tabell & ": " & namn
            BildTab.Name = "BildTab"
            BildTab.Tag = pn

            lblBildTab(0).Text = "Bildnamn"
            lblBildTab(1).Text = "Bildtext"
            ' Row i of the table goes into box i - 1, with the name already carrying the bildarkiv
            ' prefix.
            For i = 1 To Antal
                bildNamn((i)) = Hämta_Bild(pn, i, tb(9), cn, bildText((i)))
                Text_BildNamn((i - 1)).Text = bildNamn((i))
                Text_BildText((i - 1)).Text = bildText((i))
            Next
            cn.Close()
            BildTab.Show()
            BildTab.Height = y + BildTab.Height - BildTab.ClientRectangle.Height
            x = AktuellPerson.Left + AktuellPerson.Width
            y = 0
            w = 300
            ' From here on h is no longer the row count but the height passed to Form_Oppna.
            h = 0
            Form_Oppna(BildTab, x, y, w, h)
            Resize_TvåkolumnTabell(BildTab, 0.75, lblBildTab, Text_BildNamn, Text_BildText)
        End If
    End Sub

    ''' <summary>
    ''' Opens the picture window for person pn. If it is already open for that person, a right click
    ''' closes it and a left click focuses it; if it is open for someone else, it is rebuilt. Any
    ''' open BildTab is closed.
    ''' </summary>
    Public Sub Ladda_Bilder(ByVal pn As Long, ByVal musKnapp As MouseButtons)
        'Ladda bilderna i ett fönster
        On Error Resume Next

        If pn = 0 Then
            Exit Sub
        End If
        If IsFormOpen(Bilder) Then
            If CLng(bildCombo.Tag) = pn Then
                If musKnapp = MouseButtons.Right Then
                    Bilder.Close()
                    Exit Sub
                ElseIf musKnapp = MouseButtons.Left Then
                    Bilder.Focus()
                End If
                Exit Sub
            Else
                Bilder.Close()
            End If
        End If
        If IsFormOpen(BildTab) Then
            BildTab.Close()
        End If

        ' A new form is created each time, because a form that has been closed is disposed and
        ' cannot be shown again.
        Bilder = New frmAllman
        Bilder.MdiParent = MDIBranero

        With Bilder
            .Icon = My.Resources.ResourceAna.sokBild
            .Name = "Bilder"
            .Text = .Name


            ' The toolstrip has to exist first, because this call creates bildCombo and
            ' tStrip_Bilder, which the later steps use.
            Ladda_Bild_Knappar(Bilder)


            bildText = New Label
            Bilder.Controls.Add(bildText)
            bildText.Visible = False
            bildText.BackColor = Color.White
            bildText.BorderStyle = Windows.Forms.BorderStyle.Fixed3D
            bildText.AutoSize = False
            bildText.TextAlign = ContentAlignment.MiddleCenter
            bildText.Font = ledtextFont
            bildText.ForeColor = ledtextFontColor

            Dim cn As New OleDb.OleDbConnection(ConnString(""))

            'Hämta persondata
            cn.Open()
            Dim namn As String = PersUppg_Inst(cn, pn, "")

            .Text = .Name & ": " & namn

            Ladda_Tummar(pn, Bilder, cn)
            Ladda_Bilder_ComboBox(pn, cn)
            cn.Close()

            Dim x As Integer = 0
            Dim y As Integer = 0
            Dim w As Integer = 0
            Dim h As Integer = 0
            x = AktuellPerson.Left + AktuellPerson.Width
            y = 0
            ' The first width is the toolstrip width plus the border width, and the height is set
            ' equal to it; VisaStorBild then resizes the form.
            w = tStrip_Bilder.Width + Bilder.Width - Bilder.ClientRectangle.Width
            h = w
            Form_Oppna(Bilder, x, y, w, h)

            ' bildCombo.Tag must be set before VisaStorBild, VisaTummar and the other handlers
            ' read the person number from it.
            bildCombo.Tag = pn
            VisaStorBild(0)
            Resize_Bilder(Bilder)
            tumme(0).Focus()
        End With
    End Sub
    ''' <summary>
    ''' Mode 1 lays out the thumbnails and mode 0 shows the picture at Index large. Any other value
    ''' is only stored in BildLage.
    ''' </summary>
    Public Sub TogglaLage(ByVal lage As Integer, Optional ByVal Index As Integer = 0)
        'Drag-Drop och högerklick togglar knapptryckningar som hanteras här
        On Error Resume Next
        BildLage = lage
        If lage = 1 Then
            VisaTummar()
        ElseIf lage = 0 Then
            VisaStorBild(Index)
        End If
    End Sub
    ''' <summary>
    ''' Lays the thumbnails out in rows of nt, with the row height taken from the tallest box in
    ''' that row. The width comes from "bildliten" (for example, 38 / 2.54 * 10 rounds to 150) and
    ''' defaults to 150. nt comes from "bildkol", defaults to 4 and is capped at the number of
    ''' pictures.
    ''' </summary>
    Public Sub VisaTummar()
        On Error Resume Next
        Dim i As Integer
        Dim j As Integer
        Dim nt As Integer
        Dim x As Integer = 0
        Dim y As Integer = 0
        Dim CmpWidth As Integer = 0
        Dim w As Integer = 0
        Dim z As Integer = 0
        If Hamta_Inst("Program", "bildliten", "") <> "" Then
            CmpWidth = CInt(Hamta_Inst("Program", "bildliten", "")) / 2.54 * 10
        Else
            CmpWidth = 150
        End If
        If Hamta_Inst("Program", "bildkol", "") <> "" Then
            nt = Hamta_Inst("Program", "bildkol", "")
        Else
            nt = 4
        End If
        Dim pn As Long = bildCombo.Tag
        Dim AntalBilder As Integer = Antal_Bilder(pn, tb(9))
        If nt > AntalBilder Then
            nt = AntalBilder
        End If

        y = tStrip_Bilder.Height + 1
        ' x starts one column to the left, so the first pass moves it to 0.
        x = x - CmpWidth
        j = -1
        For i = 0 To UBound(tumme)
            j = j + 1
            x = x + CmpWidth
            ' When a row is full, the next box goes back to x = 0 and y moves down by z, the
            ' tallest height in the row just finished.
            If j = nt Then
                j = 0
                x = 0
                y = y + z
                z = 0
            End If
            ' The height keeps the box's aspect ratio: a 150×100 box at width 150 stays 100 high.
            w = bildRuta(i).Height / bildRuta(i).Width * CmpWidth
            If w > z Then
                z = w
            End If
            tumme(i).Width = CmpWidth
            tumme(i).Height = w
            tumme(i).Left = x
            tumme(i).Top = y
            tumme(i).Visible = True
        Next i
        ' The form is sized to nt columns and to the bottom of the last row, plus the borders.
        Bilder.Width = (nt * CmpWidth) + Bilder.Width - Bilder.ClientRectangle.Width
        Bilder.Height = y + z + Bilder.Height - Bilder.ClientRectangle.Height
        Bilder.FormBorderStyle = Windows.Forms.FormBorderStyle.Fixed3D
        bildText.Visible = False
    End Sub
    ''' <summary>
    ''' Puts the file name of the thumbnail at index (order number index + 1) into the combo.
    ''' </summary>
    Public Sub VisaStorBild_FranTumme(ByVal index As Integer)
        'Skriv in namn i textrutan
        On Error Resume Next
        Dim pn As Long = bildCombo.Tag
        Dim cn As New OleDb.OleDbConnection(ConnString(""))
        cn.Open()
        bildCombo.Text = Hämta_Bild(pn, index + 1, tb(9), cn)
        cn.Close()
    End Sub
    ''' <summary>
    ''' Saves the picture shown in BildFonster, or the large picture in Bilder, in the format chosen
    ''' by the filter index, 1 to 4. A cancelled dialog leaves FileName empty, so nothing is
    ''' written. When saving from Bilder, the new file is also appended to the person's pictures.
    ''' </summary>
    Public Sub SparaBild(ByVal f As Form)
        'Spara den stora bilden
        On Error Resume Next
        Dim saveImage As Image = Nothing
        If f Is BildFonster Then
            saveImage = bild.Image
        ElseIf f Is Bilder Then
            saveImage = tumme(AktuellStorBild).Image
        End If

        Dim Dialog As New SaveFileDialog With {
            .Filter = "JPeg-bild|*.jpg|Gif-bild|*.gif|Png-bild|*.png|Bitmap-bild|*.bmp",
            .Title = "Spara en bild"
        }
        Dialog.ShowDialog()
        Dim namn As String = Dialog.FileName
        Dim fs As IO.FileStream
        If namn <> "" Then
            fs = Dialog.OpenFile()

            Select Case Dialog.FilterIndex
                Case 1
                    saveImage.Save(fs, Drawing.Imaging.ImageFormat.Jpeg)
                Case 2
                    saveImage.Save(fs, Drawing.Imaging.ImageFormat.Gif)
                Case 3
                    saveImage.Save(fs, Drawing.Imaging.ImageFormat.Png)
                Case 4
                    saveImage.Save(fs, Drawing.Imaging.ImageFormat.Bmp)
            End Select
            fs.Close()
        End If
        If f Is Bilder And namn <> "" Then
            BildDragDrop(namn)
        End If
    End Sub
    ''' <summary>
    ''' Hides all thumbnails and shows the one at Index large. The width comes from "bildstor" (same
    ''' conversion as in VisaTummar) and defaults to 400. A box without a Tag at index 0 means no
    ''' picture was loaded, so it just fills the client area.
    ''' </summary>
    Public Sub VisaStorBild(ByVal Index As Integer)
        'Ladda stor bildruta och skriv ut den
        'Bilderna döljs och endast den stora bilden visas
        On Error Resume Next
        Dim CmpWidth As Integer = 0
        Dim bildHöjd As Integer
        Dim pn As Long = bildCombo.Tag
        Dim nt As Integer = Antal_Bilder(pn, tb(9))

        For x As Integer = 0 To nt - 1
            tumme(x).Visible = False
        Next
        AktuellStorBild = Index
        BildLage = 0

        'Plätsbehov för tabellen fås av bredden
        If Hamta_Inst("Program", "bildstor", "") <> "" Then
            CmpWidth = CInt(Hamta_Inst("Program", "bildstor", "")) / 2.54 * 10
        Else
            CmpWidth = 400
        End If

        tumme(Index).Left = 0
        tumme(Index).Top = tStrip_Bilder.Height + 1
        If (tumme(Index).Tag Is Nothing) And (Index = 0) Then
            tumme(Index).Width = Bilder.ClientRectangle.Width
            tumme(Index).Height = Bilder.ClientRectangle.Height - tumme(Index).Top
        ElseIf tumme(Index).Tag = Index Then
            bildHöjd = (tumme(Index).Height / tumme(Index).Width * CmpWidth)
            tumme(Index).Width = CmpWidth
            tumme(Index).Height = bildHöjd
            ' The 0 fallback only affects where the caption goes and the form height; the box
            ' height has already been set.
            If bildHöjd = 0 Then
                bildHöjd = CmpWidth \ 2
            End If
            tumme(Index).BringToFront()
            tumme(Index).Visible = True
            Bilder.Width = CmpWidth + Bilder.Width - Bilder.ClientRectangle.Width
            ' The form is never made narrower than the toolstrip.
            If Bilder.Width < tStrip_Bilder.Left + tStrip_Bilder.Width + Bilder.Width - Bilder.ClientRectangle.Width Then
                Bilder.Width = tStrip_Bilder.Left + tStrip_Bilder.Width + Bilder.Width - Bilder.ClientRectangle.Width
            End If
            Dim s As String = Trim(Hämta_BildText(pn, Index + 1))
            If s <> "" Then
                ' The caption height grows in steps: 18 up to 75 characters, 44 above 75, and 66
                ' above 150.
                bildText.Height = 18
                If Len(s) > 75 Then
                    bildText.Height = 44
                End If
                If Len(s) > 150 Then
                    bildText.Height = 66
                End If
                bildText.Width = CmpWidth
                bildText.Top = tStrip_Bilder.Height + 1 + bildHöjd + 1
                bildText.Left = 0
                bildText.Text = s
                bildText.TextAlign = ContentAlignment.TopCenter
            End If
            bildText.Visible = Not s = ""
            Dim h As Integer
            h = tStrip_Bilder.Height + 1 + bildHöjd
            If bildText.Visible Then
                h = h + bildText.Height + 1
            End If
            ' The client height is the toolstrip, the picture and the caption (when shown), with
            ' 1-pixel gaps; the borders are added on top.
            Bilder.Height = h + Bilder.Height - Bilder.ClientRectangle.Height
        End If
        ' Only the large view can be resized; VisaTummar sets a fixed border.
        Bilder.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
    End Sub
    ''' <summary>
    ''' Creates a ClsPictureBox on f with one box per picture, points tumme at those boxes and loads
    ''' each bitmap at the "bildliten" width, keeping its aspect ratio. With no pictures, tumme(0)
    ''' is simply the first, empty box.
    ''' </summary>
    Private Sub Ladda_Tummar(ByVal pn As Long, ByVal f As Form, ByVal cn As OleDb.OleDbConnection)
        'och ladda tummarna bakom dessa
        On Error Resume Next

        Dim Antal As Integer
        Antal = Antal_Bilder(pn, tb(9))

        ' When skarp is False, only the first picture is loaded.
        If Not (skarp) Then
            If Antal > 1 Then
                Antal = 1
            End If
        End If
        Dim i As Integer
        Dim bildbredd As Integer = 0
        Dim bildhöjd As Integer = 0
        Dim nBild As Bitmap

        If Hamta_Inst("Program", "bildliten", "") <> "" Then
            bildbredd = CInt(Hamta_Inst("Program", "bildliten", "")) / 2.54 * 10
        Else
            bildbredd = 150
        End If

        bildRuta = New ClsPictureBox(f)

        If Antal = 0 Then 'Ingen bild
            tumme(0) = bildRuta(0)
        Else
            ReDim tumme(Antal - 1)

            For i = 0 To Antal - 1
                If i > 0 Then
                    ' ClsPictureBox starts with box 0, so a new box is added only from the second
                    ' picture on.
                    bildRuta.AddNewPictureBox()
                End If


                tumme(i) = bildRuta(i)

                nBild = Hamta_Tumme(Bilder, pn, i + 1, cn)

                If Not (nBild Is Nothing) Then
                    ' For example, an 800×600 picture at width 150 gives 112.5, stored as 112
                    ' under Visual Basic's round-half-to-even.
                    bildhöjd = (nBild.Size.Height / nBild.Size.Width) * bildbredd

                    tumme(i).Size = New Size(bildbredd, bildhöjd)
                    tumme(i).SizeMode = PictureBoxSizeMode.Zoom
                    tumme(i).Tag = i

                End If

            Next
        End If

    End Sub
    ''' <summary>
    ''' Refills the web combo and sets its text to the first address. With no rows the list is empty
    ''' and Text is left as it was.
    ''' </summary>
    Private Sub Ladda_PersWeb_ComboBox(ByVal pn As Long, ByVal cn As OleDb.OleDbConnection)
        'Fylla comboboxen med filnamn
        On Error Resume Next

        Dim i As Integer
        Dim Namn As String = ""
        Dim Antal As Integer = Antal_Bilder(pn, tb(16))
        PersWebCombo.Items.Clear()
        For i = 1 To Antal
            Namn = Hämta_Bild(pn, i, tb(16), cn)
            If i = 1 Then
                PersWebCombo.Text = Namn
            End If
            PersWebCombo.Items.Add(Namn)
        Next

    End Sub
    ''' <summary>
    ''' Same as Ladda_PersWeb_ComboBox, but for bildCombo with picture names that carry the
    ''' bildarkiv prefix.
    ''' </summary>
    Private Sub Ladda_Bilder_ComboBox(ByVal pn As Long, ByVal cn As OleDb.OleDbConnection)
        'Fylla comboboxen med filnamn
        On Error Resume Next

        Dim i As Integer
        Dim namn As String = ""
        Dim Antal As Integer = Antal_Bilder(pn, tb(9))
        bildCombo.Items.Clear()
        For i = 1 To Antal
            namn = Hämta_Bild(pn, i, tb(9), cn)
            If i = 1 Then
                bildCombo.Text = namn
            End If
            bildCombo.Items.Add(namn)
        Next

    End Sub

    ''' <summary>
    ''' Builds the toolstrip of the picture table. tStrip and tBtn are overwritten on each call, so
    ''' only tStrip_BildTabell keeps this toolstrip.
    ''' </summary>
    Public Sub Ladda_BildTabell_Knappar(ByVal f As Form)
        'Ladda knappar
        On Error Resume Next

        tStrip = NewToolStrip(f, f.Name & "_ToolStrip")
        tStrip_BildTabell = tStrip
        tBtn = NewToolStripButton(tStrip, f.Name & "_OK", My.Resources.ResourceAna.jpgOK, "OK", False)
        tBtn = NewToolStripButton(tStrip, f.Name & "_Sök", My.Resources.ResourceAna.jpgSokPerson, "Sökning", False)
        tBtn = NewToolStripButton(tStrip, f.Name & "_Öppna", My.Resources.ResourceAna.jpgOppna, "Öppna", False)
        tBtn = NewToolStripButton(tStrip, f.Name & "_Rensa", My.Resources.ResourceAna.jpgRensa, "Rensa", False)
    End Sub
    Public Sub Ladda_Bild_Knappar(ByVal f As Form)
        'Ladda knappar
        On Error Resume Next

        ' This call reassigns bildCombo to the Bilder window, taking it from a BildFonster window
        ' if one is open.
        tStrip = NewToolStrip(f, f.Name & "_ToolStrip")
        tStrip_Bilder = tStrip
        tBtn = NewToolStripButton(tStrip, f.Name & "_Bildtab", My.Resources.ResourceAna.jpgTabell, "Bildtabell", False)
        tBtn = NewToolStripButton(tStrip, f.Name & "_Tummar", My.Resources.ResourceAna.jpgTummar, "Bild - Tummar", False)
        tBtn = NewToolStripButton(tStrip, f.Name & "_Sök", My.Resources.ResourceAna.jpgSokPerson, "Sökning", False)
        tBtn = NewToolStripButton(tStrip, f.Name & "_Spara", My.Resources.ResourceAna.jpgspara, "Spara", False)
        tBtn = NewToolStripButton(tStrip, f.Name & "_Rensa", My.Resources.ResourceAna.jpgRensa, "Rensa", False)

        bildCombo = NewToolStripComboBox(tStrip, "ComboBoxBilder", 400, False)

    End Sub

    Private Sub Ladda_BildFonster_Knappar(ByVal f As Form)
        'Ladda knappar
        On Error Resume Next

        tStrip = NewToolStrip(f, f.Name & "_ToolStrip")
        tStrip_BildFonster = tStrip
        tBtn = NewToolStripButton(tStrip, f.Name & "_Öppna", My.Resources.ResourceAna.jpgOppna, "Visa bild", False)
        If (Not (f Is BildFonster)) Then
            tBtn = NewToolStripButton(tStrip, f.Name & "_Spara", My.Resources.ResourceAna.jpgspara, "Spara", False)
        End If

        tBtn = NewToolStripButton(tStrip, f.Name & "_Bakgrund", My.Resources.ResourceAna.jpgBildDown, "Bakgrundsbild", False)

        ' This call reassigns bildCombo to the folder browser, away from any open Bilder window.
        bildCombo = NewToolStripComboBox(tStrip, "ComboBoxBilder", 300, True)

    End Sub
    ''' <summary>
    ''' Opens or toggles the folder browser, then loads the folder in the "bildarkiv" setting (or
    ''' the user's Pictures folder) and shows its first .jpg. When the folder has no .jpg, no
    ''' picture is shown.
    ''' </summary>
    Public Sub Ladda_BildFonster(ByVal musKnapp As MouseButtons)
        'Ladda filnamn i en combolista
        On Error Resume Next
        Ladda_BildFonster_Blank(musKnapp)
        Dim bildArkiv As String = My.Computer.FileSystem.SpecialDirectories.MyPictures
        If Hamta_Inst("Program", "bildarkiv", "") <> "" Then
            bildArkiv = Hamta_Inst("Program", "bildarkiv", "")
        End If
        If Right(bildArkiv, 1) <> "\" Then
            bildArkiv = bildArkiv & "\"
        End If
        Dim s As String = BildFonster_Combo(bildArkiv)
        If s <> "" Then
            BildFonster_Bild(bildArkiv, s)
        End If
        BildFonster.Text = bildArkiv
        bild.Focus()


    End Sub
    ''' <summary>
    ''' If the window is open, a right click closes it and a left click focuses it. Otherwise it is
    ''' built with its toolstrip and a single picture box, bild, placed below the toolstrip. The
    ''' first size is only the border width, and Resize_Bilder then stretches bild over the client
    ''' area.
    ''' </summary>
    Public Sub Ladda_BildFonster_Blank(ByVal musKnapp As MouseButtons)
        'Ladda filnamn i en combolista
        On Error Resume Next

        If IsFormOpen(BildFonster) Then
            If musKnapp = MouseButtons.Right Then
                BildFonster.Close()
            ElseIf musKnapp = MouseButtons.Left Then
                BildFonster.Focus()
            End If
        Else
            Dim x As Integer = 0
            Dim y As Integer = 0
            Dim w As Integer = 0
            Dim h As Integer = 0
            BildFonster = New frmAllman
            BildFonster.MdiParent = MDIBranero
            With BildFonster
                'Namnge, ikon och lägga knappar
                BildFonster.Name = "Bildfönster"
                BildFonster.Icon = My.Resources.ResourceAna.sokBild
                Ladda_BildFonster_Knappar(BildFonster)

                bildRuta = New ClsPictureBox(BildFonster)
                bild = bildRuta(0)
                bild.Name = "Bildruta"

                'Lägga till Picturbox, sätta läget
                y = tStrip_BildFonster.Height + 1
                bild.Location = New Point(0, y)

                BildFonster.Show()
                'Ange placering
                x = AktuellPerson.Left + AktuellPerson.Width
                y = 0
                w = BildFonster.Width - BildFonster.ClientRectangle.Width
                h = w
                Form_Oppna(BildFonster, x, y, w, h)

                Resize_Bilder(BildFonster)
            End With
        End If
    End Sub
    ''' <summary>
    ''' Lists the .jpg, .gif, .png and .bmp files of filKat in that order, using Dir, where Dir()
    ''' without an argument continues the last pattern. Only the first .jpg is returned, so a folder
    ''' holding only a.png returns "" while still listing a.png.
    ''' </summary>
    Public Function BildFonster_Combo(ByVal filKat As String) As String
        'Läsa in filnamn till listan
        On Error Resume Next
        BildFonster_Combo = ""
        bildCombo.Items.Clear()

        ' The folder is kept in the title because later code rebuilds full paths from
        ' BildFonster.Text.
        BildFonster.Text = filKat

        Dim bildTeller As Integer
        Dim filnamn As String
        filnamn = Dir(filKat & "*.jpg") ' Ta första .jpg i den valda katalogen.

        Do While filnamn <> "" ' Starta loop.
            bildCombo.Items.Add(filnamn)
            bildTeller = bildTeller + 1
            If bildTeller = 1 Then
                BildFonster_Combo = filnamn
            End If
            filnamn = Dir() ' Hämta nästa .jpg i samma sökväg
        Loop
        filnamn = Dir(filKat & "*.gif")
        Do While filnamn <> ""
            bildCombo.Items.Add(filnamn)
            filnamn = Dir()
        Loop
        filnamn = Dir(filKat & "*.png")
        Do While filnamn <> ""
            bildCombo.Items.Add(filnamn)
            filnamn = Dir()
        Loop

        filnamn = Dir(filKat & "*.bmp")
        Do While filnamn <> ""
            bildCombo.Items.Add(filnamn)
            filnamn = Dir()
        Loop
    End Function
    ''' <summary>
    ''' Loads filKat &amp; BildNamn into bild, sets the height from the picture's ratio and sizes
    ''' the window to fit. For example, width 300 and a 1024×768 picture give height 225. The method
    ''' exits without change when Dir does not find the file.
    ''' </summary>
    Public Sub BildFonster_Bild(ByVal filKat As String, ByVal BildNamn As String)
        'Visa bilden
        On Error Resume Next
        BildNamn = Trim(BildNamn)
        ' A filKat without any slash or backslash, such as a plain window title, is dropped, so
        ' BildNamn has to hold the whole path.
        If InStr(1, Replace(filKat, "/", "\"), "\", CompareMethod.Text) = 0 Then 'Om ingen sökväg så körs Dir längre fram och BildNamn måste vara definerad
            filKat = ""
        End If
        Dim filnamn As String
        filnamn = Dir(filKat & BildNamn)
        If filnamn = "" Then
            Exit Sub ' Avbryt om inga filer hittas.
        End If

        Dim newImage As Bitmap
        newImage = New Bitmap((filKat & BildNamn).Replace("\", "/"), True)
        bild.Image = newImage
        bild.Tag = BildNamn
        Dim CmpWidth As Integer = bild.Width
        Dim bildHöjd As Integer = (newImage.Size.Height / newImage.Size.Width) * CmpWidth
        bild.Size = New Size(CmpWidth, bildHöjd)
        bild.SizeMode = PictureBoxSizeMode.Zoom

        BildFonster.Width = bild.Width + BildFonster.Width - BildFonster.ClientRectangle.Width
        BildFonster.Height = bild.Height + BildFonster.Height - BildFonster.ClientRectangle.Height
        bildCombo.Text = BildNamn

    End Sub
    ''' <summary>
    ''' Loads the picture with order number bildnr as a bitmap, but only when Dir finds the file. It
    ''' puts the bitmap into bildRuta(bildnr - 1) and returns it; otherwise it returns Nothing.
    ''' </summary>
    Private Function Hamta_Tumme(ByVal f As Form, ByVal pn As Long, ByVal bildnr As Integer, ByVal cn As OleDb.OleDbConnection) As Bitmap
        'Hämta och centrera bilden
        On Error Resume Next

        Dim bildnamn As String = ""
        Hamta_Tumme = Nothing

        bildnamn = Hämta_Bild(pn, bildnr, tb(9), cn)
        If Dir(bildnamn) <> "" Then
            Hamta_Tumme = New Bitmap(bildnamn.Replace("\", "/"), True)
        End If
        If Not (Hamta_Tumme Is Nothing) Then
            bildRuta(bildnr - 1).Image = Hamta_Tumme
        End If
    End Function
    ''' <summary>
    ''' Reads the row of person pn with order number nr; the person and order are the first two
    ''' columns, and the name and text are columns 2 and 3 by position. The text is handed back
    ''' through the ByRef bildText, which is only changed when a row is found; with no row the
    ''' result is "".
    ''' </summary>
    Public Function Hämta_Bild(ByVal pn As Long, ByVal nr As Integer,
                               ByVal tabell As String, ByVal cn As OleDb.OleDbConnection,
                               Optional ByRef bildText As String = "") As String
        'Hitta namn på bilden som tillhör personen
        On Error Resume Next
        Hämta_Bild = ""
        Dim bildArkiv As String = ""
        Dim Nfält(0) As String

        FältnamnTabell(DBName, tabell, Nfält, cn)

        Dim SqlCmd As String = "SELECT * FROM [" & tabell & "] WHERE [" & Nfält(0) & "] = " & pn & " AND [" & Nfält(1) & "] = " & nr
        Dim SqlKommando As New OleDb.OleDbCommand(SqlCmd, cn)
        Dim myReaderImage As OleDb.OleDbDataReader
        myReaderImage = SqlKommando.ExecuteReader()

        If myReaderImage.Read Then
            Hämta_Bild = Trim(myReaderImage.GetValue(2).ToString)
            bildText = Trim(myReaderImage.GetValue(3).ToString)
            If tabell = tb(9) Then
                If Hamta_Inst("Program", "bildarkiv", "") <> "" Then
                    bildArkiv = Hamta_Inst("Program", "bildarkiv", "")
                End If
                If bildArkiv <> "" Then
                    If Right(bildArkiv, 1) <> "\" Then
                        bildArkiv = bildArkiv & "\"
                    End If
                End If
                ' For the picture table, a name without ":\" gets the "bildarkiv" folder in front.
                ' For example, "D:\Foto" plus "fam\a.jpg" gives "D:\Foto\fam\a.jpg", while
                ' "C:\x.jpg" stays as it is.
                If InStr(1, Hämta_Bild, ":\", CompareMethod.Text) = 0 Then
                    'Gäller inte namn som är en webbreferens
                    Hämta_Bild = bildArkiv & Hämta_Bild
                End If
            End If

        End If
        myReaderImage.Close()
    End Function

    ''' <summary>
    ''' Reads only the text column of row nr over its own connection. The result is not trimmed, so
    ''' VisaStorBild trims it.
    ''' </summary>
    Public Function Hämta_BildText(ByVal pn As Long, ByVal nr As Integer) As String
        'Hitta texten till bilden som tillhör personen
        On Error Resume Next
        Dim Tabell As String = tb(9)
        Hämta_BildText = ""

        Dim Nfält(0) As String
        Dim cn As New OleDb.OleDbConnection(ConnString(""))
        cn.Open()

        FältnamnTabell(DBName, Tabell, Nfält, cn)

        Dim SqlCmd As String = "SELECT * FROM [" & Tabell & "] WHERE [" & Nfält(0) & "] = " & pn & " AND [" & Nfält(1) & "] = " & nr
        Dim SqlKommando As New OleDb.OleDbCommand(SqlCmd, cn)
        Dim myReaderImage As OleDb.OleDbDataReader
        myReaderImage = SqlKommando.ExecuteReader()

        If myReaderImage.Read Then
            Hämta_BildText = myReaderImage.GetValue(3).ToString
        End If
        myReaderImage.Close()
        cn.Close()
    End Function


    ''' <summary>
    ''' A left click builds the path from the browser's folder title and the combo name and uses it
    ''' as the background. A right click clears the background.
    ''' </summary>
    Public Sub Bakgrundsbild(ByVal musknapp As MouseButtons)
        'Sätt bakgrundsbild
        On Error Resume Next
        If musknapp = MouseButtons.Left Then
            Dim s As String = BildFonster.Text
            If InStr(1, Replace(s, "/", "\"), "\", CompareMethod.Text) = 0 Then
                s = ""
            End If
            Dim ss As String = bildCombo.Text
            BakgrundTyp(s & ss)
        ElseIf musknapp = MouseButtons.Right Then
            BakgrundTyp("")
        End If
    End Sub
    ''' <summary>
    ''' Case-insensitive keywords: "ingen" and "" clear the image and store "ingen", "branero" uses
    ''' the built-in resource image, and "bild" takes the browser's current picture. Any other value
    ''' is loaded as a file path. Each case also saves the choice under "bakgrund".
    ''' </summary>
    Public Sub BakgrundTyp(ByVal indata As String)
        'Sätt bakgrundsbild
        On Error Resume Next
        Select Case LCase(indata)
            Case "ingen"
                MDIBranero.BackgroundImage = Nothing
                Spara_Inst("Program", "bakgrund", "ingen", "")
            Case ""
                MDIBranero.BackgroundImage = Nothing
                Spara_Inst("Program", "bakgrund", "ingen", "")
            Case "branero"
                MDIBranero.BackgroundImage = My.Resources.ResourceAna.analogo
                Spara_Inst("Program", "bakgrund", "branero", "")
            Case "bild"
                Dim s As String = BildFonster.Text
                If InStr(1, Replace(s, "/", "\"), "\", CompareMethod.Text) = 0 Then
                    s = ""
                End If
                Dim ss As String = bildCombo.Text
                MDIBranero.BackgroundImage = New Bitmap((s & ss).Replace("\", "/"), True)
                Spara_Inst("Program", "bakgrund", s & ss, "")
            Case Else
                MDIBranero.BackgroundImage = New Bitmap(indata.Replace("\", "/"), True)
                Spara_Inst("Program", "bakgrund", indata, "")
        End Select
    End Sub
    ''' <summary>
    ''' Maps 0 to 3 to Tile, Center, Zoom and Stretch; other values leave the layout unchanged.
    ''' </summary>
    Public Sub BakgrundLayout(ByVal ix As Integer)
        'Sätt bakgrundsbild
        On Error Resume Next
        Select Case ix
            Case 0
                MDIBranero.BackgroundImageLayout = ImageLayout.Tile
            Case 1
                MDIBranero.BackgroundImageLayout = ImageLayout.Center
            Case 2
                MDIBranero.BackgroundImageLayout = ImageLayout.Zoom
            Case 3
                MDIBranero.BackgroundImageLayout = ImageLayout.Stretch
        End Select
    End Sub


    ''' <summary>
    ''' Counts the rows whose first column equals pn, over a fresh connection on each call. Callers
    ''' use the count as the highest order number, which holds because every rewrite numbers the
    ''' rows 1 to n.
    ''' </summary>
    Public Function Antal_Bilder(ByVal pn As Long, ByVal tabell As String) As Integer
        'Hitta tabellen bakom personen och läsa att antal rader
        On Error Resume Next
        Dim cn As New OleDb.OleDbConnection(ConnString(""))
        cn.Open()
        Dim Nfält(0) As String
        FältnamnTabell(DBName, tabell, Nfält, cn)
        Dim SqlCmd As String = "SELECT COUNT(*) FROM [" & tabell & "] WHERE [" & Nfält(0) & "] = " & pn
        Dim SqlKommando As New OleDb.OleDbCommand(SqlCmd, cn)
        Antal_Bilder = SqlKommando.ExecuteScalar.ToString
        cn.Close()
    End Function
    ''' <summary>
    ''' In the folder browser, bild fills the client area below the toolstrip. In Bilder only the
    ''' large view is resized: a box without a picture fills the client area, while a loaded picture
    ''' leaves room for bildText.Height below it, even when the caption is hidden.
    ''' </summary>
    Public Sub Resize_Bilder(ByVal f As Form)
        On Error Resume Next
        If f Is BildFonster Then
            bild.Width = f.ClientRectangle.Width
            bild.Height = f.ClientRectangle.Height - bild.Top
        Else
            If BildLage = 0 Then
                Dim num As Integer = AktuellStorBild
                If tumme(num).Tag Is Nothing Then
                    tumme(num).Width = f.ClientRectangle.Width
                    tumme(num).Height = f.ClientRectangle.Height - tumme(num).Top
                Else
                    tumme(num).Width = f.ClientRectangle.Width
                    tumme(num).Height = f.ClientRectangle.Height - tumme(num).Top - bildText.Height - 1
                    tumme(num).SizeMode = PictureBoxSizeMode.Zoom
                    bildText.Width = f.ClientRectangle.Width
                    bildText.Top = tumme(num).Top + tumme(num).Height + 1
                End If
            End If
        End If
    End Sub

End Module
