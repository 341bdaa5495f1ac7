' Sizes the controls of the program's input forms to the client width and sets each form's height
' so its last control ends at the bottom edge. It also opens a per-person window for one of nine
' numbered extra tables. Ladda_XTabell_Prep picks the slot from a menu number and the person
' number from the shown person box. Ladda_XTabell reads the table's field names, builds one
' label/textbox row per field, and stores those controls in the shared slot arrays Text_XFältN and
' Lab_XFältN. XTabell_VisaUppgifter then reads those same arrays to fill in the person's values,
' so it must run only after the arrays are filled.
Option Explicit On

Imports System.Drawing.Color
Imports System.Data.OleDb


Partial Module modFilhant




    ''' <summary>
    ''' Finds the form by reference (Notis also by its Name) and stretches its controls to the
    ''' client width. Then it sets the outer height to the last control's bottom plus the border
    ''' overhead (f.Height minus client height). Example: last box Top 200, Height 20, form Height
    ''' 300, client 260 gives 220 + 40 = 260.
    ''' </summary>
    Public Sub Resize_frmInmatning(ByVal f As Form)

        'Finter storlek på vissa text_,lab_ f, om den blir för liten 

        On Error Resume Next
        Dim i, t, r AS Integer

        ' Keeps a minimum outer width of 250 before any control widths are computed from the
        ' client rectangle.
        If f.Width < 250 Then
            f.Width = 250
        End If

        If f Is Inmatning Then
            For i = 0 To 17
                ' Each box keeps its Left offset and reaches the right edge, so a box at Left 120
                ' on a 400 wide client gets Width 280.
                Text_Inmat(i).Width = f.ClientRectangle.Width - Text_Inmat(i).Left
            Next i
            For i = 18 To 20
                Lab_Inmat(i).Width = f.ClientRectangle.Width
            Next i
            f.Height = Text_Inmat(17).Top + Text_Inmat(17).Height + f.Height - f.ClientRectangle.Height

        ElseIf f Is Vigsel Then
            For i = 0 To antalVigFält
                Text_Vigsel(i).Width = f.ClientRectangle.Width - Text_Vigsel(i).Left


                ' The last marriage field alone takes the remaining client height and the full
                ' width, overriding the width set just above.
                If i = antalVigFält Then
                    Text_Vigsel(i).Height = f.ClientRectangle.Height - Text_Vigsel(i).Top
                    Text_Vigsel(i).Width = f.ClientRectangle.Width

                End If


            Next i
            Lab_Vigsel(antalVigFält).Width = f.ClientRectangle.Width
            Lab_Vigsel(antalVigFält + 1).Width = f.ClientRectangle.Width
            f.Height = Text_Vigsel(antalVigFält).Top + Text_Vigsel(antalVigFält).Height + f.Height - f.ClientRectangle.Height

        ElseIf f Is DataBasInfo Then

            For i = 0 To 6

                Text_Info(i).Width = f.ClientRectangle.Width - Text_Info(i).Left

                ' The last info box fills the rest of the client area, so it is also the control
                ' the form height is computed from.
                If i = 6 Then
                    Text_Info(i).Height = f.ClientRectangle.Height - Text_Info(i).Top
                    Text_Info(i).Width = f.ClientRectangle.Width

                End If

            Next i
            Lab_Info(6).Width = f.ClientRectangle.Width

            f.Height = Text_Info(6).Top + Text_Info(6).Height + f.Height - f.ClientRectangle.Height

        ElseIf f Is SkapaXTabell Then
            For i = 0 To UBound(Text_skapaX, 1)
                Text_skapaX(i).Width = f.ClientRectangle.Width - Text_skapaX(i).Left
            Next
            f.Height = Text_skapaX(UBound(Text_skapaX, 1)).Top + Text_skapaX(UBound(Text_skapaX, 1)).Height + f.Height - f.ClientRectangle.Height


        ElseIf f Is Notis Or f.Name = "Notiser" Then

             ' The Tag of Text_Notis(4) holds the index of the last notice field and bounds both
             ' the loop and the height calculation.
             t = CInt(Text_Notis(4).Tag)
            For i = 0 To t
                ' A visible label shrinks its box by the label's width; a hidden label lets the
                ' box take the whole client width.
                If Lab_Notis(i).Visible Then
                    Text_Notis(i).Width = f.ClientRectangle.Width - Lab_Notis(i).Width
                Else
                    Text_Notis(i).Width = f.ClientRectangle.Width
                End If
            Next

            f.Height = Text_Notis(t).Top + Text_Notis(t).Height + f.Height - f.ClientRectangle.Height

        ElseIf f Is Faltsattin Then

            Lab_inFalt(2).Width = f.ClientRectangle.Width - Lab_inFalt(2).Left
            Text_inFalt(0).Width = f.ClientRectangle.Width - Text_inFalt(0).Left

            f.Height = Text_inFalt(0).Top + Text_inFalt(0).Height + f.Height - f.ClientRectangle.Height

        ElseIf f Is Falttabort Then

            Lab_utFalt(2).Width = f.ClientRectangle.Width - Lab_utFalt(2).Left
            Lab_utFalt(3).Width = f.ClientRectangle.Width - Lab_utFalt(3).Left

            f.Height = Lab_utFalt(3).Top + Lab_utFalt(3).Height + f.Height - f.ClientRectangle.Height

        ElseIf f Is Faltnamn Then

            For i = 3 To 4
                Lab_fNamn(i).Width = f.ClientRectangle.Width - Lab_fNamn(i).Left
            Next i
            i = 0
            Text_fNamn(i).Width = f.ClientRectangle.Width - Text_fNamn(i).Left
            f.Height = Text_fNamn(0).Top + Text_fNamn(0).Height + f.Height - f.ClientRectangle.Height

        ElseIf f Is Faltlangd Then

            For i = 4 To 6
                Lab_fLangd(i).Width = f.ClientRectangle.Width - Lab_fLangd(i).Left
            Next i
            i = 0
            Text_fLangd(i).Width = f.ClientRectangle.Width - Text_fLangd(i).Left
            f.Height = Text_fLangd(0).Top + Text_fLangd(0).Height + f.Height - f.ClientRectangle.Height

        ElseIf f Is Generell Then

            For i = 4 To 5
                Lab_Gen(i).Width = f.ClientRectangle.Width - Lab_Gen(i).Left
            Next i
            For i = 0 To 1
                Text_Gen(i).Width = f.ClientRectangle.Width
            Next i
            f.Height = Text_Gen(1).Top + Text_Gen(1).Height + f.Height - f.ClientRectangle.Height

        ElseIf f Is Fadder Then

             ' The height comes from a row count, not from a control's position: toolbar height +
             ' 1 + (t + 2) rows. Example: toolbar 25, rows 20, t = 3 gives 26 + 100 = 126 client
             ' pixels.
             t = CInt(Text_FadNr(4).Tag)
             r = tStrip_Inmatning.Height + 1
            r = r + (t + 2) * Text_FadNr(0).Height
            f.Height = r + f.Height - f.ClientRectangle.Height

        ElseIf f Is modBilder.BildTab Then

             t = CInt(Text_BildNamn(4).Tag)
             r = tStrip_Inmatning.Height + 1
            r = r + (t + 2) * Text_BildNamn(0).Height
            f.Height = r + f.Height - f.ClientRectangle.Height


        ElseIf f Is LopText Then
            ' The single-text forms only fill the client area below the toolbar height; the form
            ' height is left as the user set it.
            LopTextText.Width = f.ClientRectangle.Width
            LopTextText.Height = f.ClientRectangle.Height - tStrip_Inmatning.Height

        ElseIf f Is MemoText Then
            MemoTextText.Width = f.ClientRectangle.Width
            MemoTextText.Height = f.ClientRectangle.Height - tStrip_Inmatning.Height

        ElseIf f Is FriText Then
            FriTextText.Width = f.ClientRectangle.Width
            FriTextText.Height = f.ClientRectangle.Height - tStrip_Inmatning.Height

        ElseIf f Is WebAdress Then
            lblWebAdress(0).Width = f.ClientRectangle.Width
            txtWebAdress(0).Width = f.ClientRectangle.Width
            f.Height = txtWebAdress(0).Top + txtWebAdress(0).Height + f.Height - f.ClientRectangle.Height
        ElseIf f Is InmatBox Then
            ' Only a multiline box is resized; a single-line box keeps its design size.
            If txtInmatBox(0).Multiline Then
                lblInmatBox(0).Width = f.ClientRectangle.Width
                txtInmatBox(0).Width = f.ClientRectangle.Width
                txtInmatBox(0).Height = f.ClientRectangle.Height - lblInmatBox(0).Top - lblInmatBox(0).Height
            End If


        End If

    End Sub

    ''' <summary>
    ''' Maps menu number 1–9 to the matching XTab form and the table name tbX(menunr), then opens or
    ''' toggles that table for the shown person. Any other number, or an empty table name, does
    ''' nothing.
    ''' </summary>
    Public Sub Ladda_XTabell_Prep(ByVal fAP As Form, ByVal menunr As Integer, ByVal MusKnapp As Integer)

        On Error Resume Next

        Dim str As String
        Dim pn As Long

        ' Nothing is opened when the person box carries no person number in its Tag.
        If pRuta(0).Tag Is Nothing Or pRuta(0).Tag Is "" Then Exit Sub

        str = tbX(menunr)

        If str <> "" Then
            pn = CLng(pRuta(0).Tag)

            ' When called from AktuellPersonK, the person number comes from that form's own person
            ' box instead.
            If fAP Is AktuellPersonK Then pn = CLng(pRutaK(0).Tag)

            Select Case menunr
                Case 1
                    Ladda_XTabell(fAP, XTab1, str, pn, MusKnapp)

                Case 2
                    Ladda_XTabell(fAP, XTab2, str, pn, MusKnapp)
                Case 3
                    Ladda_XTabell(fAP, XTab3, str, pn, MusKnapp)
                Case 4
                    Ladda_XTabell(fAP, XTab4, str, pn, MusKnapp)
                Case 5

                    Ladda_XTabell(fAP, XTab5, str, pn, MusKnapp)
                Case 6
                    Ladda_XTabell(fAP, XTab6, str, pn, MusKnapp)
                Case 7
                    Ladda_XTabell(fAP, XTab7, str, pn, MusKnapp)
                Case 8
                    Ladda_XTabell(fAP, XTab8, str, pn, MusKnapp)
                Case 9
                    Ladda_XTabell(fAP, XTab9, str, pn, MusKnapp)


            End Select
        End If


    End Sub

    ''' <summary>
    ''' Opens, focuses or closes the window for one extra table. If it is already open, a right
    ''' click closes it and a left click focuses it. Otherwise it builds a new frmAllman with one
    ''' row per field and fills it for person pn.
    ''' </summary>
    Public Sub Ladda_XTabell(ByVal fAP As Form, ByVal fIn As Form, ByVal tabell As String, ByVal pn As Long, ByVal MusKnapp As Integer)


        On Error Resume Next

        Dim i, topp, inc, antFält, antFält_Tom, bredd, kTyp As Integer
        Dim nrFält As Integer
        Dim str(0) As String
        Dim FältNam(0) As String

        Dim dCon As OleDbConnection
        Dim frm As Form
        Dim xtIndex As Integer


        '-----------------------

        If Not anropare Is fAP Then fIn.Close()
        ' anropare remembers the calling form, so a later call from a different form closes the
        ' window first and it is rebuilt for the new caller.
        anropare = fAP


        If IsFormOpen(fIn) Then
            If MusKnapp = MouseButtons.Right Then
                fIn.Close()
            ElseIf MusKnapp = MouseButtons.Left Then
                fIn.Focus()
            End If

        Else

            dCon = New OleDbConnection(ConnString(""))
            dCon.Open()

            ' The return value is used as the field count, and FältNam is read afterwards as the
            ' names. Field 0 gets no visible row, and field 1 is treated specially when its name
            ' starts with "Ordning".
            antFält = FältnamnTabell(DBName, tabell, FältNam, dCon)

            antFält_Tom = antFält - 1
            Dim XdataSvar(antFält_Tom) As String
            ' XdataSvar holds one value per field for person pn. The returned count becomes
            ' antalUppg in XTabell_VisaUppgifter, where it drives the empty and numbering cases.
            nrFält = XTabell_Data(tabell, FältNam(0), FältNam(1), pn, 1, XdataSvar, dCon)

            frm = Nothing
            ' The slot number is the table name's first character, so a name like "3hemman"
            ' selects slot 3. Only 1–9 match a branch below.
            xtIndex = CInt(Left(tabell, 1))

            frm = New frmAllman
            ' The icon is chosen by case-insensitive substring, checked in the order hemman,
            ' soldat, yrke; the first match wins.
            If InStr(1, tabell, "hemman", vbTextCompare) > 0 Then
                frm.Icon = My.Resources.ResourceAna.Hemman
            ElseIf InStr(1, tabell, "soldat", vbTextCompare) > 0 Then
                frm.Icon = My.Resources.ResourceAna.Soldat
            ElseIf InStr(1, tabell, "yrke", vbTextCompare) > 0 Then
                frm.Icon = My.Resources.ResourceAna.Yrke
            Else
                frm.Icon = My.Resources.ResourceAna.table
            End If

            XForm(xtIndex) = CType(frm, frmAllman)

            frm.MdiParent = MDIBranero
            frm.Text = tabell & ": " & PersUppg_Inst(dCon, pn, "")
            frm.Name = "XTab_" & xtIndex
            frm.Tag = tabell
            ' The connection is closed once the title is built; none of the later steps here use
            ' dCon.
            dCon.Close()

            Ladda_Xtabell_Knappar(frm)

            ' Each rebuild stores the new form in its slot variable and gives the slot a fresh
            ' ContextMenuStrip, replacing the previous one.
            If xtIndex = 1 Then
                XTab1 = CType(frm, frmAllman)
                cMenuStripX1 = New ContextMenuStrip

            ElseIf xtIndex = 2 Then
                XTab2 = CType(frm, frmAllman)
                cMenuStripX2 = New ContextMenuStrip

            ElseIf xtIndex = 3 Then
                XTab3 = CType(frm, frmAllman)
                cMenuStripX3 = New ContextMenuStrip

            ElseIf xtIndex = 4 Then
                XTab4 = CType(frm, frmAllman)
                cMenuStripX4 = New ContextMenuStrip

            ElseIf xtIndex = 5 Then
                XTab5 = CType(frm, frmAllman)
                cMenuStripX5 = New ContextMenuStrip

            ElseIf xtIndex = 6 Then
                XTab6 = CType(frm, frmAllman)
                cMenuStripX6 = New ContextMenuStrip

            ElseIf xtIndex = 7 Then
                XTab7 = CType(frm, frmAllman)
                cMenuStripX7 = New ContextMenuStrip

            ElseIf xtIndex = 8 Then
                XTab8 = CType(frm, frmAllman)
                cMenuStripX8 = New ContextMenuStrip

            ElseIf xtIndex = 9 Then
                XTab9 = CType(frm, frmAllman)
                cMenuStripX9 = New ContextMenuStrip
            End If

            ' Toolbar buttons 2 and 3 are shown only for tables whose second field starts with
            ' "Ordning".
            If Left(FältNam(1), 7) <> "Ordning" Then
                tBtn_X(2).Visible = False
                tBtn_X(3).Visible = False
            End If

            ' topp starts just below the toolbar and grows by one label height + 1 per visible
            ' row; the form height is taken from it at the end.
            topp = tStrip_XTabell.Height + 1
            lblLedtext = New ClsLabelInmatning(frm)
            txtInmatning = New ClsTextboxInmatning(frm)


            For i = 0 To antFält - 1

                ' Index 0 gets no row of its own: its label and box are hidden, while rows 1..
                ' stack downward with the box to the right of its label.
                If i > 0 Then
                    lblLedtext.AddNewLabel()
                    lblLedtext(i).BackColor = LightCyan
                    lblLedtext(i).Top = topp
                    topp += lblLedtext(0).Height + 1

                    lblLedtext(i).Text = FältNam(i)
                    lblLedtext(i).Tag = i

                    txtInmatning.AddNewTextbox()
                    txtInmatning(i).Left = lblLedtext(i).Width + 1
                    txtInmatning(i).Width = frm.ClientRectangle.Width - txtInmatning(i).Left
                    txtInmatning(i).Top = lblLedtext(i).Top
                    txtInmatning(i).Tag = i

                    ' The order field is shown but cannot be edited.
                    If i = 1 And Left(FältNam(1), 7) = "Ordning" Then
                        txtInmatning(i).Enabled = False
                    End If

                    txtInmatning(i).Name = "txtInmatning"
                Else
                    lblLedtext(i).Visible = False
                    txtInmatning(i).Visible = False
                End If

            Next

            For i = 0 To antFält - 1

                If xtIndex = 1 Then
                    ' The shared arrays only grow, and ReDim Preserve keeps earlier entries. After
                    ' a smaller table they can still hold controls beyond antFält from a previous,
                    ' larger one.
                    If UBound(Text_XFält1) < i Then ReDim Preserve Text_XFält1(i), Lab_XFält1(i)
                    Text_XFält1(i) = txtInmatning(i)
                    Lab_XFält1(i) = lblLedtext(i)
                    ' Only rows from index 2 get the slot's context menu; fields 0 and 1 never do.
                    If i > 1 Then Lab_XFält1(i).ContextMenuStrip = cMenuStripX1

                ElseIf xtIndex = 2 Then
                    If UBound(Text_XFält2) < i Then ReDim Preserve Text_XFält2(i), Lab_XFält2(i)
                    Text_XFält2(i) = txtInmatning(i)
                    Lab_XFält2(i) = lblLedtext(i)
                    If i > 1 Then Lab_XFält2(i).ContextMenuStrip = cMenuStripX2


                ElseIf xtIndex = 3 Then
                    If UBound(Text_XFält3) < i Then ReDim Preserve Text_XFält3(i), Lab_XFält3(i)
                    Text_XFält3(i) = txtInmatning(i)
                    Lab_XFält3(i) = lblLedtext(i)
                    If i > 1 Then Lab_XFält3(i).ContextMenuStrip = cMenuStripX3


                ElseIf xtIndex = 4 Then
                    If UBound(Text_XFält4) < i Then ReDim Preserve Text_XFält4(i), Lab_XFält4(i)
                    Text_XFält4(i) = txtInmatning(i)
                    Lab_XFält4(i) = lblLedtext(i)
                    If i > 1 Then Lab_XFält4(i).ContextMenuStrip = cMenuStripX4


                ElseIf xtIndex = 5 Then
                    If UBound(Text_XFält5) < i Then ReDim Preserve Text_XFält5(i), Lab_XFält5(i)
                    Text_XFält5(i) = txtInmatning(i)
                    Lab_XFält5(i) = lblLedtext(i)
                    If i > 1 Then Lab_XFält5(i).ContextMenuStrip = cMenuStripX5

                ElseIf xtIndex = 6 Then
                    If UBound(Text_XFält6) < i Then ReDim Preserve Text_XFält6(i), Lab_XFält6(i)
                    Text_XFält6(i) = txtInmatning(i)
                    Lab_XFält6(i) = lblLedtext(i)
                    If i > 1 Then Lab_XFält6(i).ContextMenuStrip = cMenuStripX6

                ElseIf xtIndex = 7 Then
                    If UBound(Text_XFält7) < i Then ReDim Preserve Text_XFält7(i), Lab_XFält7(i)
                    Text_XFält7(i) = txtInmatning(i)
                    Lab_XFält7(i) = lblLedtext(i)
                    If i > 1 Then Lab_XFält7(i).ContextMenuStrip = cMenuStripX7

                ElseIf xtIndex = 8 Then
                    If UBound(Text_XFält8) < i Then ReDim Preserve Text_XFält8(i), Lab_XFält8(i)
                    Text_XFält8(i) = txtInmatning(i)
                    Lab_XFält8(i) = lblLedtext(i)
                    If i > 1 Then Lab_XFält8(i).ContextMenuStrip = cMenuStripX8

                ElseIf xtIndex = 9 Then
                    If UBound(Text_XFält9) < i Then ReDim Preserve Text_XFält9(i), Lab_XFält9(i)
                    Text_XFält9(i) = txtInmatning(i)
                    Lab_XFält9(i) = lblLedtext(i)
                    If i > 1 Then Lab_XFält9(i).ContextMenuStrip = cMenuStripX9


                End If
            Next

            ' Must come after the arrays above are filled, because it reads the boxes back from
            ' Text_XFältN rather than from txtInmatning.
            XTabell_VisaUppgifter(pn, antFält, nrFält, XdataSvar, FältNam(1), xtIndex)
            ' The person number is kept in the hidden box 0's Tag.
            txtInmatning(0).Tag = pn
    
            frm.Show()
            ' The height is set after Show, using topp as the bottom of the last row plus the
            ' border overhead.
            frm.Height = topp + frm.Height - frm.ClientRectangle.Height

            '----------------
            topp = AktuellPerson.Left + AktuellPerson.Width
            inc = 0
            bredd = FormDefaultVidd
            kTyp = 0
            Form_Oppna(frm, topp, inc, bredd, kTyp)

            Resize_frmXTabell(frm)

        End If '------------------------------ ej redan öppen ------------------------

    End Sub

    ''' <summary>
    ''' Collects the slot's boxes into XText, then handles three cases. With no records, only the
    ''' order field is set. When every value is empty, the boxes are cleared and the next order
    ''' number is shown. Otherwise the values are copied in, with some of them highlighted.
    ''' </summary>
    Public Sub XTabell_VisaUppgifter(ByVal pn As Long, ByVal antalFält As Integer, ByVal antalUppg As Integer, ByVal Xdata() As String, ByVal fStr1 As String, ByVal XTabNr As Integer)

        'fyller i Uppgifter
        On Error Resume Next
        Dim i As Integer
        Dim ledigtFält As Boolean = True
        Dim XText(0) As TextBox

        Dim fNa As String = ""
        Dim fDa As String = ""
        Dim nyFnam As String = ""

        For i = 0 To antalFält - 1
            ' XText grows one element at a time, so it ends with exactly antalFält boxes taken
            ' from the chosen slot's array.
            If UBound(XText) < i Then ReDim Preserve XText(i)
            If XTabNr = 1 Then
                XText(i) = Text_XFält1(i)

            ElseIf XTabNr = 2 Then
                XText(i) = Text_XFält2(i)

            ElseIf XTabNr = 3 Then
                XText(i) = Text_XFält3(i)

            ElseIf XTabNr = 4 Then
                XText(i) = Text_XFält4(i)

            ElseIf XTabNr = 5 Then
                XText(i) = Text_XFält5(i)

            ElseIf XTabNr = 6 Then
                XText(i) = Text_XFält6(i)

            ElseIf XTabNr = 7 Then
                XText(i) = Text_XFält7(i)

            ElseIf XTabNr = 8 Then
                XText(i) = Text_XFält8(i)

            ElseIf XTabNr = 9 Then
                XText(i) = Text_XFält9(i)

            End If
        Next

        ' With no records, only an "Ordning" field gets the first position, "1(1)"; the other
        ' boxes keep whatever they hold.
        If antalUppg = 0 Then

            If Left(fStr1, 7) = "Ordning" Then
                XText(1).Text = "1(1)"
            End If
        Else

            ' ledigtFält stays True only if every element of Xdata, index 0 included, is empty.
            For i = 0 To antalFält - 1
                If Xdata(i) <> "" Then
                    ledigtFält = False
                    Exit For
                End If

            Next

            ' All values empty: boxes 1.. are cleared, and an order field shows the next position.
            ' Example: antalUppg 2 gives "3(3)".
            If ledigtFält = True Then
                For i = 1 To antalFält - 1
                    XText(i).Text = ""
                Next

                If Left(fStr1, 7) = "Ordning" Then
                    XText(1).Text = antalUppg + 1 & "(" & antalUppg + 1 & ")"
                End If

            Else
                For i = 1 To antalFält - 1
                    nyFnam = Xdata(i)
                    XText(i).Text = nyFnam

                    ' The order field shows its value with the record count. Example: value "2"
                    ' with antalUppg 4 gives "2(4)".
                    If Left(fStr1, 7) = "Ordning" And i = 1 Then
                        XText(i).Text = nyFnam & "(" & antalUppg & ")"
                    ElseIf LCase(Right(tbX(XTabNr), 6)) = "hemman" Then

                        If ForsWebbAdress(nyFnam, fDa) <> "" Then
                            XText(i).BackColor = gFarg(2)
                        End If

                        If nyFnam <> "" Then
                            If Referens_Data_ID1_ID2(tb(17), nyFnam, Xdata(i - 1), 0) = nyFnam Then
                                XText(i).BackColor = gFarg(2)
                            End If
                        End If

                    End If
                    If nyFnam <> "" Then

                        ' Independently of the table, any non-empty value for which
                        ' HyperJump_LinkText returns True is also coloured gFarg(2).
                        If HyperJump_LinkText(Xdata(i), fNa) Then
                            XText(i).BackColor = gFarg(2)
                        End If

                    End If
                Next
            End If
        End If
    End Sub

End Module
