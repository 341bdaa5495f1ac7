Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Module modHtml

    '========== Globala variabler och konstanter ! ==========================================================

    '========== Globala variabler och konstanter ! ==========================================================

    ' Variabel i  modHTML 

    'Close HTML file
    Private Sub Html_Tavla_TAIL(ByVal tavla As String)
        '==========================================================================
        Dim Infotext As String

        ' Any failing statement is skipped and the next one runs, so FileUt.Close is still reached
        ' even if a write fails.
        On Error Resume Next

        FileUt.WriteLine("</CENTER>")
        ' For the Ingressfil board only CENTER and BODY/HTML are closed; every other board also
        ' gets the info footer and the surrounding table cells and tables closed.
        If tavla <> Ingressfil Then
            FileUt.WriteLine("</TD></TR><TR><TD>")
        End If


        If tavla <> Ingressfil Then

            ' DocPP_BlankInfo supplies the footer text, written small and bold in the frame colour
            ' ramFarg inside a div of class binfo.
            Infotext = DocPP_BlankInfo()

            FileUt.WriteLine("<FONT SIZE= 1 COLOR=" & ramFarg & "><B>" & _
            "<DIV Class=binfo>" & Infotext & "</DIV>" & _
            "</B></FONT>")
        End If


        If tavla <> Ingressfil Then
            FileUt.WriteLine("</TD></TR>")
            FileUt.WriteLine("</TABLE>")
            FileUt.WriteLine("</TD></TR>")
            FileUt.WriteLine("</CENTER>")
            FileUt.WriteLine("</TABLE>")
        End If

        FileUt.WriteLine("</BODY></HTML>")
        ' Closing the shared writer ends the file, so callers must have written all their content
        ' before calling this, and a new writer is needed for the next file.
        FileUt.Close()

    End Sub

    ''' <summary>
    ''' Returns txtrad unchanged unless kodrad contains "[P4" (any case). In that case each leading
    ''' space becomes one &amp;#160;, and if pnIn is in SokningListPnr the text is wrapped in a link
    ''' to ansedel&lt;pnIn&gt;.html in frame "hoger". Example: kodrad "[P4", txtrad "  Anna", pnIn
    ''' 12 listed gives "&amp;#160;&amp;#160;&lt;A HREF='ansedel12.html' target='hoger'&gt;
    ''' Anna&lt;/A&gt;".
    ''' </summary>
    Function Html_Lankning(ByVal kodrad As String, ByVal txtrad As String, ByVal pnIn As Long) As String
        '==============================================================================

        Dim Atxtrad As Integer
        Dim i As Integer
        Dim mellanslag As String
        Dim länk As Long

        On Error Resume Next

        Atxtrad = 0
        i = 0
        mellanslag = ""

        If InStr(1, kodrad, "[P4", CompareMethod.Text) > 0 Then
            länk = 0
            ' Linear search; länk stays 0 when pnIn is absent or not positive, and then no link is
            ' added.
            For i = 0 To UBound(SokningListPnr)
                If pnIn = SokningListPnr(i) Then
                    länk = pnIn
                    Exit For
                End If
            Next
            ' Only leading spaces are counted (LTrim), and the entities keep that indentation
            ' visible, since HTML collapses plain spaces.
            Atxtrad = Len(txtrad) - Len(LTrim(txtrad))
            For i = 1 To Atxtrad
                mellanslag = mellanslag & "&#160;"
            Next

            If länk > 0 Then
                txtrad = "<A HREF='ansedel" & pnIn & ".html' target='hoger'>" & txtrad & "</A>"
            End If
        End If
        Html_Lankning = mellanslag & txtrad

    End Function

    '^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^
    Private Sub Html_Listor(ByVal tavla As String, Optional ByVal filnamn As String = "")
        '-------------------------------------------------------------------------------
        Dim KollTavla As Boolean

        On Error Resume Next
        ' Only these three list boards are prepared; for any other tavla KollTavla stays False and
        ' the sub ends before any file is touched.
        If tavla = "Födelselista" Or tavla = "Dödlista" Then
            KollTavla = Tavla_listFodDod(tavla, MouseButtons.Left, False)
        ElseIf tavla = "Vigsellista" Then
            KollTavla = Tavla_listVigsel(tavla, MouseButtons.Left, False)

        End If
        If KollTavla = False Then GoTo AvslutaTavla

        MDIBranero.Cursor = Cursors.WaitCursor

        Dim Lnkrad As Boolean = False
        Dim Italicrad As Boolean = False

        Dim Ptr As Integer
        Dim FSL As Integer
        Dim rad As String
        Dim raden As String = ""
        Dim Mellanr As Integer
        Dim Radbrytn As Integer
        Dim OrdnOffset As Integer
        Dim MarginNat As String = "&#160;"

        Dim fargAnsedel As String
        Dim filnamn2 As String = ""

        ' A given file name is placed under HtmlArkiv; otherwise the full path typed in the
        ' Htmlspec form is used. The whole path is then lowercased.
        If filnamn <> "" Then
            filnamn2 = HtmlArkiv & filnamn
        Else
            filnamn2 = Htmlspec.txtFilnamn.Text
        End If

        filnamn2 = LCase(filnamn2)
        ' The writer below opens in append mode, so an existing file is deleted first; otherwise
        ' the new page would be appended after the old one.
        If Dir(filnamn2) <> "" Then
            My.Computer.FileSystem.DeleteFile(filnamn2)
        End If

        Dim Rubrik As String = ModUtskrift.Rubrik

        ' FileUt is the module's shared writer: it is opened before Html_Tavla_HEAD and stays open
        ' until Html_Tavla_TAIL closes it, so all table output must come in between.
        FileUt = My.Computer.FileSystem.OpenTextFileWriter(filnamn2, True)
        Html_Tavla_HEAD(tavla, Rubrik, 0)
        'Header
        FileUt.WriteLine("<TABLE WIDTH=100% FRAME=void BORDER=0 BORDERCOLORLIGHT=" & ramFarg & " " &
            "BORDERCOLORDARK=" & ramFarg & " CELLPADDING=0>")

        ' mm is read from index 1, so element 0 is never written.
        For Ptr = 1 To UBound(mm)

            ' This is a case-insensitive substring test, so any line containing "far" or "mor"
            ' anywhere, e.g. "Farfar" or "Morbror", gets the second colour and font size and sets
            ' Lnkrad. Other lines get colour 1 and size 1.
            If InStr(1, mm(Ptr), "far", CompareMethod.Text) > 0 Or InStr(1, mm(Ptr), "mor", CompareMethod.Text) > 0 Then
                fargAnsedel = Farger(grundfargNr2)
                FSL = FontStorlek2
                Lnkrad = True
            Else
                fargAnsedel = Farger(grundfargNr1)
                FSL = FontStorlek1
                Lnkrad = False

            End If
            raden = ""
            ' Each leading space of the line becomes one &#160; in raden, which is later put in
            ' front of the text so the indentation survives.
            OrdnOffset = Len(mm(Ptr)) - Len(LTrim(mm(Ptr)))
            If OrdnOffset > 0 Then
                For Mellanr = 1 To OrdnOffset
                    raden = raden & MarginNat
                Next
            End If
            ' A "[lin" line writes nothing itself. It sets Italicrad, which stays set for the rest
            ' of the loop, and from then on every later plain line that is not a far/mor line is
            ' preceded by a horizontal rule.
            If Left(mm(Ptr), 4) = "[lin" Then
                rad = "<HR>"
                Italicrad = True
            ElseIf InStr(1, mm(Ptr), "\", CompareMethod.Text) > 0 Then
                ' Only the first backslash splits the line. The left part, with indentation, goes
                ' to the first cell and everything after it to the second. For example,
                ' "Anna\1850" gives cells "Anna" and "1850".
                Radbrytn = InStr(1, mm(Ptr), "\", CompareMethod.Text)
                rad = raden & Left(mm(Ptr), Radbrytn - 1)
                If fargAnsedel <> "" Then
                    rad = "<FONT COLOR=" & fargAnsedel & ">" & rad & "</FONT>"
                End If
                rad = "<DIV STYLE='font-size:" & FSL & "pt'>" & rad & "</DIV>"
                rad = "<TR><TD CLASS=2>" & rad & "</TD>"
                FileUt.WriteLine(rad)

                ' The second cell gets no indentation prefix.
                rad = Mid(mm(Ptr), Radbrytn + 1)
                If fargAnsedel <> "" Then
                    rad = "<FONT COLOR=" & fargAnsedel & ">" & rad & "</FONT>"
                End If
                rad = "<DIV STYLE='font-size:" & FSL & "pt'>" & rad & "</DIV>"
                rad = "<TD CLASS=2>" & rad & "</TD></TR>"
                FileUt.WriteLine(rad)

            Else
                ' Lines without a backslash span both columns.
                rad = "<TR><TD COLSPAN=2>"
                FileUt.WriteLine(rad)

                If Italicrad And Lnkrad = False And Ptr > 1 Then
                    rad = "<HR>"
                    FileUt.WriteLine(rad)
                End If

                rad = "<FONT COLOR=" & fargAnsedel & ">" & raden & mm(Ptr) & "</FONT>"
                rad = "<DIV STYLE='font-size:" & FSL & "pt'>" & rad & "</DIV>"

                FileUt.WriteLine(rad)
                rad = "</TD></TR>"
                FileUt.WriteLine(rad)

            End If
            ' DoEvents keeps the window responsive while long lists are written.
            System.Windows.Forms.Application.DoEvents()

        Next
        FileUt.WriteLine("</TABLE>")

        Html_Tavla_TAIL(tavla)

        ' HyperJump gets the file name only after Html_Tavla_TAIL has closed the file.
        HyperJump(filnamn2)

        MDIBranero.Cursor = Cursors.Default
AvslutaTavla:
    End Sub

    '======================================================================================================================

    '^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^
    Private Sub Html_Xlistor(ByVal tavla As String, Optional ByVal filnamn As String = "")
        '------------------------------------------------------------------------------------------
        Dim kollTavla As Boolean
        Dim i As Integer

        On Error Resume Next
        ' On a False result the sub exits before any file is deleted or opened.
        kollTavla = Tavla_listX(tavla, MouseButtons.Left, False)

        If kollTavla = False Then GoTo AvslutaTavla

        MDIBranero.Cursor = Cursors.WaitCursor

        Dim TxtText As String
        Dim Teckenstil As Integer

        Dim fargTavla As String = ""
        Dim filnamn2 As String = ""

        ' The same naming rule as in Html_Listor applies: HtmlArkiv plus the given name, or the
        ' form's path, lowercased, with any old file deleted before the append-mode writer opens.
        If filnamn <> "" Then
            filnamn2 = HtmlArkiv & filnamn
        Else
            filnamn2 = Htmlspec.txtFilnamn.Text
        End If

        filnamn2 = LCase(filnamn2)
        If Dir(filnamn2) <> "" Then
            My.Computer.FileSystem.DeleteFile(filnamn2)
        End If

        Dim Rubrik As String = ModUtskrift.Rubrik

        FileUt = My.Computer.FileSystem.OpenTextFileWriter(filnamn2, True)
        Html_Tavla_HEAD(tavla, Rubrik, 0)

        ' One connection serves every TavleRad and DocPP_AnsedelFamiljer call in the collection
        ' pass and is closed only after the table is written.
        Dim Konfarg As OleDb.OleDbConnection
        Konfarg = New OleDb.OleDbConnection(ConnString(""))
        Konfarg.Open()

        Dim Pnr As Long
        Dim OrdningsNr, RadPtr, Position As Integer
        Dim RadAttText As String
        Dim tempText As String
        Dim HS1 As String = ""
        Dim HS2 As String = ""

        ' The row buffers and antalRader are emptied so the output loop below sees only rows
        ' collected for this board.
        ReDim m(0)
        ReDim mFarg(0)
        ReDim mStil(0)
        antalRader = 0

        '============== Gå genom tavelposterna en och en =============================================
        For i = 0 To UBound(SokListPnr)
            ' SokListPnr and SokListOrdnNr are parallel arrays: the same index gives a person and
            ' that person's ordinal number.
            Pnr = SokListPnr(i)
            OrdningsNr = SokListOrdnNr(i)

            ' Every person runs through the whole template tavRad. The "[lin" and "[tom" markers
            ' are passed on as row text and become a rule or an empty row in the output loop.
            ' "[Familj" must match the whole line exactly.
            For RadPtr = 0 To UBound(tavRad)
                RadAttText = tavRad(RadPtr)

                If Left(RadAttText, 4) = "[lin" Then
                    RäknaRader("[lin", 0)
                ElseIf Left(RadAttText, 4) = "[tom" Then
                    RäknaRader("[tom", 0)

                ElseIf RadAttText = "[Familj" Then
                    DocPP_AnsedelFamiljer(Pnr, RadPtr, RadPtr, Konfarg)
                Else

                    'Radformaterat innehåll ''''''''''''''''''''''''''''''''''''
                    tempText = TavleRad(Pnr, 0, RadAttText, Konfarg, OrdningsNr)
                    RäknaRader(tempText, RadPtr)

                    ' An unset colour 0 for the row just counted is replaced by the base colour
                    ' grundfargNr0.
                    If mFarg(antalRader) = 0 Then
                        mFarg(antalRader) = grundfargNr0
                    End If

                End If
            Next

            System.Windows.Forms.Application.DoEvents()
        Next

        '=================================================================================================
        'Skriv innehåll ''''''''''''''''''''''''''''''''''''''''

        'skriv huvudlista (skärmbilds begränsad)
        Dim TotLen As Integer = 0
        Dim colPos() As Integer
        Dim colBredd() As Integer
        ReDim colPos(4)
        ReDim colBredd(4)
        ' These are the default column start positions; the gaps between them set the column
        ' widths.
        colPos(0) = 0 : colPos(1) = 25 : colPos(2) = 110 : colPos(3) = 135 : colPos(4) = 160

        Dim Installning As String = ""

        ' The "kolumner" setting, a comma-separated list of positions, replaces the defaults.
        ' colPos(0) stays 0 and the listed values fill indexes 1, 2, … as both arrays grow.
        ' Example: "30,90,140" gives 0,30,90,140.
        If Hamta_Inst(tavla, "kolumner", "Install") <> "" Then
            Installning = Hamta_Inst(tavla, "kolumner", "Install")
        End If

        If Installning <> "" Then
            ReDim colPos(0)
            ReDim colBredd(0)
            i = 0
            While Installning <> ""
                Position = InStr(1, Installning, ",", CompareMethod.Text)
                i = i + 1

                If UBound(colPos) < i Then
                    ReDim Preserve colPos(i)
                    ReDim Preserve colBredd(i)
                End If

                If Position > 0 Then
                    colPos(i) = Left(Installning, Position - 1)
                    Installning = Mid(Installning, Position + 1)
                Else
                    colPos(i) = Installning
                    Installning = ""
                End If
            End While

        End If

        ' Total width is the last position plus the last gap, so the last column is as wide as the
        ' one before it. Defaults: 160 + (160 - 135) = 185; for "30,90,140": 140 + 50 = 190.
        TotLen = colPos(UBound(colPos)) + colPos(UBound(colPos)) - colPos(UBound(colPos) - 1)
        ' Each width is the gap to the next position as an integer percent of TotLen, and the last
        ' column reuses the previous gap. Defaults: 25/185*100 = 13.5 becomes 14, and 85/185*100 =
        ' 45.9 becomes 46.
        For i = 0 To UBound(colPos)
            If i = UBound(colPos) Then
                colBredd(i) = (colPos(i) - colPos(i - 1)) / TotLen * 100
            Else
                colBredd(i) = (colPos(i + 1) - colPos(i)) / TotLen * 100
            End If
        Next

        FileUt.WriteLine("<TABLE WIDTH=100% BORDER=0>")

        Dim Underrad As Integer = 0
        For i = 0 To UBound(m)
            TxtText = m(i)
            fargTavla = Farger(mFarg(i))
            Teckenstil = mStil(i)

            '1 Rad med Lin

            If InStr(1, TxtText, "[lin", CompareMethod.Text) > 0 Then
                ' A "[lin" anywhere in the row is tested before the backslash split, so the marker
                ' wins and the row becomes a rule spanning five columns.
                FileUt.WriteLine("<TR><TD COLSPAN=5><HR></TD></TR>")

            ElseIf InStr(1, TxtText, "[tom", CompareMethod.Text) > 0 Then
                ' An empty row holds a non-breaking space so it keeps its height.
                FileUt.WriteLine("<TR><TD COLSPAN=5> &#160; </TD></TR>")

            ElseIf InStr(1, m(i), "\", CompareMethod.Text) > 0 Then

                FileUt.WriteLine("<TR>")

                ' Underrad counts cells within the row and picks each cell's width from colBredd.
                Underrad = 0

DelaPostNr:
                ' This GoTo loop consumes TxtText piece by piece. "Anna\\Lund" gives cells "Anna",
                ' "&#160;", "Lund". A trailing backslash leaves TxtText empty, so no empty last
                ' cell is written.
                Position = InStr(1, TxtText, "\", CompareMethod.Text)
                If Position > 0 Then
                    tempText = Left(TxtText, Position - 1)
                    TxtText = Mid(TxtText, Position + 1)
                Else
                    tempText = TxtText
                    TxtText = ""
                End If
                If tempText = "" Then tempText = "&#160;"

                FileUt.WriteLine("<TD WIDTH=" & colBredd(Underrad) & "%>")

                ' When FontStil returns True, HS1 and HS2 are wrapped around the text for the
                ' row's style code from mStil.
                If FontStil(Teckenstil, HS1, HS2) Then
                    tempText = HS1 & tempText & HS2
                End If

                If fargTavla <> "" Then
                    tempText = "<FONT COLOR=" & fargTavla & ">" & tempText & "</FONT>"
                End If

                FileUt.WriteLine(tempText)
                FileUt.WriteLine("</TD>")

                Underrad = Underrad + 1

                If TxtText <> "" Then GoTo DelaPostNr

                FileUt.WriteLine("</TR>")

            Else
                ' Rows without a backslash span all columns; the count comes from colPos.
                FileUt.WriteLine("<TR><TD COLSPAN=" & UBound(colPos) + 1 & ">")

                If FontStil(Teckenstil, HS1, HS2) Then
                    TxtText = HS1 & TxtText & HS2
                End If

                If fargTavla <> "" Then
                    TxtText = "<FONT COLOR=" & fargTavla & ">" & TxtText & "</FONT>"
                End If

                FileUt.WriteLine(TxtText)
                FileUt.WriteLine("</TD></TR>")
            End If
        Next

        FileUt.WriteLine("</TABLE>")

        ' The connection is closed before Html_Tavla_TAIL closes the file.
        Konfarg.Close()

        Html_Tavla_TAIL(tavla)

        HyperJump(filnamn2)

        MDIBranero.Cursor = Cursors.Default
AvslutaTavla:
    End Sub

    '======================================================================================================================
    Sub Html_Attlingar(ByVal tavla As String, ByVal pn As Long, Optional ByVal filnamn As String = "")
        '=========================================================================================
        Dim Konfarg As OleDb.OleDbConnection
        Dim filnamn2 As String
        Dim antled As Integer
        Dim rubrik As String

        On Error Resume Next
        MDIBranero.Cursor = Cursors.WaitCursor

        Konfarg = New OleDb.OleDbConnection(ConnString(""))
        Konfarg.Open()

        ReDim m(0)
        ReDim mFarg(0)
        ReDim mStil(0)
        antalRader = 0

        ' Unlike the two list subs, a given file name is used as is, without the HtmlArkiv prefix.
        If filnamn <> "" Then
            filnamn2 = filnamn
        Else
            filnamn2 = Htmlspec.txtFilnamn.Text
        End If

        filnamn2 = LCase(filnamn2)
        If Dir(filnamn2) <> "" Then
            My.Computer.FileSystem.DeleteFile(filnamn2)
        End If

        ' antled is the number of generations to write, taken from the "antled" setting; if it is
        ' missing or 0, it becomes 4.
        If Hamta_Inst(tavla, "antled", "Install") <> "" Then
            antled = Hamta_Inst(tavla, "antled", "Install")
        End If

        If antled = 0 Then
            antled = 4
        End If

        ' genAtt holds, per generation, the running index of the next person to write. The ReDim
        ' resets every counter to 0 before the recursion starts.
        ReDim genAtt(antled)

        ' StamPers is called with one generation more than is written. The recursion then reads
        ' genPers, genMake, genFam and genBarn by generation and index.
        StamPers(pn, antled + 1, Konfarg, 0)

        ' NumGen is True only for exactly "Med nr". Lists are then ordered and each item carries
        ' its generation number.
        NumGen = (Hamta_Inst(tavla, "numtyp", "Install") = "Med nr")

        ' In relation-search mode the start routines build the heading. Otherwise the Rubrik
        ' template is formatted for the root, using Math.Abs because the recursion treats a
        ' negative number as a fosterbarn.
        If sokRelBool = True Then
            Tavla_Starta_Prep(tavla)
            ModUtskrift.Tavla_Starta_Rubrik(tavla, pn, 0)
            rubrik = ModUtskrift.Rubrik
        Else
            rubrik = ModUtskrift.TavleRad(Math.Abs(pn), 0, ModUtskrift.Rubrik, Konfarg, 0)
        End If

        ' The writer opens after the heading is computed and before Html_Tavla_HEAD;
        ' Html_Tavla_TAIL closes it.
        FileUt = My.Computer.FileSystem.OpenTextFileWriter(filnamn2, True)
        Call Html_Tavla_HEAD(tavla, rubrik, 0)

        antAtt = 0
        Dim attled As Integer = 0
        Dim attnr As Integer = 0

        Dim Beteckning As Integer = 1
        Beteckning = BeteckningNr(tavla)
        ' The recursion starts at generation 0, index 0, with the first template line tavRad(0).
        Call Html_Attlingar_Rekursiv(antled, attled, attnr, tavRad(0), Beteckning, Konfarg) 'Rekursivrutin

        Konfarg.Close()

        Call Html_Tavla_TAIL(tavla)

        Call HyperJump(filnamn2)

        MDIBranero.Cursor = Cursors.Default

    End Sub

    'Rekursiv rutin ^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^ 6.04
    Private Sub Html_Attlingar_Rekursiv(ByVal antled As Integer, ByVal led As Integer, ByVal pnr As Integer, _
        ByVal AttlRad As String, ByVal Beteckning As Integer, ByVal cn As OleDb.OleDbConnection)
        'Se även rutinen StamPers, Söfliste och Partner

        '================================================================================================
        Dim Pn, Sonpn, Mor, Far As Long
        Dim COMMA, COMMA2, COMMA3 As Integer
        Dim Make, mor2Text, Sonlista, Familjer As String
        Dim Barncom As String = ""
        Dim Text1 As String = ""
        Dim Text2 As String = ""
        Dim Text3 As String = ""
        Dim Fargmark As String = ""
        Dim noRel As Integer
        Dim Rasterfelt As Integer

        On Error Resume Next

        Make = ""
        Mor = 0
        Familjer = ""
        Sonlista = ""

        Dim visa As Boolean = True 'Sök - visa med eller utan gren?

        ' Recursion stops when led reaches antled, so generations 0 to antled-1 are written.
        If led < antled Then
            ' The person, partner list, family list and children list are taken from the
            ' generation arrays at (led, pnr).
            Pn = genPers(led, pnr)
            Make = genMake(led, pnr)
            Familjer = genFam(led, pnr)
            Sonlista = genBarn(led, pnr)

            ' In search mode without FullTavla, only persons listed in genNr (from index 1) get a
            ' line. A hidden person's partners and children are still processed below.
            If sokRelBool = True AndAlso FullTavla = False Then
                visa = False
                For noRel = 1 To UBound(genNr)
                    If Pn = genNr(noRel) Then
                        visa = True
                        Exit For
                    End If
                Next
            End If

            If visa = True Then

                'Radformaterat innehåll ''''''''''''''''''''''''''''''''''''
                Text1 = TavleRad(Pn, 0, AttlRad, cn, 0)

                ' A negative person number marks a fosterbarn, so fosterbarnText is appended.
                If Pn < 0 Then
                    Text1 = Text1 & " " & fosterbarnText
                End If

                ' The root gets colour 0, even generations colour 2 and odd ones colour 1; for
                ' example, led 3 gives grundfargNr1.
                If led = 0 Then
                    Rasterfelt = grundfargNr0
                ElseIf led Mod 2 = 0 Then
                    Rasterfelt = grundfargNr2
                Else
                    Rasterfelt = grundfargNr1
                End If

                ' In search mode only the two searched persons get the marking colour from the
                ' Program settings; all others get no font tag.
                If sokRelBool = True Then
                    If Sok_pn1 = Pn Or Sok_pn2 = Pn Then
                        Fargmark = Hamta_Inst("Program", "Fargmark", "")
                    End If
                Else
                    Fargmark = Farger(Rasterfelt)
                End If

                If Fargmark <> "" Then
                    Text1 = "<FONT COLOR=" & Fargmark & ">" & Text1 & "</FONT>"
                End If

                ' With NumGen each item gets Value=led, so a grandchild shows 2 whatever its
                ' position in the list.
                Dim Pslut As String = "<LI"
                If NumGen = True Then
                    Pslut = Pslut & " Value=" & led
                End If
                Pslut = Pslut & ">"
                Text1 = Pslut & Text1

                FileUt.WriteLine(Text1)

                ' Text3 remembers the last written markup, so a partner line can tell whether it
                ' directly follows a closing list tag.
                Text3 = Text1
            End If

            If Make <> "" Then

                ' Make (partners) and Familjer (family numbers) are parallel comma-terminated
                ' lists, consumed one entry per pass. Sonlista holds one semicolon-terminated
                ' group of children per partner. Example: "12,15,", "7,9,", "21,22,;31,;" gives
                ' partner 12 in family 7 with children 21 and 22, then partner 15 in family 9 with
                ' child 31.
                Do 'Mor till nytt -
                    COMMA2 = InStr(1, Make, ",", CompareMethod.Text)
                    If COMMA2 > 0 Then
                        ' Without a comma, Mor keeps its previous value and the loop ends after
                        ' this pass.
                        Mor = Left(Make, COMMA2 - 1)
                        Make = Mid(Make, COMMA2 + 1)
                    End If

                    COMMA = InStr(1, Familjer, ",", CompareMethod.Text)
                    If COMMA > 0 Then
                        Far = Left(Familjer, COMMA - 1)
                        Familjer = Mid(Familjer, COMMA + 1)
                    End If

                    ' The partner line needs Mor > 0, but the children of this pass are written
                    ' either way.
                    If Mor > 0 Then

                        If sokRelBool = True AndAlso FullTavla = False Then
                            visa = False
                            For noRel = 1 To UBound(genNr)
                                If Pn = genNr(noRel) Then
                                    visa = True
                                    Exit For
                                End If
                            Next
                        End If

                        If visa = True Then
                            mor2Text = ""
                            ' With Beteckning > 0, the Partner text is put in front of the
                            ' template line.
                            If Beteckning > 0 Then
                                mor2Text = ModUtskrift.Partner(AktTavla, Mor, Far, Beteckning, cn)
                            End If

                            Text2 = ModUtskrift.TavleRad(Mor, Far, mor2Text & AttlRad, cn, 0)
                            Rasterfelt = grundfargNr3

                            Fargmark = Farger(Rasterfelt)
                            If Fargmark <> "" Then
                                Text2 = "<FONT COLOR=" & Fargmark & ">" & Text2 & "</FONT>"
                            End If

                            ' A <BR> puts the partner on a new line after the person or the
                            ' previous partner. It is skipped right after a closing list tag,
                            ' which already breaks the line.
                            If NumGen = True Then
                                If Text3 <> "</OL>" Then
                                    Text2 = "<BR>" & Text2
                                End If
                            Else
                                If Text3 <> "</UL>" Then
                                    Text2 = "<BR>" & Text2
                                End If
                            End If

                            FileUt.WriteLine(Text2)

                            Text3 = Text2
                        End If
                    End If
                    If Sonlista <> "" Then

                        Barncom = ""
                        COMMA3 = InStr(1, Sonlista, ";", CompareMethod.Text)
                        If COMMA3 > 0 Then
                            Barncom = Left(Sonlista, COMMA3 - 1)
                            Sonlista = Mid(Sonlista, COMMA3 + 1)
                        End If

                        If Barncom <> "" Then

                            ' Each partner's children go into their own nested list.
                            If NumGen = True Then
                                FileUt.WriteLine("<OL>")
                                Text3 = "<OL>"
                            Else
                                FileUt.WriteLine("<UL>")
                                Text3 = "<UL>"
                            End If

                            Do
                                COMMA = InStr(1, Barncom, ",", CompareMethod.Text)
                                If COMMA > 0 Then
                                    Sonpn = Left(Barncom, COMMA - 1)
                                    Barncom = Mid(Barncom, COMMA + 1)
                                End If

                                ' The child is addressed by the running counter genAtt(led+1), an
                                ' index into the next generation's arrays, not by Sonpn. The
                                ' counter then increments, so children are taken in the order they
                                ' are stored for that generation.
                                Html_Attlingar_Rekursiv(antled, led + 1, genAtt(led + 1), AttlRad, Beteckning, cn) 'Rekursivrutin

                                genAtt(led + 1) = genAtt(led + 1) + 1
                                System.Windows.Forms.Application.DoEvents()
                            Loop Until Barncom = "" Or COMMA = 0

                            ' Closing the list and recording it in Text3 lets the next partner
                            ' line skip its <BR>.
                            If NumGen = True Then
                                FileUt.WriteLine("</OL>")
                                Text3 = "</OL>"
                            Else
                                FileUt.WriteLine("</UL>")
                                Text3 = "</UL>"
                            End If

                        End If

                    End If

                Loop Until Make = "" Or COMMA2 = 0

            End If
        End If
    End Sub

End Module
