Imports System.IO
Imports System.Data.OleDb

Partial Module modHtml

    Private Sub Html_Familjeakt(ByVal tavla As String, ByVal pn As Long, Optional ByVal filnamn As String = "")
        'Skriver man-sidor till en Html-fil för en akt där första sidan innehåller enbart Familj

        On Error Resume Next
        MDIBranero.Cursor = Cursors.WaitCursor

        Dim cn As New OleDbConnection(ConnString(""))
        Dim aFamiljenr(0) As Long
        Dim rPnr As Long
        Dim txt As String
        Dim i As Integer

        cn.Open()

        Dim FilAdr As String = ""   'Adress till filel

        If filnamn <> "" Then
            FilAdr = filnamn
        Else
            FilAdr = Htmlspec.txtFilnamn.Text
        End If
        FilAdr = LCase(FilAdr)

        'Gammal fil tas bort
        txt = Dir(FilAdr)
        ' The writer below is opened in append mode, so any existing file is deleted first;
        ' otherwise the new page would be added after the old content.
        If txt <> "" Then My.Computer.FileSystem.DeleteFile(FilAdr)

        rPnr = mRuta(1).Tag     'Pnr i rutan är akt-Pnr

        ''Bestämma om person nr 2 skall komma på 1:a eller 2:a sidan. Om det finns en annan familj
        ''och om den inte är sammanställd till ett uppslag skall den komma på 2:a sidan.
        'Bestämma om första eller andra person har mer än en familj, dvs är gift/sammangpt mer än en gång
        'FamAkt_endEnFam = False hanteras i ModUtskrift.Skriv_FamAkt()
        'FamAkt_endEnFam = True Både Akt och posten man Skriver ut tillhör samma familj och skall i rutinen Skriv_FamAkt() skrivas ut på 1a sidan även om det är en akt med en Fam_Akt
        ModUtskrift.FamAkt_endEnFam = False
        ' The page is only laid out as a shared family when both persons belong to exactly one
        ' family, or when the "familj" setting is empty or "Gemensam familj".
        If FamiljeNr(pn, aFamiljenr, cn) = 1 And FamiljeNr(rPnr, aFamiljenr, cn) = 1 Then
            'Både posten man skriver ut och akten har enbart en familj
            ModUtskrift.FamAkt_endEnFam = True
        Else
            'True om någon av personerna i akten + posten man skriver ut har mer än en familj att tillhöra
            Dim frmFam As String = "Gemensam familj"
            If Hamta_Inst(AktTavla, "familj", "Install") <> "" Then frmFam = Hamta_Inst(AktTavla, "familj", "Install")
            If frmFam = "Gemensam familj" Then
                ModUtskrift.FamAkt_endEnFam = True
            End If
        End If

        'Skriva ut sidorna Skriv_FamAkt()

        'OBS. Detta är reda inläst innan denna rutine anropas, men så länge xanty-tavlorna inte hanterar detta, så måste man anropa här

        'Mottaget Pn. att skriva sida 1 och 2. Men akt-Pn. (rPnr)  till första sidan på den första tidskriften (i databasen)  

        'Om första Pn. har flera Famkiljer, men akt bara en. skall den komma på andra sidan om den inte gifte sig i gemenem tidskrift
        'Men tidskrifen är sammanslagen och endast en sida på webben. Om den gifte sig i gemensam tidskrift visas den på första sidan
        'I båda fallen i en cell i en tabell med länk till tidskriftssidan

        Dim aAnsedel1() As String, aFarg1() As Integer, aStil1() As Integer, aFont1() As Integer
        Dim iFam1_start As Integer, iFam1_slut As Integer
        Dim aAnsedel2() As String, aFarg2() As Integer, aStil2() As Integer, aFont2() As Integer
        Dim iFam2_start As Integer, iFam2_slut As Integer
        Dim tmprad As String
        Dim pos As Integer
        ReDim aAnsedel1(0)
        ReDim aFarg1(0)
        ReDim aStil1(0)
        ReDim aFont1(0)
        ReDim aAnsedel2(0)
        ReDim aFarg2(0)
        ReDim aStil2(0)
        ReDim aFont2(0)

        Dim RubrikText As String
        Dim rubrikHtml As String

        'Första personen innehållet och formatering i aAnsedel1 och aFarg1 och aStil1 och aFont1
        ReDim ModUtskrift.m(0)
        ReDim ModUtskrift.mFarg(0)
        ReDim ModUtskrift.mStil(0)
        ReDim ModUtskrift.mFont(0)
        ModUtskrift.antalRader = 0
        ModUtskrift.DocPP_AnsedelInnehåll(pn, "", cn, True)

        'Färg, Stil och Font arrayerna storlek beräknas först här
        'Men om den maximala storleken varierar, måste man skapa ny array med bredare storlek
        i = UBound(ModUtskrift.m)

        For rad = 0 To i
            'Serla fram start och slut för bägge familjerna
            If ModUtskrift.m(rad) = "<!--START FAMILJ-->" Then iFam1_start = rad
            If ModUtskrift.m(rad) = "<!--SLUT FAMILJ-->" Then iFam1_slut = rad
            ' A "[lin" line directly after the family end marker becomes "XXX".
            ' Html_Ansedel_Inkrom never writes "XXX", so no rule is drawn between the family and
            ' the rest.
            If InStr(1, ModUtskrift.m(rad), "[lin", CompareMethod.Text) > 0 And iFam1_slut + 1 = rad Then ModUtskrift.m(rad) = "XXX"  'Stryker ett [lin] precis efter familjen
            If UBound(aAnsedel1) < rad Then
                ReDim Preserve aAnsedel1(rad)   'Objektet måste sättas till ny storlek
                ReDim Preserve aFarg1(rad)   'Objektet måste sättas till ny storlek
                ReDim Preserve aStil1(rad)   'Objektet måste sättas till ny storlek
                ReDim Preserve aFont1(rad)   'Objektet måste sättas till ny storlek
            End If
            aAnsedel1(rad) = ModUtskrift.m(rad)
            aFarg1(rad) = ModUtskrift.mFarg(rad)
            aStil1(rad) = ModUtskrift.mStil(rad)
            aFont1(rad) = ModUtskrift.mFont(rad)
        Next rad

        'Andra personen innehållet och formatering i aAnsedel2 och aFarg2 och aStil2 och aFont2
        ReDim ModUtskrift.m(0)
        ReDim ModUtskrift.mFarg(0)
        ReDim ModUtskrift.mStil(0)
        ReDim ModUtskrift.mFont(0)
        ModUtskrift.antalRader = 0
        ' This call refills the same ModUtskrift arrays, so the first person's rows must already
        ' have been copied to the aAnsedel1 set above.
        ModUtskrift.DocPP_AnsedelInnehåll(rPnr, "", cn, True)

        'Färg, Stil och Font arrayerna storlek beräknas först här
        'Men om den maximala storlek varierar måste man skapa ny array med bredare storlek
        i = UBound(ModUtskrift.m)

        For rad = 0 To i
            'Serla fram start och slut för bägge familjerna
            If ModUtskrift.m(rad) = "<!--START FAMILJ-->" Then iFam2_start = rad
            If ModUtskrift.m(rad) = "<!--SLUT FAMILJ-->" Then iFam2_slut = rad
            If InStr(1, ModUtskrift.m(rad), "[lin", CompareMethod.Text) > 0 And iFam2_slut + 1 = rad Then ModUtskrift.m(rad) = "XXX"  'Stryker ett [lin] precis efter familjen
            If UBound(aAnsedel2) < rad Then
                ReDim Preserve aAnsedel2(rad)   'Objektet måste sättas till ny storlek
                ReDim Preserve aFarg2(rad)   'Objektet måste sättas till ny storlek
                ReDim Preserve aStil2(rad)   'Objektet måste sättas till ny storlek
                ReDim Preserve aFont2(rad)   'Objektet måste sättas till ny storlek
            End If
            aAnsedel2(rad) = ModUtskrift.m(rad)
            aFarg2(rad) = ModUtskrift.mFarg(rad)
            aStil2(rad) = ModUtskrift.mStil(rad)
            aFont2(rad) = ModUtskrift.mFont(rad)
        Next rad

        'Bestämmer var i första texten avslutas rubriken och påbörjas personakten (start med med [
        RubrikText = ""
        rubrikHtml = ""
        FileUt = My.Computer.FileSystem.OpenTextFileWriter(FilAdr, True)
        ' The heading is split at the first "[". With Rubrik "Family [x]", RubrikText is "Family "
        ' and rubrikHtml is "[x]". rubrikHtml is passed to TavleRad for each person.
        pos = InStr(1, ModUtskrift.Rubrik, "[", CompareMethod.Text)
        If pos > 0 Then
            RubrikText = Left(ModUtskrift.Rubrik, pos - 1)
            rubrikHtml = Mid(ModUtskrift.Rubrik, pos)
        Else
            RubrikText = ModUtskrift.Rubrik
        End If

        'Funktionen behöver ha två aktuella personer. En Akt har enbart en Aktuell person men funktionen skall skriva ut två.

        tmprad = ModUtskrift.TavleRad(pn, 0, rubrikHtml, cn, 0)
        tmprad = RubrikText & " " & tmprad & " " & ModUtskrift.TavleRad(rPnr, 0, rubrikHtml, cn, 0)

        'Html-head
        'Skriva och geneara sidhuvudet
        Html_Tavla_HEAD(tavla, tmprad, 0)


        ' The table is ramvidd - 6 wide and each column ramvidd / 2 - 3, so two columns fill the
        ' table. With ramvidd = 600 the table is 594 and each column 297. The division gives a
        ' Double, so ramvidd = 601 gives 297.5.
        FileUt.WriteLine("<TABLE WIDTH=" & ramvidd - 6 & " FRAME=void BORDER=1 BORDERCOLORLIGHT=white BORDERCOLORDARK=" & ramFarg & " CELLPADDING=2>")

        'Text1
        For i = 1 To iFam1_start - 1
            ' Html_Ansedel_Inkrom gets only the text array. It reads colour, style and size from
            ' mFarg, mStil and mFont at the same row index, so those arrays are loaded with this
            ' person's values just before each block is written.
            ModUtskrift.mFarg(i) = aFarg1(i)
            ModUtskrift.mStil(i) = aStil1(i)
            ModUtskrift.mFont(i) = aFont1(i)
        Next i

        'Första textramens rubrik Familjen
        FileUt.WriteLine("<TR><TD VALIGN=top WIDTH=" & ramvidd / 2 - 3 & ">")
        Html_Ansedel_Inkrom(tavla, FilAdr, pn, aAnsedel1, 1, iFam1_start - 1, cn)

        'Text2
        For i = 1 To iFam2_start - 1
            ModUtskrift.mFarg(i) = aFarg2(i)
            ModUtskrift.mStil(i) = aStil2(i)
            ModUtskrift.mFont(i) = aFont2(i)
        Next i
        FileUt.WriteLine("</TD><TD VALIGN=top WIDTH=" & ramvidd / 2 - 3 & ">")

        'Andra textramens rubrik Familje
        Html_Ansedel_Inkrom(tavla, FilAdr, rPnr, aAnsedel2, 1, iFam2_start - 1, cn)
        FileUt.WriteLine("</TD></TR>")

        'Familj med resten
        'Familjerna i varje kolumn 1 et disjunkt intervall
        'Det kan vara fler Familjer, men följande koden stöder enbart två - en för varie kolumn
        For i = iFam1_start To iFam1_slut - 1
            If UBound(ModUtskrift.m) < i Then
                ReDim Preserve ModUtskrift.m(i)
                ReDim Preserve ModUtskrift.mFarg(i)
                ReDim Preserve ModUtskrift.mStil(i)
                ReDim Preserve ModUtskrift.mFont(i)
            End If
            ModUtskrift.mFarg(i) = aFarg1(i)
            ModUtskrift.mStil(i) = aStil1(i)
            ModUtskrift.mFont(i) = aFont1(i)
        Next i

        'Akt slutar alltid på samma ställe, dvs iFam1_slut och iFam2_slut
        If FamAkt_endEnFam Then
            'Båda familjerna i aktläget rymds på en textcell, men "går över två kolumner"
            FileUt.WriteLine("<TR><TD VALIGN=top WIDTH=" & ramvidd - 6 & " COLSPAN=2>")
            Html_Ansedel_Inkrom(tavla, FilAdr, pn, aAnsedel1, iFam1_start, iFam1_slut - 1, cn)
            FileUt.WriteLine("</TD></TR>")
        Else
            'Alla familjerna rymds inte och ligger i olika kolumner
            'Text1
            FileUt.WriteLine("<TR><TD VALIGN=top WIDTH=" & ramvidd / 2 - 3 & ">")
            Html_Ansedel_Inkrom(tavla, FilAdr, pn, aAnsedel1, iFam1_start, iFam1_slut - 1, cn)

            For i = iFam2_start To iFam2_slut - 1
                ModUtskrift.mFarg(i) = aFarg2(i)
                ModUtskrift.mStil(i) = aStil2(i)
                ModUtskrift.mFont(i) = aFont2(i)
            Next i
            FileUt.WriteLine("</TD><TD VALIGN=top WIDTH=" & ramvidd / 2 - 3 & ">")
            Html_Ansedel_Inkrom(tavla, FilAdr, rPnr, aAnsedel2, iFam2_start, iFam2_slut - 1, cn)
            FileUt.WriteLine("</TD></TR>")
        End If


        'Text1
        For i = iFam1_slut To UBound(aAnsedel1)
            If UBound(ModUtskrift.m) < i Then
                ' After the second load the ModUtskrift arrays are sized to the second person's
                ' rows. They are widened here so that the first person's remaining rows fit.
                ReDim Preserve ModUtskrift.m(i)
                ReDim Preserve ModUtskrift.mFarg(i)
                ReDim Preserve ModUtskrift.mStil(i)
                ReDim Preserve ModUtskrift.mFont(i)
            End If
            ModUtskrift.mFarg(i) = aFarg1(i)
            ModUtskrift.mStil(i) = aStil1(i)
            ModUtskrift.mFont(i) = aFont1(i)
        Next i

        'Text 1 rubrik. Resten av Akt1:an
        FileUt.WriteLine("<TR><TD VALIGN=top WIDTH=" & ramvidd / 2 - 3 & ">")
        ' The range starts at the end marker row itself. That row is skipped when written, so the
        ' rest of the record follows the family section.
        Html_Ansedel_Inkrom(tavla, FilAdr, pn, aAnsedel1, iFam1_slut, UBound(aAnsedel1), cn)

        'Text2 befintligt innehåll i m
        For i = iFam2_slut To UBound(aAnsedel2)
            ModUtskrift.mFarg(i) = aFarg2(i)
            ModUtskrift.mStil(i) = aStil2(i)
            ModUtskrift.mFont(i) = aFont2(i)
        Next i

        'Text2 rubrik. Resten av Akt2:an
        FileUt.WriteLine("</TD><TD VALIGN=top WIDTH=" & ramvidd / 2 - 3 & ">")
        Html_Ansedel_Inkrom(tavla, FilAdr, rPnr, aAnsedel2, iFam2_slut, UBound(aAnsedel2), cn)
        FileUt.WriteLine("</TD></TR>")

        FileUt.WriteLine("</TABLE>")

        'Sista sidan har avslutande FOOTER
        Html_Tavla_TAIL(tavla)

        cn.Close()

        HyperJump(FilAdr)

        MDIBranero.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Writes rows iStart to iSlut of m into the current table cell. Formatting comes from the
    ''' module arrays at the same row index. A picture is only added for the block that starts at
    ''' row 1.
    ''' </summary>
    Private Sub Html_Ansedel_Inkrom(ByVal tavla As String, ByVal HtmlFil As String, ByVal pn As Long, ByVal m() As String, ByVal iStart As Integer, ByVal iSlut As Integer, ByVal cn As OleDbConnection)
        'Subrutin till Sub Html_Anslektsida() och Sub Html_Familjeakt

        On Error Resume Next
        Dim rad As Integer
        Dim Mellanrum As Integer
        Dim i As Integer
        Dim Tx As String
        Dim Öppna As Boolean = False
        Dim USstängning As Boolean = False
        Dim Mellanslag As String = "&nbsp;"
        Dim Fargen As String = ""
        Dim Font1 As String = ""    'HTML-Font
        Dim Font2 As String = ""    'HTML_FontKod
        Dim FontStorlek As String = ""

        ''Om tavlan är installerad för bild. Då måste bild sättas in
        Dim Bild As Boolean = Hamta_Inst(tavla, "bild", "Install") = "True"
        If Bild = True And iStart = 1 Then
            Dim ImgBredd As Single = 0
            Dim ImgHöjd As Single = 0
            Dim img As System.Drawing.Bitmap = Nothing
            Dim sFileNamn As String = ""
            Dim imgNamn As String = ""

            'Test för att se om det finns en bild
            Dim i6 As String = ""
            ' The picture is looked up with the absolute value of pn, so a negative number finds
            ' the same picture.
            img = DocPP_Tavla_Bild(Math.Abs(pn), 1, sFileNamn, cn, i6)
            If img Is Nothing Then
                'Det finns inte någon bild. Just detta är en tavla med bild men det finns ingen bild till just denna person
                'Men personen kan vara kopplad till en bild som börjar med *
                'Detta hanteras i mal funktionen
            Else
                ImgHöjd = 50 'Antagligen skall ImgHöjd alltid vara 5 cm?, Om den inkom med Tage_Bild(pn, bildplats, bildNamn, cn) skulle detta funka bättre.
                If Hamta_Inst(tavla, "bildhojd", "Install") IsNot Nothing Then
                    ImgHöjd = CSng(Hamta_Inst(tavla, "bildhojd", "Install"))
                End If
                'omvandling från centimeter till punkter
                ImgHöjd = ImgHöjd / 2.54 * 10 * 0.95
                'bildbredd ifrån bildhöjden. 
                ImgBredd = ImgHöjd / img.Height * img.Width

                If sFileNamn <> "" Then
                    'Kopiera bilden
                    imgNamn = sFileNamn
                    ' Removes everything up to the last backslash, so only the file name remains.
                    ' It is used both as the copy target and as the SRC.
                    While InStr(1, Replace(imgNamn, "/", "\"), "\", CompareMethod.Text) <> 0
                        imgNamn = Mid(imgNamn, 2)
                    End While
                    ' HtmlArkiv is joined directly to the name, so it must end with a path
                    ' separator.
                    FileCopy(sFileNamn, HtmlArkiv & imgNamn)
                    'Skriva ut Bilden på CD-skivan.
                    Dim BildText As String = Trim(Hämta_BildText(Math.Abs(pn), 1))
                    FileUt.WriteLine("<TABLE CLASS=2 ALIGN=RIGHT BGCOLOR=E0E0E0 WIDTH=" & ImgBredd & ">")
                    FileUt.WriteLine("<TR><TD>")
                    FileUt.WriteLine("<IMG SRC='" & imgNamn & "' TITLE='" & System.Net.WebUtility.HtmlEncode(BildText) & "' WIDTH=" & ImgBredd & " HEIGHT=" & ImgHöjd & ">")
                    FileUt.WriteLine("</TD></TR>")
                    FileUt.WriteLine("<TR><TD ALIGN=center>")
                    FileUt.WriteLine(BildText)
                    FileUt.WriteLine("</TD></TR>")
                    FileUt.WriteLine("</TABLE>")
                End If
            End If

        End If


        For rad = iStart To iSlut

            If m(rad) = "[lin" Then     'Linje ritas
                Tx = "<HR>"
                FileUt.WriteLine(Tx)
            ElseIf m(rad) = "[tom" Then     'Tomrad
                Tx = "<P>"
                FileUt.WriteLine(Tx)
            Else

                ' Rows equal to a family marker or to "XXX" are not written. A </TEXT> on such a
                ' row still closes the open list.
                Tx = m(rad)

                '*******************************************
                '* <TEXT> och </TEXT> innebär UL-stängning *
                '*******************************************

                i = InStr(1, Tx, "<TEXT>", CompareMethod.Text)
                ' The indentation is measured before <TEXT> is removed. An indented line opens a
                ' <UL>, which is closed after the line that carries </TEXT>.
                If i > 0 Then
                    'Tar bort <TEXT>
                    Mellanrum = Len(Tx) - Len(LTrim(Tx))
                    Tx = Mid(Tx, i + 6)
                    If Mellanrum > 0 Then
                        Öppna = True
                        FileUt.WriteLine("<UL>")
                    End If
                End If
                ' Outside a list, one &nbsp; is put in front for each leading space, and the
                ' spaces stay. With two leading spaces, the line gets two &nbsp; followed by the
                ' original text.
                If Öppna = False Then
                    Mellanrum = Len(Tx) - Len(LTrim(Tx))
                    If Mellanrum > 0 Then
                        For i = 1 To Mellanrum
                            Tx = Mellanslag & Tx
                        Next
                    End If
                End If
                i = InStr(1, Tx, "</TEXT>", CompareMethod.Text)
                If i > 0 Then
                    'Tar bort </TEXT>
                    Tx = Left(Tx, Len(Tx) - 7)
                    If Öppna = True Then
                        Öppna = False
                        USstängning = True
                    End If
                End If

                'Eftersom XanTys tavlor inte hanterar <!--START FAMILJ--> </!--SLUT FAMIJLJ-- måste detta hanteras
                'XanTy har inte heller samma slutsketsh som BraneRo-tavlorna. XanTy slutar efter 2:a fadern, men
                'inte innehållet i familjen 1:a fadern. Eftersom QuataFen hanterar detta kan XanTy läsa från 
                'DocPP_Formtext() Fast att den ännu INTE hanterar version 2.0
                If Tx = "<!--START FAMILJ-->" Or Tx = "<!--SLUT FAMILJ-->" Or Tx = "XXX" Then
                    'Raden skrivs inte ut
                Else
                    'Fontstil
                    '********
                    Font1 = ""
                    Font2 = ""
                    Fargen = ""
                    ' The wrapping order is fixed: style innermost, then the colour FONT tag, then
                    ' the size. With size "2", the DIV gives the line break. Every other size gets
                    ' <BR>, and "1" counts as the normal size.
                    If FontStil(mStil(rad), Font1, Font2) Then
                        Tx = Font1 & Tx & Font2
                    End If


                    'Fontfärg
                    '********
                    Fargen = Farger(mFarg(rad))
                    If Fargen <> "" Then
                        Tx = "<FONT COLOR=" & Fargen & ">" & Tx & "</FONT>"
                    End If

                    'Fontstorlek
                    '***********
                    FontStorlek = mFont(rad)
                    If FontStorlek = "1" Then
                        FontStorlek = ""    'Sträv
                    End If

                    If FontStorlek = "2" Then   'Tavlkod som inte hanteras av XanTY. Fontkoderna hanteras i DocPP_Formatext() ion XanTy
                        'Applicera teckenstorlek och sluttag från Tx-med färg
                        Tx = "<DIV STYLE='font-size:" & FontStorlek2 & "pt'>" & Tx & "</DIV>"
                    Else
                        'Applicera <BR>
                        Tx = Tx & "<BR>"
                    End If

                    FileUt.WriteLine(Tx)
                End If

                ' The list is closed after the line has been written, so the closing line stays
                ' inside the list.
                If USstängning = True Then
                    USstängning = False
                    FileUt.WriteLine("</UL>")
                End If

            End If

        Next


    End Sub

End Module
