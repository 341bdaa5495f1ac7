Option Strict Off
Option Explicit On

Imports System.Data.OleDb

Partial Module modExportImport

    '
    '     FUNKTION:     Importerar braneroposter i antal rader 'rad()' i GEDCOM 5.5 format
    '
    '     PARAMETRAR:   antRad        - Antal rader i rad-variabeln
    '                   rad           - En array med texten för de rader som ska importeras
    '                   cn            - Öppen databasanslutning
    '
    '     RETURVÄRDE:   Inget
    '
    Private Sub Import_Ged_INDI(ByVal antRad As Integer, ByVal rad() As String, ByVal cn As OleDb.OleDbConnection)

        ' With On Error Resume Next, any statement that raises a runtime error is skipped and
        ' execution goes on with the next one. A failed insert, conversion or array access
        ' therefore loses only that step, and the rest of the record is still imported.
        On Error Resume Next

        Dim KlammerPos As Integer 'Position för / i namnraden eller , i ortsraden
        Dim radnr As Integer 'Räknare för antal rader - loop
        Dim radnr2 As Integer 'Räknare för underraderna till en faktarad - loop
        Dim Radnr_BildBLD As Integer 'Räknare för bilderna
        Dim Radnr_BildWEB As Integer 'Räknare för webbadresserna
        Dim Radnr_Notis As Integer 'Räknare som skickas vidare till Import_Ged_Notis
        Dim ant_maka As Integer 'Ordning för makorna
        Dim ant_fadd As Integer 'Ordning för faddrarna
        Dim pn As Long 'GED -> PersonNummer
        Dim fn As Long 'GED -> FamiljeNummer
        Dim npn As Long 'Nytt personnummer
        Dim NyFamiljesnummer As Long 'Nytt familjenummer
        Dim Part1 As String = ""
        Dim Part2 As String = ""
        Dim Title As String = ""
        Dim RadText As String = ""
        Dim Xetikett As String = ""
        Dim InfoText As String = ""
        Dim NoteAnm As String = ""
        Dim TextTabell As String = ""
        Dim BildNamn As String = ""
        Dim BildTitel As String = ""
        Dim Faktarad As Integer = 0 'Räknare för antalet CONT-rader till en xtabell
        Dim XtabellNivå As Integer = 0 'Vilket nr xtabellen har enligt faktaraden
        Dim FunnenEtikettNivå As Integer = 0 'Räknare när xtabellen söks
        Dim XtabellNamn As String = ""
        Dim XtabellText As String = ""
        Dim AvbrytStatus As Boolean

        ' Collects the person's values by index before they are saved in one call at the end. 0 is
        ' the person number, 1 sex, 2 IDNO, 3 given name and 4 surname. 5 to 10 are birth date,
        ' christening date, birth place after the comma, birth place before the comma, birth note
        ' and birth source. 11 to 17 are death date, burial date, death place after and before the
        ' comma, cause, death note and death source. Indexes that are never set stay Nothing.
        Dim PersonÄndraFält(17) As String 'Blankt set -> Sätter hit värden som skall sparas
        ' Index 0 is never filled. The CONT lines of a fact line are stored from index 1 upward
        ' before the array is handed to Import_Ged_Xtabell.
        Dim xrad(0) As String 'Innehållet i xtabellens rader

        ' The number comes from the record's header line, rad(0). Every later insert for this
        ' record uses pn, so renumbering must replace it before the loop starts.
        pn = GedPostNr(rad(0))

        'Ändra person-nummer?
        If Omnumrera Then
            ' ant_per counts persons already imported in this run. The first person gets the
            ' chosen start number, and every later person gets the next free number from the
            ' database.
            If ant_per = 0 Then
                npn = numStartP 'Startpersonr
            Else
                npn = modDatahant.NästaLedigaPersonNummer(cn, True) 'Nästa lediga
            End If

            ' NyttPnr maps file person numbers to new numbers, indexed by the file number. For
            ' example, file number 57 with an upper bound of 40 grows the array to 57, keeping the
            ' earlier mappings, before NyttPnr(57) is set.
            If UBound(NyttPnr) < pn Then
                ReDim Preserve NyttPnr(pn) 'Öka arrayen
            End If
            NyttPnr(pn) = npn 'Ge den nya "arkivnumret"
            pn = npn 'Ta den nya personnumret
        End If

        PersonÄndraFält(0) = pn.ToString 'Riktigt nya personnumret

        ' The loop starts at 1 because rad(0) is the header line. The branches that read level-2
        ' sub-lines move radnr forward themselves, so Next resumes at the first line they did not
        ' consume.
        For radnr = 1 To antRad - 1
            'Rad1=  "1 NAME Roland  //"
            'Rad2=  "2 GIVN Roland"
            'Rad3=  "2 SURN /"
            Part1 = Left$(rad(radnr), 5)
            ' Part1 holds five characters, used for three-letter tags such as "1 SEX" and "1 CHR".
            ' Part2 holds six characters, used for four-letter tags. Title is the text from
            ' position 7, trimmed.
            Part2 = Left$(rad(radnr), 6)
            Title = Trim$(Mid$(rad(radnr), 7))

            If Part1 = "1 SEX" Then
                ' Only "F" is translated, to "Q". Any other sex value is stored as it stands.
                If Title = "F" Then
                    Title = "Q"
                End If
                PersonÄndraFält(1) = Title

            ElseIf Part2 = "1 IDNO" Then
                PersonÄndraFält(2) = Title

            ElseIf Part2 = "1 NAME" Then
                Xetikett = Title
                ' For "Given /Surname/", the first slash is at position 7. That gives field 3 =
                ' "Given" and field 4 = "Surname/", and the trailing slash is then cut to leave
                ' "Surname". Without any slash, the whole text becomes the given name and the
                ' surname is left unset.
                KlammerPos = InStr(1, Xetikett, "/", CompareMethod.Text) '"1 NAME Förnamn /Efternamn/" Tar bort /-tecknen
                If KlammerPos > 0 Then
                    PersonÄndraFält(3) = Trim(Left(Xetikett, KlammerPos - 1))
                    PersonÄndraFält(4) = Trim(Mid(Xetikett, KlammerPos + 1))
                    If Right(PersonÄndraFält(4), 1) = "/" Then PersonÄndraFält(4) = Left(PersonÄndraFält(4), Len(PersonÄndraFält(4)) - 1)
                Else
                    PersonÄndraFält(3) = Trim(Xetikett)
                End If
                If Right(PersonÄndraFält(3), 1) = "/" Then PersonÄndraFält(3) = Left(PersonÄndraFält(3), Len(PersonÄndraFält(3)) - 1)

            ElseIf Part2 = "1 BIRT" Then
                ' Sub-lines are read only when at least one line follows. The while loop continues
                ' as long as lines start with level "2".
                If (radnr + 1) < antRad Then
                    radnr2 = radnr + 1
                    While Left$(rad(radnr2), 1) = "2"
                        Title = Trim$(Mid$(rad(radnr2), 7))
                        ' A "2 GODP" line ends the birth block without being consumed, so the
                        ' outer loop handles it as its own line.
                        If Left$(rad(radnr2), 6) = "2 GODP" Then Exit While
                        If Left$(rad(radnr2), 6) = "2 DATE" Then
                            PersonÄndraFält(5) = GedDatumImport(Title)
                        ElseIf Left$(rad(radnr2), 6) = "2 PLAC" Then
                            Xetikett = Title
                            ' The place is split at the first comma. "A, B" stores "A" in field 8
                            ' and "B" in field 7. Without a comma, the whole text goes to field 7.
                            KlammerPos = InStr(1, Xetikett, ",", CompareMethod.Text)
                            If KlammerPos > 0 Then
                                PersonÄndraFält(8) = Trim(Left(Xetikett, KlammerPos - 1))
                                PersonÄndraFält(7) = Trim(Mid(Xetikett, KlammerPos + 1))
                            Else
                                PersonÄndraFält(7) = Trim(Xetikett)
                            End If
                        ElseIf Left$(rad(radnr2), 6) = "2 SOUR" Then
                            ' A source pointer such as "@S12@" becomes ">S12" when Källa matches
                            ' the compared source name: the trailing @ is cut, then the leading @
                            ' is replaced by ">". For any other source, it becomes ">@S12@". Text
                            ' that is not wrapped in @ is kept unchanged.
                            If Källa = "Branero" Then
                                If Left$(Title, 1) = "@" And Right$(Title, 1) = "@" Then
                                    Title = Left(Title, Len(Title) - 1)
                                    Title = ">" & Mid$(Title, 2)
                                End If
                            Else 'Antingen MyHeritage eller okänd
                                If Left$(Title, 1) = "@" And Right$(Title, 1) = "@" Then
                                    Title = ">" & Title
                                End If
                            End If
                            PersonÄndraFält(10) = Title
                        ElseIf Left$(rad(radnr2), 6) = "2 NOTE" Or Left$(rad(radnr2), 6) = "2 COMM" Then
                            PersonÄndraFält(9) = Title
                        Else
                            ' Any other level-2 line under BIRT, for example CONT, is appended to
                            ' the birth note with a space. A later NOTE or COMM line overwrites
                            ' everything collected so far.
                            If PersonÄndraFält(9) = "" Then
                                PersonÄndraFält(9) = Title
                            Else
                                PersonÄndraFält(9) = PersonÄndraFält(9) & " " & Title 'Skall vara 2 CONT
                            End If
                        End If
                        ' On the last line of the record, radnr2 is set to antRad. The assignment
                        ' below then makes radnr antRad - 1 and the outer loop ends. Otherwise,
                        ' radnr2 - 1 is the last consumed line.
                        If radnr2 + 1 > antRad - 1 Then
                            radnr2 = antRad
                            Exit While
                        End If
                        radnr2 = radnr2 + 1
                    End While
                    radnr = radnr2 - 1
                End If

            ElseIf Part1 = "1 CHR" Then
                ' Only the DATE sub-line of a christening is kept. Other level-2 lines are
                ' consumed and dropped, and GODP stops the block as under BIRT.
                If (radnr + 1) < antRad Then
                    radnr2 = radnr + 1
                    While Left$(rad(radnr2), 1) = "2"
                        Title = Trim$(Mid$(rad(radnr2), 7))
                        If Left$(rad(radnr2), 6) = "2 GODP" Then Exit While
                        If Left$(rad(radnr2), 6) = "2 DATE" Then
                            PersonÄndraFält(6) = GedDatumImport(Title)
                        End If
                        If radnr2 + 1 > antRad - 1 Then
                            radnr2 = antRad
                            Exit While
                        End If
                        radnr2 = radnr2 + 1
                    End While
                    radnr = radnr2 - 1
                End If

                'DÖD-Flik
            ElseIf Part2 = "1 DEAT" Then
                ' Works like the BIRT block, but fills fields 11 and 13 to 17 and adds CAUS. It
                ' has no GODP stop, so every following level-2 line belongs to the death block.
                If (radnr + 1) < antRad Then
                    radnr2 = radnr + 1
                    While Left$(rad(radnr2), 1) = "2"
                        Title = Trim$(Mid$(rad(radnr2), 7))
                        If Left$(rad(radnr2), 6) = "2 DATE" Then
                            PersonÄndraFält(11) = GedDatumImport(Title)
                        ElseIf Left$(rad(radnr2), 6) = "2 PLAC" Then
                            Xetikett = Title
                            KlammerPos = InStr(1, Xetikett, ",", CompareMethod.Text)
                            If KlammerPos > 0 Then
                                PersonÄndraFält(14) = Trim(Left(Xetikett, KlammerPos - 1))
                                PersonÄndraFält(13) = Trim(Mid(Xetikett, KlammerPos + 1))
                            Else
                                PersonÄndraFält(13) = Trim(Xetikett)
                            End If
                        ElseIf Left$(rad(radnr2), 6) = "2 CAUS" Then
                            PersonÄndraFält(15) = Title
                        ElseIf Left$(rad(radnr2), 6) = "2 SOUR" Then
                            If Källa = "Branero" Then
                                If Left$(Title, 1) = "@" And Right$(Title, 1) = "@" Then
                                    Title = Left(Title, Len(Title) - 1)
                                    Title = ">" & Mid$(Title, 2)
                                End If
                            Else 'Antingen MyHeritage eller okänd
                                If Left$(Title, 1) = "@" And Right$(Title, 1) = "@" Then
                                    Title = ">" & Title
                                End If
                            End If

                            PersonÄndraFält(17) = Title
                        ElseIf Left$(rad(radnr2), 6) = "2 NOTE" Or Left$(rad(radnr2), 6) = "2 COMM" Then
                            PersonÄndraFält(16) = Title
                        Else
                            If PersonÄndraFält(16) = "" Then
                                PersonÄndraFält(16) = Title
                            Else
                                PersonÄndraFält(16) = PersonÄndraFält(16) & " " & Title 'Skall vara 2 CONT
                            End If
                        End If
                        If radnr2 + 1 > antRad - 1 Then
                            radnr2 = antRad
                            Exit While
                        End If
                        radnr2 = radnr2 + 1
                    End While
                    radnr = radnr2 - 1
                End If

            ElseIf Part2 = "1 BURI" Then
                ' Only the burial date is kept. All other sub-lines of BURI are skipped.
                If (radnr + 1) < antRad Then
                    radnr2 = radnr + 1
                    While Left$(rad(radnr2), 1) = "2"
                        Title = Trim$(Mid$(rad(radnr2), 7))

                        If Left$(rad(radnr2), 6) = "2 DATE" Then
                            PersonÄndraFält(12) = GedDatumImport(Title)
                        End If
                        If radnr2 + 1 > antRad - 1 Then
                            radnr2 = antRad
                            Exit While
                        End If
                        radnr2 = radnr2 + 1
                    End While
                    radnr = radnr2 - 1
                End If

            ElseIf Part2 = "1 FAMC" Then
                ' The parent family number is recorded only when pn_Anger is positive. It is not
                ' renumbered here, and no row is written for it.
                If pn_Anger > 0 Then
                    fn = GedPostNr(rad(radnr)) 'BraneRo FNR
                    fn_Anger_ForAldrar = fn
                End If

            ElseIf Part2 = "1 FAMS" Then
                fn = GedPostNr(rad(radnr)) 'BraneRo FNR
                If Omnumrera Then
                    ' NyttFnr maps file family numbers to new ones, and 0 means no number has been
                    ' assigned yet. For example, the first spouse with family 5 gets the next free
                    ' number, say 120, stored in NyttFnr(5). The second spouse with family 5 then
                    ' reuses 120, so both persons link to the same family.
                    If UBound(NyttFnr) < fn Then
                        ReDim Preserve NyttFnr(fn) 'Öka arrayen
                    End If
                    If NyttFnr(fn) = 0 Then
                        NyFamiljesnummer = modDatahant.NästaLedigaFamiljeNummer(cn, True)
                        NyttFnr(fn) = NyFamiljesnummer 'Nytt familjenummer
                        fn = NyFamiljesnummer 'FNR ändrat till det nya numret
                    Else 'Redan omnumrerad
                        fn = NyttFnr(fn)
                    End If
                End If

                ' ant_maka gives each FAMS line of this person its own order value: 1 for the
                ' first family, 2 for the second, and so on.
                ant_maka += 1

                Dim cmd As OleDbCommand = New OleDbCommand()

                Dim CmdBuffer_f As String = ""
                CmdBuffer_f = "INSERT INTO [" & tb(6) & "]("
                CmdBuffer_f = CmdBuffer_f & pf(0) & ",Ordning," & vf(0)
                CmdBuffer_f &= ") VALUES ("
                ' The values are numbers and are joined into the SQL text directly. The table and
                ' column names come from tb, pf and vf.
                CmdBuffer_f = CmdBuffer_f & pn & "," & ant_maka & "," & fn & ")"

                cmd = New OleDbCommand(CmdBuffer_f, cn)
                cmd.ExecuteNonQuery() 'Rader kopierade
                cmd.Dispose() 'STÄNG Databas-Objeket

            ElseIf Part2 = "1 ASSO" Or Part2 = "1 GODP" Then

                Dim gpNr As Long = 0
                Dim gpNo As String = ""

                radnr2 = radnr
                ' A godparent is read only when the next two lines are exactly "2 TYPE INDI" and
                ' "2 RELA Godparent". Otherwise gpNr and gpNo stay empty, nothing is inserted, and
                ' the ASSO or GODP line is consumed without effect.
                If radnr2 + 2 < antRad AndAlso rad(radnr2 + 1) = "2 TYPE INDI" AndAlso rad(radnr2 + 2) = "2 RELA Godparent" Then
                    'Rad 1 = "1 ASSO @I234@", Rad 2 = "2 TYPE INDI", Rad 3 = "2 RELA Godparent"
                    gpNo = Trim(Mid(rad(radnr2), 7))
                    ' "@I234@" loses "@I" and the final "@", leaving "234". The assignment to the
                    ' Long then relies on implicit conversion, which Option Strict Off allows.
                    If Left$(gpNo, 2) = "@I" Then gpNo = Mid(gpNo, 3)
                    If Right$(gpNo, 1) = "@" Then gpNo = Left(gpNo, Len(gpNo) - 1)
                    gpNr = gpNo

                    gpNo = ""
                    radnr2 = radnr2 + 3 'Loopa framåt i gedcom-indata-raden
                    ' The NOTE and CONT lines after the three-line pattern are joined with ", "
                    ' into gpNo. Other level-2 lines are consumed but ignored.
                    While radnr2 < antRad AndAlso Left$(rad(radnr2), 1) = "2"
                        Part2 = Left$(rad(radnr2), 6)
                        Title = Trim$(Mid$(rad(radnr2), 7))
                        If Part2 = "2 NOTE" Or Part2 = "2 CONT" Then
                            If gpNo <> "" Then gpNo = gpNo & ", "
                            gpNo = gpNo & Title
                        End If
                        radnr2 = radnr2 + 1
                    End While
                    radnr = radnr2 - 1
                End If

                If gpNr > 0 Or gpNo <> "" Then
                    ant_fadd = ant_fadd + 1
                    Dim CmdBuffer_f As String = ""
                    Dim CmdBuffer_e As String = "" 'Fältnamnen
                    Dim CmdBuffer_v As String = "" 'Värdena

                    Dim FTableTitles(0) As String
                    ' FTableTitles receives the column names of tb(14). The insert uses its first
                    ' four entries in order: person, order, godparent number and note text.
                    ModCreateDbase.FältnamnTabell(modAktuellPerson.DBName, tb(14), FTableTitles, cn)

                    CmdBuffer_f = "INSERT INTO [" & tb(14) & "]([" & FTableTitles(0) & "],[" & FTableTitles(1) & "]"

                    ' The number and text columns are added only when they have a value. The
                    ' column list and the value list are built side by side, so they stay the same
                    ' length.
                    If gpNr > 0 Then
                        CmdBuffer_e = CmdBuffer_e & ",[" & FTableTitles(2) & "]"
                        CmdBuffer_v = CmdBuffer_v & ",'" & gpNr & "'"
                    End If

                    If gpNo <> "" Then
                        CmdBuffer_e = CmdBuffer_e & ",[" & FTableTitles(3) & "]"
                        ' The note text goes through an OleDb positional "?" parameter. The number
                        ' is written as a quoted literal.
                        CmdBuffer_v = CmdBuffer_v & ",?"
                    End If

                    CmdBuffer_f = CmdBuffer_f & CmdBuffer_e & ")"

                    CmdBuffer_f = CmdBuffer_f & " VALUES(" & pn & "," & ant_fadd
                    CmdBuffer_f = CmdBuffer_f & CmdBuffer_v & ")"

                    Dim cmdf As OleDbCommand = New OleDbCommand(CmdBuffer_f, cn)
                    ' The parameter added here matches the single "?" placeholder, which exists
                    ' only when gpNo is not empty.
                    If gpNo <> "" Then cmdf.Parameters.AddWithValue("@Text", gpNo)
                    cmdf.ExecuteNonQuery()
                    cmdf.Dispose()
                    ant_fad = ant_fad + 1
                End If

                '=======================================================================================
                'Bygger texten för Notis - Läser alla CONC/CONT-rader och sparar texten
                '=======================================================================================
                '0 @I27@ INDI
                '1 OCCU Skräddare
                '1 NOTE En mycket skicklig hustru.
                '2 CON[C|T] Ord
                '1 NOTE MEMO: Text som sparas som memo

            ElseIf Part2 = "1 NOTE" Then
                ' Text starts at position 8, after "1 NOTE ". A "MEMO: " prefix sends the note to
                ' tb(11) with the prefix removed. Any other note goes to tb(4).
                NoteAnm = Mid$(rad(radnr), 8)
                If Left$(NoteAnm, 6) = "MEMO: " Then
                    TextTabell = tb(11)
                    NoteAnm = Mid(NoteAnm, 7)
                Else
                    TextTabell = tb(4)
                End If

                radnr2 = radnr + 1 'Är nästa rad en fortsättning av raden
                If (radnr2 < antRad) Then
                    If Left$(rad(radnr2), 5) = "2 CON" Then
                        While (radnr2 < antRad)
                            If Left$(rad(radnr2), 5) = "2 CON" Then
                                Part2 = Left$(rad(radnr2), 6) '2 CONC
                                RadText = Mid(rad(radnr2), 8)
                                ' CONC joins directly, while CONT starts a new line. For example,
                                ' "Abc" + CONC "def" + CONT "ghi" gives "Abcdef", a line break,
                                ' then "ghi". The loop stops at the first line that is not "2
                                ' CON".
                                If Part2 = "2 CONC" Then
                                    NoteAnm = NoteAnm & RadText
                                ElseIf Part2 = "2 CONT" Then 'Ny rad
                                    NoteAnm = NoteAnm & vbNewLine & RadText
                                End If
                                If radnr2 + 1 > antRad - 1 Then
                                    radnr2 = antRad
                                    Exit While
                                End If
                                radnr2 = radnr2 + 1
                            Else
                                Exit While
                            End If
                        End While
                        radnr = radnr2 - 1
                    End If
                End If

                ' The note is saved only after all continuation lines are joined. The text or memo
                ' counter is then incremented according to the target table.
                GedSättInText(TextTabell, pn, NoteAnm, cn)

                If TextTabell = tb(4) Then
                    ant_txt = ant_txt + 1
                Else
                    ant_mem = ant_mem + 1
                End If

                '============================================================
                'Hantera OBJW - webbadress
                '============================================================
            ElseIf Part2 = "1 OBJW" Then
                If radnr + 1 < antRad Then
                    radnr2 = radnr + 1 'D.v.s Radnr Efter Objw-raden

                    BildNamn = ""
                    BildTitel = ""
                    AvbrytStatus = False

                    While Left$(rad(radnr2), 1) = "2"
                        Part2 = Left$(rad(radnr2), 6)
                        RadText = Mid$(rad(radnr2), 8)

                        ' A web address is stored only when a "2 FORM webadr" line (any case) was
                        ' seen and a FILE or NAME line gave a value. A later FILE, NAME or title
                        ' line replaces an earlier one.
                        If Part2 = "2 FORM" And LCase(RadText) = "webadr" Then
                            'Denna rad skall vara en webadress
                            AvbrytStatus = True

                        ElseIf Part2 = "2 FILE" Or Part2 = "2 NAME" Then 'Här finns webbadressen
                            BildNamn = RadText

                        ElseIf Part2 = "2 NOTE" Or Part2 = "2 COMM" Or Part2 = "2 TITL" Then 'Här finns TITEL
                            BildTitel = RadText
                        End If

                        If radnr2 + 1 > antRad - 1 Then
                            radnr2 = antRad
                            Exit While
                        Else
                            radnr2 = radnr2 + 1
                        End If
                    End While 'Loopa framåt för denna "OBJW"

                    ' Radnr_BildWEB numbers this person's web addresses 1, 2, … in tb(16),
                    ' separately from the picture numbering.
                    If AvbrytStatus And BildNamn <> "" Then 'Riktig webbadress
                        Radnr_BildWEB = Radnr_BildWEB + 1
                        modBilder.SättInBildenIBildtabellen(pn, Radnr_BildWEB, tb(16), BildNamn, BildTitel, cn)

                        AvbrytStatus = False
                        BildNamn = ""
                        BildTitel = ""
                        ant_web = ant_web + 1
                    End If
                    radnr = radnr2 - 1
                End If

                '============================================================
                'Hantera OBJE - bild
                '============================================================
            ElseIf Part2 = "1 OBJE" Then
                '0 @I1753536@ INDI
                '1 OBJE
                '2 FILE Note-.jpg
                '2 FORM jpg
                If radnr + 1 < antRad Then
                    radnr2 = radnr + 1 'D.v.s Radnr Efter Obje-raden

                    BildNamn = ""
                    BildTitel = ""
                    AvbrytStatus = False

                    While Left$(rad(radnr2), 1) = "2"
                        Part2 = Left$(rad(radnr2), 6)
                        RadText = Mid$(rad(radnr2), 8)

                        ' The FORM line qualifies only with bitmap, jpg, gif or bmp. A FORM line
                        ' with another value falls to the else branch and is saved as extra text.
                        If Part2 = "2 FORM" And (LCase(RadText) = "bitmap" Or LCase(RadText) = "jpg" Or LCase(RadText) = "gif" Or LCase(RadText) = "bmp") Then
                            'Denna rad skall vara en bildfil
                            AvbrytStatus = True

                        ElseIf Part2 = "2 FILE" Or Part2 = "2 NAME" Then 'Här finns bildens namn
                            BildNamn = RadText

                        ElseIf Part2 = "2 NOTE" Or Part2 = "2 COMM" Or Part2 = "2 TITL" Then 'Här finns TITEL
                            BildTitel = RadText
                        Else 'Spara Extradata som notis
                            ' Each unrecognised level-2 line under OBJE is written to the log and
                            ' stored as a separate text note for the person.
                            LFText = LFText & vbNewLine & pn & " Extra Bilddata"
                            InfoText = "Bild-data :" & rad(radnr2)
                            GedSättInText(tb(4), pn, InfoText, cn)
                        End If

                        If radnr2 + 1 > antRad - 1 Then
                            radnr2 = antRad
                            Exit While
                        Else
                            radnr2 = radnr2 + 1
                        End If
                    End While 'Loopa framåt för denna bild obje

                    ' For example, "2 FILE photo.jpg" plus "2 FORM jpg" gives the person's next
                    ' picture number in tb(9). A file without an accepted FORM line is not stored
                    ' as a picture.
                    If AvbrytStatus And BildNamn <> "" Then 'Riktig bildfil med ett namn
                        Radnr_BildBLD += 1
                        modBilder.SättInBildenIBildtabellen(pn, Radnr_BildBLD, tb(9), BildNamn, BildTitel, cn)
                        AvbrytStatus = False
                        BildNamn = ""
                        BildTitel = ""
                        ant_bld = ant_bld + 1
                    End If
                    radnr = radnr2 - 1
                End If

                '============================================================
                'Faktarader till XTabellerna, t.ex. "1 EVEN 3:Text"
                '============================================================
            ElseIf Left$(Title, 1) > "0" And Left$(Title, 1) <= "9" And Mid$(Title, 2, 1) = ":" And
                    (Part2 = "1 EVEN" Or Part2 = "1 ITEM" Or Part2 = "1 MISC" Or Part2 = "1 RESI" Or
                    Part2 = "1 OCCU" Or Part2 = "1 MILI" Or Part2 = "1 FACT" Or Part2 = "1 EMIG" Or
                    Part2 = "1 IMMI" Or Part2 = "1 RELI" Or Part2 = "1 ADDR" Or Part2 = "1 PHON") Then

                ' This branch is taken only when the title starts with a digit 1 to 9 followed by
                ' ":", for example "3:Text". Tags in the list without that prefix fall through to
                ' the next branch, which passes them to Import_Ged_Notis.
                XtabellNivå = CInt(Left$(Title, 1))
                XtabellText = Mid$(Title, 3)
                XtabellNamn = ""
                ' The exact title is tried first against tbX at its own digit. Otherwise all nine
                ' slots are compared with their own number and the text. For example, "3:Yrke"
                ' with tbX(5) = "5:Yrke" selects "5:Yrke", and with several matches the last one
                ' wins.
                If ModCreateDbase.tbX(XtabellNivå) = Title Then
                    XtabellNamn = Title
                Else
                    For FunnenEtikettNivå = 1 To 9
                        If ModCreateDbase.tbX(FunnenEtikettNivå) = FunnenEtikettNivå & ":" & XtabellText Then
                            XtabellNamn = ModCreateDbase.tbX(FunnenEtikettNivå)
                        End If
                    Next
                End If

                Faktarad = 0
                ' xrad is reset for each fact line, so rows from an earlier fact are not carried
                ' over.
                ReDim xrad(0)
                If XtabellNamn <> "" Then
                    If radnr + 1 < antRad Then
                        radnr2 = radnr + 1
                        While Left$(rad(radnr2), 1) = "2"
                            Part2 = Left$(rad(radnr2), 6)
                            RadText = Mid$(rad(radnr2), 8)
                            ' Only CONT lines become rows, numbered from 1. Other level-2 lines
                            ' are consumed without effect.
                            If Part2 = "2 CONT" Then
                                Faktarad = Faktarad + 1
                                If UBound(xrad) < Faktarad Then
                                    ReDim Preserve xrad(Faktarad)
                                End If
                                xrad(Faktarad) = RadText
                            End If
                            If radnr2 + 1 > antRad - 1 Then
                                radnr2 = antRad
                                Exit While
                            End If
                            radnr2 = radnr2 + 1
                        End While
                        ' The table is filled only when at least one line follows the fact line. A
                        ' fact on the record's last line is not passed on and is not counted.
                        Import_Ged_Xtabell(XtabellNamn, pn, xrad, cn)
                        ant_xtb = ant_xtb + 1
                        radnr = radnr2 - 1
                    End If
                Else
                    ' When no table matches, the missing table is written to the log and stored as
                    ' a text note instead.
                    InfoText = "XTabell saknas: " & Title
                    LFText = LFText & vbNewLine & "Person " & pn & " " & InfoText
                    GedSättInText(tb(4), pn, InfoText, cn)
                End If

            ElseIf Part2 = "1 OCCU" Or Part2 = "1 EDUC" Or Part2 = "1 TITL" Or Part2 = "1 CONF" Or Part1 = "1 DIV" Or
                    Part1 = "1 ADR" Or Part2 = "1 ADDR" Or Part2 = "1 IMMI" Or Part2 = "1 EMIG" Or Part2 = "1 SOUR" Or
                    Part2 = "1 MEDI" Or Part2 = "1 EVEN" Or Part2 = "1 ITEM" Or Part2 = "1 MISC" Then

                'Dessa ska in som notiser
                Import_Ged_Notis(pn, Part2, Title, Radnr_Notis, cn)

            Else
                ' Any line whose tag is handled by no branch above is stored unchanged as a text
                ' note and also written to the log.
                GedSättInText(tb(4), pn, rad(radnr), cn)
                LFText = LFText & vbNewLine & "Person " & pn & " Extra Data: " & rad(radnr)
            End If
        Next radnr

        'Spara personuppgifterna
        GedSattInPersonUppgifter(pn, PersonÄndraFält, cn)

        ' The count is raised only after the person row is saved. The renumbering at the top of
        ' the next call depends on it.
        ant_per = ant_per + 1

        ' The progress text is updated on each of the two import forms that is open.
        If modFilhant.IsFormOpen(Import) Then
            Import.lblAktion.Text = "Person " & ant_per & "  (Personnr: " & pn & ")"
        End If

        If modFilhant.IsFormOpen(FrAnnan) Then
            FrAnnan.lblAktion.Text = "Person " & ant_per & "  (Personnr: " & pn & ")"
        End If

        ' DoEvents lets the forms repaint the label during a long import.
        System.Windows.Forms.Application.DoEvents()

        ' The first imported person's number, after any renumbering, is kept in FörstaPerson.
        If ant_per = 1 Then
            FörstaPerson = pn
        End If
    End Sub

End Module
