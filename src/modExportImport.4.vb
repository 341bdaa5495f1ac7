' Writes the reference tables out as GEDCOM-style records and reads GEDCOM files back into the
' database. Import_Ged reads the file line by line, gathers each level-0 record into a buffer and
' passes it, by the tag at the end of its first line, to a handler that parses the level-1 and
' level-2 lines and inserts a row. Callers set shared module state before calling Import_Ged:
' ImpGedFil names the file, and pn_Anger and Omnumrera pick the kind of import, as Import_Angra
' and Import_Ged_Branero do. The HEAD handler fills LFHead, which Import_Ged joins with LFText and
' any unrecognised records into a log row in tb(13). Every method except FinnsGardOchOrt runs
' under On Error Resume Next, so a failing statement is skipped instead of stopping the run.
Imports System.Data.OleDb
Imports System.IO
Imports System.Text

Partial Module modExportImport

    ''' <summary>
    ''' Each non-empty table slot in tb gives one level-0 record per row. The five blocks have the
    ''' same shape and differ only in slot, xref prefix, tag and counter. The header and the 1 NAME
    ''' line are written before the row is checked, so a row whose first column is blank still
    ''' yields a record holding only its NAME. Columns are read by position: column 0 is the title
    ''' and column 1 the note text.
    ''' </summary>
    Private Sub Export_Ged_Referens(ByVal cn As OleDbConnection)
        On Error Resume Next

        Dim TxtRad As String

        Dim Ref As String

        Dim Foto As String

        Dim Gard As String

        Dim Gard2 As String

        Dim Ort As String

        Dim SQLString As String

        SQLString = ""

        If tb(12) <> "" Then
            ' Export Sources
            SQLString = "SELECT * FROM [" & tb(12) & "]"
            Dim myCmd = New OleDbCommand(SQLString, cn)
            Dim myData As OleDbDataReader = myCmd.ExecuteReader
            ' Loopa igenom de olika posterna i REF
            While myData.Read
                TxtRad = ""
                Ref = ""
                ant_ref += 1
                ' The counter is raised before it is used, so with ant_ref at 4 this writes "0
                ' @R5@ SOUR". A record without a 1 SOUR line is keyed by its TITL on import.
                ExportGedTxtFil("0 @R" & ant_ref & "@ SOUR", "")
                ExportGedTxtFil("1 NAME", tb(12))
                TxtRad = Trim(myData(0).ToString)
                If TxtRad <> "" Then
                    ExportGedTxtFil("1 TITL", TxtRad)
                    ' Only column 0 is trimmed. The note is written only when the row has a title.
                    Ref = myData(1).ToString
                    If Ref <> "" Then
                        Export_Ged_DelaUppText(Ref, "NOTE")
                    End If
                End If
            End While
            myData.Close()
            myCmd.Dispose()
        End If

        If tb(13) <> "" Then
            ' Export Titlar
            SQLString = "SELECT * FROM [" & tb(13) & "]"
            Dim myCmd = New OleDbCommand(SQLString, cn)
            Dim myData As OleDbDataReader = myCmd.ExecuteReader
            ' Loopa igenom de olika posterna i REF
            While myData.Read
                TxtRad = ""
                Ref = ""
                ant_rfx += 1
                ' The REFN tag sends this record back through Import_Ged_REFN into tb(13) on
                ' import.
                ExportGedTxtFil("0 @X" & ant_rfx & "@ REFN", "")
                ExportGedTxtFil("1 NAME", tb(13))
                TxtRad = Trim(myData(0).ToString)
                If TxtRad <> "" Then
                    ExportGedTxtFil("1 TITL", TxtRad)
                    Ref = myData(1).ToString
                    If Ref <> "" Then
                        Export_Ged_DelaUppText(Ref, "NOTE")
                    End If
                End If
            End While
            myData.Close()
            myCmd.Dispose()
        End If

        If tb(15) <> "" Then
            ' Export Webbsidor
            SQLString = "SELECT * FROM [" & tb(15) & "]"
            Dim myCmd = New OleDbCommand(SQLString, cn)
            Dim myData As OleDbDataReader = myCmd.ExecuteReader
            ' Loopa igenom de olika posterna i REF
            While myData.Read
                TxtRad = ""
                Ref = ""
                ant_rfw += 1
                ' REFW records are read back by Import_Ged_WEB, which stores TITL as the key and
                ' NOTE as the data.
                ExportGedTxtFil("0 @W" & ant_rfw & "@ REFW", "")
                ExportGedTxtFil("1 NAME", tb(15))
                TxtRad = Trim(myData(0).ToString)
                If TxtRad <> "" Then
                    ExportGedTxtFil("1 TITL", TxtRad)
                    Ref = myData(1).ToString
                    If Ref <> "" Then
                        Export_Ged_DelaUppText(Ref, "NOTE")
                    End If
                End If
            End While
            myData.Close()
            myCmd.Dispose()
        End If

        If tb(17) <> "" Then
            ' Export Gårdar
            SQLString = "SELECT * FROM [" & tb(17) & "]"
            Dim myCmd = New OleDbCommand(SQLString, cn)
            Dim myData As OleDbDataReader = myCmd.ExecuteReader
            ' Loopa igenom de olika posterna i REF
            While myData.Read
                TxtRad = ""
                Ref = ""
                ant_rfg += 1
                ' Farm records use their own "@G" prefix and their own counter, ant_rfg.
                ExportGedTxtFil("0 @G" & ant_rfg & "@ REFG", "")
                ExportGedTxtFil("1 NAME", tb(17))
                Gard = Trim(myData(0).ToString)
                Ort = Trim(myData(1).ToString)
                ' A farm row is written only when both farm and place are set. Otherwise the
                ' record keeps just its header and NAME.
                If Gard <> "" And Ort <> "" Then
                    ExportGedTxtFil("1 GARD", Gard)
                    ExportGedTxtFil("1 ORT", Ort)
                    ' Columns 2 to 4 go out as PIC, WEB and NOTE, the three continued fields that
                    ' Import_Ged_GARD reads back.
                    Foto = Trim(myData(2).ToString)
                    Gard2 = Trim(myData(3).ToString)
                    Ref = Trim(myData(4).ToString)
                    If Foto <> "" Then
                        Export_Ged_DelaUppText(Foto, "PIC")
                    End If
                    If Gard2 <> "" Then
                        Export_Ged_DelaUppText(Gard2, "WEB")
                    End If
                    If Ref <> "" Then
                        Export_Ged_DelaUppText(Ref, "NOTE")
                    End If
                End If
            End While
            myData.Close()
            myCmd.Dispose()
        End If

        If tb(18) <> "" Then
            ' Export Övrigt
            SQLString = "SELECT * FROM [" & tb(18) & "]"
            Dim myCmd = New OleDbCommand(SQLString, cn)
            Dim myData As OleDbDataReader = myCmd.ExecuteReader
            ' Loopa igenom de olika posterna i REF
            While myData.Read
                TxtRad = ""
                Ref = ""
                ant_rfo += 1
                ' REFO records come back through Import_Ged_REFN with tb(18) as the target table.
                ExportGedTxtFil("0 @O" & ant_rfo & "@ REFO", "")
                ExportGedTxtFil("1 NAME", tb(18))
                TxtRad = Trim(myData(0).ToString)
                If TxtRad <> "" Then
                    ExportGedTxtFil("1 TITL", TxtRad)
                    Ref = myData(1).ToString
                    If Ref <> "" Then
                        Export_Ged_DelaUppText(Ref, "NOTE")
                    End If
                End If
            End While
            myData.Close()
            myCmd.Dispose()
        End If

    End Sub ' Export_Ged_Referens


    ''' <summary>
    ''' Writes one line to fileExp. For example, ("1 TITL", "  Abc ") writes "1 TITL Abc", while an
    ''' empty txt writes the bare tag, as the level-0 headers do.
    ''' </summary>
    Private Sub ExportGedTxtFil(ByVal tag As String, ByVal txt As String)
        On Error Resume Next

        Dim exportStr As String

        exportStr = tag

        If txt <> "" Then
            exportStr &= " " & Trim(txt)
        End If
        fileExp.WriteLine(exportStr)
        ' Runs on every written line, so the UI keeps handling events during a long export.
        Application.DoEvents()
    End Sub ' ExportGedTxtFil

    '#############  GEDCOM Import  ##################

    Public Sub Import_Angra(ByVal pn As Long, ByVal cn As OleDbConnection)
        On Error Resume Next

        ' A pn of zero or less does nothing.
        If pn > 0 Then
            GedRäknare_Nollställ()
            Dim DBF As String

            DBF = DBName
            ' Trims DBName back to its folder by dropping characters until the last one is a slash
            ' or backslash. For example, "C:\Data\Släkt.mdb" becomes "C:\Data\".
            While InStr("\/", Right(DBF, 1)) = 0
                DBF = Left(DBF, Len(DBF) - 1)
            End While

            ImpGedFil = DBF & AngraFil
            ' While pn_Anger is nonzero, Import_Ged writes no log row. It is set back to 0 right
            ' after the import.
            pn_Anger = pn
            fn_Anger_ForAldrar = 0

            Omnumrera = False

            Import_Ged(cn)
            pn_Anger = 0
            fn_Anger_ForAldrar = 0

            ' The temporary file is removed only if it exists.
            If Dir(ImpGedFil) <> "" Then
                My.Computer.FileSystem.DeleteFile(ImpGedFil)
            End If
        End If
    End Sub ' Import_Angra

    ''' <summary>
    ''' Clears pn_Anger so that a log row can be written, turns renumbering on and stores the next
    ''' free person number in numStartP before importing. The result is whatever FörstaPerson holds
    ''' once Import_Ged returns.
    ''' </summary>
    Public Function Import_Ged_Branero(ByVal ImportFil As String, ByVal cn As OleDbConnection) As Long
        On Error Resume Next

        GedRäknare_Nollställ()
        pn_Anger = 0
        Omnumrera = True

        numStartP = NästaLedigaPersonNummer(cn, True)

        ImpGedFil = ImportFil

        Import_Ged(cn)

        Import_Ged_Branero = FörstaPerson
    End Function ' Import_Ged_Branero

    Public Sub Import_Ged(ByVal cn As OleDbConnection)
        On Error Resume Next

        Dim Rad As String

        Dim Buff() As String

        Dim Rad1 As String

        Dim antRad As Integer

        Dim a As Integer

        Dim Utdata As String

        ' The default is UTF-8. UTF-16 is used only when the Import form is open with its Unicode
        ' box checked; the FrAnnan path always reads UTF-8.
        enc = Encoding.UTF8

        If IsFormOpen(Import) Then
            Import.gbxAktion.Text = "Import"
            Import.lblAktion.Text = "Start import"
            If Import.chkUnicode.Checked Then
                enc = Encoding.Unicode
            End If
        ElseIf IsFormOpen(FrAnnan) Then
            FrAnnan.gbxAktion.Text = "Import"
            FrAnnan.lblAktion.Text = "Start import"
        End If

        ' Makes sure these tables exist before any handler inserts into them. Slots 15, 17 and 18
        ' are not created here, so the WEB and GARD handlers skip their records when those slots
        ' are empty.
        If tb(12) = "" Then
            tb(12) = TabellNamn_Default(12)   ' "Källa"
            Call SkapaTabell(DBName, tb(12), cn)
        End If
        If tb(13) = "" Then
            tb(13) = TabellNamn_Default(13)   ' "Titlar"
            Call SkapaTabell(DBName, tb(13), cn)
        End If
        If tb(5) = "" Then
            tb(5) = TabellNamn_Default(5)   ' "Relationer"
            Call SkapaTabell(DBName, tb(5), cn)
        End If

        If tb(9) = "" Then
            tb(9) = TabellNamn_Default(9)   ' "DödsData"
            Call SkapaTabell(DBName, tb(9), cn)
        End If

        If tb(11) = "" Then
            tb(11) = TabellNamn_Default(11)   ' "Noteringar"
            Call SkapaTabell(DBName, tb(11), cn)
        End If

        If tb(14) = "" Then
            tb(14) = TabellNamn_Default(14)   ' "Kvinnor"
            Call SkapaTabell(DBName, tb(14), cn)
        End If

        ' This timestamped name is the first line of the header text and also the key of the log
        ' row.
        LoggFil = "Gedcom " & Now()

        ' Cleared so that text from an earlier import is not carried into this log.
        LFText = ""

        LFHead = ""

        Utdata = ""

        Dim GedFil As StreamReader

        GedFil = My.Computer.FileSystem.OpenTextFileReader(ImpGedFil, enc)

        ReDim Buff(0)

        GedMonths()

        ' The first line starts the buffer, and antRad becomes 1.
        Rad = GedFil.ReadLine

        Buff(0) = Rad

        antRad = antRad + 1
        ' The loop ends only through the Exit While below.
        While 1
            Rad = GedFil.ReadLine
            ' A new level-0 line means the buffered record is complete. For example, after "0 @I1@
            ' INDI" and "1 NAME A", reading "0 @F1@ FAM" sends both buffered lines, with antRad =
            ' 2, to the INDI handler, and the buffer then restarts with the FAM line.
            If Left(Rad, 2) = "0 " Then

                Rad1 = Buff(0)
                ' The checks match only the trailing tag of the RTrimmed header, and the first
                ' match wins. "0 @S1@ SOUR  " goes to the SOUR handler.
                If Rad1 = "0 HEAD" Then
                    Import_Ged_HEAD(antRad, Buff, cn)

                ElseIf Left(Rad1, 3) = "0 @" And Right(RTrim(Rad1), 4) = "INDI" Then  ' 4 tecken i INDI
                    Import_Ged_INDI(antRad, Buff, cn)

                ElseIf Left(Rad1, 3) = "0 @" And Right(RTrim(Rad1), 3) = "FAM" Then
                    Import_Ged_FAM(antRad, Buff, cn)

                ElseIf Left(Rad1, 3) = "0 @" And (Right(RTrim(Rad1), 4) = "SOUR" Or Right(RTrim(Rad1), 4) = "ABBR") Then
                    Import_Ged_SOUR(antRad, Buff, cn)

                ElseIf Left(Rad1, 3) = "0 @" And Right(RTrim(Rad1), 4) = "REFN" Then
                    ' REFN and REFO share one handler, which differs only in the target table.
                    Import_Ged_REFN(antRad, Buff, cn, tb(13))

                ElseIf Left(Rad1, 3) = "0 @" And Right(RTrim(Rad1), 4) = "REFO" Then
                    Import_Ged_REFN(antRad, Buff, cn, tb(18))

                ElseIf Left(Rad1, 3) = "0 @" And Right(RTrim(Rad1), 4) = "REFG" Then
                    Import_Ged_GARD(antRad, Buff, cn)

                ElseIf Left(Rad1, 3) = "0 @" And Right(RTrim(Rad1), 4) = "REFW" Then
                    Import_Ged_WEB(antRad, Buff, cn)

                Else ' ingen känd post
                    ' Unrecognised records are kept with a line break before each line and added
                    ' to the end of the log text.
                    For a = 0 To antRad - 1
                        Utdata = Utdata & vbCrLf & Buff(a)
                    Next

                End If
                ReDim Buff(0)
                antRad = 0
            End If
            ' The buffer grows by one slot each time it fills.
            If UBound(Buff) < antRad Then
                ReDim Preserve Buff(antRad)
            End If
            Buff(antRad) = Rad
            antRad += 1
            ' The "0 TRLR" line is stored but never passed on. A record is dispatched only when
            ' the next "0 " line arrives, so when the file ends with no such line, the last
            ' buffered record is not handled.
            If Rad Is Nothing Or (Rad = "0 TRLR") Then
                Exit While
            End If
        End While

        ' Compares case-insensitively, and any path containing KopieraFil skips logging.
        If InStr(1, ImpGedFil, KopieraFil, CompareMethod.Text) <> 0 Then
            ' Gäller kopiergedcoms
            ' Skriv inte LoggFilen

        ElseIf pn_Anger = 0 Then
            ' Gäller Import och Import Annan

            If tb(13) <> "" Then
                ' Spara logginformation i REFN-tabellen, vid omnumrering
                If LFText <> "" Then

                    ' The log is laid out as a title line, the header block, LFText and then the
                    ' unrecognised records.
                    LFHead = "Importerade data - " & ImpGedFil & vbCrLf & vbCrLf & LFHead
                    LFText = LFHead & vbCrLf & LFText & vbCrLf & Utdata
                    SättIn_RefData(DBName, tb(13), LoggFil, LFText, cn, True)
                End If
            End If
        End If
        GedFil.Close()
    End Sub ' Import_Ged

    Private Sub Import_Ged_HEAD(ByVal antRad As Integer, ByVal rad() As String, ByVal cn As OleDbConnection)
        On Error Resume Next

        Dim a As Integer

        Dim txt As String

        txt = ""
        ' Källa is reset for each header, so a file without a matching source line leaves it
        ' empty.
        Källa = ""
        For a = 0 To antRad - 1
            ' Kolla fil för behörig källa
            If Left(rad(a), 6) = "1 SOUR" Then
                ' The check is case-insensitive, so any 1 SOUR line containing "branero" sets
                ' Källa.
                If InStr(1, rad(a), "Branero", CompareMethod.Text) > 0 Then
                    Källa = "Branero"
                End If
            End If
            txt = txt & rad(a) & vbCrLf
        Next
        ' The log name comes first, followed by each header line ending in a line break.
        txt = LoggFil & vbCrLf & txt
        LFHead = txt

    End Sub ' Import_Ged_HEAD

    Private Sub Import_Ged_WEB(ByVal antRad As Integer, ByVal rad() As String, ByVal cn As OleDbConnection)
        On Error Resume Next

        Dim tabell As String

        Dim id, txt, refn As String

        Dim a As Integer

        tabell = tb(15)

        ' Nothing is parsed when no web table is set.
        If tabell = "" Then
            Exit Sub
        End If
        ' Ta hand om ID och Titel
        txt = ""
        id = ""
        refn = ""

        ' NOTE overwrites an id taken from REFW. The "2 CON" prefix matches both CONC and CONT,
        ' and CONT lines are appended after a line break.
        For a = 1 To antRad - 1
            ' Kolla först ut refnr som används som nyckel i andra tabeller
            refn = rad(a)
            If Left(refn, 6) = "1 REFW" Then
                ' Mid(…, 8) skips the 7-character tag and space, so "1 REFW abc" gives "abc".
                id = Mid(refn, 8)
            End If

            If Left(refn, 6) = "1 TITL" Then
                txt = Mid(refn, 8)
            End If
            If Left(refn, 6) = "1 NOTE" Then
                id = Mid(refn, 8)
            End If
            If Left(refn, 5) = "2 CON" Then
                If Left(refn, 6) = "2 CONT" Then id = id & vbCrLf
                id = id & Mid(refn, 8)
            End If
        Next
        ' Both a title and some text are required; a record with only a title is dropped.
        If tabell <> "" And txt <> "" And id <> "" Then
            ' A title already in the ID column gets the current time appended, so a new row is
            ' added beside the old one.
            If FinnsITabellBegrepp(tabell, "ID", txt, cn) Then
                txt = txt & " " & Now()
            End If
            ' The title is stored as the key and the collected text as the data, mirroring the
            ' column order written by Export_Ged_Referens.
            SättIn_RefData(DBName, tabell, txt, id, cn, False)
            ant_rfw += 1
        End If
    End Sub ' Import_Ged_WEB

    Private Sub Import_Ged_SOUR(ByVal antRad As Integer, ByVal rad() As String, ByVal cn As OleDbConnection)
        On Error Resume Next

        ' Ta hand om ID och Title
        Dim a As Integer

        Dim id, txt As String

        Dim refn As String

        Dim tabell As String

        id = ""
        txt = ""
        tabell = ""
        refn = ""
        For a = 1 To antRad - 1
            ' Kolla först ut refnr som används som nyckel i andra tabeller
            refn = rad(a)
            ' A 1 SOUR or 1 ABBR line sets the text. Only when the header ends in SOUR does it
            ' also set the id from the header.
            If (Left(refn, 6) = "1 SOUR") Or (Left(refn, 6) = "1 ABBR") Then
                txt = Mid(refn, 8)
                ' Plocka ut Id från första raden
                If Left(rad(0), 3) = "0 @" And Right(RTrim(rad(0)), 4) = "SOUR" Then
                    ' Cuts the leading "0 " and the trailing " SOUR". "0 @R3@ SOUR" becomes "@R3@
                    ' SOUR" and then "@R3@".
                    id = Mid(rad(0), 3)          ' Hantera ref inom '@'
                    id = Left(id, Len(id) - 5)
                End If
            End If
            ' A later TITL replaces the id taken from the header, and a NOTE replaces the text
            ' from a SOUR line.
            If Left(refn, 6) = "1 TITL" Then
                id = Mid(refn, 8)
            End If
            If Left(refn, 6) = "1 NOTE" Then
                txt = Mid(refn, 8)
            End If
            If Left(refn, 5) = "2 CON" Then
                If Left(refn, 6) = "2 CONT" Then txt = txt & vbCrLf
                txt = txt & Mid(refn, 8)
            End If
        Next
        ' The id is cut to 100 characters.
        If Len(id) > 100 Then
            id = Left(id, 100)
        End If

        ' Text longer than 255 characters goes to the titles table. A 300-character note lands in
        ' tb(13) and a 200-character one in tb(12).
        If Len(txt) > 255 Then
            tabell = tb(13)   ' RefN
        Else
            tabell = tb(12)   ' Ref
        End If

        If tabell <> "" And id <> "" And txt <> "" Then
            If (FinnsITabellBegrepp(tabell, "ID", id, cn)) Then
                id = id & " " & Now()
            End If
            SättIn_RefData(DBName, tabell, id, txt, cn, False)
            ' This counter is shared with the export, so it keeps rising across runs unless it is
            ' reset.
            ant_ref += 1
        End If

    End Sub ' Import_Ged_SOUR

    Private Sub Import_Ged_GARD(ByVal antRad As Integer, ByVal rad() As String, ByVal cn As OleDbConnection)
        On Error Resume Next

        Dim Noter As String

        Dim TillfTxt As String

        Dim txt, gard, foto, arkivnamn As String

        Dim a As Integer

        Dim tabell, refn As String

        Dim bNote, bPic, bWeb As Boolean

        tabell = tb(17)

        If tabell = "" Then
            Exit Sub
        End If
        Noter = ""
        TillfTxt = ""
        refn = ""
        gard = ""
        txt = ""
        arkivnamn = ""
        foto = ""
        bPic = False
        bWeb = False
        bNote = False

        ' The three flags record which field, PIC, WEB or NOTE, the following continuation lines
        ' extend. Only the latest of those tags is extended.
        For a = 1 To antRad - 1
            If antRad > a Then
                refn = rad(a)
                If Left(refn, 6) = "1 NAME" Then
                ElseIf Left(refn, 6) = "1 GARD" Then
                    gard = Mid(refn, 8)
                ElseIf Left(refn, 5) = "1 ORT" Then
                    ' The 5-character tags plus a space need Mid(…, 7). "1 ORT Oslo" gives "Oslo".
                    txt = Mid(refn, 7)
                ElseIf Left(refn, 5) = "1 PIC" Then
                    arkivnamn = Mid(refn, 7)
                    bPic = True
                    bWeb = False
                    bNote = False
                ElseIf Left(refn, 5) = "1 WEB" Then
                    foto = Mid(refn, 7)
                    bWeb = True
                    bPic = False
                    bNote = False
                ElseIf Left(refn, 6) = "1 NOTE" Then
                    Noter = Mid(refn, 8)
                    bNote = True
                    bPic = False
                    bWeb = False
                ElseIf Left(refn, 6) = "2 CONC" Then
                    TillfTxt = Mid(refn, 8)
                    If bPic Then arkivnamn = arkivnamn & TillfTxt
                    If bWeb Then foto = foto & TillfTxt
                    If bNote Then Noter = Noter & TillfTxt
                ElseIf Left(refn, 6) = "2 CONT" Then
                    TillfTxt = vbCrLf & Mid(refn, 8)
                    If bPic Then arkivnamn = arkivnamn & TillfTxt
                    If bWeb Then foto = foto & TillfTxt
                    If bNote Then Noter = Noter & TillfTxt
                Else
                    ' Any other line, including an unknown tag, is appended whole after a line
                    ' break to the field being continued. It is dropped if no field is being
                    ' continued.
                    TillfTxt = vbCrLf & refn
                    If bPic Then arkivnamn = arkivnamn & TillfTxt
                    If bWeb Then foto = foto & TillfTxt
                    If bNote Then Noter = Noter & TillfTxt
                End If
            End If
        Next

        ' Farm and place are checked together. A timestamp is appended when one row already
        ' holds both values.
        If FinnsGardOchOrt(tabell, gard, txt, cn) Then
            gard = gard & " " & Now()
        End If

        ' A row is inserted only when both farm and place are present.
        If tabell <> "" And gard <> "" And txt <> "" Then
            SättIn_RefData_ID1_ID2(tabell, gard, txt, arkivnamn, foto, Noter, cn)
            ant_rfg += 1
        End If
    End Sub ' Import_Ged_GARD

    ''' <summary>
    ''' Counts the rows whose Gard and Ort both match. OleDb binds "?" placeholders by position, so
    ''' the two AddWithValue calls must stay in the order Gard, Ort. This function has no On Error
    ''' handling, so a failing query raises to its caller.
    ''' </summary>
    Private Function FinnsGardOchOrt(ByVal tabell As String, ByVal gard As String, ByVal ort As String, ByVal cn As OleDbConnection) As Boolean
        Using cmd As New OleDbCommand("SELECT COUNT(*) FROM [" & tabell & "] WHERE [Gard] = ? AND [Ort] = ?", cn)
            cmd.Parameters.AddWithValue("?", gard)
            cmd.Parameters.AddWithValue("?", ort)
            Return CInt(cmd.ExecuteScalar()) > 0
        End Using
    End Function ' FinnsGardOchOrt

End Module
