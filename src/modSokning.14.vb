' Handles a double-click on a label of one of the program's entry and search forms. It finds the
' form by object identity with the known form instances, and the label by identity with that
' form's label arrays. With Shift held it sends a field's text to HyperJumpKarta. Otherwise it
' clears either one text box or a whole block of boxes, and for some group labels it also zeroes a
' sort or output counter. For the nine SokXtab forms, SokXForm_kontroller first loads that form's
' controls into shared working arrays and returns the top text-box index used as the loop bound.
' Both routines run under On Error Resume Next, so a failing statement is skipped rather than
' raised.
Option Compare Text
Option Strict Off
Option Explicit On

Partial Module modSokning
	
	''' <summary>
	''' Only one form branch runs, chosen by reference comparison of f. Within it, the specific
	''' group labels are tested before the per-field loop, so a group label never reaches the
	''' single-field clearing.
	''' </summary>
	Public Sub SokLabelDoubleClick(ByVal f As System.Windows.Forms.Form, ByVal lab As System.Windows.Forms.Label)
        ' Any runtime error, for example an index past the end of a form's label or text array,
        ' skips the failing statement and execution carries on with the next one.
        On Error Resume Next
        Dim kolumn As Integer
        Dim SöksträngVar As String

        ' Shift takes priority over every clearing branch, so a Shift-double-click never empties a
        ' field. Only Inmatning labels 7 and 13 and Vigsel label 2 supply text. Every other label,
        ' and every other form, leaves the string empty, but HyperJumpKarta is still called with
        ' it.
        If My.Computer.Keyboard.ShiftKeyDown Then
            SöksträngVar = ""
            If f Is Inmatning Then
                If lab Is Lab_Inmat(7) Then
                    SöksträngVar = Text_Inmat(7).Text
                End If
                If lab Is Lab_Inmat(13) Then
                    SöksträngVar = Text_Inmat(13).Text
                End If
            ElseIf f Is Vigsel Then
                If lab Is Lab_Vigsel(2) Then
                    SöksträngVar = Text_Vigsel(2).Text
                End If
            End If

            HyperJumpKarta(f, SöksträngVar)
        ElseIf f Is Inmatning Then
            If lab Is Lab_Inmat(18) Then 'Nollställer personposterna
                For kolumn = 1 To 4
                    Text_Inmat(kolumn).Text = ""
                Next
            ElseIf lab Is Lab_Inmat(19) Then  'Nollställer makeposterna
                For kolumn = 5 To 10
                    Text_Inmat(kolumn).Text = ""
                Next
            ElseIf lab Is Lab_Inmat(20) Then  'Nollställer fadderposterna
                For kolumn = 11 To 17
                    Text_Inmat(kolumn).Text = ""
                Next
            Else
                For kolumn = 1 To 17
                    If lab Is Lab_Inmat(kolumn) Then
                        Text_Inmat(kolumn).Text = ""
                    End If
                Next
            End If
        ElseIf f Is Vigsel Then
            ' J moves the indices by two when antalVigFält is exactly 7. The group label is then
            ' Lab_Vigsel(8) and the fields run 1..6. For any other value the group label is
            ' Lab_Vigsel(6) and the fields run 1..4.
            Dim J As Integer
            J = 0
            If antalVigFält = 7 Then J = 2
            If lab Is Lab_Vigsel(6 + J) Then  'Nollställer kyrksöksposterna
                For kolumn = 1 To 4 + J
                    Text_Vigsel(kolumn).Text = ""
                Next
            Else
                ' The same bound 4 + J limits single-field clearing, so a label index past the
                ' current field count is never matched.
                For kolumn = 1 To 4 + J
                    If lab Is Lab_Vigsel(kolumn) Then
                        Text_Vigsel(kolumn).Text = ""
                    End If
                Next kolumn
            End If

        ElseIf f Is SokText Then
            ' Label 9 clears boxes 0–6, label 10 clears boxes 7–8, and any other label in 0..8
            ' clears its own box.
            If lab Is Lab_SokText(9) Then
                For kolumn = 0 To 6
                    Text_SokText(kolumn).Text = ""
                Next
            ElseIf lab Is Lab_SokText(10) Then
                For kolumn = 7 To 8
                    Text_SokText(kolumn).Text = ""
                Next
            Else
                For kolumn = 0 To 8
                    If lab Is Lab_SokText(kolumn) Then
                        Text_SokText(kolumn).Text = ""
                    End If
                Next
            End If
        ElseIf f Is SokFamilj Then
            ' Label 13 empties only box 0. The boxes 1–6 and 7–12 form two blocks whose on-screen
            ' order can differ, and the vertical position of labels 14 and 15 decides which block
            ' each label and field label refers to.
            If lab Is Lab_SokFam(13) Then  'Nollställer personposterna
                Text_SokFam(0).Text = ""
            ElseIf lab Is Lab_SokFam(14) Then  'Nollställer makeposterna
                ' A smaller Top means label 14 sits above label 15. In that layout label 14 clears
                ' 1–6; otherwise it clears 7–12.
                If Lab_SokFam(14).Top < Lab_SokFam(15).Top Then
                    For kolumn = 1 To 6
                        Text_SokFam(kolumn).Text = ""
                    Next
                Else
                    For kolumn = 7 To 12
                        Text_SokFam(kolumn).Text = ""
                    Next
                End If
            ElseIf lab Is Lab_SokFam(15) Then  'Nollställer fadderposterna
                ' This is the mirror of the label-14 case, so the two group labels always clear
                ' opposite blocks.
                If Lab_SokFam(14).Top < Lab_SokFam(15).Top Then
                    For kolumn = 7 To 12
                        Text_SokFam(kolumn).Text = ""
                    Next
                Else
                    For kolumn = 1 To 6
                        Text_SokFam(kolumn).Text = ""
                    Next
                End If
            Else
                ' In the normal layout each label clears the box with its own index. In the
                ' swapped layout labels 1–6 map to boxes 7–12 and labels 7–12 map to boxes 1–6,
                ' e.g. Lab_SokFam(3) empties Text_SokFam(9). Label 0 always maps to box 0.
                If Lab_SokFam(14).Top < Lab_SokFam(15).Top Then
                    For kolumn = 0 To 12
                        If lab Is Lab_SokFam(kolumn) Then
                            Text_SokFam(kolumn).Text = ""
                        End If
                    Next
                Else
                    If lab Is Lab_SokFam(0) Then Text_SokFam(0).Text = ""
                    For kolumn = 1 To 6
                        If lab Is Lab_SokFam(kolumn) Then
                            Text_SokFam(kolumn + 6).Text = ""
                        End If
                    Next
                    For kolumn = 7 To 12
                        If lab Is Lab_SokFam(kolumn) Then
                            Text_SokFam(kolumn - 6).Text = ""
                        End If
                    Next
                End If
            End If
        ElseIf f Is SokForalder Then
            ' Label 12 clears boxes 0–5, label 13 clears boxes 6–11, and any other label in 0..11
            ' clears its own box.
            If lab Is Lab_SokFor(12) Then  'Nollställer 
                For kolumn = 0 To 5
                    Text_SokFor(kolumn).Text = ""
                Next
            ElseIf lab Is Lab_SokFor(13) Then  'Nollställer 
                For kolumn = 6 To 11
                    Text_SokFor(kolumn).Text = ""
                Next
            Else
                For kolumn = 0 To 11
                    If lab Is Lab_SokFor(kolumn) Then
                        Text_SokFor(kolumn).Text = ""
                    End If
                Next
            End If
        ElseIf f Is SokFadder Then
            ' Label 6 clears boxes 0–2, label 7 clears boxes 3–5, and any other label in 0..5
            ' clears its own box.
            If lab Is Lab_SokFadd(6) Then  'Nollställer 
                For kolumn = 0 To 2
                    Text_SokFadd(kolumn).Text = ""
                Next
            ElseIf lab Is Lab_SokFadd(7) Then  'Nollställer 
                For kolumn = 3 To 5
                    Text_SokFadd(kolumn).Text = ""
                Next
            Else
                For kolumn = 0 To 5
                    If lab Is Lab_SokFadd(kolumn) Then
                        Text_SokFadd(kolumn).Text = ""
                    End If
                Next
            End If
        ElseIf f Is SokBild Then
            ' Label 3 clears all three boxes; labels 0–2 clear their own box.
            If lab Is Lab_SokBild(3) Then  'Nollställer 
                For kolumn = 0 To 2
                    Text_SokBild(kolumn).Text = ""
                Next
            Else
                For kolumn = 0 To 2
                    If lab Is Lab_SokBild(kolumn) Then
                        Text_SokBild(kolumn).Text = ""
                    End If
                Next
            End If
        ElseIf f Is Sokning Then
            ' There are eighteen search boxes (0–17), and labels 18–23 act as group controls.
            ' Labels 22 and 23 work on the separate sort and output box arrays rather than
            ' Text_Sok.
            If lab Is Lab_Sok(18) Then 'Nollställer personposterna
                For kolumn = 0 To 4
                    Text_Sok(kolumn).Text = ""
                Next
            ElseIf lab Is Lab_Sok(19) Then  'Nollställer makeposterna
                For kolumn = 5 To 10
                    Text_Sok(kolumn).Text = ""
                Next
            ElseIf lab Is Lab_Sok(20) Then  'Nollställer fadderposterna
                For kolumn = 11 To 17
                    Text_Sok(kolumn).Text = ""
                Next
            ElseIf lab Is Lab_Sok(21) Then  'Nollställer samtliga
                For kolumn = 0 To 17
                    Text_Sok(kolumn).Text = ""
                Next
            ElseIf lab Is Lab_Sok(22) Then  'Nollställer sortering
                For kolumn = 0 To 17
                    Text_Sort(kolumn).Text = ""
                Next
                ' The sort counter is zeroed in the same step that empties the sort boxes.
                sSokNr = 0
            ElseIf lab Is Lab_Sok(23) Then   'Nollställer utdata
                For kolumn = 0 To 17
                    Text_Ut(kolumn).Text = ""
                Next
                ' Likewise, the output counter is zeroed whenever the output boxes are emptied.
                uSokNr = 0

            Else
                For kolumn = 0 To 17
                    If lab Is Lab_Sok(kolumn) Then
                        Text_Sok(kolumn).Text = ""
                    End If
                Next
            End If
        ElseIf f Is SokningK Then
            ' This branch has the same layout and label numbering as the Sokning branch, but uses
            ' the K-suffixed arrays and counters.
            If lab Is Lab_SokK(18) Then 'Nollställer personposterna
                For kolumn = 0 To 4
                    Text_SokK(kolumn).Text = ""
                Next
            ElseIf lab Is Lab_SokK(19) Then  'Nollställer makeposterna
                For kolumn = 5 To 10
                    Text_SokK(kolumn).Text = ""
                Next
            ElseIf lab Is Lab_SokK(20) Then  'Nollställer fadderposterna
                For kolumn = 11 To 17
                    Text_SokK(kolumn).Text = ""
                Next
            ElseIf lab Is Lab_SokK(21) Then  'Nollställer samtliga
                For kolumn = 0 To 17
                    Text_SokK(kolumn).Text = ""
                Next
            ElseIf lab Is Lab_SokK(22) Then  'Nollställer sortering
                For kolumn = 0 To 17
                    Text_SortK(kolumn).Text = ""
                Next
                sSokNrK = 0
            ElseIf lab Is Lab_SokK(23) Then   'Nollställer utdata
                For kolumn = 0 To 17
                    Text_UtK(kolumn).Text = ""
                Next
                uSokNrK = 0

            Else
                For kolumn = 0 To 17
                    If lab Is Lab_SokK(kolumn) Then
                        Text_SokK(kolumn).Text = ""
                    End If
                Next
            End If
        ElseIf f Is Sortering Then
            ' The numbering is the same as on Sokning, with one extra group label, 24, that
            ' empties only the column-width boxes.
            If lab Is Lab_SSort(18) Then 'Nollställer personposterna
                For kolumn = 0 To 4
                    Text_SSok(kolumn).Text = ""
                Next
            ElseIf lab Is Lab_SSort(19) Then  'Nollställer makeposterna
                For kolumn = 5 To 10
                    Text_SSok(kolumn).Text = ""
                Next
            ElseIf lab Is Lab_SSort(20) Then  'Nollställer fadderposterna
                For kolumn = 11 To 17
                    Text_SSok(kolumn).Text = ""
                Next
            ElseIf lab Is Lab_SSort(21) Then  'Nollställer samtliga
                For kolumn = 0 To 17
                    Text_SSok(kolumn).Text = ""
                Next
            ElseIf lab Is Lab_SSort(22) Then  'Nollställer sortering
                For kolumn = 0 To 17
                    Text_SSort(kolumn).Text = ""
                Next
                sSokSortNr = 0
            ElseIf lab Is Lab_SSort(23) Then   'Nollställer utdata
                ' Clearing output also empties the width boxes and txtKolumnRubrik, so after label
                ' 23 no width or heading from the old output remains. Label 24 clears the widths
                ' alone.
                For kolumn = 0 To 17
                    Text_SUt(kolumn).Text = ""
                    Text_SVidd(kolumn).Text = ""
                Next
                txtKolumnRubrik.Text = ""
                uSokSortNr = 0
            ElseIf lab Is Lab_SSort(24) Then   'Nollställer kolumnbredd
                For kolumn = 0 To 17
                    Text_SVidd(kolumn).Text = ""
                Next
            Else
                For kolumn = 0 To 17
                    If lab Is Lab_SSort(kolumn) Then
                        Text_SSok(kolumn).Text = ""
                    End If
                Next
            End If
        ElseIf f Is MultiSok Then
            ' Same numbering as Sokning, applied to the MSok, MSort and MUt arrays with their own
            ' counters.
            If lab Is Lab_MSok(18) Then 'Nollställer personposterna
                For kolumn = 0 To 4
                    Text_MSok(kolumn).Text = ""
                Next
            ElseIf lab Is Lab_MSok(19) Then  'Nollställer makeposterna
                For kolumn = 5 To 10
                    Text_MSok(kolumn).Text = ""
                Next
            ElseIf lab Is Lab_MSok(20) Then  'Nollställer fadderposterna
                For kolumn = 11 To 17
                    Text_MSok(kolumn).Text = ""
                Next
            ElseIf lab Is Lab_MSok(21) Then  'Nollställer samtliga
                For kolumn = 0 To 17
                    Text_MSok(kolumn).Text = ""
                Next
            ElseIf lab Is Lab_MSok(22) Then  'Nollställer sortering
                For kolumn = 0 To 17
                    Text_MSort(kolumn).Text = ""
                Next
                sSokMultiNr = 0
            ElseIf lab Is Lab_MSok(23) Then   'Nollställer utdata
                For kolumn = 0 To 17
                    Text_MUt(kolumn).Text = ""
                Next
                uSokMultiNr = 0

            Else
                For kolumn = 0 To 17
                    If lab Is Lab_MSok(kolumn) Then
                        Text_MSok(kolumn).Text = ""
                    End If
                Next
            End If
        ElseIf f Is SokVigsel Then
            ' J is the same offset as on Vigsel. With antalVigFält = 7 (J = 2), labels 11..16 are
            ' the group labels: 11 clears box 0, 12 clears 1–6, 13 clears 7–10, 14 clears 0–10,
            ' and 15 and 16 clear sort and output 0–10. Otherwise labels 9..14 cover the ranges
            ' 1–4, 5–8 and 0–8.
            Dim J As Integer
            J = 0
            If antalVigFält = 7 Then J = 2
            If lab Is Lab_SokVig(9 + J) Then 'Nollställer personposterna
                Text_SokVig(0).Text = ""
            ElseIf lab Is Lab_SokVig(10 + J) Then  'Nollställer kyrksöksposterna
                For kolumn = 1 To 4 + J
                    Text_SokVig(kolumn).Text = ""
                Next
            ElseIf lab Is Lab_SokVig(11 + J) Then  'Nollställer brudparsposterna
                For kolumn = 5 + J To 8 + J
                    Text_SokVig(kolumn).Text = ""
                Next
            ElseIf lab Is Lab_SokVig(12 + J) Then  'Nollställer samtliga
                For kolumn = 0 To 8 + J
                    Text_SokVig(kolumn).Text = ""
                Next
            ElseIf lab Is Lab_SokVig(13 + J) Then  'Nollställer sortering
                For kolumn = 0 To 8 + J
                    Text_SortVig(kolumn).Text = ""
                Next
                sSokVigNr = 0
            ElseIf lab Is Lab_SokVig(14 + J) Then   'Nollställer utdata
                For kolumn = 0 To 8 + J
                    Text_UtVig(kolumn).Text = ""
                Next
                uSokVigNr = 0
            Else
                ' The single-field loop stops at 8 + J. This keeps it below the first group label,
                ' 9 + J, so a group label never clears a box by index.
                For kolumn = 0 To 8 + J
                    If lab Is Lab_SokVig(kolumn) Then Text_SokVig(kolumn).Text = ""
                Next kolumn
            End If
        ElseIf f Is SokXtab1 Or f Is SokXtab2 Or f Is SokXtab3 Or f Is SokXtab4 Or f Is SokXtab5 Or f Is SokXtab6 Or f Is SokXtab7 Or f Is SokXtab8 Or f Is SokXtab9 Then
            ' antText starts at 0. If the call below fails, the loops 5 To 0 do not run and only
            ' fixed-range clearing can take effect.
            Dim antText As Integer
            antText = 0
            ' This call must come before the label tests, because it refills the working arrays
            ' Lab_SokX, Text_SokX, Text_SortX and Text_UtX with this form's controls. Its return
            ' value is the highest text-box index.
            antText = SokXForm_kontroller(f, Lab_SokX, Text_SokX, Text_SortX, Text_UtX)
            ' Labels 5–10 are group controls. They clear boxes 0–2, boxes 3–4, boxes 5..antText,
            ' all boxes, all sort boxes or all output boxes.
            If lab Is Lab_SokX(5) Then  'Nollställer dubbelpostfälten
                For kolumn = 0 To 2
                    Text_SokX(kolumn).Text = ""
                Next
            ElseIf lab Is Lab_SokX(6) Then  'Nollställer datumfälten
                For kolumn = 3 To 4
                    Text_SokX(kolumn).Text = ""
                Next
            ElseIf lab Is Lab_SokX(7) Then  'Nollställer TEXTfälten
                For kolumn = 5 To antText
                    Text_SokX(kolumn).Text = ""
                Next
            ElseIf lab Is Lab_SokX(8) Then  'Nollställer sökfälten
                For kolumn = 0 To antText
                    Text_SokX(kolumn).Text = ""
                Next
            ElseIf lab Is Lab_SokX(9) Then  'Nollställer sortering
                For kolumn = 0 To antText
                    Text_SortX(kolumn).Text = ""
                Next
                ' Each of the nine forms keeps its own sort counter, so only the one matching f is
                ' zeroed.
                If f Is SokXtab1 Then sSokX1Nr = 0
                If f Is SokXtab2 Then sSokX2Nr = 0
                If f Is SokXtab3 Then sSokX3Nr = 0
                If f Is SokXtab4 Then sSokX4Nr = 0
                If f Is SokXtab5 Then sSokX5Nr = 0
                If f Is SokXtab6 Then sSokX6Nr = 0
                If f Is SokXtab7 Then sSokX7Nr = 0
                If f Is SokXtab8 Then sSokX8Nr = 0
                If f Is SokXtab9 Then sSokX9Nr = 0
            ElseIf lab Is Lab_SokX(10) Then   'Nollställer utdata
                For kolumn = 0 To antText
                    Text_UtX(kolumn).Text = ""
                Next
                ' The output counters are reset per form in the same way.
                If f Is SokXtab1 Then uSokX1Nr = 0
                If f Is SokXtab2 Then uSokX2Nr = 0
                If f Is SokXtab3 Then uSokX3Nr = 0
                If f Is SokXtab4 Then uSokX4Nr = 0
                If f Is SokXtab5 Then uSokX5Nr = 0
                If f Is SokXtab6 Then uSokX6Nr = 0
                If f Is SokXtab7 Then uSokX7Nr = 0
                If f Is SokXtab8 Then uSokX8Nr = 0
                If f Is SokXtab9 Then uSokX9Nr = 0
            Else
                ' Field labels skip over the six group labels. Labels 0–4 map to boxes 0–4, and
                ' labels from 11 upward map to boxes from 5 upward, e.g. Lab_SokX(11) empties
                ' Text_SokX(5).
                For kolumn = 0 To 4
                    If lab Is Lab_SokX(kolumn) Then Text_SokX(kolumn).Text = ""
                Next kolumn
                For kolumn = 5 To antText
                    If lab Is Lab_SokX(kolumn + 6) Then Text_SokX(kolumn).Text = ""
                Next kolumn
            End If
        ElseIf f Is XTab1 Then
            ' The loop starts at 1, so element 0 of the label array is never matched. A label
            ' whose text contains "Ordning" leaves its box untouched; under Option Compare Text
            ' this match ignores case. And evaluates both sides, so InStr runs for every index.
            For kolumn = 1 To UBound(Lab_XFält1)
                If lab Is Lab_XFält1(kolumn) And InStr(1, Lab_XFält1(kolumn).Text, "Ordning") = 0 Then
                    Text_XFält1(kolumn).Text = ""
                End If
            Next kolumn
        ElseIf f Is XTab2 Then
            ' XTab2 through XTab9 follow the same rule, each with its own label and text-box
            ' arrays.
            For kolumn = 1 To UBound(Lab_XFält2)
                If lab Is Lab_XFält2(kolumn) And InStr(1, Lab_XFält2(kolumn).Text, "Ordning") = 0 Then
                    Text_XFält2(kolumn).Text = ""
                End If
            Next kolumn
        ElseIf f Is XTab3 Then
            For kolumn = 1 To UBound(Lab_XFält3)
                If lab Is Lab_XFält3(kolumn) And InStr(1, Lab_XFält3(kolumn).Text, "Ordning") = 0 Then
                    Text_XFält3(kolumn).Text = ""
                End If
            Next kolumn
        ElseIf f Is XTab4 Then
            For kolumn = 1 To UBound(Lab_XFält4)
                If lab Is Lab_XFält4(kolumn) And InStr(1, Lab_XFält4(kolumn).Text, "Ordning") = 0 Then
                    Text_XFält4(kolumn).Text = ""
                End If
            Next kolumn
        ElseIf f Is XTab5 Then
            For kolumn = 1 To UBound(Lab_XFält5)
                If lab Is Lab_XFält5(kolumn) And InStr(1, Lab_XFält5(kolumn).Text, "Ordning") = 0 Then
                    Text_XFält5(kolumn).Text = ""
                End If
            Next kolumn
        ElseIf f Is XTab6 Then
            For kolumn = 1 To UBound(Lab_XFält6)
                If lab Is Lab_XFält6(kolumn) And InStr(1, Lab_XFält6(kolumn).Text, "Ordning") = 0 Then
                    Text_XFält6(kolumn).Text = ""
                End If
            Next kolumn
        ElseIf f Is XTab7 Then
            For kolumn = 1 To UBound(Lab_XFält7)
                If lab Is Lab_XFält7(kolumn) And InStr(1, Lab_XFält7(kolumn).Text, "Ordning") = 0 Then
                    Text_XFält7(kolumn).Text = ""
                End If
            Next kolumn
        ElseIf f Is XTab8 Then
            For kolumn = 1 To UBound(Lab_XFält8)
                If lab Is Lab_XFält8(kolumn) And InStr(1, Lab_XFält8(kolumn).Text, "Ordning") = 0 Then
                    Text_XFält8(kolumn).Text = ""
                End If
            Next kolumn
        ElseIf f Is XTab9 Then
            For kolumn = 1 To UBound(Lab_XFält9)
                If lab Is Lab_XFält9(kolumn) And InStr(1, Lab_XFält9(kolumn).Text, "Ordning") = 0 Then
                    Text_XFält9(kolumn).Text = ""
                End If
            Next kolumn
        End If

    End Sub
    ''' <summary>
    ''' Points the four ByRef working arrays at the controls of the SokXtab form passed in and
    ''' returns the top index of its text-box array. All three text arrays are sized from the
    ''' search-box array, so they are assumed to share that bound.
    ''' </summary>
    Private Function SokXForm_kontroller(ByVal f As System.Windows.Forms.Form, ByRef Lab_SokX() As System.Windows.Forms.Label, ByRef Text_SokX() As System.Windows.Forms.TextBox, ByRef Text_SortX() As System.Windows.Forms.TextBox, ByRef Text_UtX() As System.Windows.Forms.TextBox) As Integer
        ' If f is none of the nine forms, both bounds stay 0. Each working array is then resized
        ' to one empty slot, and 0 is returned.
        On Error Resume Next
        Dim kolumn As Integer
        Dim antSöklabels As Integer 'Antal Söklabels
        Dim antSökfält As Integer 'Antal Söktextbox och Texter
        antSöklabels = 0
        antSökfält = 0

        'Den här proceduren kontrollerar hur många kolumner varje databastabell har och
        'allokerar därefter Söklabels array och Text_Sokarray till rätt dimension
        'beroende på vilken tabellsrukturerna har i de olika databaserna i huvud, slave hjälpbaser o.s.v.

        If f Is SokXtab1 Then 'Söktab
            ' UBound gives the highest index, not a count; an array 0..15 yields 15. The label
            ' bound is kept separately because the label array also holds the six group labels.
            antSöklabels = UBound(Lab_SokX1)
            antSökfält = UBound(Text_SokX1)
        End If
        If f Is SokXtab2 Then 'Söktab
            antSöklabels = UBound(Lab_SokX2)
            antSökfält = UBound(Text_SokX2)
        End If
        If f Is SokXtab3 Then 'Söktab
            antSöklabels = UBound(Lab_SokX3)
            antSökfält = UBound(Text_SokX3)
        End If
        If f Is SokXtab4 Then 'Söktab
            antSöklabels = UBound(Lab_SokX4)
            antSökfält = UBound(Text_SokX4)
        End If
        If f Is SokXtab5 Then 'Söktab
            antSöklabels = UBound(Lab_SokX5)
            antSökfält = UBound(Text_SokX5)
        End If
        If f Is SokXtab6 Then 'Söktab
            antSöklabels = UBound(Lab_SokX6)
            antSökfält = UBound(Text_SokX6)
        End If
        If f Is SokXtab7 Then 'Söktab
            antSöklabels = UBound(Lab_SokX7)
            antSökfält = UBound(Text_SokX7)
        End If
        If f Is SokXtab8 Then 'Söktab
            antSöklabels = UBound(Lab_SokX8)
            antSökfält = UBound(Text_SokX8)
        End If
        If f Is SokXtab9 Then 'Söktab
            antSöklabels = UBound(Lab_SokX9)
            antSökfält = UBound(Text_SokX9)
        End If

        ' ReDim without Preserve replaces the arrays outright. Because they are ByRef, the
        ' caller's variables receive the new arrays, and nothing from a previous form is left in
        ' them.
        ReDim Lab_SokX(antSöklabels)
        ReDim Text_SokX(antSökfält)
        ReDim Text_SortX(antSökfält)
        ReDim Text_UtX(antSökfält)
        If f Is SokXtab1 Then 'Söktab
            ' Only references are copied. Setting Text_SokX(k).Text later therefore changes the
            ' box on the form itself.
            For kolumn = 0 To antSöklabels
                Lab_SokX(kolumn) = Lab_SokX1(kolumn)
            Next kolumn
            For kolumn = 0 To antSökfält
                Text_SokX(kolumn) = Text_SokX1(kolumn)
                Text_SortX(kolumn) = Text_SortX1(kolumn)
                Text_UtX(kolumn) = Text_UtX1(kolumn)
            Next kolumn
        ElseIf f Is SokXtab2 Then 'Söktab
            For kolumn = 0 To antSöklabels
                Lab_SokX(kolumn) = Lab_SokX2(kolumn)
            Next kolumn
            For kolumn = 0 To antSökfält
                Text_SokX(kolumn) = Text_SokX2(kolumn)
                Text_SortX(kolumn) = Text_SortX2(kolumn)
                Text_UtX(kolumn) = Text_UtX2(kolumn)
            Next kolumn
        ElseIf f Is SokXtab3 Then 'Söktab
            For kolumn = 0 To antSöklabels
                Lab_SokX(kolumn) = Lab_SokX3(kolumn)
            Next kolumn
            For kolumn = 0 To antSökfält
                Text_SokX(kolumn) = Text_SokX3(kolumn)
                Text_SortX(kolumn) = Text_SortX3(kolumn)
                Text_UtX(kolumn) = Text_UtX3(kolumn)
            Next kolumn
        ElseIf f Is SokXtab4 Then 'Söktab
            For kolumn = 0 To antSöklabels
                Lab_SokX(kolumn) = Lab_SokX4(kolumn)
            Next kolumn
            For kolumn = 0 To antSökfält
                Text_SokX(kolumn) = Text_SokX4(kolumn)
                Text_SortX(kolumn) = Text_SortX4(kolumn)
                Text_UtX(kolumn) = Text_UtX4(kolumn)
            Next kolumn
        ElseIf f Is SokXtab5 Then 'Söktab
            For kolumn = 0 To antSöklabels
                Lab_SokX(kolumn) = Lab_SokX5(kolumn)
            Next kolumn
            For kolumn = 0 To antSökfält
                Text_SokX(kolumn) = Text_SokX5(kolumn)
                Text_SortX(kolumn) = Text_SortX5(kolumn)
                Text_UtX(kolumn) = Text_UtX5(kolumn)
            Next kolumn
        ElseIf f Is SokXtab6 Then 'Söktab
            For kolumn = 0 To antSöklabels
                Lab_SokX(kolumn) = Lab_SokX6(kolumn)
            Next kolumn
            For kolumn = 0 To antSökfält
                Text_SokX(kolumn) = Text_SokX6(kolumn)
                Text_SortX(kolumn) = Text_SortX6(kolumn)
                Text_UtX(kolumn) = Text_UtX6(kolumn)
            Next kolumn
        ElseIf f Is SokXtab7 Then 'Söktab
            For kolumn = 0 To antSöklabels
                Lab_SokX(kolumn) = Lab_SokX7(kolumn)
            Next kolumn
            For kolumn = 0 To antSökfält
                Text_SokX(kolumn) = Text_SokX7(kolumn)
                Text_SortX(kolumn) = Text_SortX7(kolumn)
                Text_UtX(kolumn) = Text_UtX7(kolumn)
            Next kolumn
        ElseIf f Is SokXtab8 Then 'Söktab
            For kolumn = 0 To antSöklabels
                Lab_SokX(kolumn) = Lab_SokX8(kolumn)
            Next kolumn
            For kolumn = 0 To antSökfält
                Text_SokX(kolumn) = Text_SokX8(kolumn)
                Text_SortX(kolumn) = Text_SortX8(kolumn)
                Text_UtX(kolumn) = Text_UtX8(kolumn)
            Next kolumn
        ElseIf f Is SokXtab9 Then 'Söktab
            For kolumn = 0 To antSöklabels
                Lab_SokX(kolumn) = Lab_SokX9(kolumn)
            Next kolumn
            For kolumn = 0 To antSökfält
                Text_SokX(kolumn) = Text_SokX9(kolumn)
                Text_SortX(kolumn) = Text_SortX9(kolumn)
                Text_UtX(kolumn) = Text_UtX9(kolumn)
            Next kolumn
        End If
        ' The caller uses this value as the upper loop bound for the search, sort and output
        ' boxes.
        SokXForm_kontroller = antSökfält
    End Function
End Module
