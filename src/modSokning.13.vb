' Handles the shared mouse, keyboard and selection events of the search, reference and sort forms.
' Each public routine receives the calling form and the control, tests which form it is with Is,
' and then works on that form's own controls and module-level state. A double-click in a result
' list turns the chosen row into a person number, taken from a per-form array, from a family's two
' members or from the row text, and then shows that person, optionally opening a note, text, memo
' or marriage window; reference rows open their text windows instead. Clicks on sort and output
' boxes hand out rising order numbers from per-form counters, and the sex text box and its two
' radio buttons are kept in step with each other. Every routine runs under On Error Resume Next,
' so a statement that throws is skipped and the routine carries on.
Imports System.Data.OleDb

Partial Module modSokning

    ''' <summary>
    ''' Resolves the double-clicked row to a person number pnr, and sometimes to a family number fn,
    ''' by branching on the form. The reference and MultiSok branches finish their own work and exit
    ''' early; every other branch falls through to the shared display block at the end, which acts
    ''' only when pnr ended up positive.
    ''' </summary>
    Public Sub ListView_DoubleClick(ByVal f As Form, ByVal lView As ListView, ByVal MusKnapp As MouseButtons)

        On Error Resume Next

        Dim jj, nn, itemindex As Integer
        Dim txt, cTyp, refNamn As String
        Dim pnr, pn, fn, mn As Long
        ' At most one of these flags is set, and only on the SokText path; they choose what is
        ' opened after the person is shown.
        Dim vigFam, notFam, textFam, memFam As Boolean

        jj = 0
        itemindex = 0
        txt = ""
        cTyp = ""
        refNamn = ""
        nn = 0
        notFam = False
        textFam = False
        memFam = False
        vigFam = False

        If f Is SokText Or f Is Referens Or f Is RefText Or f Is RefWeb Or f Is RefGard Then
            If f Is SokText Then
                txt = lView.SelectedItems.Item(0).SubItems(0).Text
                ' cTyp keeps the colon. For example, "Notis: 123" gives jj = 6 and cTyp =
                ' "Notis:", and the trimmed rest, "123", becomes pnr.
                jj = InStr(1, txt, ":", CompareMethod.Text)
                cTyp = Left(txt, jj)
                If cTyp = "Notis:" Or cTyp = "Text:" Or cTyp = "Memo:" Then
                    pnr = CInt(Trim(Mid(txt, jj + 1)))
                    If cTyp = "Notis:" Then notFam = True
                    If cTyp = "Text:" Then textFam = True
                    If cTyp = "Memo:" Then
                        memFam = True
                    End If
                ElseIf cTyp = "Vigtext:" Then
                    fn = CInt(Trim(Mid(txt, jj + 1)))
                    ' pn is preferred over mn, and the first of them that is positive becomes pnr.
                    ' If neither is positive, pnr stays 0 and the display block does nothing.
                    Call Föräldrar(fn, pn, mn, Nothing)
                    If pn > 0 Then
                        pnr = pn
                    ElseIf mn > 0 Then
                        pnr = mn
                    End If
                    vigFam = True
                ElseIf cTyp = "Referens:" Then
                    ' Starting at Len(cTyp) + 2 skips the prefix, its colon and the following
                    ' space, so "Referens: ABC" yields "ABC".
                    refNamn = Mid(lView.SelectedItems(0).SubItems.Item(0).Text, Len(cTyp) + 2)
                    Call Ladda_ReferensText(refNamn, MusKnapp)
                    Exit Sub
                ElseIf cTyp = "Reftext:" Then
                    refNamn = Mid(lView.SelectedItems(0).SubItems.Item(0).Text, Len(cTyp) + 2)
                    Call Ladda_RefTextText(refNamn, MusKnapp)
                    Exit Sub
                ElseIf cTyp = "Gårdstext:" Then
                    refNamn = Mid(lView.SelectedItems(0).SubItems.Item(0).Text, Len(cTyp) + 2)
                    jj = InStr(1, refNamn, ",", CompareMethod.Text)
                    ' The name is split at its first comma into two trimmed parts, so "Gårdstext:
                    ' A, B" passes "A" and "B".
                    Call Ladda_RefGardText(Trim(Left(refNamn, jj - 1)), Trim(Mid(refNamn, jj + 1)), MusKnapp)
                    Exit Sub
                End If


            ElseIf f Is Referens Then
                ' On these forms the first column holds the bare name, with no type prefix to
                ' strip.
                Call Ladda_ReferensText(lView.SelectedItems.Item(0).SubItems(0).Text, MusKnapp)
                Exit Sub
            ElseIf f Is RefText Then
                Call Ladda_RefTextText(lView.SelectedItems.Item(0).SubItems(0).Text, MusKnapp)
                Exit Sub

            ElseIf f Is RefWeb Then
                ' Column 1 holds the web address. The window is loaded first, and then
                ' WebWindowBrowser is navigated to that address.
                Dim rWeb As String = lView.SelectedItems.Item(0).SubItems(1).Text
                Call Ladda_RefWebWindow(rWeb, MusKnapp)
                Call Navigare(WebWindowBrowser, rWeb, False)
                Exit Sub

            ElseIf f Is RefGard Then
                Call Ladda_RefGardText(lView.SelectedItems.Item(0).SubItems(0).Text,
                                       lView.SelectedItems.Item(0).SubItems(1).Text, MusKnapp)
                Exit Sub
            End If

        ElseIf f Is MultiSok Then
            ' The row position indexes SokMultiListPnr, which must be filled in the same order as
            ' the list rows.
            itemindex = lView.SelectedItems.Item(0).Index
            pnr = SokMultiListPnr(itemindex)
            txt = lView.SelectedItems.Item(0).SubItems(0).Text
            jj = InStr(1, txt, ":", CompareMethod.Text)
            ' The row text starts with a file number before the colon, for example "3: ...", and
            ' that number picks the checkbox whose Tag holds that file's path.
            Dim fileNr As Integer = CInt(Left(txt, jj - 1))
            Dim fNamn As String = MultiFileChBox(fileNr).Tag.ToString  'fil

            ' Dir returns an empty string when the file is absent, so a row from a missing file
            ' does nothing.
            If Dir(fNamn) <> "" Then  '200131
                If MultiEgetFonsterChBox.Checked Then
                    Dim appName, progSokvag As String
                    appName = My.Application.Info.DirectoryPath
                    progSokvag = appName + "\" + ProgNamn + ".exe"
                    ' Starts another copy of the program with the file path in quotes, so paths
                    ' containing spaces stay one argument, followed by the person number.
                    Call HyperJump(progSokvag + " " + Chr(34) + fNamn + Chr(34) + " " + CStr(pnr))
                    Exit Sub
                End If

                ' StangningPågår is raised only while StangDatabas runs and is cleared straight
                ' after it.
                StangningPågår = True
                Call StangDatabas()
                StangningPågår = False

                ' DBName must be switched before AktuellPerson_Ladda so that the person is loaded
                ' from the newly chosen file.
                DBName = fNamn
                Call AktuellPerson_Ladda(pnr)
            End If
            ' MultiSok always exits here, so the shared display block below never runs for it.
            Exit Sub

        Else
            ' Each search form keeps its own array of person numbers, indexed by row position in
            ' parallel with its list.
            itemindex = lView.SelectedItems.Item(0).Index
            If f Is Sokning Then
                pnr = SokningListPnr(itemindex)
            ElseIf f Is SokningK Then
                pnr = SokningListPnrK(itemindex)
            ElseIf f Is SokForalder Then
                pnr = SokForListPnr(itemindex)
            ElseIf f Is SokBild Then
                pnr = SokBildListPnr(itemindex)
            ElseIf f Is SokFadder Then
                pnr = SokFaddListPnr(itemindex)

            ElseIf f Is SokXtab1 Then
                pnr = SokXtab1ListPnr(itemindex)
            ElseIf f Is SokXtab2 Then
                pnr = SokXtab2ListPnr(itemindex)
            ElseIf f Is SokXtab3 Then
                pnr = SokXtab3ListPnr(itemindex)
            ElseIf f Is SokXtab4 Then
                pnr = SokXtab4ListPnr(itemindex)
            ElseIf f Is SokXtab5 Then
                pnr = SokXtab5ListPnr(itemindex)
            ElseIf f Is SokXtab6 Then
                pnr = SokXtab6ListPnr(itemindex)
            ElseIf f Is SokXtab7 Then
                pnr = SokXtab7ListPnr(itemindex)
            ElseIf f Is SokXtab8 Then
                pnr = SokXtab8ListPnr(itemindex)
            ElseIf f Is SokXtab9 Then
                pnr = SokXtab9ListPnr(itemindex)

            ElseIf f Is SokFamilj Or f Is SokVigsel Then
                If f Is SokFamilj Then
                    fn = SokFamListFnr(itemindex)
                Else
                    fn = SokVigListFnr(itemindex)
                End If
                ' Uses the same rule as the Vigtext case: pn first, otherwise mn.
                Call Föräldrar(fn, pn, mn, Nothing)
                If pn > 0 Then
                    pnr = pn
                ElseIf mn > 0 Then
                    pnr = mn
                End If
            End If
        End If

        ' pnr is still 0 when no branch resolved a positive number, and then nothing is shown.
        If pnr > 0 Then
            ' The person is shown before any note, text, memo or marriage window is opened.
            Call VisaNyPerson(AktPers, pnr, True)
            If notFam Then
                Ladda_Notis(pnr, MusKnapp)
            ElseIf textFam Then
                Call Ladda_LopText(pnr, MusKnapp)
            ElseIf memFam Then
                Ladda_Memo(pnr, MusKnapp)
            ElseIf vigFam Then
                ' The connection is opened only for FamiljeNr and is closed as soon as it returns.
                Dim conn As New OleDbConnection(ConnString(""))
                conn.Open()
                ' Fam is reset before FamiljeNr fills it; FamiljeNr's return value is the number
                ' of families it reports.
                ReDim Fam(0)
                Dim antalFam As Integer = FamiljeNr(pnr, Fam, conn)
                conn.Close()

                ' Finds the position of fn within Fam and passes it to Vigsel_Visa. With Fam =
                ' {12, 37} and fn = 37, nn = 0 does not match, nn = 1 matches and shows the
                ' marriage at index 1, and the loop then stops because Fam(1) = fn.
                Do
                    If Fam(nn) = fn Then
                        Call Vigsel_Visa(fn, nn, MusKnapp)
                    End If
                    nn += 1
                Loop Until Fam(nn - 1) = fn Or nn = antalFam
            End If
        End If
    End Sub

    ''' <summary>
    ''' Gives the default column width for output field positions 0 to 17. Any other index returns
    ''' 0, because no value is assigned to it.
    ''' </summary>
    Private Function Sort_KolVidd(i As Integer) As Integer

        On Error Resume Next


        Select Case i
            Case 0
                Sort_KolVidd = 15
            Case 1
                Sort_KolVidd = 5
            Case 2
                Sort_KolVidd = 10
            Case 3
                Sort_KolVidd = 40
            Case 4
                Sort_KolVidd = 40
            Case 5
                Sort_KolVidd = 22
            Case 6
                Sort_KolVidd = 22
            Case 7
                Sort_KolVidd = 35
            Case 8
                Sort_KolVidd = 35
            Case 9
                Sort_KolVidd = 20
            Case 10
                Sort_KolVidd = 20
            Case 11
                Sort_KolVidd = 22
            Case 12
                Sort_KolVidd = 22
            Case 13
                Sort_KolVidd = 35
            Case 14
                Sort_KolVidd = 35
            Case 15
                Sort_KolVidd = 25
            Case 16
                Sort_KolVidd = 20
            Case 17
                Sort_KolVidd = 20
            Case Else
        End Select
    End Function

    ''' <summary>
    ''' Builds the column-heading text for the Sortering form, one line per field, in the order the
    ''' user numbered the output boxes. If Text_SUt(0) is "2" and Text_SUt(3) is "1", field 3's
    ''' heading comes first and field 0's comes second.
    ''' </summary>
    Private Function Sort_KolRub() As String

        On Error Resume Next

        Dim kRer, kRub As String
        Dim j As Integer
        ' Slots 0 to 25 are keyed by output number. The output loop reads slots 1 to 25 only, so
        ' slot 0 never appears.
        Dim rRub(25) As String

        kRer = ""
        kRub = ""

        For j = 0 To 17

            If Text_SUt(j).Text <> "" Then
                kRub = pf(j)
                ' The heading is put into capitalised form, so "ABC" becomes "Abc".
                kRub = UCase(Left(kRub, 1)) + LCase(Mid(kRub, 2))
                rRub(CInt(Text_SUt(j).Text)) = kRub
            End If
        Next

        For j = 1 To 25

            If rRub(j) <> "" Then
                ' Empty slots are skipped, so gaps in the numbering leave no blank lines.
                kRer += rRub(j) + vbCrLf
            End If
        Next
        Sort_KolRub = kRer
    End Function

    ''' <summary>
    ''' Each click on a sort box or an output box gives that box the next number from its form's
    ''' counter, and that number sets its place in the sort or output order. The counters are module
    ''' state; nothing here resets them, so clicking the same box again gives it a new, higher
    ''' number.
    ''' </summary>
    Public Sub SokTBoxMouseDown(ByVal f As Form, ByVal tBox As TextBox)

        On Error Resume Next

        Dim fk, pos, uTyp As Integer

        If f Is Sokning Then
            For pos = 0 To 17
                If tBox Is Text_Sort(pos) Then
                    ' The counter is incremented before the limit check. Past 25 it keeps rising
                    ' on each click, but no box is written to any more.
                    sSokNr += 1
                    If sSokNr > 25 Then Exit Sub
                    Text_Sort(pos).Text = CStr(sSokNr)

                ElseIf tBox Is Text_Ut(pos) Then
                    uSokNr += 1
                    If uSokNr > 25 Then Exit Sub
                    Text_Ut(pos).Text = CStr(uSokNr)
                End If
            Next

        ElseIf f Is SokningK Then
            For pos = 0 To 17
                If tBox Is Text_SortK(pos) Then
                    sSokNrK += 1
                    If sSokNrK > 25 Then Exit Sub
                    Text_SortK(pos).Text = CStr(sSokNrK)

                ElseIf tBox Is Text_UtK(pos) Then
                    uSokNrK += 1
                    If uSokNrK > 25 Then Exit Sub
                    Text_UtK(pos).Text = CStr(uSokNrK)
                End If
            Next

        ElseIf f Is Sortering Then
            For pos = 0 To 17

                If tBox Is Text_SSort(pos) Then
                    sSokSortNr += 1
                    If sSokSortNr > 25 Then Exit Sub
                    Text_SSort(pos).Text = CStr(sSokSortNr)
                ElseIf tBox Is Text_SUt(pos) Then
                    uSokSortNr += 1
                    If uSokSortNr > 25 Then Exit Sub
                    Text_SUt(pos).Text = CStr(uSokSortNr)
                    ' On Sortering, an output box also gets its default width, and the heading
                    ' list is rebuilt so it includes the new number.
                    Text_SVidd(pos).Text = Sort_KolVidd(pos).ToString
                    txtKolumnRubrik.Text = Sort_KolRub()
                End If
            Next

        ElseIf f Is MultiSok Then
            For pos = 0 To 17

                If tBox Is Text_MSort(pos) Then
                    sSokMultiNr += 1
                    If sSokMultiNr > 25 Then Exit Sub
                    Text_MSort(pos).Text = CStr(sSokMultiNr)

                ElseIf tBox Is Text_MUt(pos) Then
                    uSokMultiNr += 1
                    If uSokMultiNr > 25 Then Exit Sub
                    Text_MUt(pos).Text = CStr(uSokMultiNr)
                End If
            Next

        ElseIf f Is SokVigsel Then
            ' The SokVigsel range runs from 0 to 8 + xF, so the number of boxes scanned grows with
            ' xF.
            fk = 8 + xF
            For pos = 0 To fk
                If tBox Is Text_SortVig(pos) Then
                    sSokVigNr += 1
                    If sSokVigNr > 25 Then Exit Sub
                    Text_SortVig(pos).Text = CStr(sSokVigNr)

                ElseIf tBox Is Text_UtVig(pos) Then
                    uSokVigNr += 1
                    If uSokVigNr > 25 Then Exit Sub
                    Text_UtVig(pos).Text = CStr(uSokVigNr)
                End If
            Next


        ElseIf f Is SokXtab1 Then
            ' The bound comes from the sort array and is reused for Text_UtX1, so both arrays need
            ' the same upper bound.
            uTyp = UBound(Text_SortX1)
            For pos = 0 To uTyp

                If tBox Is Text_SortX1(pos) Then
                    sSokX1Nr += 1
                    If sSokX1Nr > 25 Then Exit Sub
                    Text_SortX1(pos).Text = CStr(sSokX1Nr)
                ElseIf tBox Is Text_UtX1(pos) Then
                    uSokX1Nr += 1
                    If uSokX1Nr > 25 Then Exit Sub
                    Text_UtX1(pos).Text = CStr(uSokX1Nr)
                End If
            Next

        ElseIf f Is SokXtab2 Then

            uTyp = UBound(Text_SortX2)  '200201
            For pos = 0 To uTyp
                If tBox Is Text_SortX2(pos) Then
                    sSokX2Nr += 1
                    If sSokX2Nr > 25 Then Exit Sub
                    Text_SortX2(pos).Text = CStr(sSokX2Nr)
                ElseIf tBox Is Text_UtX2(pos) Then
                    uSokX2Nr += 1
                    If uSokX2Nr > 25 Then Exit Sub
                    Text_UtX2(pos).Text = CStr(uSokX2Nr)
                End If
            Next

        ElseIf f Is SokXtab3 Then
            uTyp = UBound(Text_SortX3)  '200201
            For pos = 0 To uTyp
                If tBox Is Text_SortX3(pos) Then
                    sSokX3Nr += 1
                    If sSokX3Nr > 25 Then Exit Sub
                    Text_SortX3(pos).Text = CStr(sSokX3Nr)
                ElseIf tBox Is Text_UtX3(pos) Then
                    uSokX3Nr += 1
                    If uSokX3Nr > 25 Then Exit Sub
                    Text_UtX3(pos).Text = CStr(uSokX3Nr)
                End If
            Next

        ElseIf f Is SokXtab4 Then
            uTyp = UBound(Text_SortX4)  '200201
            For pos = 0 To uTyp
                If tBox Is Text_SortX4(pos) Then
                    sSokX4Nr += 1
                    If sSokX4Nr > 25 Then Exit Sub
                    Text_SortX4(pos).Text = CStr(sSokX4Nr)
                ElseIf tBox Is Text_UtX4(pos) Then
                    uSokX4Nr += 1
                    If uSokX4Nr > 25 Then Exit Sub
                    Text_UtX4(pos).Text = CStr(uSokX4Nr)
                End If
            Next

        ElseIf f Is SokXtab5 Then
            uTyp = UBound(Text_SortX5)  '200201
            For pos = 0 To uTyp
                If tBox Is Text_SortX5(pos) Then
                    sSokX5Nr += 1
                    If sSokX5Nr > 25 Then Exit Sub
                    Text_SortX5(pos).Text = CStr(sSokX5Nr)
                ElseIf tBox Is Text_UtX5(pos) Then
                    uSokX5Nr += 1
                    If uSokX5Nr > 25 Then Exit Sub
                    Text_UtX5(pos).Text = CStr(uSokX5Nr)
                End If
            Next

        ElseIf f Is SokXtab6 Then
            uTyp = UBound(Text_SortX6)  '200201
            For pos = 0 To uTyp
                If tBox Is Text_SortX6(pos) Then
                    sSokX6Nr += 1
                    If sSokX6Nr > 25 Then Exit Sub
                    Text_SortX6(pos).Text = CStr(sSokX6Nr)
                ElseIf tBox Is Text_UtX6(pos) Then
                    uSokX6Nr += 1
                    If uSokX6Nr > 25 Then Exit Sub
                    Text_UtX6(pos).Text = CStr(uSokX6Nr)
                End If
            Next

        ElseIf f Is SokXtab7 Then
            uTyp = UBound(Text_SortX7)  '200201
            For pos = 0 To uTyp
                If tBox Is Text_SortX7(pos) Then
                    sSokX7Nr += 1
                    If sSokX7Nr > 25 Then Exit Sub
                    Text_SortX7(pos).Text = CStr(sSokX7Nr)
                ElseIf tBox Is Text_UtX7(pos) Then
                    uSokX7Nr += 1
                    If uSokX7Nr > 25 Then Exit Sub
                    Text_UtX7(pos).Text = CStr(uSokX7Nr)
                End If
            Next

        ElseIf f Is SokXtab8 Then
            uTyp = UBound(Text_SortX8)  '200201
            For pos = 0 To uTyp
                If tBox Is Text_SortX8(pos) Then
                    sSokX8Nr += 1
                    If sSokX8Nr > 25 Then Exit Sub
                    Text_SortX8(pos).Text = CStr(sSokX8Nr)
                ElseIf tBox Is Text_UtX8(pos) Then
                    uSokX8Nr += 1
                    If uSokX8Nr > 25 Then Exit Sub
                    Text_UtX8(pos).Text = CStr(uSokX8Nr)
                End If
            Next

        ElseIf f Is SokXtab9 Then
            uTyp = UBound(Text_SortX9)  '200201
            For pos = 0 To uTyp
                If tBox Is Text_SortX9(pos) Then
                    sSokX9Nr += 1
                    If sSokX9Nr > 25 Then Exit Sub
                    Text_SortX9(pos).Text = CStr(sSokX9Nr)
                ElseIf tBox Is Text_UtX9(pos) Then
                    uSokX9Nr += 1
                    If uSokX9Nr > 25 Then Exit Sub
                    Text_UtX9(pos).Text = CStr(uSokX9Nr)
                End If
            Next

        End If

    End Sub

    ''' <summary>
    ''' Sets the radio buttons from what was typed in the sex box: "M" checks button 0, "Q" checks
    ''' button 1, and an empty box clears both.
    ''' </summary>
    Public Sub SokTBoxKeyDown(ByVal f As Form, ByVal tBox As TextBox)

        On Error Resume Next

        If tBox.Text = "M" Then
            If f Is Inmatning Then
                RadioKnapp(0).Checked = True
            End If
            If f Is Sokning Then
                SokRadioKnapp(0).Checked = True
            End If
            If f Is Sortering Then
                SortRadioKnapp(0).Checked = True
            End If
            If f Is MultiSok Then
                MultiRadioKnapp(0).Checked = True
            End If
            If f Is SokVigsel Then
                SokVigRadioKnapp(0).Checked = True
            End If

        ElseIf tBox.Text = "Q" Then
            If f Is Inmatning Then
                RadioKnapp(1).Checked = True
            End If
            If f Is Sokning Then
                SokRadioKnapp(1).Checked = True
            End If
            If f Is Sortering Then
                SortRadioKnapp(1).Checked = True
            End If
            If f Is MultiSok Then
                MultiRadioKnapp(1).Checked = True
            End If
            If f Is SokVigsel Then
                SokVigRadioKnapp(1).Checked = True
            End If

        ElseIf tBox.Text = "" Then
            If f Is Inmatning Then
                RadioKnapp(0).Checked = False
                RadioKnapp(1).Checked = False
            End If
            If f Is Sokning Then
                SokRadioKnapp(0).Checked = False
                SokRadioKnapp(1).Checked = False
            End If
            If f Is Sortering Then
                SortRadioKnapp(0).Checked = False
                SortRadioKnapp(1).Checked = False
            End If
            If f Is MultiSok Then
                MultiRadioKnapp(0).Checked = False
                MultiRadioKnapp(1).Checked = False
            End If
            If f Is SokVigsel Then
                SokVigRadioKnapp(0).Checked = False
                SokVigRadioKnapp(1).Checked = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' Does the reverse of SokTBoxKeyDown: checking a radio button writes "M" or "Q" into the
    ''' form's sex box. The event is handled for both checking and unchecking, but only checking
    ''' acts, so an unchecked button changes nothing.
    ''' </summary>
    Public Sub SokRadioButtonChanged(ByVal f As Form, ByVal radioKnapp As RadioButton)

        On Error Resume Next

        If radioKnapp.Checked Then
            If radioKnapp.Text = "Man" Then
                If f Is Inmatning Then Text_Inmat(1).Text = "M"
                If f Is Sokning Then Text_Sok(1).Text = "M"
                If f Is SokningK Then Text_SokK(1).Text = "M"
                If f Is Sortering Then Text_SSok(1).Text = "M"
                If f Is MultiSok Then Text_MSok(1).Text = "M"
                ' On SokVigsel the sex box sits at 6 + xF, moving with xF in the same way as the 8
                ' + xF range in SokTBoxMouseDown.
                If f Is SokVigsel Then Text_SokVig(6 + xF).Text = "M"
            ElseIf radioKnapp.Text = "Kvinna" Then
                If f Is Inmatning Then Text_Inmat(1).Text = "Q"
                If f Is Sokning Then Text_Sok(1).Text = "Q"
                If f Is SokningK Then Text_SokK(1).Text = "Q"
                If f Is Sortering Then Text_SSok(1).Text = "Q"
                If f Is MultiSok Then Text_MSok(1).Text = "Q"
                If f Is SokVigsel Then Text_SokVig(6 + xF).Text = "Q"
            End If
        End If

    End Sub

    ''' <summary>
    ''' On MultiSok, checkbox 0 sets all the file checkboxes at once. Its Tag holds the number of
    ''' file boxes, while the Tag of each other box holds its file path, which ListView_DoubleClick
    ''' reads.
    ''' </summary>
    Public Sub SokCheckBoxChanged(ByVal f As Form, ByVal aCheckBox As CheckBox)

        On Error Resume Next

        Dim j As Integer


        If f Is MultiSok Then
            If aCheckBox Is MultiFileChBox(0) Then
                ' Copies box 0's state to boxes 1 to Tag. With Tag = "3", boxes 1, 2 and 3 follow
                ' box 0.
                For j = 1 To CInt(MultiFileChBox(0).Tag)
                    MultiFileChBox(j).Checked = aCheckBox.Checked
                Next
            End If

        End If

    End Sub

End Module
