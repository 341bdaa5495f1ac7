' Keeps module-wide state for a family of child windows, all frmAllman instances, together with
' the tool strips, buttons, labels, list boxes and text box arrays built on them. Ladda_Sok picks
' a loader from the form it is given, so an entry window and its matching search window lead to
' the same loader. Ladda_Statistik either closes or focuses an already open statistics window,
' depending on the mouse button, or builds a new one. It builds the window in a fixed order: tool
' strip, text box, check boxes, sizing and placement, then layout and filling.
Imports System.Windows.Forms

Partial Module modSokning


    Private AktSokForm As Form

    Public StangningPågår As Boolean = False
    Public AvBrytSokning As Boolean

    Private tStrip_Sokning As ToolStrip
    Private tStrip_SokningK As ToolStrip

    Private tStrip_SokBild As ToolStrip
    Private tStrip_SokFadder As ToolStrip
    Private tStrip_SokFam As ToolStrip
    Private tStrip_SokForald As ToolStrip
    Private tStrip_SokText As ToolStrip

    Private tStrip_SokVig As ToolStrip
    Private tStrip_SokSort As ToolStrip
    Private tStrip_SokStat As ToolStrip
    Private tStrip_SokMulti As ToolStrip

    Public cMenuStripSokning As ContextMenuStrip
    Public cMenuStripSokningK As ContextMenuStrip
    ''' <summary>
    ''' Unlike the other context menus this one is created when the module loads; the others stay
    ''' Nothing until something assigns them.
    ''' </summary>
    Public cMenuStripSort As New ContextMenuStrip
    Public cMenuStripSokVig As ContextMenuStrip
    Public cMenuStripMulti As ContextMenuStrip
    Public cMenuStripSokFam As ContextMenuStrip

    Private lbl_Antal As ToolStripLabel
    Private lbl_Tom As ToolStripLabel
    Public lbl_Antal_Sokning As ToolStripLabel
    Public lbl_Antal_SokningK As ToolStripLabel
    Public lbl_Antal_SokBild As ToolStripLabel
    Public lbl_Antal_SokFadder As ToolStripLabel
    Public lbl_Antal_SokFam As ToolStripLabel
    Public lbl_Antal_SokForald As ToolStripLabel
    Public lbl_Antal_SokText As ToolStripLabel
    Public lbl_Antal_SokVig As ToolStripLabel
    Public lbl_Antal_SokSort As ToolStripLabel
    Public lbl_Antal_SokStat As ToolStripLabel
    Public lbl_Antal_SokMulti As ToolStripLabel

    Public lbl_Tom_Sokning As ToolStripLabel
    Public lbl_Tom_SokningK As ToolStripLabel
    Public lbl_Tom_SokBild As ToolStripLabel
    Public lbl_Tom_SokFadder As ToolStripLabel
    Public lbl_Tom_SokFam As ToolStripLabel
    Public lbl_Tom_SokForald As ToolStripLabel
    Public lbl_Tom_SokText As ToolStripLabel
    Public lbl_Tom_SokVig As ToolStripLabel
    Public lbl_Tom_SokSort As ToolStripLabel
    Public lbl_Tom_SokStat As ToolStripLabel
    Public lbl_Tom_SokMulti As ToolStripLabel

    Public SokSnabb1 As Form
    Public SokSnabb2 As Form
    Public SokSnabb3 As Form
    Public SokSnabb4 As Form
    Public SokSnabb5 As Form
    Public SokSnabb6 As Form
    Public SokSnabb7 As Form
    Public SokSnabb8 As Form
    Public SokSnabb9 As Form

    ''' <summary>
    ''' Each window field starts as a new, unshown frmAllman, but a loader may replace it with a
    ''' fresh instance (Ladda_Statistik does), so read the field each time rather than keeping an
    ''' old reference.
    ''' </summary>
    Public Sokning As New frmAllman
    Public SokningK As New frmAllman

    Public SokFamilj As New frmAllman
    Public SokForalder As New frmAllman
    Public SokVigsel As New frmAllman
    Public SokText As New frmAllman
    Public SokFadder As New frmAllman
    Public SokBild As New frmAllman
    Public Sortering As New frmAllman
    Public MultiSok As New frmAllman
    Public Statistik As New frmAllman

    ''' <summary>
    ''' Ten strips with indices 0 to 9, while Ladda_Sok numbers the extra tables 1 to 9.
    ''' </summary>
    Private ReadOnly tStrip_SokXTab(9) As ToolStrip
    Private ReadOnly tBtn(10) As ToolStripButton
    ''' <summary>
    ''' These two arrays hold eleven buttons (0 to 10); the per-window arrays below hold ten.
    ''' </summary>
    Public tBtn_Sokning(10) As ToolStripButton
    Public tBtn_SokningK(10) As ToolStripButton
    Public tBtn_SokBild(9) As ToolStripButton
    Public tBtn_SokFadder(9) As ToolStripButton
    Public tBtn_SokFam(9) As ToolStripButton
    Public tBtn_SokForald(9) As ToolStripButton
    Public tBtn_SokText(9) As ToolStripButton
    Public tBtn_SokVig(9) As ToolStripButton
    Public tBtn_SokSort(9) As ToolStripButton
    Public tBtn_SokStat(9) As ToolStripButton
    Public tBtn_SokMulti(9) As ToolStripButton

    ''' <summary>
    ''' A ten by ten grid of buttons, indices 0 to 9 in both dimensions.
    ''' </summary>
    Public tBtn_SokXTab(9, 9) As ToolStripButton

    Public lbl_Antal_SokXTab(9) As ToolStripLabel
    Public lbl_Tom_SokXTab(9) As ToolStripLabel

    Public SokXtab1 As New frmAllman
    Public SokXtab2 As New frmAllman
    Public SokXtab3 As New frmAllman
    Public SokXtab4 As New frmAllman
    Public SokXtab5 As New frmAllman
    Public SokXtab6 As New frmAllman
    Public SokXtab7 As New frmAllman
    Public SokXtab8 As New frmAllman
    Public SokXtab9 As New frmAllman

    Private MultiDirButton As Button
    Private MultiEgetFonsterChBox As CheckBox
    Private MultiFileChBox As ClsCheckBox

    Private StatTextRuta As TextBox
    Private StatChBox As ClsCheckBox

    Private lblSortRubrik As Label
    Private lblKolumnRubrik As Label
    Public txtSortRubrik As TextBox
    Public txtKolumnRubrik As TextBox
    Public SortFontButton As Button

    Private xF As Integer

    Private SortListView As ClsListView
    Private SortListViewK As ClsListView

    Public snabblist(9) As ListBox
    Public reslist(9) As ListBox
    Public SokningLViewResultat As ListView
    Public SokningLViewResultatK As ListView
    Public SokMultiLViewResultat As ListView



    Public SokSnabbLista1 As ListBox
    Public SokSnabbLista2 As ListBox
    Public SokSnabbLista3 As ListBox
    Public SokSnabbLista4 As ListBox
    Public SokSnabbLista5 As ListBox
    Public SokSnabbLista6 As ListBox
    Public SokSnabbLista7 As ListBox
    Public SokSnabbLista8 As ListBox
    Public SokSnabbLista9 As ListBox
    Public SokSnabbLista As ClsListBox

    Private lblLedtext As ClsLabelInmatning
    Public SokTxtInmatning As ClsTextboxInmatning
    Public SokRadioKnapp As ClsRadioButton

    Private lblLedtextK As ClsLabelInmatning
    Public SokTxtInmatningK As ClsTextboxInmatning
    Public SokRadioKnappK As ClsRadioButton

    Public SortRadioKnapp As ClsRadioButton
    Public MultiRadioKnapp As ClsRadioButton
    Public SokVigRadioKnapp As ClsRadioButton
    Public Sortlista As ClsListBox

    Public SokFamMRadioKnapp As ClsRadioButton
    Public SokFamQRadioKnapp As ClsRadioButton

    Public sSokNr As Integer
    Public uSokNr As Integer
    Public sSokNrK As Integer
    Public uSokNrK As Integer
    Public sSokSortNr As Integer
    Public uSokSortNr As Integer
    Public sSokMultiNr As Integer
    Public uSokMultiNr As Integer
    Public sSokVigNr As Integer
    Public uSokVigNr As Integer

    Public sSokX1Nr As Integer
    Public uSokX1Nr As Integer
    Public sSokX2Nr As Integer
    Public uSokX2Nr As Integer
    Public sSokX3Nr As Integer
    Public uSokX3Nr As Integer
    Public sSokX4Nr As Integer
    Public uSokX4Nr As Integer
    Public sSokX5Nr As Integer
    Public uSokX5Nr As Integer
    Public sSokX6Nr As Integer
    Public uSokX6Nr As Integer
    Public sSokX7Nr As Integer
    Public uSokX7Nr As Integer
    Public sSokX8Nr As Integer
    Public uSokX8Nr As Integer
    Public sSokX9Nr As Integer
    Public uSokX9Nr As Integer


    ''' <summary>
    ''' Each list starts with a single element at index 0.
    ''' </summary>
    Public SokningListPnr(0) As Long
    Public SokningListPnrK(0) As Long
    Private SokFamListFnr(0) As Long
    Private SokForListPnr(0) As Long
    Public SokVigListFnr(0) As Long
    Private SokBildListPnr(0) As Long
    Private SokFaddListPnr(0) As Long

    Public SokXtab1ListPnr(0) As Long
    Public SokXtab2ListPnr(0) As Long
    Public SokXtab3ListPnr(0) As Long
    Public SokXtab4ListPnr(0) As Long
    Public SokXtab5ListPnr(0) As Long
    Public SokXtab6ListPnr(0) As Long
    Public SokXtab7ListPnr(0) As Long
    Public SokXtab8ListPnr(0) As Long
    Public SokXtab9ListPnr(0) As Long
    Public SokXtabListOrdnNr(0) As Integer
    Private SokMultiListPnr(0) As Long

    ''' <summary>
    ''' Text_Sok holds 18 boxes (0 to 17) and Lab_Sok 24 labels (0 to 23), so labels outnumber
    ''' boxes; the K and M sets repeat these sizes.
    ''' </summary>
    Public Text_Sok(17) As TextBox
    Public Text_Sort(17) As TextBox
    Public Text_Ut(17) As TextBox
    Public Lab_Sok(23) As Label

    Public Text_SokK(17) As TextBox
    Public Text_SortK(17) As TextBox
    Public Text_UtK(17) As TextBox
    Public Lab_SokK(23) As Label

    Public Text_MSok(17) As TextBox
    Public Text_MSort(17) As TextBox
    Private ReadOnly Text_MUt(17) As TextBox
    Public Lab_MSok(23) As Label

    Public Text_SSok(17) As TextBox
    Private ReadOnly Text_SSort(17) As TextBox
    Private ReadOnly Text_SUt(17) As TextBox
    Private ReadOnly Text_SVidd(17) As TextBox
    ''' <summary>
    ''' Lab_SSort has one more label than the other label arrays of this size, 25 in all.
    ''' </summary>
    Public Lab_SSort(24) As Label

    Public ReadOnly Lab_SokFam(18) As Label
    Public Text_SokFam(12) As TextBox
    Private ReadOnly Lab_SokFor(15) As Label
    Public Text_SokFor(11) As TextBox
    Private ReadOnly Lab_SokText(11) As Label
    Public Text_SokText(8) As TextBox
    Public txtSokChkBox(7) As CheckBox
    Public Text_SokFadd(5) As TextBox
    Private ReadOnly Lab_SokFadd(8) As Label
    Public Text_SokBild(2) As TextBox
    Private ReadOnly Lab_SokBild(4) As Label
    Public Text_SokVig(10) As TextBox
    Private ReadOnly Text_SortVig(10) As TextBox
    Private ReadOnly Text_UtVig(10) As TextBox
    Private ReadOnly Lab_SokVig(16) As Label

    ''' <summary>
    ''' Each extra-table control array starts with a single element.
    ''' </summary>
    Public Text_SokX(0) As TextBox
    Public Text_SortX(0) As TextBox
    Public Text_UtX(0) As TextBox
    Public Lab_SokX(0) As Label

    Public Text_SokX1(0) As TextBox
    Public Text_SortX1(0) As TextBox
    Public Text_UtX1(0) As TextBox
    Public Lab_SokX1(0) As Label

    Public Text_SokX2(0) As TextBox
    Public Text_SortX2(0) As TextBox
    Public Text_UtX2(0) As TextBox
    Public Lab_SokX2(0) As Label

    Public Text_SokX3(0) As TextBox
    Public Text_SortX3(0) As TextBox
    Public Text_UtX3(0) As TextBox
    Public Lab_SokX3(0) As Label

    Public Text_SokX4(0) As TextBox
    Public Text_SortX4(0) As TextBox
    Public Text_UtX4(0) As TextBox
    Public Lab_SokX4(0) As Label

    Public Text_SokX5(0) As TextBox
    Public Text_SortX5(0) As TextBox
    Public Text_UtX5(0) As TextBox
    Public Lab_SokX5(0) As Label

    Public Text_SokX6(0) As TextBox
    Public Text_SortX6(0) As TextBox
    Public Text_UtX6(0) As TextBox
    Public Lab_SokX6(0) As Label

    Public Text_SokX7(0) As TextBox
    Public Text_SortX7(0) As TextBox
    Public Text_UtX7(0) As TextBox
    Public Lab_SokX7(0) As Label

    Public Text_SokX8(0) As TextBox
    Public Text_SortX8(0) As TextBox
    Public Text_UtX8(0) As TextBox
    Public Lab_SokX8(0) As Label

    Public Text_SokX9(0) As TextBox
    Public Text_SortX9(0) As TextBox
    Public Text_UtX9(0) As TextBox
    Public Lab_SokX9(0) As Label

    Private Grad_Sort(0) As Integer
    Private Grad_Ut(0) As Integer
    Private G_Sort(0) As Integer

    Public Sub Ladda_Sok(ByVal f As Form, ByVal musKnapp As MouseButtons)

        ' An error in any loader stops the load and its message is shown. A form that matches no
        ' branch is simply ignored.
        On Error GoTo Fel

        ' Or evaluates both sides and Is compares references, so only these exact instances match;
        ' the empty string goes to Ladda_Sokning as its second argument.
        If f Is Inmatning Or f Is Sokning Then
            Ladda_Sokning(musKnapp, "")

        ElseIf f Is Sortering Then
            Ladda_Sortering(musKnapp)

        ElseIf f Is Vigsel Or f Is SokVigsel Then
            ' The False flag is passed whether the request came from Vigsel or from SokVigsel.
            Ladda_SokVigsel(musKnapp, False)

        ElseIf f Is Fadder Or f Is SokFadder Then
            Ladda_SokFadder(musKnapp)

        ElseIf f Is Bilder Or f Is BildTab Or f Is SokBild Then
            Ladda_SokBild(musKnapp)

        ElseIf f Is SokFamilj Then
            Ladda_SokFamilj(musKnapp)

        ElseIf f Is SokForalder Then
            Ladda_SokForalder(musKnapp)

        ElseIf f Is Notis Or f Is LopText Or f Is MemoText Or f Is SokText Then
            Ladda_SokText(musKnapp)

        ElseIf f Is Referens Or f Is RefText Or
               f Is ReferensInmat Or f Is RefTextInmat Or f Is RefGard Then
            Ladda_SokText(musKnapp)

        ElseIf f Is XTab1 Or f Is SokXtab1 Then
            ' The number and the search form must match (1 with SokXtab1, and so on) for each of
            ' the nine tables.
            Ladda_SokXtabell(1, SokXtab1, musKnapp, "")

        ElseIf f Is XTab2 Or f Is SokXtab2 Then
            Ladda_SokXtabell(2, SokXtab2, musKnapp, "")

        ElseIf f Is XTab3 Or f Is SokXtab3 Then
            Ladda_SokXtabell(3, SokXtab3, musKnapp, "")

        ElseIf f Is XTab4 Or f Is SokXtab4 Then
            Ladda_SokXtabell(4, SokXtab4, musKnapp, "")

        ElseIf f Is XTab5 Or f Is SokXtab5 Then
            Ladda_SokXtabell(5, SokXtab5, musKnapp, "")

        ElseIf f Is XTab6 Or f Is SokXtab6 Then
            Ladda_SokXtabell(6, SokXtab6, musKnapp, "")

        ElseIf f Is XTab7 Or f Is SokXtab7 Then
            Ladda_SokXtabell(7, SokXtab7, musKnapp, "")

        ElseIf f Is XTab8 Or f Is SokXtab8 Then
            Ladda_SokXtabell(8, SokXtab8, musKnapp, "")

        ElseIf f Is XTab9 Or f Is SokXtab9 Then
            Ladda_SokXtabell(9, SokXtab9, musKnapp, "")

        ElseIf f Is WebAdress Then
            ' WebAdress is routed to ForsWebAdress_Lista rather than to a search loader.
            ForsWebAdress_Lista(musKnapp)

        End If
        Exit Sub

Fel:
        ' Only Err.Description is shown; the error number is not.
        MessageBox.Show(Err.Description)

    End Sub

    ''' <summary>
    ''' Toggles or builds the statistics window: a right click closes an open window, a left click
    ''' focuses it, and when it is closed a new one is built with a text box and nine option check
    ''' boxes.
    ''' </summary>
    Public Sub Ladda_Statistik(ByVal musKnapp As MouseButtons)
        ' Errors do not stop this method; execution continues with the next statement.
        On Error Resume Next
        ' Returns at once when DBName is empty or pRuta(0) has no Tag.
        If DBName = "" Then Exit Sub
        If pRuta(0).Tag Is Nothing Or pRuta(0).Tag Is "" Then Exit Sub
        ' When the window is already open, any button other than left or right does nothing, and
        ' the method returns either way.
        If IsFormOpen(Statistik) Then
            If musKnapp = MouseButtons.Right Then
                Statistik.Close()
            ElseIf musKnapp = MouseButtons.Left Then
                Statistik.Focus()
            End If
            Exit Sub
        End If

        ' A fresh instance is created on every open and made an MDI child of MDIBranero.
        Statistik = New frmAllman With {
            .MdiParent = MDIBranero
        }

        With Statistik
            .Text = "Statistik"
            .Name = "SokStatistik"
            .Tag = "Statistik"
        End With

        ' Ladda_Sok_Knappar is given the window, its button array and both labels, and returns the
        ' strip whose height sets where the content starts.
        tStrip_SokStat = Ladda_Sok_Knappar(Statistik, tBtn_SokStat, lbl_Antal_SokStat, lbl_Tom_SokStat)

        ' Content starts one pixel below the strip; vd, 175, is both the text box's left edge and
        ' the limit for the check boxes' width.
        Dim topp As Integer = tStrip_SokStat.Height + 1
        Dim vd As Integer = 175

        StatTextRuta = New TextBox

        Statistik.Controls.Add(StatTextRuta)
        With StatTextRuta
            .Multiline = True
            .ScrollBars = ScrollBars.Vertical
            .Top = topp
            .Left = vd
        End With

        Dim i As Integer
        ' Nine check boxes (0 to 8): the first call creates the collection on the window, and the
        ' others are added to it.
        For i = 0 To 8
            If i = 0 Then
                StatChBox = New ClsCheckBox(Statistik)
                StatChBox(0).Top = topp + 20
                ' Only the first option is checked by default.
                StatChBox(0).Checked = True
            Else
                StatChBox.AddNewCheckBox()
                ' Each box sits directly under the previous one, e.g. if box 0 is at topp + 20 and
                ' 17 high, box 1 starts at topp + 37.
                StatChBox(i).Top = StatChBox(i - 1).Top + StatChBox(i - 1).Height
            End If
            StatChBox(i).Left = 10
            ' Width 175 - 10 = 165, so a box starting at 10 ends at 175, exactly where the text
            ' box begins.
            StatChBox(i).Width = vd - 10
            StatChBox(i).BackColor = Statistik.BackColor
        Next

        StatChBox(0).Text = "Grundstatistik"
        StatChBox(1).Text = "Familjestorlek"
        StatChBox(2).Text = "Medellivslängd"
        StatChBox(3).Text = "Livslängd"
        StatChBox(4).Text = "Dödsorsaker"
        StatChBox(5).Text = "Födelseorter"
        StatChBox(6).Text = "Dödorter"
        StatChBox(7).Text = "Efternamn"
        StatChBox(8).Text = "Förnamn"

        ' topp now marks the bottom of the text box and becomes the client height.
        topp += StatTextRuta.Height

        With Statistik
            ' The window is shown before sizing, so ClientRectangle reflects the real frame; the
            ' frame size is added to topp, e.g. a form 300 high with a 261 client adds 39.
            .Show()
            .Height = topp + .Height - .ClientRectangle.Height
            ' The width is set so the client area ends at the text box's right edge.
            .Width = StatTextRuta.Left + StatTextRuta.Width + .Width - .ClientRectangle.Width

            ' Form_Oppna receives a position just right of AktuellPerson (x = its Left + Width, y
            ' = 0) and a 600 by 500 size.
            Dim x As Integer = AktuellPerson.Left + AktuellPerson.Width
            Dim y As Integer = 0
            Dim b As Integer = 600
            Dim h As Integer = 500
            Form_Oppna(Statistik, x, y, b, h)
        End With

        ' Layout is done before Statistik_Visa fills the window.
        Resize_Sokning(Statistik)
        Statistik_Visa()

    End Sub

End Module
