Option Strict Off
Option Explicit On

Imports System.Data.OleDb

Partial Module modSokning

    'Toolstrip-Labels:

    'Multifil-Sökning

    '-----------------------------------------

    'De olika dialoger:

    Private Sub OKSokning_Lika(ByVal f As Form)
        ' Every failing statement in this method is skipped and execution goes on with the next
        ' one, so a bad number, a missing control or a failed query never stops the search and
        ' leaves earlier values in place.
        On Error Resume Next

        Dim onr, SokVerdi As String
        Dim i, iNr As Integer
        Dim j, upper, iGroupBy, Grad As Integer
        Dim sel(0) As String
        Dim pf_nr(0) As Integer
        ' SokningListPnr runs parallel to the list rows: entry n holds the first field of the nth
        ' listed row, read as a Long.
        ReDim SokningListPnr(0)
        Dim PartSok_onr As String
        Dim LenPartSok_onr As Integer
        Dim ToPartSok_onr As Integer

        Dim MinHittaGrad, HittaGrad, iMinGrad As Integer
        Dim ListColCount, ListColWidth As Integer
        Dim conn As OleDbConnection
        Dim cmd As OleDbCommand
        Dim reader As OleDbDataReader
        Dim cmd2 As OleDbCommand
        Dim reader2 As OleDbDataReader
        Dim sSql As String
        Dim ll As Integer
        Dim item As ListViewItem
        My.Forms.MDIBranero.Cursor = Cursors.WaitCursor
        ' Starting at -1 gives the first box marked "=" index 0; sel (field name) and pf_nr (box
        ' number) grow together and share that index.
        iGroupBy = -1
        upper = 17
        ' Box 0 is never scanned, so it can never become a grouping column and its text is not
        ' cleared.
        For i = 1 To upper
            SokVerdi = LTrim(Text_Sok(i).Text)
            ' A box starting with "=" makes its field a grouping column; text after the "=" is
            ' either a minimum count or a prefix to match.
            If Left(SokVerdi, 1) = "=" Then
                iGroupBy = iGroupBy + 1
                If UBound(sel) < iGroupBy Then
                    ReDim Preserve sel(iGroupBy)
                    ReDim Preserve pf_nr(iGroupBy)
                End If
                sel(iGroupBy) = pf(i)
                pf_nr(iGroupBy) = i
                'Delsökning i personnummret (Partisiell sökning)?:
                If Len(SokVerdi) > 1 Then
                    PartSok_onr = Mid(SokVerdi, 2)
                    'En partiell sökning ?
                    If IsNumeric(PartSok_onr) AndAlso CInt(PartSok_onr) <= 5 Then
                        '(Eventuellt) Lägsta Grad
                        Grad = CInt(PartSok_onr)
                        PartSok_onr = ""
                    Else
                        LenPartSok_onr = Len(PartSok_onr)
                        ToPartSok_onr = iGroupBy
                    End If
                End If
            Else
                ' Clearing the ranking boxes of non-grouped fields means the ORDER BY built later
                ' from Text_Sort can only name grouping fields, plus box 0.
                Text_Sort(i).Text = ""
                Text_Sok(i).Text = ""
            End If
        Next i
        ' With no grade given, a value group must occur at least twice before its persons are
        ' listed.
        If Grad = 0 Then Grad = 2 'Lägsta grad då en person redovisas
        j = iGroupBy

        ' Example with boxes 3 and 5 grouped and prefix "19" on box 5: SELECT pf(3), pf(5),
        ' Count(pf(3)), Count(pf(5)) FROM tb(1) WHERE Not IsNull(pf(3)) AND Not IsNull(pf(5)) AND
        ' Left(pf(5),2) LIKE ? GROUP BY pf(3), pf(5) HAVING Count(pf(3)) >= 2.
        onr = "SELECT "
        For i = 0 To j
            onr = onr & sel(i) & ", "
        Next i
        For i = 0 To j
            onr = onr & "Count(" & sel(i) & "), "
        Next i
        If Right(onr, 2) = ", " Then
            onr = Left(onr, Len(onr) - 2)
        End If
        onr = onr & " FROM " & tb(1) & " WHERE "
        For i = 0 To j
            onr = onr & "Not IsNull(" & sel(i) & ")"
            If i < j Then
                onr = onr & " AND "
            End If
        Next i
        If PartSok_onr <> "" Then
            ' The prefix is bound as a parameter exactly as typed, with no wildcard added, so it
            ' matches the first characters of the field unless the user types wildcards.
            onr = onr & " AND Left(" & sel(ToPartSok_onr) & "," & LenPartSok_onr & ") LIKE ? "
        End If

        onr = onr & " GROUP BY "
        For i = 0 To j
            onr = onr & sel(i) & ", "
        Next i

        If Right(onr, 2) = ", " Then
            onr = Left(onr, Len(onr) - 2)
        End If
        ' The HAVING count uses the grouping column with the smallest rank in its Text_Sort box;
        ' if no box holds a rank, iMinGrad stays 0 and the first grouping column is used.
        MinHittaGrad = 100
        For i = 0 To j
            If Text_Sort(pf_nr(i)).Text <> "" Then
                HittaGrad = CInt(Text_Sort(pf_nr(i)).Text)
                If HittaGrad < MinHittaGrad Then
                    MinHittaGrad = HittaGrad
                    iMinGrad = i
                End If
            End If
        Next i
        onr = onr & " HAVING Count(" & sel(iMinGrad) & ") >= " & Grad

        ' HittaGrad holds the last rank parsed in the loop above, not the smallest one, so
        ' ordering is applied only when that last value is positive.
        If HittaGrad > 0 Then
            'Ordningen föreligger:
            Dim sOrdning As String = ""
            Dim iGradAntal As Integer = Ordning_Sort(f, 17, Text_Sort)
            If iGradAntal > 0 Then
                For i = 0 To iGradAntal - 1
                    sOrdning = sOrdning & pf(Grad_Sort(i))
                    If i < iGradAntal - 1 Then
                        sOrdning = sOrdning + ","
                    End If
                Next
                'Sortera Query:
                onr = onr & " ORDER BY " & sOrdning
            End If

        End If
        ' The right side is the list's left edge plus the border width, so the test is true when
        ' the client area is no wider than the list's left offset. Only then are the columns
        ' rebuilt: one "Antal" column plus one per grouping field.
        If f.Width <= SokningLViewResultat.Left + f.Width - f.ClientRectangle.Width Then
            ' The loop bound is read once, so Clear simply runs several times; after the first
            ' call the list has no columns.
            For i = 0 To SokningLViewResultat.Columns.Count - 1
                SokningLViewResultat.Columns.Clear()
            Next i
            SokningLViewResultat.Columns.Add("Antal", 100, HorizontalAlignment.Left)
            For i = 0 To j
                SokningLViewResultat.Columns.Add(sel(i), 100, HorizontalAlignment.Left)
            Next
        End If
        SokningLViewResultat.Items.Clear()
        SokningLViewResultat.Visible = False
        lbl_Antal_Sokning.Text = ""
        ' The summed column width is used at the end to widen the form so every column fits.
        ListColCount = SokningLViewResultat.Columns.Count
        ListColWidth = 0
        For i = 0 To ListColCount - 1
            ListColWidth += SokningLViewResultat.Columns(i).Width
        Next
        conn = New OleDbConnection(ConnString("")) 'Ansluter till db:n "Person". 
        cmd = New OleDbCommand
        cmd2 = New OleDbCommand(onr, conn)
        ' The parameter must be added only when the query text contains the matching "?".
        If PartSok_onr <> "" Then
            cmd2.Parameters.AddWithValue("@PartSok", PartSok_onr)
        End If
        Dim valueArray(0) As String
        conn.Open()
        reader = cmd2.ExecuteReader()
        Do While reader.Read
            ' Each group row becomes a detail query: the first j+1 fields of the grouped reader
            ' are the grouping values in sel order, each bound to one "= ?" test.
            sSql = "SELECT * FROM " & tb(1) & " WHERE "
            For i = 0 To j
                'Sök på innehållet i pf.(pf_nr(i)). Beakta detta vid pf!
                sSql = sSql & sel(i) & " = ?"
                If i < j Then
                    sSql = sSql & " AND "
                End If
            Next i
            ll = 0
            cmd = New OleDbCommand(sSql, conn)
            For i = 0 To j
                cmd.Parameters.AddWithValue("@p" & i, reader.GetValue(i))
            Next i
            reader2 = cmd.ExecuteReader()
            Do While reader2.Read
                ll = ll + 1
                ' The first cell numbers the persons within the group and adds the record's first
                ' field. Example: the third match with first field 1234 shows "3: 1234"; the group
                ' values follow in the next cells.
                valueArray(0) = ll.ToString & ": " & reader2.GetValue(0).ToString
                For i = 0 To j
                    ' valueArray grows once to j+2 cells on the first match and keeps that size
                    ' for later rows.
                    If UBound(valueArray) < i + 1 Then
                        ReDim Preserve valueArray(i + 1)
                    End If
                    valueArray(i + 1) = reader.GetValue(i).ToString
                Next i
                item = New ListViewItem(valueArray)
                SokningLViewResultat.Items.Add(item)

                If UBound(SokningListPnr) < iNr Then
                    ReDim Preserve SokningListPnr(iNr)
                End If
                SokningListPnr(iNr) = CLng(reader2.GetValue(0).ToString)
                iNr = iNr + 1
                ' The cancel flag is checked after each listed person, and DoEvents lets the UI
                ' handle a cancel click meanwhile. This method does not reset the flag.
                If AvBrytSokning = True Then Exit Do
                Application.DoEvents()
            Loop
            reader2.Close()
            If AvBrytSokning = True Then Exit Do
        Loop
        reader.Close()
        conn.Close()
        'Slut: 
        SokningLViewResultat.Visible = True
        ' iNr counts every listed person across all groups, not the number of groups.
        lbl_Antal_Sokning.Text = iNr
        f.FormBorderStyle = FormBorderStyle.Sizable
        ' f.Width minus the client width is the non-client border width. Adding the list's left
        ' offset, the summed column widths and 20 gives a form just wide enough for the columns.
        f.Width = SokningLViewResultat.Left + ListColWidth + 20 + f.Width - f.ClientRectangle.Width
        Resize_Sokning(f)
        My.Forms.MDIBranero.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' m receives the output lines as tab-separated text, tLage one width per output column, and
    ''' rubSort the header texts. They are ByRef so the caller sees the ReDim Preserve growth done
    ''' here.
    ''' </summary>
    Public Sub OKSortering(ByVal f As Form, ByRef m() As String, ByRef tLage() As Integer, ByRef rubSort() As String)
        On Error Resume Next
        My.Forms.MDIBranero.Cursor = Cursors.WaitCursor
        Dim i, j, k, iGradAntal, iRubrik As Integer
        Dim DbSpar, txt, RubrikText As String
        Dim one_sp As String = ""
        Dim ss As String = ""
        Dim sortsq As String = ""
        Dim one_spar As String = ""
        Dim all_spar As String = ""
        Dim DbTable As String = tb(1)
        Dim OMSORTNING As Boolean
        Dim conn As New OleDbConnection(ConnString(""))

        i = 0
        Do
            one_spar = Trim(Text_SSok(i).Text)
            ' When toolbar button 4 is checked, every ORDER BY key below gets DESC.
            If tBtn_SokSort(4).CheckState = CheckState.Checked Then
                OMSORTNING = True
            End If
            If one_spar <> "" Then
                'tBtn_SokSort(3)= Förenklad sökning (woc %){False}:
                If tBtn_SokSort(3).CheckState = CheckState.Checked Then
                    ' With simplified search, boxes 0, 1, 5, 6, 11 and 12 get only a trailing %
                    ' (prefix match); all others get % on both sides. Example: "and" in box 3
                    ' becomes "%and%", and "19" in box 5 becomes "19%".
                    If i > 1 And i <> 5 And i <> 6 And i <> 11 And i <> 12 Then
                        one_spar = "%" & one_spar & "%"
                    Else
                        one_spar = one_spar & "%"
                    End If
                End If
                ' SökAlg1 turns each filled box into one condition, and all conditions are joined
                ' with AND; with no box filled the query has no WHERE.
                one_sp = SökAlg1(i, one_spar, pf(i), "")
                If all_spar <> "" Then
                    all_spar = all_spar & " AND "
                End If
                all_spar = all_spar & one_sp
            End If
            i = i + 1
        Loop Until i > 17

        'sortsq = Select-satsen för sorteringen
        sortsq = "SELECT * FROM " & DbTable
        If all_spar <> "" Then
            sortsq = sortsq & " WHERE " & all_spar
        End If
        lbl_Antal_SokSort.Text = ""
        ' Ordning_Sort fills Grad_Sort with field indexes in rank order, and that order becomes
        ' the ORDER BY keys.
        iGradAntal = Ordning_Sort(f, 17, Text_SSort)
        If iGradAntal > 0 Then
            For j = 0 To iGradAntal - 1
                ss = ss & pf(Grad_Sort(j))
                If OMSORTNING = True Then
                    ss = ss & " DESC"
                End If
                If j < iGradAntal - 1 Then
                    ss = ss + ","
                End If
            Next
            sortsq = sortsq & " ORDER BY " & ss
        End If

        ' Ordning_Ut returns the number of output columns and fills Grad_Ut with their field
        ' indexes. Later loops read both values.
        j = Ordning_Ut(f, 17, Text_SUt)
        i = 0

        'Först ev. Rubrik på första "kolumnen":
        If txtKolumnRubrik.Text <> "" Then
            'Rubrik på första "kolumnen":
            txt = txtKolumnRubrik.Text
            ' A custom header is split on CR/LF into rubSort(1), rubSort(2)… and joined with tabs
            ' into m(0). Example: "Namn" CRLF "År" gives rubSort(1)="Namn", rubSort(2)="År",
            ' m(0)="Namn" tab "År" if m(0) starts empty.
            iRubrik = 0
            Do
                k = InStr(1, txt, Chr(13) & Chr(10), CompareMethod.Text)
                If k > 0 Then
                    RubrikText = Left(txt, k - 1)
                    txt = Mid(txt, k + 2)
                Else
                    RubrikText = txt
                    txt = ""
                End If

                iRubrik = iRubrik + 1
                If UBound(rubSort) < iRubrik Then
                    ReDim Preserve rubSort(iRubrik)
                End If
                rubSort(iRubrik) = RubrikText
                If m(i) <> "" Then
                    m(i) = m(i) & vbTab
                End If
                m(i) = m(i) & rubSort(iRubrik)
            Loop Until txt = ""
        End If
        For k = 0 To j - 1
            'Spara tabell-kolumnenas egen (Sortera-träffens egna) kolumnbredd:
            If UBound(tLage) < k Then

                ReDim Preserve tLage(k)
            End If
            ' A width typed on the form takes priority over the width stored for the field in
            ' Sort_KolVidd.
            If Text_SVidd(Grad_Ut(k)).Text <> "" Then
                '1:a prioritet: Sorteringsordningens bredd (d.v.s. sorterarens):
                tLage(k) = CInt(Text_SVidd(Grad_Ut(k)).Text)
            Else
                '2:a prioritet: Tabell-kolumnenens egna bredd, sparad i Database:
                tLage(k) = Sort_KolVidd(Grad_Ut(k))
            End If
            ' Without a custom header, rubSort is filled from index 0 with the field names of the
            ' output columns, which also become m(0).
            If txtKolumnRubrik.Text = "" Then
                'Kolumnerna:
                If UBound(rubSort) < k Then
                    ReDim Preserve rubSort(k)
                End If
                rubSort(k) = pf(Grad_Ut(k))
                m(i) = m(i) & rubSort(k)
                If k < j - 1 Then
                    m(i) = m(i) & vbTab
                End If
            End If
        Next k

        ' m(1) is always an empty separator line, so data rows start at m(2).
        i = i + 1
        If UBound(m) < i Then
            ReDim Preserve m(i)
        End If
        m(i) = ""

        Dim cmd2 As OleDbCommand = New OleDbCommand(sortsq, conn)
        Dim rdr As OleDbDataReader
        Dim StrValues(0) As String
        ' Err is cleared before reading so the check at the top of the loop only sees errors from
        ' the previous row; a failed read then ends the loop.
        Err.Clear()
        conn.Open()
        rdr = cmd2.ExecuteReader()
        Do While rdr.Read
            If Err.Number <> 0 Then Exit Do
            DbSpar = ""
            For k = 0 To j - 1
                If UBound(StrValues) < k Then
                    ReDim Preserve StrValues(k)
                End If
                ' Fields are read by position, so output relies on SELECT * returning columns in
                ' the same order as the pf indexes.
                StrValues(k) = rdr.GetValue(Grad_Ut(k)).ToString
                DbSpar = DbSpar & StrValues(k)
                If k < j - 1 Then
                    DbSpar = DbSpar & vbTab
                End If
            Next k
            i = i + 1
            If UBound(m) < i Then
                ReDim Preserve m(i)
            End If
            m(i) = DbSpar
            If AvBrytSokning = True Then
                Exit Do
            End If
            Application.DoEvents()
            Err.Clear()
        Loop
        ' The cancel flag is reset so the next search is not stopped at once.
        AvBrytSokning = False
        conn.Close()

        ' After n rows, i equals n+1 (header line plus blank line), so i-1 is the row count.
        lbl_Antal_SokSort.Text = CStr(i - 1)
        My.Forms.MDIBranero.Cursor = Cursors.Default
    End Sub

#Region "Deklarera sökformulären"

    'Sök i flera filer:

#End Region

    Public Sub OKMultiSokning(ByVal f As Form)
        On Error Resume Next
        My.Forms.MDIBranero.Cursor = Cursors.WaitCursor

        Dim i, j, k, l, iGradAntal, kol, upper, iNr, akt_pnr As Integer
        Dim sokmedtext, sokmeden, MultifilText, DbSpar As String
        Dim all_spar As String = ""
        Dim DbTable As String = tb(1)
        Dim sortsq As String = ""
        Dim ss As String = ""
        Dim SokFil As String
        Dim conn As OleDbConnection
        Dim ListColCount, ListColWidth As Integer
        Dim item As ListViewItem

        SokMultiLViewResultat.Items.Clear()
        lbl_Antal_SokMulti.Text = ""

        ' The form caption from its 15th character on is used as the path prefix for each file
        ' name.
        DbSpar = Mid(f.Text, 15)
        ' Checkbox 0 holds the last checkbox index in its Tag. Each checked box's text has the
        ' form "number:file name", and the part after the colon, trimmed, is appended to the
        ' prefix.
        For k = 1 To MultiFileChBox(0).Tag 'Arrayens övre tal sparad i Tag.
            If MultiFileChBox(k).Checked = True Then
                MultifilText = MultiFileChBox(k).Text
                l = InStr(1, MultifilText, ":", CompareMethod.Text)
                akt_pnr = CInt(Left(MultifilText, l - 1))
                SokFil = DbSpar & Trim(Mid(MultifilText, l + 1))
                ' Dir returns an empty string for a path that does not exist, so unchecked or
                ' missing files are skipped without a message.
                If Dir(SokFil) <> "" Then
                    conn = New OleDbConnection(ConnString(SokFil)) 'Ansluter till db:n "Person". 
                    upper = 17
                    ' The criteria and sort keys are rebuilt for every file because all_spar and
                    ' ss are reset here; the same boxes therefore give the same query against each
                    ' file.
                    all_spar = ""
                    ss = ""
                    For i = 0 To upper
                        sokmedtext = Trim(Text_MSok(i).Text)
                        If sokmedtext <> "" Then
                            'tBtn_SokMulti(3)= Förenklad sökning (woc %){False}:
                            If tBtn_SokMulti(3).CheckState = CheckState.Checked Then
                                ' Here only boxes other than 0, 1, 5, 6, 11 and 12 get %…%; those
                                ' six are used as typed, unlike OKSortering, which adds a trailing
                                ' %.
                                If i > 1 And i <> 5 And i <> 6 And i <> 11 And i <> 12 Then
                                    sokmedtext = "%" & sokmedtext & "%"
                                End If
                            End If
                            sokmeden = SökAlg1(i, sokmedtext, pf(i), "")
                            If all_spar <> "" Then
                                all_spar = all_spar & " AND "
                            End If
                            all_spar = all_spar & sokmeden
                        End If
                    Next

                    'sortsq = Select-satsen för sorteringen
                    sortsq = "SELECT * FROM [" & DbTable & "]"

                    If all_spar <> "" Then
                        sortsq = sortsq & " WHERE " & all_spar
                    End If

                    iGradAntal = Ordning_Sort(f, 17, Text_MSort)
                    If iGradAntal > 0 Then
                        For i = 0 To iGradAntal - 1
                            ss = ss & pf(Grad_Sort(i))
                            If i < iGradAntal - 1 Then
                                ss = ss + ","
                            End If
                        Next
                        sortsq = sortsq & " ORDER BY " & ss
                    End If

                    ' The list columns are rebuilt for each file from the same Ordning_Ut result,
                    ' so the layout is identical for every file.
                    For i = 0 To SokMultiLViewResultat.Columns.Count - 1
                        SokMultiLViewResultat.Columns.Clear()
                    Next
                    kol = Ordning_Ut(f, 17, Text_MUt)
                    For i = 0 To kol - 1
                        SokMultiLViewResultat.Columns.Add(pf(Grad_Ut(i)), 100, HorizontalAlignment.Left)
                    Next
                    ListColCount = SokMultiLViewResultat.Columns.Count
                    ListColWidth = 0
                    For i = 0 To kol - 1
                        ListColWidth += SokMultiLViewResultat.Columns(i).Width
                    Next

                    Dim cmd2 As OleDbCommand = New OleDbCommand(sortsq, conn)
                    Dim rdr As OleDbDataReader
                    Dim StrValues(0) As String
                    conn.Open()
                    rdr = cmd2.ExecuteReader()
                    Do While rdr.Read
                        ' SokMultiListPnr and iNr run across all files without reset, so entries
                        ' stay parallel to the list rows of the whole search.
                        If UBound(SokMultiListPnr) < iNr Then
                            ReDim Preserve SokMultiListPnr(iNr)
                        End If
                        For j = 0 To kol - 1
                            If UBound(StrValues) < j Then
                                ReDim Preserve StrValues(j)
                            End If
                            StrValues(j) = rdr.GetValue(Grad_Ut(j)).ToString
                            If j = 0 Then
                                ' The first cell is prefixed with the checkbox index of the file.
                                ' Example: a row from checkbox 2 whose first output value is
                                ' "Anna" shows "2: Anna".
                                StrValues(j) = k & ": " & StrValues(j)
                            End If
                        Next
                        SokMultiListPnr(iNr) = CLng(rdr.GetValue(0).ToString)
                        item = New ListViewItem(StrValues)
                        SokMultiLViewResultat.Items.Add(item)
                        iNr = iNr + 1
                        Application.DoEvents()
                        If AvBrytSokning = True Then
                            Exit Do
                        End If
                    Loop
                    conn.Close()
                End If
            End If
            ' A cancel stops both the row loop and the file loop, and the flag is reset after the
            ' loop.
            If AvBrytSokning = True Then
                Exit For
            End If
        Next k
        AvBrytSokning = False
        lbl_Antal_SokMulti.Text = CStr(iNr)

        f.FormBorderStyle = FormBorderStyle.Sizable
        ' The width uses the column sum from the last file searched, which matches every file
        ' since the layout is the same.
        f.Width = SokMultiLViewResultat.Left + ListColWidth + 20 + f.Width - f.ClientRectangle.Width

        Resize_Sokning(f)
        My.Forms.MDIBranero.Cursor = Cursors.Default
    End Sub

#Region "DEKLARERA Sökrutor"
    'Formulär Sökning:
    'Formulär Sortering:

    'Formulär multisökning:

    'Formulär Sökning och sortering:

#End Region

    ''' <summary>
    ''' Reads rank numbers from txtSort(0..upper) and leaves the box indexes, ordered by rank, in
    ''' Grad_Sort(0..count-1). The return value is that count.
    ''' </summary>
    Public Function Ordning_Sort(ByVal f As Form, ByVal upper As Integer, ByVal txtSort() As TextBox) As Integer
        On Error Resume Next
        Dim i, tal, AntalFinns As Integer
        Dim ScrapText As String = ""
        ' Both arrays are rebuilt on each call, so no ranking from an earlier call survives.
        ReDim Grad_Sort(25)
        '-----------------
        ReDim G_Sort(25)
        ' -1 marks a free rank slot; slot 0 is never used because only ranks 1 to 25 are stored.
        For i = 1 To 25
            G_Sort(i) = -1
        Next i
        Ordning_Sort = 0
        For i = 0 To upper
            ScrapText = txtSort(i).Text
            tal = 0
            If ScrapText <> "" Then
                ' Under Resume Next a non-numeric entry makes CInt fail, tal keeps the 0 set just
                ' above, and the box is ignored.
                tal = CInt(ScrapText)
                'Endast ordning 1-25 accepteras.
                If tal < 1 Or tal > 25 Then
                    tal = 0
                Else
                    ' When two boxes give the same rank, the later box overwrites the earlier one,
                    ' so only one of them is kept.
                    G_Sort(tal) = i
                End If
            End If
        Next i
        AntalFinns = 0
        ' Compacting skips unused ranks. Example: box 7 holding "1" and box 4 holding "3" give
        ' Grad_Sort(0)=7, Grad_Sort(1)=4 and a return value of 2.
        For i = 1 To 25
            If G_Sort(i) >= 0 Then
                Grad_Sort(AntalFinns) = G_Sort(i)
                AntalFinns = AntalFinns + 1
            End If
        Next
        '---------------
        Ordning_Sort = AntalFinns
    End Function

    Public Function Ordning_Ut(ByVal f As Form, ByVal upper As Integer, ByVal txtUt() As TextBox) As Integer
        On Error Resume Next
        Dim i, tal, AntalFinns As Integer
        Dim ScrapText As String = ""
        Dim OrdningTabelldefinierad As Boolean
        ' G_Sort stores box index plus one, so a freshly cleared 0 means the rank is unused and
        ' box 0 can still be stored.
        ReDim G_Sort(25)
        ReDim Grad_Ut(17)
        Ordning_Ut = 0
        For i = 0 To upper
            ScrapText = txtUt(i).Text
            If ScrapText <> "" Then
                tal = CInt(ScrapText)
                'Endast ordning 1-25 accepteras.
                If tal < 1 Or tal > 25 Then
                    ' A rank outside 1 to 25 shows a message and returns 0 at once, leaving
                    ' Grad_Ut as all zeros.
                    MsgBox("Ordningen anges med tal mellan 1 och 25!", MsgBoxStyle.Exclamation)
                    Exit Function
                Else
                    G_Sort(tal) = i + 1
                    OrdningTabelldefinierad = True
                End If
            End If
        Next
        If OrdningTabelldefinierad = True Then
            'Om Tabellordning är minst ett Cell definierad:
            AntalFinns = 0
            For i = 1 To 25
                If G_Sort(i) > 0 Then
                    ' Example: box 3 holding "1" and box 0 holding "2" give G_Sort(1)=4 and
                    ' G_Sort(2)=1, so Grad_Ut becomes {3, 0} and the count is 2.
                    Grad_Ut(AntalFinns) = (G_Sort(i) - 1)
                    AntalFinns = AntalFinns + 1
                End If
            Next
        Else
            'Annars alla:
            If OrdningTabelldefinierad = False Or AntalFinns = 0 And Grad_Ut(1) = 0 Then
                ' With no box filled, each known form gets a fixed column set; for a form not
                ' listed, AntalFinns stays 0 and no output columns are returned.
                If f Is SokVigsel Then
                    'Vigselformuläret:
                    AntalFinns = 5
                    Grad_Ut(0) = 0 'Namn
                    Grad_Ut(1) = 1 'Registrering 
                    Grad_Ut(2) = 2 'Vigselmeningen
                    Grad_Ut(3) = 7 'Startdatum
                    Grad_Ut(4) = 8 'Slutdatum
                ElseIf f Is SokXtab1 Or f Is SokXtab2 Or f Is SokXtab3 Or f Is SokXtab4 Or f Is SokXtab5 Or f Is SokXtab6 Or f Is SokXtab7 _
                    Or f Is SokXtab8 Or f Is SokXtab9 Then
                    AntalFinns = 3
                    Grad_Ut(0) = 0
                    Grad_Ut(1) = 1
                    Grad_Ut(2) = 2
                ElseIf f Is Sokning Or f Is SokningK Or f Is Sortering Or f Is MultiSok Then
                    'Standard 5 sökkolumner:
                    AntalFinns = 5
                    Grad_Ut(0) = 0 'P-nr
                    Grad_Ut(1) = 3 'Förnamn
                    Grad_Ut(2) = 4 'NuEfternamn
                    Grad_Ut(3) = 5 'FödDatum
                    Grad_Ut(4) = 7 'FödOrt
                End If
            End If
        End If
        Ordning_Ut = AntalFinns
    End Function

End Module
