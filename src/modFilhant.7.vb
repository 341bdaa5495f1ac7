' Builds and lays out the generic entry forms (a two-column table and a notes window), steps a
' numbered extra-table view back and forth, and deletes spouse bonds, child bonds, whole families
' and persons from the database. Most methods open their own OleDbConnection from ConnString(""),
' and run under On Error Resume Next, so a failing step is passed over and the method carries on.
' TaBortPerson, TaBortPersonerILista, TaBortMakeBand and TaBortBarnband instead use the connection
' the caller passes in, and the caller closes it. The deletion paths record undo data through
' ÅngraVadå and end by redrawing the current person views with VisaNyPerson. Ladda_TvåKolumnTabell
' creates the controls that Resize_TvåkolumnTabell later positions, and TaBortPersoner turns a
' typed number list into TaBortPerson calls.
Imports System.Data.OleDb

Partial Module modFilhant

    ''' <summary>
    ''' Moves the extra-table view by PlusMinus records. The first caption character picks which
    ''' Text_XFält array holds the boxes. tBox(0).Tag gives the person number, and the number before
    ''' "(" in tBox(1) is the current record. For example, "3(5)" with PlusMinus -1 asks
    ''' XTabell_Data for record 2.
    ''' </summary>
    Public Sub XTabell_Föreg_Nästa(ByVal f As System.Windows.Forms.Form, ByVal PlusMinus As Integer)
        On Error Resume Next
        Dim cn As OleDbConnection
        Dim i As Integer, FNr As Integer, pos As Integer, Upp_Nr As Integer, xRader As Integer
        Dim TabellX As String, PnrX As Long, xFält(0) As String, tBox(0) As TextBox

        f.Focus()
        ' Left returns a one-character string that is converted to Integer, so only captions
        ' starting with a digit 1 to 9 match one of the arrays below.
        Upp_Nr = Left(f.Text, 1)
        TabellX = tbX(Upp_Nr)

        cn = New OleDbConnection(ConnString(""))
        cn.Open()
        ' FältnamnTabell fills xFält with the field names and returns their count. The count sets
        ' how many boxes are collected and how large strFält is.
        FNr = FältnamnTabell(DBName, TabellX, xFält, cn)
        For i = 0 To FNr - 1
            ' Grows tBox one slot at a time so it ends with FNr entries.
            If UBound(tBox) < i Then ReDim Preserve tBox(i)
            If Upp_Nr = 1 Then tBox(i) = Text_XFält1(i)
            If Upp_Nr = 2 Then tBox(i) = Text_XFält2(i)
            If Upp_Nr = 3 Then tBox(i) = Text_XFält3(i)
            If Upp_Nr = 4 Then tBox(i) = Text_XFält4(i)
            If Upp_Nr = 5 Then tBox(i) = Text_XFält5(i)
            If Upp_Nr = 6 Then tBox(i) = Text_XFält6(i)
            If Upp_Nr = 7 Then tBox(i) = Text_XFält7(i)
            If Upp_Nr = 8 Then tBox(i) = Text_XFält8(i)
            If Upp_Nr = 9 Then tBox(i) = Text_XFält9(i)
        Next i
        PnrX = CLng(tBox(0).Tag)
        ' pos is the position of the first "(", so Left(..., pos - 1) is the record number written
        ' before it.
        pos = InStr(1, tBox(1).Text, "(", CompareMethod.Text)
        i = CInt(Left(tBox(1).Text, pos - 1))
        ' Stepping back from record 1 would give 0, so the method closes the connection and leaves
        ' without reloading.
        If i + PlusMinus = 0 Then cn.Close() : Exit Sub

        Dim strFält(FNr - 1) As String
        ' XTabell_Data fills strFält with one value per field for the requested record and returns
        ' a row count. XTabell_VisaUppgifter then uses both to redraw the boxes.
        xRader = XTabell_Data(TabellX, xFält(0), xFält(1), PnrX, (i + PlusMinus), strFält, cn)
        XTabell_VisaUppgifter(PnrX, FNr, xRader, strFält, xFält(1), Upp_Nr)

        cn.Close()

    End Sub

    ''' <summary>
    ''' Creates a new frmAllman under the MDI parent and returns it. fAnrop is passed ByVal, so the
    ''' caller gets the form only through the return value. Two header labels are made, then 2 ×
    ''' antalrader text boxes from one ClsTextboxInmatning. With antalrader = 3, boxes 0–2 go to
    ''' txt_wAdress and 3–5 to txt_wRubrik. The three arrays are written but not resized here, so
    ''' the caller must size them beforehand.
    ''' </summary>
    Public Function Ladda_TvåKolumnTabell(ByVal fAnrop As System.Windows.Forms.Form, ByVal pn As Long, ByVal tabell As String, ByVal antalrader As Integer, ByRef lbl_wRubrik() As Label, ByRef txt_wAdress() As TextBox, ByRef txt_wRubrik() As TextBox) As Form
        On Error Resume Next

        Dim i As Integer, f As Form

        fAnrop = New frmAllman
        fAnrop.MdiParent = MDIBranero
        f = fAnrop

        f.Icon = My.Resources.ResourceAna.table
        f.Name = "Inm_" & tabell
        f.Tag = tabell

        If tabell = tb(9) Then  'Bildlista
            Ladda_BildTabell_Knappar(f)
        Else
            Ladda_Inmatning_Knappar(f)
        End If

        If f Is PersWebBild Then
            tStrip_PersWebTabell = tStrip
        End If

        ' lblLedtext and txtInmatning are module-level and are replaced on each call, so
        ' afterwards they refer to the controls of this form.
        lblLedtext = New ClsLabelInmatning(f)
        For i = 0 To 1
            If i > 0 Then lblLedtext.AddNewLabel()
            lbl_wRubrik(i) = lblLedtext(i)
            lbl_wRubrik(i).BackColor = gFarg(0)
        Next i

        txtInmatning = New ClsTextboxInmatning(f)
        For i = 0 To antalrader - 1
            If i > 0 Then txtInmatning.AddNewTextbox()
            txt_wAdress(i) = txtInmatning(i)
            txt_wAdress(i).BackColor = gFarg(4)
        Next i
        ' The first loop already created box 0, so this loop adds a new box on every pass and
        ' reads it at offset antalrader.
        For i = 0 To antalrader - 1
            txtInmatning.AddNewTextbox()
            txt_wRubrik(i) = txtInmatning(i + antalrader)
            txt_wRubrik(i).BackColor = gFarg(4)
        Next i

        Return f
    End Function


    ''' <summary>
    ''' Splits the client width between the two columns by ratio and stacks the box pairs under the
    ''' labels. With a width of 400 and ratio 0.25, the left column is 100 wide and the right one
    ''' 300. Rows 0 to UBound(txt_wAdress) - 1 are placed.
    ''' </summary>
    Public Sub Resize_TvåkolumnTabell(ByVal f As System.Windows.Forms.Form, ByVal ratio As Single, ByRef lbl_wRubrik() As Label, ByRef txt_wAdress() As TextBox, ByRef txt_wRubrik() As TextBox)
        On Error Resume Next

        Dim i As Integer, kbLimit2 As Integer, ytpos As Integer

        kbLimit2 = UBound(txt_wAdress)

        lbl_wRubrik(0).Top = tStrip.Height + 1
        lbl_wRubrik(1).Top = tStrip.Height + 1
        lbl_wRubrik(0).Left = 0
        lbl_wRubrik(0).Width = ratio * f.ClientRectangle.Width
        lbl_wRubrik(1).Left = lbl_wRubrik(0).Width
        lbl_wRubrik(1).Width = f.ClientRectangle.Width - lbl_wRubrik(0).Width

        ytpos = lbl_wRubrik(0).Top + lbl_wRubrik(0).Height
        For i = 0 To kbLimit2 - 1
            txt_wAdress(i).Left = 0
            txt_wAdress(i).Top = ytpos
            txt_wAdress(i).Width = lbl_wRubrik(0).Width
            txt_wRubrik(i).Left = txt_wAdress(i).Width
            txt_wRubrik(i).Top = ytpos
            txt_wRubrik(i).Width = lbl_wRubrik(1).Width
            ytpos = ytpos + txt_wAdress(i).Height
        Next i

        ' Changes the outer height by the gap between the last row's bottom and the client height.
        ' With a client height of 200 and ytpos 260, the form grows by 60.
        f.Height = ytpos - f.ClientRectangle.Height + f.Height

    End Sub

    ''' <summary>
    ''' Opens the notes window for person pn. If the window is already open, a right click closes
    ''' it, a left click focuses it, and the method returns in every case. The rows come from
    ''' Notis_Data, and the form is padded so that at least five label/box pairs exist.
    ''' </summary>
    Public Sub Ladda_Notis(ByVal pn As Long, ByVal musKnapp As MouseButtons)
        On Error Resume Next
        Dim radantal As Integer, j As Integer, i As Integer
        Dim SkriptStart1 As Integer, xtrunkeratillbaka As Integer
        Dim Namn2 As Integer, Notis_rad As String, xlänk As String = ""

        If pn = 0 Then Exit Sub
        xtrunkeratillbaka = 0
        Dim utan_begränsningar As Integer
        Dim Rad As String = ""
        Dim lFält(0) As String
        Dim NotisFält As String = tb(3)
        If IsFormOpen(Notis) Then
            If musKnapp = MouseButtons.Right Then
                Notis.Close()
            ElseIf musKnapp = MouseButtons.Left Then
                Notis.Focus()
            End If
            Exit Sub
        End If
        Notis = New frmAllman
        Notis.MdiParent = MDIBranero
        Notis.Icon = My.Resources.ResourceAna.table
        With Notis
            .Name = "Inm_" & NotisFält
            .Tag = NotisFält
        End With

        Ladda_Inmatning_Knappar(Notis)

        Dim cn As OleDbConnection, FNr As Integer
        cn = New OleDbConnection(ConnString(""))
        cn.Open()
        Rad = PersUppg_Inst(cn, pn, "")
        Notis.Text = NotisFält & ": " & Rad

        FNr = Notis_Data(pn, NotisFält, lFält, cn)
        cn.Close()

        ' The loops below run from 0 to utan_begränsningar inclusive. With FNr = 2, five rows are
        ' made, and rows 2 to 4 stay empty.
        If FNr < 4 Then utan_begränsningar = 4 Else utan_begränsningar = FNr

        radantal = tStrip_Inmatning.Height + 1

        lblLedtext = New ClsLabelInmatning(Notis)
        For i = 0 To utan_begränsningar
            If i > 0 Then lblLedtext.AddNewLabel()
            If UBound(Lab_Notis) < i Then ReDim Preserve Lab_Notis(i)
            Lab_Notis(i) = lblLedtext(i)
            Lab_Notis(i).BackColor = gFarg(0)
            Lab_Notis(i).Visible = False
        Next i

        txtInmatning = New ClsTextboxInmatning(Notis)
        For i = 0 To utan_begränsningar
            If i > 0 Then txtInmatning.AddNewTextbox()
            txtInmatning(i).Name = "txtInmatning"
            If UBound(Text_Notis) < i Then ReDim Preserve Text_Notis(i)
            Text_Notis(i) = txtInmatning(i)
            Text_Notis(i).BackColor = gFarg(4)
        Next i

        ' sparaNotiser is True only while the boxes are being filled and is reset right after the
        ' loop.
        sparaNotiser = True
        For i = 0 To utan_begränsningar
            If i < FNr Then Notis_rad = lFält(i) Else Notis_rad = ""
            If Notis_rad <> "" Then
                xtrunkeratillbaka = 0
                If Hamta_Inst("Program", "notisfalt", "") = "True" Then
                    xtrunkeratillbaka = InStr(1, Notis_rad, ":", CompareMethod.Text)
                    SkriptStart1 = InStr(1, Notis_rad, "C:", CompareMethod.Text)
                    If SkriptStart1 > 0 Then
                        If SkriptStart1 = xtrunkeratillbaka - 1 Then xtrunkeratillbaka = 0
                    End If
                    SkriptStart1 = InStr(1, Notis_rad, "http:", CompareMethod.Text)
                    If SkriptStart1 > 0 Then
                        If SkriptStart1 = xtrunkeratillbaka - 4 Then xtrunkeratillbaka = 0
                    End If
                    SkriptStart1 = InStr(1, Notis_rad, "https:", CompareMethod.Text)
                    If SkriptStart1 > 0 Then
                        If SkriptStart1 = xtrunkeratillbaka - 5 Then xtrunkeratillbaka = 0
                    End If
                End If
                If xtrunkeratillbaka > 0 Then
                    Lab_Notis(i).Text = Left(Notis_rad, xtrunkeratillbaka - 1)
                    Notis_rad = Trim(Mid(Notis_rad, xtrunkeratillbaka + 1))
                    Lab_Notis(i).Visible = True
                    Text_Notis(i).Left = Lab_Notis(i).Width
                    Text_Notis(i).Width = Notis.ClientRectangle.Width - Text_Notis(i).Left
                Else
                    Text_Notis(i).Left = 0
                    Text_Notis(i).Width = Notis.ClientRectangle.Width
                End If
                Text_Notis(i).Text = Notis_rad
                ' Rows that HyperJump_LinkText recognises as links get the gFarg(2) background.
                If HyperJump_LinkText(Notis_rad, xlänk) Then Text_Notis(i).BackColor = gFarg(2)
            Else
                Text_Notis(i).Width = Notis.ClientRectangle.Width
            End If
            Lab_Notis(i).Top = radantal
            Text_Notis(i).Top = radantal
            ' Every row advances by the height of the first label plus 1, so all rows are evenly
            ' spaced.
            radantal = radantal + Lab_Notis(0).Height + 1
        Next i
        sparaNotiser = False

        ' Box 4 always exists because at least five boxes were created. It stores the row count,
        ' and box 0 stores the person number.
        txtInmatning(4).Tag = utan_begränsningar
        txtInmatning(0).Tag = pn

        ' Places the window to the right of AktuellPerson, with zero top, FormDefaultVidd width
        ' and zero height passed to Form_Oppna after the form is shown.
        Namn2 = AktuellPerson.Left + AktuellPerson.Width
        SkriptStart1 = 0
        j = FormDefaultVidd
        xtrunkeratillbaka = 0
        Notis.Show()
        Form_Oppna(Notis, Namn2, SkriptStart1, j, xtrunkeratillbaka)
        Resize_frmInmatning(Notis)

        Text_Notis(0).DeselectAll()

    End Sub
    ''' <summary>
    ''' Removes the relation between p1 and p2 chosen on the Relation form. Option 0 removes the
    ''' spouse bond, but only for a family with no children. Option 1 removes p2 as a child of its
    ''' parents' family. Both branches record undo data, and the views are redrawn afterwards.
    ''' </summary>
    Public Sub Relation_TaBort(ByVal p1 As Long, ByVal p2 As Long)
        On Error Resume Next
        Dim fn As Long
        Dim è As Integer, pos As Integer, FNr As Integer, BNr As Integer
        Dim cn As OleDbConnection
        cn = New OleDbConnection(ConnString(""))
        cn.Open()
        pos = 0
        FNr = 0
        BNr = 0
        fn = 0
        Dim fl(0) As Long  'Tvåställig lista med familjenummer
        Dim bl(0) As Long  'Tvåställig lista med barnens personnummer

        If Relation.optRelation0.Checked = True Then
            Dim Text As String = ""
            Dim pos1 As Integer = 0
            Dim pos2 As Integer = 0
            ' Finds p1's family whose spouse is p2. pos1 is that family's 1-based place in p1's
            ' list, and fn stays 0 when no such family exists.
            FNr = FamiljeNr(p1, fl, cn)
            For è = 0 To FNr - 1
                If p2 = MakeNr(fl(è), p1, cn) Then
                    fn = fl(è)
                    pos1 = è + 1
                    Exit For
                End If
            Next è

            If fn > 0 Then
                BNr = BarnNr(fn, bl, cn, False)
                If BNr = 0 Then
                    ' Clears the list before it is refilled with p2's families, so that pos2 is
                    ' p2's 1-based place of the same family.
                    ReDim fl(0)
                    FNr = FamiljeNr(p2, fl, cn)
                    For è = 0 To FNr - 1
                        If fn = fl(è) Then
                            pos2 = è + 1
                            Exit For
                        End If
                    Next è
                    ' The four VigUppg values are joined with ";;" and followed by the
                    ' LopText_Data text. This string is stored with the undo record so the removed
                    ' rows can be rebuilt.
                    For è = 1 To 4
                        Text &= VigUppg(fn, è, cn) & ";;"
                    Next è
                    Text &= LopText_Data(fn, tb(5), cn, 0)
                    TaBortPostUrTabell(tb(2), vf(0), fn, cn)
                    TaBortPostUrTabell(tb(5), vf(0), fn, cn)
                    TaBortMakeBand(fn, cn)
                    ÅngraVadå("tabortmake", fn, p1, p2, pos1 & ", " & pos2 & ", " & Text)
                End If
            End If

        ElseIf Relation.optRelation1.Checked = True Then
            fn = FamNrFöräldrar(p2, cn, 0)
            Dim pos1 As Integer = 0
            Dim pos2 As Integer = 0
            ' pos1 is p2's 1-based place among the family's children.
            BNr = BarnNr(fn, bl, cn, False)
            For è = 0 To BNr - 1
                If bl(è) = p2 Then
                    pos1 = è + 1
                    Exit For
                End If
            Next è
            ' pos2 is set only when p2 is the only child and one parent number is 0. In that case
            ' it is the family's 1-based place in p1's list, and otherwise it stays 0.
            If BNr = 1 Then
                Dim v1 As Long, v2 As Long
                Föräldrar(fn, v1, v2, cn)
                If v1 = 0 Or v2 = 0 Then
                    FNr = FamiljeNr(p1, fl, cn)
                    For è = 0 To FNr - 1
                        If fl(è) = fn Then
                            pos2 = è + 1
                            Exit For
                        End If
                    Next è
                End If
            End If
            ÅngraVadå("tabortbarn", fn, p1, p2, pos1 & ", " & pos2)
            TaBortFöräldraband(fn, p2, cn)
        End If
        cn.Close()

        ' Redraws the main view for p1. When skarp is set, it also opens the second view if needed
        ' and shows p2 there.
        VisaNyPerson(AktuellPerson, p1, True)
        If skarp = True Then
            If Not IsFormOpen(AktuellPersonK) Then AktuellPersonK_Ladda(MouseButtons.Left)
            VisaNyPerson(AktuellPersonK, p2, True)
        End If

    End Sub
    ''' <summary>
    ''' Deletes family fn. The undo string is the children's numbers, each followed by a comma, then
    ''' "::", then the VigUppg/LopText_Data text. For example, two children give "12,15,::...". This
    ''' undo record is written before any rows are removed.
    ''' </summary>
    Public Sub TaBortFamilj(ByVal fn As Long)     'Medlemna bans
        On Error Resume Next
        'Tabell barn: makenr, pnr
        Dim p1 As Long, p2 As Long
        Dim cn As OleDbConnection
        cn = New OleDbConnection(ConnString(""))
        cn.Open()
        Föräldrar(fn, p1, p2, cn)
        Dim b As Integer, barnlista As String = "", vx As String = ""
        Dim bl(0) As Long
        Dim BNr As Integer = BarnNr(fn, bl, cn, False)
        For b = 0 To BNr - 1
            barnlista = barnlista & bl(b) & ","
        Next b
        For b = 1 To 4
            vx = vx & VigUppg(fn, b, cn) & ";;"
        Next b
        vx = vx & LopText_Data(fn, tb(5), cn, 0)
        ÅngraVadå("tabortfamilj", fn, p1, p2, barnlista & "::" & vx)
        TaBortPostUrTabell(tb(7), vf(0), fn, cn)
        TaBortPostUrTabell(tb(2), vf(0), fn, cn)
        TaBortPostUrTabell(tb(5), vf(0), fn, cn)
        TaBortMakeBand(fn, cn)
        cn.Close()
        ' The main view is reloaded with the person held in pRuta(0).Tag, and the second view is
        ' closed because its family no longer exists.
        VisaNyPerson(AktuellPerson, CLng(pRuta(0).Tag), True)
        If skarp = True Then
            If IsFormOpen(AktuellPersonK) Then
                AktuellPersonK.Close()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Deletes the persons typed on the Relation form, preferring txtRelation.Tag over its Text.
    ''' The value is either "Lista" (in VBLäge) or a comma-separated list of numbers and ranges. For
    ''' example, "5-8,12" deletes 5, 6, 7, 8 and then 12.
    ''' </summary>
    Public Sub TaBortPersoner(ByVal f As System.Windows.Forms.Form)
        On Error Resume Next

        Dim varden As String = ""
        If Trim(Relation.txtRelation.Tag) <> "" Then 'verkligen
            varden = Trim(Relation.txtRelation.Tag)
        Else   'kanske
            varden = Trim(Relation.txtRelation.Text)
        End If

        If varden = "" Then Exit Sub
        MDIBranero.Cursor = Cursors.WaitCursor

        Dim cn As OleDbConnection
        cn = New OleDbConnection(ConnString(""))
        cn.Open()

        If VBLäge = True And varden = "Lista" Then
            TaBortPersonerILista(f, cn)
            cn.Close()

        Else
            ' Each check strips at most one character, in the order trailing comma, trailing
            ' hyphen, leading comma, leading hyphen.
            If Right(varden, 1) = "," Then varden = Trim(Left(varden, Len(varden) - 1))
            If Right(varden, 1) = "-" Then varden = Trim(Left(varden, Len(varden) - 1))
            If Left(varden, 1) = "," Then varden = Trim(Mid(varden, 2))
            If Left(varden, 1) = "-" Then varden = Trim(Mid(varden, 2))
            If varden = "" Then
                cn.Close()
                MDIBranero.Cursor = Cursors.Default
                Exit Sub
            End If

            Dim p As Long
            Dim från As Long
            Dim tom As Long
            Dim pos As Integer, pos1 As Integer
            Dim närmast As String = ""
            Dim Kommand As String = ""

            Dim hopp2 As Boolean = False
            Dim Aktpersl As Long = 0
            Dim Aktpers As Long = 0
            pos = InStr(1, varden, ",")
            pos1 = InStr(1, varden, "-")
            ' Only a single number gets "tabortperson", and TaBortPerson records undo data only
            ' for that value. Lists and ranges use "tabortflera".
            If pos = 0 And pos1 = 0 Then Kommand = "tabortperson" Else Kommand = "tabortflera"
            If skarp = True Then
                ' Remembers the person in the second view so that the view can be closed if that
                ' person is deleted.
                If IsFormOpen(AktuellPersonK) Then
                    If Not pRutaK(0).Tag Is Nothing And Not pRutaK(0).Tag Is "" Then
                        Aktpersl = pRutaK(0).Tag
                    End If
                End If
            End If

            Do
                pos = InStr(1, varden, ",")
                If pos > 0 Then
                    närmast = Left(varden, pos - 1)
                    varden = Mid(varden, pos + 1)
                Else
                    närmast = varden
                    varden = ""
                End If

                pos1 = InStr(1, närmast, "-")
                If pos1 > 0 Then
                    ' Range ends go through CLng, while a single entry goes through Val. Val turns
                    ' text that is not numeric into 0, which the p > 0 test then skips.
                    från = CLng(Left(närmast, pos1 - 1))
                    tom = CLng(Mid(närmast, pos1 + 1))
                Else
                    från = Val(närmast)
                    tom = från
                End If
                For p = från To tom
                    If p > 0 Then
                        TaBortPerson(p, cn, Kommand)
                    End If
                    If p = Aktpersl Then hopp2 = True
                    ' DoEvents runs once per number so the window keeps repainting during long
                    ' ranges.
                    My.Application.DoEvents()
                Next p
            Loop Until varden = ""
            cn.Close()
            ' The tag is read after the deletions. TaBortPerson clears it when the shown person
            ' was removed as a single deletion, which leaves Aktpers at 0.
            If Not pRuta(0).Tag Is Nothing And Not pRuta(0).Tag Is "" Then
                Aktpers = pRuta(0).Tag
            End If
            VisaNyPerson(AktuellPerson, Aktpers, True)
            If skarp = True Then
                If IsFormOpen(AktuellPersonK) Then
                    If hopp2 = True Then
                        AktuellPersonK.Close()
                    Else
                        VisaNyPerson(AktuellPersonK, Aktpersl, True)
                    End If
                End If
            End If
            MDIBranero.Cursor = Cursors.Default
        End If
    End Sub
    ''' <summary>
    ''' Deletes every positive number in SokningListPnr on the caller's connection, with no undo
    ''' record, and then closes the Relation form.
    ''' </summary>
    Public Sub TaBortPersonerILista(ByVal f As System.Windows.Forms.Form, ByVal cn As OleDbConnection)
        On Error Resume Next
        MDIBranero.Cursor = Cursors.WaitCursor
        Dim i As Integer, pl As Long
        For i = 0 To UBound(SokningListPnr)
            pl = SokningListPnr(i)
            If pl > 0 Then
                TaBortPerson(pl, cn, "")
            End If
            My.Application.DoEvents()
        Next i
        Relation.Close()
        MDIBranero.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Removes pn's parent bond and child bonds, then pn's rows from each non-empty tbX table,
    ''' keyed by that table's first field name. It then clears the tb tables, ending with tb(1).
    ''' tb(3), tb(4) and tb(1) are always cleared, while the other tb tables are skipped when their
    ''' name is empty. The undo menu is disabled on every call.
    ''' </summary>
    Public Sub TaBortPerson(ByVal pn As Long, ByVal cn As OleDbConnection, Optional ByVal anropare As String = "")
        On Error Resume Next

        Dim pnr As Long, i As Integer, kFält(0) As String, pFält(0) As String, nFält(0) As String

        MDIBranero.UndoMenu.Enabled = False
        If anropare = "tabortperson" Then
            ÅngraVadå("tabortperson", 0, pn, 0, "")
            Export_Angra(pn, 5, cn)
            ' Clears the main view's tag when the deleted person is the one shown, so that callers
            ' redraw with no person.
            If pn = CLng(pRuta(0).Tag) Then pRuta(0).Tag = ""
        End If
        pnr = FamNrFöräldrar(pn, cn, 0)
        If pnr > 0 Then
            TaBortFöräldraband(pnr, pn, cn)
        End If
        TaBortBarnband(pn, cn)
        For i = 1 To 9
            If tbX(i) <> "" Then
                ' kFält is refilled for each table, so kFält(0) is always the first field of the
                ' current table.
                FältnamnTabell(DBName, tbX(i), kFält, cn)
                TaBortPostUrTabell(tbX(i), kFält(0), pn, cn)
            End If
        Next i
        TaBortPostUrTabell(tb(3), pf(0), pn, cn)
        If tb(14) <> "" Then
            TaBortPostUrTabell(tb(14), pf(0), pn, cn)
        End If
        TaBortPostUrTabell(tb(4), pf(0), pn, cn)
        If tb(9) <> "" Then
            FältnamnTabell(DBName, tb(9), pFält, cn)
            TaBortPostUrTabell(tb(9), pFält(0), pn, cn)
        End If
        If tb(10) <> "" Then
            TaBortPostUrTabell(tb(10), pf(0), pn, cn)
        End If
        If tb(11) <> "" Then
            FältnamnTabell(DBName, tb(11), nFält, cn)
            TaBortPostUrTabell(tb(11), nFält(0), pn, cn)
        End If
        TaBortPostUrTabell(tb(1), pf(0), pn, cn)
        ' In VBLäge the box ends up showing the last number deleted.
        If VBLäge = True Then Relation.txtRelation.Text = pn

    End Sub
    ''' <summary>
    ''' Deletes family fn's rows from tb(6) keyed on vf(0). Then, for each of the two persons
    ''' Föräldrar returns, it renumbers that person's families if any remain.
    ''' </summary>
    Private Sub TaBortMakeBand(ByVal fn As Long, ByVal cn As OleDbConnection)     'Medlemna bans
        On Error Resume Next
        TaBortPostUrTabell(tb(6), vf(0), fn, cn)
        Dim p1 As Long, p2 As Long
        Föräldrar(fn, p1, p2, cn)
        If FinnsFamilj(p1, cn) Then NumreraOmFamiljer(p1, cn)
        If FinnsFamilj(p2, cn) Then NumreraOmFamiljer(p2, cn)

    End Sub
    ''' <summary>
    ''' Runs through each of pn's families, where fl is 0-based while the loop counter starts at 1.
    ''' A childless family loses the spouse's tb(6) row, and the spouse's families are renumbered. A
    ''' family with no spouse and one child loses that child's tb(7) row. A family with a spouse
    ''' loses its tb(2) and tb(5) rows. pn's own tb(6) rows are deleted on every pass.
    ''' </summary>
    Private Sub TaBortBarnband(ByVal pn As Long, ByVal cn As OleDbConnection)     'Medlemna bans
        On Error Resume Next

        'Tabell barn: makenr, pnr
        Dim FNr As Integer, i As Integer, BNr As Integer
        Dim fn As Long, make As Long, pnr As Long
        Dim fl(0) As Long, bl(0) As Long
        FNr = FamiljeNr(pn, fl, cn)
        For i = 1 To FNr
            fn = fl(i - 1)
            make = MakeNr(fn, pn, cn)
            BNr = BarnNr(fn, bl, cn, False)
            If make > 0 And BNr = 0 Then
                TaBortPostUrTabell_2V(tb(6), pf(0), make, vf(0), fn, cn)
                If FinnsFamilj(make, cn) Then NumreraOmFamiljer(make, cn)
            End If
            If make = 0 And BNr = 1 Then
                pnr = bl(0)
                TaBortPostUrTabell(tb(7), pf(0), pnr, cn)
            End If
            If make > 0 Then
                TaBortPostUrTabell(tb(2), vf(0), fn, cn)
                TaBortPostUrTabell(tb(5), vf(0), fn, cn)
            End If
            TaBortPostUrTabell(tb(6), pf(0), pn, cn)
        Next i


    End Sub

End Module
