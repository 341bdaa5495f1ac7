' Routes mouse-down clicks on toolbar buttons to form-specific handlers, and reads a stored
' window-size percentage as a scale factor. The dispatcher finds the form that owns the toolbar
' and checks the ending of the button's name. The first matching suffix, combined with that form,
' picks the action. Clicks that pass the first navigation check also reset the shared search-abort
' flag, which the "Avbryt" button sets. The size function reads the setting for an optional key
' suffix and converts the percentage to a fraction.
Option Strict Off
Option Explicit On
Partial Module modFilhant

    ''' <summary>
    ''' Every decision below uses two inputs: the owning form, taken from the toolbar's parent, and
    ''' the tail of the button's Name. Only the end of the name matters, so a name such as
    ''' "tsbRefOK" counts as "OK".
    ''' </summary>
    Public Sub ToolStripButton_MouseDown(sender As Object, e As MouseEventArgs) 'HMS-274
        ' Errors are skipped and the next statement runs. If the toolbar's parent is not a Form,
        ' the cast fails, Frm keeps Nothing, and the suffix tests still run.
        On Error Resume Next
        Dim Knapp As ToolStripButton = CType(sender, ToolStripButton)
        Dim TSP As ToolStrip = Knapp.Owner
        Dim Frm As Form = CType(TSP.Parent, Form)
        Dim KnappNamn As String = Knapp.Name

        ' Both person forms leave here before AvBrytSokning is reset, so clicks on them never
        ' clear an abort request.
        If Frm Is AktuellPerson Or Frm Is AktuellPersonK Then 'Navigera framåt-bakåt
            ToolStripButtonAP_MouseDown(sender, e)
            Exit Sub
        End If
        ' On these import and export forms the button is disabled before its action runs. This
        ' handler does not enable it again.
        If Frm Is Export Or Frm Is Import Or Frm Is FrAnnan Or Frm Is ImportText Then
            Knapp.Enabled = False
        End If
        ' The flag is cleared on every click that reaches this point. An Avbryt click below then
        ' sets it to True.
        AvBrytSokning = False
        If Right(KnappNamn, 2) = "OK" Then
            OKForm(Frm, e.Button)
        Else
            ' On Sokning the copy is loaded with the left button whatever button was pressed.
            ' Execution does not exit here, but no later suffix test matches a name ending in
            ' "Copy".
            If Right(KnappNamn, 4) = "Copy" Then
                If Frm Is Sokning Then
                    Ladda_Sokning_Kopia(Windows.Forms.MouseButtons.Left)
                Else
                    CopyText(Frm, e.Button)
                    Exit Sub
                End If
            End If
            ' This suffix chain runs separately from the Copy block above, so a name is tested
            ' against both.
            If Right(KnappNamn, 5) = "Rensa" Then
                If Frm Is Referens Or Frm Is RefText Or Frm Is RefGard Or Frm Is RefWeb Then
                    Referens_TaBort(Frm)
                ElseIf Frm Is Bilder Then
                    Ta_bort_bild()
                Else
                    ' On the parish form, parish-specific clearing runs first and then the generic
                    ' form clearing.
                    If Frm Is Forsamling Then Fors_Rensa()
                    Form_Rensa(Frm, e.Button)
                End If
            ElseIf Right(KnappNamn, 5) = "Födda" Then
                RefGard_Sokning("födda")
            ElseIf Right(KnappNamn, 4) = "Döda" Then
                RefGard_Sokning("döda")
            ElseIf Right(KnappNamn, 5) = "Ägare" Then
                RefGard_Agare()
            ElseIf Right(KnappNamn, 4) = "Text" Then
                RefOrt_Text(e.Button)
            ElseIf Right(KnappNamn, 9) = "TavlaGård" Then
                ' A right-click opens the board settings. Any other button starts the board,
                ' always passing the left button and zero offsets.
                If e.Button = Windows.Forms.MouseButtons.Right Then
                    Installningar_Tavla_Ladda("Gårdstavla", Windows.Forms.MouseButtons.Left, "")
                Else
                    Tavla_Starta("Gårdstavla", Windows.Forms.MouseButtons.Left, 0, 0)
                End If
            ElseIf Right(KnappNamn, 8) = "TavlaOrt" Then
                If e.Button = Windows.Forms.MouseButtons.Right Then
                    Installningar_Tavla_Ladda("Ortstavla", Windows.Forms.MouseButtons.Left, "")
                Else
                    ' The place board needs a parish selected. "Alla" in the list counts as no
                    ' choice, and only a message is shown.
                    If cmbRefGardLista.Text <> "Alla" Then
                        Tavla_Starta("Ortstavla", Windows.Forms.MouseButtons.Left, 0, 0)
                    Else
                        MsgBox("Välj en församling", vbInformation, "Ortstavla")
                    End If
                End If
            ElseIf Right(KnappNamn, 6) = "Avbryt" Then
                AvBrytSokning = True
            ElseIf Right(KnappNamn, 3) = "Sök" Then
                Ladda_Sok(Frm, e.Button)
            ElseIf Right(KnappNamn, 9) = "TogglaKon" Then
                SokFam_Toggla()
            ElseIf Right(KnappNamn, 6) = "Toggla" Then
                If Frm Is Kalender Then
                    ' If the year text is not an integer, the conversion fails, Ar keeps 0 under
                    ' Resume Next, and the calendar call still runs.
                    Dim Ar As Integer = CType(Kalender.txtArtal.Text, Integer)
                    ' This toggles the view. If the year panel is showing, month 1 of that year is
                    ' displayed, otherwise the whole year.
                    If Kalender.panelAr.Visible = True Then
                        KalMånad(Frm, Ar, 1)
                    Else
                        KalHelår(Frm, Ar)
                    End If
                Else
                    TogglaSokLista(Frm)
                End If
            Else
                ' This test is separate from the ElseIf chain that follows, so after the map jump
                ' a Karta name is still checked against the later suffixes.
                If Right(KnappNamn, 5) = "Karta" Then
                    HyperJumpKarta(Frm, "")
                End If
                If Right(KnappNamn, 6) = "Webben" Then
                    If Frm Is RefGardInmat Then
                        RefGard_Webben(e.Button)
                    Else
                        If Frm Is Forsamling Then
                            Dim Forsamlingen As String = Forsamling.Text_Forsamling.Text
                            ' A right-click goes to WebbAdress with True and a left-click loads
                            ' the address. Middle and other buttons do nothing.
                            If e.Button = Windows.Forms.MouseButtons.Right Then
                                WebbAdress(Forsamlingen, True)
                            ElseIf e.Button = Windows.Forms.MouseButtons.Left Then
                                Ladda_WebAdress(Forsamlingen, e.Button)
                            End If
                        Else
                            Dim Webbox As String = ""
                            If Frm Is PersWebBild Then
                                Webbox = PersWebCombo.Text
                            ElseIf Frm Is RefWebWindow Then
                                Webbox = cmbRefWeb.Text
                            ElseIf Frm Is WebFönster Then
                                Webbox = cmbWebFönster.Text
                            End If
                            ' If the form's address box is empty, or the form is not one of the
                            ' three listed, the fixed default address is opened.
                            If Webbox = "" Then
                                Webbox = "www.program.example"
                            End If
                            HyperJump(Webbox)
                        End If
                    End If
                ElseIf Frm Is WebFönster Then
                    If Right(KnappNamn, 5) = "Bakåt" Then
                        WebadressBakåt(Frm)
                    ElseIf Right(KnappNamn, 6) = "Framåt" Then
                        WebadressFramåt(Frm)
                    ElseIf Right(KnappNamn, 7) = "Laddaom" Then
                        Navigare(WebFönsterBrowser, cmbWebFönster.Text, True)
                    ElseIf Right(KnappNamn, 13) = "SparaBokmärke" Then
                        WebadressSpara(Frm)
                    ElseIf Right(KnappNamn, 14) = "TaBortBokmärke" Then
                        WebadressTaBort(Frm)
                    ElseIf Right(KnappNamn, 5) = "Local" Then
                        ' The text in the address box is passed to Notepad as a file to open.
                        HyperJump("Notepad.exe " & cmbWebFönster.Text)
                    End If
                ElseIf Right(KnappNamn, 5) = "Spara" Then
                    If Frm Is FriText Then
                        Fritext_Spara()
                    ElseIf Frm Is Bilder Then
                        SparaBild(Frm)
                    Else
                        ' Sokval_Spara gets 2 unless a left-click happens on a search form whose
                        ' empty-result label Tag holds text. For example, SokFamilj with
                        ' lbl_Tom_SokFam.Tag = "x" and a left-click gives 1, and the same click
                        ' with the right button gives 2.
                        Dim sokval As Integer = 2
                        If Frm Is Sokning Then
                            ' An unset Tag compares equal to "" in Visual Basic string comparison,
                            ' so a label without a tag keeps sokval at 2.
                            If CStr(lbl_Tom_Sokning.Tag) <> "" And e.Button = Windows.Forms.MouseButtons.Left Then
                                sokval = 1
                            End If
                        ElseIf Frm Is SokFamilj Then
                            If CStr(lbl_Tom_SokFam.Tag) <> "" And e.Button = Windows.Forms.MouseButtons.Left Then
                                sokval = 1
                            End If
                        ElseIf Frm Is SokForalder Then
                            If CStr(lbl_Tom_SokForald.Tag) <> "" And e.Button = Windows.Forms.MouseButtons.Left Then
                                sokval = 1
                            End If
                        ElseIf Frm Is SokVigsel Then
                            If CStr(lbl_Tom_SokVig.Tag) <> "" And e.Button = Windows.Forms.MouseButtons.Left Then
                                sokval = 1
                            End If
                        ElseIf Frm Is SokText Then
                            If CStr(lbl_Tom_SokText.Tag) <> "" And e.Button = Windows.Forms.MouseButtons.Left Then
                                sokval = 1
                            End If
                        ElseIf Frm Is SokFadder Then
                            If CStr(lbl_Tom_SokFadder.Tag) <> "" And e.Button = Windows.Forms.MouseButtons.Left Then
                                sokval = 1
                            End If
                        ElseIf Frm Is SokBild Then
                            If CStr(lbl_Tom_SokBild.Tag) <> "" And e.Button = Windows.Forms.MouseButtons.Left Then
                                sokval = 1
                            End If
                        ElseIf Frm Is Sortering Then
                            If CStr(lbl_Tom_SokSort.Tag) <> "" And e.Button = Windows.Forms.MouseButtons.Left Then
                                sokval = 1
                            End If
                        ElseIf Frm Is MultiSok Then
                            If CStr(lbl_Tom_SokMulti.Tag) <> "" And e.Button = Windows.Forms.MouseButtons.Left Then
                                sokval = 1
                            End If
                        End If
                        Sokval_Spara(sokval, e.Button)
                    End If
                ElseIf Right(KnappNamn, 5) = "Öppna" Then
                    If Frm Is BildFonster Then
                        BildFonster_VisaBild()
                    ElseIf Frm Is BildTab Then
                        Bladdra_Bilder()
                    ElseIf Frm Is FriText Then
                        FriText_Hamta()
                    End If
                Else
                    ' Only the RefGardInmat form handles the "Bild" ending itself and exits. On
                    ' other forms the name goes on to the tests below.
                    If Right(KnappNamn, 4) = "Bild" Then
                        If Frm Is RefGardInmat Then
                            RefGard_BildHant(e.Button)
                            Exit Sub
                        End If
                    End If
                    If Right(KnappNamn, 7) = "Bildtab" Then
                        If Frm Is Bilder Then
                            BildTabell_Open(Frm, e.Button)
                        ElseIf Frm Is PersWebBild Then
                            Ladda_PersWebTabell(Frm, e.Button)
                        End If
                    ElseIf Right(KnappNamn, 6) = "Tummar" Then
                        ' The mode changes only when the first thumbnail has a Tag. The button
                        ' then shows the icon of the mode it would switch to next: mode 0 gets the
                        ' picture icon and moves to 1, and mode 1 gets the thumbnails icon and
                        ' moves to 0.
                        If tumme(0).Tag Is Nothing = False Then
                            If BildLage = 0 Then
                                Knapp.Image = My.Resources.ResourceAna.jpgPicture
                                TogglaLage(1, 0)
                            ElseIf BildLage = 1 Then
                                Knapp.Image = My.Resources.ResourceAna.jpgTummar
                                TogglaLage(0, 0)
                            End If
                        End If
                    ElseIf Right(KnappNamn, 7) = "Katalog" Then
                        BildFonster_Katalog()
                    ElseIf Right(KnappNamn, 8) = "Bakgrund" Then
                        ' A right-click removes the background and any other button sets an image
                        ' background.
                        If e.Button = Windows.Forms.MouseButtons.Right Then
                            BakgrundTyp("ingen")
                        Else
                            BakgrundTyp("bild")
                        End If
                    ElseIf Right(KnappNamn, 5) = "Föreg" Then
                        ' The step sign picks the direction: -1 moves to the previous table entry
                        ' and 1 to the next.
                        XTabell_Föreg_Nästa(Frm, -1)
                    ElseIf Right(KnappNamn, 5) = "Nästa" Then
                        XTabell_Föreg_Nästa(Frm, 1)
                    ElseIf Right(KnappNamn, 8) = "Referens" Then
                        Referens_Ny(Frm, e.Button)
                    ElseIf Right(KnappNamn, 8) = "RefLista" Then
                        ' Each input form fills its list into its own tb element. RefWebInmat and
                        ' RefWebWindow both use tb(15) with the same loader.
                        If Frm Is ReferensInmat Then
                            Ladda_ReferensLista(tb(12), e.Button)
                        ElseIf Frm Is RefTextInmat Then
                            Ladda_RefTextLista(tb(13), e.Button)
                        ElseIf Frm Is RefGardInmat Then
                            Ladda_RefGardLista(tb(17), e.Button, "")
                        ElseIf Frm Is RefWebInmat Then
                            Ladda_RefWebLista(tb(15), e.Button)
                        ElseIf Frm Is RefWebWindow Then
                            Ladda_RefWebLista(tb(15), e.Button)
                        End If
                    ElseIf Right(KnappNamn, 9) = "ForsLista" Then
                        ForsWebAdress_Lista(e.Button)
                    ElseIf VBLäge = True AndAlso Frm Is Forsamling Then
                        If Right(KnappNamn, 6) = "Tabort" Then
                            ForsTaBort()
                        ElseIf Right(KnappNamn, 5) = "Ändra" Then
                            ForsAndring()
                        ElseIf Right(KnappNamn, 6) = "NyFörs" Then
                            ForsNy()
                        End If
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Reads "winSize" plus ap from the "Program" settings and divides it by 100. A stored "125"
    ''' returns 1.25. A missing or empty value becomes "100", which returns 1.
    ''' </summary>
    Public Function Winsize_Hamta(Optional ap As String = "") As Single
        ' If the stored text is not numeric, the conversion in Return fails and is skipped, so the
        ' function returns its default of 0.
        On Error Resume Next
        Dim Winsize As String = ""
        Winsize = Hamta_Inst("Program", "winSize" & ap, "")
        If Winsize = "" Then
            Winsize = "100"
        End If
        Return CSng(Winsize) / 100
    End Function

End Module
