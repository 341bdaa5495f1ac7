' Prints the chart shown in the preview form Ppd, either to a chosen printer or to a PDF file, and
' draws each page of it. The two menu handlers set the system default printer through printui,
' bind a PrintDialog to Ppd.Document, copy the chosen page range into FörstaSida and SistaSida,
' and call Print. Document_PrintPage then runs once per page. It works out the drawable rectangle,
' decides from SidNr and the range whether to draw, hands off to a chart-specific routine by
' AktTavla, and draws the frame and footer through DocPP_RitaRam. SidNr, UtskriftPåGång, NoPrint
' and antal_sidor are module state shared across pages and across preview and print runs.
Partial Module ModUtskrift

    '-------------------------------------------------------------------------
    '   Printing
    '-------------------------------------------------------------------------

    Private Sub PdfMouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs)

        ' A new PrinterSettings starts on the current default printer, so this saves the default
        ' in order to put it back after printing.
        Dim settings = New System.Drawing.Printing.PrinterSettings
        Dim OldPrinterName As String = settings.PrinterName
        Dim NewPrinter As String = "Microsoft Print To PDF"

        ' The /y switch makes the PDF printer the system default, so the print job goes to it.
        Shell(String.Format("rundll32 printui.dll,PrintUIEntry /y /n ""{0}""", NewPrinter))

        ' The archive folder is fetched once and then cached in modHtml.PdfArkiv. The file name is
        ' folder, chart name and pnAktTavla, so printing the same chart again uses the same path.
        If modHtml.PdfArkiv = "" Then modHtml.PdfArkiv = modHtml.PdfArkiv_Hämta()
        Dim pdfFil As String = modHtml.PdfArkiv & AktTavla & pnAktTavla & ".pdf"

        Dim DlgPrint As New System.Windows.Forms.PrintDialog
        AddHandler DlgPrint.HelpRequest, AddressOf DlgPrint_HelpRequest

        Try
            DlgPrint.ShowHelp = True
            DlgPrint.AllowPrintToFile = False
            DlgPrint.AllowSomePages = True

            ' The dialog edits the preview's own document, so the range and settings picked here
            ' are the ones Print uses.
            DlgPrint.Document = Ppd.Document

            With DlgPrint
                .Document.PrinterSettings.FromPage = 1
                ' A page count of zero would give ToPage 0, which is below FromPage 1; forcing 1
                ' keeps the range valid.
                If antal_sidor = 0 Then
                    antal_sidor = 1
                End If
                .Document.PrinterSettings.ToPage = antal_sidor
                If DlgPrint.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    Dim Ant As Integer = DlgPrint.PrinterSettings.Copies
                    ' Document_PrintPage compares SidNr+1 against these bounds to skip pages
                    ' outside the chosen range.
                    FörstaSida = DlgPrint.Document.PrinterSettings.FromPage
                    SistaSida = DlgPrint.Document.PrinterSettings.ToPage

                    ' The PDF printer writes to the built file name, which is opened once printed.
                    .Document.PrinterSettings.PrintFileName = pdfFil
                    .Document.PrinterSettings.PrintToFile = True
                    Ppd.Document.Print()
                    HyperJump(pdfFil)
                End If
            End With

        Catch ex As Exception

            MsgBox("Print Error: " & ex.Message)
        End Try

        ' Restores printing to the printer and the default printer even if printing failed,
        ' because the Catch above does not return.
        Ppd.Document.PrinterSettings.PrintToFile = False
        Shell(String.Format("rundll32 printui.dll,PrintUIEntry /y /n ""{0}""", OldPrinterName))


    End Sub

    Private Sub Ppd_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Ppd.FormClosed
        Form_Stang(Ppd)
        AntalUtskriftsFönster = 0
    End Sub

    Private Sub MyPrintItemClicked(sender As Object, e As System.EventArgs)
        Dim settings = New System.Drawing.Printing.PrinterSettings
        Dim OldPrinterName As String = settings.PrinterName

        Shell(String.Format("rundll32 printui.dll,PrintUIEntry /y /n ""{0}""", OldPrinterName))

        Dim DlgPrint As New System.Windows.Forms.PrintDialog
        AddHandler DlgPrint.HelpRequest, AddressOf DlgPrint_HelpRequest

        Dim pd As New Printing.PrintDocument
        Dim Sizes As New List(Of System.Drawing.Printing.PaperSize)
        Dim klist As Integer = 0
        Dim aSize As System.Drawing.Printing.PaperSize
        ' Collects paper sizes up to and including the first one named A4, which comes from the
        ' default printer because pd is new. Example: Letter, Legal, A4 gives klist 2. With no A4,
        ' klist stays 0 and the first size is used.
        For i% = 0 To pd.PrinterSettings.PaperSizes.Count - 1
            aSize = pd.PrinterSettings.PaperSizes(i)
            Sizes.Add(aSize)
            If aSize.PaperName = "A4" Then
                klist = i
                Exit For
            End If
        Next


        Try


            DlgPrint.ShowHelp = True
            DlgPrint.AllowPrintToFile = False
            DlgPrint.AllowSomePages = True

            DlgPrint.Document = Ppd.Document

            With DlgPrint
                .Document.PrinterSettings.FromPage = 1
                If antal_sidor = 0 Then
                    antal_sidor = 1
                End If
                .Document.PrinterSettings.ToPage = antal_sidor

                ' The copy count starts from the main window's print document, so the dialog opens
                ' with the count used last time.
                Dim PrintRange As Printing.PrintRange = MDIBranero.MDIPrintDocument.PrinterSettings.PrintRange
                Dim AntalKopior As Integer = MDIBranero.MDIPrintDocument.PrinterSettings.Copies

                ' CShort throws for counts above 32767, and the Catch below reports that as a
                ' print error.
                .PrinterSettings.Copies = CShort(AntalKopior)
                .Document.DefaultPageSettings.PaperSize = Sizes.Item(klist)


                If DlgPrint.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    Dim Ant As Integer = DlgPrint.PrinterSettings.Copies
                    FörstaSida = DlgPrint.Document.PrinterSettings.FromPage
                    SistaSida = DlgPrint.Document.PrinterSettings.ToPage
                    Ppd.Document.Print()
                End If
            End With

        Catch ex As Exception

            MsgBox("Print Error: " & ex.Message)
        End Try

    End Sub

    Private Sub DlgPrint_HelpRequest(sender As Object, e As EventArgs)

        ' Errors from showing help are ignored, so a missing help file does nothing.
        On Error Resume Next

        ' localhelp chooses between the local and the web help file; both open the
        ' printer-settings topic.
        Help.ShowHelp(fHelp, If(localhelp, HjalpFilLocal, HjalpFilWeb), HelpNavigator.Topic, "html\Skrivarinställning.htm")
    End Sub

    Private Sub Ppd_HelpButtonClicked(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Ppd.HelpButtonClicked
        VisaHjalp(Ppd, Windows.Forms.MouseButtons.None, "Utskrift")
    End Sub

    Private Sub Document_PrintPage(sender As Object, e As Printing.PrintPageEventArgs) Handles Document.PrintPage

        ' A runtime error while drawing skips to the next statement, so the job goes on, though
        ' the page may be left partly drawn.
        On Error Resume Next
        Dim intMargenVan As Integer = 0
        Dim intMargenTop As Integer = 0

        Dim PrintDoc As Printing.PrintDocument = CType(sender, Printing.PrintDocument)

        ' A preview clears the range and the in-progress flag, so the preview always shows every
        ' page.
        If (PrintDoc.PrintController.IsPreview) Then
            ' Set margins to 0 since the previewer does not use these values.
            intMargenVan = 0
            intMargenTop = 0
            FörstaSida = 0
            SistaSida = 0
            UtskriftPåGång = False
            NoPrint = False
        Else
            ' Set margins since the printing uses these to apply a margin.
            intMargenVan = CInt(e.PageSettings.HardMarginX)
            intMargenTop = CInt(e.PageSettings.HardMarginY)
            ' Used to increment each page until the last page.
            If UtskriftPåGång = False And SidNr > 0 Then
                SidNr = 0
                UtskriftPåGång = True
            End If
        End If
        ' A page is drawn only when its 1-based number SidNr+1 lies in the range. Example: range
        ' 2–3 with SidNr 0 gives page 1, so NoPrint is True; SidNr 1 gives page 2, which is drawn.
        If UtskriftPåGång And FörstaSida > 0 And SistaSida > 0 Then
            If SidNr + 1 >= FörstaSida And SidNr + 1 <= SistaSida Then
                NoPrint = False
            Else
                NoPrint = True
            End If
        End If

        sidVidd = e.PageSettings.Bounds.Size.Width
        sidHojd = e.PageSettings.Bounds.Size.Height

        ' The user margins are reduced by the printer's hard margin, because a printer's Graphics
        ' origin sits at the printable corner. Example: mrgVan 50, HardMarginX 12, width 827,
        ' mrgHog 50 give x1 38, x2 765 and vidd 727.
        x1 = mrgVan - intMargenVan
        x2 = sidVidd - mrgHog - intMargenVan
        y1 = mrgTop - intMargenTop
        y2 = sidHojd - mrgBot - intMargenTop
        vidd = x2 - x1
        hojd = y2 - y1

        Dim solFjad2sid As Boolean
        Dim solFjad3sid As Boolean
        Dim solFjad4sid As Boolean
        Dim solFjad5sid As Boolean

        If NoPrint = False Then
            Dim rubOvanRam As Boolean = False

            ' When the title goes inside the frame, its height is kept in rubHojd. An empty Rubrik
            ' leaves the previous value unchanged.
            rubOvanRam = (Hamta_Inst("Print", "rubovanram", "Install") = "True")

            If rubOvanRam = False Then
                If Rubrik <> "" Then rubHojd = printRubrikFont.GetHeight(e.Graphics)
            Else
                rubHojd = 0
            End If

        End If

        If skarp Then DocPP_BakBild(e)

        ' Person-based charts put pnAktTavla on the combo box Tag; all other charts clear it.
        If AktTavla = Antavla Or AktTavla = Solfjader Or AktTavla = Antabell Or AktTavla = Ansedel Or AktTavla = Familjeakt Or _
           AktTavla = Stamtavla Or AktTavla = Stamtabell Or AktTavla = Ättlingar Then
            UtskriftComboBox.Tag = pnAktTavla
        Else
            UtskriftComboBox.Tag = ""

        End If

        If AktTavla = Antavla Then
            DocPP_Antavla(x1, x2, y1, y2, e)

        ElseIf AktTavla = Solfjader Then
            sidnummer = ""

            If antled = 0 Then antled = 5
            If SolfjaderNr = 1 Then
                DocPP_Antavla_SolFjader1(x1, x2, y1, y2, e)

            ElseIf SolfjaderNr = 2 Then
                ' Multi-page fan charts cycle SidNr from 0 to antal_sidor-1 and wrap at the count.
                ' The flag is True on pages that have another page after them, and it drives
                ' HasMorePages below.
                antal_sidor = 2
                If SidNr = 2 Then SidNr = 0
                If SidNr = 0 Then
                    solFjad2sid = True
                Else
                    solFjad2sid = False
                End If
                DocPP_Antavla_SolFjader2(x1, x2, y1, y2, e)

            ElseIf SolfjaderNr = 3 Then
                antal_sidor = 2
                If SidNr = 2 Then SidNr = 0
                If SidNr = 0 Then
                    solFjad3sid = True
                Else
                    solFjad3sid = False
                End If
                DocPP_Antavla_SolFjader3(x1, x2, y1, y2, e)

            ElseIf SolfjaderNr = 4 Then
                ' The four-page variant flags SidNr 0 to 2, so pages one to three each ask for a
                ' following page.
                antal_sidor = 4

                If SidNr = 4 Then SidNr = 0
                If SidNr < 3 Then
                    solFjad4sid = True
                Else
                    solFjad4sid = False
                End If
                DocPP_Antavla_SolFjader4(x1, x2, y1, y2, e)

            ElseIf SolfjaderNr = 5 Then
                antal_sidor = 2
                If SidNr = 2 Then SidNr = 0
                If SidNr = 0 Then
                    solFjad5sid = True
                Else
                    solFjad5sid = False
                End If
                DocPP_Antavla_SolFjader5(x1, x2, y1, y2, e)

            End If

        ElseIf AktTavla = Antabell Then
            DocPP_Antabell(x1, x2, y1, y2, e)

        ElseIf AktTavla = Ansedel Then
            DocPP_Ansedel(x1, x2, y1, y2, e)

        ElseIf AktTavla = Familjeakt Then
            DocPP_Familjeakt(x1, x2, y1, y2, e)

        ElseIf AktTavla = Stamtavla Then
            DocPP_Stamtavla(x1, x2, y1, y2, e)

        ElseIf AktTavla = Stamtabell Then
            DocPP_Stamtabell(x1, x2, y1, y2, e)

        ElseIf AktTavla = Ättlingar Then
            DocPP_Attlingar(x1, x2, y1, y2, e)

        ElseIf AktTavla = Fjärilstavla Then
            DocPP_Fjarilstavla(x1, x2, y1, y2, e)

        ElseIf AktTavla = Kusintavla Then
            DocPP_Kusintavla(x1, x2, y1, y2, e)

        ElseIf AktTavla = Ortstavla Then
            DocPP_Ortstavla(x1, x2, y1, y2, e)

        ElseIf AktTavla = Gårdstavla Then
            DocPP_Gårdstavla(x1, x2, y1, y2, e)

        ElseIf AktTavla = "Sortering" Then
            DocPP_Sortering(x1, x2, y1, y2, e)

        ElseIf AktTavla = Födelselista Or AktTavla = Dödlista Or AktTavla = Vigsellista Then
            DocPP_listFodDod(x1, x2, y1, y2, e)

        Else
            DocPP_XListor(x1, x2, y1, y2, e, AktTavla)
        End If
        ' Skipped pages are counted as well. The count is raised before the frame is drawn, so
        ' DocPP_RitaRam gets the 1-based page number.
        SidNr = SidNr + 1

        'Utskriftsramen till sist
        If NoPrint = False Then
            DocPP_RitaRam(x1, x2, y1, y2, SidNr, e)
        End If

        ' The order of checks matters. The end of the range stops the job even if rows remain in
        ' mm. After that come remaining rows, then the fan-chart flags, then the Ortstavla page
        ' count. Example: SistaSida 3 stops once SidNr reaches 3.
        If UtskriftPåGång And SidNr >= SistaSida Then
            e.HasMorePages = False
            antRaderITavla = 0
            UtskriftPåGång = False

        ElseIf UBound(mm) > antRaderITavla Then
            e.HasMorePages = True

            'Fan charts that take several pages

        ElseIf solFjad2sid Or solFjad3sid Or solFjad4sid Or solFjad5sid Then
            e.HasMorePages = True

        ElseIf AktTavla = Ortstavla Then

            If SidNr = antal_sidor Then
                e.HasMorePages = False
                UtskriftPåGång = False

            Else
                e.HasMorePages = True

            End If
        Else
            e.HasMorePages = False
            antRaderITavla = 0
            UtskriftPåGång = False

        End If

        MDIBranero.Cursor = Cursors.Default
        Ppd.Focus()

    End Sub

    Private Sub Ppd_Load(sender As Object, e As System.EventArgs) Handles Ppd.Load
        Form_Oppna(Ppd, 0, 0, 0, 0)

        ' Each new preview is cascaded 30 px right and 15 px down per open window. The counter
        ' wraps after ten windows, and FormClosed resets it to 0.
        Ppd.Left += AntalUtskriftsFönster * 30
        Ppd.Top += AntalUtskriftsFönster * 15
        AntalUtskriftsFönster += 1
        If AntalUtskriftsFönster > 9 Then AntalUtskriftsFönster = 0

    End Sub

    Private Sub DocPP_RitaRam(x1 As Integer, x2 As Integer, y1 As Integer, y2 As Integer, SidNr As Integer, e As Printing.PrintPageEventArgs)

        On Error Resume Next

        Dim vidd As Integer = x2 - x1
        Dim RamX As Integer = 0
        Dim RubOff As Integer = 0
        Dim vems As String = ""
        Dim RamFont As Font = New Font("Tahoma", 8, FontStyle.Bold)
        Dim RamFont_Color As New SolidBrush(ramFarg)
        Dim ArFontHojd As Single = printRubrikFont.GetHeight(e.Graphics)
        Dim xtraHojd As Integer = 0

        ' The frame setting is read only when skarp is set. Otherwise vems stays empty and the
        ' frame is always drawn. xtraHojd from the frame routine moves the title and the footer.
        If skarp Then vems = Hamta_Inst("Print", "ram", "Install")
        If vems = "" Or vems = "True" Then
            xtraHojd = DocPP_RitaSjalvaRamen(x1, x2, y1, y2, e)
        End If

        'Avgör om rubriken skall vara ovan ramen
        Dim rubOvanRam As Boolean = False
        rubOvanRam = (Hamta_Inst("Print", "rubovanram", "Install") = "True")

        Dim ovanVaarad As Integer = 0
        If rubOvanRam Then ovanVaarad = CInt(ArFontHojd + xtraHojd)


        'Testa rubriksättning
        If Hamta_Inst("Print", "rubcentr", "Install") = "False" Then RubOff = -1
        ' A leading "<" left-aligns the title and is removed from Rubrik. Because Rubrik is
        ' shared, the shorter text stays for later pages.
        If Left(Rubrik, 1) = "<" Then
            RubOff = -1
            Rubrik = Mid(Rubrik, 2)
        End If


        ' Drops one character at a time until the title fits the frame width, and this change to
        ' Rubrik also stays.
        Do Until e.Graphics.MeasureString(Rubrik, printRubrikFont).Width < vidd
            Rubrik = Left(Rubrik, Len(Rubrik) - 1)
        Loop

        Dim rubVidd As Integer = CInt(e.Graphics.MeasureString(Rubrik, printRubrikFont).Width)

        'Placera rubriken mitt på raden
        If RubOff = 0 Then RubOff = CInt((vidd - rubVidd) / 2)

        Dim RubBrush As SolidBrush = New SolidBrush(printRubrikFontColor)

        ' Later pages of the four-page fan chart leave out the title, and those of the five-page
        ' chart draw Rubrik2.
        If SolfjaderNr = 4 And SidNr > 1 Then
            'skriv inte ut rubriken
        ElseIf SolfjaderNr = 5 And SidNr > 1 Then

            e.Graphics.DrawString(Rubrik2, printRubrikFont, RubBrush, x1 + RubOff, y1 - ovanVaarad)

        Else

            e.Graphics.DrawString(Rubrik, printRubrikFont, RubBrush, x1 + RubOff, y1 - ovanVaarad)

        End If

        Dim txt As String = DocPP_BlankInfo()


        ' The info line goes on the first page of the four-page fan chart only from SidNr 2. It is
        ' right-aligned when the page number is on the left, so the two do not overlap.
        If txt <> "" And Not (SolfjaderNr = 4 And SidNr < 2) Then

            RamX = x1 + 5
            If sidnummer = "Vänster" Then
                RamX = CInt(x2 - e.Graphics.MeasureString(txt, RamFont).Width - 5)
            End If

            e.Graphics.DrawString(txt, RamFont, RamFont_Color, RamX, y2 + xtraHojd)
        End If

        If sidnummer <> "" Then
            If antal_sidor > 0 Then
                Dim offSetX As Integer = 0
                ' Gives text such as "sid 2(4)", placed by sidnummer; any other value of sidnummer
                ' leaves offSetX at 0.
                Dim SidTxt As String = "sid " & SidNr & "(" & antal_sidor & ")"
                Dim SidWidth As Integer = CInt(e.Graphics.MeasureString(SidTxt, RamFont).Width)
                If sidnummer = "Höger" Then
                    offSetX = x2 - SidWidth - 5
                ElseIf sidnummer = "Mitten" Then
                    offSetX = CInt(((x1 + x2) - SidWidth) / 2)
                ElseIf sidnummer = "Vänster" Then
                    offSetX = x1 + 5
                End If

                e.Graphics.DrawString(SidTxt, RamFont, RamFont_Color, offSetX, y2 + xtraHojd)
            End If
        End If

    End Sub

End Module
