' Runs a family search from the criteria in the Text_SokFam fields and fills SokFamLViewResultat
' with three-cell rows: a family number and text for two persons. A number or number range in
' field 0 lists families directly and looks up their two persons through Föräldrar and
' PersonUppgift. Otherwise fields 1–6 find first persons, tb(6) leads from them to their families,
' and fields 7–12 filter the other members. One OleDb connection serves every query, and
' SokFamListFnr is kept parallel to the list rows. AvBrytSokning, polled after DoEvents, stops the
' search early.
Imports VB = Microsoft.VisualBasic

Imports System.Data.OleDb

Partial Module modSokning
	
	Public Sub OKSokFam(ByVal f As Form)
		
		' A failing statement continues at the next one; only the number search checks Err, so
		' elsewhere an error simply leaves the rows already added.
		On Error Resume Next
		MDIBranero.Cursor = Cursors.WaitCursor
		Dim AktFnr As Long
		Dim Ainet_Fnr As Long
		Dim Emme_Fnr As Long
		Dim i As Integer
		Dim j As Integer
		Dim Svitem As Integer
		Dim Svkol As Integer
		Dim CC_Post As String
		Dim Sprakt As String
		Dim Fil_Ut_1 As String
		Dim Fil_Ut_2 As String
		Dim strPersSok As String
		Dim strPers1Sok As String
		Dim strPerSok As String
		Dim TabNamn As String = tb(1)
		Dim Slist_Namn As String
		Dim Slist_Namn2 As String
		Dim S_Item As ListViewItem
		Dim TotalBred As Integer
		' The three cells of one list row: number, first text, second text.
		Dim strFamiljVärde(2) As String

		lbl_Antal_SokFam.Text = ""
		
		Slist_Namn = Lab_SokFam(14).Text
		Slist_Namn2 = Lab_SokFam(15).Text
		' "Q" swaps the two headings.
		If Text_SokFam(1).Text = "Q" Then
			Slist_Namn = Lab_SokFam(15).Text
			Slist_Namn2 = Lab_SokFam(14).Text
		End If
		
		SokFamLViewResultat.Items.Clear()
		' The first Clear removes every column, so later passes do nothing and exactly the three
		' columns below remain.
		For Svkol = 0 To SokFamLViewResultat.Columns.Count - 1
			SokFamLViewResultat.Columns.Clear()
		Next Svkol
		
		SokFamLViewResultat.Columns.Add(vf(0), 70, HorizontalAlignment.Left)
		SokFamLViewResultat.Columns.Add(Slist_Namn, 300, HorizontalAlignment.Left)
		SokFamLViewResultat.Columns.Add(Slist_Namn2, 300, HorizontalAlignment.Left)
		' TotalBred comes to 70 + 300 + 300 = 670 and sizes the form at the end.
		Svkol = SokFamLViewResultat.Columns.Count
		TotalBred = 0
		For i = 0 To Svkol - 1
			TotalBred = TotalBred + SokFamLViewResultat.Columns.Item(i).Width
		Next i
		
		' When fields 1 and 6 match and the eight other criteria are empty, the method returns
		' here in every case, whatever field 0 holds; only "M" or "Q" first hands the search to
		' OKSokFam_LikaKön, and the count label stays empty.
		If Text_SokFam(1).Text = Text_SokFam(6).Text Then
			If Text_SokFam(2).Text = "" And Text_SokFam(3).Text = "" And Text_SokFam(4).Text = "" And Text_SokFam(5).Text = "" Then
				If Text_SokFam(7).Text = "" And Text_SokFam(8).Text = "" And Text_SokFam(9).Text = "" And Text_SokFam(10).Text = "" Then
					
					If Text_SokFam(1).Text = "M" Or Text_SokFam(1).Text = "Q" Then
						OKSokFam_LikaKön(f, TotalBred)
					End If
					MDIBranero.Cursor = Cursors.Default
					Exit Sub
				End If
			End If
		End If
		
		'analysera kriterier
		strPersSok = ""
		strPers1Sok = ""
		
		Dim Con As OleDbConnection = New OleDbConnection(ConnString(""))
		
		If Text_SokFam(0).Text <> "" Then
            Dim strAktFnr As String = Text_SokFam(0).Text
			Dim FStartFnr As Long
			Dim FSlutFnr As Long
			Dim FNrSvar() As Long = New Long(1) {}
			
			strPers1Sok = "SELECT DISTINCT [" & vf(0) & "] FROM [" & tb(6) & "] WHERE "
			' Clears older errors so the test after ExecuteReader sees only failures from CLng,
			' Open or the query.
			Err.Clear()
			' Example: "12-20" gives i = 3, start 12, end 20, listed in ascending order; "15"
			' gives an equality test with no ORDER BY.
			i = InStr(1, strAktFnr, "-", vbTextCompare)
			If i > 0 Then
                FStartFnr = CLng(Left(strAktFnr, i - 1))
                FSlutFnr = CLng(Mid(strAktFnr, i + 1))

                strPers1Sok = strPers1Sok & "[" & vf(0) & "] >= " & FStartFnr & " AND [" & vf(0) & "] <= " & FSlutFnr
                strPers1Sok = strPers1Sok & " ORDER BY [" & vf(0) & "]"
            Else
                AktFnr = CLng(strAktFnr)
                strPers1Sok = strPers1Sok & "[" & vf(0) & "] = " & AktFnr
            End If
			
			Dim cmdPers1sok As OleDbCommand = New OleDbCommand(strPers1Sok, Con)
			
			Con.Open()
			
			Dim myReader1 As OleDbDataReader = cmdPers1sok.ExecuteReader
			' A number that could not be read, or a failed query, is shown and nothing is listed.
			If Err.Number <> 0 Then
				MsgBox(Err.Description, MsgBoxStyle.Exclamation)
				Con.Close()
				MDIBranero.Cursor = Cursors.Default
				Exit Sub
			End If
			Dim RecAntal As Long = 0
			
			FNrSvar(0) = 0
			FNrSvar(1) = 0
			strFamiljVärde(0) = ""
			strFamiljVärde(1) = ""
			strFamiljVärde(2) = ""

			Do While myReader1.Read()
				
				RecAntal = CLng(myReader1.GetValue(0).ToString())
				strFamiljVärde(0) = CStr(RecAntal)
				strFamiljVärde(1) = ""
				strFamiljVärde(2) = ""
				' Only FNrSvar values above 0 after Föräldrar are turned into text by
				' PersonUppgift; a 0 leaves that cell empty.
				Föräldrar(RecAntal, FNrSvar(0), FNrSvar(1), Con)
				If FNrSvar(0) > 0 Then
					strFamiljVärde(1) = PersonUppgift(FNrSvar(0), Con)
				End If
				If FNrSvar(1) > 0 Then
					strFamiljVärde(2) = PersonUppgift(FNrSvar(1), Con)
				End If
				S_Item = New ListViewItem(strFamiljVärde)
				SokFamLViewResultat.Items.Add(S_Item)
				
				' The array grows one slot at a time, so index Svitem holds the family number of
				' the list row just added.
				If UBound(SokFamListFnr) < Svitem Then
					ReDim Preserve SokFamListFnr(Svitem)
				End If
				SokFamListFnr(Svitem) = RecAntal
				Svitem = Svitem + 1
				
				' DoEvents lets the form handle clicks while the loop runs, which is how
				' AvBrytSokning can change.
				If AvBrytSokning Then
					Exit Do
				Else
					My.Application.DoEvents()
				End If
			Loop 
			
			Con.Close()
		Else ' if text_sokfam(0) <> ""
			' Fields map to pf columns as 1→1, 2→3, 3→4, 4→5, 5→7, 6→8.
			For i = 1 To 6
				j = i
				If i > 1 Then
					j = i + 1
				End If
				If i = 5 Or i = 6 Then
					j = i + 2
				End If
				
				strPersSok = Trim(Text_SokFam(i).Text)
				If strPersSok <> "" Then
					' With the toggle checked, text matches anywhere (%text%); column 5 gets only
					' a trailing % and then goes through SökAlgDatum.
					If tBtn_SokFam(3).CheckState = CheckState.Checked Then
						If j <> 5 Then
							strPersSok = "%" & strPersSok & "%"
						Else
							strPersSok = strPersSok & "%"
						End If
					End If
					
					If j = 5 Then
						strPersSok = SökAlgDatum(strPersSok)
					End If
					
					CC_Post = SökAlg1(j, strPersSok, pf(j), "")
					' Criteria are joined with AND, so every filled field must match.
					If strPers1Sok <> "" Then strPers1Sok = strPers1Sok & " AND "
					strPers1Sok = strPers1Sok & CC_Post
				End If
			Next i
			' With no criteria no query runs.
			If strPers1Sok = "" Then
				MDIBranero.Cursor = Cursors.Default
				Exit Sub
			End If
			
            strPerSok = "SELECT * FROM [" & TabNamn & "] WHERE "
			strPerSok = strPerSok & strPers1Sok
			
            Dim cmdPSok As OleDbCommand = New OleDbCommand(strPerSok, Con)
			
			Con.Open()
			
			Dim myReaderS As OleDbDataReader = cmdPSok.ExecuteReader
			Do While myReaderS.Read()
				' Fil_Ut_1 joins columns 0, 3, 4, 5, 7 and 8 of the person row, with two spaces
				' after the number.
				Emme_Fnr = CLng(myReaderS.GetValue(0).ToString())
				Fil_Ut_1 = myReaderS.GetValue(0).ToString
				Fil_Ut_1 = Fil_Ut_1 & "  " & myReaderS.GetValue(3).ToString
				Fil_Ut_1 = Fil_Ut_1 & " " & myReaderS.GetValue(4).ToString
				Fil_Ut_1 = Fil_Ut_1 & " " & myReaderS.GetValue(5).ToString
				Fil_Ut_1 = Fil_Ut_1 & " " & myReaderS.GetValue(7).ToString
				Fil_Ut_1 = Fil_Ut_1 & " " & myReaderS.GetValue(8).ToString
                ' Column 2 of this person's tb(6) rows is the family number, compared below
                ' against vf(0).
                strPerSok = "SELECT * FROM [" & tb(6) & "] WHERE [" & pf(0) & "] " & "= " & Emme_Fnr
				Dim cmdPSok2 As OleDbCommand = New OleDbCommand(strPerSok, Con)
				Dim myReaderP2 As OleDbDataReader = cmdPSok2.ExecuteReader
				Do While myReaderP2.Read()
					AktFnr = CLng(myReaderP2.GetValue(2).ToString())
                    ' The other members share the vf(0) value but not the pf(0) value, so a person
                    ' is never paired with themself.
                    strPers1Sok = "SELECT * FROM [" & tb(6) & "] WHERE [" & vf(0) & "] = " & AktFnr
					strPers1Sok = strPers1Sok & " AND [" & pf(0) & "] <> " & Emme_Fnr
					Dim cmdPers1sok As OleDbCommand = New OleDbCommand(strPers1Sok, Con)
					Dim myReader1 As OleDbDataReader = cmdPers1sok.ExecuteReader
					Do While myReader1.Read()
						Ainet_Fnr = CLng(myReader1.GetValue(0).ToString())
						strPersSok = ""
						' Same mapping as fields 1–6: 7→1, 8→3, 9→4, 10→5, 11→7, 12→8; for example
						' 11 first gets 6 from i - 5, then 7 from i - 4.
						For i = 7 To 12
							If i = 7 Then
								j = 1
							End If
							If i > 7 Then
								j = i - 5
							End If
							If i = 11 Or i = 12 Then
								j = i - 4
							End If
							
							' strPers1Sok now holds one field's text; its earlier query already
							' lives in cmdPers1sok.
							strPers1Sok = Trim(Text_SokFam(i).Text)
							If strPers1Sok <> "" Then
								If tBtn_SokFam(3).CheckState = CheckState.Checked Then
									If j <> 5 Then
										strPers1Sok = "%" & strPers1Sok & "%"
									Else
										strPers1Sok = strPers1Sok & "%"
									End If
								End If
								
								If j = 5 Then
									strPers1Sok = SökAlgDatum(strPers1Sok)
								End If
								
								CC_Post = SökAlg1(j, strPers1Sok, pf(j), "")
								If strPersSok <> "" Then strPersSok = strPersSok & " AND "
								strPersSok = strPersSok & CC_Post
							End If
						Next i
                        ' With no second-side criteria, every other member of the family is
                        ' listed.
                        Sprakt = "SELECT * FROM [" & TabNamn & "] WHERE [" & pf(0) & "] " & "= " & Ainet_Fnr
                        If strPersSok <> "" Then
                            Sprakt = Sprakt & " AND " & strPersSok
                        End If
                        
                        Dim cmdPers2sok As OleDbCommand = New OleDbCommand(Sprakt, Con)
						Dim myReader2 As OleDbDataReader = cmdPers2sok.ExecuteReader
						Do While myReader2.Read()
							Fil_Ut_2 = myReader2.GetValue(0).ToString
							Fil_Ut_2 = Fil_Ut_2 & "  " & myReader2.GetValue(3).ToString
							Fil_Ut_2 = Fil_Ut_2 & " " & myReader2.GetValue(4).ToString
							Fil_Ut_2 = Fil_Ut_2 & " " & myReader2.GetValue(5).ToString
							Fil_Ut_2 = Fil_Ut_2 & " " & myReader2.GetValue(7).ToString
							Fil_Ut_2 = Fil_Ut_2 & " " & myReader2.GetValue(8).ToString
							
							' The row pairs the family number with the first person and the
							' matching other member.
							strFamiljVärde(0) = CStr(AktFnr)
							strFamiljVärde(1) = Fil_Ut_1
							strFamiljVärde(2) = Fil_Ut_2
							
							S_Item = New ListViewItem(strFamiljVärde)
							SokFamLViewResultat.Items.Add(S_Item)
							
							If UBound(SokFamListFnr) < Svitem Then
								ReDim Preserve SokFamListFnr(Svitem)
							End If
							SokFamListFnr(Svitem) = AktFnr
							Svitem = Svitem + 1
							
							My.Application.DoEvents()
							If AvBrytSokning Then
								Exit Do
							End If
						Loop 
						' Each reader is closed after its loop and the flag is checked at every
						' level, so a cancel unwinds all four loops.
						myReader2.Close()
						My.Application.DoEvents()
						If AvBrytSokning Then
							Exit Do
						End If
					Loop 
					myReader1.Close()
					My.Application.DoEvents()
					If AvBrytSokning Then
						Exit Do
					End If
				Loop 
				myReaderP2.Close()
				My.Application.DoEvents()
				If AvBrytSokning Then
					Exit Do
				End If
			Loop 
			Con.Close()
			' The flag is reset only in this branch.
			AvBrytSokning = False
		End If '  If sokfam.SokText(0).Text <> "" Then
		
		lbl_Antal_SokFam.Text = CStr(Svitem)
		
		SokFamilj.FormBorderStyle = FormBorderStyle.Sizable
		' f.Width minus the client width is the frame, so the client area fits the list's left
		' offset, the 670 of columns and 20 more.
		f.Width = SokFamLViewResultat.Left + TotalBred + 20 + f.Width - f.ClientRectangle.Width
		Resize_Sokning(f)
		
		MDIBranero.Cursor = Cursors.Default
	End Sub
	
End Module
