''' <summary>
''' Shows a splash image, sizes the form so its client area matches the image, centres it on the
''' first screen and places a picture box over it. The picture box's back colour can cycle through
''' colour ramps while the shared field varv stays other than 1. A click on the picture box toggles
''' varv to stop or restart the cycle. The form also sets itself visible again whenever its
''' visibility changes.
''' </summary>
Public NotInheritable Class FrmStartbild

    ReadOnly Screens As Screen() = Screen.AllScreens

    Dim varv As Integer

    Public Sub LaddaBild(Optional animate As Boolean = False)
        On Error Resume Next

        BackgroundImage = My.Resources.ResourceAna.vigde
        Dim x As Integer = BackgroundImage.Width
        Dim y As Integer = BackgroundImage.Height
        ' Adds the gap between image and client size to the outer size, keeping the borders: for a
        ' 600-wide image, client 584 and Width 600, Width becomes 616.
        Width = x - Me.ClientSize.Width + Width
        Height = y - Me.ClientSize.Height + Height
        ' Centring uses only the working area's size, not its offset.
        Left = (Screens(0).WorkingArea.Width - Width) / 2
        Top = (Screens(0).WorkingArea.Height - Height) / 2

        aPicBox.Image = My.Resources.ResourceAna.Branero_X

        aPicBox.Left = (Width - aPicBox.Width) / 2
        ' A Tag of "Om" puts the picture box a tenth of the way down; any other Tag centres it
        ' vertically.
        If aPicBox.Tag = "Om" Then
            aPicBox.Top = Height / 10
        ElseIf aPicBox.Tag <> "Om" Then
            aPicBox.Top = (Height - aPicBox.Height) / 2
        End If
        aPicBox.BringToFront()
        Me.BringToFront()
        If animate = True Then
            ColorAnimate()
        End If
    End Sub

    Private Sub ColorAnimate()
        On Error Resume Next
        Dim iR As Integer
        Dim iG As Integer
        Dim iB As Integer

        Dim ct As Integer
        Dim k As Integer

        ' Each pass runs four 256-step ramps: black to yellow, yellow to magenta, magenta to
        ' white, white to black.
        Do While varv <> 1

            iR = 0
            iG = 0
            iB = 0

            For ct = 0 To 255
                aPicBox.BackColor = Color.FromArgb(iR, iG, iB)

                iR = iR + 1
                iG = iG + 1
                ' DoEvents lets the click handler run and set varv to 1, which the next line
                ' checks.
                Application.DoEvents()
                If varv = 1 Then Exit Sub

                ' Empty loop as a delay; the second ramp's delay is a tenth as long.
                For k = 0 To 9000000
                Next k
            Next ct

            iR = 255
            iG = 255
            iB = 0
            For ct = 0 To 255
                aPicBox.BackColor = Color.FromArgb(iR, iG, iB)

                iG = iG - 1
                iB = iB + 1
                Application.DoEvents()
                If varv = 1 Then Exit Sub

                For k = 0 To 900000
                Next k
            Next ct

            iR = 255
            iG = 0
            iB = 255
            For ct = 0 To 255
                aPicBox.BackColor = Color.FromArgb(iR, iG, iB)

                iG = iG + 1
                Application.DoEvents()
                If varv = 1 Then Exit Sub

                For k = 0 To 9000000
                Next k
            Next ct

            iR = 255
            iG = 255
            iB = 255
            For ct = 0 To 255
                aPicBox.BackColor = Color.FromArgb(iR, iG, iB)

                iR = iR - 1
                iG = iG - 1
                iB = iB - 1
                Application.DoEvents()
                If varv = 1 Then Exit Sub

                For k = 0 To 9000000
                Next k
            Next ct

            Application.DoEvents()
        Loop

    End Sub

    Private Sub FrmStartbild_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        On Error Resume Next

        LaddaBild()

    End Sub

    Private Sub FrmStartbild_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        Me.Visible = True
    End Sub

    Private Sub FrmStartbild_LostFocus(sender As Object, e As EventArgs) Handles Me.LostFocus
    End Sub

    Private Sub APicBox_Click(sender As Object, e As EventArgs) Handles aPicBox.Click
        On Error Resume Next
        ' A click during the animation sets varv to 1 and ends it; the next click sets 0 and
        ' restarts it.
        If varv = 0 Then
            varv = 1
        Else
            varv = 0
        End If
        If varv = 0 Then
            ColorAnimate()
        End If
    End Sub
End Class
