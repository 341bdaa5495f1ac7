' Clears the program's forms, shows the Vigsel form for a number, lets a settings button browse
' for a file, and stores undo data on the main window's undo menu. Every routine runs under On
' Error Resume Next, so a failing statement is skipped and the routine carries on.
' Vigsel_Visa_VigselMenu and Vigsel_VigselMenu both get a number and pass it to Vigsel_Visa.
' Vigsel_Visa opens one OleDb connection, loads the form with Ladda_Vigsel, fills it through
' Vigsel_Data only if IsFormOpen finds it open, then colours the link boxes. ÅngraVadå enables the
' undo menu and ÅngraNolla disables it again.
Partial Module modFilhant



    ' Töm text och kryssrutor. Återställer visningen :
    Public Sub Form_Rensa(ByVal f As Form, ByVal MusKnapp As MouseButtons)
        ' Töm text och kryssrutor. Återställer visningen :

        On Error Resume Next
        Dim i As Integer
        Dim x As System.Windows.Forms.TextBox
        ' Bekräftelse :
        If MusKnapp = MouseButtons.Left Then
            Dim d As MsgBoxStyle = 36
            ' Answering No leaves the form untouched; any other answer goes on to the clearing.
            If MsgBox("Ska formen rensas?", d, "Rensa form") = MsgBoxResult.No Then Exit Sub
        End If

        i = 0
        x = Nothing

        ' Forms with a fixed set of controls are cleared by name; every other form falls through
        ' to the general control loop and the search-form resets after it.
        If f Is Forsamling Then  'Rensa Forsamling
            Forsamling.Text_Lan.Text = ""
            Forsamling.Label_Lan.Text = ""
            Forsamling.Text_Kommun.Text = ""
            Forsamling.Text_Forsamling.Text = ""
            Forsamling.Text_Forsamling.BackColor = gFarg(4)
            Forsamling.Text_Ort.Text = ""
            Forsamling.Label_Antal.Text = ""
            Forsamling.Label_Fnr.Text = ""
            Forsamling.Option_Lan.Checked = False
            Forsamling.Option_Kommun.Checked = False
            Forsamling.Option_Forsamling.Checked = False
            Forsamling.Option_Ort.Checked = False
            Forsamling.CheckUpphFörs.Checked = False
            Sokning_Knapp(3).BackColor = gFarg(3)
            Sokning_Knapp(4).BackColor = gFarg(3)
            Forsamling.SortLista.Items.Clear()

        ElseIf f Is WebAdress Then  'Rensa Webbadress
            txtWebAdress(0).Text = ""
            txtWebAdress(0).BackColor = gFarg(4)

        ElseIf f Is Fornamn Then  'Rensa Fornamn
            Fornamn.txtNamn.Text = ""
            Fornamn.txtDatum.Text = ""
            Fornamn.txtText.Text = ""
            Fornamn.lblAntal.Text = ""
            Fornamn.optMan.Checked = False
            Fornamn.optQvin.Checked = False
            Fornamn.ListViewNamn.Items.Clear()

        ElseIf f Is Export Then  'Rensa Exportering
            Export.txtFilnamn.Text = ""
            Export.lblAktion.Text = ""
            Export.chkAnsel.Checked = False
            Export.chkAnor.Checked = False
            Export.chkAttlingar.Checked = False
            ' The generation counters go back to 2, not to zero, on both Export and FrAnnan.
            Export.UpDGenerationer.Value = 2
            Export.txtPersonnr.Text = ""

        ElseIf f Is Import Then  'Rensa Importering
            Import.txtFilnamn.Text = ""
            Import.lblAktion.Text = ""
            Import.chkAnsel.Checked = False
            Import.chkOmnumrering.Checked = False

        ElseIf f Is ImportText Then  'Rensa Importering Text
            ImportText.txtFilnamn.Text = ""
            ImportText.lblAktion.Text = ""
            ImportText.chkAnsel.Checked = False
            ImportText.chkOmnumrering.Checked = False
            ImportText.chbRegForald.Checked = False
            ImportText.chbKontDub.Checked = False
            ImportText.chbAnteck.Checked = False
            ImportText.chbMassImp.Checked = False

        ElseIf f Is FrAnnan Then  'Rensa Frangörning från annan Access databas
            FrAnnan.txtFilnamn.Text = ""
            FrAnnan.lblAktion.Text = ""
            FrAnnan.chkAnor.Checked = False
            FrAnnan.chkAttlingar.Checked = False
            FrAnnan.UpDGenerationer.Value = 2
            FrAnnan.txtPersonnr.Text = ""
            FrAnnan.chkOmnumrering.Checked = False

        ElseIf f Is Htmlspec Then  'Rensa html till fil
            Htmlspec.txtPnr.Text = ""
            Htmlspec.txtFilnamn.Text = ""
            Htmlspec.lblAktion.Text = ""

        ElseIf f Is Relation Then  'Rensa relationer mellan personer.
            Relation.txtRelation.Text = ""
            Relation.txtPerson1.Text = ""
            Relation.txtPerson2.Text = ""
            Relation.optRelation0.Checked = False
            Relation.optRelation1.Checked = False

        Else

            ' The loop covers only the form's direct child controls; controls inside panels or
            ' group boxes are not reached.
            With f
                For i = 0 To .Controls.Count - 1

                    ' Personens formulär :
                    If (f Is AktuellPerson) Or (f Is AktuellPersonK) Then

                        ' On the person forms only labels are emptied, and their Tag is emptied
                        ' too, so values stored in the tags are dropped as well.
                        If TypeOf .Controls(i) Is Label Then
                            .Controls(i).Text = ""
                            .Controls(i).Tag = ""
                        End If

                        ' Inmatningsformuläret :
                    ElseIf f Is Inmatning Then
                        If TypeOf .Controls(i) Is TextBox Then
                            ' The txtInmatning0 box and any disabled text box keep their contents.
                            If .Controls(i).Name <> "txtInmatning0" Then
                                If .Controls(i).Enabled = True Then
                                    .Controls(i).Text = ""
                                End If
                            End If
                        End If

                        ' Vigsel, Ta bort, Skapa eller Ändra XTab :
                    ElseIf f Is Vigsel Or f Is modUnderhall.SkapaXTabell Then
                        If TypeOf .Controls(i) Is TextBox Then
                            If .Controls(i).Enabled = True Then
                                .Controls(i).Text = ""
                            End If
                        End If

                        ' XTabform :
                    ElseIf f Is XTab1 Or f Is XTab2 Or f Is XTab3 Or f Is XTab4 Or
                        f Is XTab5 Or f Is XTab6 Or f Is XTab7 Or f Is XTab8 Or f Is XTab9 Then

                        If TypeOf .Controls(i) Is TextBox Then
                            ' Rensa alla xtabrutor utom överskriften :
                            x = .Controls(i)
                            ' A box keeps its text when that text starts with a digit and contains
                            ' both "(" and ")". For example "3 (Namn)" is kept and "Anna" is
                            ' cleared.
                            If IsNumeric(Left(x.Text, 1)) And InStr(1, x.Text, "(", 1) > 0 And InStr(1, x.Text, ")", 1) > 0 Then
                                ' Behåll översrift i xtabrutan.

                            Else : .Controls(i).Text = ""
                            End If
                        End If
                    Else
                        ' Övriga formulär :
                        If TypeOf .Controls(i) Is TextBox Then
                            .Controls(i).Text = ""
                        End If

                    End If
                Next i

            End With

            ' The search forms first had their text boxes emptied by the loop above. This part
            ' also clears their result list and count label, unchecks the toolbar toggles and puts
            ' their start images back.
            If f Is Sokning Then
                SokningLViewResultat.Items.Clear()
                lbl_Antal_Sokning.Text = ""
                tBtn_Sokning(3).Checked = False
                tBtn_Sokning(3).Image = My.Resources.ResourceAna.jpgJoker
                tBtn_Sokning(4).Checked = False
                tBtn_Sokning(4).Image = My.Resources.ResourceAna.jpgSortstig
                tBtn_Sokning(5).Checked = False
                tBtn_Sokning(5).Image = My.Resources.ResourceAna.jpgDubblett
                tBtn_Sokning(6).Checked = False
                tBtn_Sokning(6).Image = My.Resources.ResourceAna.jpgSingel
                ' The caption is restored from the form's Tag, and both search counters go back to
                ' 0.
                f.Text = f.Tag
                sSokNr = 0
                uSokNr = 0

            ElseIf f Is SokningK Then
                SokningLViewResultatK.Items.Clear()
                lbl_Antal_SokningK.Text = ""
                tBtn_SokningK(3).Checked = False
                tBtn_SokningK(3).Image = My.Resources.ResourceAna.jpgJoker
                tBtn_SokningK(4).Checked = False
                tBtn_SokningK(4).Image = My.Resources.ResourceAna.jpgSortstig
                tBtn_SokningK(5).Checked = False
                tBtn_SokningK(5).Image = My.Resources.ResourceAna.jpgDubblett
                tBtn_SokningK(6).Checked = False
                tBtn_SokningK(6).Image = My.Resources.ResourceAna.jpgSingel
                f.Text = f.Tag
                sSokNrK = 0
                uSokNrK = 0

            ElseIf f Is SokVigsel Then
                SokVigLViewResultat.Items.Clear()
                lbl_Antal_SokVig.Text = ""
                tBtn_SokVig(3).Checked = False
                tBtn_SokVig(3).Image = My.Resources.ResourceAna.jpgJoker
                sSokVigNr = 0
                uSokVigNr = 0

            ElseIf f Is MultiSok Then
                SokMultiLViewResultat.Items.Clear()
                lbl_Antal_SokMulti.Text = ""
                tBtn_SokMulti(3).Checked = False
                tBtn_SokMulti(3).Image = My.Resources.ResourceAna.jpgJoker
                sSokMultiNr = 0
                uSokMultiNr = 0

            ElseIf f Is Sortering Then
                lbl_Antal_SokSort.Text = ""
                tBtn_SokSort(3).Checked = False
                tBtn_SokSort(3).Image = My.Resources.ResourceAna.jpgJoker
                tBtn_SokSort(4).Checked = False
                tBtn_SokSort(4).Image = My.Resources.ResourceAna.jpgSortstig
                sSokSortNr = 0
                uSokSortNr = 0

            ElseIf f Is SokForalder Then
                SokForLViewResultat.Items.Clear()
                lbl_Antal_SokForald.Text = ""
                tBtn_SokForald(3).Checked = False
                tBtn_SokForald(3).Image = My.Resources.ResourceAna.jpgJoker

            ElseIf f Is SokFadder Then
                SokFaddLViewResultat.Items.Clear()
                lbl_Antal_SokFadder.Text = ""
                tBtn_SokFadder(3).Checked = False
                tBtn_SokFadder(3).Image = My.Resources.ResourceAna.jpgJoker

            ElseIf f Is SokBild Then
                SokBildLViewResultat.Items.Clear()
                lbl_Antal_SokBild.Text = ""
                tBtn_SokBild(3).Checked = False
                tBtn_SokBild(3).Image = My.Resources.ResourceAna.jpgJoker

            ElseIf f Is SokFamilj Then
                SokFamLViewResultat.Items.Clear()
                lbl_Antal_SokFam.Text = ""
                tBtn_SokFam(3).Checked = False
                tBtn_SokFam(3).Image = My.Resources.ResourceAna.jpgJoker
                ' Ändra sökrutor Fadder Moder :
                If Lab_SokFam(1).Top < Lab_SokFam(7).Top Then
                    Text_SokFam(1).Text = "M"
                    Text_SokFam(7).Text = "Q"
                Else
                    Text_SokFam(1).Text = "Q"
                    Text_SokFam(7).Text = "M"
                End If


            ElseIf f Is SokText Then
                SokTextLViewResultat.Items.Clear()
                lbl_Antal_SokText.Text = ""
                tBtn_SokText(3).Checked = False
                tBtn_SokText(3).Image = My.Resources.ResourceAna.jpgJoker
                ' Endast inmatningsruta texter utan uttag för xtabnamn.
                For i = 1 To 7
                    txtSokChkBox(i).Checked = False
                Next i
                txtSokChkBox(0).Checked = True

            ElseIf f Is SokXtab1 Or f Is SokXtab2 Or f Is SokXtab3 Or f Is SokXtab4 Or
                f Is SokXtab5 Or f Is SokXtab6 Or f Is SokXtab7 Or f Is SokXtab8 Or f Is SokXtab9 Then

                ' The index comes from the caption. For "Sök 3" the space is at 4, m is "3" and k
                ' is 3. Only one character is read, so only indexes 1 to 9 can be reached.
                Dim n As Integer = InStr(1, (f.Text), " ", CompareMethod.Text)
                Dim m As String = Mid(f.Text, n + 1)

                Dim k As Integer = Left(m, 1)
                lbl_Antal_SokXTab(k).Text = ""
                tBtn_SokXTab(k, 3).Checked = False
                tBtn_SokXTab(k, 3).Image = My.Resources.ResourceAna.jpgJoker

            End If

        End If

    End Sub

    ''' <summary>
    ''' Compares by reference, so it is True only for this exact form instance and not for another
    ''' open form of the same class.
    ''' </summary>
    Public Function IsFormOpen(f As Form) As Boolean
        ' Kontrollera om formen finns inladdad :
        ' Används för att bestämma om en formulärändring
        ' sker genom att formuläret är inladdat och visad
        ' eller om det endast används för att länkas till.

        On Error Resume Next

        IsFormOpen = False
        Dim Ni As Integer = 0

        ' The result starts as False and is set to True at the first match, which ends the scan.
        For Ni = 0 To My.Application.OpenForms.Count - 1
            If My.Application.OpenForms.Item(Ni) Is f Then
                IsFormOpen = True
                Exit For
            End If
        Next Ni

    End Function

    Public Sub ValfriKnapp_Bladdra(ByVal KnappNr As Integer)

        On Error Resume Next

        Dim utvFd As New OpenFileDialog
        Dim Katalog As String
        Dim Filnamn As String

        ' The start folder is the database's folder. For example "C:\Data\släkt.mdb" is trimmed
        ' one character at a time to "C:\Data\". Without a database, My Documents is used.
        If DBName <> "" Then
            Katalog = DBName
            ' A name with no \ or / shrinks to an empty string. InStr then returns 1 for the empty
            ' search string, which ends the loop.
            While InStr("\/", Microsoft.VisualBasic.Right(Katalog, 1)) = 0
                Katalog = Microsoft.VisualBasic.Left(Katalog, Len(Katalog) - 1)
            End While
        Else
            Katalog = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        End If

        utvFd.InitialDirectory = Katalog
        utvFd.Filter = "Alla filer (*.*)|*.*"

        ' The dialog is owned by Installning. Cancelling leaves every box unchanged.
        If utvFd.ShowDialog(Installning) = Windows.Forms.DialogResult.OK Then
            Filnamn = utvFd.FileName

            ' KnappNr 1 to 9 chooses which settings box gets the path; any other value stores
            ' nothing.
            If KnappNr = 1 Then Installning.txtFunkKnapp1.Text = Filnamn
            If KnappNr = 2 Then Installning.txtFunkKnapp2.Text = Filnamn
            If KnappNr = 3 Then Installning.txtFunkKnapp3.Text = Filnamn
            If KnappNr = 4 Then Installning.txtFunkKnapp4.Text = Filnamn
            If KnappNr = 5 Then Installning.txtFunkKnapp5.Text = Filnamn
            If KnappNr = 6 Then Installning.txtFunkKnapp6.Text = Filnamn
            If KnappNr = 7 Then Installning.txtFunkKnapp7.Text = Filnamn
            If KnappNr = 8 Then Installning.txtFunkKnapp8.Text = Filnamn
            If KnappNr = 9 Then Installning.txtFunkKnapp9.Text = Filnamn
        End If

    End Sub

    Public Sub Vigsel_Visa_VigselMenu(ByVal vRuta As Label,
            ByVal vRutaNr As Integer, ByVal musKnapp As MouseButtons)

        On Error Resume Next

        If vRuta.Visible Then

            ' Hidden labels and labels with an empty Tag do nothing; the Tag holds the number to
            ' show.
            If vRuta.Tag.ToString <> "" Then

                Dim vf As Long = vRuta.Tag
                ' When AktuellPersonK is the main window's active control, the same-numbered
                ' vRutaK label's Tag is used instead, but only when that Tag is not empty.
                If MDIBranero.ActiveControl Is AktuellPersonK Then
                    If vRutaK(vRutaNr).Tag.ToString <> "" Then
                        vf = vRutaK(vRutaNr).Tag
                    End If
                End If

                ' Zero or negative numbers never open the form.
                If vf > 0 Then
                    Vigsel_Visa(vf, vRutaNr, musKnapp)
                End If

            End If
        End If

    End Sub

    Public Sub Vigsel_VigselMenu(ByVal msg As String, ByVal vignr As Integer, ByVal musKnapp As MouseButtons)

        On Error Resume Next

        Dim n As Integer = 0

        ' The number is whatever follows the first colon. "Familj: 42" gives n = 7, Mid gives "
        ' 42", Trim gives "42" and vf = 42.
        n = InStr(1, msg, ":", CompareMethod.Text)

        Dim vf As Long = 0
        ' Without a colon vf stays 0, and Vigsel_Visa then returns at once.
        If n > 0 Then vf = Trim(Microsoft.VisualBasic.Mid(msg, n + 1))

        ' The left button is passed on whatever musKnapp holds.
        Vigsel_Visa(vf, vignr, MouseButtons.Left)


    End Sub


    ''' <summary>
    ''' Box 0 gets the number and is disabled. Boxes 1 to antalVigFält−1 come from VigUppg, and the
    ''' last box comes from LopText_Data. With antalVigFält = 10 that is boxes 1–9 and box 10.
    ''' </summary>
    Public Sub Vigsel_Data(ByVal fn As Long, ByVal cn As OleDb.OleDbConnection)

        On Error Resume Next

        Dim i As Integer
        Text_Vigsel(0).Text = fn
        Text_Vigsel(0).Enabled = False
        Dim vigT As Integer = antalVigFält
        ' sparaVigsel is True only while these boxes are filled and goes back to False after the
        ' last one.
        sparaVigsel = True
        For i = 1 To vigT - 1
            Text_Vigsel(i).Text = VigUppg(fn, i, cn)
        Next
        Text_Vigsel(vigT).Text = LopText_Data(fn, tb(5), cn, 0)
        sparaVigsel = False

    End Sub


    Public Sub Vigsel_Visa(ByVal fn As Long, ByVal vignr As Integer, ByVal musKnapp As MouseButtons)

        On Error Resume Next

        ' Nothing happens without an open database or with number 0.
        If DBName = "" Then Exit Sub
        If fn = 0 Then Exit Sub

        Dim t As String = "" : Dim uri As String = "" : Dim sj As String = ""
        Dim i As Integer
        ' One connection is shared by Ladda_Vigsel and Vigsel_Data and is closed before the
        ' colouring loop, which does not need it.
        Dim cn As New OleDb.OleDbConnection(ConnString(""))
        cn.Open()

        'Ladda Vigsel Formuläret i minnet / inte synligt
        Ladda_Vigsel(fn, musKnapp, cn)
        ' The boxes are filled only if loading actually left the form open.
        If IsFormOpen(Vigsel) Then
            Vigsel_Data(fn, cn)
            ' The number is appended to the caption, and the caller's vignr is kept in box 0's
            ' Tag.
            Vigsel.Text &= " Familj " & fn
            Text_Vigsel(0).Tag = vignr
            Vigsel.Focus()
        End If
        cn.Close()

        Dim vigT As Integer = antalVigFält

        ' Each box 2 to antalVigFält−1 is first reset to gFarg(4). It is then marked gFarg(2) only
        ' if it holds text that resolves as a link.
        For i = 2 To vigT - 1

            t = Text_Vigsel(i).Text

            Text_Vigsel(i).BackColor = gFarg(4)

            If t <> "" Then
                ' Box 2 is checked with ForsWebbAdress (a non-empty result counts as a link); the
                ' later boxes are checked with HyperJump_LinkText.
                If i > 2 Then
                    If HyperJump_LinkText(t, uri) Then Text_Vigsel(i).BackColor = gFarg(2)
                Else
                    If ForsWebbAdress(t, sj) <> "" Then Text_Vigsel(i).BackColor = gFarg(2)
                End If
            End If
        Next i

        Text_Vigsel(1).Focus()

    End Sub


    ''' <summary>
    ''' Builds a comma-separated undo record "vadå, fn, pn1, pn2[, återställ]". For example
    ''' ("tabortbarn", 12, 34, 56, "x") gives "tabortbarn, 12, 34, 56, x".
    ''' </summary>
    Public Sub ÅngraVadå(ByVal vadå As String, ByVal fn As Long, ByVal pn1 As Long, ByVal pn2 As Long, Optional ByVal återställ As String = "")

        On Error Resume Next

        Dim Tagg_Ångra As String = ""

        If vadå = "tabortperson" Then
            ' For a deleted person, fn and pn2 are written as 0, and the person's data from
            ' PersUppg_Inst is appended in place of återställ.
            Tagg_Ångra = vadå & ", 0," & pn1 & ", 0, " & PersUppg_Inst(Nothing, pn1, "")
        ElseIf vadå = "sättainbarn" Then
            Tagg_Ångra = vadå & ", " & fn & ", " & pn1 & ", " & pn2 & ", " & återställ
        ElseIf vadå = "sättainmakar" Then
            Tagg_Ångra = vadå & ", " & fn & ", " & pn1 & ", " & pn2
        ElseIf vadå = "tabortmake" Then
            Tagg_Ångra = vadå & ", " & fn & ", " & pn1 & ", " & pn2 & ", " & återställ
        ElseIf vadå = "tabortbarn" Then
            Tagg_Ångra = vadå & ", " & fn & ", " & pn1 & ", " & pn2 & ", " & återställ
        ElseIf vadå = "tabortfamilj" Then
            Tagg_Ångra = vadå & ", " & fn & ", " & pn1 & ", " & pn2 & ", " & återställ
        ElseIf vadå = "bytaplatsbarn" Then
            Tagg_Ångra = vadå & ", " & fn & ", " & pn1 & ", " & pn2 & ", " & återställ
        ElseIf vadå = "bytaplatsfamiljer" Then
            Tagg_Ångra = vadå & ", " & fn & ", " & pn1 & ", " & pn2 & ", " & återställ
        ElseIf vadå = "sättainnyperson" Then
            Tagg_Ångra = vadå & ", 0, " & pn1 & ", 0"
        End If
        ' An unknown vadå leaves the record empty, but the menu is still enabled.
        MDIBranero.UndoMenu.Tag = Tagg_Ångra
        MDIBranero.UndoMenu.Enabled = True

    End Sub

    ''' <summary>
    ''' Counterpart of ÅngraVadå: it empties the stored record and disables the undo menu.
    ''' </summary>
    Private Sub ÅngraNolla()

        On Error Resume Next

        MDIBranero.UndoMenu.Tag = ""
        MDIBranero.UndoMenu.Enabled = False

    End Sub


End Module
