' Builds two scrollable chart windows from the genealogy database. The ancestor chart places a
' person and four to seven generations of forebears in fixed slots, with the person's spouses and
' children in a column to the left. The descendant chart walks families recursively to the right.
' Anor and Attling open, refresh or close a window and build its toolbar from saved settings.
' AnorRatio and AttlingRatio then derive box sizes, open one OleDb connection and pass it down to
' the layout routines, which create name labels and one-pixel line labels. Both charts share the
' module-level sizes v, h and delta, so the matching Ratio routine must run before any label of
' that chart is drawn.
Imports System.Data.OleDb
Module modSlaktKartor
    ''' <summary>
    ''' Used as the window name, as the settings section for Hamta_Inst and Spara_Inst, and as the
    ''' prefix of label names. AttlingText compares the first 7 characters of a label name with it.
    ''' </summary>
    Public Const AnKartaNamn As String = "Ankarta"
    ''' <summary>
    ''' Replaced by a new frmAllman whenever Anor builds the window, so other code must read this
    ''' field rather than keep its own reference.
    ''' </summary>
    Public AnKarta As New frmAllman
    ''' <summary>
    ''' Holds the ancestor boxes in slot order: 0 is the person, and the parents of slot j sit at
    ''' slots 2j+1 and 2j+2. AnorAnor reads each slot's Tag to find the next generation.
    ''' </summary>
    Public lblAnor As ClsLabelInmatning
    Public lblAnorBarn As ClsLabelInmatning
    Dim AnorToolStrip As ToolStrip
    Public Anor_tSSB1, Anor_tSSB2, Anor_tSSB3, Anor_tSSB4 As ToolStripSplitButton
    Dim AnorlblLinje As ClsLabelInmatning
    Dim AnorMenuStrip As ContextMenuStrip
    ''' <summary>
    ''' Counts ancestor labels that received text and is shown as "Antal" on the toolbar. AnorRatio
    ''' resets it for each drawing.
    ''' </summary>
    Dim antalAnor As Integer
    Dim Anor_AntalLabel As ToolStripLabel
    Public AnorComboBox As ToolStripComboBox
    Private ReadOnly tBtnAnorÄtk As ToolStripButton
    Public Const AttlingKartaNamn As String = "Ättlingskarta"
    Public AttlingKarta As New frmAllman
    Public lblAttling As ClsLabelInmatning
    Public lblAttlBarn As ClsLabelInmatning
    Dim AttlingToolStrip As ToolStrip
    Public Attling_tSSB1, Attling_tSSB2, Attling_tSSB3, Attling_tSSB4 As ToolStripSplitButton
    Dim lblLinje As ClsLabelInmatning
    Dim AttlMenuStrip As ContextMenuStrip
    Dim antalAttlingar As Integer
    ''' <summary>
    ''' Upper limit on descendant labels. AttlingRekursiv checks it before each recursive step, and
    ''' the user can change it by clicking the count label.
    ''' </summary>
    Public antalAttlingarMax As Integer
    Public Attling_AntalLabel As ToolStripLabel
    Public AttlComboBox As ToolStripComboBox
    Private ReadOnly tBtnAttlAnk As ToolStripButton
    ''' <summary>
    ''' These captions double as the setting keys under which each chart's values are stored and
    ''' read back.
    ''' </summary>
    Public Const GenText As String = "Antal led"
    Public Const StorlText As String = "Storlek"
    Public Const RviddText As String = "Rutvidd"
    Public Const RhojdText As String = "Ruthöjd"
    Public Const MaxGrans As String = "Maxgräns"
    ''' <summary>
    ''' Chart settings loaded when a window is built, written back by the _Stang routines. A value
    ''' of 0 read from settings is replaced by a default.
    ''' </summary>
    Public ratioAttl As Single
    Public antalGenAttl As Integer
    Public rutViddAttl As Integer
    Public rutHöjdAttl As Integer
    Public ratioAnor As Single
    Public antalGenAnor As Integer
    Public rutViddAnor As Integer
    Public rutHöjdAnor As Integer
    ''' <summary>
    ''' Default box width and height in pixels, used when no saved box size exists.
    ''' </summary>
    Const vDef As Integer = 200
    Const hDef As Integer = 50
    ''' <summary>
    ''' Box width, box height and spacing unit shared by both charts. They are overwritten by
    ''' whichever Ratio routine ran last, and the seven-generation ancestor layout halves h.
    ''' </summary>
    Dim v As Integer
    Dim h As Integer
    Dim delta As Integer
    ''' <summary>
    ''' Index of the last label created in each collection. A value of -1 makes the next label start
    ''' a new ClsLabelInmatning collection instead of appending.
    ''' </summary>
    Dim AttlingLabelNr, LinjeLabelNr, AnorLabelNr, AnorBarnLabelNr, AnorLinjeLabelNr As Integer
    Private ReadOnly AttlLabelNr As Integer
    Dim AttlBarnLabelNr As Integer
    Private ReadOnly AttlLinjeLabelNr As Integer
    Private ReadOnly hSCrBar As ScrollBar
    Dim AnorFont, AttlFont As Font
    ''' <summary>
    ''' Per-generation column x position and next free y position for the descendant chart.
    ''' AttlingRatio sizes them, and AttlingRekursiv advances the y values as it places boxes.
    ''' </summary>
    Dim x_Lager(0) As Integer
    Dim y_lager(0) As Integer
    ''' <summary>
    ''' Opens or updates the ancestor chart for person pn. A right click on an open chart closes it.
    ''' A left click on an open chart redraws it in place for a new person, or only focuses it for
    ''' the same person. Every other case builds a fresh window and toolbar.
    ''' </summary>
    Public Sub Anor(pn As Long, musKnapp As MouseButtons)
        On Error Resume Next
        ' Person number 0 means no person, so nothing is drawn.
        If pn = 0 Then Exit Sub
        Dim i As Integer
        Dim xPar, yPar As Integer

        If IsFormOpen(AnKarta) And musKnapp = MouseButtons.Right Then
            AnKarta.Close()

        ElseIf IsFormOpen(AnKarta) And musKnapp = MouseButtons.Left Then
            ' Slot 0 always holds the person currently shown, so its Tag tells whether a redraw is
            ' needed.
            If pn <> lblAnor(0).Tag Then
                ' The old labels must be removed first, because AnorRatio adds new labels without
                ' clearing any.
                A_RensaForm(AnKarta)
                AnorRatio(AnKarta, pn)
            Else
                AnKarta.Focus()
            End If
        Else
            AnKarta = New frmAllman
            With AnKarta
                .Name = AnKartaNamn
                .AutoScroll = True
                .Icon = My.Resources.ResourceAna.X

                ' The base font is kept in a module field. AttlingText scales it per label, and
                ' A_RensaForm avoids disposing it.
                AnorFont = PrintFont_Hamta("Antavla", "", FontStyle.Regular)
                AnorMenuStrip = New ContextMenuStrip
                antalGenAnor = Hamta_Inst(AnKartaNamn, GenText, "Install")
                ratioAnor = Hamta_Inst(AnKartaNamn, StorlText, "Install")
                rutViddAnor = Hamta_Inst(AnKartaNamn, RviddText, "Install")
                rutHöjdAnor = Hamta_Inst(AnKartaNamn, RhojdText, "Install")
                ' The number of generations is clamped to 4..7, because AnorRatio and AnorAnor
                ' only lay out those four cases. For example, a saved value of 9 becomes 7 and a
                ' missing value (0) becomes 4.
                If antalGenAnor = 0 Then antalGenAnor = 4
                If antalGenAnor < 4 Then antalGenAnor = 4
                If antalGenAnor > 7 Then antalGenAnor = 7
                ' For numeric fields, comparing with Nothing is a test for 0, so a missing or zero
                ' setting falls back to ratio 1, width 200 and height 50.
                If ratioAnor = Nothing Then ratioAnor = 1
                If rutViddAnor = Nothing Then rutViddAnor = vDef
                If rutHöjdAnor = Nothing Then rutHöjdAnor = hDef
                AnorToolStrip = NewToolStrip(CType(AnKarta, Form), AnKarta.Name & "_ToolStrip")
                NewToolStripLabel(AnorToolStrip, AnKarta.Name & "_Tom", "", 25)
                Anor_tSSB1 = NewToolStripSplitButton(AnorToolStrip, GenText, My.Resources.ResourceAna.jpgAnKarta,
                GenText & vbCrLf & antalGenAnor)
                Anor_tSSB2 = NewToolStripSplitButton(AnorToolStrip, StorlText, My.Resources.ResourceAna.jpgStorlek,
                StorlText & vbCrLf & ratioAnor)
                If xPar = 0 Then xPar = vDef
                Anor_tSSB3 = NewToolStripSplitButton(AnorToolStrip, RviddText, My.Resources.ResourceAna.jpgRutvidd,
                RviddText & vbCrLf & rutViddAnor)

                If yPar = 0 Then yPar = hDef
                Anor_tSSB4 = NewToolStripSplitButton(AnorToolStrip, RhojdText, My.Resources.ResourceAna.jpgRuthojd,
                RhojdText & vbCrLf & rutHöjdAnor)
                ' Drop-down choices: generations 4 to 7, sizes 0.5 to 1.5 in steps of 0.1, box
                ' widths 100 to 300 in steps of 10, and box heights 20 to 80 in steps of 5.
                For i = 4 To 7
                    Anor_tSSB1.DropDownItems.Add(CStr(i))
                Next
                For i = 5 To 15
                    Anor_tSSB2.DropDownItems.Add(CStr(i / 10))
                Next
                For i = 10 To 30
                    Anor_tSSB3.DropDownItems.Add(CStr(i * 10))
                Next
                For i = 4 To 16
                    Anor_tSSB4.DropDownItems.Add(CStr(i * 5))
                Next

                Dim toolstripseparator_1 As ToolStripSeparator
                toolstripseparator_1 = New ToolStripSeparator()
                AnorToolStrip.Items.Add(toolstripseparator_1)
                NewToolStripLabel(AnorToolStrip, AnKarta.Name & "_Tom", "", 15)
                Dim toolstripseparator_2 As ToolStripSeparator
                toolstripseparator_2 = New ToolStripSeparator()
                AnorToolStrip.Items.Add(toolstripseparator_2)

                ' Lists the ten chart and table names from Tavla_Namn.
                AnorComboBox = NewToolStripComboBox(AnorToolStrip, "AnorTavlor", 100, False)
                With AnorComboBox
                    .Text = "Antavla"
                    For i = 1 To 10
                        AnorComboBox.Items.Add(Tavla_Namn(i))
                    Next
                    .ToolTipText = "Tavlor - Tabeller"
                End With

                Dim tBtnAttlAnk As ToolStripButton
                ' Toolbar button that opens the descendant chart for the person in slot 0.
                tBtnAttlAnk = NewToolStripButton(AnorToolStrip, "btnÄttkarta", My.Resources.ResourceAna.jpgAttlKarta,
                AttlingKartaNamn, False)
                AddHandler tBtnAttlAnk.MouseDown, AddressOf Anor_AtlKartaMouseDown
                Dim toolstripseparator_3 As ToolStripSeparator
                toolstripseparator_3 = New ToolStripSeparator()
                AnorToolStrip.Items.Add(toolstripseparator_3)

                NewToolStripLabel(AnorToolStrip, AnKarta.Name & "_Tom", "", 15)
                Anor_AntalLabel = NewToolStripLabel(AnorToolStrip, AnKarta.Name & "_Antal", "Antal personer", 100)
                ' Labels are laid out before the window is shown. AnorRatio also sets the window
                ' width to fit the widest generation.
                AnorRatio(AnKarta, pn)
                .Show()
                ' Fix(1500 / 3 * 2) gives 1000, the size passed alongside 1500.
                Form_Oppna(AnKarta, 100, 100, 1500, Fix(1500 / 3 * 2))
            End With
        End If
    End Sub
    ''' <summary>
    ''' Opens the descendant chart for the person now at the centre of the ancestor chart.
    ''' </summary>
    Private Sub Anor_AtlKartaMouseDown(sender As Object, e As MouseEventArgs)
        Attling(lblAnor(0).Tag, MouseButtons.Left)
    End Sub

    ''' <summary>
    ''' Opens the ancestor chart for the root person of the descendant chart.
    ''' </summary>
    Private Sub Attl_AnorMouseDown(sender As Object, e As MouseEventArgs)
        Anor(lblAttling(0).Tag, MouseButtons.Left)
    End Sub
    ''' <summary>
    ''' Fills the descendant chart's context menu for the person in lbl.Tag. The order is parents
    ''' and their marriage, siblings, then for each of the person's own families the spouse, the
    ''' marriage and the children.
    ''' </summary>
    Public Sub AttlingPopUpMenu(f As Form, lbl As Label)
        ' Popupmeny med händelse. Den ritas upp runt den flyttade mushöger.
        On Error Resume Next
        ' Anchors the menu under the label, hDef pixels left of its right edge. For a label at
        ' Left 210 with Width 200 and Height 50 at Top 100, the menu opens at (360, 150).
        Dim x As Integer = lbl.Left + lbl.Width - hDef
        Dim y As Integer = lbl.Top + lbl.Height
        Dim hojderpunkt As New Point(x, y)
        Dim pn As Long = lbl.Tag
        Dim bn(0) As Long
        Dim barnnr As Integer = 0
        Dim antalBarn As Integer = 0
        Dim fnr As Long
        Dim i As Integer
        ' Rensa menu i PopUpmenyn
        AttlMenuStrip.Items.Clear()
        AttlMenuStrip.ShowImageMargin = False
        Dim cn As OleDbConnection
        cn = New OleDbConnection(ConnString(""))
        cn.Open()
        ' Looks up the family in which pn is a child. A result of 0 or less makes the next two
        ' calls add nothing.
        fnr = FamNrFöräldrar(pn, cn, 0)
        APopUpForaldrar(fnr, cn, AttlingKartaNamn, AttlMenuStrip)
        APopUpBarn(fnr, cn, AttlingKartaNamn, AttlMenuStrip)
        ' Fills bn with the families in which pn is a spouse and returns how many there are.
        antalBarn = FamiljeNr(pn, bn, cn)
        For i = 0 To antalBarn - 1
            fnr = bn(i)
            APopUpMake(fnr, pn, cn, AttlingKartaNamn, AttlMenuStrip)
            APopUpBarn(fnr, cn, AttlingKartaNamn, AttlMenuStrip)
        Next
        cn.Close()
        AttlMenuStrip.Show(f, hojderpunkt)
    End Sub
    ''' <summary>
    ''' Adds the father and mother of family fn as clickable entries, followed by a non-clickable
    ''' marriage line built from VigUppg parts 1 and 2.
    ''' </summary>
    Public Sub APopUpForaldrar(fn As Long, cn As OleDbConnection, karta As String, tStrip As ToolStrip)
        ' endast ett Föräldrapar osv.
        On Error Resume Next
        If fn <= 0 Then Exit Sub
        Dim i As Integer
        Dim postext As String() = {"Far", "Mor"}
        Dim far_mor(1) As Long
        ' Fills far_mor(0) with the father and far_mor(1) with the mother of family fn.
        FarMor(fn, far_mor(0), far_mor(1), cn)
        For i = 0 To 1
            Dim mi As ToolStripMenuItem
            mi = New ToolStripMenuItem With {
                        .Text = postext(i) & ": " & PersUppg_Inst(cn, far_mor(i), karta),
                        .Tag = far_mor(i),
                        .ForeColor = Color.Blue,
                                 .BackColor = Color.Beige
                                 }
            tStrip.Items.Add(mi)
            AddHandler mi.Click, AddressOf A_Popup_Click
        Next
        ' This marriage line gets no Click handler, so choosing it does nothing.
        Dim vig1 As ToolStripMenuItem
        vig1 = New ToolStripMenuItem With {
                                .Text = "      Vigsel: " & VigUppg(fn, 1, cn) & " " & VigUppg(fn, 2, cn),
                                .ForeColor = Color.Blue,
                                .BackColor = Color.Beige
                                }
        tStrip.Items.Add(vig1)
    End Sub
    ''' <summary>
    ''' Adds each child of family fn as a clickable entry whose Tag is the child's person number.
    ''' </summary>
    Public Sub APopUpBarn(fn As Long, cn As OleDbConnection, karta As String, tStrip As ToolStrip)
        ' alla Barn syskon
        On Error Resume Next
        If fn <= 0 Then Exit Sub
        Dim i, antBarn As Integer
        Dim barnNrLista(0) As Long
        Dim brnnr As Long = 0
        ' Fills barnNrLista and returns the child count. A count of 0 adds no entries.
        antBarn = BarnNr(fn, barnNrLista, cn, False)
        For i = 0 To antBarn - 1
            Dim mi As ToolStripMenuItem
            brnnr = barnNrLista(i)
            mi = New ToolStripMenuItem With {
                                         .Text = "      Barn: " & PersUppg_Inst(cn, brnnr, karta),
                                         .Tag = brnnr,
                                         .ForeColor = Color.Black,
                                         .BackColor = Color.Beige
                                         }
            tStrip.Items.Add(mi)
            AddHandler mi.Click, AddressOf A_Popup_Click
        Next
    End Sub
    ''' <summary>
    ''' Adds the spouse of pn in family fn, shown as "NN" when no name is found, followed by that
    ''' family's marriage line.
    ''' </summary>
    Public Sub APopUpMake(fn As Long, pn As Long, cn As OleDbConnection, karta As String, tStrip As ToolStrip)
        ' Make/Maka Efternamnet ändras inte i detta stadium
        On Error Resume Next
        If fn <= 0 Then Exit Sub
        ' Returns the other partner of family fn, seen from pn.
        Dim mk As Long = MakeNr(fn, pn, cn)
        Dim mi As ToolStripMenuItem
        mi = New ToolStripMenuItem
        Dim persNamn As String = PersUppg_Inst(cn, mk, karta)
        If persNamn = "" Then persNamn = "NN"
        mi.Text = "Make: " & persNamn
        mi.Tag = mk
        mi.ForeColor = Color.Blue
        mi.BackColor = Color.Beige
        tStrip.Items.Add(mi)
        Dim Vig2 As ToolStripMenuItem
        Vig2 = New ToolStripMenuItem With {
                                     .Text = "      Vigsel: " & VigUppg(fn, 1, cn) & " " & VigUppg(fn, 2, cn),
                                     .ForeColor = Color.Blue,
                                     .BackColor = Color.Beige
                                     }
        tStrip.Items.Add(Vig2)
        ' Only the spouse entry is clickable. The marriage line added above gets no handler.
        AddHandler mi.Click, AddressOf A_Popup_Click
    End Sub
    ''' <summary>
    ''' Same as AttlingPopUpMenu, but fills the ancestor chart's menu and formats names under the
    ''' ancestor chart's key.
    ''' </summary>
    Public Sub AnorPopUpMenu(f As Form, lbl As Label)
        ' Popupmeny med händelse. Den ritas upp runt den flyttade mushöger.
        On Error Resume Next
        Dim x As Integer = lbl.Left + lbl.Width - hDef
        Dim y As Integer = lbl.Top + lbl.Height
        Dim hojderpunkt As New Point(x, y)
        Dim pn As Long = lbl.Tag
        Dim bn(0) As Long
        Dim barnnr As Integer = 0
        Dim antalBarn As Integer = 0
        Dim fnr As Long = 0
        Dim i As Integer
        AnorMenuStrip.Items.Clear()
        AnorMenuStrip.ShowImageMargin = False ' Så att bilder inte visas
        Dim cn As OleDbConnection
        cn = New OleDbConnection(ConnString(""))
        cn.Open()
        fnr = FamNrFöräldrar(pn, cn, 0)
        APopUpForaldrar(fnr, cn, AnKartaNamn, AnorMenuStrip)
        APopUpBarn(fnr, cn, AnKartaNamn, AnorMenuStrip)
        antalBarn = FamiljeNr(pn, bn, cn)

        For i = 0 To antalBarn - 1
            fnr = bn(i)
            APopUpMake(fnr, pn, cn, AnKartaNamn, AnorMenuStrip)
            APopUpBarn(fnr, cn, AnKartaNamn, AnorMenuStrip)
        Next
        cn.Close()
        AnorMenuStrip.Show(f, hojderpunkt)
    End Sub
    ''' <summary>
    ''' Shared Click handler of both popup menus. The chosen person always opens in the ancestor
    ''' chart, whichever chart the menu came from.
    ''' </summary>
    Private Sub A_Popup_Click(sender As Object, e As EventArgs)
        On Error Resume Next
        Dim mi As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        ' Anropas genom klick på Meny i PopupMenyn

        Dim pn As Long = mi.Tag

        ' Passing a left click makes Anor redraw an open ancestor chart for the chosen person.
        Anor(pn, MouseButtons.Left)

    End Sub
    ''' <summary>
    ''' Lays out a whole ancestor chart for pn on form f. The person's box is placed so that the
    ''' topmost ancestor box lands just below the toolbar.
    ''' </summary>
    Public Sub AnorRatio(f As Form, pn As Long)
        On Error Resume Next
        MDIBranero.Cursor = Cursors.WaitCursor
        f.Text = AnKartaNamn & ": " & PersUppg_Inst(Nothing, pn, "")
        antalAnor = 0
        ' Worked example with defaults (width 200, height 50, ratio 1): v = 200, h = 50 and delta
        ' = 5 * 1 / 50 * 50 = 5. The person's box then starts at x = 5 + 200 + 5 = 210, leaving
        ' room for the spouse and child column on the left.
        v = rutViddAnor * ratioAnor
        h = rutHöjdAnor * ratioAnor
        delta = 5F * ratioAnor / 50 * h
        Dim xPar As Integer = delta + v + delta

        Dim yPar As Integer
        ' The y offset is half the height of the ancestor fan above the person. With 4 generations
        ' and the values above, yPar = toolbar + 5 + 175 + 15 = toolbar + 195, and AnorAnor puts
        ' the top great-grandparent at yPar - 190, that is toolbar + 5.
        If antalGenAnor = 4 Then
            yPar = AnorToolStrip.Height + delta + 3.5 * h + 3 * delta
        ElseIf antalGenAnor = 5 Then
            yPar = AnorToolStrip.Height + delta + 7.5 * h + 7 * delta
        ElseIf (antalGenAnor = 6) Or (antalGenAnor = 7) Then
            yPar = AnorToolStrip.Height + delta + 15.5 * h + 15 * delta
        End If
        Dim cn As OleDbConnection
        cn = New OleDbConnection(ConnString(""))
        cn.Open()
        ' Måste ta emot yPar då Du sätter två ganger
        AnorMakarBarn(pn, xPar - delta, yPar, cn)
        AnorAnor(pn, xPar, yPar, cn)
        cn.Close()
        Anor_AntalLabel.Text = "Antal: " & antalAnor
        MDIBranero.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Places the ancestor boxes for the chosen number of generations. Each case fills xMakeLager
    ''' and yMakeLager for every slot. It then walks the slots j in order, looks up the parents of
    ''' the person in slot j, and puts them in slots 2j+1 and 2j+2, because k is incremented twice
    ''' per j. Lines are drawn only for the inner generations.
    ''' </summary>
    Private Sub AnorAnor(pn As Long, x As Integer, y As Integer, cn As OleDbConnection)
        ' Ritar upp Anfäderna kedjevis
        On Error Resume Next
        Dim far_mor(1) As Long
        Dim fnr As Long = 0
        Dim make As Boolean = False
        Dim h1, F1, m2, f2 As Integer
        Dim LabelF1 As Boolean
        Dim yMakeLager(0) As Integer
        Dim xMakeLager(0) As Integer
        Dim LabelBredd As Integer = delta
        Dim xPar As Integer = 0
        Dim i, j, k As Integer
        ' Restarts both label collections so the person becomes slot 0 and the first line label
        ' starts a new collection.
        AnorLabelNr = -1
        AnorLinjeLabelNr = -1
        F1 = x
        h1 = y
        m2 = x
        f2 = y
        ' The person's box gets colour gFarg(1) and no marking for further parents.
        AnorLabel(pn, x, y, cn, True, False)

        If antalGenAnor = 4 Then
            k = 0
            ' Four generations use 15 slots: 1 person, 2 parents, 4 grandparents and 8
            ' great-grandparents.
            ReDim xMakeLager(14), yMakeLager(14)
            yMakeLager(0) = h1             'Far
            ' With h = 50 and delta = 5 each step is 55. The parents sit 110 above and below the
            ' person. The grandparents sit at -165, -55, +55 and +165, and each great-grandparent
            ' pair sits 25 above and below its child.
            yMakeLager(1) = h1 - 2 * (h + LabelBredd)   'Farfar
            yMakeLager(2) = h1 + 2 * (h + LabelBredd)   'Morfar
            For i = 3 To 6
                yMakeLager(i) = h1 - 3 * (h + LabelBredd) + (i - 3) * 2 * (h + LabelBredd)
                yMakeLager(2 * i + 1) = yMakeLager(i) - h / 2
                yMakeLager(2 * i + 2) = yMakeLager(i) + h / 2
            Next
            xMakeLager(0) = F1             'Far
            ' Generations are staggered to the right by fractions of v, so boxes overlap
            ' horizontally. With F1 = 210 and v = 200 the parents start at 285, the grandparents
            ' at 360 and the great-grandparents at 560. The window width then becomes 760 plus
            ' borders.
            xMakeLager(1) = F1 + 3 * v / 8     'Farfar
            xMakeLager(2) = F1 + 3 * v / 8     'Farmor
            For i = 3 To 6
                xMakeLager(i) = F1 + 3 * v / 4     'Morfar,     Mormor
            Next
            For i = 7 To 14
                xMakeLager(i) = F1 + 7 * v / 4     'Farfars Far, Farfars Mor, Farmors Far osv.
            Next
            xPar = xMakeLager(14) + v
            For j = 0 To 6
                ReDim far_mor(1)
                ' The Tag of slot j was set when that box was drawn in an earlier pass, so slot
                ' order guarantees the child is placed before its parents.
                fnr = FamNrFöräldrar(lblAnor(j).Tag, cn, 0)
                FarMor(fnr, far_mor(0), far_mor(1), cn)
                ' m2 and f2 follow the x and y of the child in slot j, from which lines to its
                ' parents start. At j = 1 they move to the father's box (y - 110), and at j = 2 to
                ' the mother's box (y + 110). Both share the same x.
                If j = 1 Then
                    m2 = xMakeLager(1)
                    f2 = f2 - 2 * h - 2 * LabelBredd
                End If
                If j = 2 Then
                    f2 = f2 + 4 * h + 4 * LabelBredd
                End If

                ' Boxes in the outermost generation get the marking colour when the person has a
                ' parental family of their own, showing that the line continues beyond the chart.
                If j > 2 And j < 7 Then
                    LabelF1 = True
                Else
                    LabelF1 = False
                End If
                ' The grandparents (slots 3 to 6) get colour gFarg(1), and the other slots get
                ' gFarg(2).
                If j = 1 Or j = 2 Then
                    make = True
                Else
                    make = False
                End If
                For i = 0 To 1
                    k = k + 1
                    AnorLabel(far_mor(i), xMakeLager(k), yMakeLager(k), cn, make, LabelF1)
                    ' Connecting lines are drawn for the first three slots only, that is for the
                    ' parents and grandparents.
                    If j < 3 Then RitaAnorlinjer(i, m2, f2, xMakeLager(k), yMakeLager(k))
                Next
            Next
        End If
        ' Five generations use 31 slots, with vertical spacing doubled compared with four
        ' generations so the extra level fits.
        If antalGenAnor = 5 Then
            k = 0
            ReDim xMakeLager(30), yMakeLager(30)
            yMakeLager(0) = h1             'Far
            yMakeLager(1) = h1 - 4 * (h + LabelBredd)   'Farfar
            yMakeLager(2) = h1 + 4 * (h + LabelBredd)   'Morfar
            For i = 3 To 6
                yMakeLager(i) = h1 - 6 * (h + LabelBredd) + (i - 3) * 4 * (h + LabelBredd)
                yMakeLager(2 * i + 1) = yMakeLager(i) - h - LabelBredd
                yMakeLager(2 * i + 2) = yMakeLager(i) + h + LabelBredd
            Next
            For i = 7 To 14
                yMakeLager(2 * i + 1) = yMakeLager(i) - h / 2
                yMakeLager(2 * i + 2) = yMakeLager(i) + h / 2
            Next
            xMakeLager(0) = F1             'Far
            xMakeLager(1) = F1 + v / 4     'Farfar
            xMakeLager(2) = F1 + v / 4     'Farmor
            For i = 3 To 6
                xMakeLager(i) = F1 + v / 2     'Morfar,     Mormor
            Next
            For i = 7 To 14
                xMakeLager(i) = F1 + 3 * v / 4     ' Farfars Far, Farfars Mor, Farmors Far osv.
            Next
            For i = 15 To 30
                xMakeLager(i) = F1 + 7 * v / 4
            Next
            xPar = xMakeLager(30) + v
            For j = 0 To 14
                ReDim far_mor(1)

                If j = 1 Then               ' Farfar
                    m2 = xMakeLager(1)
                    f2 = f2 - 4 * h - 4 * LabelBredd
                End If
                If j = 2 Then
                    f2 = f2 + 8 * h + 8 * LabelBredd
                End If
                ' At j = 3 the tracking point moves to the first grandparent, 10 steps above the
                ' mother's position. Each following grandparent is 4 steps lower.
                If j = 3 Then
                    m2 = xMakeLager(3)
                    f2 = f2 - 10 * h - 10 * LabelBredd
                End If
                If j > 3 And j < 7 Then
                    f2 = f2 + 4 * h + 4 * LabelBredd
                End If

                If j > 6 And j < 15 Then
                    LabelF1 = True
                Else
                    LabelF1 = False
                End If
                fnr = FamNrFöräldrar(lblAnor(j).Tag, cn, 0)
                FarMor(fnr, far_mor(0), far_mor(1), cn)
                ' In this case the parents' boxes, and the boxes of the outermost generation, are
                ' drawn with gFarg(1).
                If j = 1 Or j = 2 Or (j > 6 And j < 15) Then
                    make = True
                Else
                    make = False
                End If
                For i = 0 To 1
                    k = k + 1
                    AnorLabel(far_mor(i), xMakeLager(k), yMakeLager(k), cn, make, LabelF1)
                    If j < 7 Then RitaAnorlinjer(i, m2, f2, xMakeLager(k), yMakeLager(k))
                Next
            Next
        End If
        ' Six and seven generations share one layout of 63 slots. The seventh generation is
        ' appended afterwards.
        If antalGenAnor = 6 Or antalGenAnor = 7 Then
            ' Moves the starting x of the person's connecting lines left by v/16, matching the
            ' shift applied to the parents' tracking point.
            m2 = m2 - v / 16
            k = 0
            ReDim xMakeLager(62), yMakeLager(62)
            yMakeLager(0) = h1             'Far
            yMakeLager(1) = h1 - 8 * (h + LabelBredd)   'Farfar
            yMakeLager(2) = h1 + 8 * (h + LabelBredd)   'Morfar
            For i = 3 To 6
                yMakeLager(i) = h1 - 12 * (h + LabelBredd) + (i - 3) * 8 * (h + LabelBredd)
            Next
            For i = 7 To 14
                yMakeLager(i) = h1 - 14 * (h + LabelBredd) + (i - 7) * 4 * (h + LabelBredd)
                yMakeLager(2 * i + 1) = yMakeLager(i) - h - LabelBredd   'Farfars far
                yMakeLager(2 * i + 2) = yMakeLager(i) + h + LabelBredd   'Farfars mor
            Next
            For i = 15 To 30
                yMakeLager(2 * i + 1) = yMakeLager(i) - (h - LabelBredd) / 2
                yMakeLager(2 * i + 2) = yMakeLager(i) + (h + LabelBredd) / 2
            Next
            xMakeLager(0) = F1             'Far
            xMakeLager(1) = F1 + v / 8     'Farfar
            xMakeLager(2) = F1 + v / 8     'Farmor
            For i = 3 To 6
                xMakeLager(i) = F1 + v / 4     'Morfar,     Mormor
            Next
            For i = 7 To 14
                xMakeLager(i) = F1 + v / 2     ' Farfars Far, Farfars Mor, Farmors Far osv.
            Next
            For i = 15 To 30
                xMakeLager(i) = F1 + 3 * v / 4
            Next
            For i = 31 To 62
                xMakeLager(i) = F1 + 7 * v / 4
            Next
            xPar = xMakeLager(62) + v
            ' Slots 0 to 30 are walked to place slots 1 to 62. Lines are drawn for the first 15
            ' slots.
            For j = 0 To 30
                ReDim far_mor(1)
                If j = 1 Then               ' Farfar
                    m2 = xMakeLager(1) - v / 16
                    f2 = f2 - 8 * (h + LabelBredd)
                End If
                If j = 2 Then
                    f2 = f2 + 16 * (h + LabelBredd)
                End If
                If j = 3 Then               ' M2  Nästa Far Kedja
                    m2 = xMakeLager(3)
                    f2 = f2 - 20 * (h + LabelBredd)
                End If
                If j > 3 And j < 7 Then
                    f2 = f2 + 8 * (h + LabelBredd)
                End If

                ' At j = 7 the tracking point moves to the first great-grandparent, 26 steps above
                ' the previous grandparent position. Each following slot up to 14 is 4 steps
                ' lower.
                If j = 7 Then               ' M2  Nästa Far Kedja
                    m2 = xMakeLager(7)
                    f2 = f2 - 26 * (h + LabelBredd)
                End If
                If j > 7 And j < 15 Then
                    f2 = f2 + 4 * (h + LabelBredd)
                End If
                ' The continuation marking goes on the sixth generation only when it is the
                ' outermost one. With seven generations, that marking is left to the added
                ' generation.
                If antalGenAnor = 6 Then
                    If j > 14 And j < 31 Then
                        LabelF1 = True
                    Else
                        LabelF1 = False
                    End If
                Else
                    LabelF1 = False
                End If
                fnr = FamNrFöräldrar(lblAnor(j).Tag, cn, 0)
                FarMor(fnr, far_mor(0), far_mor(1), cn)
                If j = 1 Or j = 2 Or (j > 6 And j < 15) Then
                    make = True
                Else
                    make = False
                End If
                For i = 0 To 1
                    k = k + 1
                    AnorLabel(far_mor(i), xMakeLager(k), yMakeLager(k), cn, make, LabelF1)
                    If j < 15 Then RitaAnorlinjer(i, m2, f2, xMakeLager(k), yMakeLager(k))
                Next
            Next
            ' Adds 64 more slots, 63 to 126, for the seventh generation. Their parents are read
            ' from the Tags of slots 31 to 62.
            If antalGenAnor = 7 Then
                ReDim Preserve yMakeLager(126), xMakeLager(126)
                For i = 31 To 62
                    ' Each pair stacks inside its child's row: the father at the child's top and
                    ' the mother h/2 lower. With h = 50 the father sits at y, the mother at y +
                    ' 25, and both are 25 high after the halving below.
                    yMakeLager(2 * i + 1) = yMakeLager(i)
                    yMakeLager(2 * i + 2) = yMakeLager(i) + h / 2
                Next
                For i = 63 To 126
                    xMakeLager(i) = F1 + 11 * v / 4
                Next
                xPar = xMakeLager(126) + v
                ' Halves the shared box height, so these labels are half height. The next Ratio
                ' call recomputes h.
                h = h / 2
                For j = 31 To 62
                    ReDim far_mor(1)
                    fnr = FamNrFöräldrar(lblAnor(j).Tag, cn, 0)
                    FarMor(fnr, far_mor(0), far_mor(1), cn)
                    For i = 0 To 1
                        k = k + 1
                        ' All seventh-generation boxes get gFarg(1) and the continuation marking.
                        ' No lines are drawn to them.
                        AnorLabel(far_mor(i), xMakeLager(k), yMakeLager(k), cn, True, True)
                    Next
                Next
            End If
        End If
        ' Role tooltips are set for the first 15 slots only, whatever the number of generations.
        AnKarta.ToolTip1.SetToolTip(lblAnor(0), "Proband")
        AnKarta.ToolTip1.SetToolTip(lblAnor(1), "Far")
        AnKarta.ToolTip1.SetToolTip(lblAnor(2), "Mor")
        AnKarta.ToolTip1.SetToolTip(lblAnor(3), "Farfar")
        AnKarta.ToolTip1.SetToolTip(lblAnor(4), "Farmor")
        AnKarta.ToolTip1.SetToolTip(lblAnor(5), "Morfar")
        AnKarta.ToolTip1.SetToolTip(lblAnor(6), "Mormor")
        AnKarta.ToolTip1.SetToolTip(lblAnor(7), "Farfars far")
        AnKarta.ToolTip1.SetToolTip(lblAnor(8), "Farfars mor")
        AnKarta.ToolTip1.SetToolTip(lblAnor(9), "Farsmors far")
        AnKarta.ToolTip1.SetToolTip(lblAnor(10), "Farmors mor")
        AnKarta.ToolTip1.SetToolTip(lblAnor(11), "Morfars far ")
        AnKarta.ToolTip1.SetToolTip(lblAnor(12), "Morfars mor")
        AnKarta.ToolTip1.SetToolTip(lblAnor(13), "Mormors far")
        AnKarta.ToolTip1.SetToolTip(lblAnor(14), "Mormors mor")
        ' Fits the window width to the right edge of the outermost generation. The difference
        ' between the outer width and the client width adds the border, and 2 * delta adds a
        ' margin.
        AnKarta.Width = xPar + AnKarta.Width - AnKarta.ClientRectangle.Width + 2 * delta
    End Sub

    ''' <summary>
    ''' Draws an elbow from the child's box to one parent. For the father (j = 0), a vertical line
    ''' at x = xf + v/8 runs from the father's middle down to the child's top. For the mother (j =
    ''' 1), it runs from the child's bottom down to the mother's middle. Both then get a horizontal
    ''' line to the parent's left edge x.
    ''' </summary>
    Private Sub RitaAnorlinjer(j As Integer, xf As Integer, yf As Integer, x As Integer, y As Integer)
        On Error Resume Next
        ' Ritar ut anornas linjer
        If j = 0 Then
            AnorlinjeLabel(xf + v / 8, y + h / 2, 0, yf)
            AnorlinjeLabel(xf + v / 8, y + h / 2, x, 0)
        ElseIf j = 1 Then
            AnorlinjeLabel(xf + v / 8, yf + h, 0, y + h / 2)
            AnorlinjeLabel(xf + v / 8, y + h / 2, x, 0)
        End If
    End Sub
    Private Sub AnorlinjeLabel(x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer)
        On Error Resume Next
        ' Visar linjerna mellan anorna, Make och Barn 
        If x1 <= 0 Then
            Exit Sub
        End If
        AnorLinjeLabelNr = AnorLinjeLabelNr + 1
        If AnorLinjeLabelNr = 0 Then
            AnorlblLinje = New ClsLabelInmatning(CType(AnKarta, Form))
        Else
            AnorlblLinje.AddNewLabel()
        End If
        If x2 = 0 Then
            AnorlblLinje(AnorLinjeLabelNr).Width = 1
            AnorlblLinje(AnorLinjeLabelNr).Left = x1
            AnorlblLinje(AnorLinjeLabelNr).Top = y1
            AnorlblLinje(AnorLinjeLabelNr).Height = y2 - y1
        ElseIf y2 = 0 Then
            AnorlblLinje(AnorLinjeLabelNr).Height = 1
            AnorlblLinje(AnorLinjeLabelNr).Left = x1
            AnorlblLinje(AnorLinjeLabelNr).Top = y1
            AnorlblLinje(AnorLinjeLabelNr).Width = x2 - x1
        End If
    End Sub
    ''' <summary>
    ''' Lists the person's spouses, each followed by that family's children, downward from y in a
    ''' column starting at x - v. Children are numbered across all families.
    ''' </summary>
    Private Sub AnorMakarBarn(pn As Long, x As Integer, ByRef y As Integer, cn As OleDbConnection)
        ' Som Anfäderna kan Makarna lista upp sig stegvis
        ' Barnen läggs till efter
        On Error Resume Next
        Dim mnr(0) As Long
        Dim bnr(0) As Long
        Dim i As Integer
        Dim j As Integer
        Dim antalMakar As Integer = 0
        Dim antalBarnGang As Integer = 0
        Dim antalBarn As Integer = 0
        Dim antalBarnTot As Integer = 0
        Dim m As Long = 0
        Dim b As Long = 0
        Dim mk As Long = 0
        Dim xPos As Integer
        Dim yPos As Integer

        AnorBarnLabelNr = -1
        antalMakar = FamiljeNr(pn, mnr, cn)
        For i = 0 To antalMakar - 1
            m = mnr(i)
            antalBarnTot = antalBarnTot + 1 ' Makarna ockuperar yta 
            antalBarn = BarnNr(m, bnr, cn, False)
            For j = 0 To antalBarn - 1
                antalBarnTot = antalBarnTot + 1
            Next
        Next

        ' Called with x = xPar - delta, so the column starts at x = delta. With delta = 5 and v =
        ' 200, spouse and child boxes span 5 to 205, just left of the person's box at 210.
        xPos = x - v
        yPos = y
        antalMakar = FamiljeNr(pn, mnr, cn)
        For i = 0 To antalMakar - 1
            m = mnr(i)
            mk = MakeNr(m, pn, cn)
            AnorMakeBarnLabel(mk, xPos, yPos, cn, True, i)
            ' Rows step by h with no gap, so the boxes in this column touch each other.
            yPos = yPos + h
            antalBarn = BarnNr(m, bnr, cn, False)
            For j = 0 To antalBarn - 1
                b = bnr(j)
                ' antalBarnGang is not reset per family, so tooltips read Barn 1, Barn 2 and so on
                ' through every family.
                AnorMakeBarnLabel(b, xPos, yPos, cn, False, antalBarnGang)
                yPos = yPos + h
                antalBarnGang = antalBarnGang + 1
            Next
        Next
    End Sub
    ''' <summary>
    ''' Opens or updates the descendant chart for person pn. A right click on an open chart closes
    ''' it. A left click for the same person only focuses it and returns. A left click for another
    ''' person, and every other case, closes or skips the old window and builds a new one.
    ''' </summary>
    Public Sub Attling(pn As Long, musKnapp As MouseButtons)
        On Error Resume Next
        If pn = 0 Then Exit Sub
        If IsFormOpen(AttlingKarta) And musKnapp = MouseButtons.Right Then
            AttlingKarta.Close()
        Else
            If IsFormOpen(AttlingKarta) And musKnapp = MouseButtons.Left Then
                If pn <> lblAttling(0).Tag Then
                    AttlingKarta.Close()
                Else
                    AttlingKarta.Focus()
                    Exit Sub
                End If
            End If
            AttlingKarta = New frmAllman
            With AttlingKarta
                Dim i As Integer
                .Name = AttlingKartaNamn
                .AutoScroll = True
                .Icon = My.Resources.ResourceAna.X
                AttlMenuStrip = New ContextMenuStrip
                AttlFont = PrintFont_Hamta("Stamtavla", "", FontStyle.Regular)
                antalGenAttl = Hamta_Inst(AttlingKartaNamn, GenText, "Install")
                ratioAttl = Hamta_Inst(AttlingKartaNamn, StorlText, "Install")
                rutViddAttl = Hamta_Inst(AttlingKartaNamn, RviddText, "Install")
                rutHöjdAttl = Hamta_Inst(AttlingKartaNamn, RhojdText, "Install")
                ' The maximum number of descendants also comes from settings. A missing value
                ' becomes 300.
                antalAttlingarMax = Hamta_Inst(AttlingKartaNamn, MaxGrans, "Install")
                ' Generations are clamped to 2..7. AttlingRekursiv draws spouses and children down
                ' to generation column antalGenAttl - 1.
                If antalGenAttl = 0 Then antalGenAttl = 4
                If antalGenAttl < 2 Then antalGenAttl = 2
                If antalGenAttl > 7 Then antalGenAttl = 7
                If ratioAttl = Nothing Then ratioAttl = 1
                If rutViddAttl = Nothing Then rutViddAttl = vDef
                If rutHöjdAttl = Nothing Then rutHöjdAttl = hDef
                If antalAttlingarMax = Nothing Then antalAttlingarMax = 300
                AttlingToolStrip = NewToolStrip(CType(AttlingKarta, Form), AttlingKarta.Name & "_ToolStrip")
                NewToolStripLabel(AttlingToolStrip, AttlingKarta.Name & "_Tom", "", 25)
                Attling_tSSB1 = NewToolStripSplitButton(AttlingToolStrip, GenText, My.Resources.ResourceAna.jpgAttlKarta,
                GenText & vbCrLf & antalGenAttl)
                Attling_tSSB2 = NewToolStripSplitButton(AttlingToolStrip, StorlText, My.Resources.ResourceAna.jpgStorlek,
                StorlText & vbCrLf & ratioAttl)
                Attling_tSSB3 = NewToolStripSplitButton(AttlingToolStrip, RviddText, My.Resources.ResourceAna.jpgRutvidd,
                RviddText & vbCrLf & rutViddAttl)
                Attling_tSSB4 = NewToolStripSplitButton(AttlingToolStrip, RhojdText, My.Resources.ResourceAna.jpgRuthojd,
                RhojdText & vbCrLf & rutHöjdAttl)
                ' The generation drop-down offers 3 to 7, while the size, width and height choices
                ' match the ancestor chart.
                For i = 3 To 7
                    Attling_tSSB1.DropDownItems.Add(CStr(i))
                Next
                For i = 5 To 15
                    Attling_tSSB2.DropDownItems.Add(CStr(i / 10))
                Next
                For i = 10 To 30
                    Attling_tSSB3.DropDownItems.Add(CStr(i * 10))
                Next
                For i = 4 To 16
                    Attling_tSSB4.DropDownItems.Add(CStr(i * 5))
                Next
                Dim toolstripseparator_1 As ToolStripSeparator
                toolstripseparator_1 = New ToolStripSeparator()
                AttlingToolStrip.Items.Add(toolstripseparator_1)
                NewToolStripLabel(AttlingToolStrip, AttlingKarta.Name & "_Tom", "", 15)
                Dim toolstripseparator_2 As ToolStripSeparator
                toolstripseparator_2 = New ToolStripSeparator()
                AttlingToolStrip.Items.Add(toolstripseparator_2)
                AttlComboBox = NewToolStripComboBox(AttlingToolStrip, "AttlTavlor", 100, False)
                With AttlComboBox
                    .Text = "Ättlingar"
                    For i = 1 To 10
                        AttlComboBox.Items.Add(Tavla_Namn(i))
                    Next
                    .ToolTipText = "Tavlor - Tabeller"
                End With
                Dim tBtnAnkarta As ToolStripButton
                tBtnAnkarta = NewToolStripButton(AttlingToolStrip, "btnAnkarta", My.Resources.ResourceAna.jpgAnKarta,
                AnKartaNamn, False)
                AddHandler tBtnAnkarta.MouseDown, AddressOf Attl_AnorMouseDown
                Dim toolstripseparator_3 As ToolStripSeparator
                toolstripseparator_3 = New ToolStripSeparator()
                AttlingToolStrip.Items.Add(toolstripseparator_3)
                NewToolStripLabel(AttlingToolStrip, AttlingKarta.Name & "_Tom", "", 15)
                Attling_AntalLabel = NewToolStripLabel(AttlingToolStrip, AttlingKarta.Name & "_Antal", "Antal personer", 100)
                ' Clicking the count label lets the user change the maximum number of descendants.
                AddHandler Attling_AntalLabel.MouseDown, AddressOf Attling_AntalLabelMouseDown
                ' Layout runs before Show, as in the ancestor chart.
                AttlingRatio(AttlingKarta, pn)
                .Show()
                Form_Oppna(AttlingKarta, 100, 100, 1500, Fix(1500 / 3 * 2))
            End With
        End If
    End Sub
    ''' <summary>
    ''' Asks for a new maximum, placed 460 and 80 pixels from the chart's corner, and stores it only
    ''' when it is positive and different. Cancel or text that is not a number fails the conversion,
    ''' ny stays 0, and nothing is saved.
    ''' </summary>
    Private Sub Attling_AntalLabelMouseDown()
        On Error Resume Next
        Dim ny As Integer
        Dim ledt, titel As String
        Dim borderx, bordery As Integer

        ledt = "Ange ett nytt maxantal personer som kan förekomma i en Ättlingskarta"
        titel = "Ättlingar Maxantal"
        borderx = AttlingKarta.Left + 460
        bordery = AttlingKarta.Top + 80
        ny = InputBox(ledt, titel, antalAttlingarMax, borderx, bordery)
        If ny > 0 And ny <> antalAttlingarMax Then
            antalAttlingarMax = ny
            Spara_Inst(AttlingKartaNamn, MaxGrans, antalAttlingarMax, "Install")
        End If
    End Sub
    ''' <summary>
    ''' Redraws the open descendant chart for pn in the same window. pn is converted to Long at the
    ''' call to AttlingRatio.
    ''' </summary>
    Public Sub AttlingMouseDown(pn As Object, musknapp As Object)
        On Error Resume Next
        A_RensaForm(CType(AttlingKarta, Form))
        AttlingRatio(AttlingKarta, pn)
    End Sub
    ''' <summary>
    ''' Redraws the open ancestor chart for pn in the same window.
    ''' </summary>
    Public Sub AnMouseDown(pn As Object, musknapp As Object)
        On Error Resume Next
        A_RensaForm(CType(AnKarta, Form))
        AnorRatio(AnKarta, pn)
    End Sub
    ''' <summary>
    ''' Lays out a descendant chart. A left column holds the parents and all children of pn's
    ''' parental family. pn's own box then heads a tree that AttlingRekursiv grows to the right, one
    ''' column per generation.
    ''' </summary>
    Public Sub AttlingRatio(f As Form, pn As Long)
        On Error Resume Next
        Dim MB = 0
        Dim far_mor(1) As Long
        Dim fnr As Long
        Dim i As Integer
        Dim x_pn, y_pn As Integer
        MDIBranero.Cursor = Cursors.WaitCursor
        f.Text = AttlingKartaNamn & ": " & PersUppg_Inst(Nothing, pn, "")

        ' With defaults v = 200, h = 50 and delta = 5. h1 = 5 serves as the x of the left column
        ' and as the top margin below the toolbar.
        v = (rutViddAttl * ratioAttl)
        h = (rutHöjdAttl * ratioAttl)
        Dim h1 As Integer = (5 * ratioAttl)
        y_pn = AttlingToolStrip.Height + 5 * ratioAttl
        delta = 5 * ratioAttl / 50 * h
        Dim cn As OleDbConnection
        cn = New OleDbConnection(ConnString(""))
        cn.Open()
        AttlBarnLabelNr = -1
        ' The two parents go first in the left column, then each child of that family, one row
        ' every h + 2 pixels.
        fnr = FamNrFöräldrar(pn, cn, 0)
        FarMor(fnr, far_mor(0), far_mor(1), cn)
        AttlingForalderBarnLabel(far_mor(0), h1, y_pn, cn, True)
        y_pn = y_pn + h + 2
        AttlingLabelNr = AttlingLabelNr + 1
        AttlingForalderBarnLabel(far_mor(1), h1, y_pn, cn, True)
        ReDim far_mor(0)
        i = BarnNr(fnr, far_mor, cn, False)
        For j = 0 To i - 1
            y_pn = y_pn + h + 2
            AttlingForalderBarnLabel((far_mor(j)), h1, y_pn, cn, False)
        Next
        ' Restarts the tree's label and line collections, so the first AttlingLabel call below
        ' creates a new lblAttling.
        AttlingLabelNr = -1
        LinjeLabelNr = -1
        x_pn = h1

        ' pn's box starts beside the left column: x = 5 + 200 + 2 = 207, and y = toolbar + 5 + 25
        ' + 1.
        y_pn = AttlingToolStrip.Height + 5 * ratioAttl
        ' Passning av x_pn, y_pn inför rekursiv iteration
        y_pn = y_pn + h / 2 + 1
        x_pn = x_pn + v + 2

        ' Columns are v + 12 * delta apart, for example 207, 467 and 727. Column 0 holds pn's
        ' spouses, so its first free row lies directly below pn. The other columns start level
        ' with pn.
        ReDim x_Lager(antalGenAttl + 1), y_lager(antalGenAttl + 1)
        y_lager(0) = y_pn + h + delta
        x_Lager(0) = x_pn
        For i = 1 To antalGenAttl + 1
            x_Lager(i) = x_Lager(i - 1) + v + 12 * delta
            y_lager(i) = y_pn
        Next
        ' The count includes pn and every spouse and child box drawn in the tree.
        antalAttlingar = 0
        ' ''''''''''''''' Startar ÄTTLINGSNAMNSFÖRSÖKET ''''''''''''''''''
        Call AttlingLabel(pn, x_pn, y_pn, cn, False)
        ' Starts at generation column 0. MB is 0.
        Call AttlingRekursiv(pn, x_pn, y_pn, MB, cn)
        cn.Close()
        Attling_AntalLabel.Text = "Antal: " & antalAttlingar
        MDIBranero.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Draws each family of pn. The spouse goes in pn's column, offset 6 * delta to the right. The
    ''' spouse's children go in the next column, and the routine recurses into each child. y_lager
    ''' keeps one next free row per column, so deeper subtrees push later siblings and later spouses
    ''' downward.
    ''' </summary>
    Public Sub AttlingRekursiv(pn As Long, x_pn As Integer, y_pn As Integer, LagerNr As Integer, cn As OleDbConnection)
        On Error Resume Next
        Dim mnr(0) As Long
        Dim bnr(0) As Long
        Dim fNr As Long

        Dim antalMakar, i, j As Integer
        Dim antalBarn As Integer
        Dim m As Long
        Dim b As Long
        Dim x_Make, y_Make As Integer
        Dim x_Barn, y_Barn, x_PnLab, y_PnLab As Integer
        Dim yNytt As Integer
        Dim labelTypBarn As Boolean = False
        ' Stops once the children's column would be beyond the last generation, or once the count
        ' has passed the maximum. The count is checked only here, so one family's children can
        ' still take it past the limit.
        If LagerNr > antalGenAttl - 2 Then Exit Sub
        If antalAttlingar > antalAttlingarMax Then Exit Sub
        x_Make = x_Lager(LagerNr) + 6 * delta
        x_Barn = x_Lager(LagerNr + 1)
        antalMakar = FamiljeNr(pn, mnr, cn)
        For i = 0 To antalMakar - 1
            m = mnr(i)
            fNr = MakeNr(m, pn, cn)
            y_Make = y_lager(LagerNr)
            Call AttlingLabel(fNr, CInt(x_Make), CInt(y_Make), cn, False)
            Call VisalinjeLabel(x_pn + 3 * delta, CInt(y_Make + h / 2), 0, 0)
            If i = antalMakar - 1 Then
                Call VisalinjeLabel(x_pn + 3 * delta, y_pn + h, 0, CInt(y_Make + h / 2))
            End If
            ' Spouse boxes are recoloured gFarg(2), so they differ from descendant boxes.
            lblAttling(AttlingLabelNr).BackColor = gFarg(2)
            ' The first child is aligned with the spouse's row.
            y_lager(LagerNr + 1) = y_lager(LagerNr)
            antalBarn = BarnNr(m, bnr, cn, False)
            If antalBarn > 0 Then
                For j = 0 To antalBarn - 1
                    b = bnr(j)
                    y_Barn = y_lager(LagerNr + 1)
                    ' Children in the last generation column get the marking colour if they have
                    ' families of their own, showing that the tree continues beyond the chart.
                    If LagerNr = antalGenAttl - 2 Then
                        labelTypBarn = True
                    Else
                        labelTypBarn = False
                    End If
                    Call AttlingLabel(b, x_Barn, y_Barn, cn, labelTypBarn)
                    ' ritar linjer till Barnlabel
                    x_PnLab = x_Make + v
                    y_PnLab = y_Make + h / 2
                    yNytt = y_Barn + h / 2
                    If j = 0 Then
                        Call VisalinjeLabel(x_PnLab, y_PnLab, 0, 0)
                    End If
                    ' A vertical line from the spouse's middle down to the last child's middle is
                    ' drawn only when there are two or more children. A single child is joined by
                    ' the horizontal lines alone.
                    If antalBarn > 1 And j = antalBarn - 1 Then
                        Call VisalinjeLabel(x_PnLab + 3 * delta, y_PnLab, 0, yNytt)
                    End If
                    Call VisalinjeLabel(x_PnLab + 3 * delta, yNytt, 0, 0)
                    ' slut på ritande av Barnlinjer
                    y_lager(LagerNr + 1) = y_lager(LagerNr + 1) + h + delta
                    AttlingRekursiv(b, x_Barn, y_Barn, LagerNr + 1, cn)
                Next
                ' The next spouse of pn goes below all the rows used by this family's descendants.
                ' Without children, it goes one row below this spouse.
                y_lager(LagerNr) = y_lager(LagerNr + 1)
            Else
                y_lager(LagerNr) = y_lager(LagerNr + 1) + h + delta
            End If
        Next
    End Sub
    ''' <summary>
    ''' Appends one ancestor box to lblAnor. Its index equals the slot number because AnorAnor calls
    ''' this in slot order. färg2 chooses gFarg(1) over gFarg(2), and forts marks persons who have a
    ''' parental family with markeringsFarg.
    ''' </summary>
    Private Sub AnorLabel(pn As Long, xPos As Integer, yPos As Integer, cn As OleDbConnection, färg2 As Boolean, forts As Boolean)
        On Error Resume Next
        AnorLabelNr = AnorLabelNr + 1
        If AnorLabelNr = 0 Then
            lblAnor = New ClsLabelInmatning(CType(AnKarta, Form))
        Else
            lblAnor.AddNewLabel()
        End If
        AttlingPosition(lblAnor(AnorLabelNr), xPos, yPos, v, h)
        ' The box counts toward antalAnor when AttlingText reports text, which includes a box that
        ' was given "NN".
        If (AttlingText(lblAnor(AnorLabelNr), pn, cn, True)) Then antalAnor = antalAnor + 1
        lblAnor(AnorLabelNr).Tag = pn
        lblAnor(AnorLabelNr).Name = AnKartaNamn & AnorLabelNr
        If färg2 Then
            lblAnor(AnorLabelNr).BackColor = gFarg(1)
        Else
            lblAnor(AnorLabelNr).BackColor = gFarg(2)
        End If
        If forts Then
            If FamNrFöräldrar(pn, cn, 0) > 0 Then lblAnor(AnorLabelNr).ForeColor = markeringsFarg
        End If
    End Sub
    ''' <summary>
    ''' Adds one spouse or child box beside the ancestor chart. Child boxes are indented and
    ''' narrowed by 4 * delta, for example 20 pixels with a width of 180 when delta is 5. The
    ''' tooltip numbers from nr + 1, and persons with a family of their own get the marking colour.
    ''' </summary>
    Private Sub AnorMakeBarnLabel(pn As Long, xPos As Integer, yPos As Integer, cn As OleDbConnection, make As Boolean, nr As Integer)
        On Error Resume Next
        Dim v2 As Integer
        Dim vSum As Integer
        Dim h2 As Integer
        Dim hSum As Integer
        Dim text As String = ""
        v2 = v
        vSum = xPos
        h2 = h
        hSum = yPos
        AnorBarnLabelNr = AnorBarnLabelNr + 1
        If AnorBarnLabelNr = 0 Then
            lblAnorBarn = New ClsLabelInmatning(CType(AnKarta, Form))
        Else
            lblAnorBarn.AddNewLabel()
        End If
        ' färgerna bytas beror om Make eller Barn
        Dim labelFarg As Color
        If make Then
            text = "Make"
            labelFarg = gFarg(2)
        ElseIf Not make Then
            text = "Barn"
            vSum = vSum + 4 * delta
            v2 = v2 - 4 * delta
            labelFarg = gFarg(4)
        End If
        lblAnorBarn(AnorBarnLabelNr).Tag = pn
        lblAnorBarn(AnorBarnLabelNr).Name = AnKartaNamn & AnorBarnLabelNr
        lblAnorBarn(AnorBarnLabelNr).BackColor = labelFarg
        AnKarta.ToolTip1.SetToolTip(lblAnorBarn(AnorBarnLabelNr), text & " " & nr + 1)
        AttlingPosition(lblAnorBarn(AnorBarnLabelNr), vSum, hSum, v2, h2)
        Call AttlingText(lblAnorBarn(AnorBarnLabelNr), pn, cn, True)
        If FinnsFamilj(pn, cn) Then lblAnorBarn(AnorBarnLabelNr).ForeColor = markeringsFarg
    End Sub
    ''' <summary>
    ''' Adds one box to the descendant chart's left column. Parents are numbered 1 and 2. Children
    ''' are indented by 4 * delta and numbered from 1, because the first child is the third label
    ''' and is numbered AttlBarnLabelNr - 1.
    ''' </summary>
    Private Sub AttlingForalderBarnLabel(pn As Long, xPos As Integer, yPos As Integer, cn As OleDbConnection, foralder As Boolean)
        On Error Resume Next
        Dim v2 As Integer
        Dim vSum As Integer
        Dim h2 As Integer
        Dim hSum As Integer
        Dim antal As Integer = 0
        Dim text As String = ""
        v2 = v
        vSum = xPos
        h2 = h
        hSum = yPos
        AttlBarnLabelNr = AttlBarnLabelNr + 1
        If AttlBarnLabelNr = 0 Then
            lblAttlBarn = New ClsLabelInmatning(CType(AttlingKarta, Form))
        Else
            lblAttlBarn.AddNewLabel()
        End If
        ' färgerna bytas beror om Förälder eller Barn
        Dim labelFarg As Color
        If foralder Then
            text = "Förälder"
            labelFarg = gFarg(1)
            antal = AttlBarnLabelNr + 1
        ElseIf Not foralder Then
            text = "Barn"
            vSum = vSum + 4 * delta
            v2 = v2 - 4 * delta
            labelFarg = gFarg(4)
            antal = AttlBarnLabelNr - 1
        End If
        lblAttlBarn(AttlBarnLabelNr).Tag = pn
        lblAttlBarn(AttlBarnLabelNr).Name = AttlingKartaNamn & AttlBarnLabelNr
        lblAttlBarn(AttlBarnLabelNr).BackColor = labelFarg
        AttlingKarta.ToolTip1.SetToolTip(lblAttlBarn(AttlBarnLabelNr), text & " " & antal)
        AttlingPosition(lblAttlBarn(AttlBarnLabelNr), vSum, hSum, v2, h2)
        Call AttlingText(lblAttlBarn(AttlBarnLabelNr), pn, cn, False)
        If FinnsFamilj(pn, cn) Then lblAttlBarn(AttlBarnLabelNr).ForeColor = markeringsFarg
    End Sub
    ''' <summary>
    ''' Appends one tree box to lblAttling and counts it in antalAttlingar. With forts set, the box
    ''' is marked when the person has a family of their own.
    ''' </summary>
    Private Sub AttlingLabel(pn As Long, xPos As Integer, yPos As Integer, cn As OleDbConnection, forts As Boolean)
        On Error Resume Next
        AttlingLabelNr = AttlingLabelNr + 1
        antalAttlingar = antalAttlingar + 1
        If AttlingLabelNr = 0 Then
            lblAttling = New ClsLabelInmatning(CType(AttlingKarta, Form))
        ElseIf AttlingLabelNr > 0 Then
            lblAttling.AddNewLabel()
        End If
        lblAttling(AttlingLabelNr).Tag = pn
        lblAttling(AttlingLabelNr).Name = AttlingKartaNamn & AttlingLabelNr
        ' Every tree box starts as gFarg(1). AttlingRekursiv recolours spouses afterwards.
        lblAttling(AttlingLabelNr).BackColor = gFarg(1)
        AttlingPosition(lblAttling(AttlingLabelNr), xPos, yPos, v, h)
        AttlingText(lblAttling(AttlingLabelNr), pn, cn, False)
        If forts Then
            If FinnsFamilj(pn, cn) Then lblAttling(AttlingLabelNr).ForeColor = markeringsFarg
        End If
    End Sub
    ''' <summary>
    ''' Places and sizes a label in pixels and makes it visible.
    ''' </summary>
    Private Sub AttlingPosition(lbl As Label, x As Integer, y As Integer, v As Integer, h As Integer)
        ' sätter Visning av Label i AttlingKartan
        On Error Resume Next
        lbl.Left = x
        lbl.Top = y
        lbl.Width = v
        lbl.Height = h
        lbl.Visible = True
    End Sub

    ''' <summary>
    ''' Sets a label's font and name text and stores pn in its Tag. The chart's base font is scaled
    ''' by that chart's ratio, with a floor of 7 points. For example, a 10 pt font at ratio 0.5
    ''' gives 5 pt, which is raised to 7.
    ''' </summary>
    Private Function AttlingText(lbl As Label, pn As Long, cn As OleDbConnection, Anor As Boolean) As Boolean
        ' hantering av Namn i AttlingKartans labels 
        On Error Resume Next
        Dim r As Single
        Dim alfont As Font

        If Anor Then
            r = ratioAnor
            alfont = AnorFont
        Else
            r = ratioAttl
            alfont = AttlFont
        End If
        Dim fn, pt As String
        Dim ft As Single
        Dim fs As FontStyle
        fn = alfont.Name
        ft = alfont.Size
        fs = alfont.Style
        Dim ft2 = ft * r
        ' Every call creates a new Font. A_RensaForm disposes these fonts when it removes the
        ' labels.
        If ft2 < 7 Then ft2 = 7
        Dim alfont2 As New Font(fn, ft2, fs)
        pt = PersUppg_Inst(cn, pn, "")
        ' An empty name shows as a centred "NN" in every descendant box, and in ancestor-chart
        ' labels whose Name already starts with "Ankarta".
        If (pt = "" And Not Anor) Or (pt = "" And Left(lbl.Name, 7) = AnKartaNamn) Then
            pt = "NN"
            lbl.TextAlign = ContentAlignment.MiddleCenter
        End If
        lbl.Font = alfont2
        lbl.Text = pt
        lbl.Tag = pn
        ' Returns True whenever the label ends up with text, including "NN".
        Return (pt <> "")
    End Function
    ''' <summary>
    ''' Stores the ancestor chart's current generations, size, width and height under the keys Anor
    ''' reads, so the next window opens with them.
    ''' </summary>
    Public Sub AnKarta_Stang()
        ' Sparandet av värdena i Allmänna Kartor - rullgardinsmenyerna
        On Error Resume Next
        Spara_Inst(AnKartaNamn, GenText, antalGenAnor, "Install")
        Spara_Inst(AnKartaNamn, StorlText, ratioAnor, "Install")
        Spara_Inst(AnKartaNamn, RviddText, rutViddAnor, "Install")
        Spara_Inst(AnKartaNamn, RhojdText, rutHöjdAnor, "Install")
    End Sub
    ''' <summary>
    ''' Same as AnKarta_Stang for the descendant chart, including the maximum number of descendants.
    ''' </summary>
    Public Sub AttlingKarta_Stang()
        ' Sparandet av värdena i rullgardinsknapparna vid stängning av AttlingKartan.
        On Error Resume Next
        Spara_Inst(AttlingKartaNamn, GenText, antalGenAttl, "Install")
        Spara_Inst(AttlingKartaNamn, StorlText, ratioAttl, "Install")
        Spara_Inst(AttlingKartaNamn, RviddText, rutViddAttl, "Install")
        Spara_Inst(AttlingKartaNamn, RhojdText, rutHöjdAttl, "Install")
        Spara_Inst(AttlingKartaNamn, MaxGrans, antalAttlingarMax, "Install")
    End Sub
    ''' <summary>
    ''' Removes and disposes every Label on form f, line labels included. The toolbar is not a
    ''' Label, so it stays.
    ''' </summary>
    Public Sub A_RensaForm(f As Form)
        ' Målet är att ta bort alla labels som skapats i kartan
        ' Loopar kontrollerna flera gånger (10 iterationer)
        On Error Resume Next
        Dim a_ctrl As Control
        ' The sweep runs ten times over the control collection, which changes as labels are
        ' removed during it. Labels left by one pass are taken by a later pass.
        For i = 1 To 10 ' räknarens värde för hur många loopar som skall ske
            For Each a_ctrl In f.Controls      ' tar varje control i kontrollsamlingen
                If TypeOf a_ctrl Is Label Then
                    Dim lf As Font = a_ctrl.Font
                    f.Controls.Remove(a_ctrl)
                    a_ctrl.Dispose()
                    ' Fonts created per label by AttlingText are disposed. The form's font and the
                    ' two base chart fonts are kept, because later labels still scale from them.
                    If lf IsNot f.Font AndAlso lf IsNot AnorFont AndAlso lf IsNot AttlFont Then lf.Dispose()
                    a_ctrl = Nothing
                End If

            Next
        Next
    End Sub
    ''' <summary>
    ''' Creates one line label in the descendant chart. x2 = 0 with y2 = 0 makes a horizontal stub 3
    ''' * delta wide, while y2 &gt; 0 makes a vertical line from y1 down to y2. Any other x2 is
    ''' ignored.
    ''' </summary>
    Private Sub VisalinjeLabel(x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer)
        ' Visar Ättlingskartans linjer samma metod att rensa som i Ankartan
        On Error Resume Next
        ' A start at x 0 or less draws nothing and uses no label index.
        If x1 <= 0 Then
            Exit Sub
        End If
        LinjeLabelNr = LinjeLabelNr + 1
        If LinjeLabelNr = 0 Then
            lblLinje = New ClsLabelInmatning(CType(AttlingKarta, Form))
        Else
            lblLinje.AddNewLabel()
        End If

        If x2 = 0 And y2 = 0 Then
            lblLinje(LinjeLabelNr).Width = 3 * delta
            lblLinje(LinjeLabelNr).Height = 1
        ElseIf y2 > 0 Then
            lblLinje(LinjeLabelNr).Width = 1
            lblLinje(LinjeLabelNr).Height = (y2 - y1)
        End If
        lblLinje(LinjeLabelNr).Left = x1
        lblLinje(LinjeLabelNr).Top = y1
        ' Lines are brought to the front so boxes drawn later do not hide them.
        lblLinje(LinjeLabelNr).BringToFront()
    End Sub

End Module
