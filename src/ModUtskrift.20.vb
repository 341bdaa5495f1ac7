' Formats stored date strings into several written layouts, and searches a genealogy database for
' two kinds of relationship. DatumFormat splits a date into year, month and day, takes month names
' from the shared mån and mon arrays (which Datum_Månader fills on first use), and puts any
' qualifier word in front of the result. The relation searches read their settings from the
' Relation form and open an OleDb connection. They walk a person's ancestors (AnPers) or family
' tables (StamPers) to find someone married into the family by name, or a first common person
' shared by two persons. Results are kept in module state (Sok_pn1, Sok_pn2, sokRelBool,
' FullTavla, genNr, relPn) before an HTML page or chart is started.
Imports System.Data.OleDb

Partial Module ModUtskrift


    ''' <summary>
    ''' The typ argument picks the layout: 0 gives year-month[-day], 1–4 use Swedish month names (2
    ''' adds "den", 3 puts the year first), 5 gives day/month year, 8 uses an upper-case
    ''' three-letter English month with ABT/BEF/AFT, 9–10 give English "Month day, year", and 11–12
    ''' give dash layouts. Typ 6 keeps only the year, and 7 writes the year in Roman numerals.
    ''' Example: "1930-02-13" gives "13 FEB 1930" with typ 8 and "13 februari 1930" with typ 1.
    ''' </summary>
    Public Function DatumFormat(ByVal datum As String, ByVal typ As Integer) As String
        ' Funktion som konverterar ett datum i strängformat till formatet ÅÅÅÅ-MM-dd eller annat format enligt typ
        ' typ = 8 ger format dd MMM år (13 FEB 1930); med versaler på 3 första tecken i månad, med ABT, BEF, AFT

        On Error Resume Next

        Dim datum2 As String, datum_år As String, datum_mån As String, datum_dag As String, klocka As String
        Dim pos As Integer, dagNr As Integer, typ2 As Boolean

        datum2 = ""
        klocka = ""
        datum_dag = ""
        datum_mån = ""
        datum_år = ""

        ' Trimming first means a string of only spaces is also returned as empty.
        datum = Trim$(datum)

        If datum = "" Then
            Return datum
        End If

        datum_år = ""
        datum_mån = ""
        datum_dag = ""

        ' Index 1 marks whether each name table has been filled, so each table is filled at most
        ' once.
        If mån(1) = "" Then Call Datum_Månader(False)
        If mon(1) = "" Then Call Datum_Månader(True)

        ' The qualifiers are tried in the order cirka, omkr, före, efter, and only the first one
        ' found is used. Everything from that word onward moves to klocka and the date keeps the
        ' text before it. Example: "1930 omkring" gives klocka "omkring" and date "1930 ", which
        ' typ 1 outputs as "omkring 1930" and typ 8 as "ABT 1930".
        If InStr(1, datum, "cirka", CompareMethod.Text) Or InStr(1, datum, "omkr", CompareMethod.Text) Or InStr(1, datum, "före", CompareMethod.Text) Or InStr(1, datum, "efter", CompareMethod.Text) Then
            pos = InStr(1, datum, "cirka", CompareMethod.Text)
            If pos > 0 Then
                klocka = Mid$(datum, pos)
                datum = Left$(datum, pos - 1)

                If typ = 8 Then klocka = "ABT"
            Else
                pos = InStr(1, datum, "omkr", CompareMethod.Text)
                If pos > 0 Then
                    klocka = Mid$(datum, pos)
                    datum = Left$(datum, pos - 1)

                    If typ = 8 Then klocka = "ABT"
                Else
                    pos = InStr(1, datum, "före", CompareMethod.Text)
                    If pos > 0 Then
                        klocka = Mid$(datum, pos)
                        datum = Left$(datum, pos - 1)

                        If typ = 8 Then klocka = "BEF"
                    Else
                        pos = InStr(1, datum, "efter", CompareMethod.Text)
                        If pos > 0 Then
                            klocka = Mid$(datum, pos)
                            datum = Left$(datum, pos - 1)

                            If typ = 8 Then klocka = "AFT"
                        End If
                    End If
                End If
            End If
        End If

        ' A value containing "/" skips all splitting. It is returned as it stands (plus any
        ' qualifier), except with typ 7, which converts both sides of the slash to Roman numerals.
        typ2 = (InStr(datum, "/") > 0)

        If Not typ2 Then
            datum2 = datum

            pos = InStr(datum2, "-")
            If pos = 0 Then
                pos = InStr(datum2, " ")
            End If

            ' With no "-" and no space, the value is read as compact YYYYMMDD, for example
            ' "19300213".
            If pos = 0 Then
                datum_år = Left$(datum2, 4)
                datum_mån = Mid$(datum2, 5, 2)
                datum_dag = Mid$(datum2, 7, 2)
            ElseIf pos > 0 Then
                ' Only the year is split off at the first "-" or space. The rest is split on "-"
                ' alone, so with a space separator, anything after the year lands in the month.
                datum_år = Left$(datum2, pos - 1)

                datum2 = Mid$(datum2, pos + 1)
                pos = InStr(datum2, "-")
                If pos = 0 Then
                    datum_mån = datum2
                ElseIf pos > 0 Then
                    datum_mån = Left$(datum2, pos - 1)

                    datum_dag = Mid$(datum2, pos + 1)
                End If
            End If

            ' With the month and day cleared, later steps leave only the year for these two types.
            If typ = 6 Or typ = 7 Then
                datum_mån = ""
                datum_dag = ""
            End If
        End If

        ' A month containing "?" is kept as it stands and the day is left unchanged, so
        ' "1930-??-13" with typ 1 gives "13 ?? 1930". A month that is not numeric, including an
        ' empty one, is cleared, which leads to the year-only output.
        If datum_mån = "??" Or datum_mån = "?" Or InStr(1, datum_mån, "?", CompareMethod.Text) > 0 Then

        ElseIf Not IsNumeric(datum_mån) Then
            datum_mån = ""
        ElseIf datum_mån <> "" Then
            dagNr = CInt(datum_mån)
            ' Month numbers outside 1–12 keep their original text. For typ 5, 11 and 12, Format$
            ' drops a leading zero, so "02" becomes "2". Typ 0 matches no case and keeps "02".
            If dagNr > 0 And dagNr < 13 Then
                Select Case typ
                    Case 8
                        datum_mån = UCase(Left$(mon(dagNr), 3))
                    Case 1, 2, 3
                        datum_mån = mån(dagNr)
                    Case 4
                        datum_mån = Left$(mån(dagNr), 3)
                    Case 5, 11, 12
                        datum_mån = Format$(dagNr, "")
                    Case 9
                        datum_mån = mon(dagNr)
                    Case 10
                        datum_mån = Left$(mon(dagNr), 3)
                End Select

                If datum_dag = "??" Or datum_dag = "?" Or InStr(1, datum_dag, "?", CompareMethod.Text) > 0 Then

                Else

                    ' For every typ above 0, a day of 1–31 is rewritten without a leading zero
                    ' ("05" becomes "5"). Typ 0 keeps the stored day text so the output still
                    ' sorts.
                    If typ > 0 Then
                        Dim dagNr2 As Integer
                        If datum_dag <> "" Then
                            dagNr2 = CInt(datum_dag)
                        Else
                            dagNr2 = 0
                        End If

                        If typ = 8 And (Left$(datum_dag, 1) = "?") Then
                            datum_dag = ""
                        End If

                        If dagNr2 > 0 And dagNr2 < 32 Then datum_dag = Format$(dagNr2, "")
                    End If
                End If
            End If
        End If

        ' This point is reached only when a month is present. Typ 6 and 7 never get here, because
        ' their month was cleared.
        If datum_mån <> "" Then
            Select Case typ
                Case 8 ' dd MMM år (13 FEB 1930)
                    datum = $"{datum_dag} {datum_mån} {datum_år}"

                Case 1 To 4 ' dd MMM år (13 feb 1930); skrivet datum: månad i bokstäver; läsbart och datasorteringsbart
                    datum = $"{datum_dag} {datum_mån} {datum_år}"

                    ' The "den" prefix and the year-first order apply only when both day and month
                    ' exist. Otherwise typ 2 and 3 give the same text as typ 1.
                    If datum_dag <> "" And datum_mån <> "" Then
                        If typ = 2 Then datum = $"den {datum}"
                        If typ = 3 Then
                            datum = $"{datum_år}, den {datum_dag} {datum_mån}"
                        End If
                    End If

                Case 5 ' dd/MM år (13/2 1930); skrivet datum: månad i siffror
                    datum = $"{datum_dag}/{datum_mån} {datum_år}"

                Case 9, 10 ' MMM dd, år (Feb 13, 1930); Engelskt skrivet datum

                    datum = $"{datum_mån} {datum_dag}, {datum_år}"

                Case 11 ' MM-dd-år (2-13-1930)

                    datum = $"{datum_mån}-{datum_dag}-{datum_år}"

                Case 12 ' år-dd-MM (1930-13-2)

                    datum = $"{datum_år}-{datum_dag}-{datum_mån}"

                Case 0 ' år MM dd ; ej löpande text men för datasortering; = ÅÅÅÅ-MM-dd
                    ' Example: year "1930", month "02", day "13" gives "1930-02-13". Without a day
                    ' the result is "1930-02".
                    datum = $"{datum_år}-{datum_mån}"

                    If datum_dag <> "" Then
                        datum = $"{datum}-{datum_dag}"
                    End If

            End Select
        Else
            ' With no usable month, the result is just the year. Typ 7 converts it with
            ' RomerskaTal, and Val turns text that is not numeric into 0.
            If typ = 7 Then
                If typ2 Then
                    pos = InStr(datum, "/")
                    datum = $"{RomerskaTal(CLng(Val(Left$(datum, pos - 1))))}/{RomerskaTal(CLng(Val(Mid$(datum, pos + 1))))}"
                Else
                    datum = RomerskaTal(CLng(Val(datum_år)))
                End If
            Else
                If Not typ2 Then datum = datum_år
            End If
        End If

        ' The Roman-numeral and year-only types (6 and 7) never get the qualifier prefix.
        If typ < 6 Or typ > 7 Then
            If klocka <> "" Then datum = $"{klocka} {datum}"
        End If

        Return datum
    End Function

    ''' <summary>
    ''' Builds the numeral one decimal place at a time, thousands first. Each digit is mapped using
    ''' that place's one, five and ten letters, with 4 and 9 written as subtractive pairs. Example:
    ''' 1930 gives M, then CM for 9 hundreds, then XXX for 3 tens, and nothing for 0 units, so
    ''' "MCMXXX". Values above 3999 return "", and 0 or negative values also return "".
    ''' </summary>
    Private Function RomerskaTal(ByVal nr As Long) As String
        On Error Resume Next

        Dim nr2 As String, i As Integer, siffra As Integer
        Dim ental As String, femtal As String, tiotal As String

        RomerskaTal = ""
        nr2 = ""
        If nr > 3999 Then Exit Function

        For i = 1 To 4
            ' Resetting the digit matters because the letter variables keep their values between
            ' places. A place with no digit must add nothing.
            siffra = 0
            Select Case i
                Case 1
                    If nr > 999 Then
                        siffra = CInt(nr \ 1000)
                        nr = nr - (siffra * 1000)
                        ental = "M"
                    End If
                Case 2
                    If nr > 99 Then
                        siffra = CInt(nr \ 100)
                        nr = nr - (siffra * 100)
                        ental = "C"
                        femtal = "D"
                        tiotal = "M"
                    End If
                Case 3
                    If nr > 9 Then
                        siffra = CInt(nr \ 10)
                        nr = nr - (siffra * 10)
                        ental = "X"
                        femtal = "L"
                        tiotal = "C"
                    End If
                Case 4
                    If nr > 0 Then
                        siffra = CInt(nr)
                        ental = "I"
                        femtal = "V"
                        tiotal = "X"
                    End If
            End Select

            Select Case siffra
                Case 1
                    nr2 &= ental
                Case 2
                    nr2 &= ental & ental
                Case 3
                    nr2 &= ental & ental & ental
                Case 4
                    nr2 &= ental & femtal
                Case 5
                    nr2 &= femtal
                Case 6
                    nr2 &= femtal & ental
                Case 7
                    nr2 &= femtal & ental & ental
                Case 8
                    nr2 &= femtal & ental & ental & ental
                Case 9
                    nr2 &= ental & tiotal
            End Select

        Next

        RomerskaTal = nr2
    End Function

    ''' <summary>
    ''' False fills the Swedish lower-case names into mån and True fills the English names into mon.
    ''' Indexes 1–12 equal the month number that DatumFormat uses to look them up.
    ''' </summary>
    Public Sub Datum_Månader(ByVal typ As Boolean)
        On Error Resume Next
        If typ = False Then
            mån(1) = "januari"
            mån(2) = "februari"
            mån(3) = "mars"
            mån(4) = "april"
            mån(5) = "maj"
            mån(6) = "juni"
            mån(7) = "juli"
            mån(8) = "augusti"
            mån(9) = "september"
            mån(10) = "oktober"
            mån(11) = "november"
            mån(12) = "december"
        ElseIf typ = True Then
            mon(1) = "January"
            mon(2) = "February"
            mon(3) = "March"
            mon(4) = "April"
            mon(5) = "May"
            mon(6) = "June"
            mon(7) = "July"
            mon(8) = "August"
            mon(9) = "September"
            mon(10) = "October"
            mon(11) = "November"
            mon(12) = "December"
        End If
    End Sub

    ''' <summary>
    ''' Looks for a person married into pn's family, given a name as "first, last" or as a last name
    ''' only. The search runs through pn's ancestors when chkAna is checked, otherwise through pn's
    ''' descendants. A hit is shown in the AktuellPersonK form, and in VBLäge the relationship is
    ''' also drawn through Sok_Relation.
    ''' </summary>
    Public Sub Sok_Relation_Ingifte(ByVal pn As Long, ByVal pers2 As String)
        On Error Resume Next

        ' With neither direction checked there is nothing to search, so the sub returns before the
        ' cursor changes.
        If Relation.chkAna.Checked = False And Relation.chkÄttling.Checked = False Then Exit Sub
        MDIBranero.Cursor = Cursors.WaitCursor

        Dim i As Integer, antFamPar As Integer, pos As Integer, antGen As Integer, sokPerson2 As Long, sokMake As Long
        Dim fNamnP2 As String, eNamnP2 As String, sokPers As Long
        Dim cn As OleDbConnection, tMake() As Long, tPers() As Long

        antGen = CInt(Relation.txtGenerationer.Text)
        sokMake = 0
        antFamPar = 0
        sokPerson2 = 0
        fNamnP2 = ""
        eNamnP2 = ""

        ReDim tMake(0), tPers(0)
        sokRelBool = False

        FullTavla = Relation.chkFullTavla.Checked

        ' Text before the comma becomes the first name and text after it the last name. Without a
        ' comma the whole text is the last name. Both are lower-cased for the later comparisons.
        pos = InStr(1, pers2, ",", CompareMethod.Text)
        If pos > 0 Then
            fNamnP2 = LCase$(Trim$(Left$(pers2, pos - 1)))
            eNamnP2 = LCase$(Trim$(Mid$(pers2, pos + 1)))
        Else
            fNamnP2 = ""
            eNamnP2 = LCase$(Trim$(pers2))
        End If

        cn = New OleDbConnection(ConnString(""))
        cn.Open()

        If Relation.chkAna.Checked Then
            ' sokMake receives the matched spouse through ByRef, while the return value is the
            ' family member that spouse is married to.
            sokPers = Sok_Relation_Ingifte_AnPers(sokMake, pn, fNamnP2, eNamnP2, antGen, cn)
        ElseIf Relation.chkÄttling.Checked Then
            sokPers = Sok_Relation_Ingifte_StamPers(sokMake, pn, fNamnP2, eNamnP2, antGen, cn)
        End If

        ' A zero spouse number is the only sign of failure that is checked here. sokPers is not
        ' tested on its own.
        If sokMake = 0 Then
            MsgBox(Prompt:="Ingen träff funnen", Title:="Ingifta")
        Else
            If Not IsFormOpen(AktuellPersonK) Then AktuellPersonK_Ladda(MouseButtons.Left)
            VisaNyPerson(AktuellPersonK, sokPers, True)

            If VBLäge And sokMake > 0 Then
                If Relation.chkAna.Checked Then
                    Sok_Relation(pn, sokPers, antGen, True)
                ElseIf Relation.chkÄttling.Checked Then
                    ' In descendant mode, finds the family of sokPers whose MakeNr result equals
                    ' the matched spouse. The first child of that family then becomes the starting
                    ' person, and the relationship is drawn from that child to pn.
                    antFamPar = FamiljeNr(sokPers, tMake, cn)
                    For i = 0 To antFamPar - 1
                        If MakeNr(tMake(i), sokPers, cn) = sokMake Then
                            sokPerson2 = tMake(i)
                            Exit For
                        End If
                    Next

                    If BarnNr(sokPerson2, tPers, cn, False) > 0 Then
                        sokPers = tPers(0)
                    End If

                    Sok_Relation(sokPers, pn, antGen, True)
                End If
            End If
        End If

        cn.Close()

        MDIBranero.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Caps the depth at 23 generations and walks the ancestor list from AnPers starting at index
    ''' 1. For every family of each ancestor, each child is checked for a spouse whose name matches,
    ''' and the search stops at the first hit. tMake must be 0 on entry, or the loops end at once.
    ''' The return value is the child, and tMake holds the spouse.
    ''' </summary>
    Public Function Sok_Relation_Ingifte_AnPers(ByRef tMake As Long, ByVal pn As Long,
                                                ByVal fNamnP2 As String, ByVal eNamnP2 As String,
                                                ByVal antGen As Integer, ByVal cn As OleDbConnection) As Long
        On Error Resume Next
        MDIBranero.Cursor = Cursors.WaitCursor

        Dim j As Integer, i As Integer, k As Integer, antFamPar As Integer, antBarn As Integer
        Dim antPar As Integer, par1() As Long, par2() As Long, niva() As Long, tgen As Long
        Dim familjer() As Long, barn() As Long, tMake2 As Long

        tgen = 23 + 1
        If antGen > tgen - 1 Then antGen = tgen - 1

        ReDim par1(0 To 1), par2(0 To 1), niva(0 To 1), familjer(0), barn(0)

        tMake2 = 0

        antPar = AnPers(cn, "SokRel", pn, antGen, par1, par2, niva)

        For j = 1 To UBound(par1)
            If tMake > 0 Then Exit For

            antFamPar = FamiljeNr(par1(j), familjer, cn)

            For i = 0 To antFamPar - 1
                antBarn = BarnNr(familjer(i), barn, cn, False)

                For k = 0 To antBarn - 1
                    tMake = Sok_Relation_Ingifte_AnPers_KollaTräff(barn(k), fNamnP2, eNamnP2, cn)
                    If tMake > 0 Then Exit For

                    ' DoEvents keeps the window responsive during what can be a long nested
                    ' search.
                    Application.DoEvents()
                Next

                If tMake > 0 Then Exit For

                Application.DoEvents()
            Next

            If tMake > 0 Then Exit For

            Application.DoEvents()
        Next

        ' This relies on Exit For leaving k at the matching child, so barn(k) is the family member
        ' whose spouse matched.
        If tMake > 0 Then tMake2 = barn(k)

        Sok_Relation_Ingifte_AnPers = tMake2

        MDIBranero.Cursor = Cursors.Default
    End Function
    Public Function Sok_Relation_Ingifte_AnPers_KollaTräff(ByVal pn As Long, ByVal fNamnP2 As String,
                                                           ByVal eNamnP2 As String,
                                                           ByVal cn As OleDbConnection) As Long
        'Funktion som kontrollerar om en ev. make till en person stämmer per fnamn och enamn
        On Error Resume Next

        Dim antFamPar As Integer, i As Integer, tMake As Long, sokMake As Long
        Dim tFamilj() As Long

        ReDim tFamilj(0)

        ' Returns 0 at once for a missing person or when no name was given at all. If the person
        ' has no families, tMake is never set and the result is also 0.
        If pn = 0 Or (fNamnP2 = "" And eNamnP2 = "") Then
            Sok_Relation_Ingifte_AnPers_KollaTräff = 0
            Exit Function
        End If

        antFamPar = FamiljeNr(pn, tFamilj, cn)
        i = 0
        For i = 0 To antFamPar - 1
            tMake = 0

            sokMake = MakeNr(tFamilj(i), pn, cn)
            ' Each family of pn yields one spouse through MakeNr, and the first spouse whose name
            ' matches ends the loop.
            tMake = CLng(Sok_Relation_Ingifte_KollaTräff(sokMake, fNamnP2, eNamnP2, cn))
            If tMake > 0 Then Exit For
        Next

        Sok_Relation_Ingifte_AnPers_KollaTräff = tMake

    End Function

    ''' <summary>
    ''' Names come from PersUppg fields 3 and 4 and are matched as substrings, ignoring case, so a
    ''' search text "ann" also matches a longer name that contains it. When both search names are
    ''' given, both must match. When only a last name is given, it alone decides. A first name with
    ''' no last name never matches. The return type is not declared, so callers convert the result
    ''' with CLng.
    ''' </summary>
    Public Function Sok_Relation_Ingifte_KollaTräff(ByVal pn As Long, ByVal fNamnP2 As String,
                                                    ByVal eNamnP2 As String,
                                                    ByVal cn As OleDbConnection)
        'Funktion som kontrollerar om en ev. person eller make till en person stämmer per fnamn och enamn
        On Error Resume Next

        Dim fNamnP1 As String, eNamnP1 As String, tMatch As Long

        fNamnP1 = LCase$(PersUppg(pn, 3, cn))
        eNamnP1 = LCase$(PersUppg(pn, 4, cn))

        tMatch = 0

        If fNamnP2 <> "" And eNamnP2 <> "" Then
            If InStr(1, fNamnP1, fNamnP2, CompareMethod.Text) > 0 And InStr(1, eNamnP1, eNamnP2, CompareMethod.Text) > 0 Then
                tMatch = pn
            End If
        ElseIf eNamnP2 <> "" Then
            If InStr(1, eNamnP1, eNamnP2, CompareMethod.Text) > 0 Then
                tMatch = pn
            End If
        End If

        Return tMatch
    End Function

    ''' <summary>
    ''' Clears the shared familjer1 list, calls StamPers with flag 1, and then reads the two parents
    ''' of each listed family from FarMor. tMake gets the first parent whose name matches, and the
    ''' function returns the other parent of that couple.
    ''' </summary>
    Public Function Sok_Relation_Ingifte_StamPers(ByRef tMake As Long, ByVal pn As Long,
                                                  ByVal fNamnP2 As String, ByVal eNamnP2 As String,
                                                  ByVal antGen As Integer, ByVal cn As OleDbConnection) As Long
        On Error Resume Next

        Dim i As Integer, j As Integer, par() As Long, tFamilj As Long, sokMake As Long

        ReDim par(0 To 1)
        ReDim familjer1(0)

        StamPers(pn, antGen, cn, 1)

        For i = 0 To UBound(familjer1)
            ReDim par(0 To 1)

            tFamilj = familjer1(i)
            FarMor(tFamilj, par(0), par(1), cn)

            For j = 0 To 1
                tMake = CLng(Sok_Relation_Ingifte_KollaTräff(par(j), fNamnP2, eNamnP2, cn))
                If tMake > 0 Then Exit For
            Next
            If tMake > 0 Then Exit For
        Next

        ' After Exit For, j is 0 when the first parent matched, so par(1) is returned, and 1 when
        ' the second matched, so par(0) is returned. Without any match j ends at 2 and par(0) of
        ' the last family is returned, but tMake stays 0, which the caller treats as no hit.
        If j = 0 Then
            sokMake = par(1)
        Else
            sokMake = par(0)
        End If

        Sok_Relation_Ingifte_StamPers = sokMake
    End Function

    ''' <summary>
    ''' Sets up the shared search state and looks for a first common person of pn and pn2. It
    ''' compares ancestors first, then family tables, and shows the result as HTML or as a chart.
    ''' </summary>
    Public Sub Sok_Relation(ByVal pn As Long, ByVal pn2 As Long, Optional ByVal aGen As Integer = 0,
                            Optional ByVal fTavla As Boolean = False)
        'Funktion som jämför två persons anor; sedan listas första gemensamma anfäder

        On Error Resume Next

        MDIBranero.Cursor = Cursors.WaitCursor

        Dim cn As OleDbConnection, FilNamn As String
        Dim j As Integer, antLev As Integer, antgener As Integer, autNr As Long

        cn = New OleDbConnection(ConnString(""))
        cn.Open()

        antgener = CInt(Relation.txtGenerationer.Text)
        FullTavla = Relation.chkFullTavla.Checked
        ' A positive aGen overrides the text box. Passing fTavla True forces FullTavla to False,
        ' which makes Sok_Relation_AnPers build the genNr path.
        If aGen > 0 Then antgener = aGen
        If fTavla = True Then FullTavla = Not fTavla

        Sok_pn1 = pn
        Sok_pn2 = pn2

        ' sokRelBool is True only when both person numbers are positive.
        sokRelBool = Sok_pn1 > 0 And Sok_pn2 > 0

        If Relation.chkÄttling.Checked = False Then
            ' The ancestor comparison is capped at 20 generations. A common ancestor found here is
            ' shown with the Ättlingar output, starting from that ancestor.
            If antgener > 20 Then antgener = 20
            antLev = Sok_Relation_AnPers(autNr, pn, pn2, antgener, cn)
            If autNr > 0 Then
                FilNamn = Ättlingar
                ' The "antled" setting is read, set to the found depth plus one for this one
                ' output, and then written back from the value read before (j + 1).
                j = CInt(Hamta_Inst(FilNamn, "antled", "Install"))
                Spara_Inst(FilNamn, "antled", antLev + 1, "Install")
                If Relation.chkHtml.Checked = True Then
                    Call Html_Attlingar(FilNamn, autNr, "SökPerson_" & FilNamn & "_" & autNr & ".html")
                Else
                    Call Tavla_Starta(FilNamn, MouseButtons.Left, 0, autNr)
                End If
                Spara_Inst(FilNamn, "antled", j + 1, "Install")
            End If
        End If

        ' The family-table comparison runs only when the ancestor search found nothing and chkAna
        ' is unchecked. Its result is shown with the Antabell output.
        If autNr = 0 And Relation.chkAna.Checked = False Then
            If autNr = 0 Then
                antLev = Sok_Relation_StamPers(autNr, pn, pn2, antgener, cn)
                If autNr > 0 Then
                    FilNamn = Antabell
                    j = CInt(Hamta_Inst(FilNamn, "antled", "Install"))
                    Spara_Inst(FilNamn, "antled", antLev + 1, "Install")
                    If Relation.chkHtml.Checked = True Then
                        Call Html_Antabell(FilNamn, autNr, "SökPerson_" & FilNamn & "_" & autNr & ".html", False)
                    Else
                        Call Tavla_Starta(FilNamn, MouseButtons.Left, 0, autNr)
                    End If
                    Spara_Inst(FilNamn, "antled", j + 1, "Install")
                End If
            End If
        End If

        cn.Close()

        If autNr = 0 Then MsgBox("Ingen relation funnen!", MsgBoxStyle.Information, Relation.Text)

        MDIBranero.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Compares the ancestor lists of pn2 and pn and takes the first entry of pn's list that also
    ''' appears in pn2's list. tPers receives that person, and NNr and NNr2 receive that person's
    ''' numbers in the two autoNr lists. The return value is the larger of the two generation
    ''' levels. tPers must be 0 on entry, because the outer loop stops as soon as it is positive.
    ''' </summary>
    Public Function Sok_Relation_AnPers(ByRef tPers As Long, ByVal pn As Long, ByVal pn2 As Long,
                                        ByVal antGen As Integer, ByVal cn As OleDbConnection) As Integer
        'Funktion som jämför två persons anor; sedan listas första gemensamma anfäder

        On Error Resume Next

        Dim i As Integer, j As Integer
        Dim tPar10() As Long, tPar11() As Long, tNiva1() As Long, tPar20() As Long, tPar21() As Long, tNiva2() As Long
        Dim antPersoner2 As Integer, antPar As Integer, autNr As Long
        Dim NNr As Long, NNr2 As Long, autonr3() As Long, antGemensamma As Integer
        Dim tNr111 As Long

        ReDim tPar10(0 To 1), tPar11(0 To 1), tNiva1(0 To 1), tPar20(0 To 1), tPar21(0 To 1), tNiva2(0 To 1)

        NNr = 0
        NNr2 = 0
        antGemensamma = 0

        'Hitta nummer för respektive anor som ej är. 0 och existerar
        autNr = AnPers(cn, "SokRel", pn2, antGen, tPar20, tPar21, tNiva2)
        antPersoner2 = CInt(autNr)
        ' autoNr is copied into autonr3 because the second AnPers call below reuses the shared
        ' autoNr array, and pn2's numbers are still needed after that call.
        ReDim autonr3(0 To antPersoner2)

        For i = 1 To antPersoner2
            autonr3(i) = autoNr(i)
        Next

        ReDim tPar10(0 To 1), tPar11(0 To 1), tNiva1(0 To 1)
        antPar = AnPers(cn, "SokRel", pn, antGen, tPar10, tPar11, tNiva1)

        For j = 1 To antPar
            If tPar10(j) > 0 Then
                'Loopa igenom och om forfar är lika och är BR så är det första gemensamma släktingen till båda som hittas
                For i = 1 To antPersoner2
                    If tPar20(i) > 0 Then
                        If tPar10(j) = tPar20(i) Then
                            If tNiva1(j) > antGemensamma Then antGemensamma = tNiva1(j)
                            If tNiva2(i) > antGemensamma Then antGemensamma = tNiva2(i)
                            tPers = tPar10(j)
                            NNr = autoNr(j)
                            NNr2 = autonr3(i)
                            Exit For
                        End If
                    End If
                Next

                If tPers > 0 Then Exit For
            End If
        Next

        Dim ant1 As Integer, ant2 As Integer
        Dim tNrAntal1() As String, tNrAntal2() As String, tNr3 As Long
        ant1 = 0
        ant2 = 0
        ReDim tNrAntal1(0 To 1), tNrAntal2(0 To 1)
        tNr3 = 0

        If FullTavla = False Then
            'Hitta matchande personNr
            If tPers > 0 Then
                tNr3 = NNr
                Do Until tNr3 < 1
                    ant1 += 1
                    If UBound(tNrAntal1) < ant1 Then ReDim Preserve tNrAntal1(ant1)
                    tNrAntal1(ant1) = tNr3
                    tNr3 = tNr3 \ 2
                Loop

                tNr3 = NNr2
                Do Until tNr3 < 1
                    ant2 += 1
                    If UBound(tNrAntal2) < ant2 Then ReDim Preserve tNrAntal2(ant2)
                    tNrAntal2(ant2) = tNr3
                    tNr3 = tNr3 \ 2
                Loop
            End If

            Dim antA1 As Integer, antA2 As Integer
            antA1 = UBound(tNrAntal1)
            antA2 = UBound(tNrAntal2)
            ReDim genNr(0 To antA1 + antA2)
            Dim genNr1 As String
            Dim tNr4 As Long, NRP1 As Long, NRP2 As Long
            tNr4 = pn

            j = 1
            genNr(j) = tNr4
            ' Walks from pn toward the common ancestor, using the chain from the number just above
            ' 1 back down to NNr. An even number takes NRP1 from FamNrFarMor and an odd number
            ' takes NRP2. With chain 6, 3, 1 the walk takes NRP2 for 3 and then NRP1 for 6, so
            ' genNr holds pn, then a parent, then a grandparent.
            For i = antA1 - 2 To 0 Step -1
                NRP1 = 0
                NRP2 = 0

                If CDbl(tNrAntal1(i + 1)) Mod 2 = 0 Then genNr1 = "M" Else genNr1 = "Q"

                tNr111 = FamNrFarMor(tNr4, NRP1, NRP2, cn)

                If tNr111 > 0 Then
                    If genNr1 = "Q" Then tNr4 = NRP2 Else tNr4 = NRP1
                    j += 1
                    genNr(j) = tNr4
                Else
                    tNr4 = pn
                    j += 1
                    genNr(j) = tNr4
                End If

            Next
            ' relPn(0) is the entry just before the last one on pn's path, so when the walk
            ' succeeds it is the common ancestor's child on that side.
            relPn(0) = genNr(j - 1)
            tNr4 = pn2
            j += 1
            genNr(j) = tNr4
            ' This repeats the same walk for pn2, appending to genNr after pn's path, and relPn(1)
            ' receives the matching entry.
            For i = antA2 - 2 To 0 Step -1
                NRP1 = 0
                NRP2 = 0

                If CDbl(tNrAntal2(i + 1)) Mod 2 = 0 Then genNr1 = "M" Else genNr1 = "Q"

                tNr111 = FamNrFarMor(tNr4, NRP1, NRP2, cn)

                If tNr111 > 0 Then
                    If genNr1 = "Q" Then tNr4 = NRP2 Else tNr4 = NRP1
                    j += 1
                    genNr(j) = tNr4
                Else
                    tNr4 = pn2
                    j += 1
                    genNr(j) = tNr4
                End If
            Next
            relPn(1) = genNr(j - 1)
        End If

        Return antGemensamma
    End Function

    ''' <summary>
    ''' StamPers fills the shared genPers array, indexed by generation and slot. pn2's table is
    ''' copied into par10 before the second StamPers call overwrites genPers. Every nonzero number
    ''' of pn's table is then compared with every nonzero number of pn2's table. The loops do not
    ''' stop early, so the last match in loop order sets tPers. The return value is the larger of
    ''' that match's two generation indexes, or 0 if nothing matched.
    ''' </summary>
    Public Function Sok_Relation_StamPers(ByRef tPers As Long, ByVal pn As Long, ByVal pn2 As Long,
                                          ByVal antGen As Integer, ByVal cn As OleDbConnection) As Integer
        'Funktion som jämnför två personers stamtavlor; sedan listas första gemensamma anfäder

        On Error Resume Next

        Dim j As Integer, k As Integer, i As Integer
        Dim tNr As Integer, autonr2 As Integer
        Dim par10(,) As Long

        StamPers(pn2, antGen, cn, 0)
        'Kopiera arrayen GenPers
        ReDim par10(0 To antGen - 1, 0 To UBound(genPers, 2))
        For i = 0 To antGen - 1
            For j = 0 To UBound(genPers, 2)
                par10(i, j) = genPers(i, j)
            Next
        Next

        'På nytt hämta uppgifter ifrån person ett
        StamPers(pn, antGen, cn, 0)

        'Jämför varje nummer i den nya genpers med de i den gamle
        For i = 0 To antGen - 1
            For j = 0 To UBound(genPers, 2)
                'Jämför varje nummer i den gamla arrayen
                For k = 0 To antGen - 1
                    For tNr = 0 To UBound(par10, 2)
                        'Kolla om nummer är det samma
                        If CBool(par10(k, tNr)) And CBool(genPers(i, j)) Then
                            If par10(k, tNr) = genPers(i, j) Then
                                tPers = genPers(i, j)

                                'Hitta generationsnummer
                                If tPers > 0 Then
                                    autonr2 = i
                                    If k > autonr2 Then autonr2 = k
                                End If
                            End If
                        End If
                    Next
                Next
            Next
        Next

        Sok_Relation_StamPers = autonr2
    End Function

End Module
