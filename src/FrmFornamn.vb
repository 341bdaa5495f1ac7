' A form with a list view, a frame and a text box. Its events are passed on to routines called
' with this form or control: keys, help, closing, double-clicks on a list row, and drag-and-drop
' onto the text box. Resizing stretches the list and frame to fill the form's client area.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Friend Class FrmFornamn
	Inherits System.Windows.Forms.Form
	
	
	Private Sub FrmFornamn_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
		' The key code is kept in a Short and compared with Keys values, so F1, Escape and Enter
		' each start their own action.
		Dim KeyAscii As Short = e.KeyCode

        If KeyAscii = System.Windows.Forms.Keys.F1 Then
            'Anrop till hjälpruti
            VisaHjalp(Me, MouseButtons.None, "")
        ElseIf KeyAscii = System.Windows.Forms.Keys.Escape Then
            Me.Close()
        ElseIf KeyAscii = System.Windows.Forms.Keys.Enter Then 'RETURN
            NmnOKFornamn(Me)
        End If

    End Sub
	
	Private Sub FrmFornamn_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		Me.Icon = My.Resources.ResourceAna.namn
		
	End Sub
	
	
	Private Sub FrmFornamn_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
		' Resizing is skipped while minimized, because the client area shrinks and the list height
		' would come out negative.
		If Me.WindowState <> System.Windows.Forms.FormWindowState.Minimized Then FrmFornamn_ResizeEnd(eventSender, eventArgs)
	
	End Sub
	
	Private Sub FrmFornamn_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.ResizeEnd
		
		' If any size assignment fails, it is skipped and the remaining lines still run.
		On Error Resume Next
		ListViewNamn.Width = Me.ClientRectangle.Width
		' With a client height of 400 and the list's Top at 60, the list gets height 340 and
		' reaches the bottom edge.
		ListViewNamn.Height = Me.ClientRectangle.Height - ListViewNamn.Top
		FrameFornamn.Width = Me.ClientRectangle.Width
		
	End Sub
	
	Private Sub FrmFornamn_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
		
        On Error Resume Next
		Form_Stang(Me)
		
	End Sub
	
	
	Private Sub InmatButton2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
		
	End Sub
	Private Sub FrmFornamn_HelpButtonClicked(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
		VisaHjalp(Me, MouseButtons.None, "")

    End Sub
    Private Sub ListViewNamn_DoubleClick(sender As Object, e As EventArgs) Handles ListViewNamn.DoubleClick
        ' This passes the text of the third column (SubItems index 2) of the first selected row.
        NmnDubbelKlick(ListViewNamn.SelectedItems.Item(0).SubItems(2).Text)
    End Sub

    Private Sub txtNamn_TextChanged(sender As Object, e As EventArgs) Handles txtNamn.TextChanged

    End Sub
    Private Sub txtNamn_DragEnter(sender As Object, e As DragEventArgs) Handles txtNamn.DragEnter
        Call TextDragEnter(e)
    End Sub
    Private Sub txtNamn_DragDrop(sender As Object, e As DragEventArgs) Handles txtNamn.DragDrop
        ' The drop event and the target text box are handed on together.
        Call TextDragDrop(e, txtNamn)
    End Sub

End Class
