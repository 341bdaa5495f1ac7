' Saves the state of the active search form as a named search setting in the registry, and can
' show it in one of nine search-setting menu items on the main MDI window. With valNr 1 the name
' comes from the form's title and the registry subkey from a label's Tag. With valNr 2 the user
' names a new setting, which goes into the lowest-numbered menu slot still showing its default
' caption. Both paths then turn the form's toolbar check states and filled rows into one
' "@"-separated string, chosen by which form AktSokForm refers to. The registry write needs both a
' name and content, and only the valNr 2 path updates the menu.
Partial Module modSokning

    Sub Sokval_Spara(valNr As Integer, Musknapp As MouseButtons)
        ' Any runtime error skips only the failing statement and execution carries on. Examples
        ' are a non-numeric form suffix in CInt or a Tag that is Nothing. Later steps may then run
        ' with default values such as SI = 0 or an empty Si_Plats.
        On Error Resume Next

        Dim n As Integer = 0, Si_Nr As Integer = 0, PosStart As Integer = 0, PosSlut As Integer = 0
        Dim Si_Innehåll As String = "", Si_NamnSdb As String = "", Si_Plats As String = "", Si_Text As String = "", SI As Integer = 0
        Dim FormCheck As String = AktSokForm.Name
        ' Element 0 is left unset so that index n matches menu item Sokinst n for n = 1 to 9.
        Dim miEv(9) As ToolStripMenuItem
        miEv(1) = MDIBranero.Sokinst1
        miEv(2) = MDIBranero.Sokinst2
        miEv(3) = MDIBranero.Sokinst3
        miEv(4) = MDIBranero.Sokinst4
        miEv(5) = MDIBranero.Sokinst5
        miEv(6) = MDIBranero.Sokinst6
        miEv(7) = MDIBranero.Sokinst7
        miEv(8) = MDIBranero.Sokinst8
        miEv(9) = MDIBranero.Sokinst9
        If valNr = 1 Then
            Si_NamnSdb = AktSokForm.Text
            ' The name is the text after the second colon if there is one, else after the first,
            ' else the whole title. For "A: B: C", PosStart = 2 and PosSlut = 5, so Mid gives " C"
            ' and Trim gives "C". With no colon both InStr calls return 0 and the title stays
            ' whole.
            PosStart = InStr(1, Si_NamnSdb, ":", CompareMethod.Text)
            PosSlut = InStr(PosStart + 1, Si_NamnSdb, ":", CompareMethod.Text)
            If PosSlut > 0 Then PosStart = PosSlut
            If PosStart > 0 Then Si_NamnSdb = Trim(Mid(AktSokForm.Text, PosStart + 1))
            ' An empty name, for example from a title ending in a colon, ends the save with
            ' nothing written.
            If Si_NamnSdb = "" Then Return
            ' A form named "SokXTab3" gives SI = 3. That number picks the Tag label here and the
            ' toolbar row in tBtn_SokXTab(SI, 3) further down.
            If Left(FormCheck, 7) = "SokXTab" Then
                ' A suffix that CInt cannot convert raises an error that is skipped, leaving SI at
                ' 0.
                SI = CInt(Mid(FormCheck, 8))
                Si_Plats = lbl_Tom_SokXTab(SI).Tag.ToString
            Else
                ' These are reference comparisons, so at most one matches. The label's Tag becomes
                ' the registry subkey for this form.
                If AktSokForm Is Sokning Then Si_Plats = lbl_Tom_Sokning.Tag.ToString
                If AktSokForm Is Sortering Then Si_Plats = lbl_Tom_SokSort.Tag.ToString
                If AktSokForm Is SokVigsel Then Si_Plats = lbl_Tom_SokVig.Tag.ToString
                If AktSokForm Is SokFamilj Then Si_Plats = lbl_Tom_SokFam.Tag.ToString
                If AktSokForm Is SokForalder Then Si_Plats = lbl_Tom_SokForald.Tag.ToString
                If AktSokForm Is SokText Then Si_Plats = lbl_Tom_SokText.Tag.ToString
                If AktSokForm Is SokFadder Then Si_Plats = lbl_Tom_SokFadder.Tag.ToString
                If AktSokForm Is SokBild Then Si_Plats = lbl_Tom_SokBild.Tag.ToString
            End If
        ElseIf valNr = 2 Then
            ' Tests run from 9 down to 1 and each match overwrites the one before, so the
            ' lowest-numbered default caption wins. If items 1 and 2 carry user names and items 3
            ' and 5 still show defaults, slot 3 is chosen. The subkey is spelled without the ö
            ' used in the caption.
            If miEv(9).Text = "Sökinst9" Then Si_Nr = 9 : Si_Plats = "Sokinst9"
            If miEv(8).Text = "Sökinst8" Then Si_Nr = 8 : Si_Plats = "Sokinst8"
            If miEv(7).Text = "Sökinst7" Then Si_Nr = 7 : Si_Plats = "Sokinst7"
            If miEv(6).Text = "Sökinst6" Then Si_Nr = 6 : Si_Plats = "Sokinst6"
            If miEv(5).Text = "Sökinst5" Then Si_Nr = 5 : Si_Plats = "Sokinst5"
            If miEv(4).Text = "Sökinst4" Then Si_Nr = 4 : Si_Plats = "Sokinst4"
            If miEv(3).Text = "Sökinst3" Then Si_Nr = 3 : Si_Plats = "Sokinst3"
            If miEv(2).Text = "Sökinst2" Then Si_Nr = 2 : Si_Plats = "Sokinst2"
            If miEv(1).Text = "Sökinst1" Then Si_Nr = 1 : Si_Plats = "Sokinst1"
            ' Si_Nr is still 0 only when every item already carries a user name.
            If Si_Nr = 0 Then MsgBox("Max nio sökinställningar kan sparas.", vbInformation, AktSokForm.Name) : Return
            ' Cancelling the InputBox returns an empty string, which is handled like an empty
            ' entry.
            Si_NamnSdb = InputBox("Ange namn för sökinställningen.", AktSokForm.Name)
            If Si_NamnSdb = "" Then Return
            ' No label Tag is read on this path. SI is needed only for the toolbar lookup below.
            If Left(FormCheck, 7) = "SokXTab" Then SI = CInt(Mid(FormCheck, 8))
        End If

        ' ImageSökval's result for the form name replaces the default resource image. Si_Bild is
        ' used only when a menu item is filled in.
        Dim Si_Bild As Image = My.Resources.ResourceAna.jpgSokPerson
        Si_Bild = ImageSökval(AktSokForm.Name)

        ' Each saved toolbar CheckState name is followed by "@". Then each row with any field
        ' filled adds "index. fields@", with fields split by "/". Row indices are kept, so if
        ' Sokning rows 0 and 2 are filled the string could be
        ' "Checked@Unchecked@Unchecked@Unchecked@0. a/b/c@2. d//@".
        If AktSokForm Is Sokning Then
            ' Sokning is the only form that stores four toolbar states, buttons 3 to 6. The other
            ' forms store button 3 alone.
            Si_Innehåll = tBtn_Sokning(3).CheckState.ToString & "@"
            Si_Innehåll &= tBtn_Sokning(4).CheckState.ToString & "@"
            Si_Innehåll &= tBtn_Sokning(5).CheckState.ToString & "@"
            Si_Innehåll &= tBtn_Sokning(6).CheckState.ToString & "@"
            For n = 0 To UBound(Text_Sok)
                If Text_Sok(n).Text <> "" Or Text_Sort(n).Text <> "" Or Text_Ut(n).Text <> "" Then
                    Si_Innehåll &= n & ". " & Text_Sok(n).Text & "/" & Text_Sort(n).Text & "/" & Text_Ut(n).Text & "@"
                End If
            Next
        ElseIf AktSokForm Is Sortering Then
            Si_Innehåll = tBtn_SokSort(3).CheckState.ToString & "@"
            For n = 0 To UBound(Text_SSok)
                ' The width field is written but not tested, so a row whose only value is in
                ' Text_SVidd is left out.
                If Text_SSok(n).Text <> "" Or Text_SSort(n).Text <> "" Or Text_SUt(n).Text <> "" Then
                    Si_Innehåll &= n & ". " & Text_SSok(n).Text & "/" & Text_SSort(n).Text & "/" & Text_SUt(n).Text & "/" & Text_SVidd(n).Text & "@"
                End If
            Next
        ElseIf AktSokForm Is SokVigsel Then
            Si_Innehåll = tBtn_SokVig(3).CheckState.ToString & "@"
            For n = 0 To UBound(Text_SokVig)
                If Text_SokVig(n).Text <> "" Or Text_SortVig(n).Text <> "" Or Text_UtVig(n).Text <> "" Then
                    Si_Innehåll &= n & ". " & Text_SokVig(n).Text & "/" & Text_SortVig(n).Text & "/" & Text_UtVig(n).Text & "@"
                End If
            Next
        ElseIf AktSokForm Is SokFamilj Then
            Si_Innehåll = tBtn_SokFam(3).CheckState.ToString & "@"
            For n = 0 To UBound(Text_SokFam)
                ' The family, parent, text, sponsor and image forms save a single field per row.
                If Text_SokFam(n).Text <> "" Then
                    Si_Innehåll &= n & ". " & Text_SokFam(n).Text & "@"
                End If
            Next
        ElseIf AktSokForm Is SokForalder Then
            Si_Innehåll = tBtn_SokForald(3).CheckState.ToString & "@"
            For n = 0 To UBound(Text_SokFor)
                If Text_SokFor(n).Text <> "" Then
                    Si_Innehåll &= n & ". " & Text_SokFor(n).Text & "@"
                End If
            Next
        ElseIf AktSokForm Is SokText Then
            Si_Innehåll = tBtn_SokText(3).CheckState.ToString & "@"
            For n = 0 To UBound(Text_SokText)
                If Text_SokText(n).Text <> "" Then
                    Si_Innehåll &= n & ". " & Text_SokText(n).Text & "@"
                End If
            Next
        ElseIf AktSokForm Is SokFadder Then
            Si_Innehåll = tBtn_SokFadder(3).CheckState.ToString & "@"
            For n = 0 To UBound(Text_SokFadd)
                If Text_SokFadd(n).Text <> "" Then
                    Si_Innehåll &= n & ". " & Text_SokFadd(n).Text & "@"
                End If
            Next
        ElseIf AktSokForm Is SokBild Then
            Si_Innehåll = tBtn_SokBild(3).CheckState.ToString & "@"
            For n = 0 To UBound(Text_SokBild)
                If Text_SokBild(n).Text <> "" Then
                    Si_Innehåll &= n & ". " & Text_SokBild(n).Text & "@"
                End If
            Next
        ElseIf AktSokForm Is SokXtab1 Then
            ' The nine SokXtab forms share the two-dimensional button array, indexed by the SI
            ' taken from the form name. Each of them has its own three text-box arrays.
            Si_Innehåll = tBtn_SokXTab(SI, 3).CheckState.ToString & "@"
            For n = 0 To UBound(Text_SokX1)
                If Text_SokX1(n).Text <> "" Or Text_SortX1(n).Text <> "" Or Text_UtX1(n).Text <> "" Then
                    Si_Innehåll &= n & ". " & Text_SokX1(n).Text & "/" & Text_SortX1(n).Text & "/" & Text_UtX1(n).Text & "@"
                End If
            Next
        ElseIf AktSokForm Is SokXtab2 Then
            Si_Innehåll = tBtn_SokXTab(SI, 3).CheckState.ToString & "@"
            For n = 0 To UBound(Text_SokX2)
                If Text_SokX2(n).Text <> "" Or Text_SortX2(n).Text <> "" Or Text_UtX2(n).Text <> "" Then
                    Si_Innehåll &= n & ". " & Text_SokX2(n).Text & "/" & Text_SortX2(n).Text & "/" & Text_UtX2(n).Text & "@"
                End If
            Next
        ElseIf AktSokForm Is SokXtab3 Then
            Si_Innehåll = tBtn_SokXTab(SI, 3).CheckState.ToString & "@"
            For n = 0 To UBound(Text_SokX3)
                If Text_SokX3(n).Text <> "" Or Text_SortX3(n).Text <> "" Or Text_UtX3(n).Text <> "" Then
                    Si_Innehåll &= n & ". " & Text_SokX3(n).Text & "/" & Text_SortX3(n).Text & "/" & Text_UtX3(n).Text & "@"
                End If
            Next
        ElseIf AktSokForm Is SokXtab4 Then
            Si_Innehåll = tBtn_SokXTab(SI, 3).CheckState.ToString & "@"
            For n = 0 To UBound(Text_SokX4)
                If Text_SokX4(n).Text <> "" Or Text_SortX4(n).Text <> "" Or Text_UtX4(n).Text <> "" Then
                    Si_Innehåll &= n & ". " & Text_SokX4(n).Text & "/" & Text_SortX4(n).Text & "/" & Text_UtX4(n).Text & "@"
                End If
            Next
        ElseIf AktSokForm Is SokXtab5 Then
            Si_Innehåll = tBtn_SokXTab(SI, 3).CheckState.ToString & "@"
            For n = 0 To UBound(Text_SokX5)
                If Text_SokX5(n).Text <> "" Or Text_SortX5(n).Text <> "" Or Text_UtX5(n).Text <> "" Then
                    Si_Innehåll &= n & ". " & Text_SokX5(n).Text & "/" & Text_SortX5(n).Text & "/" & Text_UtX5(n).Text & "@"
                End If
            Next
        ElseIf AktSokForm Is SokXtab6 Then
            Si_Innehåll = tBtn_SokXTab(SI, 3).CheckState.ToString & "@"
            For n = 0 To UBound(Text_SokX6)
                If Text_SokX6(n).Text <> "" Or Text_SortX6(n).Text <> "" Or Text_UtX6(n).Text <> "" Then
                    Si_Innehåll &= n & ". " & Text_SokX6(n).Text & "/" & Text_SortX6(n).Text & "/" & Text_UtX6(n).Text & "@"
                End If
            Next
        ElseIf AktSokForm Is SokXtab7 Then
            Si_Innehåll = tBtn_SokXTab(SI, 3).CheckState.ToString & "@"
            For n = 0 To UBound(Text_SokX7)
                If Text_SokX7(n).Text <> "" Or Text_SortX7(n).Text <> "" Or Text_UtX7(n).Text <> "" Then
                    Si_Innehåll &= n & ". " & Text_SokX7(n).Text & "/" & Text_SortX7(n).Text & "/" & Text_UtX7(n).Text & "@"
                End If
            Next
        ElseIf AktSokForm Is SokXtab8 Then
            Si_Innehåll = tBtn_SokXTab(SI, 3).CheckState.ToString & "@"
            For n = 0 To UBound(Text_SokX8)
                If Text_SokX8(n).Text <> "" Or Text_SortX8(n).Text <> "" Or Text_UtX8(n).Text <> "" Then
                    Si_Innehåll &= n & ". " & Text_SokX8(n).Text & "/" & Text_SortX8(n).Text & "/" & Text_UtX8(n).Text & "@"
                End If
            Next
        ElseIf AktSokForm Is SokXtab9 Then
            Si_Innehåll = tBtn_SokXTab(SI, 3).CheckState.ToString & "@"
            For n = 0 To UBound(Text_SokX9)
                If Text_SokX9(n).Text <> "" Or Text_SortX9(n).Text <> "" Or Text_UtX9(n).Text <> "" Then
                    Si_Innehåll &= n & ". " & Text_SokX9(n).Text & "/" & Text_SortX9(n).Text & "/" & Text_UtX9(n).Text & "@"
                End If
            Next
        Else
            ' Any other form saves nothing.
            Return
        End If

        ' When valNr is neither 1 nor 2 the name stays empty, so nothing is written even though
        ' content was built. Registry.SetValue creates the key if it is missing. Namn, Form and
        ' Inst replace any earlier values under the same subkey.
        If Si_NamnSdb <> "" And Si_Innehåll <> "" Then
            Si_Text = NyckelDefault & "Sokval\" & Si_Plats & "\"
            My.Computer.Registry.SetValue(Si_Text, "Namn", Si_NamnSdb)
            My.Computer.Registry.SetValue(Si_Text, "Form", AktSokForm.Name)
            My.Computer.Registry.SetValue(Si_Text, "Inst", Si_Innehåll)
            ' The valNr 1 path leaves Si_Nr at 0, so it only rewrites the registry and leaves the
            ' menu as it is.
            If Si_Nr = 0 Then Return
            ' Each slot is shown and given the setting's name and image. Slot 1 also reveals the
            ' separator.
            If Si_Nr = 1 Then MDIBranero.Sokinst1.Visible = True : MDIBranero.Sokinst1.Text = Si_NamnSdb : MDIBranero.Sokinst1.Image = Si_Bild : MDIBranero.SokInstSeparator.Visible = True
            If Si_Nr = 2 Then MDIBranero.Sokinst2.Visible = True : MDIBranero.Sokinst2.Text = Si_NamnSdb : MDIBranero.Sokinst2.Image = Si_Bild
            If Si_Nr = 3 Then MDIBranero.Sokinst3.Visible = True : MDIBranero.Sokinst3.Text = Si_NamnSdb : MDIBranero.Sokinst3.Image = Si_Bild
            If Si_Nr = 4 Then MDIBranero.Sokinst4.Visible = True : MDIBranero.Sokinst4.Text = Si_NamnSdb : MDIBranero.Sokinst4.Image = Si_Bild
            If Si_Nr = 5 Then MDIBranero.Sokinst5.Visible = True : MDIBranero.Sokinst5.Text = Si_NamnSdb : MDIBranero.Sokinst5.Image = Si_Bild
            If Si_Nr = 6 Then MDIBranero.Sokinst6.Visible = True : MDIBranero.Sokinst6.Text = Si_NamnSdb : MDIBranero.Sokinst6.Image = Si_Bild
            If Si_Nr = 7 Then MDIBranero.Sokinst7.Visible = True : MDIBranero.Sokinst7.Text = Si_NamnSdb : MDIBranero.Sokinst7.Image = Si_Bild
            If Si_Nr = 8 Then MDIBranero.Sokinst8.Visible = True : MDIBranero.Sokinst8.Text = Si_NamnSdb : MDIBranero.Sokinst8.Image = Si_Bild
            If Si_Nr = 9 Then MDIBranero.Sokinst9.Visible = True : MDIBranero.Sokinst9.Text = Si_NamnSdb : MDIBranero.Sokinst9.Image = Si_Bild
        End If
    End Sub
End Module
