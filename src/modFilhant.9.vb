' Opens the Inmatning form for someone shown in one of two person windows. It either loads an
' existing record into the Text_Inmat fields or prepares a blank entry for a new person in a given
' slot. Inmatning_Visa picks the label set for the active window and checks that the box a slot
' depends on is filled. An empty box goes to Inmatning_Visa_Ny; a filled one is loaded through
' Ladda_Inmatning and Inmatning_Data. Inmatning_Visa_Ny takes the next free person number and lets
' the Make and Barn helpers set the shared sättIn* globals for where the new person goes. It then
' pre-fills number, sex and a suggested name.
Imports System.Data.OleDb

Partial Module modFilhant

	Public Sub Inmatning_Visa(pLabel As Label, musKnapp As MouseButtons)
		' Any failing statement is skipped and execution continues, so a non-numeric Tag or
		' database error leaves the affected variables at zero instead of stopping the routine.
		On Error Resume Next
		If DBName = "" Then Exit Sub
		pLabel.Parent.Focus()
		Dim till As Long, famNr As Long, kandNr As Integer
		Dim fNamn As String = ""
		Dim meddTxt As String = ""
		Dim länkText As String = ""
		Dim titel As String = ""
		Dim webbAdress As String = ""
		Dim pRut(6) As Label
		Dim i As Integer

		' pRut holds the seven labels of whichever window AktPers is; for any other window nothing
		' happens.
		If AktPers Is AktuellPerson Then
			For i = 0 To 6
				pRut(i) = pRuta(i)
			Next
		ElseIf AktPers Is AktuellPersonK Then
			For i = 0 To 6
				pRut(i) = pRutaK(i)
			Next
		Else
			Exit Sub
		End If
		' A slot is usable only when the slot it depends on holds a number: 1 and 2 need 0, 3 and
		' 4 need 1, 5 and 6 need 2. For example, clicking slot 4 while slot 1 is empty exits.
		If pLabel Is pRut(1) Or pLabel Is pRut(2) Then
			If pRut(0).Tag Is Nothing Or pRut(0).Tag Is "" Then Exit Sub
		ElseIf pLabel Is pRut(3) Or pLabel Is pRut(4) Then
			If pRut(1).Tag Is Nothing Or pRut(1).Tag Is "" Then Exit Sub
		ElseIf pLabel Is pRut(5) Or pLabel Is pRut(6) Then
			If pRut(2).Tag Is Nothing Or pRut(2).Tag Is "" Then Exit Sub
		End If

		' An empty box has no person yet, so its index 0–6 is passed as personTyp to start a new
		' entry for that slot.
		If pLabel.Tag Is Nothing Or pLabel.Tag Is "" Then
			If pLabel Is pRut(0) Then
				Inmatning_Visa_Ny(0, musKnapp)
			ElseIf pLabel Is pRut(1) Then
				Inmatning_Visa_Ny(1, musKnapp)
			ElseIf pLabel Is pRut(2) Then
				Inmatning_Visa_Ny(2, musKnapp)
			ElseIf pLabel Is pRut(3) Then
				Inmatning_Visa_Ny(3, musKnapp)
			ElseIf pLabel Is pRut(4) Then
				Inmatning_Visa_Ny(4, musKnapp)
			ElseIf pLabel Is pRut(5) Then
				Inmatning_Visa_Ny(5, musKnapp)
			ElseIf pLabel Is pRut(6) Then
				Inmatning_Visa_Ny(6, musKnapp)
			End If
			Exit Sub
		End If

		till = CLng(pLabel.Tag)
		Dim aConn As New OleDbConnection(ConnString(""))
		aConn.Open()
		If InStr(1, pLabel.Name.ToString, "Person", CompareMethod.Text) > 0 Then
			' The first seven characters of the label name choose the caption and the family
			' number. Slot 0 gets none, slots 1 and 2 read vRuta(0).Tag, and slots 3–6 look it up
			' from the number in pRut(1) or pRut(2).
			Select Case Left(pLabel.Name.ToString, 7)
				Case "Person0"
					fNamn = "Aktuell person"
				Case "Person1"
					fNamn = "Fader"
					famNr = CLng(vRuta(0).Tag)
				Case "Person2"
					fNamn = "Moder"
					famNr = CLng(vRuta(0).Tag)
				Case "Person3"
					fNamn = "Farfar"
					famNr = FamNrFöräldrar(CLng(pRut(1).Tag), aConn, 0)
				Case "Person4"
					fNamn = "Farmor"
					famNr = FamNrFöräldrar(CLng(pRut(1).Tag), aConn, 0)
				Case "Person5"
					fNamn = "Morfar"
					famNr = FamNrFöräldrar(CLng(pRut(2).Tag), aConn, 0)
				Case "Person6"
					fNamn = "Mormor"
					famNr = FamNrFöräldrar(CLng(pRut(2).Tag), aConn, 0)
			End Select
		ElseIf InStr(1, pLabel.Name.ToString, "Make", CompareMethod.Text) > 0 Then
			fNamn = pLabel.Name
			' Characters from position 5 on are the vRuta index; a label named "Make3" gives
			' kandNr 3 and the family number from vRuta(3).Tag.
			kandNr = CInt(Mid(fNamn, 5))
			famNr = CLng(vRuta(kandNr).Tag)
		ElseIf InStr(1, pLabel.Name.ToString, "Barn", CompareMethod.Text) > 0 Then
			fNamn = pLabel.Name
			famNr = FamNrFöräldrar(till, aConn, 0)
		End If
		aConn.Close()
		' The Tag may be negative; its absolute value is the person number, and zero ends the
		' routine after the connection is closed.
		till = Math.Abs(till)
		If till = 0 Then Exit Sub
		Dim ändrade As Boolean = False
		' Ladda_Inmatning reports through ändrade; when it returns true, loading the data and
		' setting the caption are skipped.
		Ladda_Inmatning(till, musKnapp, ändrade)
		If ändrade Then Exit Sub
		Inmatning_Data(till)
		titel = Inmatning.Name & ": " & fNamn
		If VBLäge And famNr > 0 Then titel = titel & " i familj nr " & famNr
		CType(Inmatning, Form).Text = titel
		Inmatning.Focus()
		Text_Inmat(3).Focus()
		' After loading, fields 2–17 are checked and matches are colored gFarg(2). Fields 7 and 13
		' are tested as web addresses, and 8 and 14 against tb(17) with the preceding field as
		' second key. Fields 9, 10 and 15–17 are tested as link text; the others stay uncolored.
		For i = 2 To 17
			meddTxt = Text_Inmat(i).Text
			If meddTxt <> "" Then
				If i = 7 Or i = 13 Then
					'webb-adresser.
					If ForsWebbAdress(meddTxt, webbAdress) <> "" Then
						Text_Inmat(i).BackColor = gFarg(2)
					End If
				ElseIf i = 8 Or i = 14 Then
					'Länder.
					If Referens_Data_ID1_ID2(tb(17), meddTxt, Text_Inmat(i - 1).Text, 0) = meddTxt Then
						Text_Inmat(i).BackColor = gFarg(2)
					End If
				ElseIf i = 9 Or i = 10 Or i > 14 Then
					'Länkfält
					If HyperJump_LinkText(meddTxt, länkText) Then
						Text_Inmat(i).BackColor = gFarg(2)
					End If
				End If
			End If
		Next
	End Sub
	Public Sub Inmatning_Visa_Ny(personTyp As Integer, musKnapp As MouseButtons)
		On Error Resume Next
		If DBName = "" Then Exit Sub
		' The placement below and OKInmatning read the caller from anropare, which the menus leave
		' unset; the person number is taken from AktPers, so both follow the active person window.
		anropare = AktPers
		Dim apPn As Long, kandPn As Long, famNr As Long, nyTillagd As Long
		Dim kandNr As Integer, meddtxt As String, körAlls As Boolean
		Dim tilläggTxt As String = ""
		Dim kön As String
		Dim titel As String = ""

		kön = "M"
		körAlls = True

		' apPn is the number in box 0 of the active window, or 0 when empty; only personTyp 0 may
		' continue without one.
		If AktPers Is AktuellPersonK Then
			If pRutaK(0).Tag Is Nothing Or pRutaK(0).Tag Is "" Then
			Else
				apPn = CLng(pRutaK(0).Tag)
			End If
		ElseIf pRuta(0).Tag Is Nothing Or pRuta(0).Tag Is "" Then
		Else
			apPn = CLng(pRuta(0).Tag)
		End If
		kandPn = apPn
		If apPn = 0 And personTyp <> 0 Then Exit Sub

		' A new main person clears the window first: child and family boxes are hidden, the family
		' count is reset and the form is cleared and resized.
		If personTyp = 0 Then
			If AktPers Is AktuellPerson Then
				For kandNr = 1 To antalBarnRutor
					bRuta(kandNr).Visible = False
				Next
				For kandNr = 1 To antalFamiljer
					vRuta(kandNr).Visible = False
					mRuta(kandNr).Visible = False
				Next
				antalFamiljer = 0
				Form_Rensa(AktuellPerson, MouseButtons.Right)
				AktuellPersonResize(AktuellPerson)
			ElseIf AktPers Is AktuellPersonK Then
				For kandNr = 1 To antalBarnRutorK
					bRutaK(kandNr).Visible = False
				Next
				For kandNr = 1 To antalFamiljerK
					vRutaK(kandNr).Visible = False
					mRutaK(kandNr).Visible = False
				Next
				antalFamiljerK = 0
				Form_Rensa(AktuellPersonK, MouseButtons.Right)
				AktuellPersonResizeK(AktuellPersonK)
			End If
			Menyer_Vigsel_LaddaAv()
		End If

		Dim aConn As New OleDbConnection(ConnString(""))
		aConn.Open()
		' personTyp sets the caption and default sex. It is "M" except "Q" for 2, 4, 6 and 15; for
		' 13 it is "Q" only when apPn's sex is "M".
		Select Case personTyp
			'Obs. Här används ingen Connstring("Inmatning") eftersom det inte
			' ska  finnas någon koppling till tabellen Senaste (Inmatning).
			Case 0
				titel = "Ny person"
			Case 1
				titel = "Ny fader"
			Case 2
				titel = "Ny moder"
				kön = "Q"
			Case 3
				titel = "Ny farfar"
			Case 4
				titel = "Ny farmor"
				kön = "Q"
			Case 5
				titel = "Ny morfar"
			Case 6
				titel = "Ny mormor"
				kön = "Q"
			Case 13
				titel = "Ny make/maka"
				If PersUppg(apPn, 1, aConn) = "M" Then
					kön = "Q"
				End If
			Case 14
				titel = "Ny son"
			Case 15
				titel = "Ny dotter"
				kön = "Q"
		End Select
		nyTillagd = NästaLedigaPersonNummer(aConn, False)
		meddtxt = "Inmatning: " & titel
		If personTyp = 13 Then
			famNr = Inmatning_Visa_Ny_Make(apPn, nyTillagd, tilläggTxt, aConn)
			' A zero from the spouse helper means no insertion point was found, so the message is
			' shown instead of the form.
			If famNr = 0 Then
				körAlls = False
			ElseIf VBLäge Then
				meddtxt = meddtxt & " i familj nr " & famNr
			End If
		ElseIf personTyp = 14 Or personTyp = 15 Then
			famNr = Inmatning_Visa_Ny_Barn(apPn, nyTillagd, tilläggTxt, aConn)
			If VBLäge Then
				meddtxt = meddtxt & " i familj nr " & famNr & " - " & tilläggTxt
			End If
		End If
		If körAlls = False Then
			MsgBox("En make kan inte sättas in mitt i en familj, endast mellan familjer.", MsgBoxStyle.Information)
		Else
			' Zeroing apPn makes Inmatning_Visa_Ny_Uppgifter stop after number and sex, so a new
			' main person gets no name suggestion.
			If personTyp = 0 Then
				apPn = 0
			End If
			Ladda_Inmatning(nyTillagd, musKnapp, False)
			Inmatning_Visa_Ny_Uppgifter(titel, apPn, nyTillagd, kön, aConn)
			CType(Inmatning, Form).Text = meddtxt
			Inmatning.Focus()
			Text_Inmat(3).Focus()
			If personTyp = 0 Then
				SkaKnapparnaVisaGult(AktuellPerson, 0, aConn)
				' kandPn was saved before apPn was zeroed, so this Tag keeps the number of the
				' person previously in box 0.
				Text_Inmat(0).Tag = kandPn
			End If
		End If
		aConn.Close()
	End Sub

	''' <summary>
	''' Returns the family a new spouse joins and stores it in sättInIFamNr, with the position in
	''' sättInApSomNr and whether a new family is made in sättInNyFamilj.
	''' </summary>
	Private Function Inmatning_Visa_Ny_Make(pnAP As Long, pn As Long, ByRef meddTxt As String, cn As OleDbConnection) As Long
		On Error Resume Next
		Dim effektivPN As Long, maxFam As Integer
		Dim pilensLäge As Integer, famAntalVisas As Boolean
		If anropare Is AktuellPerson Then
			famAntalVisas = True
			pilensLäge = PictureBoxPil.Top
			maxFam = antalFamiljer
		Else
			maxFam = antalFamiljerK
		End If
		' In the second window, or when PictureBoxPil.Top is 3, a new family is placed after the
		' last one. Otherwise SaknadMakeFamilj reuses that family at position 0, MakeFöreFam gets
		' a new family at that position, and neither yields 0.
		If famAntalVisas = False Or (famAntalVisas = True And pilensLäge = 3) Then
			effektivPN = NästaLedigaFamiljeNummer(cn, False)
			sättInApSomNr = maxFam + 1
			sättInNyFamilj = True
		ElseIf famAntalVisas = True Then
			If SaknadMakeFamilj > 0 Then
				effektivPN = SaknadMakeFamilj
				sättInApSomNr = 0
				sättInNyFamilj = False
			ElseIf MakeFöreFam > 0 Then
				effektivPN = NästaLedigaFamiljeNummer(cn, False)
				sättInApSomNr = MakeFöreFam
				sättInNyFamilj = True
			Else
				effektivPN = 0
			End If
		End If
		sättInIFamNr = effektivPN
		meddTxt = ""
		Inmatning_Visa_Ny_Make = effektivPN
	End Function
	''' <summary>
	''' Chooses the family and position for a new child and sets the same sättIn* globals;
	''' maxKand(k) holds the child count of family k+1.
	''' </summary>
	Private Function Inmatning_Visa_Ny_Barn(pnAP As Long, pn As Long, ByRef meddTxt As String, cn As OleDbConnection) As Long
		On Error Resume Next
		Dim effektivPN As Long, maxFam As Integer, kört As Integer
		Dim pilensLäge As Integer, famAntalVisas As Boolean
		Dim maxKand(0) As Integer
		If anropare Is AktuellPerson Then
			famAntalVisas = True
			pilensLäge = PictureBoxPil.Top
			maxFam = antalFamiljer
			ReDim maxKand(maxFam)
			For kört = 0 To maxFam - 1
				maxKand(kört) = antalBarn(kört)
			Next
		Else
			maxFam = antalFamiljerK
			ReDim maxKand(maxFam)
			For kört = 0 To maxFam - 1
				maxKand(kört) = antalBarnK(kört)
			Next
		End If
		' With no families shown, a new family number is taken and the child becomes number 1.
		If maxFam = 0 Then
			effektivPN = NästaLedigaFamiljeNummer(cn, False)
			sättInBarnSomNr = 1
			sättInNyFamilj = True
		ElseIf famAntalVisas = False Or (famAntalVisas = True And pilensLäge = 3) Then
			'Sökt familj i grupp 1.
			effektivPN = CLng(vRuta(maxFam).Tag)
			If famAntalVisas = False Then effektivPN = CLng(vRutaK(maxFam).Tag)
			sättInBarnSomNr = maxKand(maxFam - 1) + 1
			sättInNyFamilj = False
		ElseIf famAntalVisas = True Then
			'Efter bakåtnavigeringar i familjerna.
			'Grupp 1.
			If BarnIFam > 0 Then
				'Visad famili i grupp1.
				effektivPN = CLng(vRuta(BarnIFam).Tag)
				sättInBarnSomNr = BarnFöre
				sättInNyFamilj = False
			ElseIf BarnIFöregFam > 0 Then
				effektivPN = CLng(vRuta(BarnIFöregFam).Tag)
				sättInBarnSomNr = maxKand(BarnIFöregFam - 1) + 1
				sättInNyFamilj = False
			Else
				effektivPN = NästaLedigaFamiljeNummer(cn, False)
				sättInBarnSomNr = 1
				sättInNyFamilj = True
			End If
		End If
		sättInIFamNr = effektivPN

		' Returned text such as " som barn nr 2" is added to the caption in VBLäge.
		meddTxt = " som barn nr " & sättInBarnSomNr
		Inmatning_Visa_Ny_Barn = effektivPN
	End Function
	Private Sub Inmatning_Visa_Ny_Uppgifter(pTyp As String, pnAP As Long, pn As Long, kon As String, cn As OleDbConnection)
		On Error Resume Next
		Dim efNamn As String = ""
		Dim fNamn As String = ""
		Dim kandPn As Long = 0
		Dim fY As Integer = 0
		Dim kons As String = ""
		Dim i As Integer = 0

		Text_Inmat(0).ForeColor = forslagsFarg
		Text_Inmat(1).ForeColor = forslagsFarg

		Text_Inmat(0).Text = pn
		Text_Inmat(1).Text = kon
		If Text_Inmat(1).Text = "M" Then RadioKnapp.Item(0).Checked = True
		If Text_Inmat(1).Text = "Q" Then RadioKnapp.Item(1).Checked = True
		If pnAP = 0 Then Exit Sub

		' Name suggestions are made only when the "inmathjalp" setting is "True"; field 0 and sex
		' are filled regardless.
		If Hamta_Inst("Program", "inmathjalp", "") = "True" Then
			' For a new father the base person is the current one, for farfar pRuta(1) and for
			' morfar pRuta(2). The year is the first four characters of PersUppg value 5, and
			' stays 0 (treated as ≤ 1870) when empty.
			If pTyp = "Ny fader" Or pTyp = "Ny farfar" Or pTyp = "Ny morfar" Then
				'Prova med den/de änlades namn.
				If pTyp = "Ny fader" Then kandPn = pnAP
				If pTyp = "Ny farfar" Then kandPn = CLng(pRuta(1).Tag)
				If pTyp = "Ny morfar" Then kandPn = CLng(pRuta(2).Tag)
				fNamn = PersUppg(kandPn, 4, cn)
				efNamn = ""
				If PersUppg(kandPn, 5, cn) <> "" Then
					fY = CInt(Left(PersUppg(kandPn, 5, cn), 4))
				End If
				' Up to 1870 a name ending in "sson" or "sdotter" loses that ending, e.g.
				' "Petersson" gives "Peter". The result goes through InmatningSnamn into field 3;
				' other names are copied to field 4.
				If fY <= 1870 Then
					If fNamn <> "" Then
						If Right(fNamn, 4) = "sson" Then
							efNamn = Left(fNamn, Len(fNamn) - 4)
						ElseIf Right(fNamn, 7) = "sdotter" Then
							efNamn = Left(fNamn, Len(fNamn) - 7)
						End If
						If efNamn <> "" Then
							efNamn = InmatningSnamn(efNamn)
							Text_Inmat(3).ForeColor = forslagsFarg
							Text_Inmat(3).Text = efNamn
						Else
							Text_Inmat(4).ForeColor = forslagsFarg
							Text_Inmat(4).Text = fNamn
						End If
					End If
				ElseIf fY > 1870 Then
					Text_Inmat(4).ForeColor = forslagsFarg
					Text_Inmat(4).Text = fNamn
				End If
			ElseIf pTyp = "Ny son" Or pTyp = "Ny dotter" Then
				'Prova med den änlades namn.
				kandPn = pnAP
				kons = PersUppg(kandPn, 1, cn)
				' For a male parent his own values 3, 4 and 5 are used.
				If kons = "M" Then
					efNamn = PersUppg(kandPn, 3, cn)
					fNamn = PersUppg(kandPn, 4, cn)
					If PersUppg(kandPn, 5, cn) <> "" Then
						fY = CInt(Left(PersUppg(kandPn, 5, cn), 4))
					End If
				ElseIf kons = "Q" Then
					' For a female parent, the family list from FamiljeNr selects a spouse through
					' MakeNr. The index is kgb, replaced by BarnIFam when positive, then by
					' MakeFöreFam - 1 when MakeFöreFam > 1; MakeFöreFam = 1 takes nothing.
					Dim ctrPn(0) As Long
					Dim kgb As Integer = FamiljeNr(kandPn, ctrPn, cn)
					'Test för att lista alla barn till föräldrarnas tidigare förhållanden.
					If kgb <> 0 Then
						If MakeFöreFam = 1 Then
							'Sönerna skall börja med fors. nr.
						Else
							Dim famIndex As Integer
							famIndex = kgb
							If BarnIFam > 0 Then famIndex = BarnIFam
							If MakeFöreFam > 1 Then famIndex = MakeFöreFam - 1
							kandPn = MakeNr(ctrPn(famIndex - 1), kandPn, cn)
							efNamn = PersUppg(kandPn, 3, cn)
							fNamn = PersUppg(kandPn, 4, cn)
							If PersUppg(kandPn, 5, cn) <> "" Then
								fY = CInt(Left(PersUppg(kandPn, 5, cn), 4))
							End If
						End If
					Else
						efNamn = ""
						fNamn = ""
					End If
				End If
			End If
			' Runs for every type. Up to 1850, a name ending in "sson"/"sdotter" makes field 4 the
			' first word of efNamn, minus a trailing "*" and then a trailing "s", plus "sson" or
			' "sdotter". For example, "Anders Johan" gives "Andersson" for a son.
			If Right(fNamn, 4) = "sson" Or Right(fNamn, 7) = "sdotter" Then
				If fY <= 1850 Then
					Text_Inmat(4).ForeColor = forslagsFarg
					i = InStr(1, efNamn, " ", CompareMethod.Text)
					If i > 0 Then
						efNamn = Left(efNamn, i - 1)
					End If
					If Right(efNamn, 1) = "*" Then
						efNamn = Left(efNamn, Len(efNamn) - 1)
					End If
					If Right(efNamn, 1) = "s" Then
						efNamn = Left(efNamn, Len(efNamn) - 1)
					End If
					If pTyp = "Ny son" Then Text_Inmat(4).Text = efNamn & "sson"
					If pTyp = "Ny dotter" Then Text_Inmat(4).Text = efNamn & "sdotter"
				ElseIf fY > 1850 Then
					Text_Inmat(4).ForeColor = forslagsFarg
					Text_Inmat(4).Text = fNamn
				End If
			ElseIf fNamn <> "" Then
				Text_Inmat(4).ForeColor = forslagsFarg
				Text_Inmat(4).Text = fNamn
			End If
		End If
	End Sub

	''' <summary>
	''' Reads the row whose pf(0) equals pn and copies its first 18 columns, trimmed, into
	''' pVektor(0–17), so the array needs at least 18 elements; with no row pVektor is left
	''' unchanged.
	''' </summary>
	Public Sub Person_Data(pn As Long, pVektor() As String)
		On Error Resume Next
		Dim aConn As New OleDbConnection(ConnString(""))
		aConn.Open()
		Dim icm As Integer
		Dim metvar As String
		Dim uttryck As String = "SELECT * FROM " & tb(1) & " WHERE " & pf(0) & " = " & pn
		Dim cmd As New OleDbCommand(uttryck, aConn)
		Dim rs As OleDbDataReader = cmd.ExecuteReader()
		If rs.Read = True Then
			For icm = 0 To 17
				metvar = If(rs.GetValue(icm).ToString, "")
				pVektor(icm) = Trim$(metvar)
			Next
		End If
		rs.Close()
		cmd.Dispose()
		aConn.Close()
	End Sub
	''' <summary>
	''' Fills Text_Inmat(0–17) from the same query, with sparaInmatning true only while the fields
	''' are written. Field 0 is enabled during loading and disabled afterwards, even when no row is
	''' found.
	''' </summary>
	Public Sub Inmatning_Data(pn As Long)
		On Error Resume Next
		Dim aConn As New OleDbConnection(ConnString(""))
		aConn.Open()
		Dim uttryck As String = "SELECT * FROM " & tb(1) & " WHERE " & pf(0) & " = " & pn
		Dim cmd As New OleDbCommand(uttryck, aConn)
		Text_Inmat(0).Enabled = True
		Dim rs As OleDbDataReader = cmd.ExecuteReader()
		If rs.Read = True Then
			sparaInmatning = True
			Dim icm As Integer = 0
			For icm = 0 To 17
				Dim metvar As String = If(rs.GetValue(icm).ToString, "")
				Text_Inmat(icm).Text = Trim$(metvar)
			Next
			sparaInmatning = False
		End If
		rs.Close()
		cmd.Dispose()
		aConn.Close()
		Text_Inmat(0).Enabled = False
	End Sub
End Module
