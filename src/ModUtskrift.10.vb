' Draws paginated lists, tables and image captions onto the graphics of a PrintPageEventArgs. On
' the first page (SidNr = 0), the list and table routines query the database once and build text
' rows in m. They then copy or wrap those rows into the module-level mm array and its parallel
' color, style and font arrays, and derive linesPerPage, deltaY and antal_sidor. Each later page
' call only draws the next linesPerPage rows, continuing from antRaderITavla.
' DocPP_Tabell_Pers_Ort appends person and place indexes to mm, each on a fresh page, using
' DocPP_Antabell_Pers and DocPP_Antabell_Orter to group consecutive name pairs under headings.
Imports System.Data.OleDb
Imports System.Drawing.Printing

Partial Module ModUtskrift








    Private Sub DocPP_Ansedel_Bildtext(ByVal bildTxt As String, ByVal xPosition As Single, ByVal yPosition As Single, ByVal deltaY As Single,
                          ByVal bvidd As Single, ByVal bhojd As Single, ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        On Error Resume Next

        Dim fragment As String
        Dim char1 As Integer
        Dim lastChar As Integer

        Dim radX As Single
        Dim j As Integer

        Dim rad As String
        rad = bildTxt
        fragment = ""

        ' radX is kept so the single-line branch can center with (bvidd - radX) / 2; for example,
        ' bvidd 200 and radX 150 give an offset of 25.
        radX = e.Graphics.MeasureString(rad, printFont).Width

        If radX > bvidd Then

            ' *** do wrapping in rad here ***

            ' * check with length of the whole sentance first
            ' ** then count CHRs and remove as many as you need
            ' * check again and eventually repeat from the previouse step

            Do Until e.Graphics.MeasureString(rad, printFont).Width <= bvidd

                char1 = 0
                lastChar = 0
                fragment = ""
                ' Grows the fragment one space-delimited word at a time and stops at the first
                ' prefix wider than bvidd - 10, so lastChar holds the space that ends that prefix.
                ' With no further space, the whole remainder becomes the fragment and lastChar
                ' points one past its end.
                Do Until e.Graphics.MeasureString(fragment, printFont).Width > (bvidd - 10)
                    char1 = InStr(char1 + 1, rad, " ", CompareMethod.Text)
                    If char1 > 0 Then
                        fragment = Left(rad, char1)
                        lastChar = char1
                    Else
                        fragment = rad
                        lastChar = Len(rad) + 1
                    End If
                Loop

                'Writing part
                If lastChar = 0 Then
                    fragment = ""
                Else
                    ' The drawn line is the text before the space at lastChar, and rad continues
                    ' after that space. When lastChar is Len(rad) + 1, rad becomes empty, which
                    ' ends the outer loop.
                    fragment = Left(rad, lastChar - 1)
                    rad = Mid(rad, lastChar + 1)
                End If

                e.Graphics.DrawString(fragment, printFont, myBrush, xPosition, yPosition + 10 + bhojd + j * deltaY)

                If lastChar > 0 Then j = j + 1

            Loop
            ' Draws whatever remains after wrapping, one line below the last wrapped line.
            e.Graphics.DrawString(rad, printFont, myBrush, xPosition, yPosition + 10 + bhojd + j * deltaY)

        Else
            e.Graphics.DrawString(rad, printFont, myBrush, xPosition + (bvidd - radX) / 2, yPosition + 6 + bhojd)
        End If

    End Sub

    ''' <summary>
    ''' Prints one page of a multi-column list. The first call (SidNr = 0) builds rows for every
    ''' searched person from the template rows in tavRad and computes the page layout. Every call
    ''' then draws the next linesPerPage rows of mm and stores the last index in antRaderITavla, so
    ''' pages must be printed in order.
    ''' </summary>
    Private Sub DocPP_XListor(ByVal x1 As Integer, ByVal x2 As Integer, ByVal y1 As Integer, ByVal y2 As Integer, ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByVal tavla As String)

        On Error GoTo L0
        antRad = 0
        antalRader = 0
        Dim radNr As Long
        Dim orgNr As Integer

        Dim i, j As Integer
        Dim rad, mRows As String
        Dim xPosX() As Integer

        Dim temp As String
        Dim y As Single
        Dim lastChar As Integer
        Dim SQLconnection As OleDb.OleDbConnection = Nothing

        ' Row building and layout run only for the first page; later pages reuse mm and the layout
        ' values left in the module fields.
        If SidNr = 0 Then
            SQLconnection = New OleDb.OleDbConnection(ConnString(""))
            SQLconnection.Open()

            ' SokListPnr and SokListOrdnNr are parallel arrays: entry i gives the person number
            ' and the ordering number that is passed to TavleRad.
            For i = 0 To UBound(SokListPnr)
                radNr = SokListPnr(i)
                orgNr = SokListOrdnNr(i)

                For j = 0 To UBound(tavRad)
                    rad = tavRad(j)
                    ' Template rows are dispatched by prefix: separator rows, "[tom" blank rows,
                    ' "[Familj" rows expanded by DocPP_AnsedelFamiljer, and all other rows
                    ' rendered by TavleRad for this person.
                    If Left(rad, 4) = linje Then
                        RäknaRader(linje, 0)
                    ElseIf Left(rad, 4) = "[tom" Then
                        RäknaRader("[tom", 0)
                    Else
                        If rad = "[Familj" Then
                            DocPP_AnsedelFamiljer(radNr, j, j, SQLconnection)
                        Else
                            RäknaRader(TavleRad(radNr, 0, rad, SQLconnection, orgNr), j)
                            ' A zero color or font means none was set, so the defaults
                            ' grundfargNr0 and font 1 are applied.
                            If mFarg(antalRader) = 0 Then mFarg(antalRader) = grundfargNr0
                            If mFont(antalRader) = 0 Then mFont(antalRader) = 1
                        End If

                    End If

                Next

            Next

            SQLconnection.Close()

            ' Copies m and its attribute arrays into mm, growing all four mm arrays together so
            ' they stay index-aligned.
            For i = 0 To UBound(m)
                If UBound(mm) < i Then
                    ReDim Preserve mm(i)
                    ReDim Preserve mmFarg(i)
                    ReDim Preserve mmStil(i)
                    ReDim Preserve mmFont(i)
                End If
                mm(i) = m(i)
                mmFarg(i) = mFarg(i)
                mmStil(i) = mStil(i)
                mmFont(i) = mFont(i)
            Next

            linjer = Hamta_Inst("Print", "linje", "Install")
            deltaY = printFont.GetHeight(e.Graphics) * radAvst
            ' Worked example: if hojd - rubHojd is 500 and deltaY is 12, 500/12 is 41.67, so
            ' linesPerPage becomes 40 and deltaY is stretched to 500/41, about 12.2, spreading the
            ' rows evenly over the printable height.
            linesPerPage = Int((hojd - rubHojd) / deltaY)
            If (hojd - rubHojd) / deltaY > linesPerPage Then
                linesPerPage = linesPerPage - 1
                deltaY = (hojd - rubHojd) / (linesPerPage + 1)
            End If
            ' Adds a page when the stored count is below the exact quotient; for example, 85 rows
            ' at 40 per page is 2.125, so a stored count of 2 becomes 3.
            antal_sidor = UBound(mm) / linesPerPage

            If UBound(mm) / linesPerPage - antal_sidor > 0 Then
                antal_sidor = antal_sidor + 1
            End If
        End If

        ' Default column offsets, used when the board has no "kolumner" setting; each offset is
        ' multiplied by 4 when drawn.
        ReDim xPosX(4)
        xPosX(0) = 0
        xPosX(1) = 25
        xPosX(2) = 110
        xPosX(3) = 135
        xPosX(4) = 160

        ' Kolumnof
        temp = ""
        If Hamta_Inst(tavla, "kolumner", "Install") <> "" Then temp = Hamta_Inst(tavla, "kolumner", "Install")
        ' A comma-separated setting replaces the defaults, with its values stored from index 1
        ' upward. xPosX(0) stays 0, so the first cell of a row starts at x1 and the listed values
        ' place the second cell onward.
        If temp <> "" Then
            ReDim xPosX(0)
            j = 0
            Do Until temp = ""
                lastChar = InStr(1, temp, ",", CompareMethod.Text)
                j = j + 1
                If UBound(xPosX) < j Then ReDim Preserve xPosX(j)
                If lastChar > 0 Then
                    xPosX(j) = Left(temp, lastChar - 1)
                    temp = Mid(temp, lastChar + 1)
                Else
                    xPosX(j) = temp
                    temp = ""
                End If
            Loop
        End If


        ' y starts one row below the heading band.
        y = y1 + rubHojd + deltaY


        ' Resumes after the last row printed on the previous page. The loop checks linesPerPage
        ' indexes, and y advances only for rows that exist while printing is on.
        i = antRaderITavla + 1
        Do While i - antRaderITavla <= linesPerPage
            If NoPrint = False AndAlso UBound(mm) >= i Then
                If InStr(1, mm(i), linje, CompareMethod.Text) > 0 Then
                    If linjer = "" Or linjer = "True" Then
                        e.Graphics.DrawLine(myPen, x1 + 5, y + 6, x2 - 5, y + 6)
                    End If
                ElseIf InStr(1, mm(i), "[tom", CompareMethod.Text) > 0 Then
                Else
                    ' Rows with backslashes are split into cells. Each cell is written into mm(i)
                    ' before DocPP_SkrivRad_Attr, which takes the row index, so the cell is drawn
                    ' with the row's color, style and font. Afterwards mm(i) holds only its last
                    ' cell.
                    If InStr(1, mm(i), "\", CompareMethod.Text) > 0 Then
                        rad = mm(i)
                        j = 0
                        Do
                            lastChar = InStr(1, rad, "\", CompareMethod.Text)
                            If lastChar > 0 Then
                                mRows = Left(rad, lastChar - 1)
                                rad = Mid(rad, lastChar + 1)
                            Else
                                mRows = rad
                                rad = ""
                            End If
                            mm(i) = mRows

                            DocPP_SkrivRad_Attr(i, x1 + xPosX(j) * 4, y, e)
                            j = j + 1
                        Loop Until rad = ""
                    Else
                        DocPP_SkrivRad_Attr(i, x1, y, e)
                    End If
                End If
                y = y + deltaY
            End If
            i = i + 1
        Loop
        ' Remembers where the next page must continue.
        antRaderITavla = i - 1

        Exit Sub
L0:
        ' Closes the connection if it was opened and reports the error; no further rows are drawn
        ' on this page.
        If SQLconnection IsNot Nothing Then SQLconnection.Close()
        If Err.Number <> 0 Then
            MsgBox("Error # " & Str(Err.Number) & " was generated by " & Err.Source & vbCrLf & Err.Description, MsgBoxStyle.Information, "Error (docPP_XListor)")
        End If

    End Sub

    ''' <summary>
    ''' Prints one page of the table for pnAktTavla in AktTavla. On the first page it collects
    ''' entries through AnPers with antled (6 when unset), fills the content and the optional
    ''' register, wraps the rows into mm and computes paging. Each call then draws the next
    ''' linesPerPage rows.
    ''' </summary>
    Private Sub DocPP_Antabell(ByVal x1 As Integer, ByVal x2 As Integer, ByVal y1 As Integer, ByVal y2 As Integer, ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        On Error Resume Next

        Dim i As Integer
        Dim pn As Long
        Dim y As Single

        pn = pnAktTavla

        If SidNr = 0 Then
            If antled = 0 Then
                antled = 6
            End If

            Dim SQLconnection As New OleDb.OleDbConnection(ConnString(""))

            SQLconnection.Open()

            ReDim p_nr(1)
            ReDim f_nr(1)
            Dim a_nrLokal(1) As Long
            Dim antal As Integer
            ' AnPers fills p_nr, f_nr and a_nrLokal and returns the count; the arrays, and a_nr
            ' alongside them, are then resized to that count.
            antal = AnPers(SQLconnection, AktTavla, pn, antled, p_nr, f_nr, a_nrLokal)
            ReDim Preserve p_nr(antal)
            ReDim Preserve f_nr(antal)
            ReDim Preserve a_nrLokal(antal)
            ReDim Preserve a_nr(antal)

            Dim vigselTyp As String
            ' vigsel becomes 1 for "Kvinnan", 2 for "Båda" and 0 for any other value.
            vigselTyp = Hamta_Inst(AktTavla, "vigsel", "Install")
            vigsel = 0
            If vigselTyp = "Kvinnan" Then vigsel = 1
            If vigselTyp = "Båda" Then vigsel = 2

            If Hamta_Inst(AktTavla, "register", "Install") = "True" Then OK_Html_Antabell_DoldaListan(antal, SQLconnection)

            DocPP_Antabell_Innehåll(SQLconnection, pn, AktTavla, False)

            SQLconnection.Close()


            linjer = Hamta_Inst("Print", "linje", "Install")
            deltaY = printFont.GetHeight(e.Graphics) * radAvst
            linesPerPage = Int((hojd - rubHojd) / deltaY)
            If (hojd - rubHojd) / deltaY > linesPerPage Then
                linesPerPage = linesPerPage - 1
                deltaY = (hojd - rubHojd) / (linesPerPage + 1)
            End If

            ' mm is built only while it holds no rows. DocPP_KollaRader fits m to the width vidd,
            ' and the register pages are appended before the page count is derived so that they
            ' are counted.
            If UBound(mm) = 0 Then
                DocPP_KollaRader(m, mm, vidd, e)

                If Hamta_Inst(AktTavla, "register", "Install") = "True" Then
                    DocPP_Tabell_Pers_Ort(UBound(mm), linesPerPage)
                End If

                antal_sidor = UBound(mm) / linesPerPage

                If UBound(mm) / linesPerPage - antal_sidor > 0 Then
                    antal_sidor = antal_sidor + 1
                End If
            End If
        End If

        y = y1 + rubHojd + deltaY
        i = antRaderITavla + 1
        Do While i - antRaderITavla <= linesPerPage
            If NoPrint = False Then
                If UBound(mm) >= i Then
                    If Left(mm(i), 4) = linje Then
                        If linjer = "" Or linjer = "True" Then
                            e.Graphics.DrawLine(myPen, x1 + 5, y + 6, x2 - 5, y + 6)
                        End If

                    Else
                        ' With sokRelBool set, a row whose left-trimmed text begins with either
                        ' searched number is drawn with the marking brush instead of its own
                        ' attributes.
                        If sokRelBool AndAlso (Left(LTrim(mm(i)), Len(Sok_pn1.ToString)) = Sok_pn1.ToString Or Left(LTrim(mm(i)), Len(Sok_pn2.ToString)) = Sok_pn2.ToString) Then
                            Dim myBrush As SolidBrush
                            myBrush = myBrushMarkering
                            DocPP_SkrivRad(mm(i), printFont, myBrush, x1, y, e)
                        Else
                            DocPP_SkrivRad_Attr(i, x1, y, e)
                        End If

                    End If
                    y = y + deltaY
                End If
            End If
            i = i + 1
        Loop
        antRaderITavla = i - 1

    End Sub

    ''' <summary>
    ''' Appends two index sections to mm, persons and then places, each starting at the top of a
    ''' fresh page. The j argument is overwritten at once by UBound(mm).
    ''' </summary>
    Private Sub DocPP_Tabell_Pers_Ort(ByVal j As Integer, ByVal linesPerPage As Integer)
        On Error Resume Next

        Dim i, ant As Integer
        Dim ant_Pers, ant_Orter As Integer

        ' ----------- Personer -----------------
        ' rensa tidigare efter sid med siffror
        j = UBound(mm)
        i = 1
        ' Finds the first multiple of linesPerPage above the last row, then pads with empty rows
        ' up to it; for example, 85 rows at 40 per page are padded through row 120.
        Do While linesPerPage * i <= j
            i = i + 1
        Loop

        Do Until j = linesPerPage * i
            j = j + 1
            If UBound(mm) < j Then
                ReDim Preserve mm(j)
                ReDim Preserve mmStil(j)
                ReDim Preserve mmFarg(j)
                ReDim Preserve mmFont(j)
            End If
            mm(j) = ""
        Loop

        ant_Pers = OK_Html_DoldaListanPers_PlockaUt()
        ant = DocPP_Antabell_Pers(m)

        ' The heading lands on the first row of the new page, followed by a blank row; the arrays
        ' are grown by one extra slot so that blank row fits.
        j = j + 1
        If UBound(mm) < j + 1 Then
            ReDim Preserve mm(j + 1)
            ReDim Preserve mmStil(j + 1)
            ReDim Preserve mmFarg(j + 1)
            ReDim Preserve mmFont(j + 1)
        End If
        mm(j) = "PERSONER (" & ant_Pers & ")"
        mmFarg(j) = grundfargNr0
        j = j + 1
        mm(j) = ""
        For i = 0 To UBound(m)

            j = j + 1
            If UBound(mm) < j Then
                ReDim Preserve mm(j)
                ReDim Preserve mmStil(j)
                ReDim Preserve mmFarg(j)
                ReDim Preserve mmFont(j)
            End If
            mm(j) = m(i)
            ' Indented entries from the grouping functions get grundfargNr2, and heading names get
            ' grundfargNr1.
            If Left(mm(j), 3) = "   " Then
                mmFarg(j) = grundfargNr2
            Else
                mmFarg(j) = grundfargNr1
            End If
        Next

        '' ---------- Orter -----------------
        ' rensa tidigare efter sida med siffror
        j = UBound(mm)
        i = 1
        Do While linesPerPage * i <= j
            i = i + 1
        Loop

        Do Until j = linesPerPage * i
            j = j + 1
            If UBound(mm) < j Then
                ReDim Preserve mm(j)
                ReDim Preserve mmStil(j)
                ReDim Preserve mmFarg(j)
                ReDim Preserve mmFont(j)
            End If
            mm(j) = ""
        Loop


        ant_Orter = OK_Html_DoldaListanOrt_PlockaUt()
        ant = DocPP_Antabell_Orter(m)

        j = j + 1
        If UBound(mm) < j + 1 Then
            ReDim Preserve mm(j + 1)
            ReDim Preserve mmStil(j + 1)
            ReDim Preserve mmFarg(j + 1)
            ReDim Preserve mmFont(j + 1)
        End If
        ' This heading shows the number of distinct place names returned by DocPP_Antabell_Orter,
        ' while the person heading uses the count from OK_Html_DoldaListanPers_PlockaUt.
        mm(j) = "ORTER (" & ant & ")"
        mmFarg(j) = grundfargNr0
        j = j + 1
        mm(j) = ""
        For i = 0 To UBound(m)

            j = j + 1
            If UBound(mm) < j Then
                ReDim Preserve mm(j)
                ReDim Preserve mmStil(j)
                ReDim Preserve mmFarg(j)
                ReDim Preserve mmFont(j)
            End If
            mm(j) = m(i)
            If Left(mm(j), 3) = "   " Then
                mmFarg(j) = grundfargNr2
            Else
                mmFarg(j) = grundfargNr1
            End If
        Next
    End Sub


    ''' <summary>
    ''' Rebuilds m from mIn, starting at mIn index 1. Each entry holds two names separated by ";;",
    ''' optionally followed by "\\" and a number, which is stripped. Consecutive entries sharing the
    ''' first name are grouped: that name is written once and each second name follows, indented by
    ''' five spaces. For example, "A;;b", "A;;c", "D;;e" give A, "     b", "     c", D, "     e".
    ''' Entries with an empty first name are skipped.
    ''' </summary>
    Private Function DocPP_Antabell_Pers(ByVal mIn() As String) As Integer
        On Error Resume Next

        Dim tempListNr As Long

        Dim tempText As String

        Dim j, i As Integer
        Dim newChar, newRowAntal As Integer
        Dim namn1, namn2, efterNamn1 As String

        m = New String(0) {}

        efterNamn1 = ""

        For i = 1 To UBound(mIn)
            tempText = mIn(i)
            ' Shows the entry being processed on Htmlspec.lblAktion; the DoEvents call below lets
            ' the form repaint during long lists.
            Htmlspec.lblAktion.Text = tempText
            newChar = InStr(1, tempText, "\\", CompareMethod.Text)
            If newChar > 0 Then
                tempListNr = Mid(tempText, newChar + 2)
                tempText = Left(tempText, newChar - 1)
            End If

            newChar = InStr(1, tempText, ";;", CompareMethod.Text)
            namn1 = Trim(Left(tempText, newChar - 1))
            namn2 = Trim(Mid(tempText, newChar + 2))

            If namn1 <> "" Then
                ' "ÖÖÖ" is printed as "efternamn saknas"; because efterNamn1 stores the replaced
                ' text, consecutive such entries still share one heading.
                If namn1 = "ÖÖÖ" Then namn1 = "efternamn saknas"
                If namn1 <> efterNamn1 Then

                    If UBound(m) < j Then ReDim Preserve m(j)
                    m(j) = namn1
                    newRowAntal = newRowAntal + 1
                    j = j + 1

                End If

                If UBound(m) < j Then ReDim Preserve m(j)
                m(j) = "     " & namn2
                j = j + 1

            End If
            efterNamn1 = namn1
            System.Windows.Forms.Application.DoEvents()
        Next


    End Function

    ''' <summary>
    ''' Uses the same grouping as DocPP_Antabell_Pers, without the "ÖÖÖ" replacement or the progress
    ''' label, and returns the number of heading lines written, that is, the count of changes in the
    ''' first name.
    ''' </summary>
    Private Function DocPP_Antabell_Orter(ByVal mIn() As String) As Integer
        On Error Resume Next


        Dim tempText As String
        Dim temp As Long

        Dim i, newChar, newRowAntal, j As Integer
        Dim namn1, namn2, efterNamn1 As String

        m = New String(0) {}

        efterNamn1 = ""

        For i = 1 To UBound(mIn)
            tempText = mIn(i)
            newChar = InStr(1, tempText, "\\", CompareMethod.Text)
            If newChar > 0 Then
                temp = Mid(tempText, newChar + 2)
                tempText = Left(tempText, newChar - 1)
            End If

            newChar = InStr(1, tempText, ";;", CompareMethod.Text)
            namn1 = Trim(Left(tempText, newChar - 1))
            namn2 = Trim(Mid(tempText, newChar + 2))

            If namn1 <> "" Then
                If namn1 <> efterNamn1 Then
                    If UBound(m) < j Then ReDim Preserve m(j)
                    m(j) = namn1
                    newRowAntal = newRowAntal + 1
                    j = j + 1

                End If

                If UBound(m) < j Then ReDim Preserve m(j)
                m(j) = "     " & namn2
                j = j + 1
            End If
            efterNamn1 = namn1
            System.Windows.Forms.Application.DoEvents()
        Next
        Return newRowAntal
    End Function

End Module
