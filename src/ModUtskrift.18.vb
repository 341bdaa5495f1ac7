' Moves print-board settings between the InstallTavla form and the stored settings, and supplies
' heading and body templates for each board type. Installningar_Tavla_OK reads the form's controls
' and writes them through Spara_Inst: first the shared Program and Print sections, then keys under
' a section named after the board itself, with the board type deciding which keys are written.
' Installningar_Tavla_Sparade reads a board's saved heading and body text back through Hamta_Inst,
' and Installningar_Tavla_Default builds built-in ones from the board name. Both of those return
' the heading and pass the body back through the ByRef tText argument, so a caller gets two
' strings from one call.
Partial Module ModUtskrift

#Region "konstanter"

#End Region


    ''' <summary>
    ''' Saves the current state of InstallTavla for the board named by tavla. Program and Print keys
    ''' are written for every board, and the per-board keys go under a section whose name is tavla
    ''' itself.
    ''' </summary>
    Public Sub Installningar_Tavla_OK(ByVal tavla As String, ByVal musKnapp As MouseButtons)

        ' Any statement that raises an error is skipped, so a failing control read or conversion
        ' loses only that one setting and the later saves still run.
        On Error Resume Next

        Spara_Inst("Program", "htmlarkiv", InstallTavla.txtHtmlArkiv.Text, "")
        Spara_Inst("Program", "pdfarkiv", InstallTavla.txtPdfArkiv.Text, "")

        Spara_Inst("Print", "ramTjock", InstallTavla.txtRamTjock.Text, "Install")
        Spara_Inst("Print", "rutTjock", InstallTavla.txtRutTjock.Text, "Install")
        Spara_Inst("Print", "linjeTjock", InstallTavla.txtLinjeTjock.Text, "Install")
        ' The chosen colour is read from each combo's BackColor, not its text, and stored by
        ' Color.Name. A known colour gives its name, and any other colour gives its hex ARGB
        ' string.
        Spara_Inst("Print", "ramFarg", InstallTavla.comboRamFarg.BackColor.Name, "Install")
        Spara_Inst("Print", "rutFarg", InstallTavla.comboRutFarg.BackColor.Name, "Install")
        Spara_Inst("Print", "linjeFarg", InstallTavla.comboLinjeFarg.BackColor.Name, "Install")

        Spara_Inst("Print", "ramTyp", InstallTavla.ComboRamTyp.Text, "Install")
        Spara_Inst("Print", "ramAntal", InstallTavla.RamAntal.Text, "Install")
        Spara_Inst("Print", "ramMatt", InstallTavla.RamMatt.Text, "Install")
        Spara_Inst("Print", "rutTyp", InstallTavla.ComboRutTyp.Text, "Install")
        Spara_Inst("Print", "rutMatt", InstallTavla.RutMatt.Text, "Install")
        Spara_Inst("Print", "bakBild", InstallTavla.txtBakgrund.Text, "Install")

        ' Check states are stored as the strings "True" or "False" through Boolean.ToString.
        Spara_Inst("Print", "ram", InstallTavla.chkRam.Checked.ToString, "Install")
        Spara_Inst("Print", "ruta", InstallTavla.chkRuta.Checked.ToString, "Install")
        Spara_Inst("Print", "linje", InstallTavla.chkLinje.Checked.ToString, "Install")
        Spara_Inst("Print", "bild", InstallTavla.chkBakgrund.Checked.ToString, "Install")
        Spara_Inst("Print", "branero", InstallTavla.chkBranero.Checked.ToString, "Install")
        Spara_Inst("Print", "datum", InstallTavla.chkDatum.Checked.ToString, "Install")
        Spara_Inst("Print", "klock", InstallTavla.chkKlock.Checked.ToString, "Install")
        Spara_Inst("Print", "forskare", InstallTavla.chkForskare.Checked.ToString, "Install")
        Spara_Inst("Print", "databas", InstallTavla.chkDatabas.Checked.ToString, "Install")
        Spara_Inst("Print", "sidnr", InstallTavla.ComboSidNr.Text, "Install")

        Spara_Inst("Print", "margTop", InstallTavla.mrgTop.Text, "Install")
        Spara_Inst("Print", "margBot", InstallTavla.mrgBot.Text, "Install")
        Spara_Inst("Print", "margVan", InstallTavla.mrgVan.Text, "Install")
        Spara_Inst("Print", "margHog", InstallTavla.mrgHog.Text, "Install")

        Spara_Inst("Print", "rubovanram", InstallTavla.chkRubrik.Checked.ToString, "Install")
        Spara_Inst("Print", "rubcentr", InstallTavla.chkRubCentr.Checked.ToString, "Install")

        ' The point is replaced with a comma so line spacing is stored with a comma decimal
        ' separator. A value below 0.5 after CInt rounding becomes "0,5", and one above 5 becomes
        ' "5".
        Dim rad As String = InstallTavla.radAvst.Text
        ' InStr returns 0 when the text has no point, so in that case the text is left unchanged,
        ' for example "1,5" stays "1,5" while "1.5" becomes "1,5".
        Dim kommaPos As Integer = InStr(1, rad, ".", CompareMethod.Text)
        If kommaPos > 0 Then
            Mid$(rad, kommaPos, 1) = ","
        End If
        If CInt(rad) < 0.5 Then rad = "0,5"
        If CDbl(rad) > 5 Then rad = "5"
        Spara_Inst("Print", "radAvst", rad, "Install")

        Spara_Inst("Print", "liggande", InstallTavla.radioLiggande.Checked.ToString, "Install")

        ' Besides being stored, the orientation is put straight into the MDI page-setup settings,
        ' so the shared page settings take the new value at once.
        MDIBranero.MDIPageSetupDialog.PageSettings.Landscape = InstallTavla.radioLiggande.Checked

        Spara_Inst("Print", "maxbutton", InstallTavla.radioMax.Checked.ToString, "Install")

        ' From here on the section is the board name, so each board type keeps its own heading,
        ' body text and options.
        Spara_Inst(tavla, "rubrik", InstallTavla.Rubrik.Text, "Install")
        Spara_Inst(tavla, "text", InstallTavla.Uppgifter.Text, "Install")
        ' Ortstavla har ingen datumcombo
        If tavla <> Ortstavla Then
            ' A missing Tag and an empty Tag are both saved as "0", so the datum key always
            ' receives a non-empty value for these boards.
            If InstallTavla.ComboDatum.Tag Is Nothing Then
                rad = "0"
            Else
                If InstallTavla.ComboDatum.Tag.ToString = "" Then
                    rad = "0"
                Else
                    rad = InstallTavla.ComboDatum.Tag.ToString
                End If
            End If
            Spara_Inst(tavla, "datum", rad, "Install")
        End If
        ' The generation count is saved only for these board types, which are the ones whose
        ' settings include ComboAntalLed.
        If tavla = Antavla Or tavla = Solfjader Or tavla = Antabell Or tavla = Stamtavla _
            Or tavla = Stamtabell Or tavla = Ättlingar Or tavla = Fjärilstavla Or tavla = Kusintavla Then
            Spara_Inst(tavla, "antled", InstallTavla.ComboAntalLed.Text, "Install")
        End If
        If tavla = Solfjader Then
            ' All five boxes write the same key in order 1 to 5, so when several are checked the
            ' last write comes from the highest one. For example, with boxes 2 and 4 checked the
            ' final call writes "4". When none is checked, nothing is written.
            If InstallTavla.chkSolfjader1.Checked = True Then Spara_Inst(tavla, "solfjader", "1", "Install")
            If InstallTavla.chkSolfjader2.Checked = True Then Spara_Inst(tavla, "solfjader", "2", "Install")
            If InstallTavla.chkSolfjader3.Checked = True Then Spara_Inst(tavla, "solfjader", "3", "Install")
            If InstallTavla.chkSolfjader4.Checked = True Then Spara_Inst(tavla, "solfjader", "4", "Install")
            If InstallTavla.chkSolfjader5.Checked = True Then Spara_Inst(tavla, "solfjader", "5", "Install")
        End If

        ' ortstavla saknar flera kontroller
        If tavla <> Ortstavla Then
            Spara_Inst(tavla, "tillnamn", InstallTavla.ComboTilltalsnamn.Text, "Install")
        End If
        If tavla = Familjeakt Then
            Spara_Inst(tavla, "familj", InstallTavla.ComboFamilj.Text, "Install")
        End If
        If tavla = Antavla Or tavla = Antabell Or tavla = Solfjader Then
            Spara_Inst(tavla, "vigsel", InstallTavla.ComboVigsel.Text, "Install")
            Spara_Inst(tavla, "numtyp", InstallTavla.ComboNumtyp.Text, "Install")
            Spara_Inst(tavla, "startnr", InstallTavla.txtStartNr.Text, "Install")
            Spara_Inst(tavla, "anforlust", InstallTavla.chkAnforlust.Checked, "Install")
            Spara_Inst(tavla, "anfortext", InstallTavla.txtAnforlust.Text, "Install")
        End If
        If tavla = Ättlingar Then
            Spara_Inst(tavla, "numtyp", InstallTavla.ComboNumtyp.Text, "Install")
        End If
        If tavla = Ättlingar Or tavla = Stamtabell Or tavla = Stamtavla Or tavla = Antabell Then
            Spara_Inst(tavla, "beteckning", InstallTavla.ComboMake.Text, "Install")
        End If
        If tavla = Antabell Or tavla = Stamtabell Then
            Spara_Inst(tavla, "register", InstallTavla.chkRegister.Checked, "Install")
        End If
        ' Picture settings apply only to these six board types. The flag is written as the literal
        ' strings "True" or "False".
        If tavla = Antavla Or tavla = Ansedel Or tavla = Familjeakt _
        Or tavla = Stamtavla Or tavla = Gårdstavla Or tavla = Ortstavla Then
            If InstallTavla.chkBild.Checked Then
                Spara_Inst(tavla, "bild", "True", "Install")
            Else
                Spara_Inst(tavla, "bild", "False", "Install")
            End If
            ' Non-numeric height text saves nothing, so any earlier stored height is left as it
            ' was. There is no lower bound, only an upper cap.
            If IsNumeric(InstallTavla.txtBildhojd.Text) Then
                Dim bildhojd As Integer = InstallTavla.txtBildhojd.Text
                ' The cap depends on the board: 100 for Ansedel and Gårdstavla, 70 for the rest. A
                ' height of 85 is kept for Ansedel but is stored as 70 for Antavla.
                If tavla = Ansedel Or tavla = Gårdstavla Then
                    If bildhojd > 100 Then bildhojd = 100
                Else
                    If bildhojd > 70 Then bildhojd = 70
                End If
                Spara_Inst(tavla, "bildhojd", bildhojd, "Install")
            End If
        End If

        If tavla = Antavla Or tavla = Stamtavla Then
            Spara_Inst(tavla, "ruthojd", InstallTavla.txtRutHojd.Text, "Install")
        End If

        ' spara storlekar då det gäller kolumner
        If InStr(1, tavla, ":", CompareMethod.Text) > 0 Then
            ' A board name containing a colon is treated as a column layout, and only those names
            ' store the column sizes from txtKolumner.
            Spara_Inst(tavla, "kolumner", InstallTavla.txtKolumner.Text, "Install")
        End If

    End Sub

    ''' <summary>
    ''' Returns the heading stored for tavla and passes its stored body text back through tText.
    ''' Either one is an empty string when Hamta_Inst returns nothing for it.
    ''' </summary>
    Private Function Installningar_Tavla_Sparade(ByVal tavla As String, ByRef tText As String _
                                                 ) As String
        ' Returnerar också texten till tavlan tText

        On Error Resume Next

        Dim returText As String = ""
        Dim rubrikText As String = ""

        Dim sparadText = Hamta_Inst(tavla, "rubrik", "Install")
        If sparadText <> "" Then
            rubrikText = sparadText
        Else
            rubrikText = ""
        End If

        ' tText is only assigned at the end, so a caller's variable is replaced with "" when no
        ' body text is stored, not left holding its old value.
        Dim tTextLoad As String = Hamta_Inst(tavla, "text", "Install")
        If tTextLoad <> "" Then
            returText = tTextLoad
        End If

        tText = returText

        Return rubrikText

    End Function
    ''' <summary>
    ''' Builds the built-in heading and body template for tavla without reading any settings. The
    ''' heading is returned and the body is passed back through tText.
    ''' </summary>
    Private Function Installningar_Tavla_Default(ByVal tavla As String, ByRef tText As String _
                                                ) As String
        ' läser alla installningar för aktuell tavla och kontroll mask
        On Error Resume Next

        Dim returText As String = ""
        Dim rubrikText As String = ""

        ' The heading starts as the board name in upper case, and placeholder tokens are then
        ' added for most board types.
        rubrikText = UCase(tavla)

        ' Birth, marriage and death lists keep the bare upper-case name as their heading, and so
        ' do column layouts, whose names contain a colon.
        If tavla = Födelselista Or tavla = Vigsellista Or tavla = Dödlista Then
            ' inget loss
        Else
            If InStr(1, tavla, ":", CompareMethod.Text) > 0 Then
                ' inget loss för kolumner
            Else
                If tavla = Ortstavla Then
                    rubrikText &= " [Ort"
                Else
                    If tavla = Gårdstavla Then
                        rubrikText &= " [Gård [Ort"
                    Else
                        ' Any other board gets the person tokens added, so a name "abc" gives the
                        ' heading "ABC [P1 [P4 [P5 *[P6 [P8".
                        rubrikText &= " [P1 [P4 [P5 *[P6 [P8"
                    End If
                End If
            End If
        End If

        ' Select Case takes the first Case whose value equals tavla. Names that match no Case fall
        ' through to the three-line template under Case Else.
        Select Case tavla

            Case Antavla, Solfjader
                returText = "[P1 [P4 [P5" & vbCrLf
                returText &= "*[P6 [P8 [P9" & vbCrLf
                returText &= "†[P12 [P14 [P15" & vbCrLf
                returText &= "gift [V1 i [V2"

            Case Antabell
                returText = "[Mellan Generation [nr" & vbCrLf
                returText &= "[P1 [P4 [P5 *[P6 [P8 †[P12 [P14" & vbCrLf
                returText &= "     Vigsel: [V1 [V2" & vbCrLf
                returText &= "[linje"

            Case Ansedel, Familjeakt
                returText = "[P1 [P4 [P5" & vbCrLf
                returText &= "*[P6 [P8 [P9" & vbCrLf
                returText &= "†[P12 [P14 [P15" & vbCrLf
                returText &= "[linje" & vbCrLf
                returText &= "[FarFar: [P1 [P4 [P5 *[P6 [P8" & vbCrLf
                returText &= "[MorMor: [P1 [P4 [P5 *[P6 [P8" & vbCrLf
                returText &= "[Far     Vigsel: [V1 [V2" & vbCrLf
                returText &= "[linje" & vbCrLf
                returText &= "[Familj" & vbCrLf
                returText &= "  Fam: " & vbCrLf
                ' Ansedel and Familjeakt share the same template, except that only Ansedel gets
                ' the extra person line inside the family block.
                If tavla = Ansedel Then returText &= "  [P1 [P4 [P5 *[P6 [P8" & vbCrLf
                returText &= "   Vigsel: [V1 [V2" & vbCrLf
                returText &= "     [B[nr: [P1 [P4 *[P6 [P8" & vbCrLf
                returText &= "[Text" & vbCrLf
                returText &= "Slut familj]" & vbCrLf
                returText &= "[linje" & vbCrLf
                returText &= "[Text"

            Case Ättlingar
                returText = "[P1 [P4 [P5 *[P6 [P8 †[P12 [P14"

            Case Stamtabell
                returText = "[MellanGENERATION [nr" & vbCrLf
                returText &= "    [P1 [P4 [P5 *[P6 [P8 †[P12 [P14" & vbCrLf
                returText &= "[linje"

            Case Stamtavla, Kusintavla, Fjärilstavla
                returText = "[P1 [P4 [P5" & vbCrLf
                returText &= "*[P6 [P8 [P9" & vbCrLf
                returText &= "†[P12 [P14 [P15"

            ' Each list type first gets its own opening line. All three then share the same tail,
            ' in which the FarFar and MorMor parts are joined on one line by " \" before the
            ' closing [linje.
            Case Födelselista, Dödlista, Vigsellista
                Select Case tavla
                    Case Födelselista
                        returText = "*[P6 [P8 [P9 [P1 [P4 [P5 †[P12 [P14 [P15" & vbCrLf
                    Case Dödlista
                        returText = "†[P12 [P14 [P15 [P1 [P4 [P5 *[P6 [P8 [P9" & vbCrLf
                    Case Vigsellista
                        returText = "[V1 [V2" & vbCrLf & "[P1 [P4 [P5 *[P6 [P8" & vbCrLf
                End Select
                returText &= "[FarFar: [P1 [P4 [P5 *[P6 [P8"
                returText &= " \[MorMor: [P1 [P4 [P5 *[P6 [P8" & vbCrLf
                returText &= "[linje"

            ' Each name returned by ModCreateDbase.tbX for indexes 1 to 9 is a possible Case
            ' value. Among those names, the ones containing "Hemman" get a family layout, and the
            ' rest get the standard three-line person template.
            Case ModCreateDbase.tbX(1), ModCreateDbase.tbX(2), ModCreateDbase.tbX(3),
                ModCreateDbase.tbX(4), ModCreateDbase.tbX(5), ModCreateDbase.tbX(6),
                ModCreateDbase.tbX(7), ModCreateDbase.tbX(8), ModCreateDbase.tbX(9)

                If InStr(1, tavla, "Hemman", CompareMethod.Text) > 0 Then
                    returText = "[T1:2  [T1:4" & vbCrLf
                    returText &= "\[P4 [P5 \[P6+ \ \[P12+" & vbCrLf
                    returText &= "[Far\  F: [P4 [P5, [T1:2 \[P6+ \[V1 \[P12+" & vbCrLf
                    returText &= "[Mor\  M: [P4 [P5 \[P6+ \[V1 \[P12+" & vbCrLf
                    returText &= "[Familj" & vbCrLf
                    returText &= "\G: [P4 [P5 \[P6+ \[V1 \[P12+" & vbCrLf
                    returText &= "[B\    [nr [P4 \[P6+ \[V1 \[P12+" & vbCrLf
                    returText &= "Slut familj]" & vbCrLf
                    returText &= "[linje"
                Else
                    returText = "[P1 [P4 [P5" & vbCrLf
                    returText &= "*[P6 [P8 [P9" & vbCrLf
                    returText &= "†[P12 [P14 [P15"
                End If

            ' Ortstavla's template starts from the empty returText and ends with a line break
            ' after [Bildtext, unlike most other templates.
            Case Ortstavla
                returText &= "[Text" & vbCrLf
                returText &= "[Bild" & vbCrLf
                returText &= "[Bildtext" & vbCrLf

            ' Gårdstavla pairs each plain label line with a bracketed token line after it, ending
            ' with the web token and no trailing line break.
            Case Gårdstavla
                returText &= "[Gård [Ort" & vbCrLf
                returText &= "Text" & vbCrLf
                returText &= "[Text" & vbCrLf
                returText &= "Bild" & vbCrLf
                returText &= "[Bild" & vbCrLf
                returText &= "Ägare" & vbCrLf
                returText &= "[Ägare" & vbCrLf
                returText &= "Födda" & vbCrLf
                returText &= "[Födda" & vbCrLf
                returText &= "Döda" & vbCrLf
                returText &= "[Döda" & vbCrLf
                returText &= "Bilder" & vbCrLf
                returText &= "[Bilder" & vbCrLf
                returText &= "Webadresser" & vbCrLf
                returText &= "[Web"
            Case Else
                returText = "[P1 [P4 [P5" & vbCrLf
                returText &= "*[P6 [P8 [P9" & vbCrLf
                returText &= "†[P12 [P14 [P15"
        End Select

        ' tText always receives a template here, because every branch of the Select Case assigns
        ' or appends text to returText.
        tText = returText

        Return rubrikText

    End Function

End Module
