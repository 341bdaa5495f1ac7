' Chooses and stores fonts for printed charts and program text, and starts chart printouts.
' Font_Aterstall resets one kind of font to its default, and FontDialog_Visa lets the user pick
' one. Both show the result on a settings button and save its name, size, style and colour through
' Spara_Inst. For the field-label font, both also tear down and reload the current person and the
' settings. Tavla_Starta reads the modifier keys through Tavla_Starta_CtrlOchAlt and sets the
' shared chart state (AktTavla, pnAktTavla, pn2AktTavla and the counters). It then either hands
' off to HTML output, or prepares the chart, builds its heading with Tavla_Starta_Rubrik and opens
' a print preview.
Imports System.Data.OleDb

Partial Module ModUtskrift

    '   måste vara public, så att modproUtskrift kan använda dem

    '-----------------Välj utskriftstyp----------
    Public Sub Font_Aterstall(ByVal msg As String, ByVal knapp As Button)
        ' Tar fram QuataFen:s default font för knappens text. Visar
        ' den i knappen, samt sparar dess egenskaper i Arkivinst.
        On Error Resume Next

        ' DBName is saved here because the ledtext branch closes the person and unloads the menus,
        ' and it must be put back before the reload.
        Dim AktuellDB As String = DBName
        Dim aFont As System.Drawing.Font = Nothing
        Dim AFarg As System.Drawing.Color = System.Drawing.Color.FromName("black")
        Dim aText As String

        ' Every kind resets to black except text2, which resets to green.
        If msg = "text2" Then AFarg = System.Drawing.Color.FromName("green")

        ' Only the heading has its own default font; every other kind falls back to defaultFont.
        If msg = "rubrik" Then aFont = printRubrikFontDefault Else aFont = defaultFont

        ' The caption is the font name and size, a line break, then a sample line; for example, a
        ' 10-point Arial gives "Arial 10" above the sample.
        aText = aFont.Name & " " & aFont.Size & vbCrLf & "Abcdefgh Ijklmnop Qrstuvw Xyz Åäö"
        knapp.Font = aFont
        knapp.ForeColor = AFarg
        knapp.Text = aText
        ' Each branch updates the matching global and writes four keys. Screen fonts go to the
        ' Program section with an empty archive argument, and the heading goes to the Print
        ' section in the Install archive.
        If msg = "ledtext" Then
            ledtextFont = aFont
            Spara_Inst("Program", "ledtextnamn", aFont.Name, "")
            Spara_Inst("Program", "ledtextstor", aFont.Size.ToString(), "")
            Spara_Inst("Program", "ledtextstil", aFont.Style.ToString(), "")
            Spara_Inst("Program", "ledtextfarg", AFarg.Name, "")
            ledtextFontColor = AFarg
            ' The flag is True only while the person form closes and the menus unload, so it
            ' brackets exactly that teardown.
            StangningPågår = True

            With AktuellPerson
                .Close()
            End With
            Menyer_X_LaddaAv()
            StangningPågår = False
            DBName = AktuellDB
            ' The order is close, unload, restore DBName, then reload through
            ' AktuellPerson_Ladda(0) and Installningar_Prog_Ladda; the reload is what applies the
            ' new label font.
            AktuellPerson_Ladda(0)
            Installningar_Prog_Ladda(MouseButtons.None, 0)
        ElseIf msg = "inmatning" Then
            inmatningsFont = aFont
            Spara_Inst("Program", "inmatningnamn", aFont.Name, "")
            Spara_Inst("Program", "inmatningstor", aFont.Size.ToString(), "")
            Spara_Inst("Program", "inmatningstil", aFont.Style.ToString(), "")
            Spara_Inst("Program", "inmatningfarg", AFarg.Name, "")
            inmatningsFontColor = AFarg
        ElseIf msg = "menytext" Then
            menyFont = aFont
            Spara_Inst("Program", "menytextnamn", aFont.Name, "")
            Spara_Inst("Program", "menytextstor", aFont.Size.ToString(), "")
            Spara_Inst("Program", "menytextstil", aFont.Style.ToString(), "")
            Spara_Inst("Program", "menytextfarg", AFarg.Name, "")
            menyFontColor = AFarg
        ElseIf msg = "rubrik" Then
            printRubrikFont = aFont
            Spara_Inst("Print", "rubfontnamn", aFont.Name, "Install")
            Spara_Inst("Print", "rubfontstor", aFont.Size.ToString(), "Install")
            Spara_Inst("Print", "rubfontstil", aFont.Style.ToString(), "Install")
            Spara_Inst("Print", "rubfontfarg", AFarg.Name, "Install")
        ElseIf msg = "text" Or msg = "text2" Then
            ' Ändrat till Arkivinst "Install"
            Dim tillägg As String = ""
            ' The suffix "2" keeps the second text font's keys apart from the first, for example
            ' fontnamn2 versus fontnamn.
            If msg = "text2" Then tillägg = "2"

            If msg = "text2" Then printFont2 = aFont Else printFont = aFont
            Dim farliInst As String = ""
            Dim pos As Integer
            ' The settings section is taken from the settings window title after its colon. pos +
            ' 2 skips the colon and one following character, so a title "X: Antavla" yields
            ' "Antavla". With no colon, farliInst stays empty.
            pos = InStr(1, InstallTavla.Text, ":", CompareMethod.Text)
            If pos > 0 Then farliInst = Mid(InstallTavla.Text, pos + 2)
            Spara_Inst(farliInst, "fontnamn" & tillägg, aFont.Name, "Install")
            Spara_Inst(farliInst, "fontstor" & tillägg, aFont.Size.ToString(), "Install")
            Spara_Inst(farliInst, "fontstil" & tillägg, aFont.Style.ToString(), "Install")
            Spara_Inst(farliInst, "fontfarg" & tillägg, AFarg.Name, "Install")
        End If
    End Sub

    ''' <summary>
    ''' Opens the shared font dialog seeded with the current font and colour for msg. Unless it is
    ''' cancelled, it shows the choice on the matching button and saves it.
    ''' </summary>
    Public Sub FontDialog_Visa(ByVal msg As String, ByVal tavla As String)
        On Error Resume Next

        Dim nyFont As System.Drawing.Font = Nothing
        Dim aFont As System.Drawing.Font = Nothing
        Dim nyFarg As Color, aFarg As Color
        Dim tillägg As String = ""
        nyFarg = New Color
        aFarg = New Color
        ' Kept for the ledtext branch, which restores DBName after tearing down the person view.
        Dim AktuellDB As String = DBName

        ' For a msg not listed here, aFont stays Nothing and no branch below stores anything.
        If msg = "rubrik" Then
            aFont = printRubrikFont
            aFarg = printRubrikFontColor
        ElseIf msg = "menytext" Then
            aFont = menyFont
            aFarg = menyFontColor
        ElseIf msg = "ledtext" Then
            aFont = ledtextFont
            aFarg = ledtextFontColor
        ElseIf msg = "inmatning" Then
            aFont = inmatningsFont
            aFarg = inmatningsFontColor
        ElseIf msg = "text" Then
            aFont = printFont
            aFarg = printFontColor
        ElseIf msg = "text2" Then
            aFont = printFont2
            aFarg = printFontColor2
            tillägg = "2"
        End If

        Dim n As Integer = 0
        ' Unlike Font_Aterstall, everything after the colon is taken and trimmed, so "Utskrift:
        ' Antavla" becomes "Antavla"; a name without a colon is used whole.
        n = InStr(1, tavla, ":", CompareMethod.Text)
        If n > 0 Then tavla = Trim(Mid(tavla, n + 1))

        ' ShowColor must be on for the colour picked in the dialog to be returned in Color.
        MDIBranero.MDIFontDialog.ShowHelp = True
        MDIBranero.MDIFontDialog.ShowColor = True
        MDIBranero.MDIFontDialog.Font = aFont
        MDIBranero.MDIFontDialog.Color = aFarg

        Dim svar As DialogResult = MDIBranero.MDIFontDialog.ShowDialog(MDIBranero)
        ' Any result other than Cancel is treated as acceptance.
        If svar <> DialogResult.Cancel Then
            nyFont = MDIBranero.MDIFontDialog.Font
            nyFarg = MDIBranero.MDIFontDialog.Color
            Dim nyText As String
            nyText = nyFont.Name & " " & nyFont.Size & vbCrLf & "Abcdefgh Ijklmnop Qrstuvw Xyz Åäö"

            If msg = "text" Or msg = "text2" Then
                ' For the sort window, the sort controls are restyled instead of the settings
                ' buttons, but the keys are still saved under the section named by tavla.
                If tavla = "Sortering" Then
                    txtKolumnRubrik.Font = nyFont
                    txtKolumnRubrik.ForeColor = nyFarg
                    SortFontButton.Font = nyFont
                    SortFontButton.ForeColor = nyFarg
                    SortFontButton.Text = "Font: " & nyFont.Name & " " & nyFont.Size
                ElseIf msg = "text2" Then
                    InstallTavla.btnTextFont2.Font = nyFont
                    InstallTavla.btnTextFont2.ForeColor = nyFarg
                    InstallTavla.btnTextFont2.Text = nyText
                ElseIf msg = "text" Then
                    InstallTavla.btnTextFont.Font = nyFont
                    InstallTavla.btnTextFont.ForeColor = nyFarg
                    InstallTavla.btnTextFont.Text = nyText
                End If
                ' Ändrat till Arkivinst "Install"
                Spara_Inst(tavla, "fontnamn" & tillägg, nyFont.Name, "Install")
                Spara_Inst(tavla, "fontstor" & tillägg, nyFont.Size.ToString(), "Install")
                Spara_Inst(tavla, "fontstil" & tillägg, nyFont.Style.ToString(), "Install")
                Spara_Inst(tavla, "fontfarg" & tillägg, nyFarg.Name, "Install")
            ElseIf msg = "rubrik" Then
                InstallTavla.btnRubrikFont.Font = nyFont
                InstallTavla.btnRubrikFont.ForeColor = nyFarg
                InstallTavla.btnRubrikFont.Text = nyText
                Spara_Inst("Print", "rubfontnamn", nyFont.Name, "Install")
                Spara_Inst("Print", "rubfontstor", nyFont.Size.ToString(), "Install")
                Spara_Inst("Print", "rubfontstil", nyFont.Style.ToString(), "Install")
                Spara_Inst("Print", "rubfontfarg", nyFarg.Name, "Install")

            ElseIf msg = "ledtext" Then
                Installning.btnLedTextFont.Font = nyFont
                Installning.btnLedTextFont.ForeColor = nyFarg
                Installning.btnLedTextFont.Text = nyText
                Spara_Inst("Program", "ledtextnamn", nyFont.Name, "")
                Spara_Inst("Program", "ledtextstor", nyFont.Size.ToString(), "")
                Spara_Inst("Program", "ledtextstil", nyFont.Style.ToString(), "")
                Spara_Inst("Program", "ledtextfarg", nyFarg.Name, "")
                ledtextFont = nyFont
                ledtextFontColor = nyFarg
                ' Same teardown and reload as in Font_Aterstall, so the rebuilt person view picks
                ' up the new label font.
                StangningPågår = True

                With AktuellPerson
                    .Close()
                End With
                Menyer_X_LaddaAv()
                StangningPågår = False
                DBName = AktuellDB
                AktuellPerson_Ladda(0)
                Installningar_Prog_Ladda(MouseButtons.None, 0)
            ElseIf msg = "inmatning" Then
                Installning.btnInmatningsFont.Font = nyFont
                Installning.btnInmatningsFont.ForeColor = nyFarg
                Installning.btnInmatningsFont.Text = nyText
                Spara_Inst("Program", "inmatningnamn", nyFont.Name, "")
                Spara_Inst("Program", "inmatningstor", nyFont.Size.ToString(), "")
                Spara_Inst("Program", "inmatningstil", nyFont.Style.ToString(), "")
                Spara_Inst("Program", "inmatningfarg", nyFarg.Name, "")
                inmatningsFont = nyFont
                inmatningsFontColor = nyFarg
            ElseIf msg = "menytext" Then
                Installning.btnMenyFont.Font = nyFont
                Installning.btnMenyFont.ForeColor = nyFarg
                Installning.btnMenyFont.Text = nyText
                Spara_Inst("Program", "menytextnamn", nyFont.Name, "")
                Spara_Inst("Program", "menytextstor", nyFont.Size.ToString(), "")
                Spara_Inst("Program", "menytextstil", nyFont.Style.ToString(), "")
                Spara_Inst("Program", "menytextfarg", nyFarg.Name, "")
                menyFont = nyFont
                menyFontColor = nyFarg
            End If
        End If
    End Sub

    ''' <summary>
    ''' Turns the modifier keys held while a chart is started into the four print-mode flags.
    ''' Exactly one branch runs, and each branch turns on one mode.
    ''' </summary>
    Private Sub Tavla_Starta_CtrlOchAlt(Optional ByVal Htmlbool As Boolean = True)
        ' Om man också vill ha direkt Html-Förhandsgranskning för, Ctrl + Alt i menyn -> bifoga utskrift -> Html-text, 
        ' sätts bool Htmlbool=True annars sätts samma bool till false
        On Error Resume Next

        ' All flags are reset first so no mode carries over from the previous start.
        ' FriståendeUtskrift defaults to True and only Shift+Alt clears it.
        ModalUtskrift = False
        SkrivDirektHtml = False
        FleraUtskriftsFönster = False
        FriståendeUtskrift = True

        ' Order matters: Shift+Alt is tested before Alt alone, and Ctrl+Alt before Ctrl alone, so
        ' Shift+Ctrl+Alt counts as Shift+Alt.
        If My.Computer.Keyboard.ShiftKeyDown And My.Computer.Keyboard.AltKeyDown Then
            FriståendeUtskrift = False
            FleraUtskriftsFönster = True
        ElseIf My.Computer.Keyboard.CtrlKeyDown And My.Computer.Keyboard.AltKeyDown Then
            ModalUtskrift = True
        ElseIf My.Computer.Keyboard.CtrlKeyDown And Htmlbool = True Then
            SkrivDirektHtml = True
        ElseIf My.Computer.Keyboard.AltKeyDown Then
            FleraUtskriftsFönster = True
        Else
            ' With no modifier held, an already open preview is closed first so that the new chart
            ' replaces it.
            If IsFormOpen(Ppd) Then Ppd.Close()
            FleraUtskriftsFönster = True
        End If
    End Sub

    '-------------------Start tavla-----------------------

    Public Function Tavla_Namn(ByVal nr As Integer) As String
        ' Maps the chart numbers 1 to 15 to the chart-name values; any other number returns an
        ' empty string.
        On Error Resume Next
        Dim ftnamn As String = ""
        Select Case nr
            Case 1
                ftnamn = Antavla
            Case 2
                ftnamn = Solfjader
            Case 3
                ftnamn = Antabell
            Case 4
                ftnamn = Ansedel
            Case 5
                ftnamn = Familjeakt
            Case 6
                ftnamn = Ättlingar
            Case 7
                ftnamn = Stamtavla
            Case 8
                ftnamn = Stamtabell
            Case 9
                ftnamn = Fjärilstavla
            Case 10
                ftnamn = Kusintavla
            Case 11
                ftnamn = Födelselista
            Case 12
                ftnamn = Vigsellista
            Case 13
                ftnamn = Dödlista
            Case 14
                ftnamn = Gårdstavla
            Case 15
                ftnamn = Ortstavla
        End Select
        Return ftnamn
    End Function

    ''' <summary>
    ''' A tPers of 0 takes the person from the first person box and clears the search state. A
    ''' positive tPers overrides the person, and a negative one keeps the previous pnAktTavla.
    ''' </summary>
    Public Sub Tavla_Starta(ByVal tavla As String, ByVal musKnapp As Windows.Forms.MouseButtons, Optional ByVal internNr As Int32 = 0, Optional ByVal tPers As Int64 = 0)
        On Error Resume Next

        ' Alt i start proc
        '------------------
        Dim Htmlbool As Boolean = True
        ' These three charts get no direct HTML output from a plain Ctrl press.
        If tavla = Solfjader Or
                tavla = Kusintavla Or
                tavla = Fjärilstavla Then

            Htmlbool = False
        End If
        Tavla_Starta_CtrlOchAlt(Htmlbool)

        ' Stops when no print mode was chosen.
        If FleraUtskriftsFönster = False And
            SkrivDirektHtml = False And
            ModalUtskrift = False Then Exit Sub

        MDIBranero.Cursor = Cursors.WaitCursor

        ' The row, colour, style and font arrays are shrunk to one element so that nothing from
        ' the previous chart is printed.
        ReDim m(0), mm(0), mFarg(0), mStil(0), mFont(0), mmFarg(0), mmStil(0), mmFont(0), pnrAttl(0)

        AktTavla = tavla
        SolfjaderNr = 0
        If tPers = 0 Then
            Sok_pn1 = 0
            Sok_pn2 = 0
            sokRelBool = False
            pnAktTavla = pRuta(0).Tag
        Else
            If tPers > 0 Then pnAktTavla = tPers
        End If
        pn2AktTavla = 0
        fnFamAkt = 0

        If tavla = Familjeakt Or
                tavla = Fjärilstavla Then

            ' offs is 1 unless internNr is given. It is passed with pnAktTavla and the just-reset
            ' pn2AktTavla to FamiljeNrPartner, whose result becomes fnFamAkt.
            Dim offs As Integer = 1
            If internNr <> 0 Then offs = internNr
            fnFamAkt = FamiljeNrPartner(pnAktTavla, offs, pn2AktTavla)
        ElseIf skarp AndAlso tavla = Solfjader Then
            ' The fan variant is read from the chart's own settings section. 0 (unset) falls back
            ' to variant 1, and variant 5 uses two people.
            SolfjaderNr = Hamta_Inst(tavla, "solfjader", "Install")
            If SolfjaderNr = 0 Then SolfjaderNr = 1
            If SolfjaderNr = 5 Then
                pnAktTavla = pRuta(0).Tag
                ' For variant 5, the second person comes from the first AktuellPersonK box when
                ' that form is open, otherwise from the second mRuta box if it is visible. Failing
                ' both, pn2AktTavla stays 0.
                If IsFormOpen(AktuellPersonK) Then
                    pn2AktTavla = pRutaK(0).Tag
                ElseIf mRuta(1).Visible Then
                    pn2AktTavla = mRuta(1).Tag
                End If
            End If
        End If

        TavleTyp = "Utskrift"
        antRaderITavla = 0
        antal_sidor = 0
        antalRader = 0
        Dim helskarp As String
        ' The setting is stored as text, so only the exact string "True" turns HTML output on.
        helskarp = Hamta_Inst("Print", "html", "Install")

        UtskriftHtml = (helskarp = "True")
        If UtskriftHtml Or SkrivDirektHtml Then
            OK_Html_Direkt(RefGardInmat, tavla, pnAktTavla, "")
            ' Cleared after use so that the next start does not repeat direct HTML.
            SkrivDirektHtml = False
        Else
            ' Variant 5 without both people aborts before any preparation, after restoring the
            ' cursor.
            If SolfjaderNr = 5 AndAlso (pnAktTavla = 0 Or pn2AktTavla = 0) Then
                MDIBranero.Cursor = Cursors.Default
                Ppd.Focus()
                Exit Sub
            End If
            Dim nuStartaUtskrift As Boolean
            'Nedan söks bl a UtskriftsRader, Familj osv
            If Tavla_Starta_Prep(AktTavla) Then
                ' The birth, death and marriage lists decide for themselves whether anything is
                ' printed. Chart names containing a colon go to Tavla_listX and get their heading
                ' afterwards. Other charts build the heading first and print only when a person is
                ' chosen.
                If tavla = Födelselista Or
                    tavla = Dödlista Then
                    nuStartaUtskrift = Tavla_listFodDod(tavla, musKnapp, False)
                ElseIf tavla = Vigsellista Then
                    nuStartaUtskrift = Tavla_listVigsel(tavla, musKnapp, False)
                ElseIf InStr(1, tavla, ":", CompareMethod.Text) > 0 Then
                    nuStartaUtskrift = Tavla_listX(tavla, musKnapp, False)
                    'Arkiv, Rubrik står inte i FilterArkivet utan i listboxen
                    Tavla_Starta_Rubrik(AktTavla, pnAktTavla, pn2AktTavla)
                Else
                    Tavla_Starta_Rubrik(AktTavla, pnAktTavla, pn2AktTavla)
                    nuStartaUtskrift = (pnAktTavla <> 0)
                End If
                If nuStartaUtskrift Then
                    ' A fresh preview dialog is created for each printout that starts.
                    Ppd = New System.Windows.Forms.PrintPreviewDialog
                    InitializePrintPreviewDialog(Ppd)
                End If

            End If
        End If
        MDIBranero.Cursor = Cursors.Default
        ' This also runs when no new preview was made, so the existing Ppd, if any, receives
        ' focus.
        Ppd.Focus()
    End Sub

    '====================================================================
    Public Sub Tavla_Starta_Rubrik(ByVal tavla As String, ByVal pn As Int64, ByVal pn2 As Int64)
        ' Turns the template held in the shared Rubrik into the printed heading and overwrites
        ' Rubrik (and Rubrik2 for fan variant 5), so the template must still be in Rubrik when
        ' this is called.
        On Error Resume Next
        MDIBranero.Cursor = Cursors.WaitCursor
        Dim n As Integer = 0, x As Integer = 0
        Dim vcrRub As String = ""
        ' Person-based charts fill the template from the database through TavleRad.
        If tavla = Antavla Or
            tavla = Solfjader Or
            tavla = Antabell Or
            tavla = Ansedel Or
            tavla = Familjeakt Or
            tavla = Ättlingar Or
            tavla = Stamtavla Or
            tavla = Stamtabell Or
            tavla = Fjärilstavla Or
            tavla = Kusintavla Or
            tavla = Gårdstavla Or
            tavla = Ortstavla Then

            ' One connection serves every TavleRad call here and is closed once the heading is
            ' built.
            Dim conn As New OleDbConnection(ConnString(""))
            conn.Open()

            Dim tbFram As String = ""
            Dim tbRubr As String = ""
            If tavla = Familjeakt Or
                tavla = Fjärilstavla Then

                ' For the two-person charts, the text before the first "[" is a fixed prefix and
                ' the rest is the template, applied to pn and then to pn2. For example, prefix P
                ' and template T give "P " & row(pn, T) & " " & row(pn2, T).
                n = InStr(1, Rubrik, "[", CompareMethod.Text)
                If n > 0 Then tbFram = Microsoft.VisualBasic.Left(Rubrik, n - 1)
                tbRubr = Mid(Rubrik, n)
                Rubrik = TavleRad(pn, 0, tbRubr, conn, 0)
                Rubrik = tbFram & " " & Rubrik & " " & TavleRad(pn2, 0, tbRubr, conn, 0)

            Else
                ' Other charts use the whole Rubrik as the template; Rubrik2 is filled for the
                ' second person only in fan variant 5.
                tbRubr = Rubrik
                Rubrik = TavleRad(pn, 0, tbRubr, conn, 0)
                If SolfjaderNr = 5 Then
                    Rubrik2 = TavleRad(pn2, 0, tbRubr, conn, 0)
                End If

            End If
            conn.Close()

        ElseIf InStr(1, tavla, ":", CompareMethod.Text) > 0 Then ' detta görs istället lite för hand

            ' Archive headings are built by hand. The text before the first "[T" is kept, and each
            ' five-character token whose fifth character is a digit d appends a space and delRub(d
            ' - 1).
            n = InStr(1, Rubrik, "[T", CompareMethod.Text)  'om rubriken består av mer än 1 rad
            If n > 0 Then
                vcrRub = Trim(Microsoft.VisualBasic.Left(Rubrik, n - 1))
                Rubrik = Trim(Mid(Rubrik, n))
                n = InStr(1, Rubrik, "[T", CompareMethod.Text) 'har allt kollats
                Do Until n = 0
                    ' Rubrik was trimmed to start at a token, so its fifth character is that
                    ' token's digit; for example, digit 2 gives x = 1 and appends delRub(1).
                    ' Indexes outside delRub are skipped.
                    x = CDbl(Mid(Rubrik, 5, 1)) - 1
                    If x >= 0 And UBound(delRub) >= x Then vcrRub &= " " & delRub(x)
                    ' Dropping the five token characters moves on to the next token; text after
                    ' the prefix that is not part of a token is not carried into the result.
                    Rubrik = Trim(Mid(Rubrik, n + 5))
                    n = InStr(1, Rubrik, "[T", CompareMethod.Text) 'har allt kollats
                Loop
                ' A Rubrik without "[T" is left unchanged.
                Rubrik = vcrRub
            End If
        End If
        MDIBranero.Cursor = Cursors.Default
    End Sub

End Module
