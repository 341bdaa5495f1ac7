' Lays out three kinds of printed board, one page per PrintPageEventArgs call: a place board with
' the place's farms two per row with picture and caption, a farm board, and a person sheet. Each
' routine does its layout work only when SidNr is 0. It loads content through OleDb, sets deltaY
' and linesPerPage to fit the page, and stores antal_sidor; later pages reuse these module-level
' results. The farm board and person sheet print rows from mm after antRaderITavla and move that
' counter on by one page per call, while the place board picks its farm slots from SidNr and
' tillägg, eight slots per page. On Error Resume Next skips any failing statement, so a missing
' file or failed query leaves the affected values unchanged.
Imports System.Data.OleDb
Imports System.Drawing.Printing
Imports System.Drawing.Text
Partial Module ModUtskrift

    ''' <summary>
    ''' Gör ort-tavlan för utskrift
    ''' </summary>
    ''' <param name="x1"></param>
    ''' <param name="x2"></param>
    ''' <param name="y1"></param>
    ''' <param name="y2"></param>
    ''' <param name="e"></param>
    Private Sub DocPP_Ortstavla(ByVal x1 As Integer, ByVal x2 As Integer, ByVal y1 As Integer,
                                ByVal y2 As Integer, ByVal e As PrintPageEventArgs)
        ' Place board: farms fill slots two columns wide and four rows deep, eight to a page. On
        ' page 0 the place's own text comes first and takes up tillägg of those slots.
        On Error Resume Next
        Dim utBild As Bitmap = Nothing
        Dim BildBredd As Integer
        Dim TotTextHojd As Integer
        'gårdens radhöjd ca 10 rader har en höjd av 4 cm ca 0,5 cm per rad eller 45/10 = 4,5
        TotTextHojd = 45
        Dim RadAntal As Integer
        Dim i As Integer
        Dim j As Integer
        Dim InLasText As String = ""
        Dim text1 As String = ""
        Dim textTemp As String = ""
        Dim textTemp2 As String = ""
        Dim radBrytText As String = ""
        Dim RadSlut() As String
        ' RadSlut is filled from index 1; element 0 is never printed.
        ReDim RadSlut(0)

        ' The farms are read before the picture height is picked, so page 0 uses its own picture
        ' flag.
        If SidNr = 0 Then
            ' gårdsText is written only when a caption marker exists, so without this reset
            ' captions from an earlier print run could show up again.
            ReDim gårdsBilder(0)
            ReDim gårdsText(0)
            antalGårdar = DocPP_Ortstavla_Innehåll(bildBool, InLasText, gårdsBilder, gårdsText)
        End If

        ' bildhojd is read only when pictures are shown; otherwise the default 45 still sets the
        ' slot height. The conversion below turns 45 into 45 / 2.54 * 10 = 177.2, stored as 177 in
        ' the Integer.
        If bildBool Then
            If Hamta_Inst(AktTavla, "bildhojd", "Install") <> Nothing Then
                TotTextHojd = Hamta_Inst(AktTavla, "bildhojd", "Install")
            End If
        End If

        'Bildhöjden räknas om till utskriftens enheter
        TotTextHojd = TotTextHojd / 2.54 * 10
        'Default printFont, printPenn etc hämtas i Start_Print
        If SidNr = 0 Then
            ' Row height is the font height times the spacing factor radAvst.
            deltaY = printFont.GetHeight(e.Graphics) * radAvst
            linjer = Hamta_Inst("Print", "linje", "Install")
            linesPerPage = Int((hojd - rubHojd) / deltaY)
            'Reduce lines per page by 1 if there is a remainder
            If (hojd - rubHojd) / deltaY > linesPerPage Then
                ' When the usable height hojd - rubHojd is not a whole number of rows, one row is
                ' dropped and deltaY is stretched so linesPerPage + 1 rows fill it exactly. For
                ' example, 500 / 12 = 41.67 gives 40 lines per page and deltaY = 500 / 41 ≈ 12.2.
                linesPerPage = linesPerPage - 1
                deltaY = (hojd - rubHojd) / (linesPerPage + 1)
            End If

            'Här bearbetas ortstexten i tavlan och delas upp i rader som får plats på sidans bredd
            text1 = InLasText
            ' Each CRLF-separated paragraph of the place text is wrapped to the page width vidd
            ' and appended to RadSlut; RadAntal ends as the total count of printed lines.
            While text1 <> ""
                'Ta den första raden av texten
                j = InStr(1, text1, vbCrLf, CompareMethod.Text)
                If j > 0 Then
                    textTemp = Left(text1, j - 1)
                    text1 = Mid(text1, j + 2)
                Else
                    textTemp = text1
                    text1 = ""
                End If
                'Nollställ variabler
                textTemp2 = textTemp
                radBrytText = textTemp2
                'Räkna antal tecken
                i = Len(textTemp2)
                'Kontrollera om resten av raden kan skrivas
                Do Until e.Graphics.MeasureString(textTemp2, printFont).Width <= vidd
                    'Ta bort tecken tills raden får plats och slutar vid mellanslag eller punkt
                    Do Until e.Graphics.MeasureString(radBrytText, printFont).Width <= vidd And
                        (Right(radBrytText, 1) = " " Or Right(radBrytText, 1) = ".")
                        ' If no space or period gives a fitting break, DocPP_HårdBrytning cuts at
                        ' the longest prefix that fits. This keeps i from falling to 0, where an
                        ' empty radBrytText could never end in a space or period.
                        If i <= 1 Then
                            i = DocPP_HårdBrytning(textTemp2, printFont, vidd, e)
                            radBrytText = Left(textTemp2, i)
                            Exit Do
                        End If
                        'minska antal tecken
                        i = i - 1
                        radBrytText = Left(textTemp2, i)
                    Loop
                    'Öka radantalet och lägg till radens text RadSlut

                    RadAntal = RadAntal + 1

                    ' RadSlut grows one element at a time so that RadSlut(RadAntal) is always a
                    ' valid index.
                    If UBound(RadSlut) < RadAntal Then
                        ReDim Preserve RadSlut(RadAntal)
                    End If

                    RadSlut(RadAntal) = radBrytText

                    'Ta den senaste radbrytningen om det behövs fler rader
                    textTemp2 = Mid(textTemp2, i + 1)
                    ' The remainder starts right after the break character, which stays at the end
                    ' of the printed line.
                    radBrytText = textTemp2
                Loop

                ' The part that fits, or the whole paragraph if it fitted at once, becomes the
                ' paragraph's last line; an empty paragraph still adds an empty line.
                RadAntal = RadAntal + 1
                If UBound(RadSlut) < RadAntal Then
                    ReDim Preserve RadSlut(RadAntal)
                End If

                RadSlut(RadAntal) = textTemp2
            End While

            ' tillägg is a module-level count of farm slots taken by the place text. It is set
            ' here on page 0 and read again on every later page to shift the slot range.
            tillägg = 0
            ortsTextBool = False
            If InLasText <> "" Then
                ' tillägg används för tillägg av rader om den totala radhöjden inte delas med bildhöjden

                'Totalhöjd = antalet rader * radhöjden
                Dim Ortnamnstext As Single = RadAntal * deltaY


                ' The text height is divided by the slot height, and each picture row counts as
                ' two slots, one per column; a partial row adds another two. For example, 10 lines
                ' at deltaY 12 give 120, and 120 \ 177 = 0 with a remainder, so tillägg = 2.
                tillägg = (Ortnamnstext \ TotTextHojd) * 2 'Heltal

                If Ortnamnstext Mod TotTextHojd <> 0 Then

                    tillägg = tillägg + 2
                End If

                ortsTextBool = True

                'Ortnamnets tillägg, antal sidor höjden maximalt 4 + ortsnamnstillägg
                If tillägg > 8 Then tillägg = 8

                ' Farms plus text slots are split into pages of eight and rounded up. After
                ' tillägg is capped at 8 (one full page), 13 farms plus 2 text slots give 15 \ 8 =
                ' 1 with a remainder, so 2 pages.
                antal_sidor = (antalGårdar + tillägg) \ 8

                If ((antalGårdar + tillägg) Mod 8) <> 0 Then
                    antal_sidor = antal_sidor + 1
                End If
            Else
                ' Without place text every page holds eight farms: 16 farms give exactly 2 pages,
                ' 17 give 3.
                antal_sidor = antalGårdar \ 8
                If (antalGårdar Mod 8) <> 0 Then
                    antal_sidor = antal_sidor + 1

                End If
            End If
        End If
        Dim SideFrån As Integer
        Dim SideTill As Integer

        SideFrån = 0
        SideTill = 0
        ' Page 0 covers slots 0 to 7 - tillägg, and page n covers the next eight indices shifted
        ' back by tillägg. With tillägg = 2, page 0 shows farms 0 to 5 and page 1 shows farms 6 to
        ' 13.
        If SidNr = 0 Then
            SideFrån = 0
            SideTill = 7 - tillägg
        Else
            SideFrån = 8 - tillägg + 8 * (SidNr - 1)
            SideTill = 7 - tillägg + 8 * SidNr
        End If
        Dim RadVar As Single
        Dim ObjVar As Single
        Dim deltaX As Single
        RadVar = 0
        ' ObjVar is the top of the current picture row, starting half a text row below the header.
        ObjVar = y1 + rubHojd + deltaY / 2
        ' deltaX is the caption width allowed under each picture: half the page width less 20.
        deltaX = vidd / 2 - 20
        Dim textRadVar As Single
        textRadVar = 0

        ' The place text prints only on page 0. ObjVar then moves down one picture row (height
        ' plus a 70 gap) for every two slots in tillägg.
        If SidNr = 0 And InLasText <> "" Then
            textRadVar = ObjVar
            For i = 1 To RadAntal
                DocPP_SkrivRad(RadSlut(i), printFont, myBrush, x1 + 2, textRadVar, e)
                textRadVar = textRadVar + deltaY
            Next
            'från och med ortsnamnets höjd plus tillägg i tillägg
            ObjVar = ObjVar + (TotTextHojd + 70) * tillägg / 2

            ' With tillägg at 8 the text fills the whole first page, so no farm slots are drawn
            ' there.
            If tillägg = 8 Then Exit Sub
        End If

        ' Even slot indices go in the left column and odd ones in the right.
        For i = SideFrån To SideTill
            text1 = ""
            radBrytText = ""
            'Följande rader placerar gård-innehållet i spalter
            'Spalt 1
            RadVar = x1 + 10
            If i Mod 2 = 1 Then 'Spalt 2
                RadVar = RadVar + vidd / 2
            End If
            'Gårdens bild
            If bildBool And i < antalGårdar Then
                ' Only slots that hold a farm draw a picture; an empty path leaves just the
                ' caption.
                If gårdsBilder(i) <> "" Then
                    ' Backslashes in the stored path are turned into forward slashes before the
                    ' file is loaded.
                    utBild = New Bitmap(gårdsBilder(i).Replace("\", "/"))

                    If utBild IsNot Nothing Then
                        ' The picture is scaled to the slot height with its aspect ratio kept: a
                        ' 600 × 400 image at height 177 is drawn 266 wide.
                        BildBredd = (TotTextHojd / utBild.Height * utBild.Width)
                        e.Graphics.DrawImage(utBild, RadVar, ObjVar, BildBredd, TotTextHojd)
                        ' Setting utBild back to Nothing matters under On Error Resume Next. If
                        ' loading the next picture fails, the variable stays Nothing and the IsNot
                        ' Nothing test skips drawing.
                        utBild.Dispose()
                        utBild = Nothing
                    End If
                End If
            End If
            If i < antalGårdar Then
                text1 = gårdsText(i)
            End If
            If text1 <> "" Then

                ' The caption wraps to deltaX in printFont2 with the same space-or-period rule as
                ' the place text. Each line goes below the picture at TotTextHojd + 5, one deltaY
                ' lower than the last.
                radBrytText = text1

                'Räkna antal tecken
                j = Len(text1)
                textRadVar = ObjVar

                'Kontrollera om återstående gårdsnamn kan skrivas helt
                Do Until e.Graphics.MeasureString(text1, printFont2).Width <= deltaX
                    'Ta bort tecken tills raden får plats och slutar vid mellanslag eller punkt
                    Do Until e.Graphics.MeasureString(radBrytText, printFont2).Width <= deltaX And
                        (Right(radBrytText, 1) = " " Or Right(radBrytText, 1) = ".")
                        If j <= 1 Then
                            j = DocPP_HårdBrytning(text1, printFont2, deltaX, e)
                            radBrytText = Left(text1, j)
                            Exit Do
                        End If
                        'minska antal tecken
                        j = j - 1
                        radBrytText = Left(text1, j)
                    Loop

                    ' Each wrapped line is printed as soon as it is cut, 5 units left of the
                    ' picture edge.
                    DocPP_SkrivRad(radBrytText, printFont2, myBrush2, RadVar - 5, textRadVar + TotTextHojd + 5, e)

                    'Ta den senaste radbrytningen om det behövs fler rader
                    text1 = Mid(text1, j + 1)
                    radBrytText = text1
                    textRadVar = textRadVar + deltaY
                Loop

                'Added last line of text
                DocPP_SkrivRad(text1, printFont2, myBrush2, RadVar - 5, textRadVar + TotTextHojd + 5, e)

            End If

            'Spaltnummret ökas
            If i Mod 2 = 1 Then
                'Spalt 2 avslutat, ny spalt
                ObjVar = ObjVar + TotTextHojd + 70
            End If

            ' A slot past the last farm ends the page, so the last page stops at its first empty
            ' slot.
            If i >= antalGårdar Then
                Exit Sub
            End If
        Next

    End Sub

    ''' <summary>
    ''' Returns the length of the longest prefix of text whose measured width in fnt fits maxBredd,
    ''' counting down from the full length. It stops at 1, so a first character wider than maxBredd
    ''' still comes back as a one-character line; an empty text gives 0.
    ''' </summary>
    Private Function DocPP_HårdBrytning(ByVal text As String, ByVal fnt As Font, ByVal maxBredd As Single,
                                        ByVal e As PrintPageEventArgs) As Integer
        Dim n As Integer = Len(text)
        Do While n > 1 AndAlso e.Graphics.MeasureString(Left(text, n), fnt).Width > maxBredd
            n = n - 1
        Loop
        Return n
    End Function

    ''' <summary>
    ''' Fixar ihop en gård med dess bild och text
    ''' </summary>
    ''' <returns></returns>
    Public Function DocPP_Ortstavla_Innehåll(ByRef visaBild As Boolean, ByRef ortsText As String,
                       ByRef gårdsBilder() As String, ByRef gårdsText() As String) As Integer
        ' Collects place-board content for the place chosen in cmbRefGardLista: which template
        ' markers the board uses, the place text, whether pictures show, and one picture path and
        ' caption per farm. Returns the number of farms read, which is 0 when the query returns no
        ' rows.
        On Error Resume Next
        Dim Ortnamn As String = cmbRefGardLista.Text

        Dim RadNr As Integer = 0
        Dim Textobj As Boolean = False
        Dim bildObj As Boolean = False
        Dim bildtextObj As Boolean = False
        Dim AntraderTav As Integer = UBound(tavRad)

        ' Markers count only as whole template rows in tavRad; null entries are skipped.
        For RadNr = 0 To AntraderTav
            If tavRad(RadNr) IsNot Nothing Then
                If tavRad(RadNr) = "[Text" Then Textobj = True
                If tavRad(RadNr) = "[Bild" Then bildObj = True
                If tavRad(RadNr) = "[Bildtext" Then bildtextObj = True
            End If
        Next

        If Textobj Then
            ortsText = (Referens_Data_Enst(tb(18), Ortnamn))
        End If

        If bildObj Then

            ' An empty bild setting means pictures are shown; any other value is converted to
            ' Boolean.
            If Hamta_Inst(AktTavla, "bild", "Install") = "" Then
                visaBild = True
            Else
                visaBild = Hamta_Inst(AktTavla, "bild", "Install")
            End If
        Else
            visaBild = False


        End If

        Dim cBas1 As New OleDb.OleDbConnection(ConnString(""))
        cBas1.Open()

        ' The place must match Ortnamn exactly.
        Dim ortstr As String = "SELECT * FROM [" & tb(17) & "] WHERE [ort] = ? ORDER BY [gard]"
        ' Farms come from table tb(17), ordered by the gard column, so slots follow that order.
        Dim befSql2 As New OleDb.OleDbCommand(ortstr, cBas1)
        befSql2.Parameters.AddWithValue("@ort", Ortnamn)
        Dim SortAr() As String
        Dim Rad As OleDbDataReader
        ReDim SortAr(0)
        Dim index As Integer = -1
        Rad = befSql2.ExecuteReader
        ' index counts the rows read, so it is both each farm's slot index and, plus one, the farm
        ' count.
        While Rad.Read

            Dim utBild(0) As String
            Dim GardName As String = ""
            Dim gibikkon As Integer = 0

            'Här får vi räkna hur många gårdar det finns med bilder och gårdsnamn
            index = index + 1
            If UBound(SortAr) < index Then
                ReDim Preserve SortAr(index)
            End If
            SortAr(index) = Trim(Rad.GetValue(0).ToString) 'gård
            GardName = Trim(Rad.GetValue(4).ToString)
            ' The caption is column 4 cut just after its first period, keeping the period; text
            ' with no period gives an empty caption.
            gibikkon = InStr(1, GardName, ".", CompareMethod.Text)
            GardName = Left(GardName, gibikkon)
            ' Both arrays grow only when gårdsBilder is too short, so they must come in with equal
            ' length; the caller sets both to one element.
            If UBound(gårdsBilder) < index Then
                ReDim Preserve gårdsBilder(index)
                ReDim Preserve gårdsText(index)
            End If
            If bildtextObj Then gårdsText(index) = GardName
            ' Only the first picture path returned for the farm (kind 2) is kept.
            RefGard_BildHant_Bilder(SortAr(index), Ortnamn, 2, utBild)
            gårdsBilder(index) = utBild(0)
        End While
        Rad.Close()
        cBas1.Close()
        Return index + 1
    End Function

    ''' <summary>
    ''' Gör gård-tavlan för utskrift
    ''' </summary>
    ''' <param name="x1"></param>
    ''' <param name="x2"></param>
    ''' <param name="y1"></param>
    ''' <param name="y2"></param>
    ''' <param name="e"></param>
    Private Sub DocPP_Gårdstavla(ByVal x1 As Integer, ByVal x2 As Integer, ByVal y1 As Integer, ByVal y2 As Integer, ByVal e As PrintPageEventArgs)
        ' Farm board: on page 0 the rows are built, wrapped into mm and counted into pages. Every
        ' call then prints up to linesPerPage rows of mm after antRaderITavla.
        On Error Resume Next
        ' Static locals carry the picture and its size from page 0 to the later pages. They are
        ' reset on page 0 so that an earlier print run leaves nothing behind.
        Static visaBild As Boolean
        Static myBild As Bitmap = Nothing
        Static tavHojd As Integer
        Static tavVidd As Integer
        Dim ort As String
        Dim gård As String


        If SidNr = 0 Then
            deltaY = printFont.GetHeight(e.Graphics) * radAvst
            gård = Text_Refgard(0).Text
            ort = Text_Refgard(1).Text
            visaBild = False
            myBild = Nothing
            tavHojd = 0
            tavVidd = 0


            ' Fills visaBild, myBild, tavHojd and tavVidd through ByRef parameters. The rows
            ' reserved for the picture are counted with deltaY before it is stretched below.
            DocPP_GårdstavlaInnehåll(deltaY, gård, ort, visaBild, myBild, tavHojd, tavVidd)

            linjer = Hamta_Inst("Print", "linje", "Install")

            linesPerPage = Int((hojd - rubHojd) / deltaY)

            If (hojd - rubHojd) / deltaY > linesPerPage Then
                linesPerPage = linesPerPage - 1
                deltaY = (hojd - rubHojd) / (linesPerPage + 1)
            End If

            ' DocPP_KollaRader wraps the built rows in m into mm for the width vidd.
            DocPP_KollaRader(m, mm, vidd, e)

            ' The following test adds a page when the stored count falls below the exact quotient
            ' of rows over lines per page.
            antal_sidor = UBound(mm) / linesPerPage

            If UBound(mm) / linesPerPage - antal_sidor > 0 Then
                antal_sidor = antal_sidor + 1
            End If
        End If

        Dim objY As Single
        Dim objX As Single
        objX = 0
        objY = y1 + rubHojd + deltaY

        ' antRaderITavla holds the last mm index printed, so each call resumes at the next row; mm
        ' is used from index 1.
        Dim i As Integer = antRaderITavla + 1
        While i - antRaderITavla <= linesPerPage

            ' With NoPrint set, rows still count as used, so page breaks stay the same.
            If Not NoPrint Then

                If UBound(mm) >= i Then

                    ' Rows equal to linje become a horizontal rule, drawn only when the linje
                    ' print setting is empty or True.
                    If LCase(mm(i)) = linje Then
                        If linjer = "" Or linjer = "True" Then
                            'Linje -
                            objX = x2 - 5
                            e.Graphics.DrawLine(myPen, x1 + 5, objY + 6, objX, objY + 6)
                        End If
                    ElseIf LCase(mm(i)) = "[bild" Then
                        ' The picture row draws the image loaded on page 0; the empty rows
                        ' reserved for its height follow it in mm.
                        If visaBild Then
                            'Bilden
                            Dim bildX As Single = ((x2 - x1) - tavVidd * 0.8) / 2
                            ' bildX is half of the board width minus 0.8 of the picture width.
                            e.Graphics.DrawImage(myBild, bildX, objY + 10, tavVidd, tavHojd)
                        End If

                    Else
                        'Texter
                        DocPP_SkrivRad_Attr(i, x1, objY, e)
                    End If

                    ' objY advances only for rows that exist in mm.
                    objY = objY + deltaY
                End If
            End If
            i = i + 1
        End While
        antRaderITavla = i - 1
    End Sub

    ''' <summary>
    ''' ifall vi dokumenterar tavlan för TXT eller WEB
    ''' </summary>
    ''' <param name="deltaY">radavtåndet</param>
    ''' <param name="gård">gårdsnamnet</param>
    ''' <param name="ort">ortsnamnet</param>
    ''' <param name="visaBild">Bilder skall ska visas</param>
    ''' <param name="myPic">bilden som skall dokumenteras</param>
    ''' <param name="bHojd">bildens höjd</param>
    ''' <param name="bVidd">bildens vidd</param>
    ''' <param name="html">True för webbutskrift annars falskt</param>
    Public Sub DocPP_GårdstavlaInnehåll(ByVal deltaY As Integer, ByVal gård As String, ByVal ort As String, ByRef visaBild As Boolean,
                                        ByRef myPic As Image, ByRef bHojd As Integer, ByRef bVidd As Integer, Optional html As Boolean = False)
        ' Builds the farm board rows for gård in ort by walking the template in tavRad and handing
        ' each produced row to RäknaRader. After each call the row at index antalRader gets its
        ' colour mFarg and font mFont. Person, owner and link rows use font 1 with default colour
        ' grundfargNr1, and farm text rows use font 2 with grundfargNr2. The picture size comes
        ' back through bHojd and bVidd, and html switches text and link rows to markup.
        On Error Resume Next
        Dim i As Integer
        Dim k As Integer
        Dim cBas2 As New OleDbConnection(ConnString(""))
        cBas2.Open()

        Dim FromBefe As String = ""
        Dim l1 As String = ""
        Dim l3 As String = ""
        Dim l4 As String = ""
        Dim l5 As String = ""
        Dim l6 As Long
        Dim textspalt As Integer = 0
        Dim bildrader As Integer = 0


        ' Outside skarp mode visaBild keeps the value passed in.
        If skarp Then visaBild = Hamta_Inst(AktTavla, "bild", "Install") = "True"

        Dim utBild(0) As String
        ' The farm's picture paths (kind 2) are read once and used by both the [bild and [bilder
        ' rows.
        RefGard_BildHant_Bilder(gård, ort, 2, utBild)


        For i = 0 To UBound(tavRad)
            l3 = tavRad(i)
            'De som ÖPPNAS MED '['

            If l3 = "[linje" Then
                RäknaRader(linje, i)

            ElseIf InStr(1, l3, "[ort", CompareMethod.Text) > 0 Or InStr(1, l3, "[gård", CompareMethod.Text) > 0 Then
                ' Vid gård och ort
                RäknaRader(TavleRad(0, 0, l3, cBas2, 0), i)

            ElseIf LCase(l3) = "[text" Then

                ' Because l3 equals "[text", the bracket is at position 1 and l4 becomes empty, so
                ' text rows get no prefix.
                textspalt = InStr(1, l3, "[", CompareMethod.Text)

                If textspalt > 0 Then l4 = Left(l3, textspalt - 1)

                ' The farm's free text is column 4 of tb(17) for this farm and place.
                Dim sammansUser As String = Referens_Data_ID1_ID2(tb(17), gård, ort, 4)


                If html Then
                    sammansUser = "<TEXT>" & sammansUser & "</TEXT>"
                End If

                While sammansUser <> ""


                    ' Each line keeps its trailing CRLF, so a blank line arrives as just vbCrLf;
                    ' on Html boards that becomes "<P>".
                    textspalt = InStr(1, sammansUser, vbCrLf, CompareMethod.Text)

                    If textspalt > 0 Then
                        l5 = Left(sammansUser, textspalt + 1)
                        sammansUser = Mid(sammansUser, textspalt + 2)
                    Else
                        l5 = sammansUser
                        sammansUser = ""
                    End If
                    If TavleTyp = "Html" And l5 = vbCrLf Then l5 = "<P>"

                    RäknaRader(l4 + l5, i)
                    l5 = ""
                    ' A colour already set for the row is kept; only unset rows get the default.
                    If mFarg(antalRader) = Nothing Then mFarg(antalRader) = grundfargNr2 'myPenn2
                    mFont(antalRader) = 2
                End While

            ElseIf LCase(l3) = "[bild" Then
                If skarp Then visaBild = Hamta_Inst(AktTavla, "bild", "Install") = "True"
                If visaBild Then


                    RäknaRader(l3, i)
                    'BILD_Text Länk
                    If utBild(0) <> "" Then
                        ' The first picture path is loaded. bHojd is 70 or the bildhojd setting,
                        ' converted the same way as on the place board: 70 / 2.54 * 10 = 275.6,
                        ' stored as 276.
                        myPic = New Bitmap(utBild(0).Replace("\", "/"))
                        bHojd = 70
                        If Hamta_Inst(AktTavla, "bildhojd", "Install") <> Nothing Then
                            bHojd = Hamta_Inst(AktTavla, "bildhojd", "Install")
                        End If
                        bHojd = bHojd / 2.54 * 10
                        bVidd = (bHojd / myPic.Height * myPic.Width)

                        'Utökar radantalet med bildens höjd i tavlan
                        bildrader = bHojd / deltaY 'Antalet rader som bilden tar i anspråk
                        ' bildrader empty rows are reserved so that later text starts below the
                        ' image. With bHojd 276 and deltaY 14, 19.7 rounds to 20 rows in the
                        ' Integer.
                        For k = 1 To bildrader
                            RäknaRader("", i)
                        Next
                    End If
                End If

            ElseIf LCase(Left(l3, 6)) = "[ägare" Then
                'Ägaren
                l1 = Trim(Mid(l3, 7))
                ' The text after "[ägare" is the field template for each owner row. When it is
                ' missing or does not start with a bracket, a default template is used.
                If l1 = "" Or Left(l1, 1) <> "[" Then l1 = "[T1:5 [P1 [P4 [P5"
                FromBefe = ""
                Dim fNamn As String = ""

                ' The owner table is the first of tbX(1) to tbX(9) whose name contains "hemman";
                ' without one, no owner rows are added.
                For k = 1 To 9
                    If InStr(1, tbX(k), "hemman", CompareMethod.Text) > 0 Then
                        fNamn = tbX(k)
                        Exit For
                    End If
                Next

                If fNamn <> "" Then
                    Dim fält(0) As String
                    FältnamnTabell(DBName, fNamn, fält, cBas2)
                    ' FältnamnTabell supplies the field names: fält(2) matches the place, fält(3)
                    ' the farm, and fält(5) sets the order. OleDb binds ? markers by position, so
                    ' the place value must be added before the farm value.
                    FromBefe = "SELECT * FROM [" & fNamn & "] WHERE [" & fält(2) & "] = ? AND [" & fält(3) & "] = ?"
                    FromBefe = FromBefe + " ORDER BY [" & fält(5) & "] ASC"
                    Dim ÄgarSql As New OleDbCommand(FromBefe, cBas2)
                    ÄgarSql.Parameters.AddWithValue("@ort", If(ort, ""))
                    ÄgarSql.Parameters.AddWithValue("@gard", If(gård, ""))
                    Dim Rad2 As OleDbDataReader = ÄgarSql.ExecuteReader()
                    While Rad2.Read()
                        ' Column 0 of each row is the record number passed to TavleRad.
                        l6 = CLng(Rad2.GetValue(0))
                        RäknaRader(TavleRad(l6, 0, l1, cBas2, 0), i)
                        If mFarg(antalRader) = Nothing Then mFarg(antalRader) = grundfargNr1
                        mFont(antalRader) = 1
                    End While
                    Rad2.Close()
                End If

            ElseIf LCase(Left(l3, 6)) = "[födda" Then

                ' Same template rule as for owners, with a different default.
                l1 = Trim(Mid(l3, 7))
                If l1 = "" Or Left(l1, 1) <> "[" Then l1 = "[P1 [P4 [P5 [P6 [P8 [P9 [P12 [P14 [P15"
                ' Births: persons in tb(1) whose place field pf(7) equals ort and whose farm field
                ' pf(8) contains gård anywhere, ordered by pf(5).
                FromBefe = "SELECT " & pf(0) & " FROM [" & tb(1) &
                                   "] WHERE [" & pf(7) & "] = ? AND [" & pf(8) & "] LIKE ?"

                FromBefe = FromBefe + " ORDER BY [" & pf(5) & "]"
                Dim cmd7 As New OleDbCommand(FromBefe, cBas2)
                cmd7.Parameters.AddWithValue("@ort", If(ort, ""))
                cmd7.Parameters.AddWithValue("@gard", "%" & gård & "%")
                Dim Rad7 As OleDbDataReader
                Rad7 = cmd7.ExecuteReader()
                While Rad7.Read()
                    l6 = CLng(Rad7.GetValue(0))
                    'För födda
                    RäknaRader(TavleRad(l6, 0, l1, cBas2, 0), i)

                    If mFarg(antalRader) = Nothing Then mFarg(antalRader) = grundfargNr1
                    'Default printFont, printPenn etc 
                    mFont(antalRader) = 1
                End While
                Rad7.Close()

            ElseIf LCase(Left(l3, 5)) = "[döda" Then
                ' Deaths repeat the birth query with the death fields pf(13) and pf(14), ordered
                ' by pf(11). The template starts after five characters because "[döda" is one
                ' character shorter.
                l1 = Trim(Mid(l3, 6))
                If l1 = "" Or Left(l1, 1) <> "[" Then l1 = "[P1 [P4 [P5 [P6 [P8 [P9 [P12 [P14 [P15"
                FromBefe = "SELECT " & pf(0) & " FROM [" & tb(1) &
                                       "] WHERE [" & pf(13) & "] = ? AND [" & pf(14) & "] LIKE ?"

                FromBefe = FromBefe + " ORDER BY [" & pf(11) & "]"
                Dim cmd8 As New OleDbCommand(FromBefe, cBas2)
                cmd8.Parameters.AddWithValue("@ort", If(ort, ""))
                cmd8.Parameters.AddWithValue("@gard", "%" & gård & "%")
                Dim Rad8 As OleDbDataReader
                Rad8 = cmd8.ExecuteReader()
                While Rad8.Read()
                    l6 = CLng(Rad8.GetValue(0))
                    RäknaRader(TavleRad(l6, 0, l1, cBas2, 0), i)

                    If mFarg(antalRader) = Nothing Then mFarg(antalRader) = grundfargNr1
                    'Default printFont, printPenn etc 
                    mFont(antalRader) = 1

                End While
                Rad8.Close()


            ElseIf LCase(l3) = "[bilder" Then
                'Bildernas filnamn utan sökväg
                Dim Bildnamn As String = ""
                ' Each path is cut to its file name by dropping leading characters while any slash
                ' or backslash remains: a/b/c.jpg becomes c.jpg.
                For k = 0 To UBound(utBild)
                    Bildnamn = utBild(k)
                    While InStr(1, Replace(Bildnamn, "/", "\"), "\", CompareMethod.Text) <> 0
                        Bildnamn = Mid(Bildnamn, 2)
                    End While
                    RäknaRader(TavleRad(0, 0, Bildnamn, cBas2, 0), i)
                    If mFarg(antalRader) = Nothing Then mFarg(antalRader) = grundfargNr1
                    'Default printFont, printPenn etc 
                    mFont(antalRader) = 1
                Next

            ElseIf LCase(l3) = "[web" Then
                'Gårdens webblänkar
                Dim utWeb(0) As String
                ' Kind 3 returns the farm's web links; with html each becomes an anchor that opens
                ' in a new window.
                RefGard_BildHant_Bilder(gård, ort, 3, utWeb)
                For k = 0 To UBound(utWeb)
                    If html Then utWeb(k) = "<a href=" & utWeb(k) & " target=_blank>" & utWeb(k) & "</a>"
                    RäknaRader(TavleRad(0, 0, utWeb(k), cBas2, 0), i)
                    If mFarg(antalRader) = Nothing Then mFarg(antalRader) = grundfargNr1
                    'Default printFont, printPenn etc 
                    mFont(antalRader) = 1
                Next

            Else
                'Här är allt som vi kommit förbi utom gårdsnamnet
                RäknaRader(TavleRad(0, 0, l3, cBas2, 0), i)
                ' Any other template row is passed to TavleRad as it stands.
                If mFarg(antalRader) = Nothing Then mFarg(antalRader) = grundfargNr1
                'Default printFont, printPenn etc 
                mFont(antalRader) = 1
            End If
        Next
        cBas2.Close()
    End Sub

    ''' <summary>
    ''' Ansedeltavlan för utskrift
    ''' </summary>
    ''' <param name="x1"></param>
    ''' <param name="x2"></param>
    ''' <param name="y1"></param>
    ''' <param name="y2"></param>
    ''' <param name="e"></param>
    Private Sub DocPP_Ansedel(ByVal x1 As Integer, ByVal x2 As Integer, ByVal y1 As Integer, ByVal y2 As Integer, ByVal e As PrintPageEventArgs)
        ' Person sheet for record pnAktTavla: on page 0 the rows are built, the optional picture
        ' is loaded and sized, and mm is filled around the picture area. Each call then prints one
        ' page of rows.
        On Error Resume Next

        ' These are plain locals, so on later pages visaBild stays False and bildHojd stays 0. The
        ' picture and the line shortening therefore apply only on page 0.
        Dim visaBild As Boolean = False
        Dim bildBredd As Single = 0
        Dim bildHojd As Single = 0
        Dim utBild As Bitmap = Nothing
        Dim Bildtext As String = ""
        Dim AAkt As Long = pnAktTavla

        If SidNr = 0 Then
            Dim cBas7 As New OleDbConnection(ConnString(""))
            cBas7.Open()

            ' DocPP_AnsedelInnehåll builds the sheet's rows for the record over the open
            ' connection.
            DocPP_AnsedelInnehåll(AAkt, "", cBas7, False)
            'Hämta inställningarna för bild på ansedeltavlan
            If skarp Then visaBild = Hamta_Inst(AktTavla, "bild", "Install") = "True"
            If visaBild Then
                ' DocPP_Tavla_Bild returns the picture and fills Bildtext with its caption.
                utBild = DocPP_Tavla_Bild(AAkt, 1, "", cBas7, Bildtext)
                If utBild IsNot Nothing Then
                    bildHojd = 70
                    If Hamta_Inst(AktTavla, "bildhojd", "Install") <> Nothing Then     'Storleken på textutrymmet: enl normalt
                        bildHojd = Hamta_Inst(AktTavla, "bildhojd", "Install")

                    End If

                    ' Same height conversion as the other boards, kept as a Single here: 70 gives
                    ' 275.6.
                    bildHojd = bildHojd / 2.54 * 10
                    'Tavlans textutrymme i bild bredd och höjd
                    bildBredd = (bildHojd / utBild.Height * utBild.Width)
                End If
            End If
            cBas7.Close()
            linjer = Hamta_Inst("Print", "linje", "Install")

            deltaY = printFont.GetHeight(e.Graphics) * radAvst

            linesPerPage = Int((hojd - rubHojd) / deltaY)

            'Reduce lines per page by 1 if there is a remainder
            If (hojd - rubHojd) / deltaY > linesPerPage Then
                linesPerPage = linesPerPage - 1
                deltaY = (hojd - rubHojd) / (linesPerPage + 1)
            End If

            ' Comparing UBound(mm) with Nothing compares it with 0, so mm is built only while it
            ' holds a single element.
            If UBound(mm) = Nothing Then
                'Om det inte finns någon lista sätts listan

                Dim h As Single
                ' The area kept free for the picture is its height plus six rows, or nine with a
                ' caption, and its width plus one row height.
                h = 6 * deltaY
                If Bildtext <> "" Then
                    h = h + 3 * deltaY
                End If

                Dim totAnsedelRadAntal As Integer = DocPP_FamAkt_KollaRader(m, mm, vidd, bildBredd + deltaY, bildHojd + h, printFont, deltaY, e)

                ' CInt rounds to the nearest whole number, so the next test adds a page only when
                ' the quotient was rounded down. 100 rows at 40 per page give 2.5, CInt gives 2,
                ' and the remainder makes 3; 110 rows give 2.75, which rounds to 3 with nothing
                ' added.
                antal_sidor = CInt(totAnsedelRadAntal / linesPerPage)
                'Fler sidor
                If totAnsedelRadAntal / linesPerPage - antal_sidor > 0 Then
                    antal_sidor = antal_sidor + 1
                End If
            End If
        End If
        Dim objY As Single
        Dim objX As Single
        objY = y1 + rubHojd + deltaY 'Arbetshöjd för utskrift


        Dim i As Integer = antRaderITavla + 1
        While i - antRaderITavla <= linesPerPage
            If Not NoPrint Then

                If UBound(mm) >= i Then

                    ' Only the first four characters of the row are compared with linje.
                    If Left(mm(i), 4) = linje Then
                        If linjer = "" Or linjer = "True" Then
                            'Linje -
                            objX = x2 - 5
                            'Kolla om objektet är längre än bildens bredd
                            If objY < y1 + bildHojd + 10 Then
                                ' Lines drawn while still beside the picture stop short of it by
                                ' the picture width plus 10.
                                objX = objX - bildBredd - 10
                            End If
                            e.Graphics.DrawLine(myPen, x1 + 5, objY + 6, objX, objY + 6)
                        End If

                    ElseIf Left(mm(i), 4) = "[tom" Then
                    Else
                        ' The picture is drawn at the right edge, level with the first text row.
                        ' visaBild is then cleared so the picture appears only once.
                        If visaBild Then
                            If utBild IsNot Nothing Then


                                e.Graphics.DrawImage(utBild, x2 - bildBredd - 10, objY + 10, bildBredd, bildHojd)
                                If Bildtext <> "" Then
                                    DocPP_Ansedel_Bildtext(Bildtext, x2 - bildBredd - 5, objY, deltaY, bildBredd, bildHojd, e)
                                End If

                            End If
                            visaBild = False
                        End If
                        DocPP_SkrivRad_Attr(i, x1, objY, e)
                    End If
                    ' objY also advances for "[tom" rows, which print nothing, so they act as
                    ' blank lines.
                    objY = objY + deltaY
                End If
            End If
            i = i + 1
        End While

        antRaderITavla = i - 1
    End Sub


End Module
