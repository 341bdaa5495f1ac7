' Writes the body of an HTML chart table to the shared writer FileUt, one cell per numbered slot
' of the module-level arrays p_nr, f_nr and a_nr, in layouts that differ in how many slots and
' columns they show. The layout methods place each slot i next to slots 2i and 2i+1 and pass each
' cell's content to Html_Antavla_Rutuppg or to the picture and text helpers at the end.
' Html_Antavla_Rutuppg_Bild copies a slot's picture next to the HTML output and writes a scaled
' IMG tag. Html_Antavla_Rutuppg_Text renders every template line in tavRad for one slot. Every
' method runs under On Error Resume Next, so a failing statement is skipped and output continues
' with the next one.
Partial Module modHtml


    ''' <summary>
    ''' Lays out slots 0 to 15, choosing the layout from the bild setting. With pictures it writes
    ''' one row of four columns, each stacking its slots. Without pictures it writes an eight-row
    ''' grid in which each slot takes a picture row and a text row. The picture height aHojd is
    ''' computed once here and passed to every picture call.
    ''' </summary>
    Private Sub Html_Antavla_Innehåll_4(ByVal tavla As String, ByVal Vigsel As Integer, ByVal anftxt As String, ByVal autonrStart As Integer, ByVal rutFarg As String, ByVal cn As OleDb.OleDbConnection)
        'UPGRADE_NOTE: On Error New Error Handling has been put in place for this function. Click for more: 'ms-help://MS.VSCC_v90/dv_commoner/local/redirect.htm?keyword="F1CD1AAF-F2A8-478B-8F94-8C74ABEEFE6A"'
        On Error Resume Next
        Dim i, j As Integer
        Dim pn, fn, pn2, fn2 As Long
        Dim sFirstRule2 As String
        Dim nChildRulesCount As Integer
        Dim childrule As Integer
        Dim AntalRader1 As Integer
        Dim sWidth As String

        sWidth = "25%"
        AntalRader1 = 0
        nChildRulesCount = 2
        Dim HtmlPic As Boolean
        ' Only the exact string True turns pictures on; any other value leaves HtmlPic False and
        ' aHojd at 0.
        If Hamta_Inst(tavla, "bild", "Install") = "True" Then HtmlPic = True Else HtmlPic = False
        Dim aHojd As Single
        Dim AutoNr As Long
        Dim AutoNr2 As Long
        Dim ixNydisp As Integer
        Dim ColsInnehall As Integer
        Dim LastTime As Integer
        aHojd = 0
        If HtmlPic Then
            aHojd = 50
            ' The bildhojd setting replaces the default of 50 when present; under Resume Next, a
            ' value that cannot convert to Single leaves 50 in place.
            If Hamta_Inst(tavla, "bildhojd", "Install") IsNot Nothing Then aHojd = Hamta_Inst(tavla, "bildhojd", "Install")
            ' Multiplies the setting by 10 / 2.54 * 0.95, about 3.74; the default 50 becomes 50 /
            ' 2.54 * 10 * 0.95 = 187.0, which CInt later turns into 187.
            aHojd = CSng(aHojd / 2.54 * 10 * 0.95)
            ColsInnehall = 1
        Else
            ColsInnehall = 2
        End If
        Dim TextRad(15) As String
        For childrule = 0 To 15
            TextRad(childrule) = ""
        Next childrule
        ' TextRad maps a slot number to the CSS class used in grid cells: slot 1 gets class 0,
        ' slots 4 to 7 get class 2, and every other slot gets an empty class.
        TextRad(1) = "0"
        TextRad(4) = "2"
        TextRad(5) = "2"
        TextRad(6) = "2"
        TextRad(7) = "2"
        If ColsInnehall = 0 Then
            FileUt.WriteLine("<TABLE WIDTH=100% HEIGHT=100% BORDER=1 BORDERCOLORDARK=white BORDERCOLORLIGHT=" & rutFarg & " CELLSPACING=0 CELLPADDING=0 RULES=Cols>")
            For childrule = 1 To 16
                i = Choose(childrule, 0, 4, 8, 9, 2, 5, 10, 11, 1, 6, 12, 13, 3, 7, 14, 15)
                pn = p_nr(i)
                If i < 4 Then
                    FileUt.WriteLine("<TR>")
                End If
                FileUt.WriteLine("<TD>")
                Html_Antavla_Rutuppg_Bild(pn, CInt(aHojd), cn)
                FileUt.WriteLine("</TD>")
                If i = 9 Or i = 11 Or i = 13 Or i = 15 Then
                    FileUt.WriteLine("</TR>")
                End If
            Next childrule
        ElseIf ColsInnehall = 1 Then
            ' Picture layout: a single row whose four cells list slots 2, 1, 3, then 4 to 7, then
            ' 8, 10, 12, 14, then 9, 11, 13, 15. Columns three and four therefore hold the 2i and
            ' 2i+1 slots of column two in the same vertical order.
            FileUt.WriteLine("<TABLE WIDTH=100% HEIGHT=100% BORDER=1 BORDERCOLORDARK=white BORDERCOLORLIGHT=" & rutFarg & " CELLSPACING=0 CELLPADDING=0 RULES=Cols>")
            FileUt.WriteLine("<TR>")
            For childrule = 1 To 4
                If childrule = 1 Then
                    FileUt.WriteLine("<TD VALIGN=top CLASS=0><CENTER>")
                    ' Pads the first column with CInt(aHojd / 20) + 1 line breaks so that its
                    ' three slots start lower than the other columns; with aHojd 187 that is
                    ' CInt(9.35) + 1 = 10 breaks.
                    For j = 0 To CInt(aHojd / 20)
                        FileUt.WriteLine("<BR>")
                    Next j
                    For ixNydisp = 1 To 3
                        ' The order 2, 1, 3 puts slot 1 between slots 2 and 3; a horizontal rule
                        ' follows every entry in this column, including the last.
                        i = Choose(ixNydisp, 2, 1, 3)
                        Html_Antavla_Rutuppg_Bild(p_nr(i), CInt(aHojd), cn)
                        Html_Antavla_Rutuppg_Text(i, Vigsel, cn)
                        FileUt.WriteLine("<HR>")
                    Next ixNydisp
                Else
                    If childrule = 2 Then
                        FileUt.WriteLine("<TD VALIGN=top CLASS=2><CENTER>")
                    Else
                        FileUt.WriteLine("<TD VALIGN=top><CENTER>")
                    End If
                    For ixNydisp = 1 To 4
                        ' Column two gets slots 4 to 7; column three gets 2*ix+6, giving 8, 10,
                        ' 12, 14; column four gets 2*ix+7, giving 9, 11, 13, 15.
                        If childrule = 2 Then i = ixNydisp + 3
                        If childrule = 3 Then i = (2 * ixNydisp) + 6
                        If childrule = 4 Then i = (2 * ixNydisp) + 7
                        Html_Antavla_Rutuppg_Bild(p_nr(i), CInt(aHojd), cn)
                        Html_Antavla_Rutuppg_Text(i, Vigsel, cn)
                        ' Unlike the first column, no rule follows the fourth entry here.
                        If ixNydisp < 4 Then
                            FileUt.WriteLine("<HR>")
                        End If
                    Next ixNydisp
                End If
                FileUt.WriteLine("</CENTER></TD>")
            Next childrule
            FileUt.WriteLine("</TR>")
        ElseIf ColsInnehall = 2 Then
            FileUt.WriteLine("<TABLE WIDTH=100% HEIGHT=100% BORDER=1 BORDERCOLORDARK=white BORDERCOLORLIGHT=" & rutFarg & " CELLSPACING=0 CELLPADDING=0 RULES=Cols>")
            ' Each of the eight rows holds four cells. A slot occupies two consecutive rows,
            ' picture first and text second, so every column shows its slots as vertical pairs.
            For jjj As Integer = 1 To 8
                FileUt.WriteLine("<TR>")
                ' Column one is shifted down by one row: rows 1 and 8 use slot 0 and get neither
                ' picture nor text, leaving blank cells, while slots 2, 1 and 3 fill rows 2-3, 4-5
                ' and 6-7.
                If jjj = 1 Or jjj = 8 Then
                    i = 0
                ElseIf jjj = 2 Or jjj = 3 Then
                    i = 2
                ElseIf jjj = 4 Or jjj = 5 Then
                    i = 1
                ElseIf jjj = 6 Or jjj = 7 Then
                    i = 3
                End If
                ' Slot 0 has an empty TextRad entry, so its cell is written with an empty CLASS
                ' value.
                FileUt.WriteLine("<TD VALIGN=top CLASS=" & TextRad(i) & "><CENTER>")
                If jjj = 2 Or jjj = 4 Or jjj = 6 Then
                    ' In this branch pictures are off and aHojd is 0. Html_Antavla_Rutuppg_Bild
                    ' therefore writes a zero-size image, or no padding at all when no picture
                    ' exists, since CInt(0 / 10) - 1 = -1.
                    Html_Antavla_Rutuppg_Bild(p_nr(i), CInt(aHojd), cn)
                End If
                If jjj = 3 Or jjj = 5 Or jjj = 7 Then
                    Html_Antavla_Rutuppg_Text(i, Vigsel, cn)
                End If
                FileUt.WriteLine("</TD>")
                ' Columns two to four switch slot every two rows: rows 1-2 show slot 4, rows 3-4
                ' slot 5, and so on, with the picture on the odd row and the text on the even row.
                If jjj = 1 Or jjj = 2 Then
                    i = 4
                ElseIf jjj = 3 Or jjj = 4 Then
                    i = 5
                ElseIf jjj = 5 Or jjj = 6 Then
                    i = 6
                ElseIf jjj = 7 Or jjj = 8 Then
                    i = 7
                End If
                FileUt.WriteLine("<TD VALIGN=top CLASS=" & TextRad(i) & "><CENTER>")
                If jjj = 1 Or jjj = 3 Or jjj = 5 Or jjj = 7 Then
                    Html_Antavla_Rutuppg_Bild(p_nr(i), CInt(aHojd), cn)
                End If
                If jjj = 2 Or jjj = 4 Or jjj = 6 Or jjj = 8 Then
                    Html_Antavla_Rutuppg_Text(i, Vigsel, cn)
                End If

                FileUt.WriteLine("</CENTER></TD>")
                ' Column three shows 2i for each column-two slot i (8, 10, 12, 14), and the next
                ' column shows 2i+1 (9, 11, 13, 15), aligned on the same rows.
                If jjj = 1 Or jjj = 2 Then
                    i = 8
                ElseIf jjj = 3 Or jjj = 4 Then
                    i = 10
                ElseIf jjj = 5 Or jjj = 6 Then
                    i = 12
                ElseIf jjj = 7 Or jjj = 8 Then
                    i = 14
                End If
                FileUt.WriteLine("<TD VALIGN=top CLASS=" & TextRad(i) & "><CENTER>")
                If jjj = 1 Or jjj = 3 Or jjj = 5 Or jjj = 7 Then
                    Html_Antavla_Rutuppg_Bild(p_nr(i), CInt(aHojd), cn)
                End If
                If jjj = 2 Or jjj = 4 Or jjj = 6 Or jjj = 8 Then
                    Html_Antavla_Rutuppg_Text(i, Vigsel, cn)
                End If
                FileUt.WriteLine("</CENTER></TD>")
                If jjj = 1 Or jjj = 2 Then
                    i = 9
                ElseIf jjj = 3 Or jjj = 4 Then
                    i = 11
                ElseIf jjj = 5 Or jjj = 6 Then
                    i = 13
                ElseIf jjj = 7 Or jjj = 8 Then
                    i = 15
                End If
                FileUt.WriteLine("<TD VALIGN=top CLASS=" & TextRad(i) & "><CENTER>")
                If jjj = 1 Or jjj = 3 Or jjj = 5 Or jjj = 7 Then
                    Html_Antavla_Rutuppg_Bild(p_nr(i), CInt(aHojd), cn)
                End If
                If jjj = 2 Or jjj = 4 Or jjj = 6 Or jjj = 8 Then
                    Html_Antavla_Rutuppg_Text(i, Vigsel, cn)
                End If
                FileUt.WriteLine("</CENTER></TD>")
                FileUt.WriteLine("</TR>")
            Next jjj
        ElseIf ColsInnehall = 3 Then
            FileUt.WriteLine("<TABLE WIDTH=100% HEIGHT=100% BORDER=1 BORDERCOLORDARK=white BORDERCOLORLIGHT=" & rutFarg & " CELLSPACING=0 CELLPADDING=0 FRAME=Box>")
            For childrule = 1 To 8
                pn = 0
                fn = 0
                pn2 = 0
                fn2 = 0
                i = Choose(childrule, 4, 2, 5, 1, 6, 3, 7)
                FileUt.WriteLine("<TR>")
                If childrule = 1 Or childrule = 8 Then
                    FileUt.WriteLine("<TD ROWSPAN=" & CStr(1) & " WIDTH=" & sWidth & "></TD>")
                End If
                If childrule < 8 Then
                    pn = p_nr(i)
                    fn = f_nr(i)
                    AutoNr = a_nr(i)
                    AntalRader1 = i
                    sFirstRule2 = "<TD "
                    If TextRad(i) <> "" Then
                        sFirstRule2 = sFirstRule2 & " CLASS=" & TextRad(i)
                    End If
                    sFirstRule2 = sFirstRule2 & " ROWSPAN=" & nChildRulesCount & " WIDTH=" & sWidth & ">"
                    FileUt.WriteLine(sFirstRule2)
                    Html_Antavla_Rutuppg(tavla, pn, fn, Vigsel, childrule, AntalRader1, AutoNr, anftxt, cn, aHojd)
                    FileUt.WriteLine("</TD>")
                End If
                If i > 3 Then
                    pn = p_nr(2 * i)
                    fn = f_nr(2 * i)
                    AutoNr = a_nr(2 * i)
                    AntalRader1 = 2 * i
                    sFirstRule2 = "<TD "
                    If LastTime <> "" Then
                        sFirstRule2 = sFirstRule2
                    End If
                    sFirstRule2 = sFirstRule2 & " ROWSPAN=" & nChildRulesCount & " WIDTH=" & sWidth & ">"
                    FileUt.WriteLine(sFirstRule2)
                    Html_Antavla_Rutuppg(tavla, pn, fn, Vigsel, childrule, AntalRader1, AutoNr, anftxt, cn, aHojd)
                    FileUt.WriteLine("</TD>")
                    pn = p_nr((2 * i) + 1)
                    fn = f_nr((2 * i) + 1)
                    AutoNr = a_nr((2 * i) + 1)
                    AntalRader1 = (2 * i) + 1
                    sFirstRule2 = "<TD "
                    If LastTime <> "" Then sFirstRule2 = sFirstRule2
                    sFirstRule2 = sFirstRule2 & " ROWSPAN=" & nChildRulesCount & " WIDTH=" & sWidth & ">"
                    FileUt.WriteLine(sFirstRule2)
                    Html_Antavla_Rutuppg(tavla, pn, fn, Vigsel, childrule, AntalRader1, AutoNr, anftxt, cn, aHojd)
                    FileUt.WriteLine("</TD>")
                End If
                FileUt.WriteLine("</TR>")
            Next childrule
        ElseIf ColsInnehall = 4 Then
            sWidth = "33%"
            For childrule = 1 To 8
                pn = 0
                fn = 0
                pn2 = 0
                fn2 = 0
                i = Choose(childrule, 4, 2, 5, 1, 6, 3, 7)
                FileUt.WriteLine("<TR>")
                If childrule = 1 Or childrule = 8 Then
                    FileUt.WriteLine("<TD ROWSPAN=" & CStr(1) & " WIDTH=" & sWidth & "><BR><BR></TD>")
                End If
                If childrule < 8 Then
                    If i = 1 Then
                        LastTime = CInt("0")
                    ElseIf i = 4 Or i = 5 Or i = 6 Or i = 7 Then
                        LastTime = CInt("2")
                    Else
                        LastTime = CInt("")
                    End If
                    sFirstRule2 = "<TD"
                    If LastTime <> "" Then sFirstRule2 = sFirstRule2 & " class=" & CStr(LastTime)
                    sFirstRule2 = sFirstRule2 & " ROWSPAN=2 WIDTH=" & sWidth
                    If i = 2 Or i = 3 Then sFirstRule2 = sFirstRule2 & " ALIGN=Right"
                    sFirstRule2 = sFirstRule2 & ">"
                    FileUt.WriteLine(sFirstRule2)
                    pn = p_nr(i)
                    fn = f_nr(i)
                    AutoNr = a_nr(i)
                    AntalRader1 = i
                    Html_Antavla_Rutuppg(tavla, pn, fn, Vigsel, childrule, AntalRader1, AutoNr, anftxt, cn, aHojd)
                    FileUt.WriteLine("</TD>")
                End If
                LastTime = CInt("")
                FileUt.WriteLine("<TD class=" & CStr(LastTime) & " ROWSPAN=1 WIDTH=" & sWidth & ">")
                pn2 = p_nr(childrule + 7)
                fn2 = f_nr(childrule + 7)
                AutoNr2 = a_nr(childrule + 7)
                AntalRader1 = childrule + 7
                Html_Antavla_Rutuppg(tavla, pn2, fn2, Vigsel, childrule + 7, AntalRader1, AutoNr2, anftxt, cn, aHojd)
                FileUt.WriteLine("</TD></TR>")
            Next childrule
        ElseIf ColsInnehall = 5 Then
            sWidth = "50%"
            For childrule = 1 To 16
                pn = 0
                fn = 0
                pn2 = 0
                fn2 = 0
                i = Choose(childrule, 8, 4, 9, 2, 10, 5, 11, 1, 12, 6, 13, 3, 14, 7, 15)
                FileUt.WriteLine("<TR>")
                If childrule = 1 Or childrule = 16 Then
                    FileUt.WriteLine("<TD ROWSPAN=" & CStr(1) & " WIDTH=" & sWidth & "><BR><BR></TD>")
                End If
                If childrule < 16 Then
                    LastTime = CInt("")
                    If i = 1 Then LastTime = CInt("0")
                    If i = 4 Or i = 5 Or i = 6 Or i = 7 Then LastTime = CInt("2")
                    sFirstRule2 = "<TD"
                    If LastTime <> "" Then sFirstRule2 = sFirstRule2 & " class=" & CStr(LastTime)
                    sFirstRule2 = sFirstRule2 & " ROWSPAN=2 WIDTH=" & sWidth
                    If childrule = 2 Or childrule = 6 Or childrule = 10 Or childrule = 14 Then sFirstRule2 = sFirstRule2 & " ALIGN=Right"
                    sFirstRule2 = sFirstRule2 & ">"
                    FileUt.WriteLine(sFirstRule2)
                    pn = p_nr(i)
                    fn = f_nr(i)
                    AutoNr = a_nr(i)
                    AntalRader1 = i
                    Html_Antavla_Rutuppg(tavla, pn, fn, Vigsel, childrule, AntalRader1, AutoNr, anftxt, cn, aHojd)
                    FileUt.WriteLine("</TD>")
                End If
                FileUt.WriteLine("</TR>")
            Next childrule
        End If
    End Sub


    ''' <summary>
    ''' Writes sixteen rows with slots 1 to 15 in two-row cells and slots 16 to 31 one per row in a
    ''' last column. Each cell is a third of ramvidd wide.
    ''' </summary>
    Private Sub Html_Antavla_Innehåll_5(ByVal tavla As String, ByVal Vigsel As Integer, ByVal anftxt As String, ByVal autonrStart As Integer, ByVal cn As OleDb.OleDbConnection)
        'UPGRADE_NOTE: On Error New Error Handling has been put in place for this function. Click for more: 'ms-help://MS.VSCC_v90/dv_commoner/local/redirect.htm?keyword="F1CD1AAF-F2A8-478B-8F94-8C74ABEEFE6A"'
        On Error Resume Next
        Dim i, childrule As Integer
        Dim pn, fn, pn2, fn2 As Long
        Dim AutoNr, AutoNr2 As Long
        Dim FirstRule As String
        Dim LastTime As String
        Dim AntalRader1 As Integer
        Dim sWidth As Integer
        LastTime = ""
        AntalRader1 = 0
        ' Integer division truncates the width, so a ramvidd of 1000 gives cells 333 wide.
        sWidth = ramvidd \ 3
        For childrule = 1 To 16
            pn = 0
            fn = 0
            pn2 = 0
            fn2 = 0
            ' This order lists slots 1 to 15 so that each slot i falls between the runs holding 2i
            ' and 2i+1, for example 4 between 8 and 9. Choose has only 15 choices, so for row 16
            ' it returns Nothing and i becomes 0, but that row skips the slot cell.
            i = Choose(childrule, 8, 4, 9, 2, 10, 5, 11, 1, 12, 6, 13, 3, 14, 7, 15)
            FileUt.WriteLine("<TR>")
            ' The one-row spacer in rows 1 and 16 shifts the two-row slot cells by one row. As a
            ' result, consecutive slot cells interleave in two staggered columns instead of
            ' stacking in one.
            If childrule = 1 Or childrule = 16 Then
                FileUt.WriteLine("<TD ROWSPAN=" & CStr(1) & " WIDTH=" & sWidth & "> </TD>")
            End If
            If childrule < 16 Then
                LastTime = ""
                ' Slots 1 to 3 get class 0, slots 4 to 7 get class 2, and slots 8 to 15 get none.
                ' ALIGN=Right goes on rows 2, 6, 10 and 14, which carry slots 4, 5, 6 and 7.
                If i = 1 Or i = 2 Or i = 3 Then LastTime = "0"
                If i = 4 Or i = 5 Or i = 6 Or i = 7 Then LastTime = "2"
                FirstRule = "<TD"
                If LastTime <> "" Then FirstRule = FirstRule & " class=" & CStr(LastTime)
                FirstRule = FirstRule & " ROWSPAN=2 WIDTH=" & sWidth
                If childrule = 2 Or childrule = 6 Or childrule = 10 Or childrule = 14 Then FirstRule = FirstRule & " ALIGN=Right"
                FirstRule = FirstRule & "><BR>"
                FileUt.WriteLine(FirstRule)
                pn = p_nr(i)
                fn = f_nr(i)
                AutoNr = a_nr(i)
                AntalRader1 = i
                ' Height 0 is passed here, whereas Html_Antavla_Innehåll_4 passes its computed
                ' picture height.
                Html_Antavla_Rutuppg(tavla, pn, fn, Vigsel, childrule, AntalRader1, AutoNr, anftxt, cn, 0)
                FileUt.WriteLine("</TD>")
            End If
            LastTime = "2"
            FileUt.WriteLine("<TD class=" & CStr(LastTime) & " ROWSPAN=1 WIDTH=" & sWidth & ">")
            ' Every row, row 16 included, also gets a class-2 cell for slot childrule + 15, so
            ' slots 16 to 31 fill the last column one per row.
            pn2 = p_nr(childrule + 15)
            fn2 = f_nr(childrule + 15)
            AutoNr2 = a_nr(childrule + 15)
            AntalRader1 = childrule + 15
            Html_Antavla_Rutuppg(tavla, pn2, fn2, Vigsel, childrule + 15, AntalRader1, AutoNr2, anftxt, cn, 0)
            FileUt.WriteLine("</TD></TR>")
        Next childrule
    End Sub


    ''' <summary>
    ''' Adds one more level to the previous layout. Each outer step writes two table rows. Slot
    ''' cells span four rows, slot childrule + 15 spans two rows, and its 2i and 2i+1 slots get one
    ''' row each, reaching slot 63. Cells are a quarter of ramvidd wide.
    ''' </summary>
    Private Sub Html_Antavla_Innehåll_6(ByVal tavla As String, ByVal Vigsel As Integer, ByVal anftxt As String, ByVal autonrStart As Integer, ByVal cn As OleDb.OleDbConnection)
        'UPGRADE_NOTE: On Error New Error Handling has been put in place for this function. Click for more: 'ms-help://MS.VSCC_v90/dv_commoner/local/redirect.htm?keyword="F1CD1AAF-F2A8-478B-8F94-8C74ABEEFE6A"'
        On Error Resume Next
        Dim i, childrule, childchildrule As Integer
        Dim pn, fn, pn2, fn2 As Long
        Dim AutoNr, AutoNr2 As Long
        Dim FirstRule As String
        Dim LastTime As String
        Dim AntalRader1 As Integer
        Dim sWidth As Integer
        LastTime = ""
        AntalRader1 = 0
        sWidth = ramvidd \ 4
        For childrule = 1 To 16
            pn = 0
            fn = 0
            pn2 = 0
            fn2 = 0
            i = Choose(childrule, 8, 4, 9, 2, 10, 5, 11, 1, 12, 6, 13, 3, 14, 7, 15)
            FileUt.WriteLine("<TR>")
            If childrule = 1 Or childrule = 16 Then
                ' The spacer spans two rows here because every outer step now writes two table
                ' rows.
                FileUt.WriteLine("<TD ROWSPAN=2 WIDTH=" & sWidth & "> </TD>")
            End If
            If childrule < 16 Then
                LastTime = ""
                If i = 1 Or i = 2 Or i = 3 Then LastTime = "0"
                If i = 4 Or i = 5 Or i = 6 Or i = 7 Then LastTime = "2"
                FirstRule = "<TD"
                If LastTime <> "" Then FirstRule = FirstRule & " class=" & CStr(LastTime)
                FirstRule = FirstRule & " ROWSPAN=" & CStr(4) & " WIDTH=" & sWidth
                If childrule = 2 Or childrule = 6 Or childrule = 10 Or childrule = 14 Then FirstRule = FirstRule & " ALIGN=Right"
                FirstRule = FirstRule & "><BR>"
                FileUt.WriteLine(FirstRule)
                pn = p_nr(i)
                fn = f_nr(i)
                AutoNr = a_nr(i)
                AntalRader1 = i
                Html_Antavla_Rutuppg(tavla, pn, fn, Vigsel, childrule, AntalRader1, AutoNr, anftxt, cn, 0)
                FileUt.WriteLine("</TD>")
            End If
            LastTime = "2"
            FileUt.WriteLine("<TD class=" & CStr(LastTime) & " ROWSPAN=2 WIDTH=" & sWidth & ">")
            ' For childrule 1 this is slot 16, whose paired slots written next are 32 and 33; for
            ' childrule 16 it is slot 31, with 62 and 63.
            childchildrule = childrule + 15
            pn2 = p_nr(childchildrule)
            fn2 = f_nr(childchildrule)
            AutoNr2 = a_nr(childchildrule)
            AntalRader1 = childchildrule
            Html_Antavla_Rutuppg(tavla, pn2, fn2, Vigsel, childchildrule, AntalRader1, AutoNr2, anftxt, cn, 0)
            FileUt.WriteLine("</TD>")
            LastTime = ""
            FileUt.WriteLine("<TD ROWSPAN=1 WIDTH=" & sWidth & ">")
            childchildrule = 2 * (childrule + 15)
            pn2 = p_nr(childchildrule)
            fn2 = f_nr(childchildrule)
            AutoNr2 = a_nr(childchildrule)
            AntalRader1 = childchildrule
            Html_Antavla_Rutuppg(tavla, pn2, fn2, Vigsel, childchildrule, AntalRader1, AutoNr2, anftxt, cn, 0)
            FileUt.WriteLine("</TD></TR>")
            ' Opens the second of the step's two rows. Only the 2i+1 slot is written in it,
            ' because the other cells of this step still span down from the first row.
            FileUt.WriteLine("<TR><TD ROWSPAN=1 WIDTH=" & sWidth & ">")
            childchildrule = (2 * (childrule + 15)) + 1
            pn2 = p_nr(childchildrule)
            fn2 = f_nr(childchildrule)
            AutoNr2 = a_nr(childchildrule)
            AntalRader1 = childchildrule
            Html_Antavla_Rutuppg(tavla, pn2, fn2, Vigsel, childchildrule, AntalRader1, AutoNr2, anftxt, cn, 0)
            FileUt.WriteLine("</TD></TR>")
        Next childrule
    End Sub


    ''' <summary>
    ''' Writes one slot's picture at height bhojd, scaling the width to keep the aspect ratio, and
    ''' copies the source file beside the HTML. When there is no picture, it writes line breaks that
    ''' take up roughly the same height.
    ''' </summary>
    Private Sub Html_Antavla_Rutuppg_Bild(ByVal pn As Long, ByVal bhojd As Integer, ByVal cn As OleDb.OleDbConnection)
        'UPGRADE_NOTE: On Error New Error Handling has been put in place for this function. Click for more: 'ms-help://MS.VSCC_v90/dv_commoner/local/redirect.htm?keyword="F1CD1AAF-F2A8-478B-8F94-8C74ABEEFE6A"'
        On Error Resume Next
        Dim bwidth As Single
        Dim colp_tav As System.Drawing.Bitmap
        Dim sColP_path As String = ""
        Dim sColP_file As String = ""
        Dim i As Integer
        Dim ms As String
        bwidth = 0
        ms = ""
        ' Negative slot numbers are entries for which the text helper appends fosterbarnText; the
        ' picture lookup uses the absolute number.
        pn = System.Math.Abs(pn)
        colp_tav = DocPP_Tavla_Bild(pn, 1, sColP_path, cn, ms)
        If Not colp_tav Is Nothing Then
            ' For example, height 187 for a bitmap 400 wide and 300 high gives a width of 187 /
            ' 300 * 400 = 249.33.
            bwidth = bhojd / colp_tav.Height * colp_tav.Width
            If sColP_path <> "" Then
                sColP_file = sColP_path
                ' Removes leading characters until no slash or backslash remains, leaving the bare
                ' file name; C:\bilder\a.jpg becomes a.jpg.
                Do Until InStr(1, Replace(sColP_file, "/", "\"), "\", CompareMethod.Text) = 0
                    sColP_file = Mid(sColP_file, 2)
                Loop
                ' HtmlArkiv is joined to the name with no separator added, so it must already end
                ' with one; the IMG tag then refers to the copy by file name alone.
                FileCopy(sColP_path, HtmlArkiv & sColP_file)
            End If
            ' Under Resume Next, a failed copy does not stop this tag from being written.
            FileUt.WriteLine("<CENTER><IMG SRC='" & sColP_file & "' TITLE='" & "' WIDTH=" & CStr(bwidth) & " HEIGHT=" & CStr(bhojd) & "></CENTER>")
            ' The bitmap is needed only for its size and is disposed once the tag is written.
            colp_tav.Dispose()
        Else
            ' CInt rounds, so height 187 gives CInt(18.7) - 1 = 18 breaks, and any height below 15
            ' gives none.
            For i = 1 To (CInt(bhojd / 10) - 1)
                FileUt.WriteLine("<BR>")
            Next
        End If
    End Sub

    ''' <summary>
    ''' Writes every template line in tavRad for slot ix, one output line each. Each line is filled
    ''' from the slot's p_nr and f_nr values, then wrapped in that line's style and colour settings.
    ''' </summary>
    Private Sub Html_Antavla_Rutuppg_Text(ByVal ix As Integer, ByVal Vigsel As Integer, ByVal cn As OleDb.OleDbConnection)
        'UPGRADE_NOTE: On Error New Error Handling has been put in place for this function. Click for more: 'ms-help://MS.VSCC_v90/dv_commoner/local/redirect.htm?keyword="F1CD1AAF-F2A8-478B-8F94-8C74ABEEFE6A"'
        On Error Resume Next
        Dim sf As String
        Dim cFarg As String
        Dim sp As Integer
        Dim sc As Integer
        Dim pn As Long, fn As Long, di As Long
        Dim formattext As String
        Dim ibk As String
        cFarg = ""
        sp = 0 'sätter start position till noll
        sc = 0
        pn = p_nr(ix) 'Tar reda på vem det är som ska skrivas ut
        di = System.Math.Abs(pn)
        fn = f_nr(ix)
        formattext = ""
        ' An empty slot still produces one line per template, which may contain only style or
        ' colour tags.
        For sp = 0 To UBound(tavRad)
            formattext = ""
            ' fn is reloaded on every pass because the [V check below may have set it to 0 for the
            ' previous template.
            fn = f_nr(ix)
            ' For templates containing [V, matched case-insensitively, only one slot of each
            ' even/odd pair keeps fn. With Vigsel 0 odd slots lose it, and with Vigsel 1 even
            ' slots do; for example, Vigsel 0 and ix 5 passes fn 0.
            If InStr(1, tavRad(sp), "[V", CompareMethod.Text) > 0 Then
                If Vigsel = 0 And (ix Mod 2) <> 0 Then fn = 0
                If Vigsel = 1 And (ix Mod 2) = 0 Then fn = 0
            End If
            ' A slot number of 0 leaves formattext empty, so only the line's style and colour tags
            ' are written.
            If di > 0 Then
                formattext = TavleRad(di, fn, tavRad(sp), cn, 0)
                ' Only the first template line gets fosterbarnText, and only for negative p_nr
                ' values.
                If sp = 0 AndAlso pn < 0 Then formattext = formattext & " " & fosterbarnText
                formattext = Html_Lankning(tavRad(sp), formattext, di)
            End If
            If formattext <> vbNullString Then
                ' Any occurrence of auto, in any letter case, replaces the whole text with
                ' AutoNummer's result followed by a line break.
                sc = InStr(1, formattext, "auto", CompareMethod.Text)
                If sc > 0 Then formattext = AutoNummer("Antavla", formattext, ix, 0) & "<BR>"
            End If
            sf = ""
            cFarg = ""
            ibk = ""
            ' When FontStil returns True, sf is placed before the text and ibk after it. A colour
            ' index of 0 or below skips the FONT wrapper, as does an empty Farger entry.
            If FontStil(tavRadStil(sp), sf, ibk) = True Then formattext = sf + formattext + ibk
            If tavRadFarg(sp) > 0 Then
                cFarg = Farger(tavRadFarg(sp))
                If cFarg <> vbNullString Then formattext = "<FONT COLOR=" & cFarg & ">" & formattext & "</FONT>"
            End If
            FileUt.WriteLine(formattext)
        Next sp
    End Sub
End Module
