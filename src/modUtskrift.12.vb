' Lays out and prints text rows on a page. The KollaRader functions prepare rows: they copy, cut
' or word-wrap input rows into the module-level arrays mm or mUt and fill mmStil, mmFarg and
' mmFont with the style, colour and font index for each output row. The drawing routines then read
' those arrays by row index and draw each row with Graphics.DrawString, 5 units right of the given
' x. DocPP_SkrivRad_pFont and DocPP_SkrivRad_mBrush turn the stored style and colour numbers into
' a Font and a SolidBrush. Every procedure uses On Error Resume Next, so a failing statement is
' skipped and execution continues with the next one.
Imports System.Drawing.Printing
Partial Module ModUtskrift


    ''' <summary>
    ''' Draws one page of rows from mm. The first call lays out all pages; each later call draws the
    ''' next linesPerPage rows after antRaderITavla and moves antRaderITavla past them, so the calls
    ''' must come in page order.
    ''' </summary>
    Private Sub DocPP_Sortering(x1 As Integer, x2 As Integer, y1 As Integer, y2 As Integer, e As PrintPageEventArgs)
        On Error Resume Next
        Dim cPos As Integer, lev As Integer
        Dim t As String, w As String
        Dim antcpos As Integer
        Dim myFont As Font
        Dim Ypos As Single

        ' UBound(mm) = 0 marks that layout has not run yet, so spacing, the page count and the mm
        ' rows are computed once, on the first page. radAvst is 1 unless skarp is set and the
        ' "radAvst" setting is non-empty.
        If UBound(mm) = 0 Then
            radAvst = 1
            If skarp Then
                If Hamta_Inst("Print", "radAvst", "Install").ToString() <> "" Then
                    radAvst = Hamta_Inst("Print", "radAvst", "Install")
                End If
            End If
            deltaY = printFont.GetHeight(e.Graphics) * radAvst

            ' If the usable height leaves a remainder, one line is dropped and deltaY is stretched
            ' so the rows fill the height exactly. With 500 units and deltaY 15: 500/15 = 33.3,
            ' Int gives 33, so linesPerPage becomes 32 and deltaY becomes 500/33 ≈ 15.15.
            linesPerPage = Int((hojd - rubHojd) / deltaY)

            If ((hojd - rubHojd) / deltaY) > linesPerPage Then
                linesPerPage -= 1
                deltaY = (hojd - rubHojd) / (linesPerPage + 1)
            End If

            Dim antrad As Integer = DocPP_KollaRader_Sort(m, linesPerPage, vidd, printFont, e)
            ' When antal_sidor holds a whole number, the assignment rounds, and the check below
            ' adds a page only when it rounded down. For 74 rows at 32 per page, 74/32 = 2.31
            ' rounds to 2, and the fraction left adds a page, giving 3.
            antal_sidor = antrad / linesPerPage
            If antrad / linesPerPage - antal_sidor > 0 Then
                antal_sidor += 1
            End If
        End If


        ' The first row sits one deltaY below the header area that starts at y1 + rubHojd.
        Ypos = y1 + rubHojd + deltaY


        ' Indices past UBound(mm) are skipped, so the last page can be short. Ypos only advances
        ' for rows that exist.
        For lev = antRaderITavla + 1 To antRaderITavla + linesPerPage
            If UBound(mm) >= lev Then
                ' A row containing tabs is drawn as columns, with column k at x1 + tLage(k). The
                ' first row of each page uses the "Sortering" font; every other row uses
                ' printFont.
                If InStr(1, mm(lev), vbTab, CompareMethod.Text) > 0 Then
                    cPos = 0
                    antcpos = 0
                    w = mm(lev)
                    ' Splits on each tab. "A<tab>B" gives "A" in column 0 and then "B" in column
                    ' 1. A trailing tab empties w, so it adds no extra column.
                    Do While w <> ""
                        cPos = InStr(1, w, vbTab, CompareMethod.Text)
                        If cPos > 0 Then
                            t = Left(w, cPos - 1)
                            w = Mid(w, cPos + 1)
                        Else
                            t = w
                            w = ""
                        End If
                        If lev - antRaderITavla = 1 Then
                            myFont = PrintFont_Hamta("Sortering", 1, FontStyle.Regular)
                        Else
                            myFont = printFont
                        End If
                        DocPP_SkrivRad(t, myFont, myBrush, x1 + tLage(antcpos), Ypos, e)
                        antcpos += 1

                    Loop
                Else
                    DocPP_SkrivRad(mm(lev), printFont, myBrush, x1, Ypos, e)
                End If
                Ypos += deltaY
            End If
        Next lev

        ' After the For loop, lev is one past its last value, so antRaderITavla advances by
        ' exactly linesPerPage, including on a short last page.
        antRaderITavla = lev - 1
    End Sub

    ''' <summary>
    ''' Draws row radnr from the mm arrays when sida is 1, or from the mm2 arrays when sida is 2.
    ''' Any other sida draws an empty string with colour index 0. A style or font number selects a
    ''' styled font; otherwise printFont is used.
    ''' </summary>
    Private Sub DocPP_FamAkt_SkrivRad_Attr(radnr As Integer, sida As Integer, xPosition As Single, yPosition As Single, e As System.Drawing.Printing.PrintPageEventArgs)

        On Error Resume Next
        Dim text As String = ""
        Dim Stil As Integer = 0
        Dim farg As Integer = 0
        Dim fontnr As String = ""
        Dim myFont As Font
        Dim myBrush As SolidBrush = Nothing

        If sida = 1 Then
            text = mm(radnr)
            Stil = mmStil(radnr)
            farg = mmFarg(radnr)
            fontnr = mmFont(radnr).ToString()
        ElseIf sida = 2 Then
            text = mm2(radnr)
            Stil = mm2Stil(radnr)
            farg = mm2Farg(radnr)
            fontnr = mm2Font(radnr).ToString()
        End If

        If Stil > 0 Or fontnr <> "" Then
            myFont = DocPP_SkrivRad_pFont(Stil, fontnr)
        Else
            myFont = printFont
        End If

        myBrush = DocPP_SkrivRad_mBrush(farg)
        e.Graphics.DrawString(text, myFont, myBrush, xPosition + 5, yPosition)
        ' The brush is created new for each row by DocPP_SkrivRad_mBrush, so it is disposed here.
        ' The font is not disposed, because it may be the shared printFont.
        myBrush.Dispose()

    End Sub

    ''' <summary>
    ''' Like DocPP_FamAkt_SkrivRad_Attr, but it reads only the mm arrays, and it uses the styled
    ''' font only when skarp is set. Otherwise it always draws with printFont.
    ''' </summary>
    Private Sub DocPP_SkrivRad_Attr(radnr As Integer, xPosition As Single, yPosition As Single, e As PrintPageEventArgs)


        On Error Resume Next
        Dim text As String = mm(radnr)
        Dim stil As Integer = mmStil(radnr)
        Dim farg As Integer = mmFarg(radnr)
        Dim fontnr As String = mmFont(radnr)
        Dim myFont As Font
        Dim myBrush As SolidBrush = Nothing


        If skarp And (stil > 0 Or fontnr <> "") Then
            myFont = DocPP_SkrivRad_pFont(stil, fontnr)
        Else
            myFont = printFont
        End If

        myBrush = DocPP_SkrivRad_mBrush(farg)
        e.Graphics.DrawString(text, myFont, myBrush, xPosition + 5, yPosition)
        myBrush.Dispose()


    End Sub

    ''' <summary>
    ''' Looks up the colour name in Farger by index and returns a new brush, which the caller must
    ''' dispose.
    ''' </summary>
    Private Function DocPP_SkrivRad_mBrush(farg As Integer) As SolidBrush

        On Error Resume Next
        Dim myBrush As SolidBrush = New SolidBrush(ColorFromName(Farger(farg)))
        Return myBrush

    End Function

    ''' <summary>
    ''' Treats stil as a bitmask: 1 is bold, 2 is italic and 4 is underline. For example, 5 gives
    ''' Bold plus Underline. Values outside 1 to 7 stay Regular. The font itself comes from
    ''' PrintFont_Hamta for the current AktTavla and fontnr.
    ''' </summary>
    Private Function DocPP_SkrivRad_pFont(stil As Integer, Optional fontnr As String = "") As Font

        On Error Resume Next
        Dim printFontStil As FontStyle = FontStyle.Regular
        Dim myFont As Font = Nothing

        If stil = 1 Then printFontStil = FontStyle.Bold
        If stil = 2 Then printFontStil = FontStyle.Italic
        If stil = 3 Then printFontStil = FontStyle.Bold Or FontStyle.Italic
        If stil = 4 Then printFontStil = FontStyle.Underline
        If stil = 5 Then printFontStil = FontStyle.Bold Or FontStyle.Underline
        If stil = 6 Then printFontStil = FontStyle.Italic Or FontStyle.Underline
        If stil = 7 Then printFontStil = FontStyle.Bold Or FontStyle.Italic Or FontStyle.Underline

        myFont = PrintFont_Hamta(AktTavla, fontnr, printFontStil)

        Return myFont

    End Function

    ''' <summary>
    ''' The printFont parameter hides the module-level printFont inside this routine.
    ''' </summary>
    Private Sub DocPP_SkrivRad(rad As String, printFont As Font, mBrush As Brush,
                                       xPosition As Single, yPosition As Single, e As PrintPageEventArgs)

        On Error Resume Next
        e.Graphics.DrawString(rad, printFont, mBrush,
                    xPosition + 5, yPosition)

    End Sub

    ''' <summary>
    ''' Copies m into mm starting at index 1 and returns the last index written. Whenever a page
    ''' fills, it copies mm(1) and mm(2) again so they head the next page. After the first break the
    ''' page capacity drops by 2 for good, because those two repeated rows take space. With
    ''' radPerSida 32 and 70 rows: m(0..31) go to mm(1..32). Then come the copies at mm(33..34) and
    ''' m(32..61) at mm(35..64). The next break puts copies at mm(65..66) and m(62..69) at
    ''' mm(67..74), so the function returns 74.
    ''' </summary>
    Private Function DocPP_KollaRader_Sort(m() As String, radPerSida As Integer, vidd As Single, printfont As Font, e As PrintPageEventArgs) As Integer

        On Error Resume Next

        Dim t As String = ""
        Dim rad As Integer = 0
        Dim rad2 As Integer = 0
        Dim n As Integer = UBound(m)
        Dim radnr As Integer = 0
        Dim halvsidfull As Boolean = False

        For rad = 0 To n

            t = m(rad)
            If radnr >= radPerSida Then
                rad2 += 1
                ' mm only grows, one slot at a time, and entries beyond rad2 from an earlier,
                ' longer layout are kept.
                If UBound(mm) < rad2 Then ReDim Preserve mm(rad2)
                mm(rad2) = mm(1)
                rad2 += 1
                If UBound(mm) < rad2 Then ReDim Preserve mm(rad2)
                mm(rad2) = mm(2)

                radnr = 0

                If halvsidfull = False Then
                    radPerSida -= 2
                    halvsidfull = True
                End If
            End If
            rad2 += 1
            If UBound(mm) < rad2 Then ReDim Preserve mm(rad2)
            mm(rad2) = t
            radnr += 1

        Next rad
        Return rad2

    End Function

    ''' <summary>
    ''' Compacts rows into mm from index 0. It keeps every row when FullTavla is set; otherwise it
    ''' keeps only rows whose pnrAttl is non-zero. pnrAttl, xPos, colour and font move down to the
    ''' compacted index in place. This works because rad2 never exceeds rad, so no unread source
    ''' entry is overwritten. Returns the last index written, or -1 when no row is kept.
    ''' </summary>
    Private Function DocPP_KollaRader_Attl(m() As String, xPos() As Integer, vidd As Single, printfont As Font, e As PrintPageEventArgs) As Integer

        On Error Resume Next
        Dim rad As Integer = 0
        Dim rad2 As Integer = 0
        Dim t As String
        Dim n As Integer = UBound(m)
        For rad = 0 To n
            If FullTavla Or Not FullTavla And pnrAttl(rad) <> 0 Then
                t = m(rad)

                ' Cuts one character at a time from the end until xPos + 10 + the measured width
                ' is under vidd.
                Do While xPos(rad) + 10 + e.Graphics.MeasureString(t, printfont).Width >= vidd
                    t = Left(t, Len(t) - 1)
                Loop

                If UBound(mm) < rad2 Then
                    ReDim Preserve mm(rad2)
                    ReDim Preserve mmFarg(rad2)
                    ReDim Preserve mmStil(rad2)
                    ReDim Preserve mmFont(rad2)
                End If

                mm(rad2) = t
                pnrAttl(rad2) = pnrAttl(rad)
                xPos(rad2) = xPos(rad)
                mmFarg(rad2) = mFarg(rad)
                mmFont(rad2) = mFont(rad)

                rad2 += 1
            End If
        Next rad
        Return (rad2 - 1)
    End Function

    ''' <summary>
    ''' Word-wraps each input row to vidd - 5 and writes the result into mUt from index 0, copying
    ''' the row's style, colour and font entry to every line it produces. Returns the last index
    ''' written.
    ''' </summary>
    Private Function DocPP_KollaRader(mIn() As String, ByRef mUt() As String, vidd As Single, e As PrintPageEventArgs) As Integer


        On Error Resume Next
        Dim t As String = ""
        Dim w As String = ""
        Dim c As String = ""
        Dim d As String = ""
        Dim indentering As String = ""
        Dim n As Integer = 0
        Dim rad As Integer = 0
        Dim rad2 As Integer = 0
        Dim nrad As Integer = UBound(mIn)
        Dim vidd2 As Single = (vidd - 5)
        Dim break As Single = 0
        Dim printFont As Font = Nothing
        Dim stil As Integer = 0
        Dim fontstorl As Single = 9
        Dim fontstorl2 As Single = 9


        ' Both font sizes default to 9. When the second size is larger, unstyled rows use
        ' printFont2, and styled rows ask for font "2".
        If Hamta_Inst(AktTavla, "fontstor", "Install") IsNot "" Then fontstorl = Hamta_Inst(AktTavla, "fontstor", "Install")
        If Hamta_Inst(AktTavla, "fontstor2", "Install") IsNot "" Then fontstorl2 = Hamta_Inst(AktTavla, "fontstor2", "Install")

        Dim fontnr As String = ""
        Dim myFont As Font = ModUtskrift.printFont
        If fontstorl2 > fontstorl Then
            fontnr = "2"
            myFont = printFont2
        End If

        ' rad2 starts at -1 because it is incremented before each write, so the first line lands
        ' at index 0.
        rad2 -= 1
        For rad = 0 To nrad

            d = mIn(rad)
            stil = mStil(rad)

            If stil > 0 Then
                printFont = DocPP_SkrivRad_pFont(stil, fontnr)
            Else
                printFont = myFont
            End If

            break = vidd2
            If e.Graphics.MeasureString(d, printFont).Width <= break Then   'rad.klar.
                rad2 += 1
                If UBound(mUt) < rad2 Then
                    ReDim Preserve mUt(rad2)
                    ReDim Preserve mmStil(rad2)
                    ReDim Preserve mmFarg(rad2)
                    ReDim Preserve mmFont(rad2)
                End If
                mUt(rad2) = d
                mmStil(rad2) = mStil(rad)
                mmFarg(rad2) = mFarg(rad)
                mmFont(rad2) = mFont(rad)
            ElseIf e.Graphics.MeasureString(d, printFont).Width > break Then
                t = d
                w = d
                indentering = ""
                ' The row's leading whitespace is saved and put in front of every continuation
                ' line, so wrapped text keeps its indent.
                If Len(t) - Len(LTrim(t)) > 0 Then
                    indentering = Left(t, Len(t) - Len(LTrim(t)))
                End If

                ' Shortens t one character at a time from the start of w until it fits. n ends as
                ' the number of characters kept, and w becomes the rest of the text.
                Do While e.Graphics.MeasureString(t, printFont).Width > break
                    n = Len(t)
                    If e.Graphics.MeasureString(t, printFont).Width > break Then
                        Do While e.Graphics.MeasureString(t, printFont).Width > break
                            n = n - 1
                            t = Left(w, n)
                        Loop
                    End If
                    w = Mid(w, n + 1)

                    ' If the cut falls on a space, the cut stands. Otherwise the line breaks after
                    ' the last space in t. For "hello wor" with "ld" left over, t becomes "hello "
                    ' and w becomes " world". A single word with no space is split at half its
                    ' length, so "abcdefgh" gives "abcd", and "efgh" goes back to w.
                    If Right(t, 1) = " " Or Left(w, 1) = " " Then
                        'Ok
                    ElseIf InStr(1, t, " ", CompareMethod.Text) > 0 Then 'ORD KAN DELAS
                        n = Len(t)
                        Do While n >= 1
                            c = Mid(t, n, 1)
                            If c = " " Then
                                w = Mid(t, n) & w
                                t = Left(t, n)
                                Exit Do
                            End If

                            n = n - 1
                        Loop
                    ElseIf InStr(1, t, " ", CompareMethod.Text) = 0 Then 'ORDET KLAR ÄVEN OM DET HAMNAR LITE HÖGERMARGINAL. HÖGERMARGINALEN MÅSTE ALLTSÅ ÄVEN HÄR VARA STOR. VIDD1
                        w = Mid(t, (Len(t) \ 2) + 1) & w
                        t = Left(t, (Len(t) \ 2))
                    End If
                    t = RTrim(t) 'Ta bort mellanslag i slutet
                    rad2 += 1
                    If UBound(mUt) < rad2 Then
                        ReDim Preserve mUt(rad2)
                        ReDim Preserve mmStil(rad2)
                        ReDim Preserve mmFarg(rad2)
                        ReDim Preserve mmFont(rad2)
                    End If
                    mUt(rad2) = t
                    mmStil(rad2) = mStil(rad)
                    mmFarg(rad2) = mFarg(rad)
                    mmFont(rad2) = mFont(rad)
                    ' The remainder gets the indent and becomes the next candidate line, which is
                    ' measured again by the While condition.
                    w = indentering & LTrim(w)
                    t = w

                Loop

                ' Whatever is left fits the width and is written as the row's last line, unless it
                ' is empty.
                If t <> "" Then
                    rad2 += 1


                    If UBound(mUt) < rad2 Then
                        ReDim Preserve mUt(rad2)
                        ReDim Preserve mmStil(rad2)
                        ReDim Preserve mmFarg(rad2)
                        ReDim Preserve mmFont(rad2)
                    End If
                    mUt(rad2) = t
                    mmStil(rad2) = mStil(rad)
                    mmFarg(rad2) = mFarg(rad)
                    mmFont(rad2) = mFont(rad)
                End If

            End If
        Next rad

        Return rad2


    End Function
    ''' <summary>
    ''' Wraps rows like DocPP_KollaRader, but reads from input index 1, writes into mUt from index
    ''' 1, and returns the last index written. It tracks a vertical position Ypos so that lines
    ''' within bhojd + deltaY of the top get a width reduced by bvidd + 5. It also handles family
    ''' markers for Familjeakt and page breaks for Ansedel.
    ''' </summary>
    Private Function DocPP_FamAkt_KollaRader(mIn() As String, ByRef mUt() As String, vidd As Single, bvidd As Single, bhojd As Single, printfont As Font, deltaY As Single, e As PrintPageEventArgs) As Integer

        On Error Resume Next

        Dim t As String = ""
        Dim w As String = ""
        Dim c As String = ""
        Dim d As String = ""
        Dim indentering As String = ""
        Dim n As Integer = 0
        Dim rad As Integer = 0
        Dim radfri As Integer = 0
        Dim rad2 As Integer = 0
        Dim nrad As Integer = UBound(mIn)
        Dim vidd2 As Single = (vidd - 5)
        Dim break As Single = 0
        Dim Ypos As Single = 0
        Dim patt1 As Boolean = False
        Dim patt2 As Boolean = False
        Dim radFont As Font = Nothing
        Dim Stil As Integer = 0

        Const StartTextPatt = "<!--START FAMILJ-->"
        Const SlutTextPatt = "<!--SLUT FAMILJ-->"


        For rad = 1 To nrad
            Ypos += deltaY

            ' Empty rows produce no output line, but Ypos has already advanced for them.
            If mIn(rad) <> vbNullString Then
                d = mIn(rad)
                Stil = mStil(rad)
                If Stil > 0 Then
                    radFont = DocPP_SkrivRad_pFont(Stil)
                Else
                    radFont = printfont
                End If
                If Ypos < bhojd + deltaY Then
                    break = vidd2 - bvidd - 5
                Else
                    break = vidd2
                End If
                ' With FamAkt_endEnFam set, a row containing the start marker, or either half of
                ' it, sets patt1 and does not advance Ypos. After that, a row equal to the end
                ' marker or a leading part of it sets patt2 and uses the full width. Rows between
                ' the two markers that are below the narrow region get twice the width, so they
                ' are rarely wrapped. Neither flag is reset during a call.
                If AktTavla = Familjeakt Then
                    If FamAkt_endEnFam Then
                        If InStr(1, d, StartTextPatt, CompareMethod.Text) > 0 Or InStr(1, d, "<!--START", CompareMethod.Text) > 0 Or InStr(1, d, "FAMILJ-->", CompareMethod.Text) > 0 Then
                            patt1 = True
                            Ypos -= deltaY
                        End If
                        If bvidd = 0 Then break = vidd2
                        If patt1 AndAlso d = Left(SlutTextPatt, Len(d)) Then
                            break = vidd2
                            patt2 = True
                            Ypos -= deltaY
                        ElseIf patt1 = True AndAlso patt2 = False AndAlso Ypos > bhojd + deltaY Then
                            break = 2 * vidd2
                        End If
                    End If
                End If
                If AktTavla = Ansedel Then
                    If InStr(1, d, "[sidbryt", CompareMethod.Text) > 0 Then
                        ' Pads with empty rows so that, together with the marker row that becomes
                        ' "" and is written below, rad2 ends on a multiple of linesPerPage. With
                        ' linesPerPage 30 and rad2 47, fylltid is 17, so 12 blanks are added and
                        ' the marker row makes 60. If rad2 is already a multiple of linesPerPage,
                        ' a whole blank page is added.
                        Dim fylltid As Integer = CInt(rad2 Mod linesPerPage)
                        For radfri = (fylltid + 2) To linesPerPage
                            rad2 += 1
                            If UBound(mUt) < rad2 Then
                                ReDim Preserve mUt(rad2)
                                ReDim Preserve mmStil(rad2)
                                ReDim Preserve mmFarg(rad2)
                                ReDim Preserve mmFont(rad2)
                            End If
                            mUt(rad2) = ""
                        Next radfri
                        d = ""
                    End If
                End If
                If e.Graphics.MeasureString(d, radFont).Width <= break Then   'rad.klar.
                    rad2 += 1
                    If UBound(mUt) < rad2 Then
                        ReDim Preserve mUt(rad2)
                        ReDim Preserve mmStil(rad2)
                        ReDim Preserve mmFarg(rad2)
                        ReDim Preserve mmFont(rad2)
                    End If
                    mUt(rad2) = d
                    mmStil(rad2) = mStil(rad)
                    mmFarg(rad2) = mFarg(rad)
                    mmFont(rad2) = mFont(rad)


                ElseIf e.Graphics.MeasureString(d, radFont).Width > break Then
                    t = d
                    w = d
                    indentering = ""
                    If Len(t) - Len(LTrim(t)) > 0 Then
                        indentering = Left(t, Len(t) - Len(LTrim(t)))
                    End If

                    Do While e.Graphics.MeasureString(t, radFont).Width > break
                        n = Len(t)
                        If e.Graphics.MeasureString(t, radFont).Width > break Then
                            Do While e.Graphics.MeasureString(t, radFont).Width > break
                                n -= 1
                                t = Left(w, n)
                            Loop
                        End If
                        w = Mid(w, n + 1)
                        If Right(t, 1) = " " Or Left(w, 1) = " " Then
                            'Ok
                        ElseIf InStr(1, t, " ", CompareMethod.Text) > 0 Then 'ORD KAN DELAS
                            n = Len(t)
                            Do While n >= 1
                                c = Mid(t, n, 1)
                                If c = " " Then
                                    w = Mid(t, n) & w
                                    t = Left(t, n)
                                    Exit Do
                                End If
                                n -= 1
                            Loop
                        ElseIf InStr(1, t, " ", CompareMethod.Text) = 0 Then 'ORDET KLAR ÄVEN OM DET HAMNAR LITE HÖGERMARGINAL. HÖGERMARGINALEN MÅSTE ALLTSÅ ÄVEN HÄR VARA STOR. VIDD1
                            w = Mid(t, (Len(t) \ 2) + 1) & w
                            t = Left(t, (Len(t) \ 2))
                        End If
                        t = RTrim(t) 'Ta bort mellanslag i slutet
                        rad2 += 1
                        ' Each wrapped line moves Ypos down and recomputes the width. Once below
                        ' the narrow region, a line inside an open family block gets twice the
                        ' width.
                        Ypos += deltaY
                        If Ypos < bhojd + deltaY Then
                            break = vidd2 - bvidd - 5
                        Else
                            break = vidd2
                            If patt1 And patt2 = False Then
                                break = 2 * vidd2
                            End If
                        End If
                        If UBound(mUt) < rad2 Then
                            ReDim Preserve mUt(rad2)
                            ReDim Preserve mmStil(rad2)
                            ReDim Preserve mmFarg(rad2)
                            ReDim Preserve mmFont(rad2)
                        End If
                        mUt(rad2) = t
                        mmStil(rad2) = mStil(rad)
                        mmFarg(rad2) = mFarg(rad)
                        mmFont(rad2) = mFont(rad)

                        w = indentering & LTrim(w)
                        t = w

                    Loop
                    ' The remainder is always written as a final line, even when it is empty.
                    rad2 += 1
                    If UBound(mUt) < rad2 Then
                        ReDim Preserve mUt(rad2)
                        ReDim Preserve mmStil(rad2)
                        ReDim Preserve mmFarg(rad2)
                        ReDim Preserve mmFont(rad2)
                    End If
                    mUt(rad2) = t
                    mmStil(rad2) = mStil(rad)
                    mmFarg(rad2) = mFarg(rad)
                    mmFont(rad2) = mFont(rad)
                End If
            End If
        Next rad
        Return rad2
    End Function

End Module
