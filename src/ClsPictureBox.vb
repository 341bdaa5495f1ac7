' Creates picture boxes on one host form that take part in image drag and drop and report focus
' changes to Menyer_Redigera. On Bilder, a box's Tag is its position. Ctrl or Alt drags that
' position as text, and dropping a number onto another box passes both positions to BildBytPlats.
' Files, bitmaps or other text become an image name for BildDragDrop. On BildFonster, Alt calls
' Bakgrundsbild, Ctrl drags the caption plus the combo text, and drops take only files or bitmaps.
Imports System.Windows.Forms

Public Class ClsPictureBox
    Inherits CollectionBase

    Private ReadOnly HostForm As Form

    Public Function AddNewPictureBox() As PictureBox
        On Error Resume Next
        Dim LbleO As New PictureBox()
        List.Add(LbleO)
        HostForm.Controls.Add(LbleO)
        LbleO.AllowDrop = True
        LbleO.BorderStyle = BorderStyle.Fixed3D
        AddHandler LbleO.MouseDown, AddressOf MouseDownHandler
        AddHandler LbleO.DoubleClick, AddressOf DoubleClickHandler
        AddHandler LbleO.DragDrop, AddressOf DragDropHandler
        AddHandler LbleO.DragEnter, AddressOf DragEnterHandler
        AddHandler LbleO.GotFocus, AddressOf GotFocus
        AddHandler LbleO.LostFocus, AddressOf LostFocus
        Return LbleO
    End Function

    Public Sub New(host As Form)
        HostForm = host
        AddNewPictureBox()
    End Sub

    Default Public ReadOnly Property Item(Index As Integer) As PictureBox
        Get
            Return DirectCast(List(Index), PictureBox)
        End Get
    End Property

    Private Sub GotFocus(sender As Object, e As EventArgs)
        ' GotFocus and LostFocus call Menyer_Redigera for the same box with True and False.
        Menyer_Redigera(DirectCast(sender, PictureBox), True)
    End Sub
    Private Sub LostFocus(sender As Object, e As EventArgs)
        Menyer_Redigera(DirectCast(sender, PictureBox), False)
    End Sub

    Public Sub MouseDownHandler(sender As Object, e As MouseEventArgs)
        On Error Resume Next
        Dim pBox As PictureBox = DirectCast(sender, PictureBox)
        Dim aForm As Form = DirectCast(pBox.Parent, Form)
        If aForm Is Bilder Then
            Dim ix As Integer = CInt(pBox.Tag)
            If My.Computer.Keyboard.CtrlKeyDown Or My.Computer.Keyboard.AltKeyDown Then
                ' Ctrl and Alt give the same move drag; a plain press calls VisaStorBild_FranTumme
                ' with the position instead.
                pBox.DoDragDrop(ix.ToString(), DragDropEffects.Move)
            Else
                VisaStorBild_FranTumme(ix)
            End If
        ElseIf aForm Is BildFonster Then
            If My.Computer.Keyboard.AltKeyDown Then
                Bakgrundsbild(e.Button)
            ElseIf My.Computer.Keyboard.CtrlKeyDown Then
                ' The payload is the caption joined directly to bildCombo's text, with no
                ' separator.
                pBox.DoDragDrop((BildFonster.Text & bildCombo.Text), DragDropEffects.Move)
            End If
        End If
    End Sub

    Public Sub DoubleClickHandler(sender As Object, e As EventArgs)
        On Error Resume Next
        Dim PictureBox1 As PictureBox = DirectCast(sender, PictureBox)
        BildProg_Starta(PictureBox1)
    End Sub

    Public Sub DragEnterHandler(sender As Object, e As DragEventArgs)
        If e.Data.GetDataPresent(DataFormats.Text) Then
            ' Text, bitmaps and file lists are all accepted here, even on BildFonster, whose drop
            ' handler ignores text.
            e.Effect = DragDropEffects.Copy Or DragDropEffects.Move
        ElseIf e.Data.GetDataPresent(DataFormats.Bitmap) Then
            e.Effect = DragDropEffects.Copy Or DragDropEffects.Move
        ElseIf e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy Or DragDropEffects.Move
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    Public Sub DragDropHandler(sender As Object, e As DragEventArgs)
        Dim PictureBX As PictureBox = DirectCast(sender, PictureBox)
        Dim bildplats As Integer
        Dim bildnamn As String = ""
        Dim aform As Form = DirectCast(sender.Parent, Form)
        If aform Is Bilder Then
            ' Formats are checked in the order file list, bitmap, text, so a drag that carries
            ' several formats uses the first one found.
            If e.Data.GetDataPresent(DataFormats.FileDrop) Then
                bildnamn = BildNamnDragDrop(e.Data.GetData(DataFormats.FileDrop))
            ElseIf e.Data.GetDataPresent(DataFormats.Bitmap) Then
                bildnamn = BildNamnDragDrop(e.Data.GetData(DataFormats.Bitmap))
            ElseIf e.Data.GetDataPresent(DataFormats.Text) Then
                ' Example: dragging the box tagged 3 onto the box tagged 7 drops the text "3",
                ' which is numeric. BildBytPlats(3, 7) runs and bildnamn stays empty, so
                ' BildDragDrop is skipped.
                If IsNumeric(e.Data.GetData(DataFormats.Text)) Then
                    bildplats = CInt(PictureBX.Tag)
                    BildBytPlats(CInt(e.Data.GetData(DataFormats.Text)), bildplats)
                Else
                    bildnamn = BildNamnDragDrop(e.Data.GetData(DataFormats.Text))
                End If
            End If
            ' An empty name from BildNamnDragDrop means nothing is loaded.
            If bildnamn <> "" Then
                BildDragDrop(bildnamn)
            End If
        ElseIf aform Is BildFonster Then
            If e.Data.GetDataPresent(DataFormats.FileDrop) Then
                bildnamn = BildNamnDragDrop(e.Data.GetData(DataFormats.FileDrop))
            ElseIf e.Data.GetDataPresent(DataFormats.Bitmap) Then
                bildnamn = BildNamnDragDrop(e.Data.GetData(DataFormats.Bitmap))
            End If
            If bildnamn <> "" Then
                BildFonster_Bild("", bildnamn)
            End If
        End If
    End Sub

End Class
