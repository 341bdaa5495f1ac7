' Builds the body of an ancestor table and the ancestor arrays it is drawn from. AnPers fills
' p_nr, f_nr, g_nr, autoNr, a_nr and a_auto in heap order, and AnPers_Anforlust turns a repeated
' ancestor's slot into a reference. DocPP_Antabell_Innehåll must run after that. It reads the
' template lines in tavRad, then walks every slot and sends each rendered line to RäknaRader.
' After each line it sets mFarg and mFont at antalRader. Helpers write free text, children with
' their partners, and a person's other families.
Imports VB = Microsoft.VisualBasic
Imports System.Data.OleDb
Partial Module ModUtskrift



    Public Sub DocPP_Antabell_Innehåll(cn As OleDb.OleDbConnection, pn As Long, tavla As String,
                                       Optional html As Boolean = False)
        On Error Resume Next
        Dim bRad As Integer
        Dim ii As Integer
        Dim jj, nn As Integer
        Dim gen, skrivenGen, genPers As Integer
        Dim rad0 As String = ""
        Dim rad1 As String = ""
        Dim forstarad As String = ""
        Dim rubRad As String = ""
        Dim linjeRad As String = ""
        Dim mellan As String = "" ' i "[mellan  v t /.........// kedja-tecken]
        Dim fn As Long
        Dim Barn_Till_Foraldrar, tomrad, GiftM As Boolean

        My.Forms.MDIBranero.Cursor = Cursors.WaitCursor

        Barn_Till_Foraldrar = False
        tomrad = False
        Dim MakeRad As String = ""
        Dim BarnRad As String = ""

        Dim antGen As Integer
        If Hamta_Inst(tavla, "antled", "Install") <> "" Then antGen = CInt(Hamta_Inst(tavla, "antled", "Install"))
        Dim numTyp As String = Hamta_Inst(tavla, "numtyp", "Install")

        Dim anfortext As String
        Dim anforlust As Boolean = (Hamta_Inst(tavla, "anforlust", "Install") = "True")
        anfortext = Hamta_Inst(tavla, "anfortext", "Install")

        Dim radAnfortext As Integer = 0

        Dim ny_rad_utskr As Boolean = True

        ' labc starts as the upper bound of tavRad and is lowered to the new bound once empty
        ' lines have been removed.
        Dim labc As Integer = UBound(tavRad)

        ' The order of the ElseIf tests matters. "[BMake" is caught before "[B". A "[Barn" line is
        ' kept out of the "[B" branch, so it falls through to the plain "Barn" test and becomes
        ' rubRad.
        For ii = 0 To labc
            If InStr(1, tavRad(ii), "[mellan", vbTextCompare) > 0 Then
                ' Mid from position 8 drops the seven-character "[mellan" tag. For example,
                ' "[mellan Generation" leaves "Generation" after Trim.
                mellan = Trim(Mid(tavRad(ii), 8))
            ElseIf InStr(1, tavRad(ii), linje, vbTextCompare) > 0 Then
                linjeRad = linje
            ElseIf InStr(1, tavRad(ii), "[BMake", vbTextCompare) > 0 Then
                'Hanteras tillsammans med föregående rad
            ElseIf InStr(1, tavRad(ii), "[B", vbTextCompare) > 0 And InStr(1, tavRad(ii), "[Barn", vbTextCompare) <= 0 Then
                ' A "[BX" children line also switches on the listing of other families for each
                ' parent.
                If InStr(1, tavRad(ii), "[BX", vbTextCompare) > 0 Then
                    Barn_Till_Foraldrar = True
                End If
                BarnRad = tavRad(ii)
                ' The partner line is taken only when it directly follows the children line. The
                ' ii < labc guard keeps ii + 1 inside the array.
                If ii < labc Then
                    If InStr(1, tavRad(ii + 1), "[BMake", vbTextCompare) > 0 Then
                        MakeRad = tavRad(ii + 1)
                    End If
                End If
            ElseIf InStr(1, tavRad(ii), "Barn", vbTextCompare) > 0 Then
                rubRad = tavRad(ii)
            ElseIf InStr(1, tavRad(ii), "[P4", vbTextCompare) > 0 Then
                ' If several lines hold "[P4", the last one wins. If none does, radAnfortext stays
                ' 0.
                radAnfortext = ii
            End If
        Next

        '20060512
        'Tomma rader tas bort här.
        bRad = -1
        ' Removes empty lines in place. The write index bRad never passes ii, so no unread line is
        ' overwritten. For example, with lines "", "A", "[P4 x", the [P4 line moves from index 2
        ' to 1 and radAnfortext follows it.
        For ii = 0 To labc '9 jan2001 4 sep 2003, sep 2004
            If tavRad(ii) <> "" Then
                bRad += 1
                If ii = radAnfortext Then radAnfortext = bRad
                tavRad(bRad) = tavRad(ii)
                tavRadStil(bRad) = tavRadStil(ii)
                tavRadFarg(bRad) = tavRadFarg(ii)
            End If
        Next
        labc = bRad
        ReDim Preserve tavRad(bRad)
        ReDim Preserve tavRadStil(bRad)
        ReDim Preserve tavRadFarg(bRad)
        '20060512

        'Barnens utskriftsplacering styrs av tavelementen
        '[BÅTA tt nnn  (barn-rad, text och namnrad)
        '[BMake tt nnn  (makrad, text och namnrad)

        Dim famNr As Integer
        Dim fnrPers(0) As Long

        ' Slot ii opens a new generation when ii equals 2^gen. So slot 2 writes the heading for
        ' gen 1, slot 4 the heading for gen 2, and so on.
        gen = 1
        genPers = 0
        For ii = 1 To UBound(p_nr)
            If 2 ^ gen = ii Then
                'En ny generation börjar, rubrik skrivs ut
                If skrivenGen < gen Then
                    If linjeRad <> "" Then RäknaRader(linjeRad, 0)
                    If mellan <> "" And ii <= UBound(p_nr) Then
                        RäknaRader(TavleRad(gen, 0, mellan, cn, 0), 0)
                        ' The default colour is used only when the line just added at antalRader
                        ' has no colour yet (0).
                        If mFarg(antalRader) = 0 Then mFarg(antalRader) = grundfargNr0
                        mFont(antalRader) = 1
                        skrivenGen = gen
                    End If
                End If
                genPers = 0
                gen += 1
            End If
            genPers += 1
            ' In relation search, a slot is written only if it lies on the line leading down from
            ' one of the two searched persons. A slot whose person was cleared as a repeat is also
            ' left out. Otherwise a cleared slot still has an autoNr, so its reference line is
            ' written.
            If sokRelBool AndAlso Not FullTavla Then
                ny_rad_utskr = DocPP_Antabell_SokRelNr(autoNr(ii)) And p_nr(ii) > 0
            Else
                ny_rad_utskr = p_nr(ii) <> 0 Or autoNr(ii) > 0
            End If
            If ny_rad_utskr Then
                For nn = 1 To labc
                    rad0 = tavRad(nn)
                    ' "[tom" as the first line puts a blank line before each father slot (even ii)
                    ' and before each reference slot.
                    If rad0 = "[tom" And nn = 1 Then
                        ' Kan specificera tom rad i början på tavlan
                        If p_nr(ii) > 0 And ii Mod 2 = 0 Then RäknaRader("", 0)
                        If a_nr(ii) > 0 Then RäknaRader("", 0)
                    ElseIf rad0 = "[tom" Then
                        ' The blank line is not written here. The flag makes the next block that
                        ' writes output start with a blank line.
                        tomrad = True
                    ElseIf InStr(1, rad0, linje, vbTextCompare) > 0 Then ' tom rad
                        tomrad = True
                    ElseIf InStr(1, rad0, "[Vigtext", vbTextCompare) > 0 Then
                        ' Marriage text belongs to the couple, so it is written once, under the
                        ' mother's slot (odd ii).
                        If p_nr(ii) > 0 And ii Mod 2 <> 0 Then
                            DocPP_Antabell_Text(f_nr(ii), rad0, grundfargNr2, nn, forstarad, tomrad, cn, html)
                            tomrad = False : forstarad = ""
                        End If
                    ElseIf InStr(1, rad0, "[Text", vbTextCompare) > 0 Then
                        DocPP_Antabell_Text(p_nr(ii), rad0, grundfargNr2, nn, forstarad, tomrad, cn, html)
                        tomrad = False : forstarad = ""
                    ElseIf InStr(1, rad0, "[Memo", vbTextCompare) > 0 Then
                        DocPP_Antabell_Text(p_nr(ii), rad0, grundfargNr3, nn, forstarad, tomrad, cn, html)
                        tomrad = False : forstarad = ""
                    ElseIf InStr(1, rad0, "Text", vbTextCompare) > 0 Or InStr(1, rad0, "Barn", vbTextCompare) > 0 Then
                        'VigselText eller Barnsteg
                        forstarad = rad0
                        tomrad = False
                    ElseIf InStr(1, rad0, "[BMake", vbTextCompare) > 0 Then
                        'Hanteras under föregående rad
                    ElseIf InStr(1, rad0, "[B", vbTextCompare) > 0 Then '[BÅTA, [BÅXX dvs. inte [Barn eller [BMake
                        ' FamiljeNr fills fnrPers with the mother's families and returns their
                        ' count. Other families are listed only when she has more than one.
                        If Barn_Till_Foraldrar And p_nr(ii) > 0 And ii Mod 2 <> 0 Then
                            'barn till föräldrar (ej m-m)
                            ReDim fnrPers(0)
                            famNr = FamiljeNr(p_nr(ii), fnrPers, cn)
                            If famNr > 1 Then DocPP_Antabell_Sidofamiljer(p_nr(ii), f_nr(ii), fnrPers, rad0, nn, rubRad, cn)
                        End If
                        ' Children are listed once per couple. They go under the mother's slot, or
                        ' under the father's slot when the next slot has no mother or the father's
                        ' slot is the last one.
                        If (p_nr(ii) > 0 And ii Mod 2 <> 0) Then 'Barn av kvinna
                            GiftM = True
                        ElseIf (p_nr(ii) > 0 And ii Mod 2 = 0) Then 'Barn av man
                            If (UBound(p_nr) >= ii + 1 AndAlso p_nr(ii + 1) = 0) Or (UBound(p_nr) = ii) Then
                                GiftM = True
                            End If
                        End If
                        If GiftM Then
                            DocPP_Antabell_listaBarn(p_nr(ii), f_nr(ii), BarnRad, MakeRad, grundfargNr1, nn, forstarad, tomrad, cn)
                        End If
                        GiftM = False
                        tomrad = False
                        forstarad = ""
                    ElseIf InStr(1, rad0, "[V", vbTextCompare) > 0 And InStr(1, rad0, "[P", vbTextCompare) <= 0 Then
                        'Vigsadatum och kommentar skall skrivas ut
                        If tomrad Then RäknaRader("", 0)
                        If p_nr(ii) > 0 And f_nr(ii) > 0 Then
                            If Barn_Till_Foraldrar And BarnRad <> "" Then
                                If p_nr(ii) > 0 And ii Mod 2 = 0 Then
                                    ReDim fnrPers(0)
                                    famNr = FamiljeNr(p_nr(ii), fnrPers, cn)
                                    If famNr > 1 Then DocPP_Antabell_Sidofamiljer(p_nr(ii), f_nr(ii), fnrPers, BarnRad, nn, rubRad, cn)
                                End If
                            End If
                            If ii > 1 And UBound(p_nr) >= ii + 1 Then
                                If p_nr(ii + 1) > 0 Then
                                    If ii Mod 2 = 0 Then
                                        rad1 = TavleRad(p_nr(ii), f_nr(ii), rad0, cn, 0)
                                        If rad1 <> "" Then
                                            RäknaRader(rad1, nn)
                                            If mFarg(antalRader) = 0 Then mFarg(antalRader) = grundfargNr2
                                            mFont(antalRader) = 1
                                        End If
                                    End If
                                End If
                            End If
                        End If
                        tomrad = False
                        forstarad = ""
                    Else
                        rad1 = ""
                        ' A reference slot writes nothing for any line except the [P4 line. On
                        ' that line it writes the anfortext template filled for the repeated
                        ' person, or "Anförlust, se " followed by the [P4 template line.
                        If anforlust And a_nr(ii) > 0 Then
                            If InStr(1, rad0, "[P4", vbTextCompare) > 0 Then
                                If anfortext <> "" Then
                                    rad1 = TavleRad(a_nr(ii), 0, anfortext, cn, 0)
                                Else
                                    rad1 = "Anförlust, se " & TavleRad(a_nr(ii), 0, tavRad(radAnfortext), cn, 0)
                                End If
                            End If
                        Else
                            fn = f_nr(ii)
                            'Denna sats skall släcka vigseluppgifterna vid anförhänvisningar
                            If autoNr(ii) Mod 2 = 0 And vigsel = 1 Then fn = 0
                            If autoNr(ii) Mod 2 <> 0 And vigsel = 0 Then fn = 0
                            rad1 = TavleRad(p_nr(ii), fn, rad0, cn, 0)
                        End If

                        '4 dec 2001 Kapas bort om rad1= "auto"
                        ' så att inte den tas med i räkningen av radantalet
                        If Trim(rad1) = "auto" Then
                            rad1 = ""
                        Else

                            ' AnumNummer gets the slot's number and a_auto, which is the earlier
                            ' number of a repeated person.
                            jj = InStr(1, rad1, "auto", vbTextCompare) '4 mars 2005
                            If jj > 0 Then
                                rad1 = AutoNummer(AktTavla, rad1, CInt(autoNr(ii)), a_auto(ii))
                            End If
                        End If

                        If rad1 <> "" Then
                            ' For HTML output the line is linked to the person in the slot.
                            If TavleTyp = "Html" Then rad1 = Html_Lankning(rad0, rad1, p_nr(ii))
                            RäknaRader(rad1, nn)
                            If mFarg(antalRader) = 0 Then mFarg(antalRader) = grundfargNr0
                            mFont(antalRader) = 1
                        End If
                        tomrad = False
                        forstarad = ""
                    End If
                Next
            End If
        Next
        My.Forms.MDIBranero.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Tests whether an auto number lies on the line from either searched person down to the root.
    ''' The search repeatedly halves the number (the child's number) and also accepts the spouse at
    ''' each step (even + 1, odd − 1). For example, Sok_anr1 = 13 accepts 13/12, 6/7 and 3/2. The
    ''' first loop stops when tAuto reaches 1. The second loop runs until tAuto drops below 1, so it
    ''' also accepts 1 and 0.
    ''' </summary>
    Private Function DocPP_Antabell_SokRelNr(auto As Long) As Boolean
        On Error Resume Next
        Dim tAuto As Long
        Dim antar As Long = 0
        Dim ok As Boolean = False
        tAuto = Sok_anr1
        Do
            If tAuto Mod 2 = 0 Then
                antar = tAuto + 1
            Else
                antar = tAuto - 1
            End If
            If auto = tAuto Or auto = antar Then
                ok = True : Exit Do
            End If
            tAuto \= 2
        Loop Until tAuto <= 1
        If Not ok Then
            tAuto = Sok_anr2
            Do
                If tAuto Mod 2 = 0 Then
                    antar = tAuto + 1
                Else
                    antar = tAuto - 1
                End If
                If auto = tAuto Or auto = antar Then
                    ok = True : Exit Do
                End If
                tAuto \= 2
            Loop Until tAuto < 1
        End If
        Return ok
    End Function
    ''' <summary>
    ''' Writes a stored text block line by line, with font 2. Each line is indented by the text that
    ''' comes before "[" in the template line.
    ''' </summary>
    Private Sub DocPP_Antabell_Text(pn As Long, rad As String, fargNr As Integer, ii As Integer, rubRad As String,
                            tomrad As Boolean, cn As OleDb.OleDbConnection, Optional html As Boolean = False)
        'tomrad, om true, anger att en tom rad skall skrivas ut
        On Error Resume Next
        Dim typ As String = ""
        Dim rad0 As String = "" 'Resultatrad vid DocPP-utskrift
        Dim ind As String = "" 'indrag i fortsättningsrad
        Dim radtext As String 'text rad som hämtas ur tabellen
        Dim indexpos As Integer
        Dim beginIndex As Integer = 0
        If tomrad Then RäknaRader("", 0)
        If rubRad <> "" Then RäknaRader(rubRad, ii)
        indexpos = InStr(1, rad, "[", vbTextCompare)

        If indexpos > 0 Then ind = Microsoft.VisualBasic.Left(rad, indexpos - 1)
        If InStr(1, rad, "[text", vbTextCompare) > 0 Then typ = tb(4)
        If InStr(1, rad, "[memo", vbTextCompare) > 0 Then typ = tb(11)
        If InStr(1, rad, "[vigtext", vbTextCompare) > 0 Then typ = tb(5)

        ' The character right after a five-character tag picks the start index. For example,
        ' "[Text2" gives 2. "[Vigtext" has a letter in that position, so it gives 0.
        If IsNumeric(Mid(rad, indexpos + 5, 1)) Then beginIndex = CInt(Mid(rad, indexpos + 5, 1)) Else beginIndex = 0
        radtext = LopText_Data(pn, typ, cn, beginIndex)

        ' The tags wrap the whole text, so only the first piece opens with the tag and only the
        ' last piece closes it.
        If html Then radtext = "<TEXT>" & radtext & "</TEXT>"
        Do While radtext <> ""
            indexpos = InStr(1, radtext, vbCrLf, vbTextCompare) '20 okt 2005
            If indexpos > 0 Then
                ' Each piece keeps its own CRLF. For example, "ab" & vbCrLf & "cd" gives "ab" &
                ' vbCrLf, then "cd".
                rad0 = Microsoft.VisualBasic.Left(radtext, indexpos + 1)
                radtext = Mid(radtext, indexpos + 2)
            Else
                rad0 = radtext : radtext = ""
            End If
            'Inför radbrytning vid html-utskrift
            If TavleTyp = "Html" And rad0 = vbCrLf Then rad0 = "<P>"

            RäknaRader(ind & rad0, ii)
            If mFarg(antalRader) = 0 Then mFarg(antalRader) = fargNr
            mFont(antalRader) = 2
        Loop
    End Sub
    ''' <summary>
    ''' For each of the person's families other than fnIn, writes the partner's line and then the
    ''' children's lines, in colour 3 and font 2. Partners are indented by the heading's surrounding
    ''' spaces, and children by twice that.
    ''' </summary>
    Private Sub DocPP_Antabell_Sidofamiljer(pnIn As Long, fnIn As Long, Fam() As Long, rad As String, ii As Integer, rubRad As String, cn As OleDb.OleDbConnection)
        On Error Resume Next

        ' Rutinen skriver ut personens övriga familjer (sidofamiljer) med make och barn
        Dim lm As Integer = Len(rubRad) - Len(Trim(rubRad))
        Dim ind As String = Space(lm * 2) ' indrag för barnen
        Dim mak As String
        Dim sindr As String = Space(lm) ' indrag vid sidofamiljer
        Dim jj, j2, jj_maks As Integer
        Dim fNr, bNr As Long
        Dim d2, indexpos As Integer
        mak = ""
        Dim rad2 As String = ""
        Dim bf_nr(0) As Long

        jj_maks = UBound(Fam)
        d2 = 1
        d2 = BeteckningNr(AktTavla)

        indexpos = InStr(1, rad, "[BX", vbTextCompare)
        ' Skipping four characters removes "[BX" and the single character after it.
        If indexpos > 0 Then rad = Mid(rad, indexpos + 4) Else rad = Mid(rad, 4)
        'Det kan finnas fler än en sidofamilj på varje person

        For jj = 0 To jj_maks
            fNr = Fam(jj)
            If fNr <> fnIn Then
                'För varje sidofamilj skrivs maken ut
                bNr = MakeNr(fNr, pnIn, cn)
                If bNr Then
                    ' When BeteckningNr returns 0 or less, partner lines are left out, but the
                    ' children are still listed.
                    If d2 > 0 Then
                        'Mak eller fru
                        rad2 = TavleRad(bNr, fNr, rad, cn, 0)
                        mak = Partner(AktTavla, bNr, fNr, d2, cn)

                        rad2 = sindr & mak & rad2 '1 jan 2000
                        If rad2 <> "" Then RäknaRader(rad2, ii)
                        If mFarg(antalRader) = 0 Then mFarg(antalRader) = grundfargNr3
                        mFont(antalRader) = 2
                    End If
                End If
                'Sidobarn
                antbarn = BarnNr(fNr, bf_nr, cn, False)
                If antbarn > 0 And rubRad <> "" Then
                    RäknaRader(sindr & rubRad, ii) : mFont(antalRader) = 2
                End If
                For j2 = 0 To antbarn - 1
                    bNr = bf_nr(j2)
                    rad2 = TavleRad(bNr, fNr, rad, cn, 0)
                    rad2 = ind & rad2
                    If rad2 <> "" Then RäknaRader(rad2, ii)
                    If mFarg(antalRader) = 0 Then mFarg(antalRader) = grundfargNr3

                    mFont(antalRader) = 2
                Next j2
            End If
        Next jj
    End Sub
    ''' <summary>
    ''' Lists the children of family fnIn under the heading, one line each. When a partner template
    ''' exists, each child is followed by a line for every partner the child has in any of their
    ''' families.
    ''' </summary>
    Private Sub DocPP_Antabell_listaBarn(pnIn As Long, fnIn As Long, rad As String, MakeRad As String, fargNr As Integer, ii As Integer, rubRad As String, tomrad As Boolean, cn As OleDb.OleDbConnection)
        On Error Resume Next

        Dim lm As Integer = Len(rubRad) - Len(Trim(rubRad))
        Dim ind As String = Space(lm) ' används vid paragraf-indrag
        ' CInt rounds halves to even. So lm = 3 gives 2 extra spaces, and lm = 5 also gives 2.
        Dim sindr As String = Space(CInt(lm / 2)) ' extra indrag för makar
        Dim textrad, mak As String
        Dim j2, indexpos As Integer
        Dim fNr, bNr, mNr As Long
        Dim d2 As Integer
        Dim famNrLista(0) As Long
        Dim fn As Long
        Dim gin(0) As Long
        Dim MakeMakeNr As Integer

        Dim MakMak(0) As Long
        mak = ""
        textrad = ""

        fNr = FamiljeNr(pnIn, famNrLista, cn)
        Dim AntBarn As Integer = 0
        Dim MakeMakeAntal As Integer = 0
        d2 = 1
        d2 = BeteckningNr(AktTavla)
        If tomrad Then RäknaRader("", 0)
        indexpos = InStr(1, rad, "[B", vbTextCompare)
        ' Position indexpos + 3 skips "[B" plus one more character. For example, "[BX Namn"
        ' becomes "Namn".
        If indexpos > 0 Then rad = Trim(Mid(rad, indexpos + 3)) Else rad = Trim(Mid(rad, 3))
        If MakeRad <> "" Then
            indexpos = InStr(1, MakeRad, "[BMake", vbTextCompare)
            ' Position indexpos + 7 skips the six-character "[BMake" tag and the character after
            ' it.
            If indexpos > 0 Then MakeRad = Trim(Mid(MakeRad, indexpos + 7)) Else MakeRad = Trim(Mid(MakeRad, 7))
        End If

        If fnIn > 0 Then
            'Barn till föräldrar

            '26 nov 2011 ... 1 dec 2000  20060422
            fn = fnIn
            AntBarn = BarnNr(fn, gin, cn, True)
            If AntBarn > 0 And rubRad <> "" Then
                RäknaRader(rubRad, ii)
                mFarg(antalRader) = grundfargNr0 : mFont(antalRader) = 1
            End If
            'Här punktraden dvs. barnen

            For j2 = 0 To AntBarn - 1
                bNr = gin(j2)
                textrad = TavleRad(bNr, fn, rad, cn, 0)
                'Negativt nummer anger fosterbarn
                If bNr < 0 Then textrad &= " " & fosterbarnText
                If TavleTyp = "Html" Then textrad = Html_Lankning(rad, textrad, Math.Abs(bNr))
                textrad = ind & " " & textrad
                If textrad <> "" Then RäknaRader(textrad, ii)
                If mFarg(antalRader) = 0 Then mFarg(antalRader) = grundfargNr0
                mFont(antalRader) = 1

                If MakeRad <> "" Then
                    If d2 > 0 Then
                        ReDim MakMak(0)
                        ' FamiljeNr fills MakMak with the child's families. MakeNr then gives the
                        ' child's partner in each one, and 0 means there is none.
                        MakeMakeAntal = FamiljeNr(bNr, MakMak, cn)
                        For MakeMakeNr = 0 To MakeMakeAntal - 1
                            mNr = MakeNr(MakMak(MakeMakeNr), bNr, cn)
                            If mNr > 0 Then
                                mak = TavleRad(mNr, MakMak(MakeMakeNr), MakeRad, cn, 0)
                                If TavleTyp = "Html" Then mak = Html_Lankning(MakeRad, mak, mNr)
                                mak = ind & sindr & mak
                                If mak <> "" Then RäknaRader(mak, ii)
                                If mFarg(antalRader) = 0 Then mFarg(antalRader) = fargNr
                                mFont(antalRader) = 1
                            End If
                        Next
                    End If
                End If
            Next j2
        End If

    End Sub

    ''' <summary>
    ''' Returns gn, the highest slot index that was filled.
    ''' </summary>
    Public Function AnPers(cn As OleDb.OleDbConnection, tavla As String, pnIn As Long, antGen As Integer, ByRef p_nr() As Long, ByRef f_nr() As Long, ByRef g_nr() As Long) As Integer
        'Här fylls p_nr, f_nr och g_nr med anorna, numrerade från 1 (aktuell person),
        ' far på index 2*n och mor på 2*n+1.
        ' g_nr får generationsnummer (0 för aktuell person)
        On Error Resume Next
        Dim fNr, mNr, fam_nr As Long
        Dim ketjeNr1 As Integer = 0
        Dim antPers As Integer = 1
        Dim antalGeneration As Integer = 1
        Dim gn As Integer = 1   'sista ifyllda index
        Dim anf As Boolean

        ' The cap keeps 2^antGen within Integer and array limits.
        If antGen > 23 Then antGen = 23

        Dim antalParagraf As Integer = 0
        ' For example, antGen = 4 gives 7 slots whose parents are looked up. The bound sa2 = 15
        ' covers slots 1 to 15, which is four generations.
        antalParagraf = CInt(Math.Pow(2, antGen - 1) - 1)

        anf = False
        If tavla <> "SokRel" Then
            anf = (Hamta_Inst(tavla, "anforlust", "Install") = "True")
        End If

        Dim sa2 As Integer = 2 * antalParagraf + 1
        ReDim p_nr(sa2)
        ReDim a_nr(sa2)
        ReDim f_nr(sa2)
        ReDim autoNr(sa2)
        ReDim a_auto(sa2)
        ReDim g_nr(sa2)

        Dim sjv As Integer = 1

        p_nr(1) = pnIn
        g_nr(1) = 0
        Dim aType As Long = 1
        If tavla <> "SokRel" Then
            ' Auto numbers start from startnr instead of 1. For example, startnr 5 gives the
            ' father 10 and the mother 11, because each parent gets twice the child's number, plus
            ' one for the mother.
            If Hamta_Inst(tavla, "startnr", "Install") <> "" Then aType = CInt(Hamta_Inst(tavla, "startnr", "Install"))
        End If
        If aType <= 0 Then aType = 1
        autoNr(1) = aType
        Do Until sjv > antalParagraf
            mNr = 0 : fNr = 0 : fam_nr = 0

            ' The first time sjv crosses a power of two, a new generation of children begins. If
            ' the previous generation had no person, the loop stops early instead of scanning
            ' empty slots.
            If sjv >= (2 ^ ketjeNr1) Then
                'En generationsgräns passeras
                ketjeNr1 = ketjeNr1 + 1
                If antalGeneration = 0 Then Exit Do
                antalGeneration = 0
            End If
            If p_nr(sjv) Then antalGeneration = ketjeNr1
            If p_nr(sjv) Then
                fam_nr = FamNrFarMor(p_nr(sjv), fNr, mNr, cn)
                If fam_nr > 0 Then
                    If fNr > 0 Then
                        p_nr(2 * sjv) = fNr
                        autoNr(sjv * 2) = autoNr(sjv) * 2
                        ' The repeat check runs after the parent is stored in p_nr, so
                        ' AnPers_Anforlust compares only against earlier slots.
                        If anf Then AnPers_Anforlust(fNr, sjv * 2)
                        f_nr(2 * sjv) = fam_nr
                        g_nr(2 * sjv) = ketjeNr1
                        antPers = antPers + 1 : gn = sjv * 2
                    End If
                    If mNr > 0 Then
                        p_nr(2 * sjv + 1) = mNr
                        autoNr(sjv * 2 + 1) = autoNr(sjv) * 2 + 1
                        If anf Then AnPers_Anforlust(mNr, sjv * 2 + 1)
                        f_nr(2 * sjv + 1) = fam_nr
                        g_nr(2 * sjv + 1) = ketjeNr1
                        antPers = antPers + 1 : gn = sjv * 2 + 1
                    End If
                End If
            End If
            sjv = sjv + 1
            ' DoEvents keeps the window responsive during long lookups.
            System.Windows.Forms.Application.DoEvents()
        Loop

        ' Stores the auto numbers of the two searched persons for DocPP_Antabell_SokRelNr. If a
        ' person appears more than once, the last slot up to gn wins.
        If Not FullTavla And sokRelBool Then
            'Två släktingar sökes, hämta deras auto-nummer
            For sjv = 1 To gn
                If p_nr(sjv) = Sok_pn1 Then Sok_anr1 = autoNr(sjv)
                If p_nr(sjv) = Sok_pn2 Then Sok_anr2 = autoNr(sjv)
            Next sjv

        End If
        Return gn
    End Function
    ''' <summary>
    ''' Marks slot antPers as a reference if its person already sits in an earlier slot, using the
    ''' first match found. It works on the module-level p_nr, a_nr, autoNr and a_auto. Clearing p_nr
    ''' makes DocPP_Antabell_Innehåll print the slot through a_nr and a_auto.
    ''' </summary>
    Private Sub AnPers_Anforlust(pn As Long, antPers As Integer)
        On Error Resume Next
        Dim sjv As Integer
        For sjv = 1 To antPers - 1
            If pn = p_nr(sjv) Then
                a_nr(antPers) = pn
                p_nr(antPers) = 0
                a_auto(antPers) = autoNr(sjv)
                Exit For
            End If
        Next sjv


    End Sub
    ''' <summary>
    ''' Returns how many children share the family in which pn is a child. It also returns that
    ''' family, pn's birth-order number and the nearest siblings before and after pn. Column 1 holds
    ''' the order and column 2 holds the child's number.
    ''' </summary>
    Private Function AntalBarniFamilj(pn As Long, ByRef fn As Long, ByRef ordnNr As Integer, ByRef syskonFöre As Long, ByRef syskonEfter As Long, cn As OleDb.OleDbConnection) As Integer
        On Error Resume Next
        Dim sql As String
        Dim antal As Integer = 0 '20070301
        Dim ordn As Integer = 0
        Dim barnIng As Integer
        Dim bf_nr(0) As Long
        sql = "SELECT [" & vf(0) & "] FROM [" & tb(7) & "] WHERE [" & pf(0) & "] = " & pn

        Dim Cm1 As New OleDbCommand(sql, cn)
        Dim Red1 As OleDbDataReader = Cm1.ExecuteReader
        If Red1.Read Then
            ' fn is overwritten only when a row is found. Otherwise the caller's value is used for
            ' the second query.
            fn = CLng(Red1.GetValue(0))
        End If
        Red1.Close()

        If fn > 0 Then
            sql = "SELECT * FROM [" & tb(7) & "] WHERE [" & vf(0) & "]  = " & fn

            Dim Cm2 As New OleDbCommand(sql, cn)
            Dim Red2 As OleDbDataReader = Cm2.ExecuteReader
            Do While Red2.Read
                antal = antal + 1
                barnIng = CInt(Red2.GetValue(1))
                ' The array grows to the largest order number seen, so children are stored by
                ' order and not by reading position.
                If UBound(bf_nr) < barnIng Then ReDim Preserve bf_nr(barnIng)
                bf_nr(barnIng) = CLng(Red2.GetValue(2))
                If bf_nr(barnIng) = pn Then ordn = barnIng
            Loop
            Red2.Close()
        End If
        ' For example, with three children and pn at order 2, the sibling before is child 1 and
        ' the sibling after is child 3. With a single child, the ordn = 1 branch gives no
        ' siblings.
        If ordn = 0 Then
            syskonFöre = 0 : syskonEfter = 0
        ElseIf ordn = 1 Then
            syskonFöre = 0 : If antal > 1 Then syskonEfter = bf_nr(ordn + 1) Else syskonEfter = 0
        ElseIf ordn = antal Then
            syskonFöre = bf_nr(ordn - 1) : syskonEfter = 0
        Else
            syskonFöre = bf_nr(ordn - 1) : syskonEfter = bf_nr(ordn + 1)
        End If
        ordnNr = ordn
        ' Abs removes the foster-child sign from the sibling numbers.
        syskonFöre = Math.Abs(syskonFöre)
        syskonEfter = Math.Abs(syskonEfter)
        Return antal
    End Function

End Module
