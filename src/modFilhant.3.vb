Partial Module modFilhant

    ''' <summary>
    ''' Always builds a fresh reference-text entry window and returns it: one label with a
    ''' single-line box on the same row and a multiline, scrolling box below. The multiline box is
    ''' published as RefTextText.
    ''' </summary>
    Public Function Ladda_RefTextText_Blank(ByVal MusKnapp As MouseButtons) As Form
        '
        'Laddar referenstext, textfönster med formuppgift
        '
        On Error Resume Next
        '
        If IsFormOpen(RefTextInmat) Then
            ' Closing the open copy first keeps a single window of this kind, so RefTextInmat can
            ' be reassigned to the new form.
            RefTextInmat.Close()
        End If
        '
        RefTextInmat = New frmAllman With {.MdiParent = MDIBranero}
        '
        '
        With RefTextInmat
            ' Name and Tag get tb(13) followed by "Inmat", while the caption is tb(13) alone.
            .Name = tb(13) & "Inmat"
            .Tag = tb(13) & "Inmat"
            .Text = tb(13)
            .Icon = My.Resources.ResourceAna.X
            Ladda_Referens_Knappar(RefTextInmat)
            '
            Dim x As Integer = 0
            Dim y As Integer = 0
            Dim w As Integer = 0
            Dim h = 0
            Dim r = 0
            '
            y = tStrip_Referens.Height
            '
            lblLedtext = New ClsLabelInmatning(RefTextInmat)
            ' lblLedtext is shared and overwritten by the next loader, so the label is also kept
            ' in Lab_Reftext(0) and all later positioning goes through that copy.
            Lab_Reftext(0) = lblLedtext(0)
            Lab_Reftext(0).BackColor = gFarg(0)
            Lab_Reftext(0).Left = 0
            Lab_Reftext(0).Top = y
            y = y + Lab_Reftext(0).Height + 1
            '
            For r = 0 To 1
                If r = 0 Then
                    txtInmatning = New ClsTextboxInmatning(RefTextInmat)
                Else
                    txtInmatning.AddNewTextbox()
                End If
                Text_Reftext(r) = txtInmatning(r)
            Next
            ' Box 0 sits on the label's row, 1 pixel right of it. Box 1 starts a new row 2 pixels
            ' under the label at the left edge and is the only multiline box.
            Text_Reftext(0).Left = Lab_Reftext(0).Width + 1
            Text_Reftext(0).Top = Lab_Reftext(0).Top
            Text_Reftext(1).Left = 0
            Text_Reftext(1).Top = Lab_Reftext(0).Top + Lab_Reftext(0).Height + 2
            Text_Reftext(1).Multiline = True
            Text_Reftext(1).ScrollBars = ScrollBars.Vertical
            ' RefTextText keeps a reference to the multiline box after txtInmatning is replaced by
            ' another loader.
            RefTextText = Text_Reftext(1)
            '
            Lab_Reftext(0).Text = "Referens"
            '
            .Show()
            '
            x = AktuellPerson.Left + AktuellPerson.Width
            y = 0
            Dim vb As Integer = FormDefaultVidd
            Dim vh As Integer = vb
            '
            Form_Oppna(RefTextInmat, x, y, vb, vh)
            '
            Resize_Referens(RefTextInmat)
            '
            Return RefTextInmat
        End With
    End Function

    ''' <summary>
    ''' When the reference window is open on the same heading, a right click closes it, a left click
    ''' focuses it and any other button does nothing. In every other case the window is rebuilt and,
    ''' for a non-empty heading, filled for that heading.
    ''' </summary>
    Public Sub Ladda_ReferensText(ByVal rubrikIn As String, ByVal musKnapp As MouseButtons) 'nf=ReferensText
        'Laddar referenstext, textfönster med formuppgift
        '
        On Error Resume Next
        '
        If IsFormOpen(ReferensInmat) AndAlso rubrikIn = Text_Referens(0).Text Then
            If musKnapp = MouseButtons.Right Then
                ReferensInmat.Close()
            ElseIf musKnapp = MouseButtons.Left Then
                ReferensInmat.Focus()
            End If
        Else
            ' Ladda_ReferensText_Blank closes any open copy, so a different heading replaces the
            ' old window instead of adding a second one.
            Dim frm As Form = Ladda_ReferensText_Blank()
            ' An empty heading leaves the new window blank for entry. Otherwise Referens_DataVisa
            ' fills it for the heading first, and Referens_Data is then called with tb(12) and
            ' cmbReferenser.
            If rubrikIn <> "" Then
                Referens_DataVisa(ReferensInmat, rubrikIn, "")
                Referens_Data(frm, tb(12), cmbReferenser, "") 'nf=ReferensText
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the built-in browser window, or toggles it when open: a right click closes it and a
    ''' left click focuses it. Unlike the other windows it gets no MDI parent, opens at x = 0 and is
    ''' given a height of 200.
    ''' </summary>
    Public Sub Ladda_WebFönster(ByVal rubrik As String, ByVal musKnapp As MouseButtons)
        '
        'Laddar WebFönster
        '
        On Error Resume Next
        '
        If IsFormOpen(WebFönster) Then
            If musKnapp = MouseButtons.Right Then
                WebFönster.Close()
            ElseIf musKnapp = MouseButtons.Left Then
                WebFönster.Focus()
            End If
        Else
            '
            'Formens info
            '
            WebFönster = New frmAllman With {.Name = "Webfönster",
                                           .Tag = "Webfönster",
                                           .Text = rubrik}
            WebFönster.Icon = My.Resources.ResourceAna.X
            '
            With WebFönster
                '
                Ladda_WebFönster_Knappar(WebFönster)
                '
                WebFönsterBrowser = New WebBrowser
                WebFönster.Controls.Add(WebFönsterBrowser)
                WebFönsterBrowser.Left = 0
                ' The browser is placed one pixel below the toolstrip that
                ' Ladda_WebFönster_Knappar stored in tStrip_WebFönster, so that call must come
                ' before this line.
                WebFönsterBrowser.Top = tStrip_WebFönster.Height + 1
                '
                antalwebvarv = 0
                '
                AddHandler WebFönsterBrowser.Navigating, AddressOf WebBrowser_Navigating
                '
                .Show()
                '
                Dim x As Integer = 0
                Dim y As Integer = 0
                ' The default width and a height of 200 go to Form_Oppna, and then the resize
                ' routine shared with the reference windows fits the browser.
                Dim vb As Integer = FormDefaultVidd
                Dim vh As Integer = 200
                '
                Form_Oppna(WebFönster, x, y, vb, vh)
                '
                Resize_Referens(WebFönster)
            End With
        End If
    End Sub

    ''' <summary>
    ''' Writes the navigation target into the address box, but only for the first navigation after
    ''' antalwebvarv was reset to 0. Later ones return at once until the window builder or a toolbar
    ''' routine resets the counter.
    ''' </summary>
    Private Sub WebBrowser_Navigating(sender As Object, e As System.Windows.Forms.WebBrowserNavigatingEventArgs)
        '
        On Error Resume Next
        '
        If antalwebvarv > 0 Then
            Return
        End If
        ' Matching is an exact string compare of e.Url.ToString against each list item.
        Dim u As String = e.Url.ToString
        Dim adressnr As Integer = 0
        Dim sparaAdress As Boolean = True
        '
        For adressnr = 0 To cmbWebFönster.Items.Count - 1
            If u = cmbWebFönster.Items(adressnr).ToString Then
                sparaAdress = False
                Exit For
            End If
        Next
        ' The box text is set even when the URL was already listed. The list only grows when no
        ' item matched.
        cmbWebFönster.Text = u
        '
        If sparaAdress = True Then
            cmbWebFönster.Items.Add(u)
        End If
        '
        antalwebvarv += 1
    End Sub

    ''' <summary>
    ''' Builds the browser toolbar: back, forward and reload buttons, then an address combo box
    ''' filled from up to 20 stored bookmark slots, then go, save-bookmark, remove-bookmark and
    ''' external-browser buttons. Each button's name is the form name plus a suffix.
    ''' </summary>
    Private Sub Ladda_WebFönster_Knappar(ByVal f As Form)
        '
        'Skapar knappar i toolstripen
        '
        On Error Resume Next
        '
        Dim i As Integer = 500
        Dim ais As Integer = 0
        Dim a As String = ""
        '
        tStrip = NewToolStrip(f, f.Name & "_ToolStrip")
        ' tStrip_WebFönster keeps this toolstrip after the shared tStrip variable is reused, and
        ' Ladda_WebFönster reads its height.
        tStrip_WebFönster = tStrip
        '
        tBtnBakåt = NewToolStripButton(tStrip, f.Name & "_Bakåt", My.Resources.ResourceAna.jpgBakåt, "Bakåt", False)
        tBtnFramåt = NewToolStripButton(tStrip, f.Name & "_Framåt", My.Resources.ResourceAna.jpgFramåt, "Framåt", False)
        tBtn = NewToolStripButton(tStrip, f.Name & "_Laddaom", My.Resources.ResourceAna.jpgLaddaom, "Ladda om", False)
        '
        cmbWebFönster = NewToolStripComboBox(tStrip, "ComboReferenser", i, True)
        '
        For ais = 0 To 19
            '
            a = Hamta_Inst("WebAdress", ais, "Install")
            '
            If a <> "" Then
                '
                If ais = 0 Then
                    ' The bookmark in slot 0 becomes the starting address. Empty slots are
                    ' skipped, so gaps among the 20 slots add no blank items.
                    cmbWebFönster.Text = a
                End If
                '
                cmbWebFönster.Items.Add(a)
            End If
        Next ' ais = 0 To 19
        '
        If cmbWebFönster.Text = "" Then
            ' Runs only when slot 0 is empty, because only slot 0 sets the text. Bookmarks from
            ' later slots then stay in the list, and five built-in entries are added after them,
            ' the first also becoming the box text.
            cmbWebFönster.Text = "www.bing.com"
            cmbWebFönster.Items.Add("www.bing.com")
            cmbWebFönster.Items.Add("www.google.com")
            cmbWebFönster.Items.Add("www.duckduckgo.com")
            cmbWebFönster.Items.Add("sv.wikipedia.org")
            cmbWebFönster.Items.Add("www.programhelp.example/help") 'nf=Webbadress
        End If
        '
        tBtn = NewToolStripButton(tStrip, f.Name & "_OK", My.Resources.ResourceAna.jpgGo, "Gå till adress", False)
        tBtn = NewToolStripButton(tStrip, f.Name & "_SparaBokmärke", My.Resources.ResourceAna.jpgSparaBokmärke, "Spara bokmärke", False)
        tBtn = NewToolStripButton(tStrip, f.Name & "_TaBortBokmärke", My.Resources.ResourceAna.jpgRensa, "Ta bort bokmärke", False)
        tBtn = NewToolStripButton(tStrip, f.Name & "_Webben", My.Resources.ResourceAna.jpgWWW, "Ordinarie webläsare", False)
    End Sub

    ''' <summary>
    ''' Adds an address to the list and navigates the browser to the current address-box text. At
    ''' exactly 20 items the first one is removed, so for example the list stays at 20 and the new
    ''' entry becomes item 19.
    ''' </summary>
    Private Sub WebAdressAddera(ByVal value As String)
        '
        On Error Resume Next
        '
        If cmbWebFönster.Items.Count = 20 Then
            cmbWebFönster.Items.RemoveAt(0)
        End If
        ' Resetting the counter lets WebBrowser_Navigating record the navigation started below.
        antalwebvarv = 0
        cmbWebFönster.Items.Add(value)
        '
        Navigare(WebFönsterBrowser, cmbWebFönster.Text, False)
    End Sub

    Private Sub WebadressBakåt(ByVal f As Form)
        On Error Resume Next
        ' The counter reset means the page reached by going back is written to the address box.
        ' When there is no history, nothing else happens.
        antalwebvarv = 0
        If WebFönsterBrowser.CanGoBack Then
            WebFönsterBrowser.GoBack()
        End If
    End Sub

    Private Sub WebadressFramåt(ByVal f As Form)
        On Error Resume Next
        ' As with going back, the reset lets the page reached by going forward update the address
        ' box, and without forward history the call does nothing more.
        antalwebvarv = 0
        If WebFönsterBrowser.CanGoForward Then
            WebFönsterBrowser.GoForward()
        End If
    End Sub

    ''' <summary>
    ''' Saves the current address as bookmark slot 0 and shifts the stored bookmarks down one slot.
    ''' With stored A, B, C the array becomes current, A, B, C. Only slots 0 to 19 are written, so
    ''' the old slot 19 drops off.
    ''' </summary>
    Private Sub WebadressSpara(ByVal f As Form)
        On Error Resume Next
        '
        Dim fmn As Integer
        ' adress has 21 elements, 0 to 20, so all 20 stored values fit behind the new one before
        ' the first 20 are written back.
        Dim adress(20) As String
        '
        adress(0) = cmbWebFönster.Text
        '
        For fmn = 0 To 19
            adress(fmn + 1) = Hamta_Inst("WebAdress", fmn, "Install")
        Next
        '
        For fmn = 0 To 19
            ' Empty entries are not written, so a slot whose shifted value is empty keeps whatever
            ' it held before.
            If adress(fmn) <> "" Then
                Spara_Inst("WebAdress", fmn, adress(fmn), "Install")
            End If
        Next
    End Sub

    ''' <summary>
    ''' Removes the address in the box from the combo list and from the 20 stored slots, then moves
    ''' the browser back, or forward when it cannot go back.
    ''' </summary>
    Private Sub WebadressTaBort(ByVal f As Form)
        On Error Resume Next
        Dim varv As Integer = 0
        Dim n As Integer = 0
        Dim ny As String = cmbWebFönster.Text
        Dim nyAdress As String = ""
        '
        For varv = cmbWebFönster.Items.Count - 1 To 0 Step -1
            '
            If ny = cmbWebFönster.Items(varv).ToString Then
                ' The loop walks downward so RemoveAt does not shift items still to be checked,
                ' and every matching item is removed.
                cmbWebFönster.Items.RemoveAt(varv)
            End If
        Next
        '
        If WebFönsterBrowser.CanGoBack Then
            WebFönsterBrowser.GoBack()
        ElseIf WebFönsterBrowser.CanGoForward Then
            WebFönsterBrowser.GoForward()
        End If
        '
        Dim adr(19) As String
        '
        For varv = 0 To 19
            ' Each stored slot that equals the removed address is blanked while the slots are
            ' read.
            adr(varv) = Hamta_Inst("WebAdress", varv, "Install")
            '
            If ny = adr(varv) Then
                adr(varv) = ""
            End If
        Next
        '
        For varv = 0 To 19
            ' All 20 slots are rewritten in place, with n tracking varv. A removed bookmark leaves
            ' an empty slot instead of moving later ones up, and the toolbar loader skips empty
            ' slots.
            nyAdress = ""
            If adr(varv) <> "" Then
                If adr(varv) <> ny Then
                    nyAdress = adr(varv)
                End If
            End If
            '
            Spara_Inst("WebAdress", n, nyAdress, "Install")
            n += +1
        Next
    End Sub

    ''' <summary>
    ''' Shows a reference web address in its own MDI window. When the window is open with another
    ''' address, it is retitled and navigated in place. With the same address, a right click closes
    ''' it, a left click focuses it, and any other button falls through to building a new window.
    ''' </summary>
    Public Sub Ladda_RefWebWindow(ByVal webadress As String, ByVal musKnapp As MouseButtons)
        '
        'Laddar referenswebb i webfönster
        '
        On Error Resume Next
        '
        If IsFormOpen(RefWebWindow) Then
            ' The window caption holds the address it was last given, so it serves as the current
            ' address for this comparison.
            If webadress <> RefWebWindow.Text Then
                RefWebWindow.Text = webadress
                Navigare(WebWindowBrowser, webadress, False)
                Exit Sub
            Else
                If musKnapp = MouseButtons.Right Then
                    RefWebWindow.Close()
                    Exit Sub
                Else
                    If musKnapp = MouseButtons.Left Then
                        RefWebWindow.Focus()
                        Exit Sub
                    End If
                End If
            End If
        End If
        '
        'Formens info
        '
        RefWebWindow = New frmAllman With {.MdiParent = MDIBranero}
        '
        With RefWebWindow
            '
            .Name = "Webfönster"
            .Tag = "Webfönster"
            .Text = webadress
            .Icon = My.Resources.ResourceAna.www
            modBilder.Ladda_WebWindow_Knappar(RefWebWindow)
            ' The address goes into cmbRefWeb and, through Text above, into the caption that the
            ' open-window check compares.
            cmbRefWeb.Text = webadress
            WebWindowBrowser = New WebBrowser
            RefWebWindow.Controls.Add(WebWindowBrowser)
            WebWindowBrowser.Left = 0
            WebWindowBrowser.Top = tStrip_Referens.Height + 1
            '
            .Show()
            '
            Dim x As Integer = AktuellPerson.Left + AktuellPerson.Width
            Dim y As Integer = 0
            Dim vb As Integer = FormDefaultVidd
            Dim vh As Integer = 200
            '
            Form_Oppna(RefWebWindow, x, y, vb, vh)
            Resize_Referens(RefWebWindow)
            ' Referens_Data runs after the window is placed and sized, with tb(15) and cmbRefWeb.
            Referens_Data(RefWebWindow, tb(15), cmbRefWeb, "") 'nf=RefWebb
        End With
    End Sub

    ''' <summary>
    ''' Always rebuilds the web-reference entry window and returns it. The window has a heading row
    ''' and a web-address row, each a label with a single-line box, and Referens_Data is called with
    ''' tb(15) and cmbRefWeb once it is sized.
    ''' </summary>
    Public Function Ladda_RefWebText_Blank() As Form
        '
        'Laddar referenswebb till formulär
        '
        On Error Resume Next
        '
        If IsFormOpen(RefWebInmat) Then
            RefWebInmat.Close()
        End If
        '
        RefWebInmat = New frmAllman With {.MdiParent = MDIBranero}
        '
        '
        With RefWebInmat
            .Name = "RefWebInmat"
            .Tag = "RefWebInmat"
            .Text = "RefWeb"
            Ladda_Referens_Knappar(RefWebInmat)
            '
            Dim r As Integer = 0
            Dim x As Integer = 0
            Dim y As Integer = 0
            Dim w As Integer = 0
            Dim h = 0
            '
            y = tStrip_Referens.Height
            '
            For r = 0 To 1
                '
                If r = 0 Then
                    lblLedtext = New ClsLabelInmatning(RefWebInmat)
                Else
                    lblLedtext.AddNewLabel()
                End If
                lblLedtext(r).BackColor = gFarg(0)
                Lab_Refweb(r) = lblLedtext(r)
                Lab_Refweb(r).Left = 0
                Lab_Refweb(r).Top = y
                ' Each row steps down by the first label's height plus 1. For example, a 25-pixel
                ' toolstrip and 23-pixel labels give rows at 25 and 49.
                y = y + Lab_Refweb(0).Height + 1
            Next
            '
            For r = 0 To 1
                If r = 0 Then
                    txtInmatning = New ClsTextboxInmatning(RefWebInmat)
                Else
                    txtInmatning.AddNewTextbox()
                End If
                Text_Refweb(r) = txtInmatning(r)
                ' Both boxes are single-line, placed right of their own label on the same row, and
                ' given the same control name.
                Text_Refweb(r).Multiline = False
                Text_Refweb(r).Left = Lab_Refweb(r).Width + 1
                Text_Refweb(r).Top = Lab_Refweb(r).Top
                Text_Refweb(r).Name = "txtInmatning RefWeb" 'nf=RefWeb
            Next
            '
            Lab_Refweb(0).Text = "Rubrik"
            Lab_Refweb(1).Text = "Webbadress"
            '
            .Show()
            '
            x = AktuellPerson.Left + AktuellPerson.Width
            y = 0
            Dim vb As Integer = FormDefaultVidd
            Dim vh As Integer = 0
            '
            Form_Oppna(RefWebInmat, x, y, vb, vh)
            '
            Resize_Referens(RefWebInmat)
            Referens_Data(RefWebInmat, tb(15), cmbRefWeb, "") 'nf=RefWeb
            '
            Return RefWebInmat
        End With
    End Function

    ''' <summary>
    ''' Closes any open reference entry window and builds a new one with a "Referens" row and a
    ''' "Text" row, returning the form. The second box is kept as ReferensText, and the first stays
    ''' reachable as Text_Referens(0), which Ladda_ReferensText compares with the requested heading.
    ''' </summary>
    Public Function Ladda_ReferensText_Blank() As Form
        '
        'Laddar referens till formulär
        '
        On Error Resume Next
        '
        If IsFormOpen(ReferensInmat) Then
            ReferensInmat.Close()
        End If
        '
        ReferensInmat = New frmAllman With {.MdiParent = MDIBranero}
        '
        '
        With ReferensInmat
            .Name = tb(12) & "Inmat"
            .Tag = tb(12) & "Inmat"
            .Text = tb(12) 'tabellrubriken därför inte sparaRubrik
            .Icon = My.Resources.ResourceAna.X
            Ladda_Referens_Knappar(ReferensInmat)
            '
            Dim r As Integer = 0
            Dim x As Integer = 0
            Dim y As Integer = 0
            Dim w As Integer = 0
            Dim h = 0
            '
            y = tStrip_Referens.Height
            '
            For r = 0 To 1
                '
                If r = 0 Then
                    lblLedtext = New ClsLabelInmatning(ReferensInmat)
                Else
                    lblLedtext.AddNewLabel()
                End If
                lblLedtext(r).BackColor = gFarg(0)
                Lab_Referens(r) = lblLedtext(r)
                Lab_Referens(r).Left = 0
                Lab_Referens(r).Top = y
                ' Both row steps use the first label's height, so the rows are evenly spaced
                ' whatever the second label's height.
                y = y + Lab_Referens(0).Height + 1
            Next
            '
            For r = 0 To 1
                If r = 0 Then
                    txtInmatning = New ClsTextboxInmatning(ReferensInmat)
                Else
                    txtInmatning.AddNewTextbox()
                End If
                Text_Referens(r) = txtInmatning(r)
                Text_Referens(r).Multiline = False
                Text_Referens(r).Left = Lab_Referens(r).Width + 1
                Text_Referens(r).Top = Lab_Referens(r).Top
                Text_Referens(r).Name = "txtInmatning Referens" 'nf=Referens
            Next
            '
            ReferensText = Text_Referens(1)
            '
            Lab_Referens(0).Text = "Referens"
            Lab_Referens(1).Text = "Text"
            '
            .Show()
            '
            x = AktuellPerson.Left + AktuellPerson.Width
            y = 0
            Dim vb As Integer = FormDefaultVidd
            Dim vh As Integer = 0
            '
            Form_Oppna(ReferensInmat, x, y, vb, vh)
            '
            Resize_Referens(ReferensInmat)
            '
            Return ReferensInmat
        End With
    End Function

    ''' <summary>
    ''' Opens a free-text window with one multiline, scrolling box under the input toolstrip, or
    ''' toggles it when open. The box is kept as FriTextText, the same value is passed for width and
    ''' height, and Resize_frmInmatning lays it out.
    ''' </summary>
    Public Sub Ladda_Fritext(ByVal musKnapp As MouseButtons)
        '
        'Laddar fritext till formulär
        '
        On Error Resume Next
        '
        If IsFormOpen(FriText) Then
            If musKnapp = MouseButtons.Right Then
                FriText.Close()
            ElseIf musKnapp = MouseButtons.Left Then
                FriText.Focus()
            End If
        Else
            Dim frm As Form
            '
            'Presentation av uppgifterna
            '
            'Formens info
            '
            FriText = New frmAllman With {.MdiParent = MDIBranero}
            frm = FriText
            frm.Icon = My.Resources.ResourceAna.table
            frm.Text = "Text"
            frm.Name = "InmFritext" 'nf=InmFriText
            frm.Tag = "Fritext" 'nf=Fritext
            Ladda_Inmatning_Knappar(frm)
            '
            txtInmatning = New ClsTextboxInmatning(frm)
            txtInmatning(0).Name = "Fritext" 'nf=Fritext
            txtInmatning(0).ScrollBars = ScrollBars.Vertical
            txtInmatning(0).Top = tStrip_Inmatning.Height + 1
            txtInmatning(0).Left = 0
            txtInmatning(0).Multiline = True
            '
            FriTextText = txtInmatning(0)
            '
            frm.Show()
            '
            Dim x As Integer = AktuellPerson.Left + AktuellPerson.Width
            Dim y As Integer = 0
            Dim vb As Integer = FormDefaultVidd
            Dim vh As Integer = vb
            '
            Form_Oppna(frm, x, y, vb, vh)
            '
            Resize_frmInmatning(frm)
        End If
    End Sub

    ''' <summary>
    ''' Opens the running text for person number pn from table tb(4), or toggles the window when
    ''' open. A pn of 0 returns before anything else, and the caption becomes the table name, a
    ''' colon and the value returned by PersUppg_Inst.
    ''' </summary>
    Public Sub Ladda_LopText(ByVal pn As Long, ByVal musKnapp As MouseButtons) 'nf=LöpText
        'Laddar levnadsteckning till formulär
        '
        On Error Resume Next
        '
        If pn = 0 Then Exit Sub
        '
        If IsFormOpen(LopText) Then
            If musKnapp = MouseButtons.Right Then
                LopText.Close()
            ElseIf musKnapp = MouseButtons.Left Then
                LopText.Focus()
            End If
        Else
            Dim frm As Form
            Dim y As Integer = 0
            Dim vb As Integer = 0
            Dim vh As Integer = 0
            Dim LöpTextTabell As String = ""
            Dim textuppgift As String = ""
            Dim egenskap As String = ""
            '
            LöpTextTabell = tb(4)
            '
            'Formens info
            '
            LopText = New frmAllman With {.MdiParent = MDIBranero}
            frm = LopText
            frm.Icon = My.Resources.ResourceAna.table
            frm.Name = "Inm_" & LöpTextTabell 'nf=Inm
            frm.Tag = LöpTextTabell
            Ladda_Inmatning_Knappar(frm)
            '
            txtInmatning = New ClsTextboxInmatning(frm)
            ' The box stays hidden while it is filled and the form is sized, and is shown at the
            ' end with nothing selected.
            txtInmatning(0).Visible = False
            txtInmatning(0).Name = "LoptextText" 'nf=LoptextText
            txtInmatning(0).ScrollBars = ScrollBars.Vertical
            txtInmatning(0).Top = tStrip_Inmatning.Height + 1
            txtInmatning(0).Left = 0
            txtInmatning(0).Multiline = True
            '
            Dim LöpTextText_Conn As OleDb.OleDbConnection = New OleDb.OleDbConnection(ConnString(""))
            '
            LöpTextText_Conn.Open()
            '
            'Hämtar personnamn
            '
            egenskap = modDatahant.PersUppg_Inst(LöpTextText_Conn, pn, "")
            '
            'Hämtar text
            '
            textuppgift = modDatahant.LopText_Data(pn, LöpTextTabell, LöpTextText_Conn, 0)
            '
            LöpTextText_Conn.Close()
            '
            sparaLopText = True
            '
            txtInmatning(0).Text = textuppgift
            ' Both lookups above share one connection that is opened and closed here. If opening
            ' fails, the strings stay empty and the window still opens. Tag keeps pn alongside the
            ' loaded text.
            txtInmatning(0).Tag = pn
            '
            LopTextText = txtInmatning(0)
            '
            frm.Text = LöpTextTabell & ": " & egenskap
            '
            frm.Show()
            '
            Dim x As Integer = AktuellPerson.Left + AktuellPerson.Width
            y = 0
            vb = FormDefaultVidd
            vh = vb
            '
            Form_Oppna(frm, x, y, vb, vh)
            '
            Resize_frmInmatning(frm)
            ' The box becomes visible only after Resize_frmInmatning has sized it, and DeselectAll
            ' clears any selection left by setting the text.
            LopTextText.Visible = True
            LopTextText.DeselectAll()
        End If
        ' Reached on every path except pn = 0, so sparaLopText ends False whether the window was
        ' built, closed or focused. It is True only while the loaded text is placed in the box.
        sparaLopText = False
    End Sub

    ''' <summary>
    ''' Lists farm and place references for table tabell under a header picture, or toggles the
    ''' window when open. An empty table name does nothing. Referens_Data fills the list view and is
    ''' then called again for cmbRefGardLista with the same filter.
    ''' </summary>
    Public Sub Ladda_RefGardLista(ByVal tabell As String, ByVal musKnapp As MouseButtons, Optional ByVal filter As String = "")
        'Visar händelser, referenser och bilder
        '
        On Error Resume Next
        If tabell = "" Then
            Exit Sub
        End If
        If IsFormOpen(RefGard) Then
            If musKnapp = MouseButtons.Right Then
                RefGard.Close()
            ElseIf musKnapp = MouseButtons.Left Then
                RefGard.Focus()
            End If
        Else
            '
            RefGard = New frmAllman With {.MdiParent = MDIBranero}
            Dim frm As Form = RefGard
            '
            'Formens info
            '
            With frm
                .Text = "Hembygdsforskning, torp, gods och gårdar"
                .Name = tabell
                .Tag = tabell
                .Icon = My.Resources.ResourceAna.Gard
                Ladda_Referens_Knappar(RefGard)
                '
                Dim picref As PictureBox = New PictureBox
                frm.Controls.Add(picref)
                picref.Left = 0
                ' The picture sits under tStrip and takes the image's own size, and the list is
                ' positioned from its bottom edge.
                picref.Top = tStrip.Height + 1
                picref.Image = My.Resources.ResourceAna.hembygd
                picref.Width = picref.Image.Width
                picref.Height = picref.Image.Height
                '
                RefListView = New ClsListView(frm)
                RefListView(0).Name = tabell
                '
                .Show()
                '
                Dim x As Integer = 0
                Dim y As Integer = 0
                Dim vb As Integer = 500
                Dim vh As Integer = 200
                '
                x = AktuellPerson.Left + AktuellPerson.Width
                y = 0
                '
                Form_Oppna(RefGard, x, y, vb, vh)
                RefListView(0).Left = 0
                ' The list fills the client area below the picture. For example, a picture at top
                ' 26 that is 80 high puts the list at 107, and a client height of 300 leaves it
                ' 193 high.
                RefListView(0).Top = picref.Top + picref.Height + 1
                RefListView(0).Width = RefGard.ClientRectangle.Width
                RefListView(0).Height = RefGard.ClientRectangle.Height - RefListView(0).Top

                RefListView(0).Columns.Add("Gård", 150, HorizontalAlignment.Left)
                RefListView(0).Columns.Add("Ort", 150, HorizontalAlignment.Left)
                ' The third column takes the client width minus FormDefaultVidd minus 3. For
                ' example, a client 800 wide with FormDefaultVidd 400 gives 397, beside two
                ' 150-pixel columns.
                RefListView(0).Columns.Add("Text", RefGard.ClientRectangle.Width - FormDefaultVidd - 3, HorizontalAlignment.Left)
                '
                RefListView(0).View = View.Details
                ' Details view with ascending sort orders rows by item text, the "Gård" column.
                RefListView(0).Sorting = SortOrder.Ascending
                '
                RefGardListView = RefListView(0)
                Referens_Data(frm, tabell, RefGardListView, filter)
                Referens_Data(RefGard, tabell, cmbRefGardLista, filter)
                '
                Resize_Referens(RefGard)
            End With
        End If
    End Sub

    ''' <summary>
    ''' Shows the reference list for table tabell with "Referens" and "Text" columns, or toggles it
    ''' when open. An empty table name does nothing. Referens_Data fills the list, which is then
    ''' kept as ReferensListView.
    ''' </summary>
    Public Sub Ladda_ReferensLista(ByVal tabell As String, ByVal musKnapp As MouseButtons)
        'Visar Referenser
        '
        On Error Resume Next
        '
        If tabell = "" Then
            Exit Sub
        End If
        '
        If IsFormOpen(Referens) Then
            If musKnapp = MouseButtons.Right Then
                Referens.Close()
            ElseIf musKnapp = MouseButtons.Left Then
                Referens.Focus()
            End If
        Else
            '
            Referens = New frmAllman With {.MdiParent = MDIBranero}
            Dim frm As Form = Referens
            '
            'Formens info
            '
            With frm
                .Text = tabell
                .Name = tabell
                .Tag = tabell
                .Icon = My.Resources.ResourceAna.X
                Ladda_Referens_Knappar(Referens)
                '
                RefListView = New ClsListView(frm)
                RefListView(0).Name = "ReferensLista" 'nf=ReferensLista
                '
                .Show()
                '
                Dim x As Integer = AktuellPerson.Left + AktuellPerson.Width
                Dim y As Integer = 0
                Dim vb As Integer = 500
                Dim vh As Integer = 200
                Form_Oppna(Referens, x, y, vb, vh)
                RefListView(0).Left = 0
                RefListView(0).Top = tStrip_Referens.Height + 1
                RefListView(0).Width = frm.ClientRectangle.Width
                RefListView(0).Height = frm.ClientRectangle.Height - RefListView(0).Top
                '
                RefListView(0).Columns.Add("Referens", 150, HorizontalAlignment.Left)
                ' The Text column takes what is left after the 150-pixel first column and 3 more
                ' pixels. A client 484 wide gives 331.
                RefListView(0).Columns.Add("Text", frm.ClientRectangle.Width - 150 - 3, HorizontalAlignment.Left)
                '
                RefListView(0).View = View.Details
                '
                Referens_Data(frm, tabell, RefListView(0), "")
                ' RefListView will be replaced by the next list window, so this list is kept in
                ' ReferensListView.
                ReferensListView = RefListView(0)
                '
                Resize_Referens(Referens)
            End With
        End If
    End Sub

    ''' <summary>
    ''' Shows web links for table tabell with "Referens" and "Webadress" columns, or toggles the
    ''' window when open. It uses the same layout as the reference list, and the filled list is kept
    ''' as RefWebListView.
    ''' </summary>
    Public Sub Ladda_RefWebLista(ByVal tabell As String, ByVal musKnapp As MouseButtons) 'nf=Referenswebb
        'Visar webblänkar
        '
        On Error Resume Next
        '
        If tabell = "" Then
            Exit Sub
        End If
        '
        If IsFormOpen(RefWeb) Then
            If musKnapp = MouseButtons.Right Then
                RefWeb.Close()
            ElseIf musKnapp = MouseButtons.Left Then
                RefWeb.Focus()

            End If
        Else
            '
            RefWeb = New frmAllman With {.MdiParent = MDIBranero}
            Dim frm As Form = RefWeb
            '
            'Formens info
            '
            With frm
                .Text = tabell
                .Name = tabell
                .Tag = tabell
                .Icon = My.Resources.ResourceAna.www
                Ladda_Referens_Knappar(RefWeb)
                '
                RefListView = New ClsListView(frm)
                RefListView(0).Name = "RefWebLista" 'nf=RefWebLista
                '
                .Show()
                '
                Dim x As Integer = AktuellPerson.Left + AktuellPerson.Width
                Dim y As Integer = 0
                Dim vb As Integer = 500
                Dim vh As Integer = 200
                Form_Oppna(RefWeb, x, y, vb, vh)
                '
                RefListView(0).Left = 0
                RefListView(0).Top = tStrip_Referens.Height + 1
                RefListView(0).Width = frm.ClientRectangle.Width
                RefListView(0).Height = frm.ClientRectangle.Height - RefListView(0).Top
                '
                RefListView(0).Columns.Add("Referens", 150, HorizontalAlignment.Left)
                ' Like the reference list, the address column gets the client width minus 153, so
                ' both columns together fill the client area less 3 pixels.
                RefListView(0).Columns.Add("Webadress", frm.ClientRectangle.Width - 150 - 3, HorizontalAlignment.Left)
                '
                RefListView(0).View = View.Details
                '
                Referens_Data(frm, tabell, RefListView(0), "")
                RefWebListView = RefListView(0)
                '
                Resize_Referens(RefWeb)
            End With
        End If
    End Sub

    ''' <summary>
    ''' Shows text references for table tabell with "Referens" and "Text" columns, or toggles the
    ''' window when open. An empty table name does nothing, and the filled list is kept as
    ''' RefTextListView.
    ''' </summary>
    Public Sub Ladda_RefTextLista(ByVal tabell As String, ByVal musKnapp As MouseButtons) 'nf=RefText
        'Visar referenstexter
        '
        On Error Resume Next
        '
        If tabell = "" Then
            Exit Sub
        End If
        '
        If IsFormOpen(RefText) Then
            If musKnapp = MouseButtons.Right Then
                RefText.Close()
            ElseIf musKnapp = MouseButtons.Left Then
                RefText.Focus()
            End If
        Else
            '
            RefText = New frmAllman With {.MdiParent = MDIBranero}
            Dim frm As Form = RefText
            '
            'Formens info
            '
            With frm
                .Text = tabell
                .Name = tabell
                .Tag = tabell
                .Icon = My.Resources.ResourceAna.X
                Ladda_Referens_Knappar(RefText)
                '
                RefListView = New ClsListView(frm)
                RefListView(0).Name = "RefTextLista" 'nf=RefTextLista
                '
                .Show()
                '
                Dim x As Integer = AktuellPerson.Left + AktuellPerson.Width
                Dim y As Integer = 0
                Dim vb As Integer = 500
                Dim vh As Integer = 200
                Form_Oppna(RefText, x, y, vb, vh)
                '
                RefListView(0).Left = 0
                RefListView(0).Top = tStrip_Referens.Height + 1
                RefListView(0).Width = frm.ClientRectangle.Width
                ' The list spans the client width and runs from one pixel below the reference
                ' toolstrip to the bottom of the client area.
                RefListView(0).Height = frm.ClientRectangle.Height - RefListView(0).Top
                '
                RefListView(0).Columns.Add("Referens", 150, HorizontalAlignment.Left)
                RefListView(0).Columns.Add("Text", frm.ClientRectangle.Width - 150 - 3, HorizontalAlignment.Left)
                '
                RefListView(0).View = View.Details
                '
                Referens_Data(frm, tabell, RefListView(0), "")
                ' RefTextListView keeps this list once RefListView is reused by another list
                ' window.
                RefTextListView = RefListView(0)
                '
                Resize_Referens(RefText)
            End With
        End If
    End Sub

End Module
