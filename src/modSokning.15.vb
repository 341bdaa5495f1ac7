' Manages saved search settings and turns typed search conditions into SQL WHERE fragments. The
' settings sit in up to nine registry slots under NyckelDefault's Sokval key. Sokval_Sokform lists
' the slots that belong to the Sokning form in a combo box. Sokval_Oppna opens a slot's form
' through Ladda_Sok and fills its buttons and text boxes from a stored '@'-separated string, and
' Sokval_TaBort deletes a slot on right-click and hides its menu item. SökAlg1 lets SökAlg0 split
' a condition into operators and operands, then builds the clause, using SökAlgVärde to quote
' values; SökAlgDatum normalises dates that end in a wildcard.
Imports System.Data.SqlClient
Imports System.Data.Sql
Imports System.Windows.Forms
Imports System.Drawing
Partial Module modSokning

#Region "Context meny och dess rutiner"

    ''' <summary>
    ''' Enables both save commands when a search form becomes active and records it in AktSokForm;
    ''' disabling clears AktSokForm, so later saves have no target form.
    ''' </summary>
    Public Sub Menyer_Sokval(f As Form, ByVal bool As Boolean)

        ' On Error Resume Next skips a failing step and still runs the remaining lines; every
        ' routine in this module except SökAlgVärde uses the same handling.
        On Error Resume Next
        MDIBranero.SokvalSparaMenu.Enabled = bool
        MDIBranero.SokvalSparaSomMenu.Enabled = bool
        If bool Then
            AktSokForm = f
        Else
            AktSokForm = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Fills lista with the saved settings that belong to the Sokning form, each shown as slot
    ''' number, a space and its name, e.g. slot 3 named Test appears as "3 Test".
    ''' </summary>
    Private Sub Sokval_Sokform(ByVal lista As ToolStripComboBox)
        On Error Resume Next

        Dim SokOrt As String
        Dim SokInstOrt As String
        Dim SokInstNamn As String
        Dim SokInstForm As String
        Dim tal As Integer
        ' Nothing is listed unless skarp is set and the Sokning form is open; the list is cleared
        ' first, so repeated calls never duplicate entries.
        If Not skarp Then Exit Sub
        If IsFormOpen(Sokning) = False Then Exit Sub

        lista.Items.Clear()

        ' Registry.GetValue needs the full key path including the hive, so NyckelDefault is used
        ' whole here, giving paths such as NyckelDefault & "Sokval\Sokinst3\".
        SokOrt = modAktuellPerson.NyckelDefault & "Sokval\"
        SokOrt = SokOrt & "Sokinst"
        For tal = 1 To 9
            SokInstOrt = SokOrt & tal & "\"
            ' A missing key or value returns Nothing, which VB compares as equal to "", so empty
            ' slots are skipped.
            SokInstNamn = My.Computer.Registry.GetValue(SokInstOrt, "Namn", Nothing)
            If SokInstNamn <> "" Then
                SokInstForm = My.Computer.Registry.GetValue(SokInstOrt, "Form", Nothing)

                If SokInstForm = "Sokning" Then
                    lista.Items.Add(tal & " " & SokInstNamn)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Deletes one saved setting, but only on a right mouse click and only after the user confirms;
    ''' a left click does nothing here.
    ''' </summary>
    Public Sub Sokval_TaBort(ByVal SokInstMenu As ToolStripMenuItem, ByVal sokInstNr As Integer, ByVal Musknapp As MouseButtons)
        On Error Resume Next

        Dim SokOrt As String
        Dim SokInst As String

        SokInst = "Sokinst" & sokInstNr

        ' DeleteSubKey on CurrentUser takes a path relative to the hive, so the first
        ' Len("HKEY_CURRENT_USER\") characters of NyckelDefault are cut off; this assumes
        ' NyckelDefault starts with exactly that prefix.
        SokOrt = Mid(NyckelDefault, Len("HKEY_CURRENT_USER\") + 1) & "Sokval\" & SokInst
        If Musknapp = MouseButtons.Right Then
            If MsgBox("Ska inställningen tas bort:  " & SokInstMenu.Text, vbYesNo + vbQuestion, "Ta bort inställning") = vbYes Then

                My.Computer.Registry.CurrentUser.DeleteSubKey(SokOrt)
                SokInstMenu.Visible = False
                ' Str puts a leading space before a positive number, so slot 4 gets the text
                ' "Sökinst 4".
                SokInstMenu.Text = "Sökinst" & Str(sokInstNr)

                ' The separator is hidden only when all nine setting items are hidden; any visible
                ' item ends the routine here.
                If MDIBranero.Sokinst1.Visible Or MDIBranero.Sokinst2.Visible Or MDIBranero.Sokinst3.Visible Then Exit Sub
                If MDIBranero.Sokinst4.Visible Or MDIBranero.Sokinst5.Visible Or MDIBranero.Sokinst6.Visible Then Exit Sub
                If MDIBranero.Sokinst7.Visible Or MDIBranero.Sokinst8.Visible Or MDIBranero.Sokinst9.Visible Then Exit Sub
                MDIBranero.SokInstSeparator.Visible = False

            End If
        End If
    End Sub
    ''' <summary>
    ''' Restores saved setting sokInstNr. It reads the setting's name, target form and packed
    ''' settings string, opens the form through Ladda_Sok, then sets the title and tags the form's
    ''' label with the slot key. Finally it unpacks the string into buttons and text boxes.
    ''' </summary>
    Public Sub Sokval_Oppna(ByVal sokInstNr As Integer, ByVal Musknapp As MouseButtons)
        On Error Resume Next

        Dim SokOrt As String
        Dim SokInst As String
        Dim SokInstNamn As String
        Dim SokInstForm As String
        Dim SokInstInst As String
        Dim SokInstPart As String
        Dim SokInstOrt As String
        Dim SokInstFalt1 As String
        Dim SokInstFalt2 As String
        Dim SokInstFalt3 As String
        Dim StrLength1 As Integer
        Dim tal As Integer
        Dim tal3 As Integer
        Dim tal3Max As Integer
        Dim Falt As Integer
        Dim Gate As Form

        SokInst = "Sokinst" & sokInstNr

        ' Strips the hive the same way as Sokval_TaBort, then puts the prefix back, because
        ' GetValue needs the full path.
        SokOrt = Mid(NyckelDefault, Len("HKEY_CURRENT_USER\") + 1) & "Sokval\" & SokInst & "\"
        SokOrt = "HKEY_CURRENT_USER\" & SokOrt

        SokInstNamn = My.Computer.Registry.GetValue(SokOrt, "Namn", Nothing)
        SokInstForm = My.Computer.Registry.GetValue(SokOrt, "Form", Nothing)
        SokInstInst = My.Computer.Registry.GetValue(SokOrt, "Inst", Nothing)

        ' tal3Max counts button tokens for the first form group and starts at 2, so the first
        ' stored button state goes to index 3, the next to 4, and so on.
        tal3Max = 2
        If SokInstForm = "Sokning" Then
            Gate = Sokning
        ElseIf SokInstForm = "Sortering" Then
            Gate = Sortering
        ElseIf SokInstForm = "SokVigsel" Then
            Gate = SokVigsel
        ElseIf SokInstForm = "SokFamilj" Then
            Gate = SokFamilj
        ElseIf SokInstForm = "SokForalder" Then
            Gate = SokForalder
        ElseIf SokInstForm = "SokText" Then
            Gate = SokText
        ElseIf SokInstForm = "SokFadder" Then
            Gate = SokFadder
        ElseIf SokInstForm = "SokBild" Then
            Gate = SokBild
        ElseIf SokInstForm = "SokXTab1" Then
            Gate = SokXtab1
        ElseIf SokInstForm = "SokXTab2" Then
            Gate = SokXtab2
        ElseIf SokInstForm = "SokXTab3" Then
            Gate = SokXtab3
        ElseIf SokInstForm = "SokXTab4" Then
            Gate = SokXtab4
        ElseIf SokInstForm = "SokXTab5" Then
            Gate = SokXtab5
        ElseIf SokInstForm = "SokXTab6" Then
            Gate = SokXtab6
        ElseIf SokInstForm = "SokXTab7" Then
            Gate = SokXtab7
        ElseIf SokInstForm = "SokXTab8" Then
            Gate = SokXtab8
        ElseIf SokInstForm = "SokXTab9" Then
            Gate = SokXtab9
        End If

        ' The form is loaded before its title, label tag and fields are filled in below.
        Ladda_Sok(Gate, MouseButtons.Left)
        ' The XTab forms get no title or tag; only the eight named forms are handled in this
        ' chain.
        If SokInstForm = "Sokning" Then
            Sokning.Text = "Sökning Personer: " & SokInstNamn
            lbl_Tom_Sokning.Tag = "Sokinst" & sokInstNr

        ElseIf SokInstForm = "Sortering" Then
            Sortering.Text = "Sortering: " & SokInstNamn
            lbl_Tom_SokSort.Tag = "Sokinst" & sokInstNr

        ElseIf SokInstForm = "SokVigsel" Then
            SokVigsel.Text = "Sökning Vigslar: " & SokInstNamn
            lbl_Tom_SokVig.Tag = "Sokinst" & sokInstNr

        ElseIf SokInstForm = "SokFamilj" Then
            SokFamilj.Text = "Sökning Familjer: " & SokInstNamn
            lbl_Tom_SokFam.Tag = "Sokinst" & sokInstNr

        ElseIf SokInstForm = "SokForalder" Then
            SokForalder.Text = "Sökning Förälder: " & SokInstNamn
            lbl_Tom_SokForald.Tag = "Sokinst" & sokInstNr

        ElseIf SokInstForm = "SokText" Then
            SokText.Text = "Sökning Text: " & SokInstNamn
            lbl_Tom_SokText.Tag = "Sokinst" & sokInstNr

        ElseIf SokInstForm = "SokFadder" Then
            SokFadder.Text = "Sökning Faddrar: " & SokInstNamn
            lbl_Tom_SokFadder.Tag = "Sokinst" & sokInstNr

        ElseIf SokInstForm = "SokBild" Then
            SokBild.Text = "Sökning Bilder: " & SokInstNamn
            lbl_Tom_SokBild.Tag = "Sokinst" & sokInstNr

        End If
        ' Inst is a sequence of tokens, each ending in "@". A token is either
        ' "Checked"/"Unchecked" for a toolbar button or a field token
        ' "N.search/sort/output[/width]", where N is the control index. At most 21 tokens are
        ' read, because tal3 is tested before it is incremented from 0.
        If SokInstForm = "Sokning" Or SokInstForm = "Sortering" Or SokInstForm = "SokVigsel" Or Left(SokInstForm, 7) = "SokXTab" Then
            Do
                If SokInstInst = "" Or tal3 > 20 Then Exit Do
                tal3 = tal3 + 1
                ' Every token, including the last, must end with "@"; InStr finds it and the text
                ' before it is the token.
                StrLength1 = InStr(1, SokInstInst, "@", CompareMethod.Text)
                SokInstPart = Left(SokInstInst, StrLength1 - 1)
                SokInstInst = Mid(SokInstInst, StrLength1 + 1)
                If SokInstPart = "Checked" Or SokInstPart = "Unchecked" Then
                    'Knapp

                    tal3Max = tal3Max + 1
                    StrLength1 = 0
                    If SokInstForm = "Sokning" Then
                        ' For Sokning, ToolStripButton_Checked is called only for buttons saved as
                        ' checked.
                        tBtn_Sokning(tal3Max).Checked = (SokInstPart = "Checked")
                        If SokInstPart = "Checked" Then ToolStripButton_Checked(tBtn_Sokning(tal3Max), True)
                    ElseIf SokInstForm = "Sortering" Then
                        tBtn_SokSort(tal3Max).Checked = (SokInstPart = "Checked")
                        ' Here ToolStripButton_Checked is called on button 3, whatever index
                        ' tal3Max has reached.
                        ToolStripButton_Checked(tBtn_SokSort(3), False)
                    ElseIf SokInstForm = "SokVigsel" Then
                        tBtn_SokVig(tal3Max).Checked = (SokInstPart = "Checked")
                        ToolStripButton_Checked(tBtn_SokVig(3), False)

                    End If
                Else
                    'Fält
                    StrLength1 = InStr(1, SokInstPart, ".", CompareMethod.Text)
                    ' Falt is the integer before the first ".", e.g. "5.Anders%/1/X/20" gives Falt
                    ' 5 and leaves "Anders%/1/X/20".
                    Falt = CInt(Left(SokInstPart, StrLength1 - 1))
                    SokInstPart = Mid(SokInstPart, StrLength1 + 1)
                    tal = 0
                    Do
                        ' The inner loop parses once when the field part contains a "/", after
                        ' which SokInstPart is emptied; with no "/" nothing is assigned and it
                        ' ends after four passes.
                        If SokInstPart = "" Or tal > 3 Then Exit Do
                        tal = tal + 1
                        StrLength1 = InStr(1, SokInstPart, "/", CompareMethod.Text)
                        If StrLength1 > 0 Then
                            ' Continuing the example: search "Anders%", sort "1", output "X", and
                            ' the text after a third "/" ("20") goes to SokInstOrt. Without a
                            ' third "/" the rest becomes the output value and SokInstOrt is empty.
                            ' The layout expects at least two slashes.
                            SokInstFalt1 = Trim(Left(SokInstPart, StrLength1 - 1))
                            SokInstPart = Mid(SokInstPart, StrLength1 + 1)
                            StrLength1 = InStr(1, SokInstPart, "/", CompareMethod.Text)
                            SokInstFalt2 = Trim(Left(SokInstPart, StrLength1 - 1))
                            SokInstPart = Mid(SokInstPart, StrLength1 + 1)
                            StrLength1 = InStr(1, SokInstPart, "/", CompareMethod.Text)
                            If StrLength1 > 0 Then
                                SokInstFalt3 = Trim(Left(SokInstPart, StrLength1 - 1))
                                SokInstOrt = Trim(Mid(SokInstPart, StrLength1 + 1))
                            Else
                                SokInstFalt3 = Trim(Mid(SokInstPart, StrLength1 + 1))
                                SokInstOrt = ""
                            End If
                            If SokInstForm = "Sokning" Then
                                Text_Sok(Falt).Text = SokInstFalt1
                                Text_Sort(Falt).Text = SokInstFalt2
                                Text_Ut(Falt).Text = SokInstFalt3
                            ElseIf SokInstForm = "Sortering" Then
                                Text_SSok(Falt).Text = SokInstFalt1
                                Text_SSort(Falt).Text = SokInstFalt2

                                Text_SUt(Falt).Text = SokInstFalt3
                                ' Only the Sortering form uses the fourth part, placing it in its
                                ' width box.
                                Text_SVidd(Falt).Text = SokInstOrt

                            ElseIf SokInstForm = "SokVigsel" Then
                                Text_SokVig(Falt).Text = SokInstFalt1
                                Text_SortVig(Falt).Text = SokInstFalt2

                                Text_UtVig(Falt).Text = SokInstFalt3
                            ElseIf SokInstForm = "SokXTab1" Then
                                Text_SokX1(Falt).Text = SokInstFalt1
                                Text_SortX1(Falt).Text = SokInstFalt2

                                Text_UtX1(Falt).Text = SokInstFalt3
                            ElseIf SokInstForm = "SokXTab2" Then
                                Text_SokX2(Falt).Text = SokInstFalt1
                                Text_SortX2(Falt).Text = SokInstFalt2

                                Text_UtX2(Falt).Text = SokInstFalt3
                            ElseIf SokInstForm = "SokXTab3" Then
                                Text_SokX3(Falt).Text = SokInstFalt1
                                Text_SortX3(Falt).Text = SokInstFalt2

                                Text_UtX3(Falt).Text = SokInstFalt3
                            ElseIf SokInstForm = "SokXTab4" Then
                                Text_SokX4(Falt).Text = SokInstFalt1
                                Text_SortX4(Falt).Text = SokInstFalt2

                                Text_UtX4(Falt).Text = SokInstFalt3
                            ElseIf SokInstForm = "SokXTab5" Then
                                Text_SokX5(Falt).Text = SokInstFalt1
                                Text_SortX5(Falt).Text = SokInstFalt2

                                Text_UtX5(Falt).Text = SokInstFalt3
                            ElseIf SokInstForm = "SokXTab6" Then
                                Text_SokX6(Falt).Text = SokInstFalt1
                                Text_SortX6(Falt).Text = SokInstFalt2

                                Text_UtX6(Falt).Text = SokInstFalt3
                            ElseIf SokInstForm = "SokXTab7" Then
                                Text_SokX7(Falt).Text = SokInstFalt1
                                Text_SortX7(Falt).Text = SokInstFalt2

                                Text_UtX7(Falt).Text = SokInstFalt3
                            ElseIf SokInstForm = "SokXTab8" Then
                                Text_SokX8(Falt).Text = SokInstFalt1
                                Text_SortX8(Falt).Text = SokInstFalt2

                                Text_UtX8(Falt).Text = SokInstFalt3
                            ElseIf SokInstForm = "SokXTab9" Then
                                Text_SokX9(Falt).Text = SokInstFalt1
                                Text_SortX9(Falt).Text = SokInstFalt2

                                Text_UtX9(Falt).Text = SokInstFalt3
                            End If

                            ' Emptying the part ends the inner loop after one parsed field.
                            SokInstPart = ""
                        End If
                    Loop
                End If
            Loop
        ElseIf SokInstForm = "SokFamilj" Or SokInstForm = "SokForalder" Or SokInstForm = "SokText" Or SokInstForm = "SokFadder" Or SokInstForm = "SokBild" Then
            ' This group stores no sort or output values: field tokens are "N.value", and every
            ' button token sets button 3, so with several button tokens the last one wins.
            Do
                If SokInstInst = "" Or tal3 > 20 Then Exit Do
                tal3 = tal3 + 1
                StrLength1 = InStr(1, SokInstInst, "@", CompareMethod.Text)
                SokInstPart = Left(SokInstInst, StrLength1 - 1)
                SokInstInst = Mid(SokInstInst, StrLength1 + 1)
                If SokInstPart = "Checked" Or SokInstPart = "Unchecked" Then
                    'Knapp
                    If SokInstForm = "SokFamilj" Then
                        tBtn_SokFam(3).Checked = (SokInstPart = "Checked")
                        ToolStripButton_Checked(tBtn_SokFam(3), False)
                    ElseIf SokInstForm = "SokForalder" Then
                        tBtn_SokForald(3).Checked = (SokInstPart = "Checked")
                        ToolStripButton_Checked(tBtn_SokForald(3), False)
                    ElseIf SokInstForm = "SokText" Then
                        tBtn_SokText(3).Checked = (SokInstPart = "Checked")
                        ToolStripButton_Checked(tBtn_SokText(3), False)
                    ElseIf SokInstForm = "SokFadder" Then
                        tBtn_SokFadder(3).Checked = (SokInstPart = "Checked")
                        ToolStripButton_Checked(tBtn_SokFadder(3), False)
                    ElseIf SokInstForm = "SokBild" Then
                        tBtn_SokBild(3).Checked = (SokInstPart = "Checked")
                        ToolStripButton_Checked(tBtn_SokBild(3), False)
                    End If
                Else
                    'Fält
                    StrLength1 = InStr(1, SokInstPart, ".", CompareMethod.Text)
                    ' E.g. "2.Stockholm" puts "Stockholm" into index 2 of the form's search boxes.
                    Falt = CInt(Left(SokInstPart, StrLength1 - 1))
                    SokInstFalt1 = Trim(Mid(SokInstPart, StrLength1 + 1))
                    If SokInstForm = "SokFamilj" Then
                        Text_SokFam(Falt).Text = SokInstFalt1
                    End If
                    If SokInstForm = "SokForalder" Then
                        Text_SokFor(Falt).Text = SokInstFalt1
                    End If
                    If SokInstForm = "SokText" Then
                        Text_SokText(Falt).Text = SokInstFalt1
                    End If
                    If SokInstForm = "SokFadder" Then
                        Text_SokFadd(Falt).Text = SokInstFalt1
                    End If
                    If SokInstForm = "SokBild" Then
                        Text_SokBild(Falt).Text = SokInstFalt1
                    End If
                End If
            Loop
        End If
    End Sub
#End Region
#Region "Sökkriterier - och Filterhantering"
#Region "Ta fram sökkriterierna"


    ''' <summary>
    ''' Normalises a date condition while keeping a trailing "%" wildcard. The "%" is removed before
    ''' DatumNumeriskt sees the text and is put back only if the text is four characters long
    ''' afterwards, e.g. "1850%" returns "1850%" in that case. Longer values come back without the
    ''' wildcard.
    ''' </summary>
    Private Function SökAlgDatum(ByVal datum As String) As String

        On Error Resume Next

        Dim wild As String = ""

        If Right(datum, 1) = "%" Then
            wild = "%"
        End If
        If wild = "%" Then
            datum = Left(datum, Len(datum) - 1)
        End If
        DatumNumeriskt(datum)
        If Len(datum) = 4 Then
            datum = datum & wild
        End If
        SökAlgDatum = datum
    End Function
    ''' <summary>
    ''' Builds one SQL condition for fält from the typed SökVillkor. With i = 0, values stay
    ''' unquoted unless non-numeric; any other i quotes them. fältIn "Inga fnuttar" turns quoting
    ''' off, and any other non-empty fältIn replaces the column name.
    ''' </summary>
    Private Function SökAlg1(ByVal i As Integer, ByVal SökVillkor As String, ByVal fält As String, Optional ByVal fältIn As String = "") As String
        'Hur skall sökvillkoret se ut
        'Sökuttryck: text, datum, heltal

        On Error Resume Next

        Dim text1 As String = ""
        Dim text2 As String = ""
        Dim tecken1 As String = ""
        Dim tecken2 As String = ""
        Dim slut As String = ""
        Dim flera1 As Integer = 0
        Dim flera2 As Integer = 0
        Dim fn As String = ""

        SökAlg0(i, SökVillkor, tecken1, tecken2, text1, text2, flera1, flera2, fn)
        ' Single quotes in the operands are doubled so they stay inside the SQL string literals
        ' built below.
        text1 = Replace(text1, "'", "''")
        text2 = Replace(text2, "'", "''")
        If fältIn = "Inga fnuttar" Then
            fn = ""
        ElseIf fältIn <> "" Then
            fält = fältIn
        End If
        ' This case matches when SökAlg0 returned without operators because the first number
        ' exceeded the second: "1850-03" gives 1850 > 3 and becomes left(fält,7) LIKE '1850-03', a
        ' year-month prefix match.
        If flera2 = 0 AndAlso IsNumeric(text1) AndAlso IsNumeric(text2) AndAlso CInt(text1) > CInt(text2) Then
            slut = "left(" & fält & ",7) LIKE '" & text1 & "-" & text2 & "'"
        ElseIf text1 = "" Then
            slut = "IsNull(" & fält & ")"
        ElseIf flera2 > 0 Then
            slut = fält & " LIKE '" & text1 & "'"
            flera2 = InStr(1, text2, ",", CompareMethod.Binary)
            Do
                If flera2 = 0 Then Exit Do
                text1 = Trim(Left(text2, flera2 - 1))
                text2 = Trim(Mid(text2, flera2 + 1))
                slut = slut & " OR [" & fält & "] LIKE '" & text1 & "'"
                flera2 = InStr(1, text2, ",", CompareMethod.Binary)
            Loop
            slut = "(" & slut & " OR " & fält & " LIKE '" & text2 & "')"
        Else
            ' Single and range comparisons: with i = 0, "1850-1900" gives fält >= 1850 AND fält <=
            ' 1900. "-1900" arrives as op1 "<=" with an empty text2, so only one comparison is
            ' written.
            slut = fält & " " & tecken1 & " " & SökAlgVärde(text1, fn)
            If text2 <> "" Then
                slut = slut & " AND " & fält & " " & tecken2 & " " & SökAlgVärde(text2, fn)
            End If
        End If
        SökAlg1 = slut

    End Function
    ''' <summary>
    ''' Without a quote character, non-empty non-numeric text is still wrapped in single quotes,
    ''' while numbers and empty text go out bare; with fn = "'" every value is quoted.
    ''' </summary>
    Private Function SökAlgVärde(ByVal text As String, ByVal fn As String) As String
        'Värden utan fnuttar skrivs bara in som de är om de är numeriska
        If fn = "" AndAlso text <> "" AndAlso Not IsNumeric(text) Then
            Return "'" & text & "'"
        End If
        Return fn & text & fn
    End Function
    ''' <summary>
    ''' Splits a condition into operators op1/op2 and operands s1/s2. It returns in t1 the position
    ''' of a single "-" (0 if there is none or more than one) and in t2 the position of the first
    ''' ","; fn becomes "" for i = 0 and "'" otherwise.
    ''' </summary>
    Private Sub SökAlg0(ByVal i As Integer, ByVal SökVillkor As String, ByRef op1 As String, ByRef op2 As String, ByRef s1 As String, ByRef s2 As String, ByRef t1 As Integer, ByRef t2 As Integer, ByRef fn As String)
        On Error Resume Next
        If i = 0 Then
            fn = ""
        Else
            fn = "'"
        End If
        s1 = Trim(SökVillkor)

        ' For i = 0, a lone "%" means any value and becomes ">0", which yields fält > 0.
        If s1 = "%" Then
            If i = 0 Then 'Datum
                s1 = ">0"
            End If
        End If
        t1 = InStr(1, s1, "-", CompareMethod.Binary)

        ' A second "-" means the text is not a range, e.g. a full date like "1850-03-12", so it is
        ' compared as one value.
        If t1 > 0 Then
            Dim t1b As Integer = InStr(t1 + 1, s1, "-", CompareMethod.Binary)
            If t1b > 0 Then
                t1 = 0
            End If
        End If

        t2 = InStr(1, s1, ",", CompareMethod.Binary)
        If t2 > 0 Then
            ' "*,*" returns with s1 unchanged and no operators set.
            If s1 = "*,*" Then Exit Sub
            ' For a list, only the first value goes to s1; the rest, commas included, stays in s2
            ' for SökAlg1 to split, and no operator is set.
            s2 = Trim(Mid(s1, t2 + 1))

            s1 = Trim(Left(s1, t2 - 1))
        Else
            If t1 > 0 Then
                s2 = Trim(Mid(s1, t1 + 1))
                s1 = Trim(Left(s1, t1 - 1))
                ' A descending numeric pair returns without operators, which SökAlg1 handles as a
                ' prefix match.
                If IsNumeric(s1) And IsNumeric(s2) Then
                    If CInt(s1) > CInt(s2) Then Exit Sub
                End If

                ' "1850-" gives op1 ">=" with an empty s2; "-1900" has no lower bound, so it
                ' becomes a single "<=" test against 1900.
                If Not s1 = "" Then
                    op1 = ">="
                    op2 = "<="
                Else
                    op1 = "<="
                    s1 = s2
                    s2 = ""
                End If
            Else
                Dim ub As String = Left(s1, 2)
                Dim mub As String = Left(s1, 1)
                ' Two-character operators are checked first so ">=" is not read as ">" followed by
                ' "=".
                If ub = ">=" Or ub = "<=" Or ub = "<>" Then
                    op1 = ub
                    s1 = Mid(s1, 3)                                                                  'Beskär sökvillkoret med tecknen >=, <= eller <>
                ElseIf mub = ">" Or mub = "<" Then
                    op1 = mub
                    s1 = Mid(s1, 2)                                                                  'Beskär sökvillkoret med tecknen > eller <
                ElseIf mub = "\" Then
                    s1 = Mid(s1, 2)                                                                  'Beskär sökvillkoret med tecknet \
                    op1 = "NOT LIKE"
                Else
                    If mub = "=" Then
                        s1 = Trim(Mid(s1, 2))                                                               'Beskär sökvillkoret med tecknet =
                    End If
                    ' With no operator prefix, a "_" or "%" anywhere makes the value a LIKE
                    ' pattern; otherwise it is an equality test.
                    Dim l1a As Integer = InStr(1, s1, "_", CompareMethod.Binary)
                    Dim l1b As Integer = InStr(1, s1, "%", CompareMethod.Binary)
                    If l1a > 0 Or l1b > 0 Then
                        op1 = "LIKE"
                    Else
                        op1 = "="
                    End If
                End If
            End If
        End If
    End Sub
#End Region
#End Region


End Module
