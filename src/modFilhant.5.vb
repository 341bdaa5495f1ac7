' Opens, toggles and lays out MDI child windows: the relation dialog, the memo window for a
' person, the extra-table input windows and the reference windows. Ladda_Relation and Ladda_Memo
' use the same pattern. If the window is already open, a right click closes it and a left click
' focuses it. Otherwise a new form is built, filled through one short-lived OleDb connection,
' shown, placed next to AktuellPerson with Form_Oppna, and then sized to its content. The Resize_
' routines only recompute sizes from the form's client area. Rensa_Et strips '&' from captions so
' they can be compared with window titles.
Imports System.Data.OleDb

Partial Module modFilhant
    ' Inmatning/Redigering/Läsning
    ' Memo
    ' Används för att tala om att innehållet får sparas
    ' Referens läsning
    ' Referens inmatning
    ' Relation
    ' X-Filer
    Public Sub Ladda_Relation(ByVal RelTyp As Integer, ByVal txtIn As String, ByVal musKnapp As System.Windows.Forms.MouseButtons)
        ' Any runtime error, such as CLng failing on a non-numeric Tag, makes execution continue
        ' at the next statement instead of leaving the sub.
        On Error Resume Next
        If DBName = "" Then Exit Sub
        If pRuta(0).Tag Is Nothing Or pRuta(0).Tag Is "" Then Exit Sub ' körs endast om det i rutan finns en person
        ' Om formuläret redan är laddat och klickas på en gång till tas formuläret bort från minnet.
        Dim Pers As Long = CLng(pRuta(0).Tag)
        ' här kommer uppgifter att lagras.
        Dim FormStartX As Integer, FormStartY As Integer, FormVidd As Integer, FormHojd As Integer
        ' texH is the scaled height shared by the text label and both frames, texS is the label's
        ' top, and texT is the top where the frames are placed below it.
        Dim texH As Integer, texS As Integer, texT As Integer
        Dim PersN1 As Long = 0
        Dim Fam As Long = 0
        Dim Pers1 As Long = 0
        Dim Pers2 As Long = 0
        Dim txt1 As String = ""
        Dim txt2 As String = ""
        ' ta bort eventuella &-tecken
        txtIn = Rensa_Et(txtIn)
        ' The same cleaned title means the same operation was requested again, so the click acts
        ' as a toggle. For example, a caption "&Ta bort" is cleaned to "Ta bort" and matches a
        ' window titled "Ta bort".
        If IsFormOpen(Relation) And Relation.Text = txtIn Then
            If musKnapp = Windows.Forms.MouseButtons.Right Then
                Relation.Close()
            ElseIf musKnapp = Windows.Forms.MouseButtons.Left Then
                Relation.Focus()
            End If
        Else
            ' An open Relation window with a different title is closed and replaced, so only one
            ' relation dialog exists at a time.
            If IsFormOpen(Relation) Then Relation.Close()
            Relation = New FrmRelation With {
                .MdiParent = MDIBranero
            }
            With Relation
                .Icon = My.Resources.ResourceAna.relation
                ' The base height of 128 scales with winSize. For example, winSize 1.25 gives texH
                ' = 160 for the label and both frames.
                texH = CInt(128 * winSize) : .lblTextKontroll.Height = texH : .Frame1.Height = texH : .Frame2.Height = texH
                Dim ltFnt As Font = ledtextFont
                Dim inmFnt As Font = inmatningsFont
                ' Guide fonts larger than 9 points are replaced by a 9-point copy with the same
                ' name and style, so a 12-point setting shows at 9 here. Smaller fonts are used
                ' unchanged.
                If ledtextFont.Size > 9 Then ltFnt = New Font(ledtextFont.Name, 9, ledtextFont.Style)
                .lblTextKontroll.Font = ltFnt
                .lblTextKontroll.ForeColor = ledtextFontColor
                .Frame1.Font = ltFnt : .Frame1.ForeColor = ledtextFontColor
                .Frame2.Font = ltFnt : .Frame2.ForeColor = ledtextFontColor
                If inmatningsFont.Size > 9 Then inmFnt = New Font(inmatningsFont.Name, 9, inmatningsFont.Style)
                .txtRelation.Font = inmFnt : .txtRelation.ForeColor = inmatningsFontColor
                .txtPerson1.Font = inmFnt : .txtPerson1.ForeColor = inmatningsFontColor
                .txtPerson2.Font = inmFnt : .txtPerson2.ForeColor = inmatningsFontColor
                .Text = txtIn
                ' The text boxes start empty. Their Tag later holds the numeric person or family
                ' number that the text describes.
                .txtRelation.Text = "" : .txtRelation.Tag = ""
                .txtPerson1.Text = "" : .txtPerson1.Tag = ""
                .txtPerson2.Text = "" : .txtPerson2.Tag = ""
                .Frame1.Visible = False : .Frame2.Visible = False
                .panSokning.Visible = False
                ' The operation number stays on the form in the label's Tag.
                .lblTextKontroll.Tag = RelTyp
                texS = .lblTextKontroll.Top
                ' The frames start 10 pixels below the label. For example, a label top of 8 with
                ' texH 128 puts them at 146.
                texT = texS + texH + 10
                .Frame1.Top = texT
                .Frame2.Top = texT
                Ladda_Relation_Knappar(Relation, RelTyp)
                ' One connection serves every branch below and is closed before the form is shown.
                Dim cnPers As OleDbConnection = New OleDbConnection(ConnString("")) : cnPers.Open()
                ' Each RelTyp sets the form Name and decides which frame is visible and which
                ' Relation_Visa_ routine fills the dialog.
                If RelTyp = 1 Then
                    .Name = "TaBortPers"
                    .Frame1.Visible = True : .Frame1.Text = txtIn
                    ' UtpekadPerson 0 means nothing has been pointed at, so only instructions are
                    ' shown. Otherwise the pointed person is loaded directly as if left-clicked.
                    If UtpekadPerson = 0 Then ' ingen person utpekad
                        txt1 = txtIn & vbNewLine & vbNewLine & "Peka (klicka) på en person att ta bort."
                        txt1 = txt1 & vbNewLine & vbNewLine & "Eller ange de personer (via personnummer) som ska tas bort."
                        ' The option of removing the persons in the search list is offered only
                        ' when VBLäge is set.
                        If VBLäge Then txt1 = txt1 & vbNewLine & vbNewLine & "Eller ange Lista för att ta bort personer i Söklistan."
                        .lblTextKontroll.Text = txt1
                    Else
                        Relation_Visa_1(UtpekadPerson, Windows.Forms.MouseButtons.Left)
                    End If
                ElseIf RelTyp = 2 Then
                    .Name = "TaBortFam"
                    .Frame1.Visible = True : .Frame1.Text = txtIn
                    If UtpekadFamilj = 0 Then
                        txt1 = txtIn & vbNewLine & vbNewLine & "Peka (klicka) på en familj att ta bort."
                        .lblTextKontroll.Text = txt1
                    Else
                        Relation_Visa_2(UtpekadFamilj)
                    End If
                ElseIf RelTyp = 3 Then
                    .Name = "TaBortRel"
                    .Frame2.Visible = True : .Frame2.Text = txtIn
                    ' Person 1 is the current person and is locked. Person 2 comes from pointing,
                    ' or from UtpekadPerson when it is already set. With no current person (Pers
                    ' 0), nothing is filled in.
                    If Pers > 0 Then
                        txt2 = PersUppg_Inst(cnPers, Pers, "")
                        .txtPerson1.Text = txt2 : .txtPerson1.Tag = Pers : .txtPerson1.Enabled = False
                        If UtpekadPerson = 0 Then
                            txt1 = txtIn & vbNewLine & vbNewLine & "Peka (klicka) på person nr 2."
                            .lblTextKontroll.Text = txt1
                        Else ' person utpekad
                            ' The second argument is True only when MakeFöreFam is positive.
                            Relation_Visa_3(UtpekadPerson, MakeFöreFam > 0)
                        End If
                    End If
                ElseIf RelTyp = 4 Then
                    .Name = "SattaInRel"
                    .Frame2.Visible = True : .Frame2.Text = txtIn
                    ' panOptions is enabled so that the type of relation can be chosen.
                    .panOptions.Enabled = True
                    If Pers > 0 Then
                        txt1 = PersUppg_Inst(cnPers, Pers, "")
                        .txtPerson1.Text = txt1 : .txtPerson1.Tag = Pers
                    End If
                    ' The second person is taken from the first box of the AktuellPersonK window
                    ' only when that window is open. Otherwise PersN1 stays 0 and the user is
                    ' asked for a person number.
                    If IsFormOpen(AktuellPersonK) Then PersN1 = CLng(pRutaK(0).Tag)
                    If PersN1 > 0 Then
                        txt1 = PersUppg_Inst(cnPers, PersN1, "")
                        .txtPerson2.Text = txt1 : .txtPerson2.Tag = PersN1
                        txt1 = txtIn & vbNewLine & vbNewLine & "(Barnet alltid till höger.)" & vbNewLine & "Välj typ av relation."
                    ElseIf PersN1 = 0 Then
                        txt1 = txtIn & vbNewLine & vbNewLine & "Ange personnummer för person nr 2." & vbNewLine
                        txt1 = txt1 & "Välj typ av relation."
                    End If
                    .lblTextKontroll.Text = txt1
                ElseIf RelTyp = 5 Then
                    .Name = "BytaPersNr"
                    .Frame1.Visible = True : .Frame1.Text = "Nytt personnummer"
                    Relation_Visa_5()
                ElseIf RelTyp = 6 Then
                    .Name = "BytaFamNr"
                    .Frame1.Visible = True : .Frame1.Text = "Nytt familjenummer"
                    Relation_Visa_6()
                ElseIf RelTyp = 7 Then
                    .Name = "BytaKon"
                    .Frame1.Text = txtIn
                    Relation_Visa_7()
                ElseIf RelTyp = 8 Then
                    .Name = "BytaPlats"
                    .Frame2.Text = txtIn
                    Relation_Visa_8()
                ElseIf RelTyp = 9 Then
                    .Name = "Fosterbarn"
                    .Frame1.Visible = True : .Frame1.Text = txtIn
                    ' When nothing is pointed at, the current person is used, and the global
                    ' UtpekadPerson itself is changed. A positive value means insert as foster or
                    ' adoptive child. A negative value means remove, with the person number being
                    ' its negation.
                    If UtpekadPerson = 0 Then UtpekadPerson = Pers
                    If UtpekadPerson > 0 Then
                        .Frame1.Visible = True : .Frame1.Text = "Adoptiv/Foster-familj"
                        txt1 = "Sätt in som " & txtIn & vbNewLine & vbNewLine
                        txt1 = txt1 & "Barn: " & PersUppg_Inst(cnPers, UtpekadPerson, "") & vbNewLine & vbNewLine
                        ' The target family is read from the AktuellPersonK window's second box
                        ' when that window is open. Otherwise Fam stays 0 and the user is asked to
                        ' point at a family or type its number.
                        If IsFormOpen(AktuellPersonK) Then Fam = CLng(vRutaK(1).Tag)
                        If Fam > 0 Then ' aktuell person och utpekad person
                            txt1 = txt1 & "i nedanstående familj nr " & CStr(Fam) & ":" & vbNewLine
                            .lblTextKontroll.Text = txt1
                            txt1 = "Familj nr " & CStr(Fam) & ":" & vbNewLine & vbNewLine
                            ' Pers1 and Pers2 are passed with the family number to Föräldrar, and
                            ' the two lines below show them as the family's parents.
                            Föräldrar(Fam, Pers1, Pers2, cnPers)
                            txt1 = txt1 & PersUppg_Inst(cnPers, Pers1, "") & vbNewLine
                            txt1 = txt1 & PersUppg_Inst(cnPers, Pers2, "")
                            ' txtRelation.Tag keeps the family number, and its text lists the two
                            ' parents.
                            .txtRelation.Text = txt1 : .txtRelation.Tag = Fam
                        ElseIf Fam = 0 Then
                            txt1 = txt1 & vbNewLine & vbNewLine & "Peka på den familj adoptiv/fosterbarnet ska sättas in i,"
                            txt1 = txt1 & vbNewLine & vbNewLine & "eller skriv in familjenumret direkt."
                            .lblTextKontroll.Text = txt1
                        End If
                    ElseIf UtpekadPerson < 0 Then ' aktuell person utpekad som barn i en familj
                        .Frame1.Visible = False
                        txt1 = "Ta bort som " & txtIn & vbNewLine & vbNewLine
                        txt1 = txt1 & "Barn: " & PersUppg_Inst(cnPers, -UtpekadPerson, "") & vbNewLine & vbNewLine
                        ' For removal, the family is taken from the main window's second box
                        ' (vRuta), not from the AktuellPersonK window.
                        Fam = CLng(vRuta(1).Tag)
                        txt1 = txt1 & "ur familj nr " & CStr(Fam) & ":" & vbNewLine & vbNewLine
                        Föräldrar(Fam, Pers1, Pers2, cnPers)
                        txt1 = txt1 & PersUppg_Inst(cnPers, Pers1, "") & vbNewLine
                        txt1 = txt1 & PersUppg_Inst(cnPers, Pers2, "")
                        .lblTextKontroll.Text = txt1
                    End If
                ElseIf RelTyp = 10 Then
                    .Name = "SokaRelation"
                    ' The search panel takes the place of the options panel. It is two person-box
                    ' heights tall and as wide as the person box.
                    .Frame2.Visible = True : .Frame2.Text = txtIn : .panSokning.Left = .panOptions.Left : .panSokning.Top = .panOptions.Top
                    .panSokning.Height = 2 * .txtPerson1.Height : .panSokning.Width = .txtPerson1.Width
                    ' The search controls are scaled by winSize and laid out in two rows. The
                    ' generations box and its label come first, then three checkboxes side by side
                    ' 10 pixels apart.
                    .txtGenerationer.Left = CInt(2 * winSize) : .txtGenerationer.Top = CInt(2 * winSize)
                    .txtGenerationer.Width = CInt(.txtGenerationer.Width * winSize) : .txtGenerationer.Height = CInt(.txtGenerationer.Height * winSize)
                    .lblGenerationer.Left = .txtGenerationer.Left + .txtGenerationer.Width : .lblGenerationer.Top = .txtGenerationer.Top + 3
                    .lblGenerationer.Width = CInt(.lblGenerationer.Width * winSize)
                    .lblGenerationer.Height = CInt(.lblGenerationer.Height * winSize)
                    .chkAna.Left = .txtGenerationer.Left : .chkAna.Top = .txtGenerationer.Top + .txtGenerationer.Height + 6
                    .chkAna.Width = CInt(.chkAna.Width * winSize) : .chkAna.Height = CInt(.chkAna.Height * winSize)
                    .chkÄttling.Left = .chkAna.Left + .chkAna.Width + 10 : .chkÄttling.Top = .chkAna.Top
                    .chkÄttling.Width = CInt(.chkÄttling.Width * winSize) : .chkÄttling.Height = CInt(.chkÄttling.Height * winSize)
                    .chkIngifte.Left = .chkÄttling.Left + .chkÄttling.Width + 10 : .chkIngifte.Top = .chkAna.Top
                    .chkIngifte.Width = CInt(.chkIngifte.Width * winSize) : .chkIngifte.Height = CInt(.chkIngifte.Height * winSize)
                    ' The full-chart and HTML checkboxes sit at 70 percent of the panel width. For
                    ' example, a 300-pixel panel puts them at 210.
                    .chkFullTavla.Left = CInt(.panSokning.Width * 0.7) : .chkFullTavla.Top = .txtGenerationer.Top
                    .chkFullTavla.Width = CInt(.chkFullTavla.Width * winSize) : .chkFullTavla.Height = CInt(.chkFullTavla.Height * winSize)
                    .chkHtml.Left = CInt(.panSokning.Width * 0.7) : .chkHtml.Top = .chkAna.Top
                    .chkHtml.Width = CInt(.chkHtml.Width * winSize) : .chkHtml.Height = CInt(.chkHtml.Height * winSize)
                    .panOptions.Visible = False : .panSokning.Visible = True
                    .Frame2.Height = texH + .txtPerson1.Height
                    .txtPerson1.Text = PersUppg_Inst(cnPers, Pers, "") : .txtPerson1.Tag = Pers
                    If IsFormOpen(AktuellPersonK) Then PersN1 = CLng(pRutaK(0).Tag) Else PersN1 = 0
                    ' The stored setting sokrelgen gives the number of generations to search. A
                    ' value of 0 falls back to 10.
                    Dim gener As Integer = CInt(Hamta_Inst("Program", "sokrelgen", "")) : If gener = 0 Then gener = 10
                    .txtGenerationer.Text = CStr(gener)
                    Relation_Visa_10(PersN1)
                ElseIf RelTyp = 11 Then
                    Relation_Visa_11()
                ElseIf RelTyp = 12 Then
                    Relation_Visa_12()
                End If
                ' The connection is released before the form is shown.
                cnPers.Close()
                .Show()
                ' The window starts at the right edge of AktuellPerson. The other values are
                ' passed to Form_Oppna as 0.
                FormStartX = (AktuellPerson.Left + AktuellPerson.Width) : FormStartY = 0 : FormVidd = 0 : FormHojd = 0
                Form_Oppna(Relation, FormStartX, FormStartY, FormVidd, FormHojd)
                ' The height is set after Show. It is the bottom of the lowest visible content,
                ' plus the non-client height (Height minus ClientRectangle.Height), plus
                ' Frame1.Left as a bottom margin. Types 7, 8 and removal under 9 end at the label.
                ' For example, a label at 8 with height 128, a 39-pixel border and an 8-pixel
                ' margin give 183.
                If RelTyp = 7 Or RelTyp = 8 Or (RelTyp = 9 And UtpekadPerson < 0) Then
                    Relation.Height = .lblTextKontroll.Top + .lblTextKontroll.Height + Relation.Height - Relation.ClientRectangle.Height + .Frame1.Left
                ElseIf RelTyp = 10 Then
                    Relation.Height = .Frame2.Top + .Frame2.Height + Relation.Height - Relation.ClientRectangle.Height + .Frame1.Left
                Else
                    Relation.Height = .Frame1.Top + .Frame1.Height + Relation.Height - Relation.ClientRectangle.Height + .Frame1.Left
                End If
                ' The width fits the label, the non-client width and a margin of Frame1.Left on
                ' each side.
                Relation.Width = .lblTextKontroll.Width + Relation.Width - Relation.ClientRectangle.Width + (2 * .Frame1.Left)
            End With
        End If
    End Sub
    ''' <summary>
    ''' The memo window toggles in the same way as the relation dialog. A person number of 0 exits
    ''' at once.
    ''' </summary>
    Public Sub Ladda_Memo(ByVal pn As Long, ByVal musKnapp As System.Windows.Forms.MouseButtons)
        On Error Resume Next
        If pn = 0 Then Exit Sub ' körs endast om det i rutan finns en person
        If IsFormOpen(MemoText) Then
            If musKnapp = Windows.Forms.MouseButtons.Right Then
                MemoText.Close()
            ElseIf musKnapp = Windows.Forms.MouseButtons.Left Then
                MemoText.Focus()
            End If
        Else
            MemoText = New frmAllman With {.MdiParent = MDIBranero} ' fönster för visning av memo-textfält i tabell nr 11
            With MemoText
                .Icon = My.Resources.ResourceAna.table
                Dim vilkenTabell As String = tb(11) ' tabellens namn
                Dim PNr, LoPTxt As String
                PNr = "" : LoPTxt = ""
                ' Name and Tag are both built from the table name of tb(11) plus "text".
                .Name = "Inm_" & " " & vilkenTabell & "text" : .Tag = vilkenTabell & "text"
                Ladda_Inmatning_Knappar(MemoText)
                ' The memo box is kept hidden until the form has been shown and resized, and it is
                ' placed just below the input toolbar.
                txtInmatning = New ClsTextboxInmatning(MemoText)
                txtInmatning(0).Visible = False : txtInmatning(0).Name = "MemoText"
                txtInmatning(0).ScrollBars = ScrollBars.Vertical
                txtInmatning(0).Top = tStrip_Inmatning.Height + 1 : txtInmatning(0).Left = 0
                txtInmatning(0).Multiline = True : Dim CnPers As OleDbConnection = New OleDbConnection(ConnString("")) : CnPers.Open()
                ' One connection is used to fetch both the person caption and the memo text, and
                ' it is closed right after.
                PNr = PersUppg_Inst(CnPers, pn, "") : LoPTxt = LopText_Data(pn, vilkenTabell, CnPers, 0) : CnPers.Close()
                ' sparaMemoText is True only while the loaded text is assigned and the window is
                ' shown and resized. It is set back to False at the end of the sub in both
                ' branches.
                sparaMemoText = True
                txtInmatning(0).Text = LoPTxt : txtInmatning(0).Tag = pn
                MemoTextText = txtInmatning(0) ' Används i Formulärhant.Resize_Inmatning()
                .Text = vilkenTabell & ": " & PNr
                .Show()
                Dim FormStartX As Integer = (AktuellPerson.Left + AktuellPerson.Width) : Dim FormStartY As Integer = 0
                ' The window opens square, with both sides equal to FormDefaultVidd.
                Dim FormVidd As Integer = FormDefaultVidd : Dim FormHojd As Integer = FormVidd
                Form_Oppna(MemoText, FormStartX, FormStartY, FormVidd, FormHojd)
                Resize_frmInmatning(MemoText)
                ' The box is made visible only after Resize_frmInmatning has sized it. DeselectAll
                ' stops the loaded text from appearing selected.
                MemoTextText.Visible = True : MemoTextText.DeselectAll()
            End With
        End If
        sparaMemoText = False
    End Sub
    ''' <summary>
    ''' Lays out one of nine extra-table input forms. The table is chosen by the first character of
    ''' the form's title, and the matching Text_XFält array is used.
    ''' </summary>
    Public Sub Resize_frmXTabell(ByVal f As Form)
        On Error Resume Next
        Dim i As Integer
        ' For example, a title starting with "3" selects tbX(3) and Text_XFält3.
        Dim VilkenTabell As Integer = CInt(Microsoft.VisualBasic.Left(f.Text, 1))
        Dim Tbl As String = tbX(VilkenTabell)
        Dim fNamn(0) As String
        Dim cn As OleDbConnection = New OleDbConnection(ConnString("")) : cn.Open()
        ' The field count returned by FältnamnTabell minus one is the last index that gets laid
        ' out. The loop starts at 1, so index 0 is not touched.
        Dim AntFält As Integer = FältnamnTabell(DBName, Tbl, fNamn, cn) - 1 : cn.Close()
        ' Each field starts just right of its label and stretches across the rest of the client
        ' width.
        For i = 1 To AntFält ' namnen på fälten
            If VilkenTabell = 1 Then
                Text_XFält1(i).Left = lblLedtext(i).Width + 1 : Text_XFält1(i).Width = f.ClientRectangle.Width - lblLedtext(i).Width
            ElseIf VilkenTabell = 2 Then
                Text_XFält2(i).Left = lblLedtext(i).Width + 1 : Text_XFält2(i).Width = f.ClientRectangle.Width - lblLedtext(i).Width
            ElseIf VilkenTabell = 3 Then
                Text_XFält3(i).Left = lblLedtext(i).Width + 1 : Text_XFält3(i).Width = f.ClientRectangle.Width - lblLedtext(i).Width
            ElseIf VilkenTabell = 4 Then
                Text_XFält4(i).Left = lblLedtext(i).Width + 1 : Text_XFält4(i).Width = f.ClientRectangle.Width - lblLedtext(i).Width
            ElseIf VilkenTabell = 5 Then
                Text_XFält5(i).Left = lblLedtext(i).Width + 1 : Text_XFält5(i).Width = f.ClientRectangle.Width - lblLedtext(i).Width
            ElseIf VilkenTabell = 6 Then
                Text_XFält6(i).Left = lblLedtext(i).Width + 1 : Text_XFält6(i).Width = f.ClientRectangle.Width - lblLedtext(i).Width
            ElseIf VilkenTabell = 7 Then
                Text_XFält7(i).Left = lblLedtext(i).Width + 1 : Text_XFält7(i).Width = f.ClientRectangle.Width - lblLedtext(i).Width
            ElseIf VilkenTabell = 8 Then
                Text_XFält8(i).Left = lblLedtext(i).Width + 1 : Text_XFält8(i).Width = f.ClientRectangle.Width - lblLedtext(i).Width
            ElseIf VilkenTabell = 9 Then
                Text_XFält9(i).Left = lblLedtext(i).Width + 1 : Text_XFält9(i).Width = f.ClientRectangle.Width - lblLedtext(i).Width
            End If
        Next
        ' The form height fits the bottom of the last field plus the non-client border height.
        If VilkenTabell = 1 Then
            f.Height = Text_XFält1(AntFält).Top + Text_XFält1(AntFält).Height + f.Height - f.ClientRectangle.Height
        ElseIf VilkenTabell = 2 Then
            f.Height = Text_XFält2(AntFält).Top + Text_XFält2(AntFält).Height + f.Height - f.ClientRectangle.Height
        ElseIf VilkenTabell = 3 Then
            f.Height = Text_XFält3(AntFält).Top + Text_XFält3(AntFält).Height + f.Height - f.ClientRectangle.Height
        ElseIf VilkenTabell = 4 Then
            f.Height = Text_XFält4(AntFält).Top + Text_XFält4(AntFält).Height + f.Height - f.ClientRectangle.Height
        ElseIf VilkenTabell = 5 Then
            f.Height = Text_XFält5(AntFält).Top + Text_XFält5(AntFält).Height + f.Height - f.ClientRectangle.Height
        ElseIf VilkenTabell = 6 Then
            f.Height = Text_XFält6(AntFält).Top + Text_XFält6(AntFält).Height + f.Height - f.ClientRectangle.Height
        ElseIf VilkenTabell = 7 Then
            f.Height = Text_XFält7(AntFält).Top + Text_XFält7(AntFält).Height + f.Height - f.ClientRectangle.Height
        ElseIf VilkenTabell = 8 Then
            f.Height = Text_XFält8(AntFält).Top + Text_XFält8(AntFält).Height + f.Height - f.ClientRectangle.Height
        ElseIf VilkenTabell = 9 Then
            f.Height = Text_XFält9(AntFält).Top + Text_XFält9(AntFält).Height + f.Height - f.ClientRectangle.Height
        End If
    End Sub
    ''' <summary>
    ''' Removes every '&amp;' by rejoining the text before and after each one until none is left.
    ''' For example, "&amp;Ta b&amp;ort" becomes "Ta b&amp;ort" and then "Ta bort". A string without
    ''' '&amp;' is returned unchanged.
    ''' </summary>
    Public Function Rensa_Et(ByVal txt As String) As String
        On Error Resume Next
        Dim LS As Integer
        LS = InStr(txt, "&")
        Do While LS <> 0
            txt = Left(txt, LS - 1) & Mid(txt, LS + 1)
            LS = InStr(txt, "&")
        Loop
        Return txt
    End Function
    ''' <summary>
    ''' Chooses a layout by which reference window instance f is. List windows fill the client area
    ''' below the list's top, and the last column takes the remaining width minus 3. For example, a
    ''' 400-pixel client with a 120-pixel first column gives 277.
    ''' </summary>
    Public Sub Resize_Referens(ByVal f As Form)
        On Error Resume Next
        If f Is Referens Then
            ReferensListView.Height = f.ClientRectangle.Height - ReferensListView.Top
            ReferensListView.Width = f.ClientRectangle.Width
            ReferensListView.Columns(1).Width = f.ClientRectangle.Width - ReferensListView.Columns(0).Width - 3
        ElseIf f Is RefText Then
            RefTextListView.Height = f.ClientRectangle.Height - RefTextListView.Top
            RefTextListView.Width = f.ClientRectangle.Width
            RefTextListView.Columns(1).Width = f.ClientRectangle.Width - RefTextListView.Columns(0).Width - 3
        ElseIf f Is RefGard Then
            RefGardListView.Height = f.ClientRectangle.Height - RefGardListView.Top
            RefGardListView.Width = f.ClientRectangle.Width
            ' In the farm list the second column copies the first column's width, and the third
            ' column takes what remains.
            RefGardListView.Columns(1).Width = RefGardListView.Columns(0).Width
            RefGardListView.Columns(2).Width = f.ClientRectangle.Width - RefGardListView.Columns(0).Width - RefGardListView.Columns(1).Width - 3
        ElseIf f Is RefWeb Then
            RefWebListView.Height = f.ClientRectangle.Height - RefWebListView.Top
            RefWebListView.Width = f.ClientRectangle.Width
            RefWebListView.Columns(1).Width = f.ClientRectangle.Width - RefWebListView.Columns(0).Width - 3
        ElseIf f Is ReferensInmat Then
            ' Input windows with two single-line boxes get a height that ends at the second box,
            ' and both boxes reach the right edge.
            f.Height = Text_Referens(1).Top + Text_Referens(1).Height + f.Height - f.ClientRectangle.Height
            Text_Referens(0).Width = f.ClientRectangle.Width - Text_Referens(0).Left
            Text_Referens(1).Width = f.ClientRectangle.Width - Text_Referens(1).Left
        ElseIf f Is RefTextInmat Then
            ' In the text input window the second box fills the whole width and the remaining
            ' height below its top.
            Text_Reftext(0).Width = f.ClientRectangle.Width - Text_Reftext(0).Left
            Text_Reftext(1).Width = f.ClientRectangle.Width
            Text_Reftext(1).Height = f.ClientRectangle.Height - Text_Reftext(1).Top
        ElseIf f Is RefGardInmat Then
            Text_Refgard(0).Width = f.ClientRectangle.Width - Text_Refgard(0).Left
            ' The first two farm boxes are both sized from the left of box 0. Box 2 fills the full
            ' width and the remaining height.
            Text_Refgard(1).Width = f.ClientRectangle.Width - Text_Refgard(0).Left
            Text_Refgard(2).Width = f.ClientRectangle.Width
            Text_Refgard(2).Height = f.ClientRectangle.Height - Text_Refgard(2).Top
        ElseIf f Is RefWebInmat Then
            f.Height = Text_Refweb(1).Top + Text_Refweb(1).Height + f.Height - f.ClientRectangle.Height
            Text_Refweb(0).Width = f.ClientRectangle.Width - Text_Refweb(0).Left
            Text_Refweb(1).Width = f.ClientRectangle.Width - Text_Refweb(1).Left
        ElseIf f Is RefWebWindow Then
            ' Both browser windows fill the client area below the browser's top.
            WebWindowBrowser.Height = f.ClientRectangle.Height - WebWindowBrowser.Top
            WebWindowBrowser.Width = f.ClientRectangle.Width
        ElseIf f Is WebFönster Then
            WebFönsterBrowser.Height = f.ClientRectangle.Height - WebFönsterBrowser.Top
            WebFönsterBrowser.Width = f.ClientRectangle.Width
        End If
    End Sub
End Module
