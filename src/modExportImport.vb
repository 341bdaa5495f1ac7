' Exports GEDCOM files from the open database and imports them back, using three instances of one
' form (Export, Import, FrAnnan) that the Ladda_ procedures build and lay out. The OK handlers
' turn the form's fields into a selection of persons (all of them, a list or range of person
' numbers, ancestors or descendants) and call Export_Ged, which writes the header and then hands
' the open writer to the person, family and reference loops. FranAnnanBas_OK combines both
' directions: it points DBName at another database, exports to a temporary file in that database's
' folder, restores DBName, imports the file and deletes it. Module-level state carries data
' between the steps, so it must be set before the export or import runs: ExpGedFil and persStr
' before Export_Ged, and ImpGedFil, numStartP and Omnumrera before Import_Ged. Every procedure
' here uses On Error Resume Next, so a failing step is skipped instead of stopping the run.
Imports System.IO
Imports System.Data.OleDb

Partial Module modExportImport
    
    ''' <summary>
    ''' Each of the three form variables is replaced by a new form whenever its Ladda_ procedure
    ''' opens it. Export_Ged tests whether Export or FrAnnan is open to decide where to write status
    ''' text and which encoding to use.
    ''' </summary>
    Public Export As New FrmExportImport
    Public Import As New FrmExportImport
    Public FrAnnan As New FrmExportImport
    Public Const TempFil As String = "Temp.ged" 'Till temporär ged-fil
    Public Const AngraFil As String = "Angra.ged" 'Exportpersoner vid byte efter sammanslagning
    Public Const KopieraFil As String = "Kopiera.ged"
    ''' <summary>
    ''' Set on each run of Export_Ged. It is UTF-8 unless the Export form is open and its Unicode
    ''' box is checked.
    ''' </summary>
    Private enc As System.Text.Encoding
    Private ant_per, ant_fad, ant_fam, ant_not, ant_txt, ant_mem, ant_bld, ant_web, ant_xtb, ant_ref As Integer 'Antal infört vid Import / sammanfogning
    Private ant_rfx, ant_rfw, ant_rfg, ant_rfo As Integer 'Antal infört vid Import / sammanfogning
    ''' <summary>
    ''' Passed to VisaNyPerson after an import, so the view jumps to this person.
    ''' </summary>
    Private FörstaPerson As Long
    Private pn_Anger As Long
    Private fn_Anger_ForAldrar As Long
    ''' <summary>
    ''' Opened in append mode by Export_Ged and closed by it once the trailer is written.
    ''' </summary>
    Private fileExp As StreamWriter
    Private LoggFil, LFText, LFHead As String
    ''' <summary>
    ''' Declared with a single element. NyttPnr and NyttFnr are cut back to one element before each
    ''' import, which drops the number mappings from the previous run.
    ''' </summary>
    Public fnVektor(0) As Long
    Private NyttPnr(0) As Long 'Samtliga gamla pnr som ska ändras
    Private NyttFnr(0) As Long 'Samtliga gamla Fnr som ska ändras
    Private ExpGedFil, ExpGedTecken As String
    Public ImpGedFil As String
    Private ImpGedTecken As String
    Dim mon(12) As String
    Private Omnumrera As Boolean
    ''' <summary>
    ''' A value of 0 means no renumbering start. The import handlers set it either from the form or
    ''' from the next free person number.
    ''' </summary>
    Private numStartP As Long 'Omnumrering till P.nr, som specificerats vid import
    ''' <summary>
    ''' The OK handlers build this as a comma-terminated list such as "10,11,12,". Export_Kopiering
    ''' and Export_Angra store a single number with no trailing comma.
    ''' </summary>
    Private persStr As String 'persnr att importera
    Private Källa As String 'Källangivelsen

    'ladda Exp-Imp-knappar
    Sub Ladda_ExpImp_Knappar(f As Form)
        On Error Resume Next

        ' The buttons take the form's Name as a prefix, so callers set Name before calling this.
        tStrip = NewToolStrip(f, f.Name & "_ToolStrip")
        tBtn = NewToolStripButton(tStrip, f.Name & "_OK", My.Resources.ResourceAna.jpgOK, "OK", False)
        tBtn = NewToolStripButton(tStrip, f.Name & "_Rensa", My.Resources.ResourceAna.jpgRensa, "Rensa", False)

    End Sub

    ''' <summary>
    ''' This works as a toggle. If the form is already open, a right click closes it and any other
    ''' click leaves it alone; otherwise a fresh form is built.
    ''' </summary>
    Sub Ladda_Export(musKnapp As System.Windows.Forms.MouseButtons)
        On Error Resume Next

        If DBName = "" Then Exit Sub
        ' Export needs a current person in the first person box and returns quietly without one.
        If pRuta(0).Tag Is Nothing Or pRuta(0).Tag Is "" Then Exit Sub 'aktuell person saknas

        If IsFormOpen(Export) Then
            If musKnapp = System.Windows.Forms.MouseButtons.Right Then
                Export.Close()
            End If
            Exit Sub
        End If

        Dim pForm As Form

        Export = New FrmExportImport
        Export.MdiParent = MDIBranero
        pForm = Export
        pForm.Show()
        pForm.Text = "Export"
        pForm.Name = "Export"
        pForm.Tag = "Export"
        Ladda_ExpImp_Knappar(pForm)

        ' The file name defaults to ged1.ged in the same folder as the database.
        Dim Path As String = DBName

        ' Cuts characters from the end until a backslash or slash ends the path, giving the
        ' database folder, e.g. "C:\Arkiv\bas.mdb" gives "C:\Arkiv\" and "/a/bas.mdb" gives "/a/".
        Do Until InStr("\/", Microsoft.VisualBasic.Right(Path, 1)) > 0
            Path = Microsoft.VisualBasic.Left(Path, Microsoft.VisualBasic.Len(Path) - 1)
        Loop
        Export.txtFilnamn.Text = Path & "ged1.ged"
        Export.btnBladdra.Text = "Välj fil"

        ' Two generations is the default for ancestor or descendant exports.
        Export.UpDGenerationer.Value = 2
        ' The renumbering and check groups are hidden here, so the action group moves up into
        ' their place.
        Export.gbxAktion.Top = Export.gbxOmnumrering.Top

        Export.gbxOmnumrering.Visible = False
        Export.gbxKontroll.Visible = False

        Dim w, h, t, l As Integer

        ' t is the client height needed, which is the action group's bottom plus a 10 px margin.
        ' The border size (Height minus ClientRectangle.Height) is then added back. For example, a
        ' bottom of 300, a Height of 400 and a client height of 370 give 310 + 30 = 340.
        t = Export.gbxAktion.Top + Export.gbxAktion.Height + 10
        pForm.Height = t + pForm.Height - pForm.ClientRectangle.Height

        ' The form opens at the top, right of the current-person panel. w and h are passed as 0.
        l = AktuellPerson.Left + AktuellPerson.Width
        t = 0
        Form_Oppna(pForm, l, t, w, h)

    End Sub

    Sub Ladda_Import(musKnapp As System.Windows.Forms.MouseButtons)
        On Error Resume Next

        If DBName = "" Then Exit Sub
        ' The connection is only used to check whether the database already holds persons.
        Dim cn As New OleDbConnection(ConnString(""))

        If IsFormOpen(Import) Then
            If musKnapp = System.Windows.Forms.MouseButtons.Right Then
                Import.Close()
            End If
            Exit Sub
        End If

        Dim pForm As Form

        Import = New FrmExportImport
        Import.MdiParent = MDIBranero
        pForm = Import
        pForm.Show()
        pForm.Text = "Import"
        pForm.Name = "Import"
        pForm.Tag = "Import"
        Ladda_ExpImp_Knappar(pForm)

        Dim Path As String = DBName
        Do Until InStr("\/", Microsoft.VisualBasic.Right(Path, 1)) > 0
            Path = Microsoft.VisualBasic.Left(Path, Microsoft.VisualBasic.Len(Path) - 1)
        Loop
        Import.txtFilnamn.Text = Path & "ged1.ged"

        cn.Open()
        ' When the person table already has numbers above 0, renumbering is pre-checked.
        If MaxNrITabell(tb(1), pf(0), cn) > 0 Then
            Import.chkOmnumrering.Checked = True
        End If
        cn.Close()

        ' dif is the vertical gap between the file-name group and the next group. It is reused so
        ' the moved groups keep the same spacing.
        Dim dif As Integer = Import.gbxBegransningar.Top - Import.gbxFilnamn.Top - Import.gbxFilnamn.Height

        ' The renumbering group takes the place of the hidden restrictions group, and the action
        ' group follows it.
        Import.gbxOmnumrering.Top = Import.gbxBegransningar.Top
        Import.gbxAktion.Top = Import.gbxOmnumrering.Top + Import.gbxOmnumrering.Height + dif

        Import.gbxBegransningar.Visible = False
        Import.gbxPersonnr.Visible = False
        Import.gbxKontroll.Visible = False
        Import.chkAnsel.Visible = True

        Dim w, h, t, l As Integer
        t = Import.gbxAktion.Top + Import.gbxAktion.Height + 10
        pForm.Height = t + pForm.Height - pForm.ClientRectangle.Height

        l = AktuellPerson.Left + AktuellPerson.Width
        t = 0
        Form_Oppna(pForm, l, t, w, h)

    End Sub

    Sub Ladda_FrAnnan(musKnapp As System.Windows.Forms.MouseButtons)
        On Error Resume Next

        If DBName = "" Then Exit Sub
        Dim cn As New OleDbConnection(ConnString(""))

        If IsFormOpen(FrAnnan) Then
            If musKnapp = System.Windows.Forms.MouseButtons.Right Then
                FrAnnan.Close()
            End If
            Exit Sub
        End If

        FrAnnan = New FrmExportImport
        FrAnnan.MdiParent = MDIBranero
        Dim pForm As Form = FrAnnan
        pForm.Show()
        pForm.Text = "Från annan bas"
        pForm.Name = "FrAnnan"
        pForm.Tag = "FrAnnan"
        Ladda_ExpImp_Knappar(pForm)

        cn.Open()
        If MaxNrITabell(tb(1), pf(0), cn) > 0 Then
            FrAnnan.chkOmnumrering.Checked = True
        End If
        cn.Close()


        FrAnnan.UpDGenerationer.Value = 2
        ' The encoding boxes are hidden because Export_Ged reads the Unicode choice only from the
        ' Export form. A transfer from another database is therefore always written as UTF-8.
        FrAnnan.gbxAktion.Top = FrAnnan.gbxKontroll.Top

        FrAnnan.gbxKontroll.Visible = False
        FrAnnan.chkUnicode.Visible = False
        FrAnnan.chkUTF8.Visible = False

        Dim w, h, t, l As Integer

        t = FrAnnan.gbxAktion.Top + FrAnnan.gbxAktion.Height + 10
        pForm.Height = t + pForm.Height - pForm.ClientRectangle.Height

        l = AktuellPerson.Left + AktuellPerson.Width
        t = 0
        Form_Oppna(pForm, l, t, w, h)

    End Sub

    ''' <summary>
    ''' The next free number is read from the primary database before DBName is switched. The later
    ''' import then renumbers incoming persons from that point.
    ''' </summary>
    Sub FranAnnanBas_OK() 'Från annan databas
        On Error Resume Next

        MDIBranero.Cursor = Cursors.WaitCursor
        Dim t1, t2 As Double
        t1 = 0
        t2 = 0
        If VBLäge = True Then t1 = DateAndTime.Timer

        Dim FilNamn As String = FrAnnan.txtFilnamn.Text
        If FilNamn = "" Then Exit Sub
        Dim DB_Treename As String = DBName 'primär kärnfil
        Dim pers As String = FrAnnan.txtPersonnr.Text
        If pers = "" Then Exit Sub

        Dim Persnr, Genul As Integer
        Dim NMangd As Integer
        Dim iAnt As Long
        Dim nDelning As Integer
        Dim AvgNr1, AvgNr2 As Long
        Const pers_namn As String = "personer.namn"

        Dim persn, str As String
        persn = "" : str = ""

        Omnumrera = False
        numStartP = 0
        Dim cn As New OleDbConnection(ConnString(""))
        cn.Open()
        ' The primary database is queried here, while DBName still names it.
        Dim nästa_pNr As Long = NästaLedigaPersonNummer(cn, True)
        cn.Close()

        ' This follows the same rule as Import_OK. If the primary holds persons 1 to 40, the next
        ' free number is 41, so numStartP is 41 and Omnumrera is True. If the primary is empty,
        ' the next free number is 1, which becomes 0 and leaves Omnumrera False.
        If FrAnnan.chkOmnumrering.Checked = True Then
            numStartP = CLng(FrAnnan.txtOmnumrering.Text)
            Omnumrera = True
        Else
            numStartP = nästa_pNr
            If numStartP > 1 Then
                Omnumrera = True
            End If
            If numStartP = 1 Then
                numStartP = 0
            End If
        End If

        ' A start number typed by the user must not fall below the next free number. With 41 free,
        ' a typed 30 is rejected.
        If numStartP > 0 Then
            If numStartP < nästa_pNr Then
                FrAnnan.lblAktion.Text = "Startnumret är lägre än nästa lediga personnummer " & nästa_pNr
                MDIBranero.Cursor = Cursors.Default
                Exit Sub
            End If
        End If

        ' From here on, DBName names the source database. The connection built next and the
        ' temporary file path both follow it, and DBName is set back from DB_Treename before the
        ' import.
        DBName = FilNamn
        cn = New OleDbConnection(ConnString(""))
        cn.Open()

        GedRäknare_Nollställ()
        TabellNamn(DBName, cn)
        Dim Path As String = DBName
        Do Until InStr("\/", Microsoft.VisualBasic.Right(Path, 1)) > 0
            Path = Microsoft.VisualBasic.Left(Path, Microsoft.VisualBasic.Len(Path) - 1)
        Loop
        ' The temporary file lies in the source database's folder.
        ExpGedFil = Path & TempFil

        If Dir(ExpGedFil) <> "" Then My.Computer.FileSystem.DeleteFile(ExpGedFil) 'gammal temporär export-fil tas bort
        FrAnnan.lblAktion.Text = "Data samlas in"

        ' Ancestors take priority over descendants when both boxes are checked. StamPers is given
        ' Genul + 1.
        If FrAnnan.chkAnor.Checked Or FrAnnan.chkAttlingar.Checked Then
            Genul = CInt(FrAnnan.UpDGenerationer.Value) '>0
            AvgNr1 = CInt(pers)
            ' The early exit restores DBName, so the application does not stay pointed at the
            ' source database.
            If AvgNr1 <= 0 Or Genul <= 0 Then
                cn.Close()
                DBName = DB_Treename
                MDIBranero.Cursor = Cursors.Default
                Exit Sub
            End If

            If FrAnnan.chkAnor.Checked Then
                nDelning = 3 'ansedla
                NMangd = AnPers(cn, "franannan", AvgNr1, Genul, p_nr, f_nr, g_nr)
            Else
                nDelning = 4 'Ättlingar
                NMangd = StamPers(AvgNr1, Genul + 1, cn, 0)
            End If
        Else
            ' A leading "*" selects every person, and the count comes from the person table.
            If Trim(Microsoft.VisualBasic.Left(pers, 1)) = "*" Then 'Alla
                nDelning = 1
                NMangd = AntalVärden(tb(1), cn)
            Else
                If pers <> "" Then 'personnr
                    nDelning = 2
                    ' A comma is appended so every entry ends in one. For example, "5,10-12"
                    ' becomes "5,10-12,". If all of those persons exist, persStr becomes
                    ' "5,10,11,12," and NMangd is 4. Numbers not found in the table are skipped
                    ' without notice.
                    str = pers & ","
                    persStr = "" 'De_pnr_som_ska_läsas_in

                    Do
                        Dim p2 As Integer = InStr(1, str, ",", CompareMethod.Text)
                        If p2 > 0 Then
                            persn = Microsoft.VisualBasic.Left(str, p2 - 1)
                            str = Microsoft.VisualBasic.Mid(str, p2 + 1)

                            Dim p3 As Integer = InStr(1, persn, "-", CompareMethod.Text)
                            If p3 = 0 Then
                                AvgNr1 = CLng(persn)
                                If FinnsITabell(tb(1), pf(0), AvgNr1, cn) = True Then
                                    NMangd += 1
                                    persStr = persStr & AvgNr1 & ","
                                End If
                            Else
                                ' A range is taken as inclusive on both ends. A reversed range
                                ' such as "12-10" still checks its first number once, because the
                                ' loop tests its condition at the end.
                                AvgNr1 = CLng(Microsoft.VisualBasic.Left(persn, p3 - 1))
                                AvgNr2 = CLng(Microsoft.VisualBasic.Mid(persn, p3 + 1))
                                Dim a As Long = AvgNr1
                                Do
                                    If FinnsITabell(tb(1), pf(0), a, cn) = True Then
                                        NMangd += 1
                                        persStr = persStr & a & ","
                                    End If
                                    a += 1
                                Loop While a <= AvgNr2
                            End If
                        End If

                    Loop While (str <> "")

                Else
                    Exit Sub
                End If
            End If
        End If
        ' The export reads from the source connection, which is then closed before switching back.
        Export_Ged(nDelning, NMangd, cn)
        cn.Close()

        ' The renumbering maps, counters and pn_Anger are reset so the import starts clean.
        ReDim NyttPnr(0)
        ReDim NyttFnr(0)
        GedRäknare_Nollställ()
        pn_Anger = 0

        DBName = DB_Treename 'Till primär kärnfil
        cn = New OleDbConnection(ConnString(""))
        cn.Open()
        TabellNamn(DBName, cn)
        ' The import reads the same temporary file that was just written.
        ImpGedFil = ExpGedFil
        Import_Ged(cn)

        ' Setting the box to False and then True forces its CheckedChanged handler to run, even
        ' when it was already checked.
        If MaxNrITabell(tb(1), pf(0), cn) > 0 Then
            FrAnnan.chkOmnumrering.Checked = False
            FrAnnan.chkOmnumrering.Checked = True
        End If
        cn.Close()

        ' Timings are only taken when VBLäge is set; otherwise the summary gets 0.
        If VBLäge = True Then t2 = DateAndTime.Timer
        FrAnnan.lblAktion.Text = GedSummering(t2 - t1)

        VisaNyPerson(AktuellPerson, FörstaPerson, False)
        ' The temporary file is deleted once it has been imported.
        If Dir(ImpGedFil) <> "" Then My.Computer.FileSystem.DeleteFile(ImpGedFil)

        MDIBranero.Cursor = Cursors.Default

    End Sub

    'Kopiera en person till urklipp enligt GEDCOM-format
    Sub Export_Kopiering(pn As Long)
        On Error Resume Next

        ' The copy file is written in the database's folder.
        Dim Path As String = FilKatalog(DBName)
        ExpGedFil = Path & KopieraFil

        Dim cn As New OleDbConnection(ConnString(""))
        cn.Open()
        ' Type 2 exports persons only, because Export_Ged skips the family loop for it. Here the
        ' export covers just this one person.
        persStr = CStr(pn)
        Export_Ged(2, 1, cn)
        cn.Close()

        My.Computer.Clipboard.Clear()
        ' The clipboard gets a marker line and the file path, not the GEDCOM text itself.
        Dim vVal As String = "Branero" & vbCrLf & ExpGedFil
        Clipboard.SetText(vVal)

    End Sub

    'Kopiera en familj till urklipp (Vigselinfo)
    Sub Export_Kopiering_Familj(fn As Long)
        On Error Resume Next

        Dim v As Integer = 0
        Dim UrkText As String = "Branero - Vigsel"
        Dim cn As New OleDbConnection(ConnString(""))
        cn.Open()
        ' Marriage fields 1 to antalVigFält-1 go one per line under the header line, followed by
        ' the running marriage text.
        For v = 1 To antalVigFält - 1
            UrkText = UrkText & vbCrLf & VigUppg(fn, v, cn)
        Next
        UrkText = UrkText & vbCrLf & LopText_Data(fn, tb(5), cn, 0) 'Vigsel
        cn.Close()

        System.Windows.Forms.Clipboard.SetText(UrkText)

    End Sub

    Sub Export_OK()
        On Error Resume Next

        Dim Persnr, Genul As Integer
        Dim NMangd As Integer
        Dim iAnt As Long
        Dim pers As String = Export.txtPersonnr.Text
        If pers = "" Then Exit Sub

        MDIBranero.Cursor = Cursors.WaitCursor
        Dim t1, t2 As Double
        t1 = 0
        t2 = 0
        If VBLäge = True Then t1 = DateAndTime.Timer

        GedRäknare_Nollställ()

        ' The output file is taken from the form's file name box as entered.
        ExpGedTecken = ""
        Dim nDelning As Integer
        Dim AvgNr1, AvgNr2 As Long
        Const pers_namn As String = "personer.namn"

        Dim persn, str As String
        persn = "" : str = ""

        ExpGedFil = Export.txtFilnamn.Text
        If pers = "" Then Exit Sub
        Dim cn As New OleDbConnection(ConnString(""))
        cn.Open()
        Export.lblAktion.Text = "Data samlas in"

        If Export.chkAnor.Checked Or Export.chkAttlingar.Checked Then
            Genul = CInt(Export.UpDGenerationer.Value) '>0
            AvgNr1 = CInt(pers)
            ' Both the person number and the generation count must be positive; otherwise the
            ' handler closes the connection and leaves.
            If AvgNr1 > 0 And Genul > 0 Then
                If Export.chkAnor.Checked Then
                    nDelning = 3 'ansedla
                    ' The arrays are cleared before AnPers fills them, so entries from an earlier
                    ' run are not carried along.
                    ReDim p_nr(0), f_nr(0), g_nr(0) 'tar bort eventuell gammal vektor med värden
                    NMangd = AnPers(cn, "export", AvgNr1, Genul, p_nr, f_nr, g_nr)
                Else
                    nDelning = 4 'Ättlingar
                    NMangd = StamPers(AvgNr1, Genul + 1, cn, 0)
                End If
            Else
                cn.Close()
                MDIBranero.Cursor = Cursors.Default
                Exit Sub
            End If

        Else
            If Trim(Microsoft.VisualBasic.Left(pers, 1)) = "*" Then 'Alla
                nDelning = 1
                NMangd = AntalVärden(tb(1), cn)
            Else
                If pers <> "" Then 'personnr
                    nDelning = 2
                    str = pers & ","
                    persStr = "" 'De_pnr_som_ska_läsas_in

                    Do
                        Dim p2 As Integer = InStr(1, str, ",", CompareMethod.Text)
                        If p2 > 0 Then
                            persn = Microsoft.VisualBasic.Left(str, p2 - 1)
                            str = Microsoft.VisualBasic.Mid(str, p2 + 1)

                            Dim p3 As Integer = InStr(1, persn, "-", CompareMethod.Text)
                            If p3 = 0 Then
                                AvgNr1 = CLng(persn)
                                If FinnsITabell(tb(1), pf(0), AvgNr1, cn) = True Then
                                    NMangd += 1
                                    persStr = persStr & AvgNr1 & ","
                                End If
                            Else
                                AvgNr1 = CLng(Microsoft.VisualBasic.Left(persn, p3 - 1))
                                AvgNr2 = CLng(Microsoft.VisualBasic.Mid(persn, p3 + 1))

                                ' iAnt steps through the range inclusively. Only numbers found in
                                ' the person table are counted and added to persStr.
                                iAnt = AvgNr1
                                Do
                                    If FinnsITabell(tb(1), pf(0), iAnt, cn) = True Then
                                        NMangd += 1
                                        persStr = persStr & iAnt & ","
                                    End If
                                    iAnt += 1
                                Loop While iAnt <= AvgNr2
                            End If
                        End If

                    Loop While (str <> "")
                Else
                    cn.Close()
                    MDIBranero.Cursor = Cursors.Default
                    Exit Sub
                End If
            End If
        End If

        Export_Ged(nDelning, NMangd, cn)
        cn.Close()

        If VBLäge = True Then t2 = DateAndTime.Timer
        Export.lblAktion.Text = GedSummering(t2 - t1)
        MDIBranero.Cursor = Cursors.Default
    End Sub

    Sub Import_OK() 'Import av en .ged-fil
        On Error Resume Next

        Omnumrera = False
        Dim t1, t2 As Double
        t1 = 0
        t2 = 0
        If VBLäge = True Then t1 = DateAndTime.Timer
        ' The mappings, counters and pn_Anger are reset before reading, just as in
        ' FranAnnanBas_OK.
        ReDim NyttPnr(0), NyttFnr(0)
        numStartP = 0
        GedRäknare_Nollställ()
        pn_Anger = 0 'Den nya person som vi sedan använder för omnumrering

        ImpGedTecken = ""
        ImpGedFil = Import.txtFilnamn.Text

        Dim cn As New OleDbConnection(ConnString(""))
        cn.Open()
        ' A checked box takes the user's start number. Otherwise the next free number is used,
        ' except that 1 (an empty database) means no renumbering.
        If Import.chkOmnumrering.Checked = True Then
            numStartP = CLng(Import.txtOmnumrering.Text)
            Omnumrera = True
        Else
            numStartP = NästaLedigaPersonNummer(cn, True)
            If numStartP > 1 Then
                Omnumrera = True
            End If
            If numStartP = 1 Then
                numStartP = 0
            End If
        End If
        Import_Ged(cn)
        ' Toggling the box re-runs its change handler, so the form reflects the database state
        ' after the import.
        If MaxNrITabell(tb(1), pf(0), cn) > 0 Then
            Import.chkOmnumrering.Checked = False
            Import.chkOmnumrering.Checked = True
        End If
        cn.Close()

        If VBLäge = True Then t2 = DateAndTime.Timer
        Import.lblAktion.Text = GedSummering(t2 - t1)
        VisaNyPerson(AktuellPerson, FörstaPerson, False)
        ' The import log is shown in the reference text window once the import finishes.
        Ladda_RefTextText(LoggFil, Windows.Forms.MouseButtons.Left)

    End Sub

    'Exportera en person (till angra-fil)
    Sub Export_Angra(pn As Long, typ As Integer, cn As OleDbConnection)
        On Error Resume Next

        GedRäknare_Nollställ()
        Dim Path As String = DBName 'sedan skapas export-filen som välj ur primär kärnfil
        Do Until InStr("\/", Microsoft.VisualBasic.Right(Path, 1)) > 0
            Path = Microsoft.VisualBasic.Left(Path, Microsoft.VisualBasic.Len(Path) - 1)
        Loop
        ' The previous undo file is removed before the single person is written. The type is
        ' passed through to Export_Ged unchanged.
        If Dir(Path & AngraFil) <> "" Then My.Computer.FileSystem.DeleteFile(Path & AngraFil)

        ExpGedFil = Path & AngraFil
        persStr = pn.ToString
        Export_Ged(typ, 1, cn)

    End Sub

    'Exportera en person, eller flera personers data, till en gedcom-fil
    Private Sub Export_Ged(typ As Integer, antal_exp_Pers As Integer, cn As OleDbConnection)
        On Error Resume Next

        ' The writer opens in append mode, so an old file has to be deleted first. Otherwise the
        ' new output would land after the old content.
        If Dir(ExpGedFil) <> "" Then My.Computer.FileSystem.DeleteFile(ExpGedFil)
        enc = System.Text.Encoding.UTF8
        If IsFormOpen(Export) Then
            Export.gbxAktion.Text = "Export"
            Export.lblAktion.Text = "Start export"
            If Export.chkUnicode.Checked = True Then
                enc = System.Text.Encoding.Unicode
            End If
        End If
        If IsFormOpen(FrAnnan) Then
            FrAnnan.gbxAktion.Text = "Export"
            FrAnnan.lblAktion.Text = "Start export"
        End If

        GedMonths() 'Månadsnamn

        ' Opened in append mode with the chosen encoding. Everything up to the trailer is written
        ' through fileExp.
        fileExp = My.Computer.FileSystem.OpenTextFileWriter(ExpGedFil, True, enc)
        fileExp.WriteLine("0 HEAD")
        fileExp.WriteLine("1 SOUR " & ProgNamn)
        fileExp.WriteLine("2 VERS " & Versionsnr)
        ' Now is written in the machine's default date format.
        fileExp.WriteLine("1 DATE " & Now)
        fileExp.WriteLine("1 FILE " & Fil_UtanSökväg(DBName))
        ' The count written is the one the caller passed in.
        fileExp.WriteLine("2 NUMB " & antal_exp_Pers)
        Dim Teckentabell As String = "UTF-8"
        ' enc only ever holds Encoding.UTF8 or Encoding.Unicode here, so this identity test
        ' chooses the CHAR label.
        If enc Is System.Text.Encoding.Unicode Then
            Teckentabell = "Unicode"
        End If
        fileExp.WriteLine("1 CHAR " & Teckentabell)
        fileExp.WriteLine("1 GEDC " & Fil_UtanSökväg(ExpGedFil))
        fileExp.WriteLine("2 VERS 5.5")
        ' Declared with one element. DatabasInfo_Hamta must enlarge it to at least six elements,
        ' or the later reads fail and are skipped.
        Dim sourcedim(0) As String
        DatabasInfo_Hamta(sourcedim, cn)
        ExportGedTxtFil("1 SUBM", "")
        ExportGedTxtFil("2 NAME", sourcedim(0))
        ExportGedTxtFil("2 ADDR", sourcedim(1))
        ExportGedTxtFil("3 CONT", sourcedim(2))
        ExportGedTxtFil("3 CONT", sourcedim(3))
        ExportGedTxtFil("2 PHON", sourcedim(4))
        ExportGedTxtFil("2 NOTE", sourcedim(5))

        'Huvudloopen, som läser av och exporterar relevanta personer
        Export_Ged_Personer_Loop(typ, cn)
        ' Type 2 (single persons) writes no family records. Only type 1 (all persons) adds
        ' references.
        If typ <> 2 Then 'Enbart en person - exporten
            Export_Ged_Familjer_Loop(typ, cn)
        End If

        'Eventuell referens-export
        If typ = 1 Then
            Export_Ged_Referens(cn)
        End If

        ' The trailer is written last, and the file is closed here.
        fileExp.WriteLine("0 TRLR")
        fileExp.Close()

    End Sub

    'Hämtar filnamn, utan hela sökvägen
    Private Function Fil_UtanSökväg(FilIn As String) As String
        ' The loop cuts everything up to the first separator, treating "/" and "\" alike, until
        ' none is left. For example, "C:\a/b.ged" becomes "a/b.ged" and then "b.ged". A path
        ' ending in a separator gives "".
        On Error Resume Next

        Fil_UtanSökväg = FilIn
        Dim pos As Integer = 0

        Do
            pos = InStr(1, Replace(Fil_UtanSökväg, "/", "\"), "\", CompareMethod.Text)
            If pos > 0 Then
                Fil_UtanSökväg = Mid(Fil_UtanSökväg, pos + 1)
            End If
        Loop Until pos = 0 Or Fil_UtanSökväg = ""

    End Function

End Module
