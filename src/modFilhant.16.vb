' Takes the values from the Installning settings dialog, stores each one with Spara_Inst under the
' "Program" section, and copies many of them into module-level variables that the running program
' uses. It also builds the marriage input form and inserts spouse or parent-child links between
' two persons. Settings are applied in a fixed order: colours, toolbar, help paths and buttons
' first, then the input layout code, picture, length and database settings, and finally the window
' scales. When the person-window scale changes, that window is closed and reloaded.
' Relation_SattIn dispatches to the spouse or parent-child routine, each of which opens its own
' connection, checks plausibility and returns a new family number, or 0 when nothing was inserted.
' After a successful insert, Relation_SattIn records an undo entry and refreshes the person
' windows.
Partial Module modFilhant



    Public Sub Installning_Prog_OK(musKnapp As MouseButtons)
        ' Every statement below runs under Resume Next, so a failed conversion only skips that one
        ' assignment and the variable keeps its earlier value, often its initial 0 or "".
        On Error Resume Next

        Dim nyvisnings As String = ""  'lokal sträng med visningskoder listade efter visnings- ordning
        Dim enterar As String = ""

        ' Each colour is stored by its name and then turned back into a Color with ColorFromName,
        ' so the live variable and the stored setting come from the same string.
        Spara_Inst("Program", "Fargforsl", Installning.comboForslagFarg.BackColor.Name, "")    'Spara ändrad färgkod, sökförslag
        forslagsFarg = ColorFromName(Installning.comboForslagFarg.BackColor.Name)
        Spara_Inst("Program", "Fargmark", Installning.comboMarkFarg.BackColor.Name, "")    'Spara ändrad färgkod, markering
        markeringsFarg = ColorFromName(Installning.comboMarkFarg.BackColor.Name)
        Spara_Inst("Program", "FargFoster", Installning.comboFosterFarg.BackColor.Name, "")    'Spara ändrad färgkod, fosterbarn
        fosterbarnFarg = ColorFromName(Installning.comboFosterFarg.BackColor.Name)

        Spara_Inst("Program", "knapprad", Installning.chkKnapprad.Checked.ToString, "")

        ' The toolbar visibility takes effect at once; it does not wait for a restart.
        MDIBranero.ToolStrip.Visible = Installning.chkKnapprad.Checked

        Spara_Inst("Program", "splash", Installning.ChkBoxSplash.Checked.ToString, "")

        localhelp = Installning.rbLocal.Checked
        HjalpFilWeb = Installning.tboxWeb.Text
        HjalpFilLocal = Installning.tboxLocal.Text
        Spara_Inst("Program", "localhelp", localhelp.ToString, "")
        Spara_Inst("Program", "hjalpweb", HjalpFilWeb, "")
        Spara_Inst("Program", "hjalplocal", HjalpFilLocal, "")

        Dim uboundnycf As Integer
        ' A non-numeric size makes this conversion fail, so tSize stays 0 and the clamp below
        ' raises it to 10; for example "8" becomes 10 and "40" becomes 30.
        Dim tSize As Integer = Installning.cmbKnappStorlek.Text

        If tSize < 10 Then tSize = 10
        If tSize > 30 Then tSize = 30

        Spara_Inst("Program", "knappstorlek", tSize, "")
        ' The local tSize hides the module member of the same name, so the qualified name is
        ' needed to update the module-wide value.
        modFilhant.tSize = tSize

        Spara_Inst("Program", "vfkfunk1", Installning.txtFunkKnapp1.Text, "")
        Spara_Inst("Program", "vfktext1", Installning.txtTextKnapp1.Text, "")

        Spara_Inst("Program", "vfkfunk2", Installning.txtFunkKnapp2.Text, "")
        Spara_Inst("Program", "vfktext2", Installning.txtTextKnapp2.Text, "")

        Spara_Inst("Program", "vfkfunk3", Installning.txtFunkKnapp3.Text, "")
        Spara_Inst("Program", "vfktext3", Installning.txtTextKnapp3.Text, "")

        Spara_Inst("Program", "vfkfunk4", Installning.txtFunkKnapp4.Text, "")
        Spara_Inst("Program", "vfktext4", Installning.txtTextKnapp4.Text, "")

        Spara_Inst("Program", "vfkfunk5", Installning.txtFunkKnapp5.Text, "")
        Spara_Inst("Program", "vfktext5", Installning.txtTextKnapp5.Text, "")

        Spara_Inst("Program", "vfkfunk6", Installning.txtFunkKnapp6.Text, "")
        Spara_Inst("Program", "vfktext6", Installning.txtTextKnapp6.Text, "")

        Spara_Inst("Program", "vfkfunk7", Installning.txtFunkKnapp7.Text, "")
        Spara_Inst("Program", "vfktext7", Installning.txtTextKnapp7.Text, "")

        Spara_Inst("Program", "vfkfunk8", Installning.txtFunkKnapp8.Text, "")
        Spara_Inst("Program", "vfktext8", Installning.txtTextKnapp8.Text, "")

        Spara_Inst("Program", "vfkfunk9", Installning.txtFunkKnapp9.Text, "")
        Spara_Inst("Program", "vfktext9", Installning.txtTextKnapp9.Text, "")

        ' Runs only after all nine function/text pairs above have been stored.
        ValfriaKnappar("visa")

        Spara_Inst("Program", "inmathjalp", Installning.chkInmatHjalp.Checked.ToString, "")
        Spara_Inst("Program", "maxnr", Installning.chkMaxnr.Checked.ToString, "")
        Spara_Inst("Program", "notisfalt", Installning.chkNotisrubrik.Checked.ToString, "")

        autotext = Installning.chkAutoText.Checked
        autoperson = Installning.chkAutoPerson.Checked
        Spara_Inst("Program", "autotext", autotext.ToString, "")
        Spara_Inst("Program", "autoperson", autoperson.ToString, "")
        Spara_Inst("Program", "autoBackup", Installning.chkBackup.Checked.ToString, "")

        ' ForVis maps an order number (index) to an input-field index, and -1 marks an order
        ' number that no field uses; index 0 is never written or read.
        Dim ForVis() As Integer = {0}           'Array som börjar med nolla och sedan blir lika stort som högsta siffra...
        ' ForvisTemp holds the order number typed for each of the 18 fields, where 0 or empty
        ' means the field is not shown.
        Dim ForvisTemp(17) As Integer
        If Installning.txtInmat0.Text <> "" Then ForvisTemp(0) = CInt(Installning.txtInmat0.Text)
        If Installning.txtInmat1.Text <> "" Then ForvisTemp(1) = CInt(Installning.txtInmat1.Text)
        If Installning.txtInmat2.Text <> "" Then ForvisTemp(2) = CInt(Installning.txtInmat2.Text)
        If Installning.txtInmat3.Text <> "" Then ForvisTemp(3) = CInt(Installning.txtInmat3.Text)
        If Installning.txtInmat4.Text <> "" Then ForvisTemp(4) = CInt(Installning.txtInmat4.Text)
        If Installning.txtInmat5.Text <> "" Then ForvisTemp(5) = CInt(Installning.txtInmat5.Text)
        If Installning.txtInmat6.Text <> "" Then ForvisTemp(6) = CInt(Installning.txtInmat6.Text)
        If Installning.txtInmat7.Text <> "" Then ForvisTemp(7) = CInt(Installning.txtInmat7.Text)
        If Installning.txtInmat8.Text <> "" Then ForvisTemp(8) = CInt(Installning.txtInmat8.Text)
        If Installning.txtInmat9.Text <> "" Then ForvisTemp(9) = CInt(Installning.txtInmat9.Text)
        If Installning.txtInmat10.Text <> "" Then ForvisTemp(10) = CInt(Installning.txtInmat10.Text)
        If Installning.txtInmat11.Text <> "" Then ForvisTemp(11) = CInt(Installning.txtInmat11.Text)
        If Installning.txtInmat12.Text <> "" Then ForvisTemp(12) = CInt(Installning.txtInmat12.Text)
        If Installning.txtInmat13.Text <> "" Then ForvisTemp(13) = CInt(Installning.txtInmat13.Text)
        If Installning.txtInmat14.Text <> "" Then ForvisTemp(14) = CInt(Installning.txtInmat14.Text)
        If Installning.txtInmat15.Text <> "" Then ForvisTemp(15) = CInt(Installning.txtInmat15.Text)
        If Installning.txtInmat16.Text <> "" Then ForvisTemp(16) = CInt(Installning.txtInmat16.Text)
        If Installning.txtInmat17.Text <> "" Then ForvisTemp(17) = CInt(Installning.txtInmat17.Text)
        Dim i As Integer, j As Integer, l As Integer
        For i = 0 To 17
            If ForvisTemp(i) > 0 Then
                l = ForvisTemp(i)
                ' The array only grows; new slots between the old upper bound and l are filled
                ' with -1 so that gaps in the numbering are skipped later.
                uboundnycf = UBound(ForVis, 1)
                If UBound(ForVis, 1) < l Then
                    ReDim Preserve ForVis(l)
                    For j = uboundnycf + 1 To UBound(ForVis)
                        ForVis(j) = -1
                    Next
                End If
                ' If two fields share an order number, the field with the higher index wins
                ' because it is written last.
                ForVis(l) = i   'Sparar visningskoden (teoretiskt kan även bildkoden i) 
            End If
        Next

        ' Example: field 0 = 2, field 3 = 1, field 5 = 4 gives ForVis {0,3,0,-1,5}, and this loop
        ' yields "3_0_5_".
        For i = 1 To UBound(ForVis)
            If ForVis(i) >= 0 Then
                nyvisnings = nyvisnings & ForVis(i) & "_"
            End If
        Next
        ' Removes the trailing underscore, turning "3_0_5_" into "3_0_5". With no shown fields the
        ' string is empty, the Left call fails and is skipped, and the string stays empty.
        nyvisnings = Strings.Left(nyvisnings, Len(nyvisnings) - 1)

        ' Only a changed layout is saved and assigned to visning.
        If nyvisnings <> visning Then
            visning = nyvisnings
            Spara_Inst("Program", "visning", visning, "")
        End If

        'Fosterbarn,
        Spara_Inst("Program", "fosterbarn", Installning.chkFosterbarn.Checked.ToString, "")
        fosterbarn = Installning.chkFosterbarn.Checked
        Spara_Inst("Program", "fostertext", Installning.txtFosterbarn.Text, "")
        fosterbarnText = Installning.txtFosterbarn.Text

        ' These picture settings are written only when the box is non-empty, so clearing a box
        ' keeps the previously stored value.
        If Installning.txtBildArkiv.Text <> "" Then
            Spara_Inst("Program", "bildarkiv", Installning.txtBildArkiv.Text, "")
        End If
        If Installning.txtBildprogram.Text <> "" Then
            Spara_Inst("Program", "bildprog", Installning.txtBildprogram.Text, "")
        End If
        If Installning.txtBildStor.Text <> "" Then
            Spara_Inst("Program", "bildstor", Installning.txtBildStor.Text, "")
        End If
        If Installning.txtBildLiten.Text <> "" Then
            Spara_Inst("Program", "bildliten", Installning.txtBildLiten.Text, "")
        End If
        If Installning.txtBildKolumner.Text <> "" Then
            Spara_Inst("Program", "bildkol", Installning.txtBildKolumner.Text, "")
        End If

        enterar = Installning.txtFaltlangd1.Text

        ' Field length 1 is clamped to 25–255 and field length 2 to 100–255, and both are stored
        ' as text.
        If CInt(enterar) < 25 Then enterar = "25"
        If CInt(enterar) > 255 Then enterar = "255"
        Spara_Inst("Program", "flangd1", enterar, "")

        enterar = Installning.txtFaltlangd2.Text

        If CInt(enterar) < 100 Then enterar = "100"
        If CInt(enterar) > 255 Then enterar = "255"
        Spara_Inst("Program", "flangd2", enterar, "")

        ' A non-empty template-database label stores the current DBName and re-reads the table
        ' definitions; otherwise the database setting is cleared.
        If Installning.lblMallDatabas.Text <> "" Then
            Spara_Inst("Program", "databas", DBName, "")
            Call Installning_Prog_Xtabeller()
        Else
            Spara_Inst("Program", "databas", "", "")
        End If

        If Installning.txtBackupArkiv.Text <> "" Then
            Spara_Inst("Program", "backuparkiv", Installning.txtBackupArkiv.Text, "")
        End If

        ' Only the first three characters are read, so a text such as "125 %" gives "125". It is
        ' compared with the current scale times 100, and the scale becomes 1.25.
        enterar = Strings.Trim(Strings.Left(Installning.ComboWindowSize.Text, 3))
        If CInt(enterar) <> CInt(winSize * 100) Then
            ' The clamp runs after the comparison, so any entry outside 50–300 that differs is
            ' stored as 50 or 300.
            If CInt(enterar) < 50 Then enterar = "50"
            If CInt(enterar) > 300 Then enterar = "300"
            Spara_Inst("Program", "winSize", enterar, "")
            winSize = CSng(enterar) / 100
        End If

        enterar = Strings.Trim(Strings.Left(Installning.ComboWindowSizeAP.Text, 3))
        If CInt(enterar) <> CInt(winSizeAP * 100) Then
            If CInt(enterar) < 50 Then enterar = "50"
            If CInt(enterar) > 300 Then enterar = "300"
            Spara_Inst("Program", "winSizeAP", enterar, "")
            ' DBName is captured before the person window is closed and put back afterwards, so
            ' AktuellPerson_Ladda(0) reopens with the same database name whatever the closing
            ' steps do to it.
            Dim tEjstangning As String = DBName
            ' StangningPågår is raised around the close and the menu unload and lowered before the
            ' window is loaded again.
            StangningPågår = True
            AktuellPerson.Close()
            Menyer_X_LaddaAv()
            StangningPågår = False
            DBName = tEjstangning
            AktuellPerson_Ladda(0)
        End If

    End Sub

    ''' <summary>
    ''' Writes one setting x1…x9 per extra table. A used slot stores "table;field1;field2;…;" (e.g.
    ''' table T with fields A and B gives "T;A;B;"), and an empty slot clears its setting.
    ''' </summary>
    Private Sub Installning_Prog_Xtabeller()
        On Error Resume Next

        Dim i As Integer, j As Integer, k As Integer
        Dim enterar As String = ""

        ' One connection serves all nine lookups; it is opened before the loop and closed after
        ' it.
        Dim cn As New OleDb.OleDbConnection(ConnString(""))
        cn.Open()

        For i = 1 To 9
            If tbX(i) <> "" Then   'Om tabell X:et finns
                enterar = ""

                Dim strVf(0) As String
                ' FältnamnTabell fills strVf with the field names and returns how many there are,
                ' so k bounds the loop below.
                k = ModCreateDbase.FältnamnTabell(DBName, tbX(i), strVf, cn)

                For j = 0 To k - 1
                    enterar = enterar & strVf(j) & ";"
                Next

                enterar = tbX(i) & ";" & enterar
                Spara_Inst("Program", "x" & CStr(i), enterar, "")
            Else
                Spara_Inst("Program", "x" & CStr(i), "", "")
            End If
        Next
        cn.Close()
    End Sub

    ''' <summary>
    ''' Toggles the marriage input form. If the form is open, a right click closes it, but only when
    ''' its first box holds the same number fn; a left click on an open form does nothing. Otherwise
    ''' the form is built.
    ''' </summary>
    Public Sub Ladda_Vigsel(ByVal fn As Long, ByVal musKnapp As MouseButtons, ByVal cn As OleDb.OleDbConnection)
        On Error Resume Next
        Dim i As Integer, col As Integer, ypos As Integer, hojd As Integer, row As Integer

        If IsFormOpen(Vigsel) = True Then
            If musKnapp = MouseButtons.Right Then
                If CLng(Text_Vigsel(0).Text) = fn Then
                    Vigsel.Close()
                End If
            End If
        Else
            Vigsel = New frmAllman
            Vigsel.MdiParent = MDIBranero

            With Vigsel
                .Icon = My.Resources.ResourceAna.table
                .Name = "Inm_Vigsel"
                .Text = "Vigsel"
                .Tag = "Vigsel"

                Call Ladda_Inmatning_Knappar(Vigsel)

                cMenuStripVig = New ContextMenuStrip    'Meny som man tar fram med högerklick i vigsel-fälten (möjligt namn eller kopiera/klistra in datum.

                Dim vantalVigFält As Integer = antalVigFält

                ' Creates antalVigFält + 2 labels: indexes below antalVigFält carry the captions
                ' from vf, index antalVigFält reads "Text", and the last one shows
                ' vf(antalVigFält) as a full-width header.
                For i = 0 To CInt(vantalVigFält) + 1
                    If i = 0 Then
                        lblLedtext = New ClsLabelInmatning(Vigsel)
                    Else
                        lblLedtext.AddNewLabel()
                    End If
                    If i < CInt(vantalVigFält) + 1 Then
                        lblLedtext(i).BackColor = gFarg(0)
                    End If
                    Lab_Vigsel(i) = lblLedtext(i)
                    ' Only the labels from 1 up to antalVigFält - 1 get the right-click menu;
                    ' label 0, the "Text" label and the header do not.
                    If i > 0 And i < CInt(vantalVigFält) Then Lab_Vigsel(i).ContextMenuStrip = cMenuStripVig
                    Lab_Vigsel(i).Tag = i
                    Lab_Vigsel(i).Name = "Lab_Vigsel"
                    If i < CInt(vantalVigFält) Then
                        lblLedtext(i).Text = vf(i)
                    ElseIf i = CInt(vantalVigFält) Then
                        lblLedtext(i).Text = "Text"
                    ElseIf i = CInt(vantalVigFält) + 1 Then
                        lblLedtext(i).Text = vf(CInt(vantalVigFält))
                    End If
                Next i

                ' Creates one box per caption plus one more; the last box, index antalVigFält, is
                ' the multiline note box and is also kept in VigTextText.
                For i = 0 To CInt(vantalVigFält)
                    If i = 0 Then
                        txtInmatning = New ClsTextboxInmatning(Vigsel)
                    Else
                        txtInmatning.AddNewTextbox()
                    End If
                    Text_Vigsel(i) = txtInmatning(i)
                    Text_Vigsel(i).Name = "txtInmatning"
                    If i < CInt(vantalVigFält) Then
                        Text_Vigsel(i).Multiline = False
                    Else
                        Text_Vigsel(i).Multiline = True
                        Text_Vigsel(i).ScrollBars = ScrollBars.Vertical
                    End If
                Next

                VigTextText = Text_Vigsel(vantalVigFält)

                ' Layout starts one pixel under the input toolstrip, with the header there, and
                ' each later row is one label height plus 1 lower; e.g. a 25-pixel strip and
                ' 20-pixel labels put the header at 26 and the first row at 47.
                ypos = tStrip_Inmatning.Height + 1
                hojd = Lab_Vigsel(0).Height + 1
                Lab_Vigsel(vantalVigFält + 1).Top = ypos

                Lab_Vigsel(vantalVigFält + 1).Width = .ClientRectangle.Width

                ypos += hojd
                ' With exactly five fields the rows follow index order and tab order. Otherwise
                ' the rows go 0, 1, 2, 5, 6, 3, 4 and then the "Text" row, with tab indexes
                ' following that visual order, so this branch needs at least seven fields.
                If vantalVigFält = 5 Then
                    For i = 0 To CInt(vantalVigFält)
                        Lab_Vigsel(i).Top = ypos
                        Lab_Vigsel(i).Left = 0
                        Text_Vigsel(i).Top = ypos
                        Text_Vigsel(i).Left = Lab_Vigsel(i).Width + 1
                        ypos += hojd
                        Text_Vigsel(i).TabIndex = i
                    Next
                Else
                    col = 0
                    For row = 0 To 2
                        Lab_Vigsel(row).Top = ypos
                        Lab_Vigsel(row).Left = 0
                        Text_Vigsel(row).Top = ypos
                        Text_Vigsel(row).Left = Lab_Vigsel(row).Width + 1
                        ypos += hojd
                        Text_Vigsel(row).TabIndex = col
                        col = col + 1
                    Next
                    For row = 5 To 6
                        Lab_Vigsel(row).Top = ypos
                        Lab_Vigsel(row).Left = 0
                        Text_Vigsel(row).Top = ypos
                        Text_Vigsel(row).Left = Lab_Vigsel(row).Width + 1
                        ypos += hojd
                        Text_Vigsel(row).TabIndex = col
                        col = col + 1
                    Next
                    For row = 3 To 4
                        Lab_Vigsel(row).Top = ypos
                        Lab_Vigsel(row).Left = 0
                        Text_Vigsel(row).Top = ypos
                        Text_Vigsel(row).Left = Lab_Vigsel(row).Width + 1
                        ypos += hojd
                        Text_Vigsel(row).TabIndex = col
                        col = col + 1
                    Next
                    row = vantalVigFält
                    Lab_Vigsel(row).Top = ypos
                    Lab_Vigsel(row).Left = 0
                    Text_Vigsel(row).Top = ypos
                    Text_Vigsel(row).Left = Lab_Vigsel(row).Width + 1
                    ypos += hojd
                    Text_Vigsel(row).TabIndex = col

                End If
                ' The note box is moved from beside the "Text" label to its own row at the left
                ' edge. Its height is half the header width, so it scales with the form width.
                Text_Vigsel(vantalVigFält).Top = ypos
                Text_Vigsel(vantalVigFält).Left = 0
                Text_Vigsel(vantalVigFält).Height = Lab_Vigsel(vantalVigFält + 1).Width / 2
                ypos += Text_Vigsel(vantalVigFält).Height
                .Show()

                ' Adding the frame size (outer height minus client height) to ypos makes the
                ' client area end exactly below the note box; this is done after Show, when the
                ' client rectangle is known.
                .Height = ypos + .Height - .ClientRectangle.Height

                ' The form is placed directly to the right of the current person window, at the
                ' top.
                Dim vleft As Integer = AktuellPerson.Left + AktuellPerson.Width
                Dim vtop As Integer = 0
                Dim vwidth As Integer = FormDefaultVidd
                Dim vheight As Integer = Text_Vigsel(vantalVigFält).Top + Text_Vigsel(vantalVigFält).Height
                Form_Oppna(Vigsel, vleft, vtop, vwidth, vheight)

                Resize_frmInmatning(Vigsel)

                Text_Vigsel(1).Focus()

            End With
        End If
    End Sub
    ''' <summary>
    ''' Inserts a relation between p1 and p2. A p2 of 0 is read from the dialog, and a text that
    ''' will not convert leaves it 0, so nothing is inserted.
    ''' </summary>
    Public Sub Relation_SattIn(ByVal p1 As Long, ByVal p2 As Long)
        On Error Resume Next
        Dim de As Long = 0

        If p2 = 0 Then
            p2 = Relation.txtPerson2.Text
        End If

        If p1 > 0 And p2 > 0 Then
            ' de receives the new family number from either routine; only a positive number is
            ' recorded for undo, with a tag naming the kind of insert.
            If Relation.optRelation0.Checked Then    'Relationen makar
                de = Relation_makar_SattIn(p1, p2)
                If de > 0 Then
                    Call ÅngraVadå("sättainmakar", de, p1, p2, "")
                End If
            ElseIf Relation.optRelation1.Checked Then    'Relationen förälder-barn
                de = Relation_förälder_barn_SattIn(p1, p2)
                If de > 0 Then
                    Call ÅngraVadå("sättainbarn", de, p1, p2, "")
                End If
            End If
            If de > 0 Then

                Call VisaNyPerson(AktuellPerson, p1, True)

                ' When skarp is set, the second person window is closed and reopened before it
                ' shows p2, so both persons appear refreshed.
                If skarp = True Then
                    If IsFormOpen(AktuellPersonK) Then AktuellPersonK.Close()
                    AktuellPersonK_Ladda(MouseButtons.Left)
                    Call VisaNyPerson(AktuellPersonK, p2, True)
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Returns the new family number for the couple, or 0 when the insert is refused at any check.
    ''' </summary>
    Private Function Relation_makar_SattIn(ByVal p1 As Long, ByVal p2 As Long) As Long
        On Error Resume Next
        Relation_makar_SattIn = 0
        Dim cn As New OleDb.OleDbConnection(ConnString(""))
        cn.Open()

        Dim rR2data As Boolean = False
        Dim EnterarNum As Long = 0
        Dim p1f As Integer, p1ä As Integer
        Dim p2f As Integer, p2ä As Integer, p1u As String, p2u As String

        ' Field 1 of both persons is compared, and equal values stop the insert at once.
        p1u = PersUppg(p1, 1, cn)
        p2u = PersUppg(p2, 1, cn)
        If p1u = p2u Then
            MsgBox("Makarna är av samma kön!")
        Else
            ' The first four characters of fields 5 and 11 are read as years. A missing or
            ' non-numeric value makes CInt fail, so the year stays 0 and is treated as unknown.
            p1f = CInt(Strings.Left(PersUppg(p1, 5, cn), 4))
            p1ä = CInt(Strings.Left(PersUppg(p1, 11, cn), 4))
            p2f = CInt(Strings.Left(PersUppg(p2, 5, cn), 4))
            p2ä = CInt(Strings.Left(PersUppg(p2, 11, cn), 4))
            If p1f > 0 And p1ä > 0 And p2f > 0 And p2ä > 0 Then
                ' With all four years known, the life spans must overlap: for p1 1850–1910 and p2
                ' 1855–1920, 1855 < 1910 and 1850 < 1920, so the ages fit.
                If p2f < p1ä And p1f < p2ä Then    'Åldrar passar
                    rR2data = True
                End If
            ElseIf p1f > 0 And p1ä > 0 Then      'p1 har året för födelsedag & död
                If p2f > 0 And p2f < p1ä Then
                    rR2data = True
                ElseIf p2ä > 0 And p2ä > p1f Then
                    rR2data = True
                End If
            ElseIf p2f > 0 And p2ä > 0 Then      'p2 har året för födelsedag & död
                If p1f > 0 And p1f < p2ä Then
                    rR2data = True
                ElseIf p1ä > 0 And p1ä > p2f Then
                    rR2data = True
                End If
            End If

            ' If the ages do not fit or are too sparse, the user decides: Yes accepts the couple
            ' anyway and No refuses it.
            If rR2data = False Then
                If MsgBox("Knapphändiga åldersuppgifter, är makarna de rätta?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, Relation.Text) = MsgBoxResult.No Then
                    rR2data = False
                Else
                    rR2data = True
                End If
            End If

            Dim i, j As Integer, famn() As Long, barn() As Long, antalbarn As Integer, antalfamm As Integer
            i = 0
            j = 0
            ReDim famn(0), barn(0)
            antalbarn = 0
            antalfamm = 0

            If rR2data = True Then
                'Kollar i familjer, om redan gift är meningslöst att fortsätta
                antalfamm = FamiljeNr(p1, famn, cn)  'Hittar upp familjesammandrag

                ' Each of p1's families is checked: the couple is refused if p2 is already the
                ' other spouse or is listed among that family's children.
                For i = 0 To antalfamm - 1
                    If p2 = MakeNr(famn(i), p1, cn) Then
                        MsgBox("Personerna är redan makar!", MsgBoxStyle.Exclamation, Relation.Text)
                        rR2data = False
                        Exit For
                    End If
                    If rR2data = True Then
                        antalbarn = BarnNr(famn(i), barn, cn, 0)    'Hämtar familjens barn
                        For j = 0 To antalbarn - 1
                            If p2 = barn(j) Then
                                MsgBox("Personerna är förälder-barn!", MsgBoxStyle.Exclamation, Relation.Text)
                                rR2data = False
                                Exit For
                            End If
                        Next j
                        If rR2data = False Then
                            Exit For
                        End If
                    End If

                Next i
            End If
            If rR2data = True Then
                ' The couple gets the next free family number. p1 is inserted at position
                ' MakeFöreFam when it is set, otherwise after its existing families.
                EnterarNum = NästaLedigaFamiljeNummer(cn, False)
                Dim sättinsäkermed As Integer = 0
                If MakeFöreFam > 0 Then
                    sättinsäkermed = MakeFöreFam
                Else
                    sättinsäkermed = antalfamm + 1
                End If
                SättInNyPersonIFamtabell(p1, sättinsäkermed, EnterarNum, cn)
                ' famn is reset before it is reused for p2, whose new family goes after its own
                ' existing ones.
                famn = New Long() {0}
                antalfamm = FamiljeNr(p2, famn, cn)  'Hittar upp familjesammandrag
                SättInNyPersonIFamtabell(p2, antalfamm + 1, EnterarNum, cn)

            End If
        End If
        cn.Close()
        Return EnterarNum
    End Function

    ''' <summary>
    ''' Returns the family number created for parent p1 and child p2, or 0 when the child is older
    ''' or already has parents.
    ''' </summary>
    Private Function Relation_förälder_barn_SattIn(ByVal p1 As Long, ByVal p2 As Long) As Long
        On Error Resume Next
        Relation_förälder_barn_SattIn = 0
        Dim cn As New OleDb.OleDbConnection(ConnString(""))
        cn.Open()

        Dim p1f As Integer, p2f As Integer

        Dim EnterarNum As Long = 0

        p1f = CInt(Strings.Left(PersUppg(p1, 5, cn), 4))
        p2f = CInt(Strings.Left(PersUppg(p2, 5, cn), 4))
        ' The age check only applies when both birth years are known; an unknown year (0) lets the
        ' insert go ahead.
        If p1f > 0 And p2f > 0 And p1f > p2f Then
            MsgBox("Barnet är äldre än föräldern!", MsgBoxStyle.Critical, Relation.Text)
        ElseIf FamNrFöräldrar(p2, cn, 0) > 0 Then
            MsgBox("Barnet har redan föräldrar!", MsgBoxStyle.Critical, Relation.Text)
        Else
            EnterarNum = Relation_Inmatning_Barn(p1, p2, cn)
        End If
        cn.Close()
        ' The current person window is refreshed here after a successful insert, before control
        ' returns to Relation_SattIn.
        If EnterarNum > 0 Then
            Call VisaNyPerson(AktuellPerson, p1, True)

        End If
        Return EnterarNum
    End Function

End Module
