''' <summary>
''' Serves as one shared window class for many forms, and picks its behaviour by comparing Me with
''' global form instances such as AktuellPerson, AktuellPersonK, Inmatning or UnderHTabell, or by
''' the name prefixes "Inm", "Sok" and "XTab". Key presses on the two person forms go to
''' AktuellPersonKeyDown, where KeyTillMenyer carries typed digits or a pending "X" from one key
''' press to the next. Close, resize, move, focus and activation events each hand off to module
''' routines chosen by that same identity test. GotFocus records in AktPers which person form is
''' active, and the Enter and numeric plus/minus shortcuts send navigation to that form.
''' </summary>
Public Class frmAllman
    ''' <summary>
    ''' Holds state between key presses: the digits typed so far, or "X" after the x key. It is
    ''' cleared by a digit following "X", by a, and by Escape.
    ''' </summary>
    Dim KeyTillMenyer As String
    Private Sub AktuellPersonKeyDown(keyboard As KeyEventArgs)
        ' Errors are skipped and execution goes on at the next statement, so a missing control or
        ' an empty Tag does not stop the handler.
        On Error Resume Next
        Dim keycode As Integer = keyboard.KeyCode
        Dim kTal As Integer = 0
        Dim iTemp As Integer = 0
        Dim lTemp As Long = 0
        Dim lRutTemp As Long = 0

        If keycode = 112 Then 'Funktionstangent F1
            VisaHjalp(Me, MouseButtons.None, "")
            Exit Sub
        ElseIf keycode > 47 And keycode < 58 Or keycode > 95 And keycode < 106 Then
            ' Top-row 7 (55) gives 7. Keypad 7 (103) gives 55, which is over 47, so it is reduced
            ' again to 7.
            kTal = keycode - 48 'Talen
            If kTal > 47 Then kTal = kTal - 48
            ' A digit typed after x picks slot 1 to 9 of tbX/XForm. The slot is loaded only if its
            ' tbX entry is not empty, and 0 is ignored. The "X" state is cleared in every case.
            If KeyTillMenyer = "X" Then
                If kTal > 0 And kTal < 10 Then
                    If tbX(kTal) <> "" Then
                        If Me Is AktuellPerson Then lTemp = pRuta(0).Tag Else lTemp = pRutaK(0).Tag
                        Ladda_XTabell(Me, XForm(kTal), tbX(kTal), lTemp, MouseButtons.Right)
                    End If
                End If
                KeyTillMenyer = ""
            Else
                ' Any other digit is appended to the typed number, and the title bar echoes it,
                ' e.g. "frmAllman  >> 12".
                KeyTillMenyer = KeyTillMenyer & Format(kTal, "")
                Me.Text = Me.Name & "  >> " & KeyTillMenyer
            End If
            Exit Sub
        ElseIf keycode = 65 Then 'Bokstaven a
            ' At most the first nine characters are used. Typing 1, 2, 3 and then a opens person
            ' 123, while an empty buffer or "X" gives 0 through Val.
            KeyTillMenyer = Microsoft.VisualBasic.Left(KeyTillMenyer, 9)
            lTemp = Val(KeyTillMenyer)
            VisaNyPerson(Me, lTemp, True)
            Me.Text = Me.Name
            KeyTillMenyer = ""
            Exit Sub
        ElseIf keycode = 88 Then 'Bokstaven x
            KeyTillMenyer = "X"
            Exit Sub
        ElseIf keycode = 27 Then 'Escape-tangenten
            Me.Text = Me.Name
            KeyTillMenyer = ""
        ElseIf keycode = 73 Then 'Bokstaven i
            ' The pointed-at person (UtpekadPerson) takes precedence over the shown person on
            ' AktuellPerson. On any other form lTemp stays 0.
            If Me Is AktuellPerson Then
                lTemp = pRuta(0).Tag
                If UtpekadPerson > 0 Then lTemp = UtpekadPerson
            ElseIf Me Is AktuellPersonK Then
                lTemp = pRutaK(0).Tag
            End If
            Ladda_Inmatning(lTemp, MouseButtons.Right, False)
            Inmatning_Data(lTemp)
            UtpekadPerson = 0
            Exit Sub
        ElseIf keycode = 70 Then 'Bokstaven f
            PersonMouseDown(pRuta(1), MouseButtons.Right, Nothing)
        ElseIf keycode = 77 Then 'Bokstaven m
            PersonMouseDown(pRuta(2), MouseButtons.Right, Nothing)
        ElseIf keycode = 86 Then 'Bokstaven v (Vigsel)
            Dim noVigsel As Integer
            ' The default is the first vRuta with number 1, but a pointed-at family overrides both
            ' the id and the number. If neither applies, 0 and 0 are passed.
            If vRuta(1).Visible Then
                lRutTemp = vRuta(1).Tag
                noVigsel = 1
            End If
            If UtpekadFamilj > 0 Then
                lRutTemp = UtpekadFamilj
                noVigsel = MakeFöreFam
            End If
            Vigsel_Visa(lRutTemp, noVigsel, MouseButtons.Right)
            UtpekadFamilj = 0
            Exit Sub
        ElseIf keycode = 78 Then 'Bokstaven n (Notis)
            If Me Is AktuellPerson Then
                lTemp = pRuta(0).Tag
            Else
                lTemp = pRutaK(0).Tag
            End If
            Ladda_Notis(lTemp, MouseButtons.Right)
            Text_Notis(0).Select(0, 0)
            Exit Sub
        ElseIf keycode = 84 Then 'Bokstaven t (Textrad)
            If Me Is AktuellPerson Then
                lTemp = pRuta(0).Tag
            Else
                lTemp = pRutaK(0).Tag
            End If
            Ladda_LopText(lTemp, MouseButtons.Right)
            LopTextText.Select(0, 0)
            Exit Sub
        ElseIf keycode = 69 Then 'Bokstaven e
            If Me Is AktuellPerson Then
                lTemp = pRuta(0).Tag
            Else
                lTemp = pRutaK(0).Tag
            End If
            Ladda_Memo(lTemp, MouseButtons.Right)
            MemoTextText.Select(0, 0)
            Exit Sub
        ElseIf keycode = 66 Then 'Bokstaven b
            If Me Is AktuellPerson Then
                lTemp = pRuta(0).Tag
            Else
                lTemp = pRutaK(0).Tag
            End If
            Ladda_Bilder(lTemp, MouseButtons.Right)
            Exit Sub
        ElseIf keycode = 82 Then 'Bokstaven r
            If Me Is AktuellPerson Then
                lTemp = pRuta(0).Tag
            Else
                lTemp = pRutaK(0).Tag
            End If
            Ladda_Fadder(lTemp, MouseButtons.Right)
            Text_FadNr(0).Select(0, 0)
            Exit Sub
        ElseIf keycode = 13 Then 'enter
            ' Without a pointed-at person, the first bRuta whose colour matches pRuta(0) is used.
            ' If none matches, the fallback is mRuta(1) when visible, otherwise bRuta(1).
            ' Navigation targets AktPers, not necessarily Me.
            Dim UtTemp As Long
            UtTemp = UtpekadPerson
            If UtpekadPerson = 0 Then
                For iTemp = 1 To UBound(bRuta)
                    If bRuta(iTemp).BackColor = pRuta(0).BackColor Then
                        UtTemp = bRuta(iTemp).Tag
                        Exit For
                    End If
                Next
                If UtTemp = 0 Then
                    If mRuta(1).Visible Then
                        UtTemp = mRuta(1).Tag
                    Else
                        UtTemp = bRuta(1).Tag
                    End If
                End If
            End If
            If UtTemp > 0 Then
                VisaNyPerson(AktPers, UtTemp, True)
            End If
            Exit Sub
        ElseIf keycode = 109 Then 'Minus på numerisk tangentbord
            ' Keypad minus opens the person in pRuta(1) and keypad plus the one in pRuta(2), but
            ' only when that box holds a positive id.
            lTemp = pRuta(1).Tag
            If lTemp > 0 Then
                VisaNyPerson(AktPers, lTemp, True)
            End If
            Exit Sub
        ElseIf keycode = 107 Then 'Plus på numerisk tangentbord
            lTemp = pRuta(2).Tag
            If lTemp > 0 Then
                VisaNyPerson(AktPers, lTemp, True)
            End If
            Exit Sub
        End If


        ' These keys work only on AktuellPerson. Reaching this point means none of the shared keys
        ' above matched, or Escape/f/m fell through.
        If Me Is AktuellPerson Then
            If keycode = 68 Then 'Bokstaven d
                Ladda_KlicknDrop(MouseButtons.Right)
            ElseIf keycode = 67 Then 'Bokstaven c
                ' Loads the second person form and then shows the current person in it.
                AktuellPersonK_Ladda(MouseButtons.Right)
                lTemp = pRuta(0).Tag
                VisaNyPerson(AktuellPersonK, lTemp, True)
            ElseIf keycode = 33 Then 'Pil upp
                PekareFlytta_keys("upp")
                Exit Sub
            ElseIf keycode = 34 Then 'Pil ner
                PekareFlytta_keys("ner")
                Exit Sub
            ElseIf keycode = 36 Then 'Home-tangenten
                ' Home puts the pointer back at the top and clears both pointed-at person and
                ' family, so later i, v and Enter fall back to defaults.
                PictureBoxPil.Top = 3
                UtpekadPerson = 0
                UtpekadFamilj = 0
                Exit Sub
            End If
        End If

    End Sub

    Private Sub FrmAllman_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        On Error Resume Next

        If Me Is AktuellPerson Then
            ' While StangDatabas runs, StangningPågår is True, so any close of this form reached
            ' in that time skips the prompt. Answering No cancels the close.
            If StangningPågår Then
                Form_Stang(Me)
            ElseIf MsgBox("Stänga Databas?" & vbCr & vbLf & DBName, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Stänga Databas?") = MsgBoxResult.Yes Then
                Form_Stang(Me)
                StangningPågår = True
                StangDatabas()
                StangningPågår = False
            Else
                e.Cancel = True
            End If
        ElseIf Me Is AktuellPersonK Then
            ' Closing the second person form hands AktPers back to the main one.
            AktPers = AktuellPerson
        ElseIf Me Is UnderHTabell And Not UnderhallUnderStangning Then
            If Me Is UnderHTabell Then
                ' The flag is set before Underhall(True) runs and is not reset here, so later
                ' closes of UnderHTabell take the generic path below.
                UnderhallUnderStangning = True
                Underhall(True)
            End If
        Else
            If Me Is AttlingKarta Then
                Call AttlingKarta_Stang()
            ElseIf Me Is AnKarta Then
                Call AnKarta_Stang()
            ElseIf Me Is Inmatning Then
                sparaInmatning = False
                Inmatning_Stang()
            End If
            ' Form_Stang runs with autotext forced to False, and the previous value is restored
            ' afterwards.
            Dim Autot As Boolean
            Autot = autotext
            autotext = False
            Form_Stang(Me)
            autotext = Autot
        End If
    End Sub

    Private Sub FrmAllman_HelpButtonClicked(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        VisaHjalp(Me, MouseButtons.None, "")
    End Sub

    Private Sub FrmAllman_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd
        ' Focus is taken first. Identity tests are checked before the name-prefix tests, so a
        ' named form such as InmatBox gets its own branch even if its name also matches a prefix.
        On Error Resume Next
        Me.Focus()
        If Me Is AktuellPerson Then
            AktuellPersonResize(Me)
        ElseIf Me Is AktuellPersonK Then
            AktuellPersonResizeK(Me)
        ElseIf Me Is Bilder Or Me Is BildFonster Then
            Resize_Bilder(Me)
        ElseIf Me Is Referens Or Me Is RefText Or Me Is RefWeb Or Me Is RefTextInmat Or Me Is ReferensInmat Or
            Me Is RefWebInmat Or Me Is RefWebWindow Or Me Is WebFönster Or Me Is RefGard Or Me Is RefGardInmat Then
            Resize_Referens(Me)

        ElseIf Me Is BildTab Then
            ' The number gives the share of width for the two-column layout, which is 0.75 here
            ' and 0.25 for Fadder.
            Resize_TvåkolumnTabell(Me, 0.75, lblBildTab, Text_BildNamn, Text_BildText)

        ElseIf Me Is PersWebTabell Then
            Resize_TvåkolumnTabell(Me, 0.75, lblPersWebTab, Text_PersWebNamn, Text_PersWebText)

        ElseIf Me Is Fadder Then
            Resize_TvåkolumnTabell(Me, 0.25, lblFadder, Text_FadNr, Text_FadText)

        ElseIf Me Is PersWebBild Then
            Resize_PersWeb(Me)

        ElseIf Microsoft.VisualBasic.Left(Me.Name, 3) = "Inm" Or Me Is DataBasInfo Or Me Is WebAdress Or Me Is InmatBox Or
            Me Is Generell Or Me Is Faltlangd Then
            Resize_frmInmatning(Me)
        ElseIf Microsoft.VisualBasic.Left(Me.Name, 3) = "Sok" Then
            Resize_Sokning(Me)
        ElseIf Microsoft.VisualBasic.Left(Me.Name, 4) = "XTab" Then
            Resize_frmXTabell(Me)
        ElseIf Me Is AnaGrid Then
            Resize_AnaGrid()
        ElseIf Me Is AnaGridFors Then
            Resize_AnaGridFors()
        End If
    End Sub

    Private Sub FrmAllman_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        On Error Resume Next
        Dim keyboard As KeyEventArgs = e
        ' The person forms get the full shortcut set. Other forms only handle F1 for help, Escape
        ' to close, and Enter to confirm.
        If Me Is AktuellPerson Or Me Is AktuellPersonK Then
            AktuellPersonKeyDown(keyboard)
        ElseIf keyboard.KeyCode = Keys.F1 Then 'Fuktionstangent F1
            VisaHjalp(Me, MouseButtons.None, "")
        ElseIf keyboard.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf keyboard.KeyCode = Keys.Enter Then
            If Microsoft.VisualBasic.Left(Me.Name, 3) = "Inm" Then
                ' These input forms keep Enter for typing text, so it does not trigger OK.
                If Me Is FriText Or Me Is RefTextInmat Or Me Is LopText Or Me Is MemoText Or Me Is InmatBox Then
                    Exit Sub
                Else
                    OKForm(Me, MouseButtons.Left)
                End If
            ElseIf Microsoft.VisualBasic.Left(Me.Name, 3) = "Sok" Then
                OKForm(Me, MouseButtons.Left)
            ElseIf Microsoft.VisualBasic.Left(Me.Name, 4) = "XTab" Then
                OKForm(Me, MouseButtons.Left)
            End If
        End If
    End Sub

    Private Sub FrmAllman_LocationChanged(sender As Object, e As EventArgs) Handles Me.LocationChanged
        On Error Resume Next
        ' Edges within 20 pixels snap into place. On AktuellPerson, Left = 15 becomes 0. Other
        ' snapping forms align to AktuellPerson's right edge, so with Left 0 and Width 800, a Left
        ' of 790 becomes 800. The assignment raises this event again, but the new value already
        ' equals the target.
        Dim mTempL As Integer = 20
        Dim Ltemp As Integer = 0
        Dim mTempT As Integer = 20
        If Me Is AktuellPerson Then
            If Me.Left > -mTempL And Me.Left < mTempL Then Me.Left = 0
            If Me.Top > -mTempT And Me.Top < mTempT Then Me.Top = 0
        ElseIf Me Is AktuellPersonK Then
            Ltemp = AktuellPerson.Left + AktuellPerson.Width
            If Me.Left > Ltemp - mTempL And Me.Left < Ltemp + mTempL Then Me.Left = Ltemp
            If Me.Top > -mTempT And Me.Top < mTempT Then Me.Top = 0
        ElseIf Microsoft.VisualBasic.Left(Me.Name, 3) = "Inm" Then
            Ltemp = AktuellPerson.Left + AktuellPerson.Width
            If Me.Left > Ltemp - mTempL And Me.Left < Ltemp + mTempL Then Me.Left = Ltemp
            If Me.Top > -mTempT And Me.Top < mTempT Then Me.Top = 0
        End If
    End Sub

    Private Sub FrmAllman_LostFocus(sender As Object, e As EventArgs) Handles Me.LostFocus
        On Error Resume Next
        ' Leaving an input form saves it through OKForm only when both the global auto flag and
        ' that form's save flag are True.
        If Microsoft.VisualBasic.Left(Me.Name, 3) = "Inm" Then
            If Me Is Inmatning Then
                If autoperson And sparaInmatning Then OKForm(Me, MouseButtons.Left)
            ElseIf Me Is Vigsel Then
                If autoperson And sparaVigsel Then OKForm(Me, MouseButtons.Left)
            ElseIf Me Is Notis Then
                If autotext And sparaNotiser Then OKForm(Me, MouseButtons.Left)
            ElseIf Me Is LopText Then
                If autotext And sparaLopText Then OKForm(Me, MouseButtons.Left)
            ElseIf Me Is MemoText Then
                If autotext And sparaMemoText Then OKForm(Me, MouseButtons.Left)
            End If
        End If
    End Sub

    Private Sub FrmAllman_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        ' The search menu choices are switched on while a "Sok" form is active and off again in
        ' Deactivate.
        If Microsoft.VisualBasic.Left(Me.Name, 3) = "Sok" Then Menyer_Sokval(Me, True)
        If Me Is UnderHTabell Then UnderHall_Activated(Me)
    End Sub

    Private Sub FrmAllman_Deactivate(sender As Object, e As EventArgs) Handles Me.Deactivate
        If Microsoft.VisualBasic.Left(Me.Name, 3) = "Sok" Then Menyer_Sokval(Me, False)
    End Sub

    Private Sub FrmAllman_Load(sender As Object, e As EventArgs) Handles Me.Load
    End Sub

    Private Sub FrmAllman_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
        ' A left click on the main person form moves the pointer to the click position.
        If Me Is AktuellPerson Then
            If e.Button = MouseButtons.Left Then
                PekareFlytta(e.X, e.Y)
            End If
        End If
    End Sub

    Private Sub FrmAllman_GotFocus(sender As Object, e As EventArgs) Handles Me.GotFocus
        ' Records the last focused person form, which later becomes the target of Enter, plus and
        ' minus navigation.
        If Me Is AktuellPerson Or Me Is AktuellPersonK Then AktPers = Me
    End Sub
End Class
