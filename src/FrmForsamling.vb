' Handles a search form whose text boxes Text_Lan, Text_Kommun, Text_Forsamling and Text_Ort feed
' a result list, SortLista, and pass the work to shared procedures such as ForsLan, ForsLista and
' ForsWebbAdress. Typing or dropping text into a box first checks its matching option button. Each
' option's CheckedChanged handler clears the boxes after its own and the result labels. Clearing a
' box raises that box's TextChanged handler, so one change can cascade through the form. List
' items can be opened, inspected on click or dragged out with Ctrl held.
Option Strict Off
Option Explicit On
Friend Class FrmForsamling
	Inherits System.Windows.Forms.Form
	
	Private Sub FrmForsamling_KeyDown(ByVal Sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
		' Any error in the called procedures is ignored, so a failing key action never reaches the
		' user.
		On Error Resume Next
		With e
			If .KeyCode = System.Windows.Forms.Keys.F1 Then
				VisaHjalp(Me, System.Windows.Forms.MouseButtons.None, "")
			ElseIf .KeyCode = System.Windows.Forms.Keys.Enter Then 
				' Enter runs the list procedure with the whole form, so it can read every search
				' box itself.
				ForsLista(Me)
			ElseIf .KeyCode = System.Windows.Forms.Keys.Escape Then 
				Me.Close()
			End If
		End With
	End Sub

    Private Sub FrmForsamling_HelpButtonClicked(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles MyBase.HelpButtonClicked
        VisaHjalp(Me, System.Windows.Forms.MouseButtons.None, "")
    End Sub

    Private Sub FrmForsamling_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        VisaHjalp(Me, e.Button, "")
    End Sub

    Public Sub FrmForsamling_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
        ' Errors from extreme sizes are ignored rather than raised during a resize.
        On Error Resume Next
        Me.SortLista.Width = Me.ClientRectangle.Width
        ' The list fills the space below its own top edge: a client area 400 high with
        ' SortLista.Top at 120 gives a height of 280.
        Me.SortLista.Height = Me.ClientRectangle.Height - Me.SortLista.Top
        Me.FrameForsamling.Width = Me.ClientRectangle.Width

    End Sub

    Private Sub FrmForsamling_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        On Error Resume Next
        Form_Stang(Me)
    End Sub

    Private Sub SortLista_OLEStartDrag(ByRef Data As Object, ByRef AllowedEffects As Integer)
        On Error Resume Next
        ' Only copying is offered when a drag starts from the list.
        AllowedEffects = DragDropEffects.Copy
    End Sub

    Private Sub Text_Lan_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Text_Lan.TextChanged
        ForsLan(Text_Lan.Text)
    End Sub

    Private Sub Text_Kommun_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text_Kommun.KeyDown
        ' CheckedChanged fires only when the state flips, so typing into a box whose option is
        ' already checked clears nothing.
        Forsamling.Option_Kommun.Checked = True
    End Sub

    Private Sub Text_Forsamling_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text_Forsamling.KeyDown
        Forsamling.Option_Forsamling.Checked = True
    End Sub

    Private Sub Text_Ort_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text_Ort.KeyDown
        Forsamling.Option_Ort.Checked = True
    End Sub

    Private Sub Option_Lan_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Option_Lan.CheckedChanged
        ' Clearing these boxes raises their TextChanged handlers, so dependent state is refreshed
        ' as well as emptied.
        Text_Kommun.Text = ""
        Text_Forsamling.Text = ""
        Text_Ort.Text = ""
        Label_Antal.Text = ""
        Label_Fnr.Text = ""
    End Sub

    Private Sub Option_Kommun_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Option_Kommun.CheckedChanged
        Text_Forsamling.Text = ""
        Text_Ort.Text = ""
        Label_Antal.Text = ""
        Label_Fnr.Text = ""
    End Sub

    Private Sub Option_Forsamling_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Option_Forsamling.CheckedChanged
        Text_Ort.Text = ""
        Label_Antal.Text = ""
        Label_Fnr.Text = ""
    End Sub

    Private Sub SortLista_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles SortLista.DoubleClick
        Dim LongUrl As String
        Dim UTF As Boolean
        If CType(sender, System.Windows.Forms.ListBox).SelectedItem Is Nothing Then Exit Sub
        LongUrl = CType(sender, System.Windows.Forms.ListBox).SelectedItem.ToString
        ' UTF is never assigned, so it is always passed as False here.
        WebbAdress(LongUrl, UTF)

    End Sub

    Private Sub SortLista_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SortLista.MouseDown
        ' With Ctrl held a press starts a copy drag of the selected item's text; DoDragDrop
        ' returns only when the drag ends. Without Ctrl the press shows details for the item.
        If My.Computer.Keyboard.CtrlKeyDown Then
            SortLista.DoDragDrop(SortLista.Text, DragDropEffects.Copy)
        Else
            ForsVisa_Uppgift(SortLista)
        End If

    End Sub
    Private Sub SortLista_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles SortLista.DragEnter
        If e.Data.GetDataPresent(DataFormats.Text) Then
            ' Only text data is accepted; all other formats are refused.
            e.Effect = DragDropEffects.Copy Or DragDropEffects.Move
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    Private Sub Text_Forsamling_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Text_Forsamling.TextChanged
        ' This local variable hides the WebbAdress procedure within this method and receives
        ' output from ForsWebbAdress.
        Dim WebbAdress As String
        Dim Txt As String
        Dim FNr As String

        On Error Resume Next

        ' Button 4 switches between two colours. It stays at gFarg(3) until both Kommun and
        ' Forsamling hold text, then turns gFarg(2). It goes back to gFarg(3) only when Kommun has
        ' text and Forsamling is empty. With Kommun "A" and Forsamling cleared, a gFarg(2) button
        ' becomes gFarg(3).
        If Sokning_Knapp(4).BackColor = gFarg(3) Then
            If Text_Kommun.Text <> "" And Text_Forsamling.Text <> "" Then
                Sokning_Knapp(4).BackColor = gFarg(2)
            End If
        Else
            If Text_Kommun.Text <> "" And Text_Forsamling.Text = "" Then
                Sokning_Knapp(4).BackColor = gFarg(3)
            End If
        End If

        ' Button 3 is touched only when this table check succeeds. Otherwise it keeps its earlier
        ' visibility and colour.
        If Ladda_Fors_KollaTabell("Församling", "Webadress") Then
            Sokning_Knapp(3).Visible = True

            WebbAdress = ""
            Txt = Text_Forsamling.Text
            If Txt <> "" Then
                ' A non-empty result marks both the button and the box with gFarg(2). An empty
                ' result restores the default colours taken from tBtnAP(0) and Text_Lan.
                FNr = ForsWebbAdress(Txt, WebbAdress)
                If FNr <> "" Then
                    Sokning_Knapp(3).BackColor = gFarg(2)
                    Text_Forsamling.BackColor = gFarg(2)
                Else
                    Sokning_Knapp(3).BackColor = tBtnAP(0).BackColor
                    Text_Forsamling.BackColor = Text_Lan.BackColor
                End If
            Else
                ' An empty box hides the button instead of recolouring it.
                Sokning_Knapp(3).Visible = False
            End If
        End If
    End Sub

    Private Sub Text_Kommun_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Text_Kommun.TextChanged
        ForsText_Kommun_TextChanged()
    End Sub

    Private Sub BtnWebAdress_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim Url As String
        Url = Forsamling.Text_Forsamling.Text
        ' The right button passes True as the second argument. The left button loads via
        ' Ladda_WebAdress with the button value. Other buttons do nothing.
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            WebbAdress(Url, True)
        ElseIf e.Button = System.Windows.Forms.MouseButtons.Left Then
            Ladda_WebAdress(Url, e.Button)
        End If
    End Sub

    Private Sub BtnKarta_CursorChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub BtnKarta_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        HyperJumpKarta(Me, "")
    End Sub

    Private Sub Label_Lan_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label_Lan.Click

    End Sub

    Private Sub FrmForsamling_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources.ResourceAna.forsam
    End Sub

    Private Sub Text_Forsamling_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Text_Forsamling.DragEnter
        TextDragEnter(e)
    End Sub

    Private Sub Text_Ort_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Text_Ort.DragEnter
        TextDragEnter(e)
    End Sub

    Private Sub Text_Kommun_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Text_Kommun.DragEnter
        TextDragEnter(e)
    End Sub

    Private Sub Text_Forsamling_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Text_Forsamling.DragDrop
        ' The option is set before the text is dropped. Option handlers that fire on this change,
        ' including that of any option it unchecks in the same group, clear boxes first, so they
        ' cannot wipe the dropped text afterwards.
        Me.Option_Forsamling.Checked = True
        TextDragDrop(e, Text_Forsamling)
    End Sub

    Private Sub Text_Ort_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Text_Ort.DragDrop
        Me.Option_Ort.Checked = True
        TextDragDrop(e, Text_Ort)
    End Sub

    Private Sub Text_Kommun_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Text_Kommun.DragDrop
        Me.Option_Kommun.Checked = True
        TextDragDrop(e, Text_Kommun)
    End Sub
End Class
