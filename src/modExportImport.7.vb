' Imports GEDCOM family and detail records into OleDb tables by building SQL strings and running
' them on the given connection. Import_Ged_FAM walks the lines of one FAM record. It sends
' marriage sub-lines to GedSättInNyVigsel, notes and unknown lines to GedSättInText, and child and
' parent links to the child and family tables. The routines share module state: the LFText log,
' the Omnumrera flag with its NyttFnr and NyttPnr number maps, the pn_Anger and fn_Anger_ForAldrar
' selective-import values, and the ant_fam and ant_not counters. Every routine uses On Error
' Resume Next, so a failing statement is skipped and the next one runs.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb

Partial Module modExportImport
	
	
	''' <summary>
	''' Merges text into a two-column text table keyed by pn, with the key in tn(0) and the text in
	''' tn(1). Any existing text is read, the old rows are deleted, and one row is inserted holding
	''' the old and new text joined.
	''' </summary>
	Private Sub GedSättInText(ByVal tabell As String, ByVal pn As Long, ByVal txt As String, ByVal cn As OleDbConnection)
		
		On Error Resume Next
		
		Dim tn(0) As String
        ModCreateDbase.FältnamnTabell(modAktuellPerson.DBName, tabell, tn, cn)
		
		Dim sats As String
        Dim txtFinns As String = ""
		' Existence check only: harNotis is true when at least one row has key pn.
		sats = "SELECT [" & tn(0) & "] FROM [" & tabell & "] WHERE [" & tn(0) & "] = " & CStr(pn)
		
        Dim CMD As OleDbCommand = New OleDbCommand(sats, cn)
        Dim DR As OleDbDataReader = CMD.ExecuteReader
        Dim harNotis As Boolean = DR.Read()
        DR.Close()
        CMD.Dispose()
		
		If harNotis Then 'Har redan notis
			
			sats = "SELECT * FROM [" & tabell & "] WHERE [" & tn(0) & "] = " & CStr(pn)
			CMD = New OleDbCommand(sats, cn)
			DR = CMD.ExecuteReader
			If DR.Read() Then 
				' Only the first row's second column is kept, while the DELETE below removes every
				' row for pn.
				txtFinns = DR.GetValue(1).ToString
			End If 
			DR.Close()
			CMD.Dispose()
			' Deleting before inserting leaves one row per pn holding the combined text.
			sats = "DELETE * FROM [" & tabell & "] WHERE [" & tn(0) & "] = " & CStr(pn)
			CMD = New OleDbCommand(sats, cn)
			DR = CMD.ExecuteReader
			While DR.Read()
			End While
			DR.Close()
			CMD.Dispose()
		End If
		
		' Example: existing "A" plus txt "B" gives "A" & CRLF & "B". With no row, txt is used
		' alone.
		If txtFinns <> "" Then
            txtFinns = txtFinns & vbCrLf & txt
		Else
            txtFinns = txt
        End If

        ' Quotes are doubled after the merge, so the reused text is escaped again as part of the
        ' new literal.
        txtFinns = txtFinns.Replace("'", "''")

        sats = "INSERT INTO [" & tabell & "]([" & tn(0) & "],[" & tn(1) & "])"
        sats = sats & " VALUES('" & CStr(pn) & "','" & txtFinns & "')"

        CMD = New OleDbCommand(sats, cn)
        CMD.ExecuteNonQuery()

        CMD.Dispose()
	End Sub
	
	
	''' <summary>
	''' Builds one INSERT into tb(1). Column pf(i) is listed for each non-empty pUppg(i), i from 0
	''' to 17, but pn is always written first in the value list. The two lists line up only when
	''' pUppg(0) is non-empty, and pUppg must have at least 18 elements.
	''' </summary>
	Private Sub GedSattInPersonUppgifter(ByVal pn As Long, ByVal pUppg() As String, ByVal cn As OleDbConnection)
        On Error Resume Next
		
		Dim tn As String
		Dim i As Integer
		tn = ModCreateDbase.tb(1)
		Dim sats, tb(0) As String, tfn(0) As String
		Dim CMD As OleDbCommand
		Dim LängdPF(0) As String
		
        ' LängdPF receives the column widths as strings, indexed like pUppg, and they are
        ' converted with CInt below.
        modUnderhall.FältnamnTabellUnderH(modAktuellPerson.DBName, tn, tb, tfn, LängdPF, cn)
		
		sats = "INSERT INTO " & tn & "("
		For i = 0 To 17
			If pUppg(i) <> "" Then
                sats = sats & CStr(ModCreateDbase.pf(i)) & ","
			End If
		Next i
		' Drops the trailing comma left by the loop. With no non-empty entries the list becomes
		' "()".
		If Right(sats, 1) = "," Then
			sats = Left(sats, Len(sats) - 1)
		End If
		sats = sats & ") VALUES ("
		sats = sats & CStr(pn) & ","
		For i = 1 To 17 '0 är pn som redan skrivits
			If pUppg(i) <> "" Then
				' Length is measured before quotes are doubled. The full text is logged in LFText
				' before it is cut to the column width.
				If Len(pUppg(i)) > CInt(LängdPF(i)) Then
					LFText = LFText & vbCrLf & "Person " & CStr(pn) & " Lång text: " & pUppg(i)
					pUppg(i) = Left(pUppg(i), CInt(LängdPF(i)))
				End If
				pUppg(i) = pUppg(i).Replace("'", "''")
				sats = sats & "'" & pUppg(i) & "',"
			End If
		Next i
		If Right(sats, 1) = "," Then
			sats = Left(sats, Len(sats) - 1)
		End If
		sats = sats & ")"
		
		CMD = New OleDbCommand(sats, cn)
        CMD.ExecuteNonQuery()
		CMD.Dispose()
		
	End Sub
	
	
	
	''' <summary>
	''' Stores the marriage data in tri/vUppg for family fn. If fn already has a row in tb(2), the
	''' data is not inserted. Instead it is joined into note text and written to tb(5) through
	''' GedSättInText.
	''' </summary>
	Private Sub GedSättInNyVigsel(ByVal fn As Long, ByVal vUppg() As String, ByVal cn As OleDbConnection)
        On Error Resume Next
		
		Dim tn As String
		Dim i As Integer
		tn = ModCreateDbase.tb(2)
		Dim sats, Vf, FiltVuppg, NotisTxt As String, Tb(0) As String, tfn(0) As String
		Dim CMD As OleDbCommand
		Dim LängdVF(0) As String
		Dim ant As Integer
		Dim delVuppg As Integer
		
		
        ' The returned field count picks the range: 7 fields sets delVuppg to 2, so indices 1 to 6
        ' are used instead of 1 to 4.
        ant = modUnderhall.FältnamnTabellUnderH(modAktuellPerson.DBName, tn, Tb, tfn, LängdVF, cn)
		If ant = 7 Then
			delVuppg = 2
		End If
		
        ' sats doubles as a flag here. It is non-empty after this block only when fn already had a
        ' marriage row, because sats starts as Nothing, which VB compares equal to "".
        If modDatahant.FinnsITabell(tn, Tb(0), fn, cn) Then
			LFText = LFText & vbCrLf
			For i = 0 To 4 + delVuppg
				sats = sats & vUppg(i) & vbCrLf
				LFText = LFText & "Extra vigsel, familj: " & vUppg(i) & " "
			Next 
			NotisTxt = NotisTxt & vbCrLf & sats
		End If
		
		If sats = "" Then
			Vf = "INSERT INTO " & tn & "("
			' The key column is always listed and fn is always the first value, so the column and
			' value lists stay aligned.
			FiltVuppg = Tb(0) & ","
			For i = 1 To 4 + delVuppg
				If vUppg(i) <> "" Then
					FiltVuppg = FiltVuppg & Tb(i) & ","
					If Len(vUppg(i)) > CInt(LängdVF(i)) Then
						LFText = LFText & vbCrLf & "Vigsel " & CStr(fn) & " Lång text: " & vUppg(i)
						vUppg(i) = Left(vUppg(i), CInt(LängdVF(i)))
					End If
					' KollaFnuttar runs after the width check, so the measured length is that of
					' the unprocessed value.
					vUppg(i) = modDatahant.KollaFnuttar(vUppg(i))
					sats = sats & "'" & vUppg(i) & "',"
				End If
			Next i
			If Right(FiltVuppg, 1) = "," Then
				FiltVuppg = Left(FiltVuppg, Len(FiltVuppg) - 1)
			End If
			If Right(sats, 1) = "," Then
				sats = Left(sats, Len(sats) - 1)
			End If
			Vf = Vf & FiltVuppg & ") VALUES ("
			Vf = Vf & CStr(fn) & ","
			Vf = Vf & sats
			Vf = Vf & ")"
			
			CMD = New OleDbCommand(Vf, cn)
            CMD.ExecuteNonQuery()
			CMD.Dispose()
		End If
		
		' NotisTxt is filled only in the existing-marriage branch, and it begins with a line
		' break.
		If NotisTxt <> "" Then
            tn = ModCreateDbase.tb(5)
            GedSättInText(tn, fn, NotisTxt, cn)
        End If
		
	End Sub
	
	
    ''' <summary>
    ''' Maps "Name: value" lines XuppgIn(1..) onto the fields of tabell by name, then hands the
    ''' values to SättInDataIXTabell. Gx is the order number: it is 0 when the second field is not
    ''' an Ordning field.
    ''' </summary>
    Private Sub Import_Ged_Xtabell(ByVal tabell As String, ByVal pn As Long, ByVal XuppgIn() As String, ByVal cn As OleDbConnection)
        On Error Resume Next
		
        Dim tn(0) As String
		Dim i, j As Integer
		Dim antf As Integer
		
        antf = ModCreateDbase.FältnamnTabell(modAktuellPerson.DBName, tabell, tn, cn)
		
		Dim Xuppg(antf - 1) As String
		Dim GL, Gx As Integer
		Dim Id, Ud As String
		' Example: second field Ordning and XuppgIn(1) = "Ordning: 3" gives Gx = 3. Any other
		' first name gives Gx = 1.
		If InStr(1, tn(1), "Ordning", CompareMethod.Text) > 0 Then
			GL = InStr(1, XuppgIn(1), ":", CompareMethod.Text)
			Id = Left(XuppgIn(1), GL - 1)
			If InStr(1, Id, "Ordning", CompareMethod.Text) > 0 Then
				Gx = CInt(Trim(Mid(XuppgIn(1), GL + 1)))
				Xuppg(1) = CStr(Gx)
			Else
				Gx = 1
				Xuppg(1) = CStr(1)
			End If
		Else
			Gx = 0
		End If
		' Each input line goes to the first field whose name equals the text before its colon, and
		' lines with no matching field are dropped.
		For i = 1 To UBound(XuppgIn)
			For j = 1 To antf - 1
				GL = InStr(1, XuppgIn(i), ":", CompareMethod.Text)
				Id = Left(XuppgIn(i), GL - 1)
				Ud = Trim(Mid(XuppgIn(i), GL + 1))
				If tn(j) = Id Then
					Xuppg(j) = Ud
					Exit For
				End If
			Next 
		Next 
		
		modDatahant.SättInDataIXTabell(tabell, pn, Gx, Xuppg, cn)
		
	End Sub
	
    ''' <summary>
    ''' Turns one GEDCOM tag and its text into either an occupation row or a numbered note row in
    ''' tb(3). It returns True only when a note row was inserted. Tags are checked by substring, and
    ''' a tag matching several checks keeps the last label.
    ''' </summary>
    Private Function Import_Ged_Notis(ByVal pn As Long, ByVal tag As String, ByVal notis As String, ByRef antNot As Integer, ByVal cn As OleDbConnection) As Boolean
        On Error Resume Next

        Dim Tn As String = ""
        Dim Xt As String
        Import_Ged_Notis = False

        If InStr(1, tag, "OCCU", CompareMethod.Text) > 0 Then
            Tn = "Yrke"
        End If

        If InStr(1, tag, "EDUC", CompareMethod.Text) > 0 Then
            Tn = "Utbildning"
        End If

        If InStr(1, tag, "TITL", CompareMethod.Text) > 0 Then
            Tn = "Titel"
        End If

        If InStr(1, tag, "CONF", CompareMethod.Text) > 0 Then
            Tn = "Konfirmation"
        End If

        If InStr(1, tag, "DIV", CompareMethod.Text) > 0 Then
            Tn = "Skilsmässa"
        End If

        If InStr(1, tag, "ADR", CompareMethod.Text) > 0 Then
            Tn = "Adress"
        End If

        If InStr(1, tag, "IMMI", CompareMethod.Text) > 0 Then
            Tn = "Inflyttad"
        End If

        If InStr(1, tag, "EMIG", CompareMethod.Text) > 0 Then
            Tn = "Utflyttad"
        End If

        If InStr(1, tag, "SOUR", CompareMethod.Text) > 0 Then
            Tn = "Källa"
        End If

        If InStr(1, tag, "MEDI", CompareMethod.Text) > 0 Then
            Tn = "Temp"
        End If

        If InStr(1, tag, "EVEN", CompareMethod.Text) > 0 Then
            Tn = "Temp"
        End If

        If InStr(1, tag, "ITEM", CompareMethod.Text) > 0 Then
            Tn = "Temp"
        End If

        If InStr(1, tag, "MISC", CompareMethod.Text) > 0 Then
            Tn = "Temp"
        End If

        ' OCCU text goes to the extra table named by XTabell_Exist when that call returns a
        ' non-empty name. Otherwise it falls through to the note table.
        Dim yrke As String = XTabell_Exist(DBName, "Yrke")

        If Tn = "Yrke" And yrke <> "" Then
            ' Strips a leading "yrke:" in any case, so "Yrke: smed" becomes "smed".
            If LCase(Left(notis, 5)) = "yrke:" Then
                notis = Trim(Mid(notis, 6))
            End If
            Dim Tb0(0) As String, tf0(0) As String, LP0(0) As String
            Dim antPU As Integer = modUnderhall.FältnamnTabellUnderH(DBName, yrke, Tb0, tf0, LP0, cn)
            Dim Inute(antPU) As String
            ' If the second field is Ordning, the text goes to index 2 with order "1". Otherwise
            ' it goes to index 1.
            If Tb0(1) = "Ordning" Then
                Inute(1) = "1"
                Inute(2) = notis
            Else
                Inute(1) = notis
            End If

            modDatahant.SättInDataIXTabell(yrke, pn, 1, Inute, cn)
        Else
            If Tn <> "" Then
                ' Temp tags get an empty label. InStr with an empty search string returns 1, so no
                ' prefix is added.
                If Tn = "Temp" Then
                    Tn = ""
                End If
                ' Example: tag EDUC with text "Lund" becomes "Utbildning: Lund", while text
                ' already containing the label is kept as is.
                If InStr(1, notis, Tn, CompareMethod.Text) = 0 Then
                    notis = Tn & ": " & notis
                End If
                ' antNot is ByRef, so each inserted note takes the caller's next number, for
                ' example 0 becomes 1.
                antNot = antNot + 1
                Dim tbNot(0) As String
                Dim tfNot(0) As String
                Dim langdNot(0) As String

                modUnderhall.FältnamnTabellUnderH(DBName, ModCreateDbase.tb(3), tbNot, tfNot, langdNot, cn)

                ' The note is cut to the width of the third field of tb(3).
                If Len(notis) > CDbl(langdNot(2)) Then
                    notis = Left(notis, CInt(langdNot(2)))
                End If
                notis = KollaFnuttar(notis)
                Xt = "INSERT INTO [" & tb(3) & "]([" & tbNot(0) & "],[" & tbNot(1) & "],[" & tbNot(2) & "])"
                Xt = Xt & " VALUES(" & pn & "," & CStr(antNot) & ",'" & notis & "')"
                Dim cmd As OleDbCommand = New OleDbCommand(Xt, cn)
                cmd.ExecuteNonQuery()
                cmd.Dispose()
                Import_Ged_Notis = True
                ' ant_not is a separate module counter and is raised as well.
                ant_not = ant_not + 1
            End If

        End If

    End Function


    ''' <summary>
    ''' rad(0) is the FAM header with the family reference, and rad(1) to rad(antRad-1) are its
    ''' level-1 and level-2 lines. Each line is dispatched on its first six characters, and consumed
    ''' sub-lines are skipped by moving i.
    ''' </summary>
    Private Sub Import_Ged_FAM(ByVal antRad As Integer, ByVal rad() As String, ByVal cn As OleDbConnection)
        On Error Resume Next
        Dim i As Integer
        Dim nr As Integer
        Dim pn As Long
        Dim fn As Long
        Dim fNr As Long
        Dim ordning As Integer
        Dim txt, ID, ud, typ As String
        Dim notis As String
        Dim tri(6) As String
        Dim FörstaBarn As Boolean = True
        Dim ÄrFamiljMedPn As Boolean = False
        Dim VigselDataFinns As Boolean = False
        Dim pnSomAngivitAldrar As Long
        fn = GedPostNr(rad(0))

        ' With renumbering on, the file's family number maps through NyttFnr. Example: an unseen
        ' 12 gets the next free number, say 40, and NyttFnr(12) = 40 is kept for later records.
        If Omnumrera Then
            If NyttFnr(fn) = 0 Then
                fNr = NästaLedigaFamiljeNummer(cn, True)
                If UBound(NyttFnr) < fn Then
                    ReDim Preserve NyttFnr(fn)
                End If
                NyttFnr(fn) = fNr
                fn = fNr
            Else
                fn = NyttFnr(fn)
            End If
        End If

        ' In selective mode, ÄrFamiljMedPn becomes true when the record has any child line.
        If pn_Anger > 0 Then ' Inläsning endast för angivet barn
            For i = 1 To antRad - 1
                If InStr(1, rad(i), "1 CHIL", CompareMethod.Text) > 0 Then
                    ÄrFamiljMedPn = True
                    Exit For
                End If
            Next
        End If
        ' tri layout: 0 family number, 1 date, 2 place, 3 note text, 4 source, 5 MARB text, 6
        ' divorce date.
        tri(0) = CStr(fn)
        For i = 1 To antRad - 1
            ID = Left(rad(i), 6)
            Select Case ID
                Case "1 MARR"
                    ' Marriage data is skipped in selective mode for the family given by
                    ' fn_Anger_ForAldrar.
                    If pn_Anger <= 0 Or fn_Anger_ForAldrar <> fn Then
                        For nr = i + 1 To antRad - 1
                            If Left(rad(nr), 1) <> "2" Then
                                Exit For
                            End If
                            ID = Left(rad(nr), 5)
                            ud = RTrim(Mid(rad(nr), 7))
                            typ = Left(rad(nr), 6)
                            txt = RTrim(Mid(rad(nr), 8))
                            If typ = "2 DATE" Then
                                tri(1) = GedDatumImport(txt)
                            ElseIf typ = "2 PLAC" Then
                                tri(2) = Trim(txt)
                            ElseIf typ = "2 SOUR" Then
                                ' From Branero, "@S5@" becomes ">S5"; from other sources it
                                ' becomes ">@S5@".
                                If Källa = "Branero" Then
                                    If Left(txt, 1) = "@" And Right(txt, 1) = "@" Then
                                        txt = Left(txt, Len(txt) - 1)
                                        txt = ">" & Mid(txt, 2)
                                    End If
                                ElseIf Left(txt, 1) = "@" And Right(txt, 1) = "@" Then
                                    txt = ">" & txt
                                End If
                                tri(4) = txt
                            ElseIf typ = "2 MARB" Then
                                tri(5) = Trim(txt)
                            ElseIf ID = "2 DIV" Then
                                tri(6) = GedDatumImport(ud)
                            ElseIf typ = "2 NOTE" Or typ = "2 COMM" Then
                                tri(3) = txt
                            ElseIf tri(3) <> "" Then
                                tri(3) = tri(3) & " " & txt
                            Else
                                tri(3) = txt
                            End If
                            VigselDataFinns = True
                        Next nr
                        ' Moves i back one so the outer Next resumes at the first line not
                        ' consumed.
                        i = nr - 1
                        ' A "1 MARR" with no level-2 lines inserts nothing.
                        If VigselDataFinns Then
                            Call GedSättInNyVigsel(fn, tri, cn)
                        End If
                    End If
                Case "1 NOTE"
                    If pn_Anger <= 0 Or fn_Anger_ForAldrar <> fn Then
                        notis = Mid$(rad(i), 8)
                        'Nästa rad kommer in som ett fortsättning av CONT eller en forsättning till nästa med CONC
                        If i + 1 < antRad Then
                            ' Example: "1 NOTE Ab", "2 CONC c", "2 CONT d" gives "Abc" & CRLF &
                            ' "d".
                            If Left(rad(i + 1), 5) = "2 CON" Then
                                For nr = i + 1 To antRad - 1
                                    If Left(rad(nr), 5) <> "2 CON" Then
                                        Exit For
                                    End If
                                    ID = Left(rad(nr), 6)
                                    txt = Mid(rad(nr), 8)
                                    If ID = "2 CONC" Then
                                        notis = notis & txt
                                    ElseIf ID = "2 CONT" Then
                                        notis = notis & vbCrLf & txt
                                    End If
                                Next nr
                                i = nr - 1
                            End If
                        End If
                        Call GedSättInText(tb(5), fn, notis, cn)
                    End If
                Case "1 CHIL"
                    pn = GedPostNr(rad(i))
                    ' ordning counts every child line, including ones not inserted, so the order
                    ' reflects position in the record.
                    ordning = ordning + 1
                    ' There are three cases. The selected child gets a new family link. In
                    ' selective mode, children are handled only while FörstaBarn holds. A full
                    ' import inserts a child row.
                    If pn_Anger = pn Then
                        Call SättInNyFamiljIBarntabell(fn, ordning, pn, cn)
                    ElseIf pn_Anger > 0 And FörstaBarn Then
                        Call SättInSjälvaBarnetIBarntabell(fn, ordning, pn, cn)
                    ElseIf pn_Anger = 0 Then
                        If Omnumrera Then
                            pn = NyttPnr(pn)
                        End If
                        Dim Cmd As OleDb.OleDbCommand = New OleDb.OleDbCommand
                        Dim sats As String = "INSERT INTO [" & tb(7) & "]("
                        ' The child row holds the family number, the order number and the child's
                        ' person number in columns vf(0), Ordning and pf(0).
                        sats = sats & vf(0) & ",Ordning," & pf(0) & ")"
                        sats = sats & " VALUES (" & fn & "," & CStr(ordning) & "," & pn & ")"

                        Cmd = New OleDb.OleDbCommand(sats, cn)
                        Cmd.ExecuteNonQuery()
                        Cmd.Dispose()
                        'Behandla Extra Gedcom-data
                        For nr = i + 1 To antRad - 1
                            If Left(rad(nr), 1) <> "2" Then
                                Exit For
                            End If
                            Call GedSättInText(tb(4), pn, rad(nr), cn)
                            LFText = LFText & vbCrLf & "Person " & CStr(pn) & " Extra Data: " & rad(nr)
                        Next nr
                        i = nr - 1

                    End If
                Case "1 HUSB", "1 WIFE"
                    pn = GedPostNr(rad(i))
                    If pn_Anger > 0 Then
                        pnSomAngivitAldrar = GedPostNr(rad(i))
                        ' FörstaBarn is cleared once a listed parent differs from pn_Anger, which
                        ' stops later child lines from taking the second branch above.
                        If pnSomAngivitAldrar <> pn_Anger Then
                            FörstaBarn = False
                        End If
                        If fn_Anger_ForAldrar <> fn Then
                            If Not ÄrFamiljMedPn Then
                                If pnSomAngivitAldrar <> pn_Anger Then
                                    Dim ordn As Integer = 1
                                    Call SättInNyPersonIFamtabell(pnSomAngivitAldrar, ordn, fn, cn)
                                End If
                            End If
                        End If
                    Else
                        ' Full import: the parent number is renumbered when renumbering is on, and
                        ' only the parent's extra level-2 lines are kept as person text.
                        If Omnumrera Then
                            pn = NyttPnr(pn)
                        End If
                        For nr = i + 1 To antRad - 1
                            If Left(rad(nr), 1) <> "2" Then
                                Exit For
                            End If
                            Call GedSättInText(tb(4), pn, rad(nr), cn)
                            LFText = LFText & vbCrLf & "Person " & CStr(pn) & " Extra Data: " & rad(nr)
                        Next nr
                        i = nr - 1
                    End If

                ' Unrecognised level-1 lines and unconsumed level-2 lines are kept as family text
                ' in tb(5) and logged.
                Case Else
                    GedSättInText(tb(5), fn, rad(i), cn)
                    LFText = LFText & vbCrLf & "Familj " & CStr(fn) & " Extra Data: " & rad(i)
            End Select
        Next i
        ' Updates whichever import form is open. DoEvents lets the interface repaint during a long
        ' import.
        ant_fam += 1
        If IsFormOpen(Import) Then
            Import.lblAktion.Text = "Familj " & CStr(ant_fam) & "  (Familjenr: " & fn & ")"
        ElseIf IsFormOpen(FrAnnan) Then
            FrAnnan.lblAktion.Text = "Familj " & CStr(ant_fam) & "  (Familjenr: " & fn & ")"
        End If
        Application.DoEvents()

    End Sub


	Private Function GedPostNr(ByVal txt As String) As Long
		On Error Resume Next
		Dim p As Integer
		
		p = InStr(1, txt, "@", CompareMethod.Text)
		txt = Mid(txt, p + 1)
		p = InStr(1, txt, "@", CompareMethod.Text)
		txt = Left(txt, p - 1)

        If Not IsNumeric(Left(txt, 1)) Then
            txt = Mid(txt, 2)
        End If

        GedPostNr = CLng(txt)

	End Function

End Module
