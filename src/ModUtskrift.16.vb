' Fills the InstallTavla settings dialog for one chart or report kind, named by tavla, from stored
' settings read through Hamta_Inst. Installningar_Tavla_Befolka first resets the optional controls
' to disabled. It then enables, fills and presets only those that apply to that kind, reading them
' from the tavla section. Finally it loads the page-wide print settings kept under the "Print"
' section, which every kind shares. The two helper subs fill the frame and cell type lists, and
' this must happen before the stored text is applied, because the first list item is the fallback.
' The fonts and colours read here are also kept in module-level fields, not only on the dialog's
' buttons.
Partial Module ModUtskrift

    ''' <summary>
    ''' Builds the whole dialog state for one kind; tavla is compared against the module's
    ''' chart-kind values, and every stored value is read with "Install" as the third argument.
    ''' </summary>
    Private Sub Installningar_Tavla_Befolka(ByVal tavla As String)
        ' Any failing statement, such as CInt on an empty or non-numeric stored value, is skipped
        ' and the sub carries on, so a control simply keeps its previous or designer value.
        On Error Resume Next

        Dim i As Integer : Dim antal As Integer
        Dim varde, varde2 As String

        ' Takes the first ten characters of the current date and time as text, so the sample
        ' depends on the culture's date format; DatumFormat then renders it in 13 styles, indexes
        ' 0 to 12.
        varde = Microsoft.VisualBasic.Left(Now.ToString(), 10)
        For i = 0 To 12
            InstallTavla.ComboDatum.Items.Add(DatumFormat(varde, i))
        Next i
        ' The stored "datum" value is an index into those 13 styles; when nothing is stored it
        ' falls back to 0, the first style.
        If Hamta_Inst(tavla, "datum", "Install") <> "" Then varde2 = Hamta_Inst(tavla, "datum", "Install") Else varde2 = "0"
        InstallTavla.ComboDatum.Text = DatumFormat(varde, CInt(varde2))
        InstallTavla.ComboTilltalsnamn.Items.Add("Alla namn")
        InstallTavla.ComboTilltalsnamn.Items.Add("Versalt tilltalsnamn")
        InstallTavla.ComboTilltalsnamn.Items.Add("Endast tilltalsnamn")
        varde2 = "Alla namn"
        If Hamta_Inst(tavla, "tillnamn", "Install") <> "" Then varde2 = Hamta_Inst(tavla, "tillnamn", "Install")
        InstallTavla.ComboTilltalsnamn.Text = varde2
        ' Place charts do not offer the choice of which given names to show.
        If tavla = Ortstavla Then InstallTavla.ComboTilltalsnamn.Enabled = False
        If tavla = Antavla Or tavla = Solfjader Or tavla = Antabell Or tavla = Stamtabell Or tavla = Stamtavla Or tavla = Ättlingar Or tavla = Fjärilstavla Or tavla = Kusintavla Then
            InstallTavla.ComboAntalLed.Enabled = True
            For i = 3 To 15
                ' Skips values above 10, and also 3 for Antavla, so Antavla lists 4 to 10 and the
                ' other listed kinds list 3 to 10.
                If (tavla = Antavla And i < 4) Or i > 10 Then
                Else
                    InstallTavla.ComboAntalLed.Items.Add(i)
                End If
            Next i
        Else
            InstallTavla.ComboAntalLed.Enabled = False
        End If
        ' Every optional control is switched off here, including the generation combo enabled just
        ' above; the branches below switch back on only what the current kind uses.
        InstallTavla.ComboAntalLed.Enabled = False
        InstallTavla.ComboVigsel.Enabled = False
        InstallTavla.ComboMake.Enabled = False
        InstallTavla.ComboNumtyp.Enabled = False
        InstallTavla.lblStartNr.Enabled = False
        InstallTavla.txtStartNr.Enabled = False
        InstallTavla.chkAnforlust.Enabled = False
        InstallTavla.txtAnforlust.Enabled = False
        InstallTavla.chkLedord.Enabled = False
        InstallTavla.txtLedord.Enabled = False
        InstallTavla.txtLedord.Enabled = False
        InstallTavla.chkRegister.Enabled = False
        InstallTavla.chkBild.Enabled = False
        InstallTavla.txtBildhojd.Enabled = False
        InstallTavla.txtBildhojd.Enabled = False
        InstallTavla.txtRutHojd.Enabled = False
        If tavla = Stamtavla Or tavla = Stamtabell Or tavla = Ättlingar Then
            ' For these descendant charts, a missing or zero "antled" value becomes 4 generations;
            ' antal starts at 0, so an empty setting leaves it at 0 and then 4.
            If Hamta_Inst(tavla, "antled", "Install") <> "" Then
                antal = CInt(Hamta_Inst(tavla, "antled", "Install"))
            End If
            If antal = 0 Then antal = 4
            InstallTavla.ComboAntalLed.Text = antal.ToString
            InstallTavla.ComboAntalLed.Enabled = True
            InstallTavla.chkRegister.Enabled = True
            If tavla = Ättlingar Then
                InstallTavla.lblAutonr.Text = "Gen-nr"
                InstallTavla.ComboNumtyp.Text = Hamta_Inst(tavla, "numtyp", "Install")
                InstallTavla.ComboNumtyp.Enabled = True
                InstallTavla.ComboNumtyp.Items.Add("Utan nr")
                InstallTavla.ComboNumtyp.Items.Add("Med nr")
            End If
        ElseIf tavla = Fjärilstavla Or tavla = Kusintavla Then
            ' Butterfly and cousin charts use the same rule but default to 3 generations.
            If Hamta_Inst(tavla, "antled", "Install") <> "" Then
                antal = CInt(Hamta_Inst(tavla, "antled", "Install"))
            End If
            If antal = 0 Then antal = 3
            InstallTavla.ComboAntalLed.Text = antal.ToString
            InstallTavla.ComboAntalLed.Enabled = True
        ElseIf tavla = Antavla Or tavla = Solfjader Or tavla = Antabell Then
            ' Ancestor kinds apply the stored generation count directly, even when it is empty.
            InstallTavla.ComboAntalLed.Text = Hamta_Inst(tavla, "antled", "Install")
            InstallTavla.ComboNumtyp.Text = Hamta_Inst(tavla, "numtyp", "Install")
            InstallTavla.ComboAntalLed.Enabled = True
            InstallTavla.chkAnforlust.Enabled = True
            InstallTavla.txtAnforlust.Enabled = True
            InstallTavla.chkRegister.Enabled = True
            InstallTavla.ComboNumtyp.Enabled = True
            InstallTavla.ComboNumtyp.Items.Add("")
            InstallTavla.ComboNumtyp.Items.Add("Löpnr")
            InstallTavla.ComboNumtyp.Items.Add("Hager")
            InstallTavla.ComboNumtyp.Items.Add("fmfm")
            InstallTavla.ComboNumtyp.Items.Add("fm fm")
            InstallTavla.ComboNumtyp.Items.Add("FM FM")
            InstallTavla.lblStartNr.Enabled = True
            InstallTavla.txtStartNr.Enabled = True
            ' The start number defaults to 1. Passing a stored value through CInt and back
            ' normalises it, so "007" is shown as "7".
            varde2 = CStr(1)
            If Hamta_Inst(tavla, "startnr", "Install") <> "" Then
                varde2 = CStr(CInt(Hamta_Inst(tavla, "startnr", "Install")))
            End If
            InstallTavla.txtStartNr.Text = varde2
            InstallTavla.chkAnforlust.Checked = (Hamta_Inst(tavla, "anforlust", "Install") = "True")
            InstallTavla.txtAnforlust.Text = Hamta_Inst(tavla, "anfortext", "Install")
        End If

        ' The five fan-chart checkboxes are shown only when skarp is True and the kind is
        ' Solfjader.
        InstallTavla.lblSolfjader.Visible = (skarp = True And tavla = Solfjader)
        InstallTavla.chkSolfjader1.Visible = (skarp = True And tavla = Solfjader)
        InstallTavla.chkSolfjader2.Visible = (skarp = True And tavla = Solfjader)
        InstallTavla.chkSolfjader3.Visible = (skarp = True And tavla = Solfjader)
        InstallTavla.chkSolfjader4.Visible = (skarp = True And tavla = Solfjader)
        InstallTavla.chkSolfjader5.Visible = (skarp = True And tavla = Solfjader)
        If tavla = Solfjader Then
            ' Only one of the five boxes ends up checked. If nothing is stored, CInt fails and the
            ' statement is skipped, so antal stays 0 from its declaration, becomes 1, and box 1 is
            ' checked.
            antal = CInt(Hamta_Inst(tavla, "solfjader", "Install"))
            If antal = 0 Then antal = 1
            InstallTavla.chkSolfjader1.Checked = (antal = CDbl("1"))
            InstallTavla.chkSolfjader2.Checked = (antal = CDbl("2"))
            InstallTavla.chkSolfjader3.Checked = (antal = CDbl("3"))
            InstallTavla.chkSolfjader4.Checked = (antal = CDbl("4"))
            InstallTavla.chkSolfjader5.Checked = (antal = CDbl("5"))
        End If

        ' The marriage option, with "Mannen" as default, exists only for the three ancestor kinds.
        If tavla = Antavla Or tavla = Solfjader Or tavla = Antabell Then
            InstallTavla.ComboVigsel.Enabled = True
            InstallTavla.ComboVigsel.Items.Add("Mannen")
            InstallTavla.ComboVigsel.Items.Add("Kvinnan")
            InstallTavla.ComboVigsel.Items.Add("Båda")
            varde = "Mannen"
            If Hamta_Inst(tavla, "vigsel", "Install") <> "" Then varde = Hamta_Inst(tavla, "vigsel", "Install")
            InstallTavla.ComboVigsel.Text = varde
        End If

        ' The spouse label style defaults to "Make/Maka" when nothing is stored.
        If tavla = Ättlingar Or tavla = Stamtabell Or tavla = Stamtavla Or tavla = Antabell Then
            InstallTavla.ComboMake.Enabled = True
            InstallTavla.ComboMake.Items.Add("Ingen make/maka")
            InstallTavla.ComboMake.Items.Add("Ingen beteckning")
            InstallTavla.ComboMake.Items.Add("Make/Maka")
            InstallTavla.ComboMake.Items.Add("Make/Maka/Partner")
            InstallTavla.ComboMake.Items.Add("Make/Maka/Sambo")
            InstallTavla.ComboMake.Items.Add("Vigsel")
            InstallTavla.ComboMake.Items.Add("Vigd med")
            varde = "Make/Maka"
            If Hamta_Inst(tavla, "beteckning", "Install") <> "" Then
                varde = Hamta_Inst(tavla, "beteckning", "Install")
            End If
            InstallTavla.ComboMake.Text = varde
        End If

        ' The family choice is visible only when skarp is True for Familjeakt, and defaults to
        ' "Gemensam familj".
        InstallTavla.ComboFamilj.Visible = (skarp = True And tavla = Familjeakt)
        InstallTavla.lblFamilj.Visible = (skarp = True And tavla = Familjeakt)
        If tavla = Familjeakt Then
            varde = "Gemensam familj"
            InstallTavla.ComboFamilj.Items.Add(varde)
            InstallTavla.ComboFamilj.Items.Add("Alla familjer")
            If Hamta_Inst(tavla, "familj", "Install") <> "" Then varde = Hamta_Inst(tavla, "familj", "Install")
            InstallTavla.ComboFamilj.Text = varde
        End If
        If tavla = Antavla Or tavla = Ansedel Or tavla = Familjeakt Or tavla = Stamtavla Or tavla = Gårdstavla Or tavla = Ortstavla Then
            InstallTavla.chkBild.Enabled = True
            InstallTavla.txtBildhojd.Enabled = True

            InstallTavla.chkBild.Checked = (Hamta_Inst(tavla, "bild", "Install") = "True")

            Dim hojd As Integer
            ' Caps the stored picture height per kind: 100 for Ansedel and Gårdstavla, 50 for
            ' Ortstavla, and 70 for the rest. For example, a stored 85 stays 85 on Ansedel but
            ' shows 70 on Antavla. An empty value leaves hojd at 0.
            hojd = CInt(Hamta_Inst(tavla, "bildhojd", "Install"))
            If tavla = Ansedel Or tavla = Gårdstavla Then
                If hojd > 100 Then hojd = 100
            ElseIf tavla = Ortstavla Then
                If hojd > 50 Then hojd = 50
            Else
                If hojd > 70 Then
                    hojd = 70
                End If
            End If
            InstallTavla.txtBildhojd.Text = CStr(hojd)
        Else
            ' For kinds without pictures, the height box takes the group box background so it
            ' blends in.
            InstallTavla.txtBildhojd.BackColor = InstallTavla.grboxVarden.BackColor
        End If

        ' The final register state is decided here, overriding the earlier enabling, so only
        ' Antabell and Stamtabell keep the option.
        If tavla = Antabell Or tavla = Stamtabell Then
            InstallTavla.chkRegister.Enabled = True
            InstallTavla.chkRegister.Checked = (Hamta_Inst(tavla, "register", "Install") = "True")
        Else
            InstallTavla.chkRegister.Enabled = False
        End If

        If tavla = Antavla Or tavla = Stamtavla Then
            InstallTavla.txtRutHojd.Enabled = True
            ' VB compares a string with Nothing as if it were empty, so a missing value gives the
            ' default height of 40 for Antavla or 60 for Stamtavla.
            If Hamta_Inst(tavla, "ruthojd", "Install") <> Nothing Then
                InstallTavla.txtRutHojd.Text = Hamta_Inst(tavla, "ruthojd", "Install")
            Else
                If tavla = Antavla Then InstallTavla.txtRutHojd.Text = CStr(40) Else InstallTavla.txtRutHojd.Text = CStr(60)
            End If
        Else
            InstallTavla.txtRutHojd.BackColor = InstallTavla.grboxVarden.BackColor
        End If

        ' Column positions are offered only for kind names containing a colon, compared as text,
        ' and default to "25, 110, 135, 160".
        If InStr(1, tavla, ":", CompareMethod.Text) > 0 Then
            InstallTavla.txtKolumner.Enabled = True
            varde = "25, 110, 135, 160"
            If Hamta_Inst(tavla, "kolumner", "Install") <> "" Then varde = Hamta_Inst(tavla, "kolumner", "Install")
            InstallTavla.txtKolumner.Text = varde
        Else
            InstallTavla.txtKolumner.Enabled = False
            InstallTavla.txtKolumner.BackColor = InstallTavla.grboxVarden.BackColor
        End If

        ' Each button shows the font name and size, then a sample line in that font and colour;
        ' the second font uses the "2" suffix on the same setting keys.
        printFont = PrintFont_Hamta(tavla, "", FontStyle.Regular)
        printFontColor = FontColor_Hamta(tavla, "font", "")
        Dim txt As String
        txt = "Abcdefgh Ijklmnop Qrstuvw Xyz Åäö"
        varde = printFont.Name & " " & printFont.Size & vbCrLf
        InstallTavla.btnTextFont.Font = printFont
        InstallTavla.btnTextFont.ForeColor = printFontColor
        InstallTavla.btnTextFont.Text = varde & txt

        printFont2 = PrintFont_Hamta(tavla, "2", FontStyle.Regular)
        printFontColor2 = FontColor_Hamta(tavla, "font", "2")
        varde = printFont2.Name & " " & printFont2.Size & vbCrLf
        InstallTavla.btnTextFont2.Font = printFont2
        InstallTavla.btnTextFont2.ForeColor = printFontColor2
        InstallTavla.btnTextFont2.Text = varde & txt

        ' The HTML and PDF output folders are shown as text.
        InstallTavla.txtHtmlArkiv.Text = HtmlArkiv_Hämta()
        InstallTavla.txtPdfArkiv.Text = PdfArkiv_Hämta()

        ' Ram, ruta, linje, branero and datum count as on when nothing is stored. Klock, databas,
        ' forskare and bild need an explicit "True".
        varde = Hamta_Inst("Print", "ram", "Install")
        InstallTavla.chkRam.Checked = (varde = CStr("") Or varde = CStr("True"))

        varde = Hamta_Inst("Print", "ruta", "Install")
        InstallTavla.chkRuta.Checked = (varde = CStr("") Or varde = CStr("True"))

        varde = Hamta_Inst("Print", "linje", "Install")
        InstallTavla.chkLinje.Checked = (varde = CStr("") Or varde = CStr("True"))

        printRubrikFont = Font_Hamta("Print", "rubfont")
        ' Falls back to printRubrikFontDefault when no heading font is stored.
        If printRubrikFont Is Nothing Or printRubrikFont Is "" Then printRubrikFont = printRubrikFontDefault
        printRubrikFontColor = FontColor_Hamta("Print", "rubfont", "")
        varde = printRubrikFont.Name & " " & printRubrikFont.Size & vbCrLf
        InstallTavla.btnRubrikFont.Font = printRubrikFont
        InstallTavla.btnRubrikFont.ForeColor = printRubrikFontColor
        InstallTavla.btnRubrikFont.Text = varde & txt

        ' The list is filled first, because the fallback reads item 0, and that read would fail on
        ' an empty list.
        ComboRamTyp_Befolka(InstallTavla.ComboRamTyp)
        varde = Hamta_Inst("Print", "ramtyp", "Install")
        If varde = "" Then varde = InstallTavla.ComboRamTyp.Items.Item(0).ToString
        InstallTavla.ComboRamTyp.Text = varde

        ' The frame count and size replace the designer values only when a value is stored.
        varde = Hamta_Inst("Print", "ramAntal", "Install")
        If varde <> "" Then InstallTavla.RamAntal.Text = varde

        varde = Hamta_Inst("Print", "ramMatt", "Install")
        If varde <> "" Then InstallTavla.RamMatt.Text = varde

        ComboRutTyp_Befolka(InstallTavla.ComboRutTyp)
        varde = Hamta_Inst("Print", "ruttyp", "Install")
        If varde = "" Then varde = InstallTavla.ComboRutTyp.Items.Item(0).ToString
        InstallTavla.ComboRutTyp.Text = varde

        varde = Hamta_Inst("Print", "rutMatt", "Install")
        If varde <> "" Then InstallTavla.RutMatt.Text = varde

        ' All three colour lists share one fill routine, and each combo's background then shows
        ' the stored colour.
        ComboFarg_Befolka(InstallTavla.comboRamFarg)
        ComboFarg_Befolka(InstallTavla.comboRutFarg)
        ComboFarg_Befolka(InstallTavla.comboLinjeFarg)

        ramFarg = ColorFromName(Hamta_Inst("Print", "ramFarg", "Install"))
        rutFarg = ColorFromName(Hamta_Inst("Print", "rutFarg", "Install"))
        linjeFarg = ColorFromName(Hamta_Inst("Print", "linjeFarg", "Install"))

        InstallTavla.comboRamFarg.BackColor = ramFarg
        InstallTavla.comboRutFarg.BackColor = rutFarg
        InstallTavla.comboLinjeFarg.BackColor = linjeFarg

        varde = Hamta_Inst("Print", "bild", "Install")
        InstallTavla.chkBakgrund.Checked = (varde = CStr("True"))

        varde = Hamta_Inst("Print", "bakBild", "Install")
        If varde <> "" Then InstallTavla.txtBakgrund.Text = varde

        ' Frame, cell and line thickness each default to 1 when unset.
        varde = Hamta_Inst("Print", "ramTjock", "Install")
        If varde = "" Then varde = CStr(1)
        InstallTavla.txtRamTjock.Text = varde

        varde = Hamta_Inst("Print", "rutTjock", "Install")
        If varde = "" Then varde = CStr(1)
        InstallTavla.txtRutTjock.Text = varde

        varde = Hamta_Inst("Print", "linjeTjock", "Install")
        If varde = "" Then varde = CStr(1)
        InstallTavla.txtLinjeTjock.Text = varde

        varde = Hamta_Inst("Print", "branero", "Install")
        InstallTavla.chkBranero.Checked = (varde = CStr("") Or varde = CStr("True"))

        varde = Hamta_Inst("Print", "datum", "Install")
        InstallTavla.chkDatum.Checked = (varde = CStr("") Or varde = CStr("True"))

        varde = Hamta_Inst("Print", "klock", "Install")
        InstallTavla.chkKlock.Checked = (varde = CStr("True"))

        varde = Hamta_Inst("Print", "databas", "Install")
        InstallTavla.chkDatabas.Checked = (varde = CStr("True"))

        varde = Hamta_Inst("Print", "forskare", "Install")
        InstallTavla.chkForskare.Checked = (varde = CStr("True"))

        ' Page number position defaults to "Höger"; "(Inget sidnr)" is the choice that prints
        ' none.
        varde = "Höger"
        InstallTavla.ComboSidNr.Items.Add(varde)
        InstallTavla.ComboSidNr.Items.Add("Mitten")
        InstallTavla.ComboSidNr.Items.Add("Vänster")
        InstallTavla.ComboSidNr.Items.Add("(Inget sidnr)")
        If Hamta_Inst("Print", "sidnr", "Install") <> "" Then varde = Hamta_Inst("Print", "sidnr", "Install")
        InstallTavla.ComboSidNr.Text = varde

        Dim margTop, margBot, margVan, margHog As Integer
        ' The top, bottom, left and right margins are shown as whole numbers.
        Marginaler_Hamta(margTop, margBot, margVan, margHog)
        InstallTavla.mrgTop.Text = margTop.ToString
        InstallTavla.mrgBot.Text = margBot.ToString
        InstallTavla.mrgVan.Text = margVan.ToString
        InstallTavla.mrgHog.Text = margHog.ToString

        Dim radavstand As Single
        radavstand = 1
        ' Line spacing defaults to 1.0; CSng parses the stored text using the current culture's
        ' decimal separator.
        If Hamta_Inst("Print", "radAvst", "Install") <> "" Then
            radavstand = CSng(Hamta_Inst("Print", "radAvst", "Install"))
        End If
        InstallTavla.radAvst.Text = radavstand.ToString

        InstallTavla.chkRubrik.Checked = (Hamta_Inst("Print", "rubovanram", "Install") = "True")

        InstallTavla.chkRubCentr.Checked = True
        ' This overrides the True set just above, so the centred heading stays checked only when
        ' "True" is stored.
        InstallTavla.chkRubCentr.Checked = (Hamta_Inst("Print", "rubcentr", "Install") = "True")

        ' Portrait is chosen unless landscape is stored as "True".
        If Hamta_Inst("Print", "liggande", "Install") = "True" Then
            InstallTavla.radioLiggande.Checked = True
        Else
            InstallTavla.radioStaende.Checked = True
        End If

        ' The maxbutton setting picks between the two radio buttons, with the help option as the
        ' default.
        If Hamta_Inst("Print", "maxbutton", "Install") = "True" Then
            InstallTavla.radioMax.Checked = True
        Else
            InstallTavla.radioHelp.Checked = True
        End If

    End Sub

    ''' <summary>
    ''' Adds the first column of RutTyp for rows 0 to 2, giving three cell types; item 0 is the
    ''' default when nothing is stored.
    ''' </summary>
    Private Sub ComboRutTyp_Befolka(ByVal combo As ComboBox)
        On Error Resume Next

        Dim i As Integer = 0
        For i = 0 To 2
            combo.Items.Add(RutTyp(i, 0))
        Next i

    End Sub

    ''' <summary>
    ''' Lists the twenty frame styles in a fixed order. "Raka hörn" comes first, so it is the
    ''' default when no frame type is stored.
    ''' </summary>
    Private Sub ComboRamTyp_Befolka(ByVal combo As ComboBox)
        On Error Resume Next

        combo.Items.Add("Raka hörn")
        combo.Items.Add("Runda hörn")
        combo.Items.Add("Extra runda hörn")
        combo.Items.Add("Dubbelt runda hörn")
        combo.Items.Add("Dekorlist 1")
        combo.Items.Add("Dekorlist 2")
        combo.Items.Add("Dekorlist 3")
        combo.Items.Add("Meander 1")
        combo.Items.Add("Meander 2")
        combo.Items.Add("Våglinjer")
        combo.Items.Add("Korta streck omlott")
        combo.Items.Add("Korta streck på längden")
        combo.Items.Add("Korta streck på tvären")
        combo.Items.Add("Trianglar")
        combo.Items.Add("Trianglar rättvända")
        combo.Items.Add("Kvadrater")
        combo.Items.Add("Kvadrater vridna")
        combo.Items.Add("Cirklar")
        combo.Items.Add("Bågar vända utåt")
        combo.Items.Add("Bågar vända inåt")

    End Sub

End Module
