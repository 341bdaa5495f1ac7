' Partial class of the main MDI window that connects its menu items and toolbar buttons to
' routines kept elsewhere in the program, and handles Copy, Paste and Select All itself. Most
' commands come in pairs: the Click handler passes MouseButtons.Left, and a MouseDown handler
' calls the same routine with the right button only, so each routine gets the pressed button and
' decides what a right press means. Copy, Paste and Select All find their target by descending
' from this window's ActiveControl to the child form's own ActiveControl, and through one
' SplitContainer where there is one, until they reach a TextBox or PictureBox. Several handlers
' read shared state instead of parameters: the person boxes pRuta, the marriage boxes vRuta, the
' current person AktPers, the text boxes tb and the pointed-at person UtpekadPerson. Many handlers
' run under On Error Resume Next, so a failing step is skipped silently and the steps after it
' still run.
Partial Public Class MDIBranero
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies either a whole person (through Export_Kopiering) or text from the focused TextBox,
    ''' depending on which child window has focus. Any runtime error is swallowed, so a failed copy
    ''' leaves the clipboard in whatever state the last successful step left it.
    ''' </summary>
    Private Sub CopyMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CopyMenu.Click
        On Error Resume Next
        ' The clipboard is cleared before anything else, so if no branch below copies anything,
        ' the clipboard ends up empty rather than holding older content.
        My.Computer.Clipboard.Clear()

        If TypeOf Me.ActiveControl Is Form Then
            ' Person copy happens when the focused control is the AktuellPerson form or a control
            ' named PictureBoxPil. The operator is Or, not OrElse, so both comparisons are always
            ' evaluated.
            If Me.ActiveControl Is AktuellPerson Or Me.ActiveControl.Name = "PictureBoxPil" Then
                Dim Person As Long = 0
                ' A UtpekadPerson of 0 means no person is pointed at, so the id falls back to the
                ' Tag of person box 0. The Tag is an Object and is converted implicitly to Long
                ' here.
                If UtpekadPerson = 0 Then
                    Person = pRuta(0).Tag
                Else
                    Person = UtpekadPerson
                End If
                ' The person is exported to the clipboard first, and PekareFlytta(0, 0) is called
                ' only after that.
                Call Export_Kopiering(Person)
                Call PekareFlytta(0, 0)
            Else
                Dim filter As Form = DirectCast(Me.ActiveControl, Form)
                If TypeOf filter.ActiveControl Is TextBox Then 'Kopiera text
                    ' Holding Shift copies a trimmed form of the whole text box instead of its
                    ' selection. All hyphens are removed, and then only the part inside the first
                    ' pair of parentheses is kept. Example: "1901-02 (123-45)" becomes "190102
                    ' (12345)", then "12345)" after the first "(", then "12345" before the ")".
                    ' Text with no parentheses is copied whole, minus its hyphens.
                    If My.Computer.Keyboard.ShiftKeyDown = True Then
                        Dim Trimtext As String = ""
                        Dim n As Integer = 0
                        Trimtext = filter.ActiveControl.Text
                        ' Each pass removes the first hyphen left in the text, so the loop ends
                        ' when none remain. Every pass makes the text one character shorter, so
                        ' the loop always terminates.
                        Do While InStr(Trimtext, "-") <> 0
                            n = InStr(Trimtext, "-")
                            Trimtext = Microsoft.VisualBasic.Left(Trimtext, n - 1) + Mid(Trimtext, n + 1)
                        Loop
                        n = 0
                        ' The text is cut at "(" before ")" is searched for, so a ")" that stands
                        ' before the "(" in the original text is already gone by the time of that
                        ' search.
                        n = InStr(Trimtext, "(")
                        If n > 0 Then
                            Trimtext = Mid(Trimtext, n + 1)
                        End If
                        n = 0
                        ' If the text has a ")" but no "(", everything before the first ")" is
                        ' kept.
                        n = InStr(Trimtext, ")")
                        If n > 0 Then
                            Trimtext = Microsoft.VisualBasic.Left(Trimtext, n - 1)
                        End If
                        ' Clipboard.SetText throws when given an empty string. Under On Error
                        ' Resume Next that error is ignored, and the clipboard stays empty from
                        ' the earlier Clear.
                        Clipboard.SetText(Trimtext)
                    Else
                        ' Without Shift, only the TextBox's current selection is copied.
                        DirectCast(filter.ActiveControl, TextBox).Copy()
                    End If
                ElseIf TypeOf filter.ActiveControl Is SplitContainer Then
                    ' Only one SplitContainer level is searched. A TextBox nested any deeper is
                    ' not reached, and nothing is copied.
                    Dim splitfil As SplitContainer = DirectCast(filter.ActiveControl, SplitContainer)
                    If TypeOf splitfil.ActiveControl Is TextBox Then
                        DirectCast(splitfil.ActiveControl, TextBox).Copy()
                    End If
                    ' Setting the local variable to Nothing only drops this reference; the control
                    ' itself is neither closed nor disposed.
                    splitfil = Nothing
                End If
                filter = Nothing
            End If
        End If
    End Sub

    ''' <summary>
    ''' Pastes into the focused TextBox, or pastes a clipboard image into a picture, using the same
    ''' descent as Copy. The clipboard is not cleared here, and errors are suppressed.
    ''' </summary>
    Private Sub PasteMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PasteMenu.Click
        On Error Resume Next

        If TypeOf Me.ActiveControl Is Form Then
            Dim filter As Form = DirectCast(Me.ActiveControl, Form)
            If TypeOf filter.ActiveControl Is TextBox Then 'Klistra in text
                DirectCast(filter.ActiveControl, TextBox).Paste()
            ElseIf TypeOf filter.ActiveControl Is SplitContainer Then
                Dim splitfil As SplitContainer = DirectCast(filter.ActiveControl, SplitContainer)
                If TypeOf splitfil.ActiveControl Is TextBox Then
                    DirectCast(splitfil.ActiveControl, TextBox).Paste()
                End If
                splitfil = Nothing
            ElseIf TypeOf filter.ActiveControl Is PictureBox Then 'Klistra in Bild
                Dim ximage As Image = Nothing
                ' This compares the child form's Text (its caption), not the PictureBox's, so a
                ' change to that window's title text disables this branch.
                If Me.ActiveControl.Text = "Bildfönster" Then
                    ximage = My.Computer.Clipboard.GetImage()
                    ' When the clipboard holds no image, GetImage returns Nothing, and the routine
                    ' leaves without touching bild or its window.
                    If ximage Is Nothing Then Exit Sub
                    bild.Image = ximage
                    Dim xwidth As Integer = bild.Width
                    ' The height keeps the image's aspect ratio at bild's current width. Example:
                    ' an 800x600 image in a 400-wide box gives 600 / 800 * 400 = 300. CInt rounds
                    ' any fraction to the nearest integer.
                    Dim xheight As Integer = CInt(ximage.Size.Height / ximage.Size.Width * xwidth)
                    bild.Size = New Size(xwidth, xheight)
                    bild.SizeMode = PictureBoxSizeMode.Zoom
                    ' The window's outer width minus its client width is the width of its frame,
                    ' so adding bild's width to it makes the client area fit the picture exactly.
                    ' Example: window 420, client 404, picture 400 gives 400 + 16 = 416.
                    BildFonster.Width = bild.Width + BildFonster.Width - BildFonster.ClientRectangle.Width
                    BildFonster.Height = bild.Height + BildFonster.Height - BildFonster.ClientRectangle.Height
                Else
                    ' Here GetImage's result is assigned with no check, so an empty clipboard sets
                    ' thumbnail 0's Image to Nothing.
                    tumme(0).Image = My.Computer.Clipboard.GetImage()
                End If
            End If
            filter = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Selects all text in the focused TextBox of the active child form, or in the TextBox inside
    ''' its SplitContainer, with the same one-level descent as Copy and Paste.
    ''' </summary>
    Private Sub SelectAllMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelectAllMenu.Click
        On Error Resume Next

        If TypeOf Me.ActiveControl Is Form Then
            Dim filter As Form = DirectCast(Me.ActiveControl, Form)
            If TypeOf filter.ActiveControl Is TextBox Then 'Markera allt text 
                ' SelectionStart is reset to 0 before SelectAll. SelectAll alone already selects
                ' the full text.
                DirectCast(filter.ActiveControl, TextBox).SelectionStart = 0
                DirectCast(filter.ActiveControl, TextBox).SelectAll()
            ElseIf TypeOf filter.ActiveControl Is SplitContainer Then
                Dim splitfil As SplitContainer = DirectCast(filter.ActiveControl, SplitContainer)
                If TypeOf splitfil.ActiveControl Is TextBox Then
                    DirectCast(splitfil.ActiveControl, TextBox).SelectionStart = 0
                    DirectCast(splitfil.ActiveControl, TextBox).SelectAll()
                End If
                splitfil = Nothing
            End If
            filter = Nothing
        End If
    End Sub

    ''' <summary>
    ''' The three settings entries differ only in the slot number 1 to 3 they pass. Click sends the
    ''' left button, and the matching MouseDown handler below sends the right one.
    ''' </summary>
    Private Sub InstProgram1_Click(sender As Object, e As System.EventArgs) Handles InstProgram1.Click
        Call Installningar_Prog_Ladda(MouseButtons.Left, 1)
    End Sub
    Private Sub InstProgram2_Click(sender As Object, e As System.EventArgs) Handles InstProgram2.Click
        Call Installningar_Prog_Ladda(MouseButtons.Left, 2)
    End Sub
    Private Sub InstProgram3_Click(sender As Object, e As System.EventArgs) Handles InstProgram3.Click
        Call Installningar_Prog_Ladda(MouseButtons.Left, 3)
    End Sub
    ''' <summary>
    ''' Only a right press is acted on here, which leaves left presses to the Click handler, so
    ''' Installningar_Prog_Ladda gets a single call for each left click.
    ''' </summary>
    Private Sub InstProgram1_MouseDown(sender As Object, e As MouseEventArgs) Handles InstProgram1.MouseDown
        If e.Button = MouseButtons.Right Then
            Call Installningar_Prog_Ladda(e.Button, 1)
        End If
    End Sub
    Private Sub InstProgram2_MouseDown(sender As Object, e As MouseEventArgs) Handles InstProgram2.MouseDown
        If e.Button = MouseButtons.Right Then
            Call Installningar_Prog_Ladda(e.Button, 2)
        End If
    End Sub

    Private Sub InstProgram3_MouseDown(sender As Object, e As MouseEventArgs) Handles InstProgram3.MouseDown
        If e.Button = MouseButtons.Right Then
            Call Installningar_Prog_Ladda(e.Button, 3)
        End If
    End Sub


    ''' <summary>
    ''' Opens the database whose path is this recent-files item's own Text, so the menu text must
    ''' hold the full path. Errors from OppnaDatabas are swallowed.
    ''' </summary>
    Private Sub Senast1Menu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Senast1Menu.Click

        On Error Resume Next

        Call OppnaDatabas(Senast1Menu.Text)
    End Sub

    Private Sub Senast2Menu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Senast2Menu.Click
        On Error Resume Next

        Call OppnaDatabas(Senast2Menu.Text)
    End Sub

    Private Sub Senast3Menu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Senast3Menu.Click
        On Error Resume Next

        Call OppnaDatabas(Senast3Menu.Text)
    End Sub

    Private Sub Senast4Menu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Senast4Menu.Click
        On Error Resume Next

        Call OppnaDatabas(Senast4Menu.Text)
    End Sub

    Private Sub Senast5Menu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Senast5Menu.Click
        On Error Resume Next

        Call OppnaDatabas(Senast5Menu.Text)
    End Sub
    ''' <summary>
    ''' Unlike the other MouseDown handlers, this one passes whichever button was pressed, left
    ''' included, so the button acts on mouse press.
    ''' </summary>
    Private Sub AvslutaButton_MouseDown(sender As Object, e As MouseEventArgs) Handles AvslutaButton.MouseDown
        On Error Resume Next
        Call Avslutaprog(e.Button)
    End Sub

    ''' <summary>
    ''' Whether the UnderHTabell form is open is stored in the shared field UnderhallUnderStangning
    ''' first, and that same value is then passed to Underhall.
    ''' </summary>
    Private Sub UnderhallMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles UnderhallMenu.Click
        UnderhallUnderStangning = IsFormOpen(UnderHTabell)
        Call Underhall(UnderhallUnderStangning)
    End Sub

    ''' <summary>
    ''' Calls Ångra.
    ''' </summary>
    Private Sub UndoMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UndoMenu.Click
        Call Ångra()
    End Sub
    ''' <summary>
    ''' The menu item and SokPersonButton both start the person search with the left button and an
    ''' empty string argument.
    ''' </summary>
    Private Sub SokPersonMenu_Click(sender As Object, e As System.EventArgs) Handles SokPersonMenu.Click
        Call Ladda_Sokning(MouseButtons.Left, "")
    End Sub

    Private Sub SokFamiljMenu_Click(sender As Object, e As System.EventArgs) Handles SokFamiljMenu.Click
        Call Ladda_SokFamilj(MouseButtons.Left)
    End Sub
    Private Sub SokForalderMenu_Click(sender As Object, e As System.EventArgs) Handles SokForalderMenu.Click
        Call Ladda_SokForalder(MouseButtons.Left)
    End Sub
    Private Sub SokVigselMenu_Click(sender As Object, e As System.EventArgs) Handles SokVigselMenu.Click
        ' The second argument is always False from this menu, for both buttons.
        Call Ladda_SokVigsel(MouseButtons.Left, False)
    End Sub
    Private Sub SokTextMenu_Click(sender As Object, e As System.EventArgs) Handles SokTextMenu.Click
        Call Ladda_SokText(MouseButtons.Left)
    End Sub
    Private Sub SokFadderMenu_Click(sender As Object, e As System.EventArgs) Handles SokFadderMenu.Click
        Call Ladda_SokFadder(MouseButtons.Left)
    End Sub

    Private Sub SokBildMenu_Click(sender As Object, e As System.EventArgs) Handles SokBildMenu.Click
        Call Ladda_SokBild(MouseButtons.Left)
    End Sub

    Private Sub SorteringMenu_Click(sender As Object, e As System.EventArgs) Handles SorteringMenu.Click
        Call Ladda_Sortering(MouseButtons.Left)
    End Sub

    Private Sub MultiSokMenu_Click(sender As Object, e As System.EventArgs) Handles MultiSokMenu.Click
        Call Ladda_MultiSok(MouseButtons.Left)
    End Sub

    Private Sub StatistikMenu_Click(sender As Object, e As System.EventArgs) Handles StatistikMenu.Click
        Call Ladda_Statistik(MouseButtons.Left)
    End Sub

    Private Sub SokRelationMenu_Click(sender As Object, e As System.EventArgs) Handles SokRelationMenu.Click
        ' SokRelationMenu shares Ladda_Relation with the Ta bort/Byta items below, picking its
        ' operation with code 10 and passing its own caption along.
        Call Ladda_Relation(10, SokRelationMenu.Text, MouseButtons.Left)
    End Sub

    Private Sub SokPersonButton_Click(sender As Object, e As System.EventArgs) Handles SokPersonButton.Click
        Call Ladda_Sokning(MouseButtons.Left, "")
    End Sub

    Private Sub SokFamiljButton_Click(sender As Object, e As System.EventArgs) Handles SokFamiljButton.Click
        Call Ladda_SokFamilj(MouseButtons.Left)
    End Sub

    ''' <summary>
    ''' One handler serves both the menu item and the toolbar button. As in the other MouseDown
    ''' handlers, only a right press calls the routine.
    ''' </summary>
    Private Sub SokPersonMenu_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles SokPersonMenu.MouseDown, SokPersonButton.MouseDown
        If e.Button = MouseButtons.Right Then Call Ladda_Sokning(e.Button, "")
    End Sub

    ''' <summary>
    ''' Shared by the family search menu item and its toolbar button.
    ''' </summary>
    Private Sub SokFamiljMenu_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles SokFamiljMenu.MouseDown, SokFamiljButton.MouseDown
        If e.Button = MouseButtons.Right Then Call Ladda_SokFamilj(e.Button)
    End Sub
    Private Sub SokForalderMenu_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles SokForalderMenu.MouseDown
        If e.Button = MouseButtons.Right Then Call Ladda_SokForalder(e.Button)
    End Sub
    Private Sub SokVigselMenu_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles SokVigselMenu.MouseDown
        If e.Button = MouseButtons.Right Then Call Ladda_SokVigsel(e.Button, False)
    End Sub
    Private Sub SokTextMenu_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles SokTextMenu.MouseDown
        If e.Button = MouseButtons.Right Then Call Ladda_SokText(e.Button)
    End Sub

    Private Sub SokFadderMenu_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles SokFadderMenu.MouseDown
        If e.Button = MouseButtons.Right Then Call Ladda_SokFadder(e.Button)
    End Sub

    Private Sub SokBildMenu_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles SokBildMenu.MouseDown
        If e.Button = MouseButtons.Right Then Call Ladda_SokBild(e.Button)
    End Sub

    Private Sub SorteringMenu_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles SorteringMenu.MouseDown
        If e.Button = MouseButtons.Right Then Call Ladda_Sortering(e.Button)
    End Sub

    Private Sub MultiSokMenu_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles MultiSokMenu.MouseDown
        If e.Button = MouseButtons.Right Then Call Ladda_MultiSok(e.Button)
    End Sub

    Private Sub StatistikMenu_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles StatistikMenu.MouseDown
        If e.Button = MouseButtons.Right Then Call Ladda_Statistik(e.Button)
    End Sub

    Private Sub SokRelationMenu_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles SokRelationMenu.MouseDown
        ' The same code 10 and caption as the Click handler, but with the right button.
        If e.Button = MouseButtons.Right Then Call Ladda_Relation(10, SokRelationMenu.Text, e.Button)
    End Sub

    ''' <summary>
    ''' Exit through the menu always sends the left button. A right press is forwarded by the
    ''' MouseDown handler below.
    ''' </summary>
    Private Sub ExitMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitMenu.Click
        Call Avslutaprog(MouseButtons.Left)
    End Sub

    Private Sub ExitMenu_MouseDown(sender As Object, e As MouseEventArgs) Handles ExitMenu.MouseDown
        If e.Button = MouseButtons.Right Then
            Call Avslutaprog(e.Button)
        End If
    End Sub

    ''' <summary>
    ''' Right-press entries for Export, Import, text import and data from another database. Each has
    ''' a matching Click handler below that passes the left button.
    ''' </summary>
    Private Sub ExporteraMenu_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles ExporteraMenu.MouseDown
        If e.Button = MouseButtons.Right Then
            Call Ladda_Export(e.Button)
        End If

    End Sub

    Private Sub ImporteraMenu_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles ImporteraMenu.MouseDown
        If e.Button = MouseButtons.Right Then
            Call Ladda_Import(e.Button)
        End If
    End Sub

    Private Sub ImportTextMenu_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles ImportTextMenu.MouseDown
        If e.Button = MouseButtons.Right Then
            Call Ladda_ImportText(e.Button)
        End If
    End Sub

    Private Sub DataFranAnnanMenu_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles DataFranAnnanMenu.MouseDown
        If e.Button = MouseButtons.Right Then
            Call Ladda_FrAnnan(e.Button)
        End If
    End Sub
    Private Sub ExporteraMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExporteraMenu.Click
        Call Ladda_Export(MouseButtons.Left)
    End Sub

    Private Sub ImporteraMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImporteraMenu.Click
        Call Ladda_Import(MouseButtons.Left)
    End Sub
    Private Sub ImportTextMenu_Click(sender As Object, e As System.EventArgs) Handles ImportTextMenu.Click
        Call Ladda_ImportText(MouseButtons.Left)
    End Sub
    Private Sub DataFranAnnanMenu_Click(sender As Object, e As System.EventArgs) Handles DataFranAnnanMenu.Click
        Call Ladda_FrAnnan(MouseButtons.Left)
    End Sub

    ''' <summary>
    ''' One handler covers both the text-window menu item and TextButton.
    ''' </summary>
    Private Sub TextfonsterMenu_Click(sender As Object, e As System.EventArgs) Handles TextfonsterMenu.Click, TextButton.Click
        Call Ladda_Fritext(MouseButtons.Left)
    End Sub

    Private Sub TextfonsterMenu_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles TextfonsterMenu.MouseDown, TextButton.MouseDown
        If e.Button = MouseButtons.Right Then
            Call Ladda_Fritext(e.Button)
        End If
    End Sub
    ''' <summary>
    ''' The item's caption goes to PackaDatabas together with the button.
    ''' </summary>
    Private Sub UndPackaDatabasMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles undPackaDatabasMenu.Click
        Call PackaDatabas(undPackaDatabasMenu.Text, MouseButtons.Left)
    End Sub

    Private Sub UndPackaDatabasMenu_MouseDown(sender As Object, e As MouseEventArgs) Handles undPackaDatabasMenu.MouseDown
        If e.Button = MouseButtons.Right Then
            Call PackaDatabas(undPackaDatabasMenu.Text, e.Button)
        End If
    End Sub

    ''' <summary>
    ''' Verification receives the menu caption, plus the right button here and the left one in the
    ''' Click handler.
    ''' </summary>
    Private Sub UndVerifieraDatabasMenu_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles undVerifieraDatabasMenu.MouseDown
        If e.Button = MouseButtons.Right Then
            Call Verifiera_Ladda(undVerifieraDatabasMenu.Text, e.Button)
        End If
    End Sub


    Private Sub UndVerifieraDatabasMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles undVerifieraDatabasMenu.Click
        Call Verifiera_Ladda(undVerifieraDatabasMenu.Text, MouseButtons.Left)
    End Sub

    Private Sub UndLaggTillTabellMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles undLaggTillTabellMenu.Click
        ' Passes the shared DBName along with the item's caption.
        Call Tabell_LaggTill(DBName, undLaggTillTabellMenu.Text)
    End Sub

    Private Sub UndTaBortTabellMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles undTaBortTabellMenu.Click
        ' Tabell_TaBort runs only while the shared flag skarp is True. Otherwise the click does
        ' nothing and gives no feedback.
        If skarp = True Then Call Tabell_TaBort(undTaBortTabellMenu.Text)
    End Sub

    Private Sub UndRegistreraDatabasMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles undRegistreraDatabasMenu.Click
        ' Calls Register_FileExt with no arguments and no button distinction; there is no
        ' MouseDown handler for this item.
        Call Register_FileExt() 'Registrera   
    End Sub

    Private Sub UndDatabasinfoMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles undDatabasinfoMenu.Click
        Call DatabasInfo_Ladda(undDatabasinfoMenu.Text, MouseButtons.Left)
    End Sub
    Private Sub UndDatabasinfoMenu_MouseDown(sender As Object, e As MouseEventArgs) Handles undDatabasinfoMenu.MouseDown
        If e.Button = MouseButtons.Right Then
            Call DatabasInfo_Ladda(undDatabasinfoMenu.Text, e.Button)
        End If
    End Sub


    ''' <summary>
    ''' A right press is turned into a left-button call, so both buttons open person box 0 the same
    ''' way. FaderMenu and ModerMenu instead pass the right button on.
    ''' </summary>
    Private Sub AktuellPersonMenu_MouseDown(sender As Object, e As MouseEventArgs) Handles AktuellPersonMenu.MouseDown
        If e.Button = MouseButtons.Right Then   'Falla tillbaka till vänsterklick
            Call Inmatning_Visa(pRuta(0), MouseButtons.Left)
        End If
    End Sub

    Private Sub AktuellPersonMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AktuellPersonMenu.Click
        Call Inmatning_Visa(pRuta(0), MouseButtons.Left)
    End Sub

    Private Sub NyPersonMenu_MouseDown(sender As Object, e As MouseEventArgs) Handles NyPersonMenu.MouseDown
        If e.Button = MouseButtons.Right Then   'Högerklick - ny person
            ' Code 0 is used for a new person; the spouse, son and daughter items below use 13, 14
            ' and 15 with the same routine.
            Call Inmatning_Visa_Ny(0, e.Button)    'Ny person
        End If
    End Sub

    Private Sub NyPersonMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NyPersonMenu.Click
        Call Inmatning_Visa_Ny(0, MouseButtons.Left)    'Ny person
    End Sub

    Private Sub FaderMenu_MouseDown(sender As Object, e As MouseEventArgs) Handles FaderMenu.MouseDown
        If e.Button = MouseButtons.Right Then
            ' Person box 1 is used by the father items, and box 2 by the mother items.
            Call Inmatning_Visa(pRuta(1), e.Button)
        End If
    End Sub

    Private Sub FaderMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FaderMenu.Click
        Call Inmatning_Visa(pRuta(1), MouseButtons.Left)
    End Sub

    Private Sub ModerMenu_MouseDown(sender As Object, e As MouseEventArgs) Handles ModerMenu.MouseDown
        If e.Button = MouseButtons.Right Then
            Call Inmatning_Visa(pRuta(2), e.Button)
        End If
    End Sub
    Private Sub ModerMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ModerMenu.Click
        Call Inmatning_Visa(pRuta(2), MouseButtons.Left)
    End Sub
    Private Sub NyMakeMenu_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles NyMakeMenu.MouseDown
        If e.Button = MouseButtons.Right Then   'Högerklick - ny person
            Call Inmatning_Visa_Ny(13, e.Button)    'Ny person(ruta)
        End If
    End Sub
    Private Sub NyMakeMenu_Click(sender As Object, e As EventArgs) Handles NyMakeMenu.Click
        Call Inmatning_Visa_Ny(13, MouseButtons.Left)    'Ny person(ruta)
    End Sub

    Private Sub NySonMenu_MouseDown(sender As Object, e As MouseEventArgs) Handles NySonMenu.MouseDown
        If e.Button = MouseButtons.Right Then   'Högerklick - ny person
            Call Inmatning_Visa_Ny(14, e.Button)    'Ny person(ruta)
        End If
    End Sub
    Private Sub NyDotterMenu_MouseDown(sender As Object, e As MouseEventArgs) Handles NyDotterMenu.MouseDown
        If e.Button = MouseButtons.Right Then   'Högerklick - ny person
            Call Inmatning_Visa_Ny(15, e.Button)    'Ny person(ruta)
        End If
    End Sub
    Private Sub NySonMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NySonMenu.Click
        Call Inmatning_Visa_Ny(14, MouseButtons.Left)    'Ny person(ruta)
    End Sub
    Private Sub NyDotterMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NyDotterMenu.Click
        Call Inmatning_Visa_Ny(15, MouseButtons.Left)    'Ny person(ruta)
    End Sub

    Private Sub VigselMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VigselMenu.Click
        ' Only acts while marriage box 1 is visible; its Tag supplies the marriage id, and 1 is
        ' passed as the box index.
        If vRuta(1).Visible = True Then Call Vigsel_Visa(vRuta(1).Tag, 1, MouseButtons.Left)
    End Sub
    Private Sub VigselMenu_MouseDown(sender As Object, e As MouseEventArgs) Handles VigselMenu.MouseDown
        ' The visibility check comes before the button check, so a right press on a hidden
        ' marriage box does nothing. The Tag is converted to Long before the call.
        If vRuta(1).Visible = True Then
            Dim v_id As Long
            v_id = vRuta(1).Tag
            If e.Button = MouseButtons.Right Then
                Call Vigsel_Visa(v_id, 1, MouseButtons.Right)
            End If
        End If
    End Sub

    Private Sub NotisMenu_MouseDown(sender As Object, e As MouseEventArgs) Handles NotisMenu.MouseDown
        If e.Button = MouseButtons.Right Then
            ' Notes, running text, memo, godparents and picture commands all work on the shared
            ' current person AktPers, not on a person box.
            Call Notis_Open(AktPers, e.Button)
        End If
    End Sub

    Private Sub TextMenu_MouseDown(sender As Object, e As MouseEventArgs) Handles TextMenu.MouseDown
        If e.Button = MouseButtons.Right Then
            Call LopText_Open(AktPers, e.Button)
        End If
    End Sub

    Private Sub MemoMenu_MouseDown(sender As Object, e As MouseEventArgs) Handles MemoMenu.MouseDown
        If e.Button = MouseButtons.Right Then
            Call MemoText_Open(AktPers, e.Button)
        End If
    End Sub

    Private Sub FaddrarMenu_MouseDown(sender As Object, e As MouseEventArgs) Handles FaddrarMenu.MouseDown
        If e.Button = MouseButtons.Right Then
            Call Fadder_Open(AktPers, e.Button)
        End If
    End Sub

    Private Sub FaddrarMenu_Click(ByVal sender As Object, ByVal e As EventArgs) Handles FaddrarMenu.Click
        Call Fadder_Open(AktPers, MouseButtons.Left)
    End Sub

    Private Sub BildMenu_MouseDown(sender As Object, e As MouseEventArgs) Handles BildMenu.MouseDown
        If e.Button = MouseButtons.Right Then
            Call Bild_Open(AktPers, e.Button)
        End If
    End Sub

    Private Sub BildTabellMenu_MouseDown(sender As Object, e As MouseEventArgs) Handles BildTabellMenu.MouseDown
        If e.Button = MouseButtons.Right Then
            ' The picture table gets this main form as its argument instead of a person.
            Call BildTabell_Open(Me, e.Button)
        End If
    End Sub
    Private Sub NotisMenu_Click(ByVal sender As Object, ByVal e As EventArgs) Handles NotisMenu.Click
        Call Notis_Open(AktPers, MouseButtons.Left)
    End Sub
    Private Sub TextMenu_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TextMenu.Click
        Call LopText_Open(AktPers, MouseButtons.Left)
    End Sub
    Private Sub MemoMenu_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MemoMenu.Click
        Call MemoText_Open(AktPers, MouseButtons.Left)
    End Sub
    Private Sub BildMenu_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BildMenu.Click
        Call Bild_Open(AktPers, MouseButtons.Left)
    End Sub
    Private Sub BildTabellMenu_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BildTabellMenu.Click
        Call BildTabell_Open(Me, MouseButtons.Left)
    End Sub
    Private Sub ReferensMenu_MouseDown(sender As Object, e As MouseEventArgs) Handles ReferensMenu.MouseDown
        If e.Button = MouseButtons.Right Then
            ' Each reference list gets its own text box from tb: 12 for references, 13 for
            ' reference text and 15 for web references.
            Call Ladda_ReferensLista(tb(12), e.Button)
        End If
    End Sub
    Private Sub ReftextMenu_MouseDown(sender As Object, e As MouseEventArgs) Handles ReftextMenu.MouseDown
        If e.Button = MouseButtons.Right Then
            Call Ladda_RefTextLista(tb(13), e.Button)
        End If
    End Sub
    Private Sub RefwebMenu_MouseDown(sender As Object, e As MouseEventArgs) Handles RefwebMenu.MouseDown
        If e.Button = MouseButtons.Right Then
            Call Ladda_RefWebLista(tb(15), e.Button)
        End If
    End Sub
    Private Sub MinnesanteckningarMenu_MouseDown(sender As Object, e As MouseEventArgs) Handles MinnesanteckningarMenu.MouseDown
        If e.Button = MouseButtons.Right Then
            ' The item's caption goes to MinnesAnt_Visa together with the button.
            Call MinnesAnt_Visa(MinnesanteckningarMenu.Text, e.Button)
        End If
    End Sub
    Private Sub MinnesanteckningarMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MinnesanteckningarMenu.Click
        Call MinnesAnt_Visa(MinnesanteckningarMenu.Text, MouseButtons.Left)
    End Sub
    Private Sub ReferensMenu_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ReferensMenu.Click
        Call Ladda_ReferensLista(tb(12), MouseButtons.Left)
    End Sub
    Private Sub ReftextMenu_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ReftextMenu.Click
        Call Ladda_RefTextLista(tb(13), MouseButtons.Left)
    End Sub
    Private Sub RefwebMenu_Click(ByVal sender As Object, ByVal e As EventArgs) Handles RefwebMenu.Click
        Call Ladda_RefWebLista(tb(15), MouseButtons.Left)
    End Sub

    Private Sub TaBortPersonMenu_MouseDown(sender As Object, e As MouseEventArgs) Handles TaBortPersonMenu.MouseDown
        If e.Button = MouseButtons.Right Then
            ' Person, family and relation edits all go through Ladda_Relation, each with its own
            ' code from 1 to 8 and its own caption. The Click handlers below pass the same code
            ' and caption with the left button.
            Call Ladda_Relation(1, TaBortPersonMenu.Text, e.Button)
        End If
    End Sub

    Private Sub TaBortFamiljMenu_MouseDown(sender As Object, e As MouseEventArgs) Handles TaBortFamiljMenu.MouseDown
        If e.Button = MouseButtons.Right Then
            Call Ladda_Relation(2, TaBortFamiljMenu.Text, e.Button)
        End If
    End Sub
    Private Sub TaBortRelationMenu_MouseDown(sender As Object, e As MouseEventArgs) Handles TaBortRelationMenu.MouseDown
        If e.Button = MouseButtons.Right Then
            Call Ladda_Relation(3, TaBortRelationMenu.Text, e.Button)
        End If
    End Sub
    Private Sub SättaInRelationMenu_MouseDown(sender As Object, e As MouseEventArgs) Handles SättaInRelationMenu.MouseDown
        If e.Button = MouseButtons.Right Then
            Call Ladda_Relation(4, SättaInRelationMenu.Text, e.Button)
        End If
    End Sub
    Private Sub BytaPersonnummerMenu_MouseDown(sender As Object, e As MouseEventArgs) Handles BytaPersonnummerMenu.MouseDown
        If e.Button = MouseButtons.Right Then
            Call Ladda_Relation(5, BytaPersonnummerMenu.Text, e.Button)
        End If
    End Sub
    Private Sub BytaFamiljenummerMenu_MouseDown(sender As Object, e As MouseEventArgs) Handles BytaFamiljenummerMenu.MouseDown
        If e.Button = MouseButtons.Right Then
            Call Ladda_Relation(6, BytaFamiljenummerMenu.Text, e.Button)
        End If
    End Sub
    Private Sub BytaKönMenu_MouseDown(sender As Object, e As MouseEventArgs) Handles BytaKönMenu.MouseDown
        If e.Button = MouseButtons.Right Then
            Call Ladda_Relation(7, BytaKönMenu.Text, e.Button)
        End If
    End Sub
    Private Sub BytaPlatsBarnFamMenu_MouseDown(sender As Object, e As MouseEventArgs) Handles BytaPlatsBarnFamMenu.MouseDown
        If e.Button = MouseButtons.Right Then
            Call Ladda_Relation(8, BytaPlatsBarnFamMenu.Text, e.Button)
        End If
    End Sub

    Private Sub TaBortPersonMenu_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TaBortPersonMenu.Click
        Call Ladda_Relation(1, TaBortPersonMenu.Text, MouseButtons.Left)
    End Sub
    Private Sub TaBortFamiljMenu_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TaBortFamiljMenu.Click
        Call Ladda_Relation(2, TaBortFamiljMenu.Text, MouseButtons.Left)
    End Sub
    Private Sub TaBortRelationMenu_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TaBortRelationMenu.Click
        Call Ladda_Relation(3, TaBortRelationMenu.Text, MouseButtons.Left)
    End Sub
    Private Sub SättaInRelationMenu_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SättaInRelationMenu.Click
        Call Ladda_Relation(4, SättaInRelationMenu.Text, MouseButtons.Left)
    End Sub
    Private Sub BytaPersonnummerMenu_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BytaPersonnummerMenu.Click
        Call Ladda_Relation(5, BytaPersonnummerMenu.Text, MouseButtons.Left)
    End Sub
    Private Sub BytaFamiljenummerMenu_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BytaFamiljenummerMenu.Click
        Call Ladda_Relation(6, BytaFamiljenummerMenu.Text, MouseButtons.Left)
    End Sub
    Private Sub BytaKönMenu_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BytaKönMenu.Click
        Call Ladda_Relation(7, BytaKönMenu.Text, MouseButtons.Left)
    End Sub
    Private Sub BytaPlatsBarnFamMenu_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BytaPlatsBarnFamMenu.Click
        Call Ladda_Relation(8, BytaPlatsBarnFamMenu.Text, MouseButtons.Left)
    End Sub
    Private Sub SokvalSparaMenu_Click(sender As Object, e As EventArgs) Handles SokvalSparaMenu.Click
        ' Saving search choices has only Click handlers here, so a right press on these items
        ' calls nothing.
        Call Sokval_Spara(1, MouseButtons.Left)    'Spara under nuvarande namn
    End Sub
    Private Sub SokvalSparaSomMenu_Click(sender As Object, e As EventArgs) Handles SokvalSparaSomMenu.Click
        Call Sokval_Spara(2, MouseButtons.Left)    'Spara under nytt namn
    End Sub

End Class
