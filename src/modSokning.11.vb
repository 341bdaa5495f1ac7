Imports System.Data.OleDb
Imports System.Drawing.Printing
Imports System.Windows.Forms.ListViewItem

Partial Module modSokning

    ''' <summary>
    ''' Lists every row whose pf(0) field is negative, using the absolute value as the number, and
    ''' fills five fixed columns for each number through PersUppg on the same open connection.
    ''' OKSokningK and OKSokning call it after setting the wait cursor, which is reset at the end.
    ''' </summary>
    Private Sub OKSokFoster(f As Form)
        ' A failing statement is skipped and the next one runs, so errors here never reach the
        ' caller.
        On Error Resume Next

        Dim ptext As String
        Dim i As Long
        Dim j As Integer
        Dim k As Integer
        Dim kk As Integer
        Dim FamListPnr(0) As Long
        Dim tCommand As OleDbCommand
        Dim NRader As Integer
        ' The hits go to the list, count and number array of the search window that asked.
        Dim lView As ListView = SokningLViewResultat
        Dim lblAntal As ToolStripLabel = lbl_Antal_Sokning
        Dim ListPnr() As Long
        If f Is SokningK Then
            lView = SokningLViewResultatK
            lblAntal = lbl_Antal_SokningK
        End If

        Dim dbConn11 As New OleDbConnection(ConnString(""))
        dbConn11.Open()

        ptext = "SELECT [" & pf(0) & "] FROM [" & tb(7) & "] WHERE [" & pf(0) & "] < 0"
        tCommand = New OleDbCommand(ptext, dbConn11)

        Dim Rs As OleDbDataReader
        Rs = tCommand.ExecuteReader()

        ' Each value is stored as a positive number and the array grows one slot at a time, so j
        ' ends as the count of rows read.
        Do While Rs.Read()
            i = Math.Abs(Rs.GetValue(0))
            If UBound(FamListPnr) < j Then
                ReDim Preserve FamListPnr(j)
            End If
            FamListPnr(j) = i
            j += 1
        Loop
        ' With no rows, the one-slot array would still hold a zero. An empty array makes UBound
        ' return -1, so the fill loop below adds nothing.
        If j = 0 Then FamListPnr = New Long() {}

        ' This is a fixed layout of field positions 0, 3, 4, 5 and 7. Grad_Ut is shared, so any
        ' column choice made earlier is replaced.
        NRader = 5
        ReDim Grad_Ut(4)
        Grad_Ut(0) = 0
        Grad_Ut(1) = 3
        Grad_Ut(2) = 4
        Grad_Ut(3) = 5
        Grad_Ut(4) = 7

        Dim listItemR1() As String
        Dim lvItem As ListViewItem
        Dim i1 As Integer
        Dim b As Integer

        'Header updaten
        For j = 0 To lView.Columns.Count - 1
            ' Clear empties all columns on the first pass, and later passes find nothing to
            ' remove.
            lView.Columns.Clear()
        Next j

        For j = 0 To NRader - 1
            lView.Columns.Add(pf(Grad_Ut(j)), 100,
                                             System.Windows.Forms.HorizontalAlignment.Left)
        Next j

        lView.Items.Clear()
        lView.Visible = False
        lblAntal.Text = ""

        ' b sums the widths just set (five columns of 100 give 500) and is used later to size the
        ' window.
        i1 = lView.Columns.Count
        b = 0
        For j = 0 To i1 - 1
            b = b + lView.Columns(j).Width
        Next j

        ReDim listItemR1(0)
        ReDim ListPnr(0)

        ' Each number becomes one row of five cells, and the number is stored at the same index in
        ' ListPnr. Row k of the list and ListPnr(k) therefore always match.
        For kk = 0 To UBound(FamListPnr)
            For j = 0 To NRader - 1
                If UBound(listItemR1) < j Then
                    ReDim Preserve listItemR1(j)
                End If
                ' The connection must stay open until after this loop, because every cell is
                ' fetched through it.
                listItemR1(j) = PersUppg(FamListPnr(kk), Grad_Ut(j), dbConn11)
            Next j

            lvItem = New ListViewItem(listItemR1)
            lView.Items.Add(lvItem)

            If UBound(ListPnr) < k Then
                ReDim Preserve ListPnr(k)
            End If
            ListPnr(k) = FamListPnr(kk)
            k += 1
        Next kk

        Rs.Close()
        dbConn11.Close()
        ' Only the number array of the window that asked is replaced.
        If f Is SokningK Then SokningListPnrK = ListPnr Else SokningListPnr = ListPnr

        lView.Visible = True
        lblAntal.Text = k

        f.FormBorderStyle = FormBorderStyle.Sizable
        ' The width is the list's left edge plus the column widths plus 20, plus the frame
        ' (f.Width minus the client width). For example, left 10, columns 500 and frame 16 give
        ' 546.
        f.Width = lView.Left + b + 20 + f.Width - f.ClientRectangle.Width
        Resize_Sokning(f)

        MDIBranero.Cursor = Cursors.Default

    End Sub
    ''' <summary>
    ''' Builds a SELECT over tb(1) from the 18 boxes Text_SokK(0) to Text_SokK(17), sorts by the
    ''' fields chosen in Text_SortK and shows the columns chosen in Text_UtK. Each row's number is
    ''' kept in SokningListPnrK. A first box starting with fost or adop goes to OKSokFoster instead.
    ''' </summary>
    Public Sub OKSokningK(f As Form)
        On Error Resume Next
        MDIBranero.Cursor = Cursors.WaitCursor

        Dim ii As Integer = 0
        If Left(Text_SokK(0).Text, 4) = "fost" Or
            Left(Text_SokK(0).Text, 4) = "adop" Then
            OKSokFoster(f)
        Else
            Dim hh As Integer = 0
            Dim ii1 As Integer = 0
            Dim kk As Integer = 0
            Dim ll As Integer = 0

            Dim stext1 As String = ""
            Dim Ssats As String = ""
            Dim SBS As String = ""
            Dim SsatsSort As String = ""
            Dim SsatsStart As String = ""
            Dim SsatsWhere As String = ""
            Dim SfrånSort As String = ""
            Dim stext As String = tb(1)
            Dim bSortOmv As Boolean = False

            ' The number array is reset before querying, so a failed query leaves no numbers from
            ' an earlier search.
            ReDim SokningListPnrK(0)

            hh = 17 'Size

            ' Toggle button 4 makes every sort field descending.
            If tBtn_SokningK(4).CheckState = CheckState.Checked Then
                bSortOmv = True
            End If

            Dim dbConn16 As New OleDbConnection(ConnString(""))
            dbConn16.Open()

            Dim listItemRR() As String
            Dim lvItem As ListViewItem
            Dim allaFröken As Boolean

            Dim PNr As Long

            Dim cmd As OleDbCommand
            Dim sqlReader As OleDbDataReader

            'Söksatser
            Dim ii4 As Integer
            ii1 = 0
            ' Each non-empty box adds one condition, joined to the others with AND. Empty boxes
            ' jump past the join.
            For ii = 0 To hh
                stext1 = Trim(Text_SokK(ii).Text)
                If stext1 = "" Then
                    GoTo Tomt
                ElseIf stext1 = "\" Then
                    GoTo Konvolut
                End If
                ' Boxes 5, 6, 11 and 12 hold dates. A leading c in these boxes also skips the
                ' wildcard step, so no % is added.
                If (ii = 5 Or ii = 6 Or ii = 11 Or ii = 12) And Left(stext1, 1) = "c" Then
                    GoTo Konvolut
                End If
                ' With toggle button 3 set, text boxes from 2 upward get % on both sides and date
                ' boxes only a trailing %. Boxes 0 and 1 stay exact.
                If tBtn_SokningK(3).CheckState = CheckState.Checked Then
                    If ii > 1 And ii <> 5 And ii <> 6 And ii <> 11 And ii <> 12 Then
                        stext1 = "%" & stext1 & "%"
                    ElseIf ii > 1 Then
                        stext1 = stext1 & "%"
                    End If
                End If
Konvolut:
                If ii = 5 Or ii = 6 Or ii = 11 Or ii = 12 Then
                    ' A c followed by a numeric four-character tail becomes a span from two below
                    ' to three above; for example, c1850 gives 1848-1853. Other date text goes
                    ' through SökAlgDatum.
                    If Left(stext1, 1) = "c" And IsNumeric(Right(stext1, 4)) Then
                        stext1 = CType(Right(stext1, 4) - 2, String) & "-" &
                                 CType((Right(stext1, 4) + 3), String)
                    Else
                        stext1 = SökAlgDatum(stext1)
                    End If
                End If
                Ssats = SökAlg1(ii, stext1, pf(ii), "")

                ' A + in the box after 5 or 11 searches the same value in both fields, joined by
                ' OR in brackets. For example, 1850 in box 5 and + in box 6 give (condition 5 OR
                ' condition 6). ii is then advanced so the + box is not used as a search of its
                ' own.
                If ii = 5 Or ii = 11 Then
                    If stext1 <> "" And Trim(Text_SokK(ii + 1).Text) = "+" Then
                        SfrånSort = stext1
                        stext1 = "(" & SökAlg1(ii, SfrånSort, pf(ii), "")
                        Ssats = stext1 & " OR " &
                                SökAlg1(ii + 1, SfrånSort, pf(ii + 1), "") & ")"
                        ii += 1
                    End If
                End If

                If SBS <> "" Then SBS = SBS & " AND "
                SBS = SBS & Ssats
Tomt:
            Next

            SsatsWhere = "SELECT * FROM [" & stext & "]"

            If SBS <> "" Then
                SsatsWhere = SsatsWhere & " WHERE " & SBS
            End If
            ' Ordning_Sort returns the number of sort fields and puts their positions in
            ' Grad_Sort.
            kk = Ordning_Sort(f, 17, Text_SortK)

            ' Each sort field must also be non-empty, so rows lacking a sort value drop out. With
            ' two fields and reverse set, the tail reads ORDER BY [a] DESC,[b] DESC. These extra
            ' conditions start with WHERE or AND depending on whether a search condition exists.
            If kk > 0 Then
                For ii = 0 To kk - 1
                    SsatsSort = SsatsSort & "[" & pf(Grad_Sort(ii)) & "]"
                    If bSortOmv = True Then
                        SsatsSort = SsatsSort & " DESC"
                    End If
                    If ii < kk - 1 Then SsatsSort = SsatsSort & ","

                    If SsatsStart <> "" Then SsatsStart = SsatsStart & " AND "
                    SsatsStart = SsatsStart & "[" & pf(Grad_Sort(ii)) & "] NOT LIKE ''"
                Next
                If SBS <> "" Then
                    SsatsStart = " AND " & SsatsStart
                Else
                    SsatsStart = " WHERE " & SsatsStart
                End If
                SsatsWhere = SsatsWhere & SsatsStart
                SsatsWhere = SsatsWhere & " ORDER BY " & SsatsSort
            End If

            ' Ordning_Ut returns the number of display columns and puts their field positions in
            ' Grad_Ut.
            ll = Ordning_Ut(f, 17, Text_UtK)

            ' Headers are rebuilt only when the client area is no wider than the list's left edge.
            ' Otherwise the existing columns and widths are kept.
            If f.Width <= SokningLViewResultatK.Left + f.Width - f.ClientRectangle.Width Then        'anpassa listview?

                For ii = 0 To SokningLViewResultatK.Columns.Count - 1
                    SokningLViewResultatK.Columns.Clear()
                Next
                'kolumnrubriker
                For ii = 0 To ll - 1
                    SokningLViewResultatK.Columns.Add(pf(Grad_Ut(ii)), 100,
                                                      System.Windows.Forms.HorizontalAlignment.Left)
                Next
            End If

            SokningLViewResultatK.Items.Clear()
            SokningLViewResultatK.Visible = False
            lbl_Antal_SokningK.Text = ""

            ReDim listItemRR(0)
            allaFröken = True
            PNr = 0

            cmd = New OleDbCommand(SsatsWhere, dbConn16)

            ' Clearing first makes Err.Number reflect only the query. A bad statement shows its
            ' message and ends the search with the list visible again.
            Err.Clear()
            sqlReader = cmd.ExecuteReader()
            If Err.Number <> 0 Then
                MsgBox(Err.Description, MsgBoxStyle.Exclamation)
                dbConn16.Close()
                SokningLViewResultatK.Visible = True
                MDIBranero.Cursor = Cursors.Default
                Exit Sub
            End If

            ' Column 0 of each row is kept as the number. allaFröken is never cleared in this
            ' method, so every row read is listed.
            Do While sqlReader.Read()
                PNr = sqlReader.GetValue(0).ToString
                If allaFröken Then
                    For ii = 0 To ll - 1
                        If UBound(listItemRR) < ii Then
                            ReDim Preserve listItemRR(ii)
                        End If
                        ' The header comes from pf(Grad_Ut(ii)) while the value is read by the
                        ' same position from SELECT *. The two agree only while pf follows the
                        ' table's column order.
                        listItemRR(ii) = sqlReader.GetValue(Grad_Ut(ii)).ToString
                    Next

                    lvItem = New ListViewItem(listItemRR)
                    SokningLViewResultatK.Items.Add(lvItem)

                    If UBound(SokningListPnrK) < ii1 Then
                        ReDim Preserve SokningListPnrK(ii1)
                    End If
                    SokningListPnrK(ii1) = PNr

                    ii1 += 1
                End If
                ' DoEvents after each row lets the window run, so a cancel can set AvBrytSokning,
                ' which is checked after the next row. The flag is reset after the loop so the
                ' next search is not stopped at once.
                If AvBrytSokning = True Then Exit Do Else Application.DoEvents()
            Loop
            AvBrytSokning = False

            sqlReader.Close()
            dbConn16.Close()
            ii4 = 0
            ' The widths of the ll shown columns are summed to size the window the same way as in
            ' OKSokFoster.
            For ii = 0 To ll - 1
                ii4 = ii4 + SokningLViewResultatK.Columns(ii).Width
            Next ii

            SokningLViewResultatK.Visible = True
            lbl_Antal_SokningK.Text = ii1

            f.FormBorderStyle = FormBorderStyle.Sizable
            f.Width = SokningLViewResultatK.Left + ii4 + 20 + f.Width - f.ClientRectangle.Width
            Resize_Sokning(f)

            MDIBranero.Cursor = Cursors.Default
        End If

    End Sub
    ''' <summary>
    ''' Runs the same search as OKSokningK but on Text_Sok, Text_Sort, Text_Ut and
    ''' SokningLViewResultat. It adds four routes: an Htmlsok window, boxes starting with = or DIST,
    ''' modal use that only collects numbers, and a family filter on rows.
    ''' </summary>
    Public Sub OKSokning(f As Form)
        On Error Resume Next
        MDIBranero.Cursor = Cursors.WaitCursor

        Dim ii As Integer = 0
        Dim hh As Integer
        Dim ii1 As Integer
        Dim kk As Integer
        Dim ll As Integer
        Dim stext1 As String
        Dim Ssats As String
        Dim SBS As String
        Dim SsatsSort As String
        Dim SsatsStart As String
        Dim SsatsWhere As String
        Dim SfrånSort As String
        Dim stext As String
        Dim bSortOmv As Boolean
        Dim bSortOmvMulti As Boolean

        ' For Htmlsok, the chosen display positions are first copied into utArray. With radio
        ' button 2 or 3 checked, the window closes without querying.
        If f.Text = "Htmlsok" Then
            SokningListPnr(0) = 0
            Htmlspec.lblAktion.Text = "Sökning startar"
            ll = Ordning_Ut(f, 17, Text_Ut)
            ReDim utArray(ll - 1)
            For ii1 = 0 To ll - 1
                utArray(ii1) = Grad_Ut(ii1)
            Next ii1
            If Htmlspec.RadioButton2.Checked Or Htmlspec.RadioButton3.Checked Then
                MDIBranero.Cursor = Cursors.Default
                f.Close()
                Exit Sub
            End If
        End If

        If Left(Text_Sok(0).Text, 4) = "fost" Or Left(Text_Sok(0).Text, 4) = "adop" Then
            OKSokFoster(f)
        Else

            hh = 0 : ii1 = 0 : kk = 0 : ll = 0
            stext1 = ""
            Ssats = ""
            SBS = ""
            SsatsSort = ""
            SsatsStart = ""
            SsatsWhere = ""
            SfrånSort = ""
            stext = tb(1)
            bSortOmv = False
            bSortOmvMulti = False

            ReDim SokningListPnr(0)

            hh = 17 'Size

            ' This pass runs before any query. The first box starting with = hands the search to
            ' OKSokning_Lika, and the first starting with DIST passes that box's label to
            ' Ladda_SokSnabb. Later boxes are not looked at.
            For ii = 0 To hh
                stext1 = Trim(Text_Sok(ii).Text)
                If Left(stext1, 1) = "=" Then
                    OKSokning_Lika(f)
                    Exit Sub
                ElseIf Left(stext1, 4) = "DIST" Then
                    MDIBranero.Cursor = Cursors.Default
                    Ladda_SokSnabb(Lab_Sok(ii), "")
                    Exit Sub
                End If
            Next

            ' A modal window therefore always sorts ascending and never uses the family filter.
            If f.Modal = False Then         'snabbsökning sker ej i modalt läge
                If tBtn_Sokning(4).CheckState = CheckState.Checked Then
                    bSortOmv = True
                End If
                If tBtn_Sokning(6).CheckState = CheckState.Checked Then
                    bSortOmvMulti = True
                End If
            End If

            Dim dbConn14 As New OleDbConnection(ConnString(""))
            dbConn14.Open()

            Dim listItemRR() As String
            Dim lvItem As ListViewItem
            Dim allaFröken As Boolean

            Dim PNr As Long

            Dim cmd As OleDbCommand
            Dim sqlReader As OleDbDataReader
            'Söksatser
            Dim ii4 As Integer
            ii1 = 0
            For ii = 0 To hh
                stext1 = Trim(Text_Sok(ii).Text)
                If stext1 = "" Then
                    GoTo Tomt
                ElseIf stext1 = "\" Then
                    GoTo Konvolut
                End If
                If (ii = 5 Or ii = 6 Or ii = 11 Or ii = 12) And Left(stext1, 1) = "c" Then
                    GoTo Konvolut
                End If
                If tBtn_Sokning(3).CheckState = CheckState.Checked Then
                    If ii > 1 And ii <> 5 And ii <> 6 And ii <> 11 And ii <> 12 Then
                        stext1 = "%" & stext1 & "%"
                    ElseIf ii > 1 Then
                        stext1 = stext1 & "%"
                    End If
                End If
Konvolut:
                If ii = 5 Or ii = 6 Or ii = 11 Or ii = 12 Then
                    If Left(stext1, 1) = "c" And IsNumeric(Right(stext1, 4)) Then
                        stext1 = CType(Right(stext1, 4) - 2, String) & "-" &
                                 CType((Right(stext1, 4) + 3), String)
                    Else
                        stext1 = SökAlgDatum(stext1)
                    End If
                End If
                Ssats = SökAlg1(ii, stext1, pf(ii), "")

                If ii = 5 Or ii = 11 Then
                    If stext1 <> "" And Trim(Text_Sok(ii + 1).Text) = "+" Then
                        SfrånSort = stext1
                        stext1 = "(" & SökAlg1(ii, SfrånSort, pf(ii), "")
                        Ssats = stext1 & " OR " & SökAlg1(ii + 1, SfrånSort, pf(ii + 1), "") & ")"
                        ii += 1
                    End If
                End If

                If SBS <> "" Then SBS = SBS & " AND "
                SBS = SBS & Ssats
Tomt:
            Next ii

            SsatsWhere = "SELECT * FROM [" & stext & "]"

            If SBS <> "" Then
                SsatsWhere = SsatsWhere & " WHERE " & SBS
            End If

            kk = Ordning_Sort(f, 17, Text_Sort)

            If kk > 0 Then
                For ii = 0 To kk - 1
                    SsatsSort = SsatsSort & "[" & pf(Grad_Sort(ii)) & "]"
                    If bSortOmv = True Then
                        SsatsSort = SsatsSort & " DESC"
                    End If
                    If ii < kk - 1 Then SsatsSort = SsatsSort & ","

                    If SsatsStart <> "" Then SsatsStart = SsatsStart & " AND "
                    SsatsStart = SsatsStart & "[" & pf(Grad_Sort(ii)) & "] NOT LIKE ''"
                Next
                If SBS <> "" Then
                    SsatsStart = " AND " & SsatsStart
                Else
                    SsatsStart = " WHERE " & SsatsStart
                End If
                SsatsWhere = SsatsWhere & SsatsStart
                SsatsWhere = SsatsWhere & " ORDER BY " & SsatsSort
            End If

            ' The list is prepared only for windows other than Htmlsok whose title lacks lista in
            ' any letter case. For the other windows, ll stays zero from the reset above.
            If f.Text <> "Htmlsok" And InStr(1, f.Text, "lista", CompareMethod.Text) = 0 Then

                ll = Ordning_Ut(f, 17, Text_Ut)

                If f.Width <= SokningLViewResultat.Left + f.Width - f.ClientRectangle.Width Then        'anpassa listview?

                    For ii = 0 To SokningLViewResultat.Columns.Count - 1
                        SokningLViewResultat.Columns.Clear()
                    Next
                    'kolumnrubriker
                    For ii = 0 To ll - 1
                        SokningLViewResultat.Columns.Add(pf(Grad_Ut(ii)), 100,
                                                         System.Windows.Forms.HorizontalAlignment.Left)
                    Next
                End If

                SokningLViewResultat.Items.Clear()
                SokningLViewResultat.Visible = False
                lbl_Antal_Sokning.Text = ""
            End If

            ReDim listItemRR(0)
            allaFröken = True
            PNr = 0

            cmd = New OleDbCommand(SsatsWhere, dbConn14)
            Err.Clear()
            sqlReader = cmd.ExecuteReader()
            If Err.Number <> 0 Then
                MsgBox(Err.Description, MsgBoxStyle.Exclamation)
                dbConn14.Close()
                If Not f.Modal Then SokningLViewResultat.Visible = True
                MDIBranero.Cursor = Cursors.Default
                Exit Sub
            End If

            Do While sqlReader.Read()
                PNr = sqlReader.GetValue(0).ToString
                ' A modal window only collects numbers and is closed after the loop. Nothing is
                ' shown.
                If f.Modal Then
                    If UBound(SokningListPnr) < ii1 Then
                        ReDim Preserve SokningListPnr(ii1)
                    End If
                    SokningListPnr(ii1) = PNr

                    ii1 += 1
                Else
                    ' With toggle button 6 set, a row is listed only when FamNrFöräldrar returns 0
                    ' and FamiljeNr then also returns 0. Skipped rows are not counted in ii1.
                    If bSortOmvMulti Then
                        allaFröken = False
                        If FamNrFöräldrar(PNr, dbConn14, 0) = 0 Then
                            Dim FamPnr(0) As Long
                            If FamiljeNr(PNr, FamPnr, dbConn14) = 0 Then        'alla familjemedlemmar frö
                                allaFröken = True
                            End If
                        End If
                    End If

                    If allaFröken Then
                        For ii = 0 To ll - 1
                            If UBound(listItemRR) < ii Then
                                ReDim Preserve listItemRR(ii)
                            End If
                            listItemRR(ii) = sqlReader.GetValue(Grad_Ut(ii)).ToString
                        Next

                        lvItem = New ListViewItem(listItemRR)
                        SokningLViewResultat.Items.Add(lvItem)

                        If UBound(SokningListPnr) < ii1 Then
                            ReDim Preserve SokningListPnr(ii1)
                        End If
                        SokningListPnr(ii1) = PNr

                        ii1 += 1
                    End If
                End If
                If AvBrytSokning = True Then Exit Do Else Application.DoEvents()
            Loop
            AvBrytSokning = False

            sqlReader.Close()
            dbConn14.Close()
            ' The count label and window sizing apply only to the non-modal list, since a modal
            ' window is closed here.
            If f.Modal Then
                f.Close()
            Else
                ii4 = 0
                For ii = 0 To ll - 1
                    ii4 = ii4 + SokningLViewResultat.Columns(ii).Width
                Next ii

                SokningLViewResultat.Visible = True
                lbl_Antal_Sokning.Text = ii1

                f.FormBorderStyle = FormBorderStyle.Sizable
                f.Width = SokningLViewResultat.Left + ii4 + 20 + f.Width - f.ClientRectangle.Width
                Resize_Sokning(f)

            End If
            MDIBranero.Cursor = Cursors.Default
        End If

    End Sub

End Module
