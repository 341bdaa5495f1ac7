' Creates text boxes on one host form, styles them from shared font, colour and window-scale
' settings, and routes their keyboard, mouse, focus and drag-and-drop events into module routines.
' Editing a box on an entry form raises that form's save flag, and LostFocus reads the same-named
' flags to decide whether to return focus to the form. Alt-dragging records the source box in
' DragTextBox and DragMove, and the drop handler uses them to clear the source. The constructor
' creates the first box, so the list is never empty afterwards.
Option Explicit On
Imports System.Windows.Forms

Public Class ClsTextboxInmatning
    Inherits CollectionBase

    Private ReadOnly Hosme As Form

    Public Function AddNewTextbox() As TextBox
        ' The box joins this list before the host's controls, and then all nine handlers are
        ' wired; under On Error Resume Next a failing step is skipped and the box is still
        ' returned.
        On Error Resume Next

        Dim tempTBox As New TextBox
        List.Add(tempTBox)
        Hosme.Controls.Add(tempTBox)

        tempTBox.AllowDrop = True
        AddHandler tempTBox.KeyDown, AddressOf TextKeyDownHandler
        AddHandler tempTBox.TextChanged, AddressOf TextChangedHandler
        AddHandler tempTBox.MouseDown, AddressOf MouseDownHandler
        AddHandler tempTBox.MouseDoubleClick, AddressOf MouseDoubleClick
        AddHandler tempTBox.DragDrop, AddressOf MouseDragDrop
        AddHandler tempTBox.DragEnter, AddressOf MouseDragEnter
        AddHandler tempTBox.MouseUp, AddressOf MouseUpHandler
        AddHandler tempTBox.GotFocus, AddressOf GotFocus
        AddHandler tempTBox.LostFocus, AddressOf LostFocus

        tempTBox.Font = If(modFilhant.inmatningsFont Is Nothing, ModUtskrift.defaultFont, modFilhant.inmatningsFont)
        ' Comparing a Color with Nothing compares it with its default value, so the foreground is
        ' only overridden once a colour has been set.
        If modFilhant.inmatningsFontColor <> Nothing Then tempTBox.ForeColor = modFilhant.inmatningsFontColor
        tempTBox.Multiline = False
        tempTBox.BorderStyle = BorderStyle.Fixed3D
        tempTBox.BackColor = modAktuellPerson.gFarg(4)
        ' Only the height is scaled; with winSize 1.25 it is 25 pixels.
        tempTBox.Height = CInt(20 * modAktuellPerson.winSize)
        Return tempTBox
    End Function

    Public Sub New(ByVal host As Form)
        Hosme = host
        AddNewTextbox()
    End Sub

    Default Public ReadOnly Property Item(ByVal Index As Integer) As TextBox
        Get
            Return CType(List(Index), TextBox)
        End Get
    End Property

    ''' <summary>
    ''' Passes True to Menyer_Redigera on focus and on mouse-up, and LostFocus passes False for the
    ''' same box.
    ''' </summary>
    Private Sub GotFocus(ByVal sender As Object, ByVal e As EventArgs)
        Dim tBox As TextBox

        tBox = CType(sender, TextBox)
        modAktuellPerson.Menyer_Redigera(tBox, True)
    End Sub

    Private Sub LostFocus(ByVal sender As Object, ByVal e As EventArgs)
        Dim tBoxForm As Form
        Dim tBox As TextBox

        tBox = CType(sender, TextBox)
        modAktuellPerson.Menyer_Redigera(tBox, False)

        tBoxForm = TryCast(sender.parent, Form)

        If tBoxForm Is modFilhant.Inmatning Then
            ' Leaving the first entry box hands its text to KollaOmLedigtPnr.
            If tBox.Name = "txtInmatning0" Then
                modDatahant.KollaOmLedigtPnr(tBox.Text)
            End If
            ' On each form, focus goes back to the form only while its save flag is set, which
            ' TextChangedHandler does when the text is edited.
            If modFilhant.sparaInmatning = True Then
                tBoxForm.Focus()
            End If

        ElseIf tBoxForm Is modFilhant.Vigsel Then
            If modFilhant.sparaVigsel = True Then
                tBoxForm.Focus()
            End If

        ElseIf tBoxForm Is modFilhant.LopText Then
            If modFilhant.sparaLopText = True Then
                tBoxForm.Focus()
            End If

        ElseIf tBoxForm Is modFilhant.MemoText Then
            If modFilhant.sparaMemoText = True Then
                tBoxForm.Focus()
            End If

        ElseIf tBoxForm Is modFilhant.Notis Then
            If modFilhant.sparaNotiser = True Then
                tBoxForm.Focus()
            End If
        End If
    End Sub

    Public Sub MouseUpHandler(ByVal sender As Object, ByVal e As MouseEventArgs)
        Dim tBox As TextBox

        tBox = CType(sender, TextBox)
        modAktuellPerson.Menyer_Redigera(tBox, True)
    End Sub

    Public Sub MouseDragEnter(ByVal sender As Object, ByVal e As DragEventArgs)

        ' Text and file drops are the only formats given an effect; anything else gets None, so
        ' MouseDragDrop sees just these two kinds.
        If (e.Data.GetDataPresent(DataFormats.Text)) Then
            e.Effect = DragDropEffects.Copy Or DragDropEffects.Move
        ElseIf (e.Data.GetDataPresent(DataFormats.FileDrop)) Then
            e.Effect = DragDropEffects.Copy Or DragDropEffects.Move
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    Public Sub TextKeyDownHandler(ByVal sender As Object, ByVal e As EventArgs)
        Dim e2 As KeyEventArgs
        Dim tmpstring As String
        Dim tBox As TextBox
        Dim tBoxForm As Form

        e2 = CType(e, KeyEventArgs)
        tBox = CType(sender, TextBox)

        If e2.KeyCode = Keys.Enter Then

            tBoxForm = CType(tBox.Parent, Form)

            ' On the search and sort forms, and for single-line boxes on Vigsel, Enter trims one
            ' line break from the end and one from the start of the text.
            If tBoxForm Is Sokning Or tBoxForm Is SokFamilj Or tBoxForm Is SokVigsel Or tBoxForm Is SokText _
            Or tBoxForm Is SokBild Or tBoxForm Is Sortering Or tBoxForm Is MultiSok Or tBoxForm Is SokXtab1 _
            Or tBoxForm Is SokXtab2 Or tBoxForm Is SokXtab3 Or tBoxForm Is SokXtab4 Or tBoxForm Is SokXtab5 _
            Or tBoxForm Is SokXtab6 Or tBoxForm Is SokXtab7 Or tBoxForm Is SokXtab8 Or tBoxForm Is SokXtab9 _
            Or (tBoxForm Is Vigsel And tBox.Multiline = False) Or tBoxForm Is SokFadder Then

                If e2.KeyCode = Keys.Enter Then
                    tmpstring = tBox.Text

                    ' For example, Berg followed by CR LF becomes Berg; only one CR LF pair is
                    ' removed at each end.
                    If Right(tmpstring, 2) = Chr(13) & Chr(10) Then
                        tmpstring = Left(tmpstring, Len(tmpstring) - 2)
                    End If

                    If Left(tmpstring, 2) = Chr(13) & Chr(10) Then
                        tmpstring = Mid(tmpstring, 3)
                    End If

                    tBox.Text = tmpstring
                End If
                If tBoxForm Is modFilhant.Vigsel Then
                    If tBox.Multiline = True Then
                        tBoxForm.KeyPreview = False
                    End If
                End If
            End If
        End If
    End Sub

    Public Sub TextChangedHandler(ByVal sender As Object, ByVal e As EventArgs)
        Dim tBoxForm As Form
        Dim tBox As TextBox

        tBox = CType(sender, TextBox)

        ' Boxes inside a SplitterPanel are skipped because the parent is cast to Form below.
        If Not TypeOf tBox.Parent Is SplitterPanel Then
            tBoxForm = CType(tBox.Parent, Form)

            ' Any change on one of these five forms sets its save flag; nothing here clears it.
            If tBoxForm Is modFilhant.Inmatning Then
                If sparaInmatning = False Then
                    sparaInmatning = True
                End If
            End If
            If tBoxForm Is modFilhant.Vigsel Then
                If sparaVigsel = False Then
                    sparaVigsel = True
                End If
            End If

            If tBoxForm Is modFilhant.LopText Then
                If sparaLopText = False Then
                    sparaLopText = True
                End If
            End If

            If tBoxForm Is modFilhant.MemoText Then
                If sparaMemoText = False Then
                    sparaMemoText = True
                End If
            End If

            If tBoxForm Is modFilhant.Notis Then
                If sparaNotiser = False Then
                    sparaNotiser = True
                End If
            End If

            ' A few designated search boxes forward each change to SokTBoxKeyDown, after the save
            ' flags above have been set; the checks run in order and the first match exits.
            If tBoxForm Is Inmatning And tBox Is Text_Inmat(1) Then
                SokTBoxKeyDown(tBoxForm, tBox)
                Exit Sub
            End If

            If tBoxForm Is Sokning And tBox Is Text_Sok(1) Then
                SokTBoxKeyDown(tBoxForm, tBox)
                Exit Sub
            End If

            If tBoxForm Is Sortering And tBox Is Text_SSok(1) Then
                SokTBoxKeyDown(tBoxForm, tBox)
                Exit Sub
            End If

            If tBoxForm Is MultiSok And tBox Is Text_MSok(1) Then
                SokTBoxKeyDown(tBoxForm, tBox)
                Exit Sub
            End If

            If tBoxForm Is SokVigsel And tBox Is Text_SokVig(8) Then
                SokTBoxKeyDown(tBoxForm, tBox)
                Exit Sub
            End If
        End If
    End Sub


    Public Sub MouseDoubleClick(ByVal sender As Object, ByVal e As MouseEventArgs)
        Dim tBox As TextBox
        Dim tmpStr As String

        tBox = CType(sender, TextBox)
        If Left(tBox.Name, 12) = "txtInmatning" Then

            Dim tempForm As Form = CType(tBox.Parent, Form)

            tmpStr = tBox.Text

            ' Listed forms forward the double-click to Inmatning_DoubleClick; any other form
            ' qualifies only if its name ends in a digit, for example a name ending in 3.
            If tempForm Is modFilhant.Inmatning Or tempForm Is modFilhant.Vigsel Or tempForm Is modFilhant.Notis Or tempForm Is modFilhant.ReferensInmat Or tempForm Is modBilder.BildTab Or tempForm Is modTillbehor.WebAdress Then
                modFilhant.Inmatning_DoubleClick(tempForm, tBox)
            Else
                If IsNumeric(Right(tempForm.Name, 1)) Then
                    modFilhant.Inmatning_DoubleClick(tempForm, tBox)
                End If
            End If
        End If
    End Sub

    Public Sub MouseDragDrop(ByVal sender As Object, ByVal e As DragEventArgs)

        Dim tBox As TextBox
        Dim tmpForm As Form
        Dim tmpStr As String
        Dim tmpNStr As String

        tBox = CType(sender, TextBox)
        tmpForm = sender.parent

        If (e.Data.GetDataPresent(DataFormats.Text)) Then
            tmpStr = tBox.Text
            tmpNStr = e.Data.GetData(DataFormats.Text).ToString()
            ' If the dropped text starts with the current text it replaces it, otherwise it is
            ' appended: with Ann in the box, dropping Anna Berg gives Anna Berg, while dropping
            ' Berg gives AnnBerg; an empty box just takes the dropped text.
            If tmpStr = "" Or Left(tmpNStr, Len(tmpStr)) <> tmpStr Then
                tBox.Text = tmpStr & tmpNStr
            ElseIf Left(tmpNStr, Len(tmpStr)) = tmpStr Then
                tBox.Text = tmpNStr
            End If

            ' A move started by Alt-dragging in MouseDownHandler clears the source box and ends
            ' the move, unless the drop lands on that same box.
            If DragMove = True AndAlso Not DragTextBox Is tBox Then
                DragTextBox.Text = ""
                DragMove = False
            End If
        ElseIf e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Dim FileN As String = BildNamnDragDrop(e.Data.GetData(DataFormats.FileDrop))
            Dim FileText As String = ""
            ' With Alt held, the dropped file is read line by line through file number 1, and each
            ' line is appended with CR LF; without Alt, only the name returned by BildNamnDragDrop
            ' is appended.
            If My.Computer.Keyboard.AltKeyDown Then

                FileOpen(1, FileN, OpenMode.Input)
                Try
                    While Not EOF(1)
                        FileText = LineInput(1)
                        tBox.Text &= FileText & Chr(13) & Chr(10)
                    End While
                Finally
                    FileClose(1)
                End Try
            Else
                tBox.Text &= FileN

            End If
        End If
    End Sub

    Public Sub MouseDownHandler(ByVal sender As Object, ByVal e As MouseEventArgs)
        Dim tBox As TextBox
        Dim tmpForm As Form

        tBox = CType(sender, TextBox)
        tmpForm = tBox.FindForm()
        ' Each press resets DragMove, so a move that was never dropped cannot clear a box later.
        DragMove = False

        ' Ctrl with the right button drags only the selected text as a copy; Ctrl with another
        ' button copies the whole text, except on the LopText, MemoText, RefText and FriText
        ' forms.
        If My.Computer.Keyboard.CtrlKeyDown = True Then
            If e.Button = MouseButtons.Right Then
                tBox.DoDragDrop(tBox.SelectedText, DragDropEffects.Copy)
            Else
                If Not (tmpForm Is LopText Or tmpForm Is MemoText Or tmpForm Is RefText Or tmpForm Is FriText) Then
                    tBox.DoDragDrop(tBox.Text, DragDropEffects.Copy)
                End If
            End If
        ElseIf My.Computer.Keyboard.AltKeyDown = True Then
            ' Alt records the source box before dragging, so MouseDragDrop can clear it when the
            ' drop lands elsewhere.
            DragTextBox = tBox
            DragMove = True
            tBox.DoDragDrop(tBox.Text, DragDropEffects.Move)
        Else
            ' Without a modifier key, only the textSort and textUt boxes pass the press to
            ' SokTBoxMouseDown.
            If tBox.Name = "textSort" Or tBox.Name = "textUt" Then
                SokTBoxMouseDown(tmpForm, tBox)
            End If
        End If
    End Sub
End Class
