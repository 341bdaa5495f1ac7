' Sends the form's keyboard, scroll bar and help-button events to shared routines, passing the
' form itself with either the year box text or the scroll bar's new value. F1 and the title-bar
' help button make the same VisaHjalp call, and Enter in the form or in the year box calls
' KalHelår.
Option Strict Off
Option Explicit On

Partial Friend Class FrmKalender
	Inherits System.Windows.Forms.Form
	
	
	Private Sub FrmKalender_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
		With e
			If .KeyCode = System.Windows.Forms.Keys.F1 Then
				'Hjälp  Programspecifik
				VisaHjalp((Me), System.Windows.Forms.MouseButtons.None, "")
			ElseIf .KeyCode = System.Windows.Forms.Keys.Escape Then 
				Me.Close()
			' Page Up and Page Down only end the handler, without any call.
			ElseIf .KeyCode = System.Windows.Forms.Keys.Prior Or .KeyCode = System.Windows.Forms.Keys.Next Then 
				Exit Sub
			ElseIf .KeyCode = System.Windows.Forms.Keys.Enter Then 
				KalHelår((Me), txtArtal.Text)
			End If
		End With
	End Sub

    Private Sub FrmKalender_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources.ResourceAna.kalender
    End Sub

    Private Sub FrmKalender_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Errors inside Form_Stang are skipped over instead of being raised from the close event.
        On Error Resume Next
        Form_Stang(Me)
    End Sub


    Private Sub TxtArtal_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtArtal.KeyDown
        On Error Resume Next
        ' KeyCode has modifier bits stripped, so the value fits a Short and Shift+Enter still
        ' matches Enter.
        Dim KeyCode As Short = eventArgs.KeyCode

        If KeyCode = System.Windows.Forms.Keys.Enter Then
            'KALENDERKNAPP  tar fram kalender
            KalHelår(Me, txtArtal.Text)
        End If
    End Sub

    Private Sub ScrollArtal_Scroll(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.ScrollEventArgs) Handles scrollArtal.Scroll
        Select Case eventArgs.Type
            ' Only EndScroll passes the value on, so a drag gives one KalScrollArtal call on
            ' release instead of one for each position in between.
            Case System.Windows.Forms.ScrollEventType.EndScroll
                KalScrollArtal(eventArgs.NewValue)
        End Select
    End Sub

    Private Sub FrmKalender_HelpButtonClicked(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked

        VisaHjalp((Me), System.Windows.Forms.MouseButtons.None, "")
    End Sub
End Class
