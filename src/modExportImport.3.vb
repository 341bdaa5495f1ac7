' Writes genealogy-export records as level-numbered lines through ExportGedTxtFil: a person's
' notes, free-text annotations, web links, pictures and extra-table rows, plus family records with
' marriage data, spouses and children. Each routine builds a SELECT from a table name in tb or
' tbX, a key column from pf, vf or FältnamnTabell, and the numeric person or family number. It
' reads the rows on the caller's open connection and adds to a module-level counter such as
' ant_not, ant_web or ant_fam. Export_Ged_Familjer_Loop picks which families to emit, and
' Export_Ged_Familjer relies on GedFöräldrar to assign HUSB and WIFE. Every routine runs under On
' Error Resume Next, so a failing statement is skipped and execution continues.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports System.Data.OleDb
Imports System.Windows.Forms.Application

Partial Module modExportImport

#Region "Export till GED-format"

    ''' <summary>
    ''' Emits one level-1 line per non-empty note of person pn in tb(3). The tag comes from the
    ''' lower-cased text before the first colon, and the whole note, prefix included, is the value.
    ''' For example "Yrke: smed" gives tag OCCU with value "Yrke: smed", while a note without a
    ''' colon, or with an unknown prefix, gets EVEN.
    ''' </summary>
    Private Sub Export_Ged_Notis(pn As Long, cn As OleDbConnection)
        On Error Resume Next
        Dim m, i, w As Integer
        Dim txt, Tag As String
        Dim gdbtxt As String = ""
        ' The rows are buffered here and the reader is closed before any line is written; w counts
        ' the rows and is the number of valid entries.
        Dim datatxt() As String = {""}
        Dim cmd As OleDbCommand
        Dim rdr As OleDbDataReader
        Dim sql As String

        'Notiser
        If tb(3) <> "" Then
            sql = "SELECT * FROM [" & tb(3) & "] WHERE [" & pf(0) & "] = " & pn
            cmd = New OleDbCommand(sql, cn)
            rdr = cmd.ExecuteReader
            While rdr.Read
                If UBound(datatxt) < w Then ReDim Preserve datatxt(w)
                ' The third column of the notes table is taken as the note text.
                datatxt(w) = rdr.GetValue(2).ToString
                w = w + 1
            End While
            rdr.Close()
            If w > 0 Then
                For m = 0 To w - 1
                    txt = Trim(datatxt(m))
                    If txt <> "" Then
                        ' The match ignores case. A colon in the first position gives an empty
                        ' prefix, which falls to EVEN.
                        i = VB.InStr(1, txt, ":", CompareMethod.Text)
                        If i > 0 Then
                            gdbtxt = LCase(Left(txt, i - 1))
                        Else
                            gdbtxt = ""
                        End If
                        Select Case gdbtxt
                            Case "yrke", "profession"
                                Tag = "OCCU"
                            Case "utbildning", "skola"
                                Tag = "EDUC"
                            Case "titel"
                                Tag = "TITL"
                            Case "konfirmation"
                                Tag = "CONF"
                            Case "skilsmässa"
                                Tag = "DIV"
                            Case "adress"
                                Tag = "ADDR"
                            Case "levde", "bostad"
                                Tag = "LVG"
                            Case "telefon", "tel", "tfn"
                                Tag = "PHON"
                            Case "inflyttad", "immigrerad"
                                Tag = "IMMI"
                            Case "utflyttad", "emigrerad"
                                Tag = "EMIG"
                            Case "källa"
                                Tag = "SOUR"
                            Case Else
                                Tag = "EVEN"
                        End Select
                        ExportGedTxtFil("1 " & Tag, txt)
                        ant_not += 1
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads only the first row for key pn in tabell and takes its second column as the text.
    ''' Family memos (tb(11)) get a "MEMO: " prefix and count in ant_mem, and any other table counts
    ''' in ant_txt. The text is written as a NOTE, split over several lines if needed. An empty
    ''' table name or empty text writes nothing.
    ''' </summary>
    Private Sub Export_Ged_Anteckningar(pn As Long, tabell As String, cn As OleDbConnection)
        On Error Resume Next
        Dim txt As String = ""
        Dim rdr As OleDbDataReader
        Dim sql As String

        If tabell = "" Then Exit Sub
        Dim cmd As OleDbCommand
        ' Local array that FältnamnTabell fills with tabell's field names; pf(0) then serves as
        ' the key column in the query.
        Dim pf() As String = {""}

        FältnamnTabell(DBName, tabell, pf, cn)

        sql = "SELECT * FROM [" & tabell & "] WHERE [" & pf(0) & "] = " & pn
        cmd = New OleDbCommand(sql, cn)
        rdr = cmd.ExecuteReader
        If rdr.Read Then txt = rdr.GetValue(1).ToString & ""

        rdr.Close()

        If txt <> "" Then
            If tabell = tb(11) Then
                txt = "MEMO: " & txt
                ant_mem += 1
            Else
                ant_txt += 1
            End If
            Export_Ged_DelaUppText(txt, "NOTE")
        End If
    End Sub

    ''' <summary>
    ''' Splits txt at CRLF into lines and each line into pieces of at most 100 characters. The very
    ''' first piece gets "1 Tag1", the first piece of each later line gets "2 CONT" and further
    ''' pieces of the same line get "2 CONC". Example: a 250-character line, CRLF, then "B" gives 1
    ''' NOTE (100), 2 CONC (100), 2 CONC (50), 2 CONT "B". A trailing CRLF adds no extra line.
    ''' </summary>
    Private Sub Export_Ged_DelaUppText(txt As String, Tag1 As String)
        On Error Resume Next
        Dim i, t, count As Integer
        Dim str, txtpart, txtstr As String

        Do
            ' t restarts for every source line, while count keeps running, so only the first piece
            ' of the whole text becomes level 1.
            t = 0
            i = InStr(1, txt, vbCrLf, CompareMethod.Text)
            If i > 0 Then
                txtpart = Left(txt, i - 1)
                txt = Mid(txt, i + 2)
            Else
                txtpart = txt
                txt = ""
            End If
            Do
                If Len(txtpart) > 100 Then
                    txtstr = Left(txtpart, 100)
                    txtpart = Mid(txtpart, 101)
                Else
                    txtstr = txtpart
                    txtpart = ""
                End If
                count += 1
                t += 1
                If count = 1 Then
                    str = "1 " & Tag1
                ElseIf t = 1 Then
                    str = "2 CONT"
                Else
                    str = "2 CONC"
                End If
                ExportGedTxtFil(str, txtstr)
            Loop Until txtpart = ""
        Loop Until txt = ""
    End Sub

    ''' <summary>
    ''' For each row of tb(16) belonging to pn, writes a 1 OBJW block. Column 2 (the address)
    ''' becomes FORM webadr plus FILE, and column 3 becomes NOTE. Each row counts in ant_web even
    ''' when both columns are empty, leaving a bare OBJW line.
    ''' </summary>
    Private Sub Export_Ged_PersWeb(pn As Long, cn As OleDbConnection)
        On Error Resume Next
        Dim str As String
        Dim urltxt, notistxt As String
        Dim cmd As OleDbCommand
        Dim rdr As OleDbDataReader
        Dim tab As String = tb(16)
        Dim pf() As String = {""}

        FältnamnTabell(DBName, tab, pf, cn)

        str = "SELECT * FROM [" & tab & "] WHERE [" & pf(0) & "] = " & pn
        cmd = New OleDbCommand(str, cn)
        urltxt = ""
        rdr = cmd.ExecuteReader
        While rdr.Read
            urltxt = ""
            notistxt = ""
            ExportGedTxtFil("1 OBJW", "")
            urltxt = Trim(rdr.GetValue(2).ToString)
            If urltxt <> "" Then
                str = UCase(Right(urltxt, 3))
                ExportGedTxtFil("2 FORM", "webadr")
                ExportGedTxtFil("2 FILE", urltxt)
            End If
            notistxt = Trim(rdr.GetValue(3).ToString)
            If notistxt <> "" Then
                ExportGedTxtFil("2 NOTE", notistxt)
            End If
            ant_web += 1
        End While
        rdr.Close()
    End Sub

    ''' <summary>
    ''' Same pattern as the web export, for pictures in tb(9): each row writes 1 OBJE, with FORM
    ''' bitmap and FILE from column 2 and NOTE from column 3, and counts in ant_bld.
    ''' </summary>
    Private Sub Export_Ged_Bild(pn As Long, cn As OleDbConnection)
        On Error Resume Next
        Dim str As String
        Dim bldtxt, notistxt As String
        Dim cmd As OleDbCommand
        Dim rdr As OleDbDataReader
        Dim tab As String = tb(9)
        Dim pf() As String = {""}

        FältnamnTabell(DBName, tab, pf, cn)

        str = "SELECT * FROM [" & tab & "] WHERE [" & pf(0) & "] = " & pn
        cmd = New OleDbCommand(str, cn)
        bldtxt = ""
        rdr = cmd.ExecuteReader
        While rdr.Read
            bldtxt = ""
            notistxt = ""
            ExportGedTxtFil("1 OBJE", "")
            bldtxt = Trim(rdr.GetValue(2).ToString)
            If bldtxt <> "" Then
                str = UCase(Right(bldtxt, 3))
                ExportGedTxtFil("2 FORM", "bitmap")
                ExportGedTxtFil("2 FILE", bldtxt)
            End If
            notistxt = Trim(rdr.GetValue(3).ToString)
            If notistxt <> "" Then
                ExportGedTxtFil("2 NOTE", notistxt)
            End If
            ant_bld += 1
        End While
        rdr.Close()
    End Sub

    ''' <summary>
    ''' Goes through the extra tables tbX(1) to tbX(9) and skips empty names. The tag is picked from
    ''' substrings of the table name, tested in order, so the last match wins. For example a table
    ''' named "Soldat yrke" first gives MILI and ends as OCCU, and a name matching nothing stays
    ''' EVEN.
    ''' </summary>
    Private Sub Export_Ged_XTab(pn As Long, cn As OleDbConnection)
        On Error Resume Next
        Dim cmd As New OleDbCommand
        Dim rdr As OleDbDataReader
        Dim sql, txt, GedTag, FldNamn, fname() As String
        Dim i, t, ant As Integer
        ReDim fname(0)
        For i = 1 To 9
            txt = tbX(i)
            If txt <> "" Then
                GedTag = "EVEN"
                If InStr(1, txt, "hemman", CompareMethod.Text) > 0 Then GedTag = "RESI"
                If InStr(1, txt, "soldat", CompareMethod.Text) > 0 Then GedTag = "MILI"
                If InStr(1, txt, "bruk", CompareMethod.Text) > 0 Then GedTag = "FACT"
                If InStr(1, txt, "yrke", CompareMethod.Text) > 0 Then GedTag = "OCCU"
                If InStr(1, txt, "adress", CompareMethod.Text) > 0 Then GedTag = "ADDR"
                If InStr(1, txt, "telefon", CompareMethod.Text) > 0 Then GedTag = "PHON"
                If InStr(1, txt, "präst", CompareMethod.Text) > 0 Then GedTag = "RELI"
                If InStr(1, txt, "emigration", CompareMethod.Text) > 0 Or InStr(1, txt, "utflytt", CompareMethod.Text) > 0 Then GedTag = "EMIG"
                If InStr(1, txt, "immigration", CompareMethod.Text) > 0 Or InStr(1, txt, "inflytt", CompareMethod.Text) > 0 Then GedTag = "IMMI"
                ' FältnamnTabell returns the field count and fills fname with the field names;
                ' fname(0) is used as the person key.
                ant = FältnamnTabell(DBName, txt, fname, cn)

                sql = "SELECT * FROM [" & txt & "] WHERE [" & fname(0) & "] = " & pn
                cmd = New OleDbCommand(sql, cn)
                rdr = cmd.ExecuteReader
                While rdr.Read
                    ' Each row writes the table name as the event value, then one "2 CONT Name:
                    ' value" line for each non-empty field from index 1 up. The key field 0 is
                    ' left out.
                    ExportGedTxtFil("1 " & GedTag, txt)
                    For t = 1 To ant - 1
                        FldNamn = ""
                        FldNamn = Trim(rdr.GetValue(t).ToString)
                        If FldNamn <> "" Then ExportGedTxtFil("2 CONT", fname(t) & ": " & FldNamn)
                    Next
                    ant_xtb += 1
                End While
                rdr.Close()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Chooses the families to export by typ. Type 1 uses every distinct family number in tb(6), in
    ''' ascending order. Types 3 and 5 use f_nr from index 1 up. Type 4 walks genFam, whose cells
    ''' hold comma-separated family numbers. Any other typ emits nothing. In types 3, 4 and 5,
    ''' famexp is grown to the largest number seen and marks exported families, so each family is
    ''' written at most once per call.
    ''' </summary>
    Private Sub Export_Ged_Familjer_Loop(typ As Integer, cn As OleDbConnection)
        On Error Resume Next
        Dim cmd As OleDbCommand
        Dim rdr As OleDbDataReader
        Dim tab As String = tb(6)
        Dim sql, gen As String
        Dim fn As Long
        Dim i, t, c As Integer
        Dim famexp() As Boolean = {False}
        Dim FPos As String = ""

        If typ = 1 Then
            sql = "SELECT DISTINCT [" & vf(0) & "] FROM [" & tab & "] ORDER BY [" & vf(0) & "]"
            cmd = New OleDbCommand(sql, cn)
            rdr = cmd.ExecuteReader
            While rdr.Read
                ' Null keys read as an empty string and are skipped.
                If rdr.GetValue(0).ToString <> "" Then
                    fn = rdr.GetValue(0)
                    Export_Ged_Familjer(fn, typ, cn)
                End If
            End While
            rdr.Close()

        ElseIf typ = 3 Or typ = 5 Then
            For i = 1 To UBound(f_nr)
                fn = f_nr(i)
                If fn > 0 Then
                    If UBound(famexp) < fn Then ReDim Preserve famexp(fn)
                    If famexp(fn) = False Then Export_Ged_Familjer(fn, typ, cn)
                    famexp(fn) = True
                End If
            Next

        ElseIf typ = 4 Then
            For i = 0 To UBound(genFam)
                ' The last two rows of genFam (i from UBound-1 up) are flagged "sista". For
                ' example, with UBound 5, rows 4 and 5 get the flag, and their families are then
                ' written without children.
                If i >= UBound(genFam) - 1 Then FPos = "sista" Else FPos = ""
                For c = 0 To UBound(genFam, 2)
                    gen = genFam(i, c)
                    Do
                        ' Peels off one number at a time. For example "12,7" gives fn 12 and then
                        ' 7, and the loop ends once gen is empty. With Option Strict Off, the
                        ' substring is converted to Long implicitly.
                        t = InStr(1, gen, ",", CompareMethod.Text)
                        If t > 0 Then
                            fn = Left(gen, t - 1)
                            gen = Mid(gen, t + 1)
                        Else
                            fn = gen
                            gen = ""
                        End If
                        If fn > 0 Then
                            If UBound(famexp) < fn Then ReDim Preserve famexp(fn)
                            If famexp(fn) = False Then Export_Ged_Familjer(fn, typ, cn, FPos)
                            famexp(fn) = True
                        End If
                    Loop Until gen = "" Or t = 0
                Next
            Next
        End If
    End Sub

    ''' <summary>
    ''' Writes a FAM record for family fn. If tb(2) has a row for fn, it adds MARR (always written
    ''' when the row exists) with DATE, PLAC, NOTE and SOUR from columns 1 to 4. When antalVigFält
    ''' is 7, it also adds MARB and DIV from columns 5 and 6. The family's annotations, HUSB and
    ''' WIFE, and the children follow. Children are left out when typ is 4 and Första_Sista is
    ''' "sista". Finally the routine counts the family and updates the status label of whichever
    ''' export form is open.
    ''' </summary>
    Private Sub Export_Ged_Familjer(fn As Long, typ As Integer, cn As OleDbConnection, Optional Första_Sista As String = "")
        On Error Resume Next
        Dim str, maker, plats, notis, källa, mdat, div As String
        Dim mpn, fpn, cpn As Long
        Dim cmd As OleDbCommand
        Dim rdr As OleDbDataReader

        ExportGedTxtFil("0 @F" & fn & "@ FAM", "")
        str = "SELECT * FROM [" & tb(2) & "] WHERE [" & vf(0) & "] = " & fn
        cmd = New OleDbCommand(str, cn)
        rdr = cmd.ExecuteReader()
        If rdr.Read Then
            maker = ""
            plats = ""
            notis = ""
            källa = ""
            mdat = ""
            div = ""
            ExportGedTxtFil("1 MARR", "")
            maker = Trim(rdr.GetValue(1).ToString)
            plats = Trim(rdr.GetValue(2).ToString)
            notis = Trim(rdr.GetValue(3).ToString)
            källa = Trim(rdr.GetValue(4).ToString)
            If maker <> "" Then ExportGedTxtFil("2 DATE", GedDatumExport(maker))
            If plats <> "" Then ExportGedTxtFil("2 PLAC", plats)
            If notis <> "" Then ExportGedTxtFil("2 NOTE", notis)
            If källa <> "" Then ExportGedTxtFil("2 SOUR", källa)
            If antalVigFält = 7 Then
                mdat = Trim(rdr.GetValue(5).ToString)
                div = Trim(rdr.GetValue(6).ToString)
                If mdat <> "" Then ExportGedTxtFil("2 MARB", mdat)
                If div <> "" Then ExportGedTxtFil("2 DIV", GedDatumExport(div))
            End If
        End If
        rdr.Close()
        ' Family annotations are looked up in tb(5) by the family number rather than a person
        ' number.
        Export_Ged_Anteckningar(fn, tb(5), cn)

        'Föräldrar
        GedFöräldrar(fn, fpn, mpn, cn)

        ' fpn and mpn start at 0, so a family with no members found gets no HUSB or WIFE line.
        If fpn > 0 Then ExportGedTxtFil("1 HUSB @I" & fpn & "@", "")
        If mpn > 0 Then ExportGedTxtFil("1 WIFE @I" & mpn & "@", "")

        'Ej ordning-Första-sista
        If typ = 4 And Första_Sista = "sista" Then
        Else
            'Barn
            str = "SELECT * FROM [" & tb(7) & "] WHERE [" & vf(0) & "] = " & fn
            cmd = New OleDbCommand(str, cn)
            rdr = cmd.ExecuteReader
            While rdr.Read
                cpn = 0
                ' cpn is reset first; the child's person number is read from column 2 and
                ' converted from its string form, and zero is skipped.
                cpn = rdr.GetValue(2).ToString
                If cpn <> 0 Then ExportGedTxtFil("1 CHIL @I" & cpn & "@", "")
            End While
            rdr.Close()
        End If
        ant_fam += 1
        If IsFormOpen(Export) Then
            Export.lblAktion.Text = "Familj " & ant_fam & "  (Famnr: " & fn & ")"
        ElseIf IsFormOpen(FrAnnan) Then
            FrAnnan.lblAktion.Text = "Familj " & ant_fam & "  (Famnr: " & fn & ")"
        End If
        ' Lets the form repaint the label during a long export.
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Looks up the family's member rows in tb(6). The first row's column 0 goes to m_part1, and
    ''' each later row overwrites m_part2, so with more than two rows the last one wins. The two are
    ''' then ordered by the type PersUppg returns. An "M" paired with a "Q" makes the M far. Two of
    ''' the same type make the lower number far: for example 15 "Q" with 8 "Q" gives far 8 and mor
    ''' 15. If the second type is neither "M" nor "Q", a first member of type "M" becomes far and
    ''' any other first member becomes mor.
    ''' </summary>
    Private Sub GedFöräldrar(fn As Long, ByRef far As Long, ByRef mor As Long, cn As OleDbConnection)
        On Error Resume Next
        'Hittar fars och mors personnummer ur Familjtabell
        If fn <= 0 Then Exit Sub

        Dim sql As String
        Dim cmd As New OleDbCommand
        Dim rdr As OleDbDataReader
        sql = "SELECT * FROM [" & tb(6) & "] WHERE [" & vf(0) & "] = " & fn
        cmd = New OleDbCommand(sql, cn)

        Dim m_part1, m_part2 As Long
        Dim c As Integer = 0
        Dim pers_typ1, pers_typ2 As String

        m_part1 = 0
        m_part2 = 0

        sql = "SELECT * FROM [" & tb(6) & "] WHERE [" & vf(0) & "] = " & fn
        cmd = New OleDbCommand(sql, cn)
        rdr = cmd.ExecuteReader()

        While rdr.Read
            If rdr.GetValue(0) IsNot Nothing Then
                If c = 0 Then
                    ' Column 0 holds the member's person number, converted to Long from its string
                    ' form.
                    m_part1 = rdr.GetValue(0).ToString
                Else
                    m_part2 = rdr.GetValue(0).ToString
                End If
                c += 1
            End If
        End While
        rdr.Close()

        'Om båda far och mor M eller Q klassas den med lägst pn som far
        pers_typ1 = PersUppg(m_part1, 1, cn)
        pers_typ2 = PersUppg(m_part2, 1, cn)

        If pers_typ1 = "M" And pers_typ2 = "Q" Then
            far = m_part1
            mor = m_part2
        ElseIf pers_typ1 = "Q" And pers_typ2 = "M" Then
            far = m_part2
            mor = m_part1
        ElseIf pers_typ1 = "M" And pers_typ2 = "M" Then
            If m_part1 < m_part2 Then
                far = m_part1
                mor = m_part2
            Else
                far = m_part2
                mor = m_part1
            End If
        ElseIf pers_typ1 = "Q" And pers_typ2 = "Q" Then
            If m_part1 < m_part2 Then
                far = m_part1
                mor = m_part2
            Else
                far = m_part2
                mor = m_part1
            End If
        ElseIf pers_typ1 = "M" Then
            far = m_part1
            mor = m_part2
        Else
            far = m_part2
            mor = m_part1
        End If
    End Sub
#End Region

End Module
