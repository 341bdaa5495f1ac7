Imports System.Data.OleDb
Partial Module modSokning

    ''' <summary>
    ''' Runs the search for one tab of a search form. It builds an SQL SELECT that joins table tb(1)
    ''' to the tab's table tbX(tab) and adds criteria from the Text_SokX boxes and an ORDER BY from
    ''' the sort settings. If the form is not modal, it fills that tab's ListView. In every case it
    ''' stores the first column of each row in SokXtabNListPnr. If the form is modal, it also stores
    ''' the row's ordering number and then closes the form.
    ''' </summary>
    Public Sub OKSokXTab(ByVal f As Form)
        ' Any runtime error, such as a failed CInt or CLng or an SQL error, jumps to SokXTabFel.
        ' That handler restores the cursor, closes the connection and shows the error text.
        On Error GoTo SokXTabFel
        MDIBranero.Cursor = Cursors.WaitCursor
        Dim i As Integer
        Dim j As Integer
        Dim slask As Integer
        Dim SökPost As Integer
        Dim SökXpos As Integer
        Dim pf(4) As String
        Dim tabell As String
        Dim tab As Integer
        Dim btnSokXTab As New ToolStripButton
        Dim SQL_Sats1 As String
        Dim SQL_Sats2 As String
        Dim SQL_Sats3 As String
        Dim Hakparan As String
        Dim utsokv As OleDbDataReader
        Dim lvi As ListViewItem
        Dim ResRadantal As Integer
        Dim OrderRadantal As Integer
        Dim OrderSats As String
        Dim SorteringsVärde As Integer
        Dim Objekt3 As OleDbCommand
        Dim OrdnNr() As String
        Dim posSokOrdnNr As Integer
        ' The connection is opened here and stays open for the whole method. It is closed after
        ' the read loop or in the error handler.
        Dim AnAnslut As OleDbConnection = New OleDbConnection(ConnString(""))
        AnAnslut.Open()
        ' The tab number is the first character after the first space in the form caption. For
        ' example, "Sök 3 Kunder" gives SökXpos 4, tabell "3 Kunder" and tab 3. Only one digit is
        ' read, so only tabs 1 to 9 can be chosen, matching the nine branches below. A non-digit
        ' there makes CInt fail.
        SökXpos = InStr(1, f.Text, " ", CompareMethod.Text)
        tabell = Mid(f.Text, SökXpos + 1)
        tab = CInt(Left(tabell, 1))
        tabell = tbX(tab)
        ' pf(0) to pf(4) are the five fixed columns of tb(1), taken from ModCreateDbase.pf indices
        ' 0, 3, 4, 5 and 7 in that order. pf(0) is also the join key used in the WHERE clause.
        pf(1) = "[" & tb(1) & "].[" & ModCreateDbase.pf(3) & "]"
        pf(2) = "[" & tb(1) & "].[" & ModCreateDbase.pf(4) & "]"
        pf(0) = "[" & tb(1) & "].[" & ModCreateDbase.pf(0) & "]"
        pf(3) = "[" & tb(1) & "].[" & ModCreateDbase.pf(5) & "]"
        pf(4) = "[" & tb(1) & "].[" & ModCreateDbase.pf(7) & "]"
        Dim bf(0) As String
        Dim AntalFält As Integer
        ' AntalFält is the field count returned for the tab table, and bf holds its field names.
        ' bf(0) is the join column. bf(1) is never added as a search column. Only bf(2) to
        ' bf(AntalFält-1) are added, as pf(5) onward.
        AntalFält = FältnamnTabell(DBName, tabell, bf, AnAnslut)
        ReDim delRub(AntalFält)
        ' When bf(1) does not start with "Ordning", every Text_SokX index is shifted up by one
        ' through posSokOrdnNr. In that case the modal path does not fetch or store an ordering
        ' number.
        If Left(bf(1), 7) <> "Ordning" Then
            posSokOrdnNr = 1
        End If
        ' Appends the extra columns: pf(i+4) is bf(i+1). For example, with AntalFält 5, bf(2) to
        ' bf(4) become pf(5) to pf(7), so pf ends at index 4+AntalFält-2 = 7. delRub(i) keeps the
        ' trimmed criterion text typed for pf(i+4).
        For i = 1 To AntalFält - 2
            If UBound(pf) < (i + 4) Then
                ReDim Preserve pf(i + 4)
            End If
            pf(i + 4) = "[" & tabell & "].[" & bf(i + 1) & "]"
            delRub(i) = Trim(Text_SokX(i + posSokOrdnNr + 4).Text)
        Next
        ' The third button of this tab's toolbar decides the match mode. When it is checked, each
        ' non-empty criterion is wrapped in % for a substring LIKE match, except the one for
        ' pf(3).
        btnSokXTab = tBtn_SokXTab(tab, 3)
        SQL_Sats1 = ""
        SQL_Sats2 = ""
        SQL_Sats3 = ""
        Hakparan = ""
        ' j always equals i here, so pf(j) and Text_SokX(i+posSokOrdnNr) refer to the same column.
        ' Every column is added to the SELECT list, whether or not it has a criterion.
        j = -1
        For i = 0 To (4 + AntalFält - 2)
            j = j + 1
            SQL_Sats1 = SQL_Sats1 & pf(j) & ","
            SQL_Sats2 = Trim(Text_SokX(i + posSokOrdnNr).Text)
            ' Empty boxes add no condition. Each non-empty one becomes the condition returned by
            ' SökAlg1, prefixed with " AND " because the WHERE clause already starts with the join
            ' equality.
            If SQL_Sats2 <> "" Then
                If btnSokXTab.CheckState = CheckState.Checked Then
                    If i <> 3 Then
                        SQL_Sats2 = "%" & SQL_Sats2 & "%"
                    End If
                End If
                SQL_Sats3 = SökAlg1(j, SQL_Sats2, pf(j), "")
                Hakparan = Hakparan & " AND " & SQL_Sats3
            End If
        Next
        ' In modal mode with an Ordning column, bf(1) is appended as the last selected column.
        ' SökPost records its reader ordinal, for example 4+5-1 = 8 when AntalFält is 5. The list
        ' already ends in a comma at this point, so no extra separator is needed.
        If (f.Modal = True) And (posSokOrdnNr = 0) Then
            'Lägg till Ordningsnr(PrimNyck)
            SQL_Sats1 = SQL_Sats1 & "[" & tabell & "].[" & bf(1) & "]"
            SökPost = 4 + AntalFält - 1
        End If
        ' Removes the trailing comma left by the column loop when bf(1) was not appended.
        If Right(SQL_Sats1, 1) = "," Then
            SQL_Sats1 = Left(SQL_Sats1, Len(SQL_Sats1) - 1)
        End If
        ' A comma join plus the WHERE equality between pf(0) and bf(0) returns only rows that
        ' exist in both tables.
        SQL_Sats1 = "SELECT " & SQL_Sats1 & " FROM "
        SQL_Sats1 = SQL_Sats1 & "[" & tb(1) & "],[" & tabell & "]"
        SQL_Sats1 = SQL_Sats1 & " WHERE "
        SQL_Sats1 = SQL_Sats1 & pf(0) & " = [" & tabell & "].[" & bf(0) & "]"
        SQL_Sats1 = SQL_Sats1 & Hakparan
        OrderSats = ""
        SorteringsVärde = 0
        ' Ordning_Sort gets the total column count and that tab's sort boxes, and returns how many
        ' sort keys apply. The result is 0 when there is no ORDER BY.
        If tab = 1 Then
            SorteringsVärde = Ordning_Sort(f, 4 + AntalFält - 1 + posSokOrdnNr, Text_SortX1)
        End If
        If tab = 2 Then
            SorteringsVärde = Ordning_Sort(f, 4 + AntalFält - 1 + posSokOrdnNr, Text_SortX2)
        End If
        If tab = 3 Then
            SorteringsVärde = Ordning_Sort(f, 4 + AntalFält - 1 + posSokOrdnNr, Text_SortX3)
        End If
        If tab = 4 Then
            SorteringsVärde = Ordning_Sort(f, 4 + AntalFält - 1 + posSokOrdnNr, Text_SortX4)
        End If
        If tab = 5 Then
            SorteringsVärde = Ordning_Sort(f, 4 + AntalFält - 1 + posSokOrdnNr, Text_SortX5)
        End If
        If tab = 6 Then
            SorteringsVärde = Ordning_Sort(f, 4 + AntalFält - 1 + posSokOrdnNr, Text_SortX6)
        End If
        If tab = 7 Then
            SorteringsVärde = Ordning_Sort(f, 4 + AntalFält - 1 + posSokOrdnNr, Text_SortX7)
        End If
        If tab = 8 Then
            SorteringsVärde = Ordning_Sort(f, 4 + AntalFält - 1 + posSokOrdnNr, Text_SortX8)
        End If
        If tab = 9 Then
            SorteringsVärde = Ordning_Sort(f, 4 + AntalFält - 1 + posSokOrdnNr, Text_SortX9)
        End If
        ' Grad_Sort(0) to Grad_Sort(SorteringsVärde-1) are used as indices into pf, in that order.
        ' Each one must lie within pf's current bounds.
        If SorteringsVärde > 0 Then
            For i = 0 To SorteringsVärde - 1
                If OrderSats <> "" Then
                    OrderSats = OrderSats & ","
                End If
                slask = Grad_Sort(i)
                OrderSats = OrderSats & pf(slask)
            Next
            SQL_Sats1 = SQL_Sats1 & " ORDER BY " & OrderSats
        End If
        ' Only a non-modal form shows results. A modal form skips all ListView work and only fills
        ' the arrays.
        If f.Modal = False Then
            ' RubrikSliutVärde is -1 when the list has no columns, so the clearing loop below does
            ' not run.
            Dim RubrikSliutVärde As Integer = 0
            If tab = 1 Then
                RubrikSliutVärde = SokXtab1LViewResultat.Columns.Count - 1
            End If
            If tab = 2 Then
                RubrikSliutVärde = SokXtab2LViewResultat.Columns.Count - 1
            End If
            If tab = 3 Then
                RubrikSliutVärde = SokXtab3LViewResultat.Columns.Count - 1
            End If
            If tab = 4 Then
                RubrikSliutVärde = SokXtab4LViewResultat.Columns.Count - 1
            End If
            If tab = 5 Then
                RubrikSliutVärde = SokXtab5LViewResultat.Columns.Count - 1
            End If
            If tab = 6 Then
                RubrikSliutVärde = SokXtab6LViewResultat.Columns.Count - 1
            End If
            If tab = 7 Then
                RubrikSliutVärde = SokXtab7LViewResultat.Columns.Count - 1
            End If
            If tab = 8 Then
                RubrikSliutVärde = SokXtab8LViewResultat.Columns.Count - 1
            End If
            If tab = 9 Then
                RubrikSliutVärde = SokXtab9LViewResultat.Columns.Count - 1
            End If
            Dim ii As Integer
            ' Columns.Clear empties the whole collection on the first pass. Any further passes
            ' leave it empty.
            For ii = 0 To RubrikSliutVärde
                If tab = 1 Then
                    SokXtab1LViewResultat.Columns.Clear()
                End If
                If tab = 2 Then
                    SokXtab2LViewResultat.Columns.Clear()
                End If
                If tab = 3 Then
                    SokXtab3LViewResultat.Columns.Clear()
                End If
                If tab = 4 Then
                    SokXtab4LViewResultat.Columns.Clear()
                End If
                If tab = 5 Then
                    SokXtab5LViewResultat.Columns.Clear()
                End If
                If tab = 6 Then
                    SokXtab6LViewResultat.Columns.Clear()
                End If
                If tab = 7 Then
                    SokXtab7LViewResultat.Columns.Clear()
                End If
                If tab = 8 Then
                    SokXtab8LViewResultat.Columns.Clear()
                End If
                If tab = 9 Then
                    SokXtab9LViewResultat.Columns.Clear()
                End If
            Next
            ' Ordning_Ut returns how many output columns to show. Grad_Ut then gives the reader
            ' ordinal for each displayed column in display order.
            OrderRadantal = 0
            If tab = 1 Then
                OrderRadantal = Ordning_Ut(f, 4 + AntalFält - 2, Text_UtX1)
            End If
            If tab = 2 Then
                OrderRadantal = Ordning_Ut(f, 4 + AntalFält - 2, Text_UtX2)
            End If
            If tab = 3 Then
                OrderRadantal = Ordning_Ut(f, 4 + AntalFält - 2, Text_UtX3)
            End If
            If tab = 4 Then
                OrderRadantal = Ordning_Ut(f, 4 + AntalFält - 2, Text_UtX4)
            End If
            If tab = 5 Then
                OrderRadantal = Ordning_Ut(f, 4 + AntalFält - 2, Text_UtX5)
            End If
            If tab = 6 Then
                OrderRadantal = Ordning_Ut(f, 4 + AntalFält - 2, Text_UtX6)
            End If
            If tab = 7 Then
                OrderRadantal = Ordning_Ut(f, 4 + AntalFält - 2, Text_UtX7)
            End If
            If tab = 8 Then
                OrderRadantal = Ordning_Ut(f, 4 + AntalFält - 2, Text_UtX8)
            End If
            If tab = 9 Then
                OrderRadantal = Ordning_Ut(f, 4 + AntalFält - 2, Text_UtX9)
            End If
            ' Headers come from the tab's label array. Ordinals 0 to 4 use the label with the same
            ' index, and higher ordinals are shifted by 6. For example, Grad_Ut 5 uses label 11
            ' and Grad_Ut 7 uses label 13.
            For i = 0 To OrderRadantal - 1
                slask = Grad_Ut(i)
                If slask > 4 Then
                    slask = slask + 6
                End If
                If tab = 1 Then
                    SokXtab1LViewResultat.Columns.Add(Lab_SokX1(slask).Text, 100, HorizontalAlignment.Left)
                End If
                If tab = 2 Then
                    SokXtab2LViewResultat.Columns.Add(Lab_SokX2(slask).Text, 100, HorizontalAlignment.Left)
                End If
                If tab = 3 Then
                    SokXtab3LViewResultat.Columns.Add(Lab_SokX3(slask).Text, 100, HorizontalAlignment.Left)
                End If
                If tab = 4 Then
                    SokXtab4LViewResultat.Columns.Add(Lab_SokX4(slask).Text, 100, HorizontalAlignment.Left)
                End If
                If tab = 5 Then
                    SokXtab5LViewResultat.Columns.Add(Lab_SokX5(slask).Text, 100, HorizontalAlignment.Left)
                End If
                If tab = 6 Then
                    SokXtab6LViewResultat.Columns.Add(Lab_SokX6(slask).Text, 100, HorizontalAlignment.Left)
                End If
                If tab = 7 Then
                    SokXtab7LViewResultat.Columns.Add(Lab_SokX7(slask).Text, 100, HorizontalAlignment.Left)
                End If
                If tab = 8 Then
                    SokXtab8LViewResultat.Columns.Add(Lab_SokX8(slask).Text, 100, HorizontalAlignment.Left)
                End If
                If tab = 9 Then
                    SokXtab9LViewResultat.Columns.Add(Lab_SokX9(slask).Text, 100, HorizontalAlignment.Left)
                End If
            Next
            ' Old rows and the row-count label are cleared before the query runs. After an error
            ' the list stays empty and the label stays blank.
            If tab = 1 Then
                SokXtab1LViewResultat.Items.Clear()
            End If
            If tab = 2 Then
                SokXtab2LViewResultat.Items.Clear()
            End If
            If tab = 3 Then
                SokXtab3LViewResultat.Items.Clear()
            End If
            If tab = 4 Then
                SokXtab4LViewResultat.Items.Clear()
            End If
            If tab = 5 Then
                SokXtab5LViewResultat.Items.Clear()
            End If
            If tab = 6 Then
                SokXtab6LViewResultat.Items.Clear()
            End If
            If tab = 7 Then
                SokXtab7LViewResultat.Items.Clear()
            End If
            If tab = 8 Then
                SokXtab8LViewResultat.Items.Clear()
            End If
            If tab = 9 Then
                SokXtab9LViewResultat.Items.Clear()
            End If
            lbl_Antal_SokXTab(tab).Text = ""
        End If
        Objekt3 = New OleDbCommand(SQL_Sats1, AnAnslut)
        ReDim OrdnNr(0)
        lvi = Nothing
        ' Rows are read forward only, one at a time. ResRadantal starts at 0 and counts the rows.
        utsokv = Objekt3.ExecuteReader()
        Do While utsokv.Read()
            If f.Modal = False Then
                ' Each ListView row takes values for every selected column, 4+AntalFält-2+1 of
                ' them, ordered by Grad_Ut. This covers more than the OrderRadantal shown columns,
                ' so Grad_Ut needs a valid reader ordinal at each of those positions.
                For i = 0 To (4 + AntalFält - 2)
                    If UBound(OrdnNr) < i Then
                        ReDim Preserve OrdnNr(i)
                    End If
                    OrdnNr(i) = utsokv.GetValue(Grad_Ut(i)).ToString
                Next
                lvi = New ListViewItem(OrdnNr)
            End If
            If tab = 1 Then
                If f.Modal = False Then
                    SokXtab1LViewResultat.Items.Add(lvi)
                End If
                ' The per-tab arrays only grow one slot at a time and are never shortened here.
                ' Entries past ResRadantal-1 can remain from an earlier, longer search, so
                ' ResRadantal gives the valid length. SokXtabListOrdnNr is resized at the same
                ' point.
                If UBound(SokXtab1ListPnr) < ResRadantal Then
                    ReDim Preserve SokXtab1ListPnr(ResRadantal)
                    ReDim Preserve SokXtabListOrdnNr(ResRadantal)
                End If
                ' Column 0 is pf(0), the join key. It must convert to Long, and a null or
                ' non-numeric value raises an error that ends the search in the handler.
                SokXtab1ListPnr(ResRadantal) = CLng(utsokv.GetValue(0).ToString)
            ElseIf tab = 2 Then
                If f.Modal = False Then
                    SokXtab2LViewResultat.Items.Add(lvi)
                End If
                If UBound(SokXtab2ListPnr) < ResRadantal Then
                    ReDim Preserve SokXtab2ListPnr(ResRadantal)
                    ReDim Preserve SokXtabListOrdnNr(ResRadantal)
                End If
                SokXtab2ListPnr(ResRadantal) = CLng(utsokv.GetValue(0).ToString)
            ElseIf tab = 3 Then
                If f.Modal = False Then
                    SokXtab3LViewResultat.Items.Add(lvi)
                End If
                If UBound(SokXtab3ListPnr) < ResRadantal Then
                    ReDim Preserve SokXtab3ListPnr(ResRadantal)
                    ReDim Preserve SokXtabListOrdnNr(ResRadantal)
                End If
                SokXtab3ListPnr(ResRadantal) = CLng(utsokv.GetValue(0).ToString)
            ElseIf tab = 4 Then
                If f.Modal = False Then
                    SokXtab4LViewResultat.Items.Add(lvi)
                End If
                If UBound(SokXtab4ListPnr) < ResRadantal Then
                    ReDim Preserve SokXtab4ListPnr(ResRadantal)
                    ReDim Preserve SokXtabListOrdnNr(ResRadantal)
                End If
                SokXtab4ListPnr(ResRadantal) = CLng(utsokv.GetValue(0).ToString)
            ElseIf tab = 5 Then
                If f.Modal = False Then
                    SokXtab5LViewResultat.Items.Add(lvi)
                End If
                If UBound(SokXtab5ListPnr) < ResRadantal Then
                    ReDim Preserve SokXtab5ListPnr(ResRadantal)
                    ReDim Preserve SokXtabListOrdnNr(ResRadantal)
                End If
                SokXtab5ListPnr(ResRadantal) = CLng(utsokv.GetValue(0).ToString)
            ElseIf tab = 6 Then
                If f.Modal = False Then
                    SokXtab6LViewResultat.Items.Add(lvi)
                End If
                If UBound(SokXtab6ListPnr) < ResRadantal Then
                    ReDim Preserve SokXtab6ListPnr(ResRadantal)
                    ReDim Preserve SokXtabListOrdnNr(ResRadantal)
                End If
                SokXtab6ListPnr(ResRadantal) = CLng(utsokv.GetValue(0).ToString)
            ElseIf tab = 7 Then
                If f.Modal = False Then
                    SokXtab7LViewResultat.Items.Add(lvi)
                End If
                If UBound(SokXtab7ListPnr) < ResRadantal Then
                    ReDim Preserve SokXtab7ListPnr(ResRadantal)
                    ReDim Preserve SokXtabListOrdnNr(ResRadantal)
                End If
                SokXtab7ListPnr(ResRadantal) = CLng(utsokv.GetValue(0).ToString)
            ElseIf tab = 8 Then
                If f.Modal = False Then
                    SokXtab8LViewResultat.Items.Add(lvi)
                End If
                If UBound(SokXtab8ListPnr) < ResRadantal Then
                    ReDim Preserve SokXtab8ListPnr(ResRadantal)
                    ReDim Preserve SokXtabListOrdnNr(ResRadantal)
                End If
                SokXtab8ListPnr(ResRadantal) = CLng(utsokv.GetValue(0).ToString)
            ElseIf tab = 9 Then
                If f.Modal = False Then
                    SokXtab9LViewResultat.Items.Add(lvi)
                End If
                If UBound(SokXtab9ListPnr) < ResRadantal Then
                    ReDim Preserve SokXtab9ListPnr(ResRadantal)
                    ReDim Preserve SokXtabListOrdnNr(ResRadantal)
                End If
                SokXtab9ListPnr(ResRadantal) = CLng(utsokv.GetValue(0).ToString)
            End If
            ' The ordering number is read from the extra bf(1) column at SökPost. This is only
            ' possible when that column was appended to the SELECT.
            If (f.Modal = True) And (posSokOrdnNr = 0) Then
                Dim ordn As Integer = CInt(utsokv.GetValue(SökPost).ToString)
                SokXtabListOrdnNr(ResRadantal) = ordn
            End If
            ResRadantal = ResRadantal + 1
            ' Lets the UI process messages while a long result set is read.
            Application.DoEvents()
        Loop
        ' The read loop has finished, so the connection is closed before the form is resized or
        ' closed.
        AnAnslut.Close()
        If f.Modal = False Then
            ' The label shows the number of rows read, which equals the number of entries written
            ' in this search.
            lbl_Antal_SokXTab(tab).Text = CStr(ResRadantal)
            ' The form is widened so the ListView's right edge meets the client area. f.Width
            ' minus ClientRectangle.Width is the frame width. For example, Left 10, Width 600 and
            ' a 16-pixel frame give a form width of 626.
            f.FormBorderStyle = (FormBorderStyle.Sizable)
            If tab = 1 Then
                f.Width = (SokXtab1LViewResultat.Left + SokXtab1LViewResultat.Width) + (f.Width - f.ClientRectangle.Width)
            End If
            If tab = 2 Then
                f.Width = (SokXtab2LViewResultat.Left + SokXtab2LViewResultat.Width) + (f.Width - f.ClientRectangle.Width)
            End If
            If tab = 3 Then
                f.Width = (SokXtab3LViewResultat.Left + SokXtab3LViewResultat.Width) + (f.Width - f.ClientRectangle.Width)
            End If
            If tab = 4 Then
                f.Width = (SokXtab4LViewResultat.Left + SokXtab4LViewResultat.Width) + (f.Width - f.ClientRectangle.Width)
            End If
            If tab = 5 Then
                f.Width = (SokXtab5LViewResultat.Left + SokXtab5LViewResultat.Width) + (f.Width - f.ClientRectangle.Width)
            End If
            If tab = 6 Then
                f.Width = (SokXtab6LViewResultat.Left + SokXtab6LViewResultat.Width) + (f.Width - f.ClientRectangle.Width)
            End If
            If tab = 7 Then
                f.Width = (SokXtab7LViewResultat.Left + SokXtab7LViewResultat.Width) + (f.Width - f.ClientRectangle.Width)
            End If
            If tab = 8 Then
                f.Width = (SokXtab8LViewResultat.Left + SokXtab8LViewResultat.Width) + (f.Width - f.ClientRectangle.Width)
            End If
            If tab = 9 Then
                f.Width = (SokXtab9LViewResultat.Left + SokXtab9LViewResultat.Width) + (f.Width - f.ClientRectangle.Width)
            End If
            Resize_Sokning(f)
        Else
            ' In modal mode the form is closed right after the search. The results are left only
            ' in SokXtabNListPnr and SokXtabListOrdnNr.
            f.Close()
        End If
        MDIBranero.Cursor = Cursors.Default
        Exit Sub
SokXTabFel:
        MDIBranero.Cursor = Cursors.Default
        If AnAnslut IsNot Nothing Then AnAnslut.Close()
        MsgBox(Err.Description, MsgBoxStyle.Exclamation)
    End Sub

End Module
