' Writes ancestor charts for one person to HTML files, as a text list (Html_Antabell) or as a
' table (Html_Antavla). Both open an OLE DB connection and delete any earlier output file. They
' then fill the shared arrays p_nr, f_nr and barn_nr through AnPers, open the module-level writer
' FileUt, and write the head, body and tail before closing the connection. Html_Antabell builds
' its body from the line arrays m, mFarg, mStil and mFont that DocPP_Antabell_Innehåll fills,
' turning markers and text tags into HTML. When the register setting is on, it also appends person
' and place lists.
Imports System.Data.OleDb
Imports System.IO

Partial Module modHtml
	
	Sub Html_Antabell(ByVal tavla As String, ByVal pn As Long, Optional ByVal filnamn As String = "", Optional ByVal NoHyperJump As Boolean = False)
		' A failing statement is skipped and the method carries on, so the cursor is still reset
		' at the end when a step fails.
		On Error Resume Next

		MDIBranero.Cursor = System.Windows.Forms.Cursors.WaitCursor

		' visaPers keeps the sign of pn for AnPers, while every later call gets the absolute
		' value; for pn = -42, AnPers gets -42 and the heading and contents get 42.
		Dim visaPers As Long = pn
		pn = System.Math.Abs(pn)

		Dim anconn = New OleDbConnection(modAktuellPerson.ConnString(""))
		anconn.Open()

		Dim UtFileName As String = Htmlspec.txtFilnamn.Text
		If filnamn <> "" Then UtFileName = filnamn
		UtFileName = LCase(UtFileName)

		Dim foo As String = Dir(UtFileName)
		' Dir returns an empty string when no file matches. The old file must be removed because
		' FileUt is opened in append mode, which would otherwise add the new page after the old
		' one.
		If foo <> "" Then My.Computer.FileSystem.DeleteFile(UtFileName)

		' The arrays start small; AnPers fills them and returns the last used index, and the ReDim
		' Preserve below trims them to that size.
		ReDim p_nr(1), f_nr(1), a_nr(1)
		Dim barn_nr(1) As Long
		'Nytt format 20170517
		Dim familjLank As String

		Dim value As String

		Dim startnr As Integer
        If Hamta_Inst(tavla, "startnr", "Install") <> "" Then startnr = Hamta_Inst(tavla, "startnr", "Install")


        Dim vigslade As String
        vigslade = Hamta_Inst(tavla, "vigsel", "Install")
        Select Case vigslade
            Case "Kvinnan"
            Case "Båda"
        End Select

        Dim bAnfLust As Boolean = False
        Dim anforingsTxt As String
        bAnfLust = (Hamta_Inst(tavla, "anforlust", "Install") = "True")
        If bAnfLust Then
            anforingsTxt = Hamta_Inst(tavla, "anfortext", "Install")
        End If

        ' The line arrays are reset before DocPP_Antabell_Innehåll fills them; index 0 stays
        ' unused, because the output loop starts at 1.
        ReDim m(0), mFarg(0), mStil(0), mFont(0)

        Dim fontfarg As String = "", fontStart As String = "", fontnamn As String = "", fontSt As String = ""

		antalRader = 0

		Dim mostvalue As String
		Dim rrad, k, antblanka, y, i As Integer
        Dim nedryck, anrutat As Boolean
        nedryck = False : anrutat = False
        Dim blanktegen As String = "&nbsp;"

        Dim antalled As Integer = 5
		' The generation count defaults to 5 and is taken from the chart's settings only when one
		' is stored.
		If Hamta_Inst(tavla, "antled", "Install") <> "" Then antalled = Hamta_Inst(tavla, "antled", "Install")


		Dim piLast = AnPers(anconn, tavla, visaPers, antalled, p_nr, f_nr, barn_nr)
		ReDim Preserve p_nr(piLast), f_nr(piLast), barn_nr(piLast)
		ReDim Preserve a_nr(piLast)

		' The hidden register list is built from the collected persons now, before the body is
		' written, and is read back after the body.
		If Hamta_Inst(tavla, "register", "Install") = "True" Then OK_Html_Antabell_DoldaListan(piLast, anconn)

        Dim AnrutSID, RubrikSt As String
        ' In relation-search mode the heading comes from the global Rubrik set by
        ' Tavla_Starta_Rubrik; otherwise TavleRad builds it.
        If sokRelBool Then
            Tavla_Starta_Prep(tavla)
            Tavla_Starta_Rubrik(tavla, pn, 0)
            RubrikSt = Rubrik
        Else
            RubrikSt = TavleRad(pn, 0, Rubrik, anconn, 0)
        End If
        DocPP_Antabell_Innehåll(anconn, pn, tavla, True) ''

        ''Öppnar filen (HTML)
        FileUt = My.Computer.FileSystem.OpenTextFileWriter(UtFileName, True)

        ' Only an explicitly named output file gets the person number in its head; the default
        ' file gets 0.
        If filnamn <> "" Then
            Html_Tavla_HEAD(tavla, RubrikSt, pn)
        ElseIf filnamn = "" Then
            Html_Tavla_HEAD(tavla, RubrikSt, 0)
        End If

        ''Startpunkt LinjeLista
        For y = 1 To UBound(m)
            ' Marker lines become a horizontal rule ("[lin") or a paragraph break ("[tom"); all
            ' other lines are text.
            If m(y) = "[lin" Then
                mostvalue = "<HR>"
                FileUt.WriteLine(mostvalue)
            ElseIf m(y) = "[tom" Then
                mostvalue = "<P>"
                FileUt.WriteLine(mostvalue)
            Else
                mostvalue = m(y)
                ''Baskrift
                k = InStr(1, mostvalue, "<TEXT>", CompareMethod.Text)
                ' Text after "<TEXT>" (6 characters) is kept. If that line had leading spaces, the
                ' block is indented with <UL>; for "  <TEXT>note", antblanka is 2 and "note" goes
                ' inside <UL>.
                If k > 0 Then
                    antblanka = Len(mostvalue) - Len(LTrim(mostvalue))
                    mostvalue = Mid(mostvalue, k + 6)
                    If antblanka > 0 Then
                        nedryck = True
                        FileUt.WriteLine("<UL>")
                    End If
                End If
                ''Marginal
                If nedryck = False Then
                    ' HTML collapses spaces, so one &nbsp; is added for each leading space. For
                    ' example, two spaces before "Anna" put two &nbsp; in front.
                    antblanka = Len(mostvalue) - Len(LTrim(mostvalue))
                    If antblanka > 0 Then
                        For i = 1 To antblanka
                            mostvalue = blanktegen & mostvalue
                        Next
                    End If
                End If
                k = InStr(1, mostvalue, "</TEXT>", CompareMethod.Text)
                ' The closing tag is taken to end the line, so its last 7 characters are cut. In
                ' an indented block, anrutat makes </UL> follow this line.
                If k > 0 Then
                    mostvalue = Left(mostvalue, Len(mostvalue) - 7)
                    If nedryck Then
                        nedryck = False
                        anrutat = True
                    End If
                End If
                fontStart = "" : fontnamn = "" : fontfarg = ""
                ' When FontStil returns True, it has set the opening tags in fontStart and the
                ' closing tags in fontnamn, which wrap the line.
                If FontStil(mStil(y), fontStart, fontnamn) Then mostvalue = fontStart & mostvalue & fontnamn
                fontfarg = Farger(mFarg(y))

                ''Spec smällar över allt
                If sokRelBool Then
                    ' A line starting with either searched person's number gets the highlight
                    ' colour from the program settings, replacing its own colour.
                    If Left(LTrim(m(y)), Len(Sok_pn1.ToString)) = Sok_pn1.ToString _
    Or Left(LTrim(m(y)), Len(Sok_pn2.ToString)) = Sok_pn2.ToString Then fontfarg = Hamta_Inst("Program", "Fargmark", "")
                End If

                If fontfarg <> "" Then mostvalue = "<FONT COLOR=" & fontfarg & ">" & mostvalue & "</FONT>"

                fontSt = mFont(y)
                ' Font "1" means the default size. Size "2" wraps the line in a DIV, which breaks
                ' the line by itself; every other line ends with <BR>.
                If fontSt = "1" Then fontSt = ""
                If fontSt = "2" Then
                    mostvalue = "<DIV STYLE='font-size:" & FontStorlek2 & "pt'>" & mostvalue & "</DIV>"
                Else
                    mostvalue &= "<BR>"
                End If

                FileUt.WriteLine(mostvalue)

                'Slut på rutad text
                If anrutat Then
                    anrutat = False
                    FileUt.WriteLine("</UL>")
                End If
            End If
        Next y

        If Hamta_Inst(tavla, "register", "Install") = "True" Then
            Dim PersTextList(0) As String
            Dim ant_pers As Integer = OK_Html_DoldaListanPers_PlockaUt()
            ' The person count comes from the hidden list built before the body.
            FileUt.WriteLine("<P><P><HR><P>Personer (" & ant_pers & ")<P>")
            Html_PersonLista_Personer(PersTextList, "")
            Dim ortAnt As Integer
            For y = 0 To UBound(PersTextList)
                mostvalue = PersTextList(y)

                ''Marginal
                If Left(mostvalue, 6) = "&#160;" Then
                    fontfarg = grundfargNr2
                Else
                    fontfarg = grundfargNr1
                End If

                mostvalue = "<FONT COLOR=" & Farger(fontfarg) & ">" & mostvalue & "</FONT>"
                FileUt.WriteLine(mostvalue)
            Next y

            ' The buffer is emptied and reused for the place register, whose count
            ' Html_Ortlista_Orter returns.
            ReDim PersTextList(0)
            OK_Html_DoldaListanOrt_PlockaUt()
            ortAnt = Html_Ortlista_Orter(PersTextList, "")
            FileUt.WriteLine("<P><P><HR><P>Orter (" & ortAnt & ")<P>")
            For y = 0 To UBound(PersTextList)
                mostvalue = PersTextList(y)

                ''Marginal
                If Left(mostvalue, 6) = "&#160;" Then
                    fontfarg = grundfargNr2
                Else
                    fontfarg = grundfargNr1
                End If

                mostvalue = "<FONT COLOR=" & Farger(fontfarg) & ">" & mostvalue & "</FONT>"
                FileUt.WriteLine(mostvalue)
            Next y
		End If

        Html_Tavla_TAIL(tavla)

		anconn.Close()
		
        ' The finished page is opened unless the caller suppresses it.
        If NoHyperJump = False Then HyperJump(UtFileName)

		MDIBranero.Cursor = System.Windows.Forms.Cursors.Default

    End Sub


    ''' <summary>
    ''' Table-form chart. Its settings are read only when skarp is set; otherwise the defaults below
    ''' are used.
    ''' </summary>
    Private Sub Html_Antavla(ByVal tavla As String, ByVal pn As Long, Optional ByVal filnamn As String = "", Optional ByVal NoHyperJump As Boolean = False)
        On Error Resume Next

        MDIBranero.Cursor = System.Windows.Forms.Cursors.WaitCursor

        Dim anconn = New OleDbConnection(modAktuellPerson.ConnString(""))
        anconn.Open()

        Dim UtFileName As String = Htmlspec.txtFilnamn.Text
		If filnamn <> "" Then UtFileName = filnamn
        UtFileName = LCase(UtFileName)

        Dim foo As String = Dir(UtFileName)
        If foo <> "" Then My.Computer.FileSystem.DeleteFile(UtFileName)

        ReDim p_nr(1), f_nr(1), a_nr(1)
        Dim barn_nr(1) As Long
        'Nytt format 20170517
        Dim familjLank As String

        ' The border is black unless skarp is set. Then it is white, unless the Print "ruta"
        ' setting is anything but "False", in which case rutFarg is used; with ruta "True" and
        ' rutFarg "red", the border is red.
        Dim gransfarg = "black"
        If skarp Then
            gransfarg = "white"
            Dim ramgrans As String = Hamta_Inst("Print", "ruta", "Install")
            If ramgrans <> "False" Then
                gransfarg = Hamta_Inst("Print", "rutFarg", "Install")
            End If
        End If

        Dim startnr As Integer = 1
        If skarp And (Hamta_Inst(tavla, "startnr", "Install") <> "") Then startnr = Hamta_Inst(tavla, "startnr", "Install")

        ' The marriage setting maps to 0 by default, 1 for "Kvinnan" and 2 for "Båda", and is
        ' passed to the content writers.
        Dim vigslade As Integer = 0
        If skarp Then
            Dim vigslText As String = Hamta_Inst(tavla, "vigsel", "Install")
            Select Case vigslText
                Case "Kvinnan" : vigslade = 1
                Case "Båda" : vigslade = 2
            End Select
        End If

        Dim bAnfLust As Boolean = False
        Dim anfortext As String = ""
        Dim anforingsTxt As String
        If skarp Then
            bAnfLust = (Hamta_Inst(tavla, "anforlust", "Install") = "True")
            If bAnfLust Then anfortext = Hamta_Inst(tavla, "anfortext", "Install")
        End If

        Dim antalled As Integer = 5
        If skarp And (Hamta_Inst(tavla, "antled", "Install") <> "") Then antalled = Hamta_Inst(tavla, "antled", "Install")
        ' Generations are clamped to 4–6, so 3 becomes 4 and 8 becomes 6, matching the three
        ' content writers.
        If antalled < 4 Then antalled = 4
        If antalled > 6 Then antalled = 6

        ' AnPers gets pn with its sign; the heading and head use the absolute value.
        Dim piLast = AnPers(anconn, tavla, pn, antalled, p_nr, f_nr, barn_nr)

        Dim RubrikSt As String = TavleRad(System.Math.Abs(pn), 0, Rubrik, anconn, 0)

        ''Öppnar filen (HTML)
        FileUt = My.Computer.FileSystem.OpenTextFileWriter(UtFileName, True)

        If filnamn <> "" Then
            Html_Tavla_HEAD(tavla, RubrikSt, System.Math.Abs(pn))
        ElseIf filnamn = "" Then
            Html_Tavla_HEAD(tavla, RubrikSt, 0)
        End If

        ' For four generations no outer table is opened here, and Html_Antavla_Innehåll_4 gets the
        ' border colour itself. Five and six generations go inside the bordered outer table.
        If antalled = 4 Then
        Else
            FileUt.WriteLine("<TABLE WIDTH=100% HEIGHT=100% BORDER=1 BORDERCOLORDARK=white BORDERCOLORLIGHT=" & gransfarg & " CELLSPACING=0 CELLPADDING=0 FRAME=Box>")
        End If
        If antalled = 4 Then Html_Antavla_Innehåll_4(tavla, vigslade, anfortext, startnr, gransfarg, anconn)
        If antalled = 5 Then Html_Antavla_Innehåll_5(tavla, vigslade, anfortext, startnr, anconn)
        ' After clamping, "greater than 5" can only mean 6.
        If antalled > 5 Then Html_Antavla_Innehåll_6(tavla, vigslade, anfortext, startnr, anconn)
        FileUt.WriteLine("</TABLE>")
        
		Html_Tavla_TAIL(tavla)

        anconn.Close()
		
        If NoHyperJump = False Then HyperJump(UtFileName)

		MDIBranero.Cursor = System.Windows.Forms.Cursors.Default

    End Sub

End Module
