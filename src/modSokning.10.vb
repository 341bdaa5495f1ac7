' Runs four searches against the OleDb database: marriages, free text across several text tables,
' sponsors and pictures. Each search builds a SELECT statement by joining bracketed table and
' field names from the shared tb, pf and vf arrays with per-field conditions produced by SökAlg1.
' It runs the statement, fills the matching result ListView and stores a key column of each row in
' a shared array (SokVigListFnr, SokFaddListPnr or SokBildListPnr), so an array index matches a
' list row. Most reading loops test AvBrytSokning after each row and call Application.DoEvents so
' a cancel click can set that flag. Afterwards the form is made sizable, widened to fit the
' columns and passed to Resize_Sokning.
Partial Module modSokning

    ' Används för avbryta sökning

    Public Sub OKSokVig(f As Form)
        ' With On Error Resume Next, a failing statement such as a bad query or a missing control
        ' is skipped and execution carries on, so the cursor reset at the end is still reached.
        On Error Resume Next

        MDIBranero.Cursor = Cursors.WaitCursor

        Dim i As Integer = 0

        Dim sSQLsträng As String = ""
        ' Slots 0 to 10 are enough for the widest case. The same index is used for the search text
        ' box, the sort and output choices and, because the SELECT lists these columns in order,
        ' the reader ordinal.
        Dim sVillkor(10) As String

        Dim iExtraFält As Integer = 0 '0 om Telefon + Migr.nr ej finns, 2 om det finns
        ' When antalVigFält is 7, vf(5) and vf(6) are added at indexes 5 and 6 and every person
        ' column moves up by 2.
        If antalVigFält = 7 Then
            iExtraFält = 2
        End If

        ' Uppbyggnad av villkorssträngar
        sVillkor(0) = "[" & tb(6) & "]" & "." & "[" & vf(0) & "]"
        sVillkor(1) = "[" & tb(2) & "]" & "." & "[" & vf(1) & "]"
        sVillkor(2) = "[" & tb(2) & "]" & "." & "[" & vf(2) & "]"
        sVillkor(3) = "[" & tb(2) & "]" & "." & "[" & vf(3) & "]"
        sVillkor(4) = "[" & tb(2) & "]" & "." & "[" & vf(4) & "]"
        If iExtraFält = 2 Then
            sVillkor(5) = "[" & tb(2) & "]" & "." & "[" & vf(5) & "]"
            sVillkor(6) = "[" & tb(2) & "]" & "." & "[" & vf(6) & "]"
        End If
        ' Example: with iExtraFält = 2, pf(0) lands at index 7 and pf(4) at index 10. With
        ' iExtraFält = 0 they land at 5 and 8. Index 5 + iExtraFält is the person key, which gets
        ' neither wildcards nor quotes below.
        sVillkor(5 + iExtraFält) = "[" & tb(1) & "]" & "." & "[" & pf(0) & "]"
        sVillkor(6 + iExtraFält) = "[" & tb(1) & "]" & "." & "[" & pf(1) & "]"
        sVillkor(7 + iExtraFält) = "[" & tb(1) & "]" & "." & "[" & pf(3) & "]"
        sVillkor(8 + iExtraFält) = "[" & tb(1) & "]" & "." & "[" & pf(4) & "]"

        ' Rensa LView
        If Not f.Text = "Vigsellista" Then
            SokVigLViewResultat.Items.Clear()
        End If
        ' A modal form acts as a picker. Its hits go only into SokVigListFnr and the form closes
        ' at the end, so the count label is left alone.
        If Not f.Modal Then
            lbl_Antal_SokVig.Text = ""
        End If

        Dim sSökVillkor As String = ""
        Dim sSökvärdeTrim As String = ""
        Dim sSökvärdeBehandlat As String = ""

        ' Varje ifyllt fält i sökformuläret skapar 1 villkor
        ' Loop över de aktuella fälten
        For i = 0 To 8 + iExtraFält
            ' Lägg upp frasen för fältet i strängen med alla fält i tabellerna
            sSQLsträng = sSQLsträng & sVillkor(i) & ","

            ' Läs in sökvärdet
            sSökvärdeTrim = Trim(Text_SokVig(i).Text)
            If Not sSökvärdeTrim = "" Then
                ' Lägg till % om option Delnamn är vald
                If tBtn_SokVig(3).CheckState = CheckState.Checked Then
                    ' With Delnamn checked, values are wrapped in % except at index 0 and the
                    ' person key index. A date starting with "c" stays unwrapped so the circa-year
                    ' handling below still finds its last four characters.
                    If i = 1 And Left(sSökvärdeTrim, 1) = "c" Then
                        ' Inga % kring ett ungefärligt årtal
                    Else
                        If i > 0 And Not i = 5 + iExtraFält Then
                            sSökvärdeTrim = "%" & sSökvärdeTrim & "%"
                        End If
                    End If
                End If

                If i = 1 Then
                    ' Kolla om det är datum
                    If Left(sSökvärdeTrim, 1) = "c" And IsNumeric(Right(sSökvärdeTrim, 4)) Then
                        ' A circa year becomes a range from two years before to three years after.
                        ' Example: "c1850" gives "1848-1853". Only the last four characters count,
                        ' so anything between the "c" and the year is ignored.
                        sSökvärdeTrim = CStr((CDbl(Right(sSökvärdeTrim, 4)) - 2)) & "-" & CStr((CDbl(Right(sSökvärdeTrim, 4)) + 3))
                    Else
                        ' Any other date text is rewritten by SökAlgDatum before SökAlg1 turns it
                        ' into a condition.
                        sSökvärdeTrim = SökAlgDatum(sSökvärdeTrim)
                    End If
                End If

                ' The person key is handed to SökAlg1 with the "Inga fnuttar" flag, so its value
                ' is compared without surrounding quotes.
                If i = 5 + iExtraFält Then
                    ' Sökalgoritm utan fnuttar
                    sSökvärdeBehandlat = SökAlg1(i, sSökvärdeTrim, sVillkor(i), "Inga fnuttar")
                Else
                    ' Sökalgoritm med fnuttar
                    sSökvärdeBehandlat = SökAlg1(i, sSökvärdeTrim, sVillkor(i), "")
                End If

                ' Lägg ihop alla villkor med det gemensamma "och" (AND)
                sSökVillkor = sSökVillkor & " AND " & sSökvärdeBehandlat
            ElseIf f.Modal And sSökvärdeTrim = "" And i = 6 + iExtraFält Then
                sSökVillkor &= " AND [Personer.Kön] LIKE 'M' "
            End If
        Next

        ' Bygg upp sökuttrycket
        ' Vilka fält ska visas
        If Right(sSQLsträng, 1) = "," Then sSQLsträng = Left(sSQLsträng, Len(sSQLsträng) - 1)
        ' Börja med tabellerna
        sSQLsträng = "SELECT " & sSQLsträng & " FROM "
        ' The three tables are listed in FROM without JOIN syntax. They are tied together by the
        ' two equality conditions that follow: tb(6) to tb(1) on pf(0), and tb(6) to tb(2) on
        ' vf(0).
        sSQLsträng = sSQLsträng & tb(6) & ", " & tb(2) & ", " & tb(1)
        ' Bindningarna mellan tabellerna
        sSQLsträng = sSQLsträng & " WHERE "
        sSQLsträng = sSQLsträng & tb(6) & "." & pf(0) & " = " & tb(1) & "." & pf(0)
        sSQLsträng = sSQLsträng & " AND "
        sSQLsträng = sSQLsträng & tb(6) & "." & vf(0) & " = " & tb(2) & "." & vf(0)
        ' sätta in sSökVillkor
        sSQLsträng = sSQLsträng & sSökVillkor

        Dim iAntalSortFält As Integer = 0
        Dim iAntalUtFält As Integer = 0

        ' Hantera datasortering (ORDER BY grad 1s villkor)
        ' Dvs bestäm första sorteringsfältet, andra sorteringsfältet osv
        Dim sSortering As String = ""

        ' Ordning_Sort returns how many sort fields were chosen from the Text_SortVig boxes. The
        ' loop below then reads the chosen sVillkor indexes from Grad_Sort in priority order.
        iAntalSortFält = Ordning_Sort(f, 8 + iExtraFält, Text_SortVig)

        ' Bygg upp önskat sökuttryck m a p sortering
        If iAntalSortFält > 0 Then
            For i = 0 To iAntalSortFält - 1
                ' Example: if Grad_Sort holds 3 and then 0, the clause becomes ORDER BY
                ' sVillkor(3),sVillkor(0), with a comma only between entries.
                sSortering = sSortering & sVillkor(Grad_Sort(i))
                If i < iAntalSortFält - 1 Then
                    sSortering = sSortering & ","
                End If
            Next
            sSQLsträng = sSQLsträng & " ORDER BY " & sSortering
        End If

        ' Rensa LView om vanlig sökning från vigselformuläret och inte förrättarformuläret
        If Not f.Text = "Vigsellista" Then
            For i = 0 To SokVigLViewResultat.Columns.Count - 1
                SokVigLViewResultat.Columns.Clear()
            Next
        End If

        ' Hantera de visade fälten (SELECT grad 2s villkor)
        ' Dvs bestäm första visade fältet, andra osv
        iAntalUtFält = Ordning_Ut(f, 8 + iExtraFält, Text_UtVig)
        Dim sKolumn As String = ""
        Dim iCharPos As Integer = 0
        If Not f.Text = "Vigsellista" Then
            For i = 0 To iAntalUtFält - 1
                sKolumn = sVillkor(Grad_Ut(i))
                ' Klipp bort tabellnamn + punkt
                iCharPos = InStr(1, sKolumn, ".", CompareMethod.Text)
                If iCharPos > 0 Then
                    sKolumn = Mid(sKolumn, iCharPos + 1)
                End If
                If Left(sKolumn, 1) = "[" Then
                    sKolumn = Mid(sKolumn, 2)
                End If
                If Right(sKolumn, 1) = "]" Then
                    sKolumn = Left(sKolumn, Len(sKolumn) - 1)
                End If
                ' Each column is 100 pixels wide. These widths are summed later to size the form.
                SokVigLViewResultat.Columns.Add(sKolumn, 100, System.Windows.Forms.HorizontalAlignment.Left)
            Next
            SokVigLViewResultat.Items.Clear()
        End If

        ' Köra sökuttrycket mot databasen
        Dim conn As New OleDb.OleDbConnection(ConnString(""))
        Dim command1 As New OleDb.OleDbCommand(sSQLsträng, conn)
        Dim reader1 As OleDb.OleDbDataReader
        ' drrad starts with one slot and grows with ReDim Preserve to hold iAntalUtFält values. It
        ' is reused for every row.
        Dim drrad(0) As String
        Dim lSökNr As Integer = 0 ' Använd för att numrera kommande söksvar
        Dim lItem As ListViewItem

        ' Öppna databasen och kör frågan i sSQLsträng och sätt resultatet i reader1
        conn.Open()
        reader1 = command1.ExecuteReader

        ' Ordinal 0 is sVillkor(0), the tb(6) vf(0) column. It is stored as a Long at lSökNr in
        ' both modes, and the array grows one slot at a time.
        While reader1.Read()
            If f.Modal Then
                ' Placera resultatet i arrayen SokVigListFnr (justera arraystorleken om nödvändigt)
                If UBound(SokVigListFnr) < lSökNr Then ReDim Preserve SokVigListFnr(lSökNr)
                SokVigListFnr(lSökNr) = CLng(reader1.GetValue(0).ToString)
            Else
                For i = 0 To iAntalUtFält - 1
                    If UBound(drrad) < i Then ReDim Preserve drrad(i)
                    drrad(i) = reader1.GetValue(Grad_Ut(i)).ToString
                Next
                lItem = New ListViewItem(drrad)
                SokVigLViewResultat.Items.Add(lItem)
                If UBound(SokVigListFnr) < lSökNr Then ReDim Preserve SokVigListFnr(lSökNr)
                SokVigListFnr(lSökNr) = CLng(reader1.GetValue(0).ToString)
            End If
            lSökNr += 1
            ' The cancel flag is checked after the current row is stored and counted. DoEvents
            ' then lets a click on the cancel control set the flag before the next row.
            If AvBrytSokning Then Exit While
            Application.DoEvents()
        End While
        ' Cleared so the next search does not stop at its first row.
        AvBrytSokning = False

        reader1.Close()
        conn.Close()

        ' In picker mode the form closes, leaving the selected keys in SokVigListFnr.
        If f.Modal Then
            f.Close()
        Else
            Dim iAntalKolumner As Integer
            Dim iTotKolumnerLängd As Integer = 0

            iAntalKolumner = SokVigLViewResultat.Columns.Count
            For i = 0 To iAntalKolumner - 1
                iTotKolumnerLängd = iTotKolumnerLängd + SokVigLViewResultat.Columns(i).Width
            Next

            lbl_Antal_SokVig.Text = CStr(lSökNr)

            f.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
            ' The new width is the list's left edge, plus the column widths, plus a 20-pixel
            ' margin, plus the border width. Example: Left 10, three columns of 100 and a 16-pixel
            ' border give 10 + 300 + 20 + 16 = 346.
            f.Width = (SokVigLViewResultat.Left + iTotKolumnerLängd + 20) + (f.Width - f.ClientRectangle.Width)

            Resize_Sokning(f)
        End If

        ' Still reached after errors because of On Error Resume Next.
        MDIBranero.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Searches free text. It takes the value from Text_SokText(0) and calls OKSokTexter once per
    ''' ticked table. All hits go into one list, and one counter is passed by reference.
    ''' </summary>
    Sub OKSokText(f As Form)
        On Error Resume Next

        MDIBranero.Cursor = Cursors.WaitCursor

        Dim iAntalUppgifter As Integer = 0 ' Antal funna uppgifter
        Dim sSökVillkor As String = ""

        SokTextLViewResultat.Items.Clear()
        lbl_Antal_SokText.Text = ""

        sSökVillkor = Trim(Text_SokText(0).Text)
        ' Without Delord, LIKE matches the whole text, except for wildcards the user typed.
        If tBtn_SokText(3).CheckState = CheckState.Checked Then
            ' Om välj Delord
            sSökVillkor = "%" & sSökVillkor & "%"
        End If

        ' Checkbox 0 selects every table. Checkboxes 1 to 7 select tb(3), tb(4), tb(11), tb(5),
        ' tb(12), tb(13) and tb(17) in that order.
        If txtSokChkBox(0).Checked = True Or txtSokChkBox(1).Checked = True Then
            OKSokTexter(tb(3), SokTextLViewResultat, sSökVillkor, iAntalUppgifter)
        End If

        If txtSokChkBox(0).Checked = True Or txtSokChkBox(2).Checked = True Then
            OKSokTexter(tb(4), SokTextLViewResultat, sSökVillkor, iAntalUppgifter)
        End If

        If txtSokChkBox(0).Checked = True Or txtSokChkBox(3).Checked = True Then
            OKSokTexter(tb(11), SokTextLViewResultat, sSökVillkor, iAntalUppgifter)
        End If

        If txtSokChkBox(0).Checked = True Or txtSokChkBox(4).Checked = True Then
            OKSokTexter(tb(5), SokTextLViewResultat, sSökVillkor, iAntalUppgifter)
        End If

        If txtSokChkBox(0).Checked = True Or txtSokChkBox(5).Checked = True Then
            OKSokTexter(tb(12), SokTextLViewResultat, sSökVillkor, iAntalUppgifter)
        End If

        If txtSokChkBox(0).Checked = True Or txtSokChkBox(6).Checked = True Then
            OKSokTexter(tb(13), SokTextLViewResultat, sSökVillkor, iAntalUppgifter)
        End If

        If txtSokChkBox(0).Checked = True Or txtSokChkBox(7).Checked = True Then
            OKSokTexter(tb(17), SokTextLViewResultat, sSökVillkor, iAntalUppgifter)
        End If
        ' Once set, the flag stays true until here. Each table searched after a cancel therefore
        ' adds at most one row.
        AvBrytSokning = False

        lbl_Antal_SokText.Text = CStr(iAntalUppgifter)

        f.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
        ' The form is sized to the list view's own width, not to its column widths.
        f.Width = (SokTextLViewResultat.Left + SokTextLViewResultat.Width) + (f.Width - f.ClientRectangle.Width)

        Resize_Sokning(f)

        MDIBranero.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Searches one table and appends its hits to lView. sStadietext labels the hits and iVg is the
    ''' position of the searched text field in the table's field names: 1 by default, 2 for tb(3)
    ''' and 4 for tb(17).
    ''' </summary>
    Private Sub OKSokTexter(tabell As String, lView As ListView, sVillkor As String,
                            ByRef antalUppg As Integer)
        On Error Resume Next

        Dim sStadietext As String = ""
        Dim iVg As Integer = 1 ' Fältindex för den sökta texten
        Dim lItem As ListViewItem

        If tabell = tb(3) Then
            sStadietext = "Notis"
            iVg = 2
        ElseIf tabell = tb(4) Then
            sStadietext = "Text"
        ElseIf tabell = tb(11) Then
            sStadietext = "Memo"
        ElseIf tabell = tb(5) Then
            sStadietext = "Vigtext"
        ElseIf tabell = tb(12) Then
            sStadietext = "Referens"
        ElseIf tabell = tb(13) Then
            sStadietext = "Reftext"
        ElseIf tabell = tb(17) Then
            sStadietext = "Gårdstext"
            iVg = 4
        End If
        Dim conn As New OleDb.OleDbConnection(ConnString(""))
        conn.Open()

        Dim Sql_Sträng As String = ""

        Dim frSok(0) As String ' Användas för sökning från sökfönstret och listning av rubriker
        ' Fills frSok with the field names of tabell. frSok(0) is used as the key and frSok(iVg)
        ' as the searched text field.
        FältnamnTabell(DBName, tabell, frSok, conn)

        Dim vvilk(1) As String
        vvilk(0) = Trim(Text_SokText(1).Text)
        vvilk(1) = Trim(Text_SokText(2).Text)
        ' If a name value is given in Text_SokText(1) or (2), tb(3), tb(4) and tb(11) are joined
        ' with tb(1) and filtered on pf(3) and pf(4). The other tables ignore the name fields and
        ' use the plain query.
        If (vvilk(0) <> "" Or vvilk(1) <> "") And
            (tabell = tb(3) Or tabell = tb(4) Or tabell = tb(11)) Then
            Sql_Sträng = "SELECT "
            Sql_Sträng = Sql_Sträng &
            "[" & tabell & "]" & "." & "[" & frSok(0) & "],"
            Sql_Sträng = Sql_Sträng &
            "[" & tabell & "]" & "." & "[" & frSok(iVg) & "],"
            Sql_Sträng = Sql_Sträng &
            "[" & tb(1) & "]" & "." & "[" & pf(0) & "]"
            Sql_Sträng = Sql_Sträng &
            " FROM " & "[" & tabell & "]" & "," & "[" & tb(1) & "]"
            Sql_Sträng = Sql_Sträng & " WHERE "
            ' Doubling single quotes keeps the value inside the SQL literal. Example: a'b becomes
            ' 'a''b'.
            Sql_Sträng = Sql_Sträng &
            "[" & tabell & "]" & "." & "[" & frSok(iVg) & "] LIKE '" & Replace(sVillkor, "'", "''") & "'"
            If vvilk(0) <> "" Then
                If tBtn_SokText(3).CheckState = CheckState.Checked Then
                    ' Om val av Delord
                    vvilk(0) = "%" & vvilk(0) & "%"
                End If
                Sql_Sträng = Sql_Sträng & " AND "
                Sql_Sträng = Sql_Sträng &
                "[" & tb(1) & "]" & "." & "[" & pf(3) & "] LIKE '" & Replace(vvilk(0), "'", "''") & "'"
            End If
            If vvilk(1) <> "" Then
                If tBtn_SokText(3).CheckState = CheckState.Checked Then
                    ' Om val av Delord
                    vvilk(1) = "%" & vvilk(1) & "%"
                End If
                Sql_Sträng = Sql_Sträng & " AND "
                Sql_Sträng = Sql_Sträng &
                "[" & tb(1) & "]" & "." & "[" & pf(4) & "] LIKE '" & Replace(vvilk(1), "'", "''") & "'"
            End If
            ' Links each text row to its person: the table key frSok(0) must equal tb(1).pf(0).
            Sql_Sträng = Sql_Sträng & " AND "
            Sql_Sträng = Sql_Sträng &
            "[" & tabell & "]" & "." & "[" & frSok(0) & "] = " &
            "[" & tb(1) & "]" & "." & "[" & pf(0) & "]"
            ' I den sammansatta frågan ligger den sökta texten i kolumn 1
            iVg = 1

        Else
            ' Without the join, the text is read at ordinal iVg of SELECT *, taken to be the
            ' field's position in frSok.
            Sql_Sträng = "SELECT * FROM [" & tabell & "]"
            Sql_Sträng = Sql_Sträng &
            " WHERE [" & frSok(iVg) & "] LIKE '" & Replace(sVillkor, "'", "''") & "'"

        End If

        Dim command1 As New OleDb.OleDbCommand(Sql_Sträng, conn)

        Dim reader1 As OleDb.OleDbDataReader
        Dim s_dbrad(1) As String ' Används för att skriva rubriken och den funna texten
        reader1 = command1.ExecuteReader

        While reader1.Read()
            ' The first list column reads, for example, "Notis: " followed by the value at ordinal
            ' 0. For tb(17) the value at ordinal 1 is added after a comma.
            s_dbrad(0) = sStadietext & ": " & reader1.GetValue(0).ToString
            If tabell = tb(17) Then
                s_dbrad(0) = s_dbrad(0) & ", " & reader1.GetValue(1).ToString
            End If
            s_dbrad(1) = reader1.GetValue(iVg).ToString

            lItem = New ListViewItem(s_dbrad)
            lView.Items.Add(lItem)
            ' antalUppg is passed by reference, so the totals from successive table searches add
            ' up in the caller.
            antalUppg = antalUppg + 1

            If AvBrytSokning Then Exit While
            Application.DoEvents()
        End While

        conn.Close()

    End Sub

    ''' <summary>
    ''' Searches in two passes. The first joins persons in tb(1) with the sponsor table tb(14) and
    ''' filters on six person fields. The second searches tb(14) directly, without the join. Both
    ''' passes feed one list and SokFaddListPnr.
    ''' </summary>
    Public Sub OKSokFadder(f As Form)
        On Error Resume Next

        MDIBranero.Cursor = Cursors.WaitCursor

        Dim i As Integer = 0

        Dim sexFältNr As Integer = 0 ' visar hur många sökvillkor som registrerats
        Dim iPnrVFNr As Integer = 0 ' Visar hur många pnr som hittats som uppfyller villkoren

        Dim sSQLsträng As String = ""
        Dim sVillkor(8) As String

        Dim fraddFNamn(0) As String ' Fältnamn i faddertabellen

        Dim con1 As OleDb.OleDbConnection = New OleDb.OleDbConnection(ConnString(""))
        con1.Open()

        FältnamnTabell(DBName, tb(14), fraddFNamn, con1)

        ' Hantera sökuttrycket m a p valda tabeller och dess fält
        sVillkor(0) = "[" & tb(1) & "]" & "." & "[" & pf(0) & "]"
        sVillkor(1) = "[" & tb(1) & "]" & "." & "[" & pf(3) & "]"
        sVillkor(2) = "[" & tb(1) & "]" & "." & "[" & pf(4) & "]"
        sVillkor(3) = "[" & tb(1) & "]" & "." & "[" & pf(5) & "]"
        sVillkor(4) = "[" & tb(1) & "]" & "." & "[" & pf(7) & "]"
        sVillkor(5) = "[" & tb(1) & "]" & "." & "[" & pf(8) & "]"
        sVillkor(6) = "[" & tb(14) & "]" & "." & "[" & fraddFNamn(0) & "]"
        sVillkor(7) = "[" & tb(14) & "]" & "." & "[" & fraddFNamn(2) & "]"
        sVillkor(8) = "[" & tb(14) & "]" & "." & "[" & fraddFNamn(3) & "]"

        ' Bygg upp de fält som ska visas
        For i = 0 To 7
            ' All nine columns are selected in sVillkor order, so reader ordinals equal these
            ' indexes.
            sSQLsträng = sSQLsträng & sVillkor(i) & ","
        Next
        sSQLsträng = sSQLsträng & sVillkor(8)

        ' Uppbyggnad av sökstring i WHERE
        Dim sSökvärdeTrim As String = ""
        Dim sSökvärdeBehandlat As String = ""
        Dim sSökVillkor As String = ""
        Dim sEgenKolumn As String = ""

        For i = 0 To 5
            ' Läs in sökvärdet
            sSökvärdeTrim = Trim(Text_SokFadd(i).Text)
            If Not sSökvärdeTrim = "" Then
                ' sexFältNr counts the filled fields so that only the first condition is written
                ' without an AND prefix.
                sexFältNr = sexFältNr + 1
                ' Lägg till % om option Delvärde
                If tBtn_SokFadder(3).CheckState = CheckState.Checked Then
                    ' Undanta pnr
                    If Not i = 0 Then
                        sSökvärdeTrim = "%" & sSökvärdeTrim & "%"
                    End If
                End If

                ' Skriv om sökvärdet enligt sättet det skrivits in och vilket fält det ska tolkas mot
                sSökvärdeBehandlat = SökAlg1(i, sSökvärdeTrim, sVillkor(i), "")

                If sexFältNr = 1 Then
                    sSökVillkor = sSökVillkor & sSökvärdeBehandlat
                Else
                    ' Lägg ihop alla villkor med det gemensamma "och" (AND)
                    sSökVillkor = sSökVillkor & " AND " & sSökvärdeBehandlat
                End If
            End If
        Next

        ' Uppbyggnad av SQL-söksträng
        sSQLsträng = "SELECT " & sSQLsträng & " FROM "
        sSQLsträng = sSQLsträng & "[" & tb(1) & "]" & ", " & "[" & tb(14) & "]"

        ' Hantera tabellbindningen mellan fadderdata och person
        sSQLsträng = sSQLsträng & " WHERE ("
        ' The join requires pf(0) to equal sponsor field 2. With no search values, the WHERE holds
        ' only this join and returns every joined row.
        sSQLsträng = sSQLsträng & sVillkor(0) & " = " & sVillkor(7)
        If Not sSökVillkor = "" Then
            sSQLsträng = sSQLsträng & " AND " & sSökVillkor
        End If
        sSQLsträng = sSQLsträng & ")"

        ' Skapa resultatkolumner i Sökresultatlistvy
        Dim iAntalKolumner As Integer
        Dim iTotKolumnerLängd As Integer
        Dim command1 As OleDb.OleDbCommand
        Dim reader1 As OleDb.OleDbDataReader
        Dim lItem As ListViewItem
        Dim frGall() As String
        For i = 0 To SokFaddLViewResultat.Columns.Count - 1
            SokFaddLViewResultat.Columns.Clear()
        Next
        ' Eight columns: 70 + 200 + 6 × 70 = 690 pixels, which sets the form width below.
        SokFaddLViewResultat.Columns.Add("Fadder åt", 70, System.Windows.Forms.HorizontalAlignment.Left)
        SokFaddLViewResultat.Columns.Add("Text", 200, System.Windows.Forms.HorizontalAlignment.Left)
        For i = 0 To 5
            SokFaddLViewResultat.Columns.Add(Lab_SokFadd(i).Text, 70, System.Windows.Forms.HorizontalAlignment.Left)
        Next
        iAntalKolumner = SokFaddLViewResultat.Columns.Count
        iTotKolumnerLängd = 0
        For i = 0 To iAntalKolumner - 1
            iTotKolumnerLängd = iTotKolumnerLängd + SokFaddLViewResultat.Columns(i).Width
        Next

        ' Rensa LView
        SokFaddLViewResultat.Items.Clear()
        lbl_Antal_SokFadder.Text = ""

        command1 = New OleDb.OleDbCommand(sSQLsträng, con1)
        reader1 = command1.ExecuteReader

        While reader1.Read()
            Dim drrad(7) As String
            ' Column 0 is sponsor field 0 (ordinal 6) and column 1 is sponsor field 3 (ordinal 8).
            ' Columns 2 to 7 are the person fields at ordinals 0 to 5. The value in column 0 is
            ' stored as a Long.
            drrad(0) = reader1.GetValue(6).ToString
            drrad(1) = reader1.GetValue(8).ToString
            For i = 2 To 7
                drrad(i) = reader1.GetValue(i - 2).ToString
            Next
            lItem = New ListViewItem(drrad)
            SokFaddLViewResultat.Items.Add(lItem)
            If UBound(SokFaddListPnr) < iPnrVFNr Then
                ReDim Preserve SokFaddListPnr(iPnrVFNr)
            End If
            SokFaddListPnr(iPnrVFNr) = CLng(drrad(0))
            iPnrVFNr = iPnrVFNr + 1
            Application.DoEvents()
        End While

        ' Sök även direkt i faddertabellen
        sEgenKolumn = ""
        ' In the second pass, each filled field 1 to 5 except 3 becomes a condition on sponsor
        ' field 3 (sVillkor(8)). Values are wrapped in % whether or not Delvärde is checked. All
        ' conditions apply to the same column, so the text must contain every value entered.
        sexFältNr = 0
        ReDim frGall(5)
        For i = 1 To 5
            ' Läs in sökvärdet
            sSökvärdeTrim = Trim(Text_SokFadd(i).Text)
            If Not sSökvärdeTrim = "" And Not i = 3 Then
                sexFältNr = sexFältNr + 1
                frGall(i) = sVillkor(8)
                sSökvärdeTrim = "%" & sSökvärdeTrim & "%"
                ' Skriv om sökvärdet enligt sättet det skrivits in och vilket fält det ska tolkas mot
                sSökvärdeBehandlat = SökAlg1(i, sSökvärdeTrim, frGall(i), "")
                If sexFältNr = 1 Then
                    sEgenKolumn = sEgenKolumn & sSökvärdeBehandlat
                Else
                    ' Lägg ihop alla villkor med det gemensamma "och" (AND)
                    sEgenKolumn = sEgenKolumn & " AND " & sSökvärdeBehandlat
                End If
            End If
        Next

        If Not sEgenKolumn = "" Then
            ' Ordinals 0 and 3 of SELECT * are displayed. Person columns are left empty, and
            ' nothing removes duplicates, so a row found by both passes is listed twice.
            sSQLsträng = "SELECT * FROM [" & tb(14) & "]"
            sSQLsträng = sSQLsträng & " WHERE (" & sEgenKolumn & ")"
            Dim command2 As New OleDb.OleDbCommand(sSQLsträng, con1)
            Dim reader2 As OleDb.OleDbDataReader = command2.ExecuteReader()
            While reader2.Read()
                Dim drrad2(7) As String
                drrad2(0) = reader2.GetValue(0).ToString
                drrad2(1) = reader2.GetValue(3).ToString
                For i = 2 To 7
                    drrad2(i) = ""
                Next
                lItem = New ListViewItem(drrad2)
                SokFaddLViewResultat.Items.Add(lItem)
                If UBound(SokFaddListPnr) < iPnrVFNr Then
                    ReDim Preserve SokFaddListPnr(iPnrVFNr)
                End If
                SokFaddListPnr(iPnrVFNr) = CLng(drrad2(0))
                iPnrVFNr = iPnrVFNr + 1

                If AvBrytSokning Then Exit While
                Application.DoEvents()
            End While
        End If

        con1.Close()

        lbl_Antal_SokFadder.Text = CStr(iPnrVFNr)

        f.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
        ' Example: Left 10 and a 16-pixel border give 10 + 690 + 20 + 16 = 736.
        f.Width = (SokFaddLViewResultat.Left + iTotKolumnerLängd + 20) + (f.Width - f.ClientRectangle.Width)

        Resize_Sokning(f)

        MDIBranero.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Searches the picture table tb(9) on up to three fields, with no join. Each hit's column 0
    ''' goes into SokBildListPnr.
    ''' </summary>
    Public Sub OKSokBild(f As Form)
        On Error Resume Next

        MDIBranero.Cursor = Cursors.WaitCursor

        Dim i As Integer
        Dim iAntalhiftade As Integer = 0

        Dim sSökvärdeTrim As String = ""
        Dim sSökvärdeBehandlat As String = ""
        Dim sSökVillkor As String = ""

        Dim sSQLsträng As String = ""

        Dim sekundärTabell As String = tb(9)

        Dim fraddFNamn(0) As String ' Fältnamn i bildtabellen

        Dim con1 As OleDb.OleDbConnection = New OleDb.OleDbConnection(ConnString(""))
        con1.Open()

        FältnamnTabell(DBName, sekundärTabell, fraddFNamn, con1)

        ' Uppbyggnad av SQL-söksträng
        For i = 0 To 2
            ' Läs in sökvärdet
            sSökvärdeTrim = Trim(Text_SokBild(i).Text)
            If Not sSökvärdeTrim = "" Then
                ' Om val av delord
                If tBtn_SokBild(3).CheckState = CheckState.Checked Then
                    ' Undanta pnr
                    If Not i = 0 Then
                        sSökvärdeTrim = "%" & sSökvärdeTrim & "%"
                    End If
                End If

                ' Skriv om sökvärdet enligt sättet det skrivits in och vilket fält det ska tolkas mot
                sSökvärdeBehandlat = SökAlg1(i, sSökvärdeTrim, fraddFNamn(i + 1 + CInt(i = 0)), "")
                If Not sSökVillkor = "" Then
                    sSökVillkor = sSökVillkor & " AND "
                End If
                sSökVillkor = sSökVillkor & sSökvärdeBehandlat
            End If
        Next

        ' With no values entered, every row of the table is returned.
        sSQLsträng = "SELECT * FROM [" & sekundärTabell & "]"
        If Not sSökVillkor = "" Then
            sSQLsträng = sSQLsträng & " WHERE " & sSökVillkor
        End If

        ' Skapa resultatkolumner i Sökresultatlistvy
        For i = 0 To 2
            SokBildLViewResultat.Columns.Clear()
        Next
        ' Column widths 70 + 250 + 250 = 570 pixels set the form width.
        SokBildLViewResultat.Columns.Add(Lab_SokBild(0).Text, 70, System.Windows.Forms.HorizontalAlignment.Left)
        SokBildLViewResultat.Columns.Add(Lab_SokBild(1).Text, 250, System.Windows.Forms.HorizontalAlignment.Left)
        SokBildLViewResultat.Columns.Add(Lab_SokBild(2).Text, 250, System.Windows.Forms.HorizontalAlignment.Left)
        Dim iAntalKolumner As Integer = SokBildLViewResultat.Columns.Count
        Dim iTotKolumnerLängd As Integer = 0
        Dim command1 As OleDb.OleDbCommand
        Dim reader1 As OleDb.OleDbDataReader
        Dim drrad() As String
        Dim lItem As ListViewItem
        For i = 0 To iAntalKolumner - 1
            iTotKolumnerLängd = iTotKolumnerLängd + SokBildLViewResultat.Columns(i).Width
        Next

        ' Rensa LView
        SokBildLViewResultat.Items.Clear()
        lbl_Antal_SokBild.Text = ""

        command1 = New OleDb.OleDbCommand(sSQLsträng, con1)
        ReDim drrad(2)
        reader1 = command1.ExecuteReader
        While reader1.Read()
            drrad(0) = reader1.GetValue(0).ToString
            drrad(1) = reader1.GetValue(2).ToString
            drrad(2) = reader1.GetValue(3).ToString

            lItem = New ListViewItem(drrad)
            SokBildLViewResultat.Items.Add(lItem)
            If UBound(SokBildListPnr) < iAntalhiftade Then
                ReDim Preserve SokBildListPnr(iAntalhiftade)
            End If
            SokBildListPnr(iAntalhiftade) = CLng(drrad(0))
            iAntalhiftade = iAntalhiftade + 1

            If AvBrytSokning Then Exit While
            Application.DoEvents()
        End While
        AvBrytSokning = False

        con1.Close()

        lbl_Antal_SokBild.Text = CStr(iAntalhiftade)

        f.Width = (SokBildLViewResultat.Left + iTotKolumnerLängd + 20) + (f.Width - f.ClientRectangle.Width)
        f.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
        ' The height is twice the bottom edge of the last search box, plus the border height.
        ' Example: Top 100 and Height 20 give 240 plus the border.
        f.Height = ((Text_SokBild(2).Top + Text_SokBild(2).Height) * 2) + (f.Height - f.ClientRectangle.Height)

        Resize_Sokning(f)

        MDIBranero.Cursor = Cursors.Default

    End Sub

End Module
