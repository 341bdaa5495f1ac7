' Handles the main window's own events: dropped files, startup, background colour, leaving the
' maximized state, and the new, open, close and cut commands. A dropped or chosen .ddb file goes
' to OppnaDatabas, and a dropped image goes to BakgrundTyp. The open and close handlers use the
' shared DBName to choose a start folder and to decide whether to close or reopen. MaxSize carries
' the maximized state from one ResizeEnd to the next. StangningPågår is set only while a close is
' running.
Partial Public Class MDIBranero
    Inherits System.Windows.Forms.Form

    Private Sub MDIBranero_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragDrop

        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            ' Only the first of several dropped files is used.
            Dim DatabasFil As String = e.Data.GetData(DataFormats.FileDrop)(0)

            ' The extension is the last four characters, lowercased, so "Fam.DDB" gives ".ddb". A
            ' name like "x.jpeg" gives "jpeg" and matches nothing.
            Dim ext As String = LCase(Strings.Right(DatabasFil, 4))
            If ext = ".ddb" Then
                ' The open database is closed before the dropped one is opened.
                StangDatabas()
                OppnaDatabas(DatabasFil)
            ElseIf ext = ".jpg" Or ext = ".png" Or ext = ".gif" Or ext = ".bmp" Then
                BakgrundTyp(DatabasFil)
            End If
        End If

    End Sub
    Private Sub MDIBranero_DragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragEnter
        'does the data being dragged contain text?
        'tell windows that this is a copy/move and not a standard drop
        If e.Data.GetDataPresent(DataFormats.Text) Then
            ' Text drops are accepted here, but DragDrop acts only on file drops, so dropped text
            ' does nothing.
            e.Effect = DragDropEffects.Copy Or DragDropEffects.Move
        ElseIf e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy Or DragDropEffects.Move
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub
    Private Sub MDIBranero_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        ' Any error in startup or colouring moves on to the next statement, so the form still
        ' loads.
        On Error Resume Next
        StartaProg()
        Dim rColor = Color_ARGB(20)
        MDIBranero_BackColor(rColor)
    End Sub
    Public Sub MDIBranero_BackColor(ByVal rColor As Color)
        For Each ctl As Control In Me.Controls
            Try
                ' The cast throws for every control that is not the MdiClient, and the empty Catch
                ' skips it, so only the MDI background is coloured.
                CType(ctl, MdiClient).BackColor = rColor

            Catch ex As Exception
            End Try
        Next
        ' Keeps the colour button on the Installning form in step when that form is open.
        If IsFormOpen(Installning) Then Installning.btnBakgrund.BackColor = rColor

    End Sub
    Private Sub MDIBranero_ResizeEnd(sender As Object, e As System.EventArgs) Handles Me.ResizeEnd
        On Error Resume Next
        Dim Övre As Integer = 0
        Dim Vänster As Integer = 0

        If Me.WindowState = FormWindowState.Maximized Then  'is maximised
            MaxSize = True
        ElseIf MaxSize = True Then 'transition from maximised to normal
            Form_Oppna(Me, Övre, Vänster, 1, 1)
            MaxSize = False
        End If
        Me.Refresh()
    End Sub
    Private Sub NewFile(ByVal sender As Object, ByVal e As System.EventArgs) Handles NyDatabasButton.Click, NyDatabasMenu.Click
        On Error Resume Next
        Call NyDatabas()
    End Sub
    Private Sub OpenFile(ByVal sender As Object, ByVal e As System.EventArgs) Handles OppnaDatabasButton.Click, OppnaDatabasMenu.Click
        On Error Resume Next
        Dim OpenFileDialog As OpenFileDialog = New OpenFileDialog()
        Dim Katalog As String

        ' With a database open, the dialog starts in its folder; otherwise it starts in My
        ' Documents.
        If DBName <> "" Then
            Katalog = FilKatalog(DBName)
        Else
            Katalog = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        End If
        OpenFileDialog.InitialDirectory = Katalog
        OpenFileDialog.Filter = "Datafiler (*.ddb)|*.ddb|Datafiler (*.mdb)|*.mdb|Alla filer (*.*)|*.*"
        If (OpenFileDialog.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK) Then
            Dim InputFile As String = OpenFileDialog.FileName
            OppnaDatabas(InputFile)
        End If
        OpenFileDialog.Dispose()
    End Sub
    ''' <summary>
    ''' Does two jobs: with no database open, it reopens the file named in Senast1Menu; otherwise it
    ''' closes the database.
    ''' </summary>
    Private Sub StangDatabasButton_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles StangDatabasMenu.MouseDown, StangDatabasButton.MouseDown
        On Error Resume Next
        If DBName = "" Then
            If Senast1Menu.Text <> "" Then OppnaDatabas(Senast1Menu.Text)
        Else
            ' Resume Next lets execution reach the reset below even if a close step fails.
            StangningPågår = True
            If IsFormOpen(AktuellPersonK) Then AktuellPersonK.Close()
            Form_Stang(AktuellPerson)
            StangDatabas()
            StangningPågår = False
        End If
    End Sub
    Private Sub CutMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CutMenu.Click
        On Error Resume Next
        My.Computer.Clipboard.Clear()
        ' Cut reaches a TextBox that is the active form's active control, or one level inside a
        ' SplitContainer. Deeper nesting is ignored, but the clipboard has already been cleared.
        If TypeOf (Me.ActiveControl) Is Form Then
            Dim baseForm As Form = CType(Me.ActiveControl, Form)
            If TypeOf (baseForm.ActiveControl) Is TextBox Then
                CType(baseForm.ActiveControl, TextBox).Cut()
            ElseIf TypeOf (baseForm.ActiveControl) Is SplitContainer Then
                Dim ctl As SplitContainer = CType(baseForm.ActiveControl, SplitContainer)
                If TypeOf (ctl.ActiveControl) Is TextBox Then
                    CType(ctl.ActiveControl, TextBox).Cut()
                End If
            End If
        End If
    End Sub

End Class
