' Writes three kinds of board as HTML pages: a place board laid out as a two-column grid of
' pictures and texts, a farm board, and an "Ansedel" page, the last two built from the
' module-level line arrays m, mFarg, mStil and mFont. Each writer deletes any existing output file
' and opens the shared FileUt writer in append mode. It then writes a head through
' Html_Tavla_HEAD, the body and Html_Tavla_TAIL, and hands the file to modFilhant.HyperJump. For
' the farm and Ansedel pages the arrays are reset, a DocPP_ routine runs, and only then does the
' matching _Inkrom writer walk the arrays from index 1. Every method runs under On Error Resume
' Next, so a failing statement is skipped and execution goes on with the next one.
Imports System.Data.OleDb
Imports System.IO

Partial Module modHtml

    Private Sub Html_Ortstavla(f As Form, tavla As String, filnamn As String)
        ' A failed step, such as a picture that cannot be opened, is skipped, and the rest of the
        ' page is still written.
        On Error Resume Next

        MDIBranero.Cursor = Cursors.WaitCursor
        Dim CN As New OleDbConnection(ConnString(""))
        CN.Open()
        Dim Filen As String
        Filen = Htmlspec.txtFilnamn.Text
        ' A given file name is placed in the HtmlArkiv folder; otherwise the full path typed in
        ' Htmlspec is used.
        If filnamn <> "" Then Filen = HtmlArkiv & filnamn

        Filen = LCase(Filen)

        ' The writer below appends, so an old file must be removed first or the new page would be
        ' added after the old one.
        If Dir(Filen) <> "" Then
            My.Computer.FileSystem.DeleteFile(Filen)   ' Finns redan, skall den bort.
        End If

        FileUt = My.Computer.FileSystem.OpenTextFileWriter(Filen, True)

        Dim Rubriken As String

        Rubriken = TavleRad(0, 0, Rubrik, CN, 0)

        ' Both branches write the same head, with person number 0.
        If filnamn <> "" Then
            Html_Tavla_HEAD(tavla, Rubriken, 0)
        Else
            If filnamn = "" Then
                Html_Tavla_HEAD(tavla, Rubriken, 0)
            End If
        End If

        '===============================================================

        Dim Skarp As Boolean
        Dim inBildFil(), inTexten() As String

        ReDim inBildFil(0)
        ReDim inTexten(0)
        Dim Titeln As String
        Titeln = ""
        Dim Cells As String = ""

        Dim inRuta As String
        inRuta = ""
        Dim i, c As Integer
        Dim r, j As Integer
        c = 0
        r = 0
        j = 0

        ' Besides the title, picture paths and texts, the call returns c, the highest index the
        ' loop below reads from inBildFil and inTexten (0 to c).
        c = DocPP_Ortstavla_Innehåll(Skarp, Titeln, inBildFil, inTexten)

        Dim MyPic As Image = Nothing
        Dim Text_Bredd, Bild_Bredd As Integer

        Dim Bildfilnamn As String
        Dim Orten As String

        Orten = Titeln
        ' Fixed picture height in pixels; each picture's width is scaled from it.
        Text_Bredd = 187

        Dim Fontfarg1 As String = "black"
        Dim Fontfarg2 As String = "green"
        Fontfarg1 = Hamta_Inst(AktTavla, "fontfarg", "Install")
        Fontfarg2 = Hamta_Inst(AktTavla, "fontfarg2", "Install")

        FileUt.WriteLine("<Center>")
        FileUt.WriteLine("<TABLE WIDTH=100% FRAME=void BORDER=0 BORDERCOLORLIGHT=" & ramFarg & " BORDERCOLORDARK=" & ramFarg & " CELLPADDING=0>")

        If Titeln <> "" Then
            FileUt.WriteLine("<TR>")
            FileUt.WriteLine("<TD Colspan=2 Color=" & Fontfarg1 & ">")
            ' Each line of the title, split at vbCrLf, is written as its own coloured line, so a
            ' two-line title gives two coloured lines.
            While Orten <> ""
                r = InStr(1, Orten, vbCrLf, CompareMethod.Text)
                If r > 0 Then
                    Cells = Left(Orten, r - 1)
                    Cells = "<FONT COLOR=" & Fontfarg1 & ">" & Cells & "</FONT>"
                    FileUt.WriteLine(Cells & "<BR>")
                    Orten = Mid(Orten, r + 2)
                Else
                    FileUt.WriteLine("<FONT COLOR=" & Fontfarg1 & ">" & Orten & "</FONT><BR>")
                    Orten = ""
                End If
            End While
            FileUt.WriteLine("<BR><BR>")
            FileUt.WriteLine("</TD></TR>")
        End If

        i = 0
        ' Entries are taken in pairs, i and i + 1, one per column, so i steps by 2. With c = 4 the
        ' rows hold 0–1, 2–3 and 4 alone, because the i < c checks leave out the second column of
        ' the last row.
        While i <= c
            ' Bildhantering är på, i tavlan och på global nivå. 
            If Skarp Then
                FileUt.WriteLine("<TR><TD>")

                If inBildFil(i) <> "" Then
                    MyPic = New Bitmap(inBildFil(i).Replace("\", "/"))
                    ' The width keeps the aspect ratio at height 187: a 400 × 300 picture gives
                    ' 187 / 300 × 400 = 249.3, rounded to 249.
                    Bild_Bredd = CInt(Text_Bredd / MyPic.Height * MyPic.Width)
                    MyPic.Dispose()
                    Bildfilnamn = inBildFil(i)
                    ' Keeps only the part after the last backslash, so C:\a\b.jpg becomes b.jpg.
                    ' The copy into the page's folder lets the page refer to it by that bare name.
                    While InStr(1, Replace(Bildfilnamn, "/", "\"), "\", CompareMethod.Text) <> 0
                        Bildfilnamn = Mid(Bildfilnamn, 2)
                    End While
                    FileCopy(inBildFil(i), FilKatalog(Filen) & Bildfilnamn)
                    FileUt.WriteLine("<IMG SRC='" & Bildfilnamn & "' TITLE='" & Bildfilnamn & "' WIDTH=" & Bild_Bredd & " HEIGHT=" & Text_Bredd & " align=top>")
                Else
                    ' With no picture, 13 line breaks (j from 0 to 12) fill the cell in its place.
                    j = 0
                    While j <= 12
                        FileUt.WriteLine("<br>")
                        j = j + 1
                    End While
                End If
                FileUt.WriteLine("</TD>")

                If i < c Then
                    FileUt.WriteLine("<TD>")

                    If inBildFil(i + 1) <> "" Then
                        MyPic = New Bitmap((inBildFil(i + 1)).Replace("\", "/"))
                        Bild_Bredd = CInt(Text_Bredd / MyPic.Height * MyPic.Width)
                        MyPic.Dispose()
                        Bildfilnamn = inBildFil(i + 1)
                        While InStr(1, Replace(Bildfilnamn, "/", "\"), "\", CompareMethod.Text) <> 0
                            Bildfilnamn = Mid(Bildfilnamn, 2)
                        End While
                        FileCopy(inBildFil(i + 1), FilKatalog(Filen) & Bildfilnamn)
                        FileUt.WriteLine("<IMG SRC='" & Bildfilnamn & "' TITLE='" & Bildfilnamn & "' WIDTH=" & Bild_Bredd & " HEIGHT=" & Text_Bredd & " align=top>")
                    End If
                    FileUt.WriteLine("</TD>")
                End If

                FileUt.WriteLine("</TR>")
            End If

            ' Text row: each text is wrapped in colour Fontfarg2 and a DIV of FontStorlek2 points,
            ' the same for both columns.
            FileUt.WriteLine("<TR><TD CLASS=2 valign=top Color=" & Fontfarg2 & ">")
            Cells = inTexten(i)
            Cells = "<FONT COLOR=" & Fontfarg2 & ">" & Cells & "</FONT>"
            Cells = "<DIV STYLE='font-size:" & FontStorlek2 & "pt'>" & Cells & "</DIV>"
            FileUt.WriteLine(Cells)
            FileUt.WriteLine("<br><br><br>")
            FileUt.WriteLine("</TD>")


            If i < c Then
                FileUt.WriteLine("<TD CLASS=2 valign=top Color=" & Fontfarg2 & ">")
                Cells = inTexten(i + 1)
                Cells = "<FONT COLOR=" & Fontfarg2 & ">" & Cells & "</FONT>"
                Cells = "<DIV STYLE='font-size:" & FontStorlek2 & "pt'>" & Cells & "</DIV>"
                FileUt.WriteLine(Cells)
                FileUt.WriteLine("<br><br><br>")
                FileUt.WriteLine("</TD>")
            End If
            FileUt.WriteLine("</TR>")
            i = i + 2
        End While

        FileUt.WriteLine("</TABLE></Center>")

        ' The tail is written before the file is handed to HyperJump.
        Html_Tavla_TAIL(tavla)

        CN.Close()
        modFilhant.HyperJump(Filen)
        MDIBranero.Cursor = Cursors.Default

    End Sub

    Private Sub Html_Gårdstavla(f As Form, tavla As String, filnamn As String)
        On Error Resume Next

        MDIBranero.Cursor = Cursors.WaitCursor
        Dim CN As New OleDbConnection(ConnString(""))
        CN.Open()
        Dim Filen As String
        Filen = Htmlspec.txtFilnamn.Text
        If filnamn <> "" Then Filen = HtmlArkiv & filnamn

        Filen = LCase(Filen)

        If Dir(Filen) <> "" Then
            My.Computer.FileSystem.DeleteFile(Filen)   ' Finns redan, skall den bort.
        End If

        FileUt = My.Computer.FileSystem.OpenTextFileWriter(Filen, True)

        Dim Rubriken As String
        Rubriken = TavleRad(0, 0, Rubrik, CN, 0)

        If filnamn <> "" Then
            Html_Tavla_HEAD(tavla, Rubriken, 0)
        Else
            If filnamn = "" Then
                Html_Tavla_HEAD(tavla, Rubriken, 0)
            End If
        End If

        ' Clears the module-level line arrays and counter so that lines from an earlier board are
        ' not carried into this one before the content call below.
        ReDim m(0)
        ReDim mFarg(0)
        ReDim mStil(0)
        ReDim mFont(0)
        antalRader = 0
        Dim MedBild As Boolean
        Dim MyPic As Bitmap = Nothing
        Dim iStart, iSlut As Integer
        Dim kommun As String = ""
        Dim Sokn As String = ""


        ' Municipality and parish come from the entry form's fields only when f is RefGardInmat;
        ' otherwise both stay empty.
        If f Is RefGardInmat Then
            kommun = Text_Refgard(0).Text
            Sokn = Text_Refgard(1).Text
        End If

        ' MedBild stays False unless skarp is set and the board's "bild" setting is exactly the
        ' text "True".
        If skarp Then
            MedBild = (Hamta_Inst(AktTavla, "bild", "Install") = "True")
        End If

        Dim InenBildFil(0) As String
        If MedBild Then
            ' Only the first path, InenBildFil(0), is passed on below.
            RefGard_BildHant_Bilder(kommun, Sokn, 2, InenBildFil)
        End If

        iStart = 0

        ' Runs after the reset, so m holds only this farm's lines when Html_Gårdstavla_Inkrom
        ' reads it; MyPic is passed on so that writer can size the picture.
        DocPP_GårdstavlaInnehåll(0, kommun, Sokn, MedBild, MyPic, iStart, iSlut, True)

        ' Writing starts at index 1, so slot 0, left by ReDim m(0), is not output.
        Html_Gårdstavla_Inkrom(tavla, Filen, m, InenBildFil(0), MyPic, 1, UBound(m), CN)

        Html_Tavla_TAIL(tavla)

        CN.Close()
        modFilhant.HyperJump(Filen)
        MDIBranero.Cursor = Cursors.Default

    End Sub


    Public Sub Html_Gårdstavla_Inkrom(tavla As String, HtmlFil As String, m() As String, bildnamn As String, myPic As Image, iStart As Integer, iSlut As Integer, cn As OleDbConnection)
        On Error Resume Next
        Dim i As Integer
        Dim rad As String

        Dim inList, inList2 As Boolean
        inList = False
        inList2 = False

        Dim NoBr As String
        NoBr = "&nbsp;"

        Dim Fontfarg As String = ""
        Dim StilText As String = ""
        Dim FontFamily As String = ""
        Dim Fonthojd As String = ""

        ' Each entry m(i) becomes one piece of HTML, with mFarg(i), mStil(i) and mFont(i) giving
        ' its colour, style and size, so all four arrays must reach index iSlut.
        For i = iStart To iSlut
            ' "[lin" and "[tom" must match exactly and produce a rule or paragraph with no
            ' styling, whereas "[bild" is matched in any letter case.
            If m(i) = "[lin" Then
                rad = "<HR>"
                FileUt.WriteLine(rad)
            ElseIf m(i) = "[tom" Then
                rad = "<P>"
                FileUt.WriteLine(rad)
            Else
                rad = m(i)

                If LCase(rad) = "[bild" Then
                    Dim MedBild As Boolean
                    MedBild = (Hamta_Inst(tavla, "bild", "Install") = "True")

                    If MedBild Then

                        ' ORIGINALBILD hanteras här
                        Dim Noll As Integer = 50

                        ' Erhåll önskat höjdvärde för tavlan, bilden
                        If Hamta_Inst(tavla, "bildhojd", "Install") IsNot Nothing Then
                            Noll = CInt(Hamta_Inst(tavla, "bildhojd", "Install"))
                        End If

                        ' Converts the height setting to pixels: the default 50 gives 50 / 2.54 ×
                        ' 10 × 0.95 = 187.0, so 187.
                        Noll = CInt((Noll / 2.54) * 10 * 0.95)

                        ' The picture is scaled to keep myPic's aspect ratio at that height.
                        Dim Bild_Bredd As Integer = CInt(Noll / myPic.Height * myPic.Width)

                        Dim Bildfilnamn As String = bildnamn
                        While InStr(1, Replace(Bildfilnamn, "/", "\"), "\", CompareMethod.Text) <> 0
                            Bildfilnamn = Mid(Bildfilnamn, 2)
                        End While

                        ' The picture is copied into HtmlArkiv, and the page refers to it by its
                        ' bare name.
                        FileCopy(bildnamn, HtmlArkiv & Bildfilnamn)

                        FileUt.WriteLine("<Center><IMG SRC='" & Bildfilnamn & "' TITLE='" & Bildfilnamn & "' WIDTH=" & Bild_Bredd & " HEIGHT=" & Noll & "></Center>")
                        ' Clearing rad leaves only an empty line after the picture; if the "bild"
                        ' setting is off, rad still holds the marker and is written as text below.
                        rad = ""
                    End If
                End If

                Dim M1, M2, M3 As Integer
                ' An opening <TEXT> tag is cut away along with everything before it. If the line
                ' had leading spaces, a <UL> list is opened: for example, "  <TEXT>a" gives M2 =
                ' 2, writes <UL> and leaves "a".
                M1 = InStr(1, rad, "<TEXT>", CompareMethod.Text)
                If M1 > 0 Then
                    M2 = Len(rad) - Len(LTrim(rad))
                    rad = Mid(rad, M1 + 6)
                    If M2 > 0 Then
                        inList = True
                        FileUt.WriteLine("<UL>")
                    End If
                End If

                ' Outside a list, each leading space is prefixed with &nbsp;, because the browser
                ' would otherwise collapse the indentation.
                If Not inList Then
                    M2 = Len(rad) - Len(LTrim(rad))
                    If M2 > 0 Then
                        For M3 = 1 To M2
                            rad = NoBr & rad
                        Next
                    End If
                End If


                ' The closing tag is taken to be the line's last 7 characters, which are dropped;
                ' if a list is open, inList2 makes </UL> follow this line's output.
                M1 = InStr(1, rad, "</TEXT>", CompareMethod.Text)
                If M1 > 0 Then
                    rad = Left(rad, Len(rad) - 7)
                    If inList Then
                        inList = False
                        inList2 = True
                    End If
                End If

                StilText = ""
                FontFamily = ""
                Fontfarg = ""

                ' FontStil returns opening and closing markup in StilText and FontFamily, and
                ' these are placed around the line only when it returns True.
                If FontStil(mStil(i), StilText, FontFamily) Then
                    rad = StilText & rad & FontFamily
                End If
                Fontfarg = Farger(mFarg(i))
                If Fontfarg <> "" Then rad = "<FONT COLOR=" & Fontfarg & ">" & rad & "</FONT>"

                Fonthojd = mFont(i)
                ' Size "1" counts as normal. Only "2" gets the FontStorlek2 DIV, which ends the
                ' line itself, so every other size ends with <BR>.
                If Fonthojd = "1" Then Fonthojd = ""

                If Fonthojd = "2" Then
                    rad = "<DIV STYLE='font-size:" & FontStorlek2 & "pt'>" & rad & "</DIV>"
                Else
                    rad = rad & "<BR>"
                End If

                FileUt.WriteLine(rad)
                If inList2 Then
                    inList2 = False
                    FileUt.WriteLine("</UL>")
                End If
            End If
        Next
    End Sub

    Private Sub Html_Ansedel(tavla As String, pn As Long, Optional filnamn As String = "", Optional StartPerson As Long = 0, Optional NoHyperJump As Boolean = False)
        On Error Resume Next

        MDIBranero.Cursor = Cursors.WaitCursor
        Dim CN As New OleDbConnection(ConnString(""))
        CN.Open()

        Dim Filen As String
        Filen = Htmlspec.txtFilnamn.Text
        ' Unlike the other boards, a given filnamn is used as the whole path, with no HtmlArkiv
        ' prefix.
        If filnamn <> "" Then Filen = filnamn

        Filen = LCase(Filen)

        If Dir(Filen) <> "" Then
            My.Computer.FileSystem.DeleteFile(Filen)   ' Finns redan, skall den bort.
        End If

        FileUt = My.Computer.FileSystem.OpenTextFileWriter(Filen, True)

        Dim Rubriken As String
        Rubriken = TavleRad(pn, 0, Rubrik, CN, 0)

        ' With a file name the head gets the absolute person number, so a negative pn is passed as
        ' positive; without one it gets 0.
        If filnamn <> "" Then
            Html_Tavla_HEAD(tavla, Rubriken, Math.Abs(pn))
        Else
            If filnamn = "" Then
                Html_Tavla_HEAD(tavla, Rubriken, 0)
            End If
        End If

        ReDim m(0)
        ReDim mFarg(0)
        ReDim mStil(0)
        ReDim mFont(0)
        antalRader = 0

        ' Runs after the reset, so m holds only this person's lines when Html_Ansedel_Inkrom
        ' writes indexes 1 to UBound(m).
        DocPP_AnsedelInnehåll(pn, "", CN, True)

        Html_Ansedel_Inkrom(tavla, Filen, pn, m, 1, UBound(m), CN)

        Html_Tavla_TAIL(tavla)

        CN.Close()

        ' NoHyperJump lets a caller produce the file without handing it to HyperJump.
        If Not NoHyperJump Then modFilhant.HyperJump(Filen)
        MDIBranero.Cursor = Cursors.Default

    End Sub

End Module
