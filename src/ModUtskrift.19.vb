' Fills in one line of a family board from a template. TavleRad cuts off trailing comments and
' keeps the text before the first [ as a prefix. It then walks the bracket codes in order,
' replacing each with a value for person pn or family fn and keeping the literal text between
' codes. The helpers below fetch those values: notes, marriage fields, X-table fields and
' formatted call names. TavleRadFöräldrar splits off the [far/[mor parts and renders each parent
' by calling TavleRad again on its own segment. AktTavla is shared module state that selects
' board-specific behaviour, so it has to be set before these functions run, and every function
' runs under On Error Resume Next.
Partial Module ModUtskrift
    ''' <summary>
    ''' Board type being built. TavleRad compares it with Ortstavla, Stamtavla and Antabell and
    ''' passes it to BeteckningNr and Partner. TavleRadFörnamn uses it as the section when reading
    ''' the name setting.
    ''' </summary>
    Public AktTavla$

    'pn = Nummer i tabell Personer
    Function TavleRad(ByVal pn As Long, ByVal fn As Long, rad$, cn As OleDb.OleDbConnection, Optional ByVal ordnXNr As Integer = 0) As String
        ' Bygger 1 rad i PersLista eller AntAvla

        On Error Resume Next

        Dim ch, start_, slut, eslut, nr As Integer
        Dim tabNr, faltNr As Integer
        Dim förra, Lista, radTemp, Delstr, delstrGemen, nrText As String
        Dim pos As String = ""
        Dim klammer As String = ""
        Dim startText, pNamn As String
        Dim del1, del2, del3, del4, del5, del6, del7, del8 As String
        Dim flagg As Boolean = False
        Dim fAnt As Integer
        Dim faddrarFaltInt(0) As Integer
        Dim faddrarFaltStr(0) As String

        TavleRad = ""

        ' Everything from the first apostrophe, or the first semicolon if there is no apostrophe,
        ' is a template comment and is dropped.
        Delstr = rad
        start_ = InStr(1, Delstr, "'", vbTextCompare)
        If start_ = 0 Then start_ = InStr(1, Delstr, ";", vbTextCompare)
        If start_ > 0 Then Delstr = Left(Delstr, start_ - 1)

        pNamn = ""
        startText = ""
        Lista = ""

        ' Text before the first [ is held as startText and added only at the end. A line with no [
        ' at all is passed through as it is.
        start_ = InStr(1, Delstr, "[", vbTextCompare)
        If start_ > 0 Then
            startText = Left(Delstr, start_ - 1)
        Else
            startText = Delstr
        End If
        If startText = Delstr Then
            Lista = Delstr
            startText = ""
        End If

        ' On each pass start_ moves from the [ onto the code letter, the code is matched and
        ' start_ is advanced past it. The value is then appended, and Delstr is cut to the rest so
        ' the next [ is searched from position 1.
        Do While start_ > 0
            start_ += 1

            nr = 0
            pNamn = ""

            ' Codes are matched on a lowered copy, but positions are shared with Delstr, so
            ' argument text such as a note heading keeps its original case.
            delstrGemen = LCase(Delstr)
            ' Kolla vad som gäller
            del1 = Mid(delstrGemen, start_, 1)
            del2 = Mid(delstrGemen, start_, 2)
            del3 = Mid(delstrGemen, start_, 3)
            del4 = Mid(delstrGemen, start_, 4)
            del5 = Mid(delstrGemen, start_, 5)
            del6 = Mid(delstrGemen, start_, 6)
            del7 = Mid(delstrGemen, start_, 7)
            del8 = Mid(delstrGemen, start_, 8)

            If del3 = "ort" Then
                If AktTavla = Ortstavla Then
                    pNamn = cmbRefGardLista.Text
                Else
                    pNamn = Text_Refgard(1).Text
                End If
                start_ += 3

            ElseIf del4 = "gård" Then
                pNamn = Text_Refgard(0).Text
                start_ += 4

            ElseIf del2 = "nr" And (del3 = "nr " Or del3 = "nr:" Or Right(Delstr, 2) = "nr") Then
                ' [nr inserts the person number and clears Delstr, so nothing after it in the line
                ' is rendered.
                start_ += 2
                pNamn = pn.ToString
                Delstr = ""

            ElseIf del1 = "n" Then
                ' The note heading runs from after n up to the first space found two characters
                ' on, or to the end of the line. For example, "[nDöd- x" gives "Död-", and the
                ' trailing hyphen asks for the heading to be stripped from the result.
                slut = InStr(start_ + 2, Delstr, " ") - 1
                If slut <= 0 Then slut = Len(Delstr)
                radTemp = Mid(Delstr, start_ + 1, slut - start_)
                start_ += Len(radTemp) + 1

                flagg = False
                If Right(radTemp, 1) = "-" Then
                    radTemp = Left(radTemp, Len(radTemp) - 1)
                    flagg = True
                End If

                pNamn = TavleRad_Notis(pn, radTemp, rad, cn)

                ' Strips the heading from the found note, e.g. "Död 1820" with heading "Död" gives
                ' "1820". flagg is set anew for each note code.
                If flagg Then pNamn = Trim(Mid(pNamn, Len(radTemp) + 1))

            ElseIf del3 = "far" Or del3 = "mor" Then
                ' Both parent codes are handled in one call on the whole remaining line, which is
                ' then cleared so those segments are not processed again here.
                start_ += 3
                pNamn = TavleRadFöräldrar(pn, Delstr, cn)
                Delstr = ""

            ElseIf del7 = "faddrar" Then
                ' Fadder_Data returns the count and fills two parallel arrays: a person number (0
                ' if none) and a free text for each godparent.
                fAnt = Fadder_Data(pn, tb(14), faddrarFaltInt, faddrarFaltStr, cn)
                For ch = 0 To fAnt - 1
                    ' The prefix text before the first [ is reused as the separator between
                    ' godparents.
                    If ch > 0 And startText <> "" Then pNamn = pNamn & startText
                    If faddrarFaltInt(ch) > 0 Then pNamn = pNamn & PersUppg_Inst(cn, faddrarFaltInt(ch), "")
                    If faddrarFaltStr(ch) <> "" Then
                        ' Free text is shown alone for godparents without a person number. For
                        ' linked godparents it is added after "; " only with [faddrar+.
                        If faddrarFaltInt(ch) = 0 Or del8 = "faddrar+" Then
                            If faddrarFaltInt(ch) > 0 Then pNamn = pNamn & "; "
                            pNamn = pNamn & faddrarFaltStr(ch)
                        End If
                    End If
                    ' Each non-empty entry ends with CR LF, so the list spans several lines.
                    If faddrarFaltInt(ch) > 0 Or faddrarFaltStr(ch) <> "" Then pNamn = pNamn & vbCr & vbLf
                Next
                start_ += 7
                If del8 = "faddrar+" Then start_ += 1

            ElseIf del4 = "auto" Then
                ' The lowered code text itself is emitted, "auto" plus its digit when one follows
                ' (e.g. "auto3"), otherwise just "auto".
                If IsNumeric(Right(del5, 1)) Then
                    pNamn = del5
                    start_ += 5
                Else
                    pNamn = del4
                    start_ += 4
                End If
            ElseIf del3 = "bet" Then
                ' Partner is looked up only on Stamtavla and Antabell boards and only when
                ' BeteckningNr gives a positive number; elsewhere [bet yields nothing.
                If AktTavla = Stamtavla Or AktTavla = Antabell Then
                    nr = BeteckningNr(AktTavla)
                    If nr > 0 Then pNamn = Partner(AktTavla, pn, fn, nr, cn)
                End If
                start_ += 3
            ElseIf del6 = "ålder1" Or del6 = "ålder2" Or del6 = "ålder3" Then
                ' The digit after ålder chooses which of the three ages Ålder computes.
                Dim ålderNr As Integer = 1
                If IsNumeric(Right(del6, 1)) Then ålderNr = CInt(Right(del6, 1))
                pNamn = Ålder(pn, ålderNr, cn)
                start_ += 6
            ElseIf del1 = "v" Then
                ' Vigselposter
                Dim vPos As String = ""

                ' The marriage field number runs to the next space, or to a backslash when no
                ' space follows. Fields are read via fn, so without a family the value is empty.
                slut = InStr(start_ + 2, Delstr, " ", vbTextCompare) - 1
                If slut <= 0 Then slut = InStr(start_ + 2, Delstr, "\", vbTextCompare) - 1
                If slut <= 0 Then slut = Len(Delstr)
                nrText = Mid(Delstr, start_ + 1, slut - start_)
                nr = CInt(nrText)
                If fn > 0 Then
                    If nr > 0 Then
                        ' With antalVigFält = 5, fields 5 and 6 are not fetched and stay empty.
                        If Not ((nr = 5 Or nr = 6) And antalVigFält = 5) Then
                            vPos = TavleRad_VigUppg_Antavla(fn, nr, cn)
                        End If
                    End If
                End If
                pNamn = vPos
                ' Advancing by 2 assumes a one-digit field number.
                start_ += 2
            ElseIf del1 = "p" Then
                Dim vPos As String = ""

                ' The field number runs to the next space. A closing ) is cut off, and a trailing
                ' + asks for an expanded value.
                slut = InStr(start_ + 2, Delstr, " ") - 1
                If slut <= 0 Then slut = Len(Delstr)
                nrText = Mid(Delstr, start_ + 1, slut - start_)
                If Right(nrText, 1) = ")" Then nrText = Left(nrText, Len(nrText) - 1)
                nr = CInt(nrText)
                vPos = ""
                If pn > 0 And nr > 0 Then
                    ' Template fields count from 1 while PersUppg takes index nr - 1, so P4 reads
                    ' index 3.
                    vPos = PersUppg(pn, nr - 1, cn)
                    ' A value starting with >> or > is a reference. The marker is removed, and
                    ' with + the remaining text is looked up in tb(13) or tb(12) respectively.
                    If Left(vPos, 2) = ">>" Then
                        vPos = Mid(vPos, 3)
                        If Right(nrText, 1) = "+" Then vPos = Referens_Data_Enst(tb(13), vPos)
                    ElseIf Left(vPos, 1) = ">" Then
                        vPos = Mid(vPos, 2)
                        If Right(nrText, 1) = "+" Then vPos = Referens_Data_Enst(tb(12), vPos)
                    ElseIf nr = 2 Then
                        ' P2+ turns M into "Man", Q into "Kvinna" and anything else into empty.
                        ' start_ steps over the + here, and nrText is cleared so the later + step
                        ' does not move it twice.
                        If Right(nrText, 1) = "+" Then
                            start_ += 1
                            nrText = ""
                            Select Case vPos
                                Case "M"
                                    vPos = "Man"
                                Case "Q"
                                    vPos = "Kvinna"
                                Case Else
                                    vPos = ""
                            End Select
                        End If
                    ElseIf nr = 4 Then
                        ' Field 4 goes through TavleRadFörnamn to apply the call-name setting.
                        vPos = TavleRadFörnamn(vPos)
                    ElseIf nr = 6 Or nr = 7 Or nr = 12 Or nr = 13 Then
                        ' For fields 6 and 12 the + form falls back to the following field (index
                        ' nr) when the value is empty, before formatting with dFormat.
                        If nr = 6 Or nr = 12 Then
                            If vPos = "" And Right(nrText, 1) = "+" Then
                                vPos = PersUppg(pn, nr, cn)
                            End If
                        End If
                        vPos = DatumFormat(vPos, dFormat)
                    End If
                End If
                If Left(klammer, 1) = "(" Then vPos += ")"
                pNamn = vPos
                klammer = ""
                ' Skips the letter and digit, plus one for a two-digit number and one for +. For
                ' example, "P12+" moves start_ four places from P.
                start_ += 2
                If nr > 9 Then start_ += 1
                If Right(nrText, 1) = "+" Then start_ += 1
            ElseIf del1 = "t" Then
                ' [tN:M reads field M of X-table N. tabNr is the single character after t, and
                ' faltNr is the text between the colon and the next space or the end of the line.
                eslut = InStr(start_ + 1, Delstr, ":", vbTextCompare)
                slut = InStr(eslut, Delstr, " ", vbTextCompare)
                If slut = 0 Then slut = Len(Delstr) + 1
                If slut < eslut Then slut = InStr(eslut, Delstr, " ", vbTextCompare)
                If slut = 0 Then slut = InStr(1, Delstr, "\", vbTextCompare)
                If slut = 0 Then slut = Len(Delstr) + 1
                tabNr = CInt(Mid(Delstr, start_ + 1, 1))
                If Tabell_Xnr_Exist(DBName, tabNr) <> "" Then
                    faltNr = CInt(Mid(Delstr, eslut + 1, slut - eslut - 1))
                    ' Without a row number from the caller, row 1 is used. A found value gets a
                    ' trailing space.
                    If ordnXNr = 0 Then ordnXNr = 1
                    If tabNr > 0 And faltNr > 0 Then pNamn = TavleRad_XData(pn, tabNr, faltNr, ordnXNr, cn) & " "
                    ' start_ moves five places from t, or six when the field number has two
                    ' digits. Nothing moves if the table does not exist.
                    start_ += 5
                    If faltNr > 9 Then start_ += 1
                End If
            End If
            Lista = Lista & pNamn
            ' pos is the literal text appended just before this code. If Lista now ends with it,
            ' as happens when the code produced nothing, it is removed so separators do not pile
            ' up. Text ending in tab or \ or containing # is kept, and a tab inside removed text
            ' is put back.
            förra = pos
            If RTrim(Right(förra, 1)) <> vbTab And RTrim(Right(förra, 1)) <> "\" Then
                If Right(Lista, Len(förra)) = förra And InStr(förra, "#") = 0 Then
                    Lista = Left(Lista, Len(Lista) - Len(förra))
                    If InStr(förra, vbTab) > 0 Then Lista = Lista & vbTab
                End If
            End If
            Delstr = Mid(Delstr, start_)
            start_ = InStr(1, Delstr, "[")
            ' When the remaining line ends with a tab, pos keeps its previous value.
            If RTrim(Right(Delstr, 1)) <> vbTab Then
                If start_ > 0 Then pos = Left(Delstr, start_ - 1) Else pos = ""
            End If
            ' The literal text up to the next [ is appended now. When no [ remains, the whole rest
            ' is appended and the loop ends.
            If start_ > 1 Then Lista = Lista & pos
            If start_ = 0 Then Lista = Lista & Delstr
        Loop
        ' The prefix is added only when some content was produced; trailing spaces are then
        ' trimmed.
        If Trim(Lista) = "" Then startText = ""
        Lista = startText & Lista
        TavleRad = RTrim(Lista)
    End Function
    ''' <summary>
    ''' Applies the current board's tillnamn setting to a given-name string, where the call name is
    ''' marked either by a following * or by being written in capitals.
    ''' </summary>
    Private Function TavleRadFörnamn(ByVal namnIn As String) As String
        ' Dig ut tilltalsnamnet
        ' Anv ta bort specialtecken och enbart tilltalsnamn

        On Error Resume Next

        Dim N1, N2 As Integer
        Dim namn As String = ""
        Dim f1 As String = ""
        Dim f2 As String = ""
        Dim tkn As String = ""
        Dim ord As String = ""
        Dim tecken As String = ""
        Dim tilltalsnamn As Boolean = True  ' Bara tilltalsnamn
        Dim inställning As Integer = 0

        ' Setting 0 (the default) keeps all names with the marking removed, 1 writes the call name
        ' in capitals, and 2 keeps only the call name.
        Dim tiFalt As String = Hamta_Inst(AktTavla, "tillnamn", "Install")
        If tiFalt = "Versalt tilltalsnamn" Then inställning = 1
        If tiFalt = "Endast tilltalsnamn" Then inställning = 2

        namn = namnIn
        ' With a *, the call name is the last word before it. For "Anna Maria* Lovisa", setting 0
        ' gives "Anna Maria Lovisa", 1 gives "Anna MARIA Lovisa" and 2 gives "Maria". tkn stays
        ' empty, so the steps after the branch keep this result.
        N1 = InStr(1, namn, "*")
        If N1 > 0 Then
            f1 = Left(namn, N1 - 1)
            f2 = Mid(namn, N1 + 1)
            If inställning = 0 Then
                namn = f1 & f2
            Else
                namn = f1
                N1 = InStr(1, namn, " ", vbTextCompare)
                Do While N1 <> 0
                    namn = Mid(namn, N1 + 1)
                    N1 = InStr(1, namn, " ")
                Loop
                If inställning = 1 Then namn = Left(f1, Len(f1) - Len(namn)) & UCase(namn) & f2
            End If
        Else
            ' Without a *, the first word made only of A to Z, the listed accented letters or
            ' hyphens becomes tkn. If the string starts with a space, no word is checked.
            N1 = InStr(1, namn, " ")
            If N1 > 0 Then
                ord = Left(namn, N1 - 1)
                namn = Mid(namn, N1 + 1)
            Else
                ord = namn
                namn = ""
            End If
            Do While ord <> ""
                tilltalsnamn = True
                tkn = ""
                For N2 = 1 To Len(ord)
                    tecken = Mid(ord, N2, 1)
                    Select Case tecken
                        Case "A" To "Z", _
                            "Å", "Ä", "Ö", "Ø", "Æ", "-", _
                            "Á", "É", "Í", "Ó", "Ú", _
                            "À", "È", "Ù", _
                            "Ü", "Ë", "Ï", _
                            "Ç", "Ñ"
                        Case Else
                            tilltalsnamn = False
                            Exit For
                    End Select
                Next
                If tilltalsnamn Then
                    tkn = ord
                    ord = ""
                Else
                    N1 = InStr(1, namn, " ")
                    If N1 > 0 Then
                        ord = Left(namn, N1 - 1)
                        namn = Mid(namn, N1 + 1)
                    Else
                        ord = namn
                        namn = ""
                    End If
                End If
            Loop
            ' The scan consumed namn, so the full input is restored for splitting around tkn.
            namn = namnIn
            f1 = ""
            f2 = ""
        End If
        ' Nn, Kap, djurnamn, adelstitel 
        If tkn = "NN" Then Return namn

        ' "NN" and words containing II, IV, VI, IX or XI are returned unchanged instead of being
        ' recased.
        If InStr(1, tkn, "II", vbTextCompare) > 0 Or InStr(1, tkn, "IV", vbTextCompare) > 0 _
        Or InStr(1, tkn, "VI", vbTextCompare) > 0 Or InStr(1, tkn, "IX", vbTextCompare) > 0 _
        Or InStr(1, tkn, "XI", vbTextCompare) > 0 Then Return namn

        ' Setting 1 needs no change because the call name is already in capitals. Otherwise tkn
        ' gets an initial capital, also after each hyphen, so "KARL-JOHAN" becomes "Karl-Johan".
        If tkn <> "" And inställning <> 1 Then
            N1 = InStr(namn, tkn)
            If N1 > 0 Then f1 = Left(namn, N1 - 1)
            f2 = Mid(namn, N1 + Len(tkn))

            tkn = Left(tkn, 1) & LCase(Mid(tkn, 2))
            N1 = 0
            Do
                N1 = InStr(N1 + 1, tkn, "-", vbTextCompare)
                If N1 <> 0 Then
                    If Len(tkn) > N1 Then Mid(tkn, N1 + 1, 1) = UCase(Mid(tkn, N1 + 1, 1))
                End If
            Loop Until N1 = 0
            namn = tkn
            ' Setting 0 puts the recased name back between its neighbours, and setting 2 returns
            ' it alone. With no capitalised word the input is returned unchanged.
            If inställning = 0 Then namn = f1 & namn & f2
        End If

        Return namn
    End Function
    ''' <summary>
    ''' Returns, trimmed, the column at ordinal faltNr of the first row of tbX(tabNr) whose first
    ''' column equals pn. When the second column's name starts with "Ordning", the row must also
    ''' match ordnNr. With no row the result is "".
    ''' </summary>
    Private Function TavleRad_XData(ByVal pn As Long, ByVal tabNr As Integer, ByVal faltNr As Integer, ByVal ordnNr As Integer, cn As OleDb.OleDbConnection) As String
        ' Ta fram 1 fält i en X-tabell

        On Error Resume Next

        Dim cmd As OleDb.OleDbCommand
        Dim rdr As OleDb.OleDbDataReader
        Dim sqlstr As String = ""
        Dim pNamn As String = ""
        Dim tNamn As String = tbX(tabNr)

        Dim fNamn(0) As String
        FältnamnTabell(DBName, tNamn, fNamn, cn)

        XTabell_Data_Antal(tNamn, pn, cn)

        sqlstr = "SELECT * FROM [" & tNamn & "] WHERE [" & fNamn(0) & "] = " & pn
        If Left(fNamn(1), 7) = "Ordning" Then sqlstr = sqlstr & " AND [" & fNamn(1) & "] = " & ordnNr

        cmd = New OleDb.OleDbCommand(sqlstr, cn)
        rdr = cmd.ExecuteReader

        If rdr.Read Then
            pNamn = rdr.GetValue(faltNr).ToString
        End If

        rdr.Close()

        cmd.Dispose()

        Return Trim(pNamn)
    End Function

    ''' <summary>
    ''' Returns column vf(nr) of the tb(2) row whose vf(0) equals fn as text. DBNull or no row gives
    ''' "", and field 1 is formatted as a date.
    ''' </summary>
    Private Function TavleRad_VigUppg_Antavla(ByVal fn As Long, ByVal nr As Integer, cn As OleDb.OleDbConnection) As String
        ' Fält ur Antavla

        On Error Resume Next

        Dim cmd As OleDb.OleDbCommand
        Dim rdr As OleDb.OleDbDataReader

        Dim cara As String = "SELECT " & vf(nr) & " FROM " & tb(2) & " WHERE " & vf(0) & " = " & fn
        cmd = New OleDb.OleDbCommand(cara, cn)
        rdr = cmd.ExecuteReader

        TavleRad_VigUppg_Antavla = ""

        If rdr.Read Then
            If Not IsDBNull(rdr.GetValue(0)) Then TavleRad_VigUppg_Antavla = rdr.GetValue(0).ToString
            If nr = 1 And TavleRad_VigUppg_Antavla <> "" Then
                TavleRad_VigUppg_Antavla = DatumFormat(TavleRad_VigUppg_Antavla, dFormat)
            End If
        End If

        rdr.Close()

        cmd.Dispose()

        Return TavleRad_VigUppg_Antavla
    End Function
    ''' <summary>
    ''' Renders the [far and [mor parts of a template line. FamNrFarMor gives the family number and
    ''' fills mon and rc. [far is rendered for mon and [mor for rc, each through TavleRad on its own
    ''' segment with fn1 as the family.
    ''' </summary>
    Function TavleRadFöräldrar(ByVal pn As Long, ByVal rad As String, cn As OleDb.OleDbConnection) As String
        ' Returnera fäderns/mäderns namn i Antabell

        On Error Resume Next

        Dim x, fStart, moStart As Integer
        Dim mon, fn1, rc, forälder1, forälder2 As Long
        Dim fString As String = ""
        Dim moString As String = ""
        Dim fText As String = ""
        Dim moText As String = ""
        Dim allString As String = ""
        Dim förText As String = ""

        fn1 = FamNrFarMor(pn, mon, rc, cn)

        If fn1 > 0 Then
            fStart = InStr(1, rad, "[far", vbTextCompare)
            moStart = InStr(1, rad, "[mor", vbTextCompare)

            ' When one code follows the other directly, as in "[mor[far", the second is ignored
            ' and the first gets the rest of the line.
            If moStart > 0 And fStart = moStart + 4 Then fStart = 0
            If fStart > 0 And moStart = fStart + 4 Then moStart = 0

            ' With one code, its segment is the rest of the line. With both, positions are swapped
            ' if needed so fStart is the earlier one; the first segment stops at the second code
            ' and the second runs to the end.
            If fStart > 0 Or moStart > 0 Then
                If moStart = 0 Then
                    forälder1 = mon
                    fString = Mid(rad, fStart + 4)
                ElseIf fStart = 0 Then
                    forälder1 = rc
                    fString = Mid(rad, moStart + 4)
                Else
                    If fStart < moStart Then
                        forälder1 = mon
                        forälder2 = rc
                    Else
                        forälder1 = rc
                        forälder2 = mon

                        x = fStart
                        fStart = moStart
                        moStart = x
                    End If
                    fString = Mid(rad, fStart + 4, moStart - fStart - 4)
                    moString = Mid(rad, moStart + 4)
                End If
            End If
            ' Literal text before the first [ in the first segment is taken out and placed ahead
            ' of both parents' output.
            x = InStr(1, fString, "[", vbTextCompare)
            If x > 0 Then
                förText = Left(fString, x - 1)
                fString = Mid(fString, x)
            End If
            If forälder1 > 0 Then
                ' The shared counter auto is advanced before rendering the parent held in rc, but
                ' only when it is already in use.
                If forälder1 = rc And auto > 0 Then auto += 1
                fText = TavleRad(forälder1, fn1, fString, cn)
                ' In HTML output, a segment containing [P4 has its text passed to Html_Lankning
                ' together with the parent's number.
                If TavleTyp = "Html" Then  ' Html med hyperlänk
                    If InStr(1, fString, "[P4", vbTextCompare) > 0 Then
                        fText = Html_Lankning(fString, fText, forälder1)
                    End If
                End If
            End If

            If forälder2 > 0 Then
                If forälder2 = rc And auto > 0 Then auto += 1
                moText = TavleRad(forälder2, fn1, moString, cn)
                If TavleTyp = "Html" Then  ' Html med hyperlänk
                    If InStr(1, moString, "[P4", vbTextCompare) > 0 Then
                        moText = Html_Lankning(moString, moText, forälder2)
                    End If
                End If
            End If
        End If

        ' Without a family from FamNrFarMor, all parts stay empty and the result is "".
        allString = förText & fText & moText

        Return allString
    End Function
    ''' <summary>
    ''' Returns, trimmed, the first note of pn from tb(3) whose start matches rubr ignoring case, or
    ''' "" if none matches. An empty rubr matches the first note.
    ''' </summary>
    Function TavleRad_Notis(ByVal pn As Long, rubr As String, rad As String, cn As OleDb.OleDbConnection) As String
        ' Sök raden med rubriken rubr i Notistabellen
        ' Används som rubrik i ordnade listor t ex

        On Error Resume Next

        Dim x, nAnt As Integer
        Dim nText, nrad() As String
        Dim pnotis As String = ""

        ReDim nrad(0)

        nAnt = Notis_Data(pn, tb(3), nrad, cn)

        For x = 0 To nAnt - 1
            nText = nrad(x)

            If LCase(rubr) = LCase(Left(nText, Len(rubr))) Then
                pnotis = Trim(nText)
                Exit For
            End If
        Next

        Return pnotis
    End Function
End Module
