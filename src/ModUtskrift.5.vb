' Draws the pages of several family-chart layouts onto the graphics of a PrintPageEventArgs: an
' indented descendant list that can run over many pages, a butterfly chart, a cousin chart and a
' boxed descendant chart, plus two helpers for the partner-label setting. Each drawing routine
' opens its own OleDb connection from modAktuellPerson.ConnString, fills module-level arrays
' through StamPers, AnPers or a similar call, draws, and then closes the connection. The indented
' list is built only on page 0, by a recursive walk that appends rows to shared arrays (m, xPos,
' mFarg, pnrAttl). Later pages reuse those arrays: antRaderITavla marks the last row already
' printed, and yForts carries vertical lines across page breaks. Layout values such as hojd, vidd,
' rubHojd and antled are module state read by every routine.
Partial Module ModUtskrift


    ''' <summary>
    ''' Prints one page of the indented descendant list. On page 0 it builds every row and works out
    ''' row spacing and page count, then each call draws rows antRaderITavla+1 through
    ''' antRaderITavla+linesPerPage, so calls must come in page order. Under On Error Resume Next a
    ''' failing statement is skipped and the page still prints.
    ''' </summary>
    Private Sub DocPP_Attlingar(ByVal x1 As Integer, ByVal x2 As Integer, ByVal y1 As Integer, ByVal y2 As Integer,
ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        'skriver ut en attlingstavla
        On Error Resume Next

        Dim tavlaAntNr As Boolean
        Dim myFont As System.Drawing.Font
        Dim rad, relInr As Integer
        Dim myBrush_Renamed As System.Drawing.SolidBrush
        Dim rubrikBrush As System.Drawing.SolidBrush = Nothing
        Dim font_Renamed As System.Drawing.Font
        Dim radhojd As Single
        Dim LEDx_M, LEDr As Integer
        Dim rutX, delY, delY2, No, antprinted As Integer
        Dim relFader, relModer, relFarForZ, tempFnr, fortsNr As Integer
        Dim relBarn, relBarn1, relBarn2 As Long
        Dim py As Single, py2, py3, SokxPos As Integer
        Dim ConnString As String
        Dim cn As New OleDb.OleDbConnection

        ' The connection stays open for the whole page because the recursive row builder and the
        ' per-row family lookups below all query through it.
        ConnString = modAktuellPerson.ConnString("")
        cn.ConnectionString = ConnString
        cn.Open()

        ' Only page 0 rebuilds the rows, and resetting antAtt, ledAttl and the arrays here makes a
        ' new print job start from an empty list. deltaIndr of 20 is the indent per generation.
        If SidNr = 0 Then
            antAtt = 0
            deltaIndr = 20
            ledAttl = 0
            ReDim xPos(0)

            ' A generation count of 0 falls back to 4. genAtt then holds one running child index
            ' per generation, all zero after ReDim.
            If antled = 0 Then antled = 4
            ReDim genAtt(antled)

            Dim lPnr As Long
            lPnr = pnAktTavla

            ' StamPers is called with antled + 1 generations from the chart's root person before
            ' the walk reads genPers, genMake, genFam and genBarn. Row 0 records the root.
            StamPers(lPnr, antled + 1, cn, 0)

            pnrAttl(0) = lPnr

            ReDim m(0), mm(0)
            Dim bet As Integer = 1
            ' The label code decides during the walk whether partner rows appear (a negative code
            ' hides them) and whether they get a prefix.
            bet = BeteckningNr(AktTavla)

            ' Starts the walk at generation 0, index 0, with the root's row text tavRad(0). The
            ' walk appends rows to m and xPos in display order.
            DocPP_Attlingar_Rekursiv(antled, ledAttl, 0, tavRad(0), xPos, bet, cn)

            ' yForts holds, per generation column, the page number on which a cut vertical line
            ' must be continued, with 0 meaning nothing pending.
            ReDim yForts(antled)

            ' Row spacing is the font height times radAvst. If the usable height is not a whole
            ' number of rows, one row is dropped and the spacing stretched so that linesPerPage +
            ' 1 rows exactly fill it. Example: height 700 at spacing 30 gives 23.33, so
            ' linesPerPage becomes 22 and deltaY becomes 700/23, about 30.4.
            deltaY = printFont.GetHeight(e.Graphics) * radAvst
            linesPerPage = Int((hojd - rubHojd) / deltaY)
            If (hojd - rubHojd) / deltaY > linesPerPage Then
                linesPerPage = linesPerPage - 1
                deltaY = (hojd - rubHojd) / (linesPerPage + 1)
            End If

            ' The row count used for paging comes from DocPP_KollaRader_Attl, which is given the
            ' built rows, their indents and the printable width.
            Dim antx As Integer = DocPP_KollaRader_Attl(m, xPos, vidd, printFont, e)

            ' If the stored quotient fell below the exact one, another page is added for the
            ' remainder. Example: 50 rows at 20 per page is 2.5; stored as 2, the 0.5 left over
            ' adds a third page.
            antal_sidor = antx / linesPerPage
            If antx / linesPerPage - antal_sidor > 0 Then antal_sidor = antal_sidor + 1

        End If

        '----------

        tavlaAntNr = modAktuellPerson.Hamta_Inst(AktTavla, "numtyp", "Install") = "Med nr"

        ' tavlaAntNr is true when the chart's numtyp setting is "Med nr". This bold font then
        ' prints the generation number inside each row marker.
        myFont = New Font("Tahoma", 8, FontStyle.Bold)

        relInr = 0
        myBrush_Renamed = Nothing
        font_Renamed = Nothing
        radhojd = 0.0#

        ' Markers have radius 4 and sit 15 units in from the left edge. A row's text starts at
        ' that origin plus its indent plus one radius.
        LEDr = 4 : LEDx_M = x1 + 15

        ' py is the top of the current text row, starting half a row below the heading area. It
        ' advances by deltaY only for rows that exist.
        py = y1 + rubHojd + deltaY / 2

        relModer = 0
        relFarForZ = 0

        py2 = 0
        py3 = 0
        SokxPos = 0
        rutX = 0
        relBarn = 0
        relBarn1 = 0

        ' Covers this page's slice of rows. After the loop rad is one past the slice, and the end
        ' of the method stores rad - 1 as the last printed row.
        For rad = antRaderITavla + 1 To linesPerPage + antRaderITavla
            If Not NoPrint Then

                ' Rows past the end of mm are skipped, so the last page can print fewer than
                ' linesPerPage rows.
                If UBound(mm) >= rad Then

                    ' Row 1 is the root and uses the heading colour. That brush is created once
                    ' per page and disposed after the loop.
                    If rad = 1 Then
                        If rubrikBrush Is Nothing Then rubrikBrush = New System.Drawing.SolidBrush(printRubrikFontColor)
                        myBrush_Renamed = rubrikBrush
                        font_Renamed = printFont
                    ElseIf mmFarg(rad) = 2 Then     'Huvudpersoner
                        myBrush_Renamed = defaultBrush
                        font_Renamed = printFont

                    ElseIf mmFarg(rad) = 1 Then     'Byte av färg på varannan rad
                        myBrush_Renamed = myBrush2
                        font_Renamed = printFont2
                    Else
                        myBrush_Renamed = myBrush
                        font_Renamed = printFont
                    End If
                    ' The chosen font's height is used to centre the marker and connector
                    ' vertically on the text.
                    radhojd = font_Renamed.GetHeight(e.Graphics)
                    ' In search mode, a row whose person number matches either searched person
                    ' gets the highlight brush, which the marker below also uses.
                    If sokRelBool Then
                        If Sok_pn1 = pnrAttl(rad) Or Sok_pn2 = pnrAttl(rad) Then myBrush_Renamed = myBrushMarkering
                    End If
                    DocPP_SkrivRad(mm(rad), font_Renamed, myBrush_Renamed, LEDx_M + xPos(rad) + LEDr, py, e)

                    ' Partner rows are indented by deltaIndr \ 3 on top of their generation, so
                    ' their indent is not a multiple of deltaIndr and they get no marker. The root
                    ' gets a filled dot, and descendant rows take the other branch.
                    If rad = 1 Or xPos(rad) Mod deltaIndr <> 0 Then
                        If rad = 1 Or xPos(rad) = 0 Then
                            e.Graphics.FillEllipse(myBrush_Renamed,
                                                   New Rectangle(LEDx_M + xPos(rad) - LEDr, py + radhojd / 2 - LEDr,
                                                                 3 * LEDr, 3 * LEDr))
                        End If
                    Else

                        ' A short horizontal stub runs at mid-row from the marker's left edge back
                        ' to the parent's column. Example with x1 = 0 and indent 40: it runs from
                        ' 15 + 40 - 6 = 49 to 15 + 40 - 20 = 35.
                        py2 = LEDx_M + xPos(rad) - 1.5 * LEDr
                        py3 = py + 0.5 * radhojd
                        delY = LEDx_M + xPos(rad) - deltaIndr
                        delY2 = py + 0.5 * radhojd
                        e.Graphics.DrawLine(myPen, py2, py3, delY, delY2)

                        ' With numbering on, an outlined circle holds the generation number xPos /
                        ' deltaIndr, so indent 40 prints 2. Otherwise the circle is filled.
                        If tavlaAntNr Then
                            e.Graphics.DrawEllipse(myPen,
                                                   New Rectangle(py2, py + radhojd / 2 - 1.5 * LEDr, 3 * LEDr, 3 * LEDr))

                            relInr = xPos(rad) / deltaIndr
                            DocPP_SkrivRad(CStr(relInr), myFont, myBrush_Renamed,
                                       LEDx_M + xPos(rad) - 2.5 * LEDr, py, e)
                        Else
                            e.Graphics.FillEllipse(myBrush_Renamed,
                                                   New Rectangle(py2, py + radhojd / 2 - 1.5 * LEDr, 3 * LEDr,
                                                                 3 * LEDr))
                        End If
                    End If
                    '------------------------------------

                    If SidNr >= 1 Then
                        ' On later pages, a row whose parent column has a continuation pending for
                        ' this page gets a vertical line from the top of the chart area down to
                        ' it. The flag is then cleared so the line is drawn once.
                        For No = 0 To UBound(yForts)
                            If (xPos(rad) - deltaIndr) / deltaIndr = No And yForts(No) = SidNr Then
                                delY2 = LEDx_M + xPos(rad) - deltaIndr
                                SokxPos = CInt(y1 + rubHojd)
                                e.Graphics.DrawLine(myPen, delY2, py + CLng(deltaY) \ 2, delY2, SokxPos)
                                yForts(No) = 0
                            End If
                        Next
                    End If

                    ' Search mode draws only on the first page. Each person row gets a line up to
                    ' the nearest earlier person row in its parent column. antprinted starts at
                    ' one row and adds a row for each row passed, so a parent three rows up gives
                    ' 3 * deltaY.
                    If sokRelBool And FullTavla = False Then
                        If rad > 1 And pnrAttl(rad) > 0 AndAlso SidNr = 0 Then
                            delY2 = LEDx_M + xPos(rad) - deltaIndr
                            SokxPos = py + radhojd / 2
                            antprinted = deltaY
                            For No = rad - 1 To 1 Step -1
                                If pnrAttl(No) > 0 And xPos(No) = xPos(rad) - deltaIndr Then Exit For
                                antprinted = antprinted + deltaY
                            Next
                            e.Graphics.DrawLine(myPen, delY2, SokxPos, delY2, SokxPos - antprinted)
                        End If

                    Else

                        ' Full mode handles rows after the root. Partner rows carry negative
                        ' numbers and are skipped by the next test.
                        If rad > 1 Then

                            If pnrAttl(rad) > 0 Then

                                relFader = 0 : relModer = 0 : relBarn = 0 : relBarn1 = 0 : relBarn2 = 0 : relFarForZ = 1
                                ' AntalBarniFamilj fills relBarn1 and the other variables by
                                ' reference. relBarn1 is then looked up forward among the rows to
                                ' find where this row's downward line should end.
                                relFader = AntalBarniFamilj(pnrAttl(rad), relBarn2, relModer, relBarn, relBarn1, cn)
                                If relBarn1 > 0 Then
                                    For No = rad To UBound(mm)
                                        If relBarn1 = pnrAttl(No) Then
                                            relFarForZ = No : Exit For
                                        End If
                                    Next

                                    ' The line runs in the parent column from this row down to the
                                    ' found row. If that point is past the page bottom, the line
                                    ' is clipped at y2 and yForts flags the column for the next
                                    ' page; for example, indent 60 with deltaIndr 20 flags column
                                    ' 2.
                                    delY2 = LEDx_M + xPos(rad) - deltaIndr
                                    SokxPos = CInt(py + deltaY + ((relFarForZ - rad) * deltaY))

                                    If SokxPos > y2 Then
                                        SokxPos = y2
                                        fortsNr = (xPos(rad) - deltaIndr) / deltaIndr
                                        yForts(fortsNr) = SidNr + 1
                                    Else
                                        ' Inside the page, the end is pulled back one row and then
                                        ' down two radii, so it stops 2 * LEDr below the top of
                                        ' the target row.
                                        SokxPos = SokxPos - deltaY + 2 * LEDr
                                    End If
                                    e.Graphics.DrawLine(myPen, delY2, py, delY2, SokxPos)
                                End If

                                ' When either returned count is 1, the parents found by Föräldrar
                                ' are searched for upward from this row. A line then climbs the
                                ' parent column to that row, clipped at the top of the chart area;
                                ' a parent four rows up gives an end at py + 8 - 4 * deltaY.
                                If relModer = 1 Or relFader = 1 Then
                                    relBarn = 0 : relBarn1 = 0 : tempFnr = 0
                                    Föräldrar(relBarn2, relBarn, relBarn1, cn)
                                    For No = rad To 1 Step -1
                                        If relBarn = pnrAttl(No) Or relBarn1 = pnrAttl(No) Then
                                            tempFnr = No : Exit For
                                        End If
                                    Next
                                    If tempFnr > 0 Then
                                        delY2 = LEDx_M + xPos(rad) - deltaIndr
                                        SokxPos = CInt(py + 2 * LEDr - ((rad - tempFnr) * deltaY))
                                        If SokxPos < y1 + rubHojd Then SokxPos = CInt(y1 + rubHojd)
                                        e.Graphics.DrawLine(myPen, delY2, py + 2 * LEDr, delY2, SokxPos + LEDr)
                                    End If
                                End If


                                ' Near the bottom of a later page (the last two slots), every
                                ' column still flagged for this page gets a full-height line and
                                ' is flagged again for the next page, so one line can cross
                                ' several pages.
                                If SidNr > 0 Then
                                    If rad - antRaderITavla >= linesPerPage - 1 Then
                                        For No = 0 To UBound(yForts)
                                            If yForts(No) = SidNr Then
                                                delY2 = LEDx_M + No * deltaIndr
                                                e.Graphics.DrawLine(myPen, delY2, y1 + rubHojd, delY2, y2)
                                                yForts(No) = SidNr + 1
                                            End If
                                        Next
                                    End If
                                End If

                            End If

                            ' On the last slot of the page, the code walks up to the nearest
                            ' person row, counting rows in rutX. If that person's children fall
                            ' within the printed generations and one of the person's families has
                            ' children, a line runs from that row to the page bottom. The person
                            ' sits at index rad - rutX + 1, so a person two rows up gives rutX =
                            ' 3.
                            If rad - antRaderITavla >= linesPerPage Then
                                rutX = 0
                                relBarn2 = 0
                                For No = rad To 1 Step -1
                                    rutX = rutX + 1
                                    If pnrAttl(No) > 0 Then
                                        relBarn2 = pnrAttl(No) : Exit For   'Personen en tavla uppåt vars familj visas
                                    End If
                                Next
                                Dim ftempNr(0), btempNr(0) As Long
                                Dim ledNr As Integer = xPos(rad - rutX + 1) / deltaIndr
                                If ledNr < antled - 1 Then
                                    relModer = 0
                                    ' FamiljeNr returns the number of families and fills ftempNr.
                                    ' The first family for which BarnNr returns a positive count
                                    ' is enough to draw the line.
                                    relFader = FamiljeNr(relBarn2, ftempNr, cn)
                                    For No = 0 To relFader - 1
                                        relModer = BarnNr(ftempNr(No), btempNr, cn, False)
                                        If relModer > 0 Then Exit For
                                    Next
                                    If relBarn2 > 0 And relModer > 0 Then
                                        delY2 = LEDx_M + xPos(rad - rutX + 1)
                                        SokxPos = CInt(y2 - rutX * deltaY)
                                        e.Graphics.DrawLine(myPen, delY2, SokxPos, delY2, y2)
                                    End If
                                End If
                            End If

                        End If
                    End If
                    ' The row position advances only after a drawn row, so skipped rows leave no
                    ' gap.
                    py = py + deltaY
                End If
            End If
        Next

        cn.Close()
        myFont.Dispose()
        If rubrikBrush IsNot Nothing Then rubrikBrush.Dispose()
        ' The next call resumes after this row.
        antRaderITavla = rad - 1

    End Sub

    ''' <summary>
    ''' Appends the row for person index pnr of generation led, then one row per partner, each
    ''' followed by recursive rows for that family's children, so the list comes out depth-first.
    ''' Each row's text goes to m, its indent to xPos, its colour class to mFarg and its person
    ''' number to pnrAttl, and these arrays grow one slot at a time. Recursion stops at generation
    ''' antled.
    ''' </summary>
    Private Sub DocPP_Attlingar_Rekursiv(ByVal antled As Integer, ByVal led As Integer,
                                     ByVal pnr As Integer, ByVal AttlRad As String,
                                     ByRef xPos() As Integer, ByVal Beteckning As Integer,
                                     ByVal cn As OleDb.OleDbConnection)
        'Kollar vilka barn personen har och skriver in dem i matrisen m
        On Error Resume Next

        Dim maka, makaPrt, maka1Prt As Long
        Dim iM, [iF], iB, iP As Integer
        Dim pnrPartner As String = ""
        Dim maka1Par As String = ""
        Dim barn1 As String = ""
        Dim B As String
        Dim No As Integer
        Dim skrivetRad As Boolean = True


        ' A negative entry in genPers marks a foster child. The sign is kept in makaPrt so
        ' fosterbarnText can be added, and it is removed before the number is used.
        maka = genPers(led, pnr)

        If led < antled And skrivetRad Then
            If maka < 0 Then
                makaPrt = maka
            Else
                makaPrt = 0
            End If
            maka = Math.Abs(maka)

            ' The partner list and the family list are comma-separated and run in step with each
            ' other. genBarn holds one ';'-separated group of children per family.
            pnrPartner = genMake(led, pnr)
            maka1Par = genFam(led, pnr)
            barn1 = genBarn(led, pnr)

            ' antAtt is the shared row counter. It advances even when the row is not written, so a
            ' filtered-out person still takes a slot.
            antAtt = antAtt + 1

            If UBound(m) < antAtt Then
                ReDim Preserve m(antAtt), xPos(antAtt), mFarg(antAtt), mStil(antAtt), mFont(antAtt), pnrAttl(antAtt)
            End If

            ' In search mode on a partial chart, only people listed in genNr get text; the others
            ' stay blank.
            If sokRelBool And FullTavla = False Then
                skrivetRad = False
                For No = 1 To UBound(genNr)
                    If maka = genNr(No) Then skrivetRad = True : Exit For
                Next
            End If

            If skrivetRad Then
                ' The indent is deltaIndr per generation. Even generations get colour class 1, so
                ' colours alternate between generations.
                xPos(antAtt) = deltaIndr * led
                m(antAtt) = TavleRad(maka, 0, AttlRad, cn, 0)
                If makaPrt < 0 Then m(antAtt) = m(antAtt) & " " & fosterbarnText
                pnrAttl(antAtt) = maka
                If led Mod 2 = 0 Then mFarg(antAtt) = 1
            End If
            '----------------------------------------------------------------

            If pnrPartner <> "" Then
                ' Each pass takes the next partner and family number up to a comma. The loop ends
                ' when the partner list is empty or has no comma left.
                Do
                    iM = InStr(1, pnrPartner, ",", vbTextCompare)
                    If iM > 0 Then
                        makaPrt = Left(pnrPartner, iM - 1)
                        pnrPartner = Mid(pnrPartner, iM + 1)
                    End If
                    [iF] = InStr(1, maka1Par, ",", vbTextCompare)
                    If [iF] > 0 Then
                        maka1Prt = Left(maka1Par, [iF] - 1)
                        maka1Par = Mid(maka1Par, [iF] + 1)
                    End If

                    ' A partner row is added only for a positive partner number and when the label
                    ' code is not -1. Its person number is stored negated so the page drawer
                    ' treats it as a partner. Its indent deltaIndr * led + deltaIndr \ 3 (for
                    ' example 20 + 6 = 26) keeps it off the marker grid.
                    If makaPrt > 0 And Beteckning >= 0 Then     'Partner
                        antAtt = antAtt + 1
                        If UBound(m) < antAtt Then
                            ReDim Preserve m(antAtt), xPos(antAtt), mFarg(antAtt), mStil(antAtt), mFont(antAtt), pnrAttl(antAtt)
                        End If
                        If skrivetRad Then
                            Dim tempText As String = ""
                            ' Code 0 gives no prefix; above 0, the text from Partner is put before
                            ' the row text.
                            If Beteckning > 0 Then tempText = Partner(AktTavla, makaPrt, maka1Prt, Beteckning, cn)
                            m(antAtt) = TavleRad(makaPrt, maka1Prt,
                                                 tempText & AttlRad, cn, 0)
                            pnrAttl(antAtt) = 0 - makaPrt : mFarg(antAtt) = 2
                        End If
                        xPos(antAtt) = deltaIndr * led + deltaIndr \ 3
                    End If

                    ' This family's children group is taken up to the next ';'. If there is no
                    ' ';', B stays empty and no children are walked for this partner.
                    If barn1 <> "" Then 'Kolla om barn finns, eller är det bara ex
                        B = ""
                        iB = InStr(1, barn1, ";", vbTextCompare)
                        If iB > 0 Then B = Left(barn1, iB - 1)
                        barn1 = Mid(barn1, iB + 1)

                        If B <> "" Then
                            ' There is one recursive call per comma-separated entry in the group,
                            ' so "5,7" and "5,7," both give two calls. The child is not read from
                            ' B: each call uses the running index genAtt(led + 1), so children are
                            ' taken from genPers in the order they were stored there.
                            Do
                                iP = InStr(1, B, ",", vbTextCompare)
                                If iP > 0 Then B = Mid(B, iP + 1)
                                'recursive call
                                DocPP_Attlingar_Rekursiv(antled, led + 1, genAtt(led + 1), AttlRad, xPos, Beteckning, cn)
                                genAtt(led + 1) = genAtt(led + 1) + 1
                            Loop Until B = "" Or iP = 0
                        End If
                    End If

                Loop Until pnrPartner = "" Or iM = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Maps the chart's beteckning setting text to a code. -1 hides partners, 0 shows them without
    ''' a label, 1 to 3 pick a label split by person, and 4 and 5 use the whole text when there is
    ''' marriage data. An empty or unmatched setting gives 1.
    ''' </summary>
    Public Function BeteckningNr(ByVal Tavla As String) As Integer
        '8 sept 2005
        On Error Resume Next
        BeteckningNr = 1
        If modAktuellPerson.Hamta_Inst(Tavla, "beteckning", "Install") <> "" Then
            If modAktuellPerson.Hamta_Inst(Tavla, "beteckning", "Install") = "Ingen make/maka" Then BeteckningNr = -1
            If modAktuellPerson.Hamta_Inst(Tavla, "beteckning", "Install") = "Ingen beteckning" Then BeteckningNr = 0
            If modAktuellPerson.Hamta_Inst(Tavla, "beteckning", "Install") = "Make/Maka" Then BeteckningNr = 1
            If modAktuellPerson.Hamta_Inst(Tavla, "beteckning", "Install") = "Make/Maka/Partner" Then BeteckningNr = 2
            If modAktuellPerson.Hamta_Inst(Tavla, "beteckning", "Install") = "Make/Maka/Sambo" Then BeteckningNr = 3
            If modAktuellPerson.Hamta_Inst(Tavla, "beteckning", "Install") = "Vigsel" Then BeteckningNr = 4
            If modAktuellPerson.Hamta_Inst(Tavla, "beteckning", "Install") = "Vigd med" Then BeteckningNr = 5
        End If

    End Function

    ''' <summary>
    ''' Builds the label put before a partner row. For codes 1 to 3 the setting is split at '/': the
    ''' first part is used when PersUppg returns "M", the second when it returns "Q", and a third
    ''' part replaces either when VigUppg has nothing for the family. Example: "Make/Maka/Sambo" for
    ''' a family with no VigUppg entry gives "Sambo: ". For other codes, the whole setting is used
    ''' when VigUppg has an entry. With no label the result is "".
    ''' </summary>
    Public Function Partner(ByVal tavla As String, ByVal pn As Long, ByVal fn As Long, ByVal Beteckning As Integer, ByVal cn As OleDb.OleDbConnection) As String
        On Error Resume Next
        Dim tempB As String
        Dim tempM As String = "", tempF As String = "", tempP As String = "", tempS As String = ""
        Dim ind As Integer = 0

        tempB = modAktuellPerson.Hamta_Inst(tavla, "beteckning", "Install")

        If Beteckning > 0 And Beteckning < 4 Then

            ind = InStr(1, tempB, "/", vbTextCompare)

            tempF = Left(tempB, ind - 1)
            tempB = Mid(tempB, ind + 1)

            ' Code 1 expects only two parts, so everything after the first '/' is the second
            ' label.
            If Beteckning = 1 Then
                tempM = tempB
            Else
                ind = InStr(1, tempB, "/", vbTextCompare)
                tempM = Left(tempB, ind - 1)
                tempB = Mid(tempB, ind + 1)
                If tempB <> "" Then tempP = tempB
            End If

            'Tar fram relevant make eller maka
            If PersUppg(pn, 1, cn) = "M" Then
                tempS = tempF
            ElseIf PersUppg(pn, 1, cn) = "Q" Then
                tempS = tempM
            End If

            'Ändrar till Partner om personen var ogift och har partner. (Beteckning = 2)
            If tempP <> "" Then
                If VigUppg(fn, 1, cn) = "" Then tempS = tempP
            End If
        Else
            If VigUppg(fn, 1, cn) <> "" Then tempS = tempB
        End If

        If tempS <> "" Then
            Partner = tempS & ": "
        Else
            Partner = ""
        End If

    End Function

    ''' <summary>
    ''' Draws a butterfly chart. The first columns use boxes drawn by DocPP_Antavla_RutUppg, after
    ''' AnPers has filled p_nr and f_nr for pnAktTavla and p_nr2 and f_nr2 for pn2AktTavla. Further
    ''' columns show generations of pnAktTavla from StamPers. There are antled columns of the first
    ''' kind and antled - 1 of the second, so the width is split into antled * 2 - 1 boxes with
    ''' 3-unit gaps: width 1000 and antled 3 give (1000 - 18) / 5 = 196.4.
    ''' </summary>
    Private Sub DocPP_Fjarilstavla(ByVal x1 As Integer, ByVal x2 As Integer, ByVal y1 As Integer, ByVal y2 As Integer, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        'Skriver ut en tavla i formen av en fjäril
        On Error Resume Next

        If antled = 0 Then antled = 3

        Dim tavHojd As Single = hojd - rubHojd
        Dim tavVidd As Single = vidd
        Dim topp As Single = 3
        Dim ruttext As Single = (tavVidd - antled * 2 * topp) / (antled * 2 - 1)
        Dim XStart As Single = x1
        Dim YStart As Single = y1 + rubHojd
        Dim Xavst As Single = ruttext + topp
        Dim radavst, ruthojd As Single
        Dim relNrU, relNrN As Integer
        Dim px, py As Single
        Dim No, Niva As Integer

        'Create a data connection
        Dim cn As New OleDb.OleDbConnection(modAktuellPerson.ConnString(""))
        cn.Open()

        ReDim p_nr(1), f_nr(1), p_nr2(1), f_nr2(1)

        Dim mpNr(1) As Long, pfNr(1) As Long
        AnPers(cn, AktTavla, pnAktTavla, antled, p_nr, f_nr, mpNr)
        AnPers(cn, AktTavla, pn2AktTavla, antled, p_nr2, f_nr2, pfNr)

        StamPers(pnAktTavla, antled, cn, 0)

        '===================================
        For Niva = 1 To antled
            ' The column moves right by one box plus a gap per level. Level 1 has 2^antled boxes,
            ' and each level halves the count.
            px = XStart + topp + Xavst * (Niva - 1)

            ' The last level keeps the box height of the level before it and is shifted down one
            ' slot, so its 2 boxes are centred where 4 would be. With antled 3 the levels hold 8,
            ' 4 and 2 boxes.
            If Niva < antled Then
                ruthojd = (tavHojd - (2 ^ (antled - Niva + 1) + 1) * topp) / (2 ^ (antled - Niva + 1))
            End If
            radavst = ruthojd + topp
            ' The upper half counts relation numbers down from the level's box count, and the
            ' lower half counts up from half of it, so both cover the same range. For 8 boxes the
            ' top gets 7, 6, 5, 4 with selector 0 and the bottom gets 4, 5, 6, 7 with selector 2.
            relNrU = 2 ^ (antled - Niva + 1)
            relNrN = 2 ^ (antled - Niva) - 1

            For No = 1 To 2 ^ (antled - Niva + 1)

                py = YStart + topp + radavst * (No - 1)

                If Niva = antled Then py = py + radavst

                If No <= 2 ^ (antled - Niva + 1) / 2 Then
                    relNrU = relNrU - 1
                    DocPP_Antavla_RutUppg(relNrU, antled - Niva, px, py, ruttext, 0, ruthojd, e, cn, 0, 0)
                Else
                    relNrN = relNrN + 1
                    DocPP_Antavla_RutUppg(relNrN, antled - Niva, px, py, ruttext, 0, ruthojd, e, cn, 2, 0)
                End If
            Next
        Next

        'Förfäder---------------------------------
        For Niva = 1 To antled - 1
            ' The remaining columns follow on from the last column drawn above. Each one splits
            ' the height evenly among antPersPerGen for its generation.
            antbarn = antPersPerGen(Niva)

            ruthojd = (tavHojd - (antbarn + 1) * topp) / antbarn
            radavst = ruthojd + topp
            px = px + Xavst
            For No = 0 To antbarn - 1
                py = YStart + topp + radavst * No
                DocPP_Stamtavla_RutUppg(genPers(Niva, No), "", "", Niva, px, py, ruttext, 0, ruthojd, e, cn)
            Next

        Next
        'end förfäder----------------------------

        cn.Close()

    End Sub

    ''' <summary>
    ''' Draws a cousin chart. The overloaded DocPP_Kusintavla fills the data, then each of antled
    ''' columns stacks KusinGenAnt(niva) boxes evenly, with gaps of 1. relNr keeps counting across
    ''' columns, so boxes are numbered 1, 2, … in column order and passed as the relation number.
    ''' </summary>
    Private Sub DocPP_Kusintavla(ByVal x1 As Integer, ByVal x2 As Integer, ByVal y1 As Integer, ByVal y2 As Integer, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        'skriver ut kusintavla
        On Error Resume Next

        If antled = 0 Then antled = 3

        Dim tavHojd As Single = hojd - rubHojd
        Dim tavVidd As Single = vidd
        Dim rad As Single = 1
        ' rubrikhojd is the column width: width 900 and antled 3 give (900 - 6) / 3 = 298.
        Dim rubrikhojd As Single = (tavVidd - antled * (rad + 1)) / antled
        Dim XStart As Single = x1
        Dim YStart As Single = y1 + rubHojd
        Dim rutlangd, radavst, px, py As Single
        Dim niva, antbarn, relNr As Integer

        'Create a data connection
        Dim cn As New OleDb.OleDbConnection(modAktuellPerson.ConnString(""))
        cn.Open()

        DocPP_Kusintavla(pnAktTavla, AktTavla, cn)

        relNr = 0

        For niva = 1 To antled

            '========================================
            radavst = (tavHojd - (KusinGenAnt(niva) + 1) * rad) / KusinGenAnt(niva)
            ' radavst is the box height after subtracting count + 1 one-unit gaps, and rutlangd is
            ' the step between box tops.
            rutlangd = radavst + rad

            For antbarn = 1 To KusinGenAnt(niva)

                px = XStart + rad + rubrikhojd * (niva - 1)
                py = YStart + rad + rutlangd * (antbarn - 1)

                relNr = relNr + 1

                Dim tmp As Long = p_nr(relNr)

                DocPP_Antavla_RutUppg(relNr, niva - 1, px, py, rubrikhojd, 0, radavst, e, cn, 0, 0)
            Next
        Next
        cn.Close()
    End Sub

    ''' <summary>
    ''' Draws a boxed chart with one column per generation from StamPers. Boxes are spaced
    ''' vertically inside the margins, an optional picture sits at each box's right side, and a line
    ''' joins each box to its parent box in the previous column.
    ''' </summary>
    Private Sub DocPP_Stamtavla(ByVal x1 As Integer, ByVal x2 As Integer, ByVal y1 As Integer, ByVal y2 As Integer, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        'skriver ut en vanlig stamtavla
        On Error Resume Next

        Dim bildAvgor As Boolean = (modAktuellPerson.Hamta_Inst(AktTavla, "bild", "Install") = "True")
        Dim bb As Single = 0, bh As Single = 0, bildVidd, bildHojd As Single, niva As Integer, rutbild As System.Drawing.Bitmap = Nothing
        Dim rh As Single = 0, rum As Single = 120

        ' A ruthojd setting sets the cap on box height after scaling by 10 / 2.54, so 30 gives
        ' about 118. Without the setting the cap is 120.
        If modAktuellPerson.Hamta_Inst(AktTavla, "ruthojd", "Install") <> Nothing Then
            rum = CSng(modAktuellPerson.Hamta_Inst(AktTavla, "ruthojd", "Install")) / 2.54 * 10
        End If

        If antled = 0 Then antled = 4

        Dim utr As Integer = 5, xavst As Integer = 120, ratt As Integer = 90
        Dim rx As Integer, ry As Integer, rx2 As Integer, ry2 As Integer, rh2 As Integer, rv2 As Integer

        ' The drawing area is the page rectangle inset by 5 on each side, starting below the
        ' heading.
        rx = x1 + utr
        ry = y1 + utr + rubHojd
        rx2 = x2 - utr
        ry2 = y2 - utr
        rh2 = rx2 - rx
        rv2 = ry2 - ry

        Dim yavst As Single, vid As Single, rut As Single
        vid = rv2
        rut = rh2

        'Create a data connection
        Dim cn As New OleDb.OleDbConnection(modAktuellPerson.ConnString(""))
        cn.Open()

        Dim padabem As Long
        padabem = pnAktTavla
        Dim rutFam, rutMake As String

        Dim antHalvrutor As Integer

        ' StamPers' result is used as the last column index, so it sizes the column loop, major
        ' and genCenter.
        antHalvrutor = StamPers(Math.Abs(padabem), antled, cn, 0)

        ' Box width is the width minus 120 units reserved for gaps, shared by antHalvrutor + 1
        ' columns. Each column then starts yavst + 120 / antHalvrutor further right.
        yavst = (rut - xavst) / (antHalvrutor + 1)

        Dim m3 As Integer, relNr As Integer
        Dim rxRuta, rt, rc As Single

        Dim pRaderNr As Integer

        '-------------------
        pRaderNr = UBound(genPers, 2)

        ' genCenter keeps each box's vertical centre by column and 1-based position, and major
        ' keeps each column's right edge, so a later column can draw a line to its parent box.
        Dim genCenter(antHalvrutor, pRaderNr + 1) As Single
        Dim major(antHalvrutor) As Single
        Dim maxRut As Single = 350

        '-------------------

        For niva = 0 To antHalvrutor

            ratt = 90
            ' The 90 units of vertical gap are shared between the boxes. If the resulting height
            ' is over the cap, the cap is used and the leftover space becomes the gap. Example:
            ' height 700 with 4 boxes gives 152.5, which is capped to 120, leaving a gap of 220
            ' split into 3 spaces of about 73.3.
            rh = (vid - ratt) / antPersPerGen(niva)

            If rh > rum Then
                rh = rum
                ratt = vid - rh * antPersPerGen(niva)
            End If

            If rh > maxRut Then
                rh = maxRut
                ratt = vid - rh * antPersPerGen(niva)
            End If

            rxRuta = rx + (yavst + xavst / antHalvrutor) * niva

            For m3 = 0 To antPersPerGen(niva) - 1
                ' A single box is centred on the page below the heading.
                If antPersPerGen(niva) = 1 Then
                    rt = (y2 + y1) / 2 + rubHojd / 2 - rh / 2
                Else
                    rt = ry + (rh + ratt / (antPersPerGen(niva) - 1)) * m3
                End If

                'rc är mitten av rutan
                rc = rt + rh / 2
                genCenter(niva, m3 + 1) = rc

                padabem = genPers(niva, m3)
                rutFam = genFam(niva, m3)
                ' Partner text is dropped when the label code is -1.
                If BeteckningNr(AktTavla) >= 0 Then
                    rutMake = genMake(niva, m3)
                Else
                    rutMake = ""
                End If

                ' Pictures are scaled to the bildhojd setting or the box height, whichever is
                ' smaller, keeping their aspect ratio: a 300 by 400 image at height 100 is 75
                ' wide. The picture is drawn at the box's right edge, and the text width shrinks
                ' by the same amount.
                If bildAvgor Then
                    bb = 0
                    rutbild = DocPP_Tavla_Bild(Math.Abs(padabem), 1, "", cn, "")
                    If rutbild IsNot Nothing Then
                        bildVidd = rutbild.Width
                        bildHojd = rutbild.Height
                        bh = rh
                        If modAktuellPerson.Hamta_Inst(AktTavla, "bildhojd", "Install") <> Nothing Then
                            bh = CSng(modAktuellPerson.Hamta_Inst(AktTavla, "bildhojd", "Install")) / 2.54 * 10
                        End If
                        If bh > rh Then bh = rh
                        bb = bh / bildHojd * bildVidd
                        e.Graphics.DrawImage(rutbild, rxRuta + yavst - bb, rc - bh / 2, bb, bh)
                    End If
                End If

                DocPP_Stamtavla_RutUppg(padabem, rutFam, rutMake, niva, rxRuta, rc - rh / 2, yavst - bb, bb, rh, e, cn)

                ' genPar gives the 1-based position of the parent box in the previous column,
                ' which matches genCenter's indexing.
                relNr = genPar(niva, m3)
                If niva > 0 Then
                    e.Graphics.DrawLine(myPen, rxRuta, rc, major(niva - 1), genCenter(niva - 1, relNr))
                End If
            Next

            ' This is recorded after the column is drawn, so the next column's lines end at this
            ' column's right edge.
            major(niva) = rxRuta + yavst
        Next

        cn.Close()

    End Sub

End Module
