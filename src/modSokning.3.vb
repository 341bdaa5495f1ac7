' Fills the quick-search lists from an OLE DB database, turns double clicks on those lists into
' detailed result lines and then into an opened person, builds the multi-search form, and lists
' the .ddb files of a folder as check boxes on that form. On the quick-search path, SokSnabb_Data
' fills a list with distinct column values. SokSnabb_DubbelKlick then queries every row matching
' the chosen value into reslist(fnr) and widens the form to show it. SokRes_DubbelKlick reads the
' id that starts a result line and opens that person. The snabblist and reslist arrays are shared
' and indexed by the form number kept in each Tag, and the list Tag ("Person", "DIST" or "Vigsel")
' picks the table and formatter. Every routine runs under On Error Resume Next, so a failing
' statement is skipped and the routine carries on.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Data.OleDb

Partial Module modSokning

    ''' <summary>
    ''' Fills SokSnabb with the distinct non-empty values of the bracketed column pf(faltNr) from
    ''' table tb(1), sorted by that same column and capped at 5000 entries.
    ''' </summary>
    Private Sub SokSnabb_Data(ByVal SokSnabb As ListBox, ByVal faltNr As Integer, ByVal kön As String)

        On Error Resume Next

        Dim Connection As OleDbConnection
        Dim DataReader As OleDbDataReader
        Dim Command As OleDbCommand
        Dim CommandText As String
        Dim Rader As Integer

        SokSnabb.Items.Clear()
        Connection = New OleDbConnection(ConnString(""))
        Connection.Open()
        CommandText =
        "SELECT DISTINCT [" & pf(faltNr) & "] " &
        "FROM [" & tb(1) & "]"

        ' Only fields 3 and 4 are filtered; a non-empty kön keeps the rows whose pf(1) column
        ' matches kön as a LIKE pattern, so any wildcards must come from the caller.
        If (faltNr = 3 Or faltNr = 4) AndAlso kön <> "" Then
            CommandText = CommandText & " WHERE [" & pf(1) & "] LIKE ? "
        End If

        CommandText = CommandText & " ORDER BY [" & pf(faltNr) & "]"

        Command = New OleDbCommand(CommandText, Connection)
        ' OLE DB binds ? placeholders by position, so this single parameter fills the one LIKE
        ' placeholder; the name "@kon" plays no part in matching.
        If (faltNr = 3 Or faltNr = 4) AndAlso kön <> "" Then
            Command.Parameters.AddWithValue("@kon", kön)
        End If

        Rader = 0
        DataReader = Command.ExecuteReader()
        Do While DataReader.Read()
            ' A DBNull value gives "" from ToString, so null and empty values never reach the
            ' list.
            If DataReader.GetValue(0) IsNot "" Then
                If DataReader.GetValue(0).ToString() <> "" Then
                    SokSnabb.Items.Add(CStr(CStr(DataReader.GetValue(0).ToString())))
                    Rader = Rader + 1
                    ' Rader counts only added items, so the cap is 5000 visible entries, not 5000
                    ' rows read.
                    If Rader >= 5000 Then Exit Do
                End If
            End If
        Loop
        DataReader.Close()
        Connection.Close()
    End Sub

    ''' <summary>
    ''' The form's Tag holds the index fnr into snabblist and reslist. With the result list visible,
    ''' snabblist keeps its width and reslist takes the rest after a 1-pixel gap. For example, a
    ''' client width of 600 and a snabblist width of 200 give reslist Left 201 and Width 399.
    ''' Otherwise snabblist fills the whole client area.
    ''' </summary>
    Private Sub SokSnabb_Resize(ByVal sender As Object, ByVal e As EventArgs)

        On Error Resume Next

        Dim frm As Form
        Dim fnr As Integer
        frm = CType(sender, Form)
        fnr = frm.Tag
        Const SokResmarginal As Integer = 1
        If reslist(fnr).Visible = True Then
            reslist(fnr).Left = snabblist(fnr).Width + SokResmarginal
            reslist(fnr).Width = frm.ClientRectangle.Width - reslist(fnr).Left
            reslist(fnr).Height = frm.ClientRectangle.Height
            snabblist(fnr).Height = frm.ClientRectangle.Height
        Else
            snabblist(fnr).Width = frm.ClientRectangle.Width
            snabblist(fnr).Height = frm.ClientRectangle.Height
        End If
    End Sub

    ''' <summary>
    ''' Looks up every row whose column, chosen by the number in reslist(fnr).Tag, equals the
    ''' selected value. Each such row becomes one formatted line in reslist(fnr).
    ''' </summary>
    Public Sub SokSnabb_DubbelKlick(ByVal f As Form, ByVal lista As ListBox, ByVal fnr As Integer)

        On Error Resume Next
        Dim provvar As String
        Dim sqlskriptStrang As String
        Dim ResFnr As Integer ' som anger vad för resultatskärm det ska användas OCH vilket Tag den har
        Dim Connection As OleDbConnection
        Dim DataReader As OleDbDataReader
        Dim Command As OleDbCommand
        Dim Rader As Integer
        Dim UtString As String

        provvar = lista.SelectedItem.ToString()
        ResFnr = CInt(reslist(fnr).Tag)
        sqlskriptStrang = ""

        ' "Person" and "DIST" search table tb(1) through pf, "Vigsel" searches tb(2) through vf,
        ' and any other list Tag leaves without touching the result list.
        If lista.Tag = "Person" Or lista.Tag = "DIST" Then
            sqlskriptStrang =
            "SELECT * " &
            "FROM [" & tb(1) & "]" &
            " WHERE [" & pf(ResFnr) & "] = ? " &
            "ORDER BY [" & pf(0) & "]"
        ElseIf lista.Tag = "Vigsel" Then
            sqlskriptStrang =
            "SELECT * " &
            "FROM [" & tb(2) & "]" &
            " WHERE [" & vf(ResFnr) & "] = ? " &
            "ORDER BY [" & vf(0) & "]"
        Else
            Exit Sub
        End If

        Connection = New OleDbConnection(ConnString(""))
        Connection.Open()
        Command = New OleDbCommand(sqlskriptStrang, Connection)
        Command.Parameters.AddWithValue("@varde", provvar)
        Rader = 0
        UtString = ""
        ' The result list is cleared only after the query text is known, so an unknown Tag leaves
        ' earlier results in place.
        reslist(fnr).Items.Clear()
        DataReader = Command.ExecuteReader()
        Do While DataReader.Read()
            If DataReader.GetValue(0) IsNot "" Then
                If DataReader.GetValue(0).ToString() <> "" Then
                    Rader = Rader + 1
                    If lista.Tag = "Person" Or lista.Tag = "DIST" Then
                        ' The first column of each row is taken as the Long id passed to the
                        ' formatter, which also receives the open connection.
                        UtString = PersUppg_Inst(Connection, CLng(DataReader.GetValue(0)), "")
                    ElseIf lista.Tag = "Vigsel" Then
                        UtString = VigUppg_Inst(CLng(DataReader.GetValue(0)), Connection)
                    End If
                    reslist(fnr).Items.Add(UtString)
                End If
            End If
        Loop
        DataReader.Close()
        Connection.Close()
        ' The statements after the colon run only when the list was hidden. The form is widened so
        ' its client area reaches the list's right edge. For example, with reslist Left 201 and
        ' Width 300, a form Width of 216 and a client width of 200, the new Width is 501 + 216 −
        ' 200 = 517.
        If reslist(fnr).Visible = False Then reslist(fnr).Visible = True : f.Width = (reslist(fnr).Left + reslist(fnr).Width + f.Width) - f.ClientRectangle.Width
    End Sub

    ''' <summary>
    ''' Each result line must start with its numeric id followed by a space; the text before the
    ''' first space is the id that gets opened.
    ''' </summary>
    Public Sub SokRes_DubbelKlick(ByVal f As Form, ByVal lista As ListBox)
        On Error Resume Next
        Dim UtString As String
        Dim b As Integer
        Dim fnr As Integer
        Dim Connection As OleDbConnection

        UtString = lista.SelectedItem.ToString() ' Hämta rad
        b = InStr(1, UtString, " ", CompareMethod.Text)
        UtString = Left(UtString, b - 1)
        'Hämta fnr från listan dit det senaste sökresultatet utsöktes (tag)
        fnr = CInt(lista.Parent.Tag)
        Connection = New OleDbConnection(ConnString(""))
        Connection.Open()
        If snabblist(fnr).Tag = "Person" Or snabblist(fnr).Tag = "DIST" Then
            VisaPerson(AktPers, CLng(UtString), Connection)
        ElseIf snabblist(fnr).Tag = "Vigsel" Then
            Dim far As Long = 0
            Dim mor As Long = 0
            Dim pnr As Long = 0
            Call FarMor(CLng(UtString), far, mor, Connection)
            ' For a marriage the person shown is far when it is above zero, otherwise mor; when
            ' both stay 0 nothing is opened.
            If far > 0 Then pnr = far Else pnr = mor
            If pnr > 0 Then VisaPerson(AktPers, pnr, Connection)
        End If

        Connection.Close()
    End Sub

    ''' <summary>
    ''' Builds the multi-search form once. When it is already open, a right click closes it and a
    ''' left click focuses it. It lays out 24 labels, then 18 search boxes with a sort-order box and
    ''' an output-order box beside each, and finally the file check boxes and the result list view.
    ''' </summary>
    Public Sub Ladda_MultiSok(ByVal musKnapp As MouseButtons)

        On Error Resume Next

        Dim fnr, StartpPosW, b, LabH As Integer
        Dim lett_i As Integer

        Dim StGr, hojdLabelMult As Integer
        Dim lablizz As Integer    '  Som innehåller sökfältens bredd
        Dim sokTextW As Integer   ' Som innehåller sökfältets bredd
        Dim sortOrw As Integer    'Som innehåller sorteringstextens bredd

        Const MaxFalt As Integer = 23   '24 sökfält 0-23
        Const SokTextFaltH As Integer = 17 '18 sökfält 0-17
        Const Maxsort As Integer = 17

        If DBName = "" Then Exit Sub
        ' No form is built unless a database name is set and pRuta(0) carries a non-empty Tag.
        If pRuta(0).Tag Is Nothing Or pRuta(0).Tag Is "" Then Exit Sub

        If IsFormOpen(MultiSok) Then
            If musKnapp = MouseButtons.Right Then
                MultiSok.Close()
            ElseIf musKnapp = MouseButtons.Left Then
                MultiSok.Focus()
            End If
            Exit Sub
        End If

        MultiSok = New frmAllman With {
            .MdiParent = MDIBranero
        }

        With MultiSok

            .Icon = My.Resources.ResourceAna.multisok
            .Name = "SokMulti"
            .Tag = "SokMulti"

            Dim s As String = DBName
            ' Strips characters from the end until the last one is \ or /, so "C:\Data\a.mdb"
            ' becomes "C:\Data\". Without a separator the string shrinks to "", where InStr with
            ' an empty search string returns 1 and ends the loop.
            While InStr("\/", Microsoft.VisualBasic.Right(s, 1)) = 0
                s = Microsoft.VisualBasic.Left(s, Len(s) - 1)
            End While
            .Text = "Multisökning: " & s

            tStrip_SokMulti = Ladda_Sok_Knappar(MultiSok, tBtn_SokMulti, lbl_Antal_SokMulti, lbl_Tom_SokMulti)

            cMenuStripMulti = New ContextMenuStrip

            hojdLabelMult = tStrip_SokMulti.Height + 1

            MultiDirButton = New Button
            MultiSok.Controls.Add(MultiDirButton)
            AddHandler MultiDirButton.Click, AddressOf MultiDirButton_Click
            MultiDirButton.FlatStyle = FlatStyle.Standard
            MultiDirButton.Top = hojdLabelMult + 10
            MultiDirButton.Left = 10
            MultiDirButton.Text = "Byt katalog"

            lblLedtext = New ClsLabelInmatning(MultiSok)
            StartpPosW = ((175) * winSize)
            For FnrLab As Integer = 0 To MaxFalt
                If FnrLab > 0 Then lblLedtext.AddNewLabel()
                Lab_MSok(FnrLab) = lblLedtext.Item(FnrLab)

                ' Labels 18, 19 and 20 keep the default colour, and labels 21–23 are centred to
                ' serve as column headers.
                If FnrLab > 20 Then
                    Lab_MSok(FnrLab).BackColor = gFarg(0)
                ElseIf FnrLab < (SokTextFaltH + 1) Then
                    Lab_MSok(FnrLab).BackColor = gFarg(0)
                End If

                Lab_MSok(FnrLab).Left = StartpPosW
                Lab_MSok(FnrLab).Text = Ladda_Dodtext(FnrLab)
                If FnrLab > 20 Then Lab_MSok(FnrLab).TextAlign = ContentAlignment.MiddleCenter

                If FnrLab > 0 And FnrLab < 18 Then Lab_MSok(FnrLab).ContextMenuStrip = cMenuStripMulti ' Den meny som kommer upp ska gälla för alla sökrutor utom "DÖD:"
                Lab_MSok(FnrLab).Tag = FnrLab

            Next FnrLab

            lablizz = Lab_MSok(0).Width
            sokTextW = ((140) * winSize)
            sortOrw = (35 * winSize)

            MultiEgetFonsterChBox = New CheckBox : MultiSok.Controls.Add(MultiEgetFonsterChBox)
            MultiEgetFonsterChBox.Top = hojdLabelMult + 10
            MultiEgetFonsterChBox.Left = MultiDirButton.Left + MultiDirButton.Width - 18
            MultiEgetFonsterChBox.Width = StartpPosW - MultiEgetFonsterChBox.Left - 10
            MultiEgetFonsterChBox.Text = "Eget fönster"
            MultiEgetFonsterChBox.RightToLeft = RightToLeft.Yes
            MultiEgetFonsterChBox.Checked = True

            MultiSok_VisaFiler(s, StartpPosW)

            SokTxtInmatning = New ClsTextboxInmatning(MultiSok)
            ' Search boxes get indexes 0–17 in the shared textbox collection, each placed just
            ' right of its label.
            For fnr = 0 To SokTextFaltH 'Ritar ut sokrutorna
                If fnr > 0 Then SokTxtInmatning.AddNewTextbox()

                SokTxtInmatning(fnr).Left = Lab_MSok(fnr).Left + lablizz
                SokTxtInmatning(fnr).Width = sokTextW
                Text_MSok(fnr) = SokTxtInmatning(fnr)
                Text_MSok(fnr).Name = "textSok"

            Next fnr 'sökruta

            lett_i = SokTextFaltH

            For fnr = 0 To Maxsort
                lett_i = lett_i + 1
                SokTxtInmatning.AddNewTextbox()
                SokTxtInmatning(lett_i).TextAlign = HorizontalAlignment.Center
                ' Sort boxes take indexes 18–35. Index lett_i − 18 is the search box with the same
                ' fnr, so sort box 0 at index 18 sits right of search box 0.
                SokTxtInmatning(lett_i).Left = SokTxtInmatning(lett_i - (Maxsort + 1)).Left + SokTxtInmatning(lett_i - (Maxsort + 1)).Width
                SokTxtInmatning(lett_i).Width = sortOrw
                Text_MSort(fnr) = SokTxtInmatning(lett_i)
                Text_MSort(fnr).Name = "textSort"
            Next fnr ' sortera

            ' Output boxes take indexes 36–53. Their lett_i − 18 is the sort box with the same
            ' fnr, so each output box sits right of its sort box.
            lett_i = 35
            For fnr = 0 To Maxsort
                lett_i = lett_i + 1
                SokTxtInmatning.AddNewTextbox()
                SokTxtInmatning(lett_i).TextAlign = HorizontalAlignment.Center
                SokTxtInmatning(lett_i).Left = SokTxtInmatning(lett_i - (Maxsort + 1)).Left + SokTxtInmatning(lett_i - (Maxsort + 1)).Width
                SokTxtInmatning(lett_i).Width = sortOrw
                Text_MUt(fnr) = SokTxtInmatning(lett_i)
                Text_MUt(fnr).Name = "textUt"
            Next fnr 'Utskriftsordning

            LabH = Lab_MSok(0).Height + 1
            hojdLabelMult = tStrip_SokMulti.Height + 1 'Första position för sökt
            ' Label 18 shares the top row with the column headers 21–23, which sit over the
            ' search, sort and output columns.
            Lab_MSok(18).Top = hojdLabelMult
            Lab_MSok(21).Top = hojdLabelMult
            Lab_MSok(21).Width = sokTextW - 1

            Lab_MSok(22).Top = hojdLabelMult
            Lab_MSok(22).Width = sortOrw - 2

            Lab_MSok(23).Top = hojdLabelMult
            Lab_MSok(23).Width = sortOrw - 2

            Lab_MSok(21).Left = Lab_MSok(18).Left + lablizz + 1
            Lab_MSok(22).Left = Lab_MSok(21).Left + sokTextW
            Lab_MSok(23).Left = Lab_MSok(22).Left + sortOrw

            ' Rows are stacked in the order 3, 4, 1, 2, 0, then separator label 19, rows 5–10,
            ' separator label 20 and rows 11–17. Each row moves hojdLabelMult down by one label
            ' height plus 1.
            hojdLabelMult = hojdLabelMult + LabH 'Nästa position för sökt
            Lab_MSok(3).Top = hojdLabelMult
            Text_MSok(3).Top = hojdLabelMult
            Text_MSort(3).Top = hojdLabelMult
            Text_MUt(3).Top = hojdLabelMult

            hojdLabelMult = hojdLabelMult + LabH
            ' Tab order runs through search boxes from 0, sort boxes from 20 and output boxes from
            ' 38. Rows 5–17 continue this with fnr+2, fnr+20 and fnr+38, ending at 19, 37 and 55
            ' so the folder button can take 56.
            Text_MSok(3).TabIndex = 0
            Text_MSort(3).TabIndex = 20
            Text_MUt(3).TabIndex = 38

            Lab_MSok(4).Top = hojdLabelMult
            Text_MSok(4).Top = hojdLabelMult
            Text_MSort(4).Top = hojdLabelMult
            Text_MUt(4).Top = hojdLabelMult

            hojdLabelMult = hojdLabelMult + LabH
            Text_MSok(4).TabIndex = 1
            Text_MSort(4).TabIndex = 21
            Text_MUt(4).TabIndex = 39

            Lab_MSok(1).Top = hojdLabelMult
            Text_MSok(1).Top = hojdLabelMult
            ' Och radioknappar
            MultiRadioKnapp = New ClsRadioButton(MultiSok)
            MultiRadioKnapp.AddNewRadioButton()
            MultiRadioKnapp(0).Name = "MultiRadioKnappMan"
            MultiRadioKnapp(1).Name = "MultiRadioKnappQvin"
            MultiRadioKnapp(0).Text = "Man"                  'Man och Kvinna
            MultiRadioKnapp(1).Text = "Kvinna"
            MultiRadioKnapp(0).Top = hojdLabelMult
            MultiRadioKnapp(1).Top = hojdLabelMult
            MultiRadioKnapp(0).Left = StartpPosW + lablizz + 3
            MultiRadioKnapp(1).Left = MultiRadioKnapp(0).Left + MultiRadioKnapp(0).Width + 3
            ' Row 1 fits the Man and Kvinna radio buttons before its search box, so that box
            ' starts after them and is shrunk to end at the right edge of search box 4.
            Text_MSok(1).Left = MultiRadioKnapp(1).Left + MultiRadioKnapp(1).Width + 3
            Text_MSok(1).Width = Text_MSok(4).Left + Text_MSok(4).Width - Text_MSok(1).Left
            Text_MSort(1).Top = hojdLabelMult
            Text_MUt(1).Top = hojdLabelMult

            hojdLabelMult = hojdLabelMult + LabH
            MultiRadioKnapp(0).TabIndex = 2
            MultiRadioKnapp(1).TabIndex = 3
            Text_MSok(1).TabIndex = 4
            Text_MSort(1).TabIndex = 22
            Text_MUt(1).TabIndex = 40

            Lab_MSok(2).Top = hojdLabelMult
            Text_MSok(2).Top = hojdLabelMult
            Text_MSort(2).Top = hojdLabelMult
            Text_MUt(2).Top = hojdLabelMult

            hojdLabelMult = hojdLabelMult + LabH
            Text_MSok(2).TabIndex = 5
            Text_MSort(2).TabIndex = 23
            Text_MUt(2).TabIndex = 41

            Lab_MSok(0).Top = hojdLabelMult
            Text_MSok(0).Top = hojdLabelMult
            Text_MSort(0).Top = hojdLabelMult
            Text_MUt(0).Top = hojdLabelMult

            hojdLabelMult = hojdLabelMult + LabH
            Text_MSok(0).TabIndex = 6
            Text_MSort(0).TabIndex = 24
            Text_MUt(0).TabIndex = 42

            Lab_MSok(19).Top = hojdLabelMult
            Lab_MSok(19).Width = lablizz + sokTextW + sortOrw + sortOrw

            hojdLabelMult = hojdLabelMult + LabH

            For fnr = 5 To 10
                Lab_MSok(fnr).Top = hojdLabelMult
                Text_MSok(fnr).Top = hojdLabelMult
                Text_MSort(fnr).Top = hojdLabelMult
                Text_MUt(fnr).Top = hojdLabelMult

                hojdLabelMult = hojdLabelMult + LabH
                Text_MSok(fnr).TabIndex = fnr + 2
                Text_MSort(fnr).TabIndex = fnr + 20
                Text_MUt(fnr).TabIndex = fnr + 38
            Next fnr

            Lab_MSok(20).Top = hojdLabelMult
            Lab_MSok(20).Width = lablizz + sokTextW + sortOrw + sortOrw

            hojdLabelMult = hojdLabelMult + LabH

            For fnr = 11 To Maxsort
                Lab_MSok(fnr).Top = hojdLabelMult
                Text_MSok(fnr).Top = hojdLabelMult
                Text_MSort(fnr).Top = hojdLabelMult
                Text_MUt(fnr).Top = hojdLabelMult

                hojdLabelMult = hojdLabelMult + LabH
                Text_MSok(fnr).TabIndex = fnr + 2
                Text_MSort(fnr).TabIndex = fnr + 20
                Text_MUt(fnr).TabIndex = fnr + 38
            Next fnr

            MultiDirButton.TabIndex = 56

            SortListView = New ClsListView(MultiSok)
            SortListView(0).Name = "Sökresultat"

            SokMultiLViewResultat = SortListView(0)

            SokMultiLViewResultat.View = View.Details

            .Show()
            ' The form must be shown before its client size can be compared with its outer size.
            ' The difference is added so the client area is exactly hojdLabelMult high and as wide
            ' as the label, search, sort and output columns together.
            .Height = (hojdLabelMult + .Height) - .ClientRectangle.Height
            .Width = (StartpPosW + lablizz + sokTextW + sortOrw + sortOrw + .Width) - .ClientRectangle.Width

            StGr = AktuellPerson.Left + AktuellPerson.Width

            hojdLabelMult = 0
            b = 0
            LabH = 0
            Form_Oppna(MultiSok, StGr, hojdLabelMult, b, LabH)
            ' The result list view starts right of the output column and below the tool strip,
            ' filling the client height under it.
            SokMultiLViewResultat.Left = Text_MUt(0).Left + Text_MUt(0).Width
            SokMultiLViewResultat.Top = tStrip_SokMulti.Height + 1
            SokMultiLViewResultat.Width = 1.25 * MultiSok.ClientRectangle.Width
            SokMultiLViewResultat.Height = MultiSok.ClientRectangle.Height - SokMultiLViewResultat.Top

            ' The border is fixed only after all sizing, so the user cannot resize the finished
            ' layout.
            .FormBorderStyle = FormBorderStyle.FixedSingle
        End With

    End Sub

    Private Sub SortFontButton_Click(ByVal sender As Object, ByVal e As EventArgs)

        On Error Resume Next
        FontDialog_Visa("text", "Sortering")
    End Sub

    ''' <summary>
    ''' Lets the user pick another folder, starting at My Documents, and rebuilds the file check
    ''' boxes for it. A trailing backslash is added because MultiSok_VisaFiler joins the folder and
    ''' file name directly for each box's Tag.
    ''' </summary>
    Private Sub MultiDirButton_Click(ByVal sender As Object, ByVal e As EventArgs)

        On Error Resume Next
        Dim MapplisteRuta As FolderBrowserDialog
        Dim DefaultArkivKatalog As Environment.SpecialFolder ' Startkatalog för filkatalogen
        Dim Katadress As String

        MapplisteRuta = New FolderBrowserDialog
        DefaultArkivKatalog = Environment.SpecialFolder.MyDocuments
        MapplisteRuta.RootFolder = DefaultArkivKatalog
        If MapplisteRuta.ShowDialog() = DialogResult.OK Then
            Dim tempKat As String = MapplisteRuta.SelectedPath
            If Microsoft.VisualBasic.Right(tempKat, 1) <> "\" Then
                tempKat = tempKat & "\"
            End If
            MultiFileChBox.RemoveAllBoxes()
            ' lblLedtext(0) is Lab_MSok(0), whose Left was set to StartpPosW, so the rebuilt boxes
            ' get the same width as on first load.
            MultiSok_VisaFiler(tempKat, lblLedtext(0).Left)
        End If

    End Sub

    ''' <summary>
    ''' Lists the folder's .ddb files as numbered check boxes under the folder button, headed by an
    ''' "ALLA databaser" box. That box is created only when at least one file is found, so a folder
    ''' without .ddb files gets no new group here.
    ''' </summary>
    Private Sub MultiSok_VisaFiler(ByVal filKat As String, ByVal vidd0 As Integer)
        ' Hämta filkatalog listar text filers namn

        On Error Resume Next

        Dim fnr As Integer = 0
        Dim TurLabel As Integer
        Dim fil As String

        MultiSok.Text = "Multisökning: " & filKat

        TurLabel = MultiDirButton.Top + MultiDirButton.Height + 10
        fil = Dir(filKat & "\*.ddb")
        While fil <> ""
            If fnr = 0 Then
                MultiFileChBox = New ClsCheckBox(MultiSok)
                MultiFileChBox(0).Top = TurLabel
                MultiFileChBox(0).Left = 10
                MultiFileChBox(0).Width = vidd0 - 10
                MultiFileChBox(0).Text = "ALLA databaser"
                MultiFileChBox(0).TabIndex = 57
            End If
            fnr = fnr + 1
            MultiFileChBox.AddNewCheckBox()
            ' Each box sits directly below the previous one. For two files a.ddb and b.ddb, this
            ' gives "1: a.ddb" and "2: b.ddb" with tab indexes 58 and 59.
            MultiFileChBox(fnr).Top = MultiFileChBox(fnr - 1).Top + MultiFileChBox(fnr - 1).Height
            MultiFileChBox(fnr).Text = fnr & ": " & fil
            MultiFileChBox(fnr).Tag = filKat & fil
            MultiFileChBox(fnr).BackColor = MultiSok.BackColor
            MultiFileChBox(fnr).Left = 10
            MultiFileChBox(fnr).Width = vidd0 - 10
            MultiFileChBox(fnr).TabIndex = 57 + fnr
            fil = Dir() ' nästa filnamn i katalogen
        End While
        ' Box 0's Tag stores the number of files listed, while each numbered box's Tag holds its
        ' full file path.
        MultiFileChBox(0).Tag = fnr
    End Sub ' MultiSok_VisaFiler()

End Module
