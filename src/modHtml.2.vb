' Writes a framed static HTML site: an index frameset, an optional top ingress page, and
' left-frame person and place lists whose links open pages in the right frame, plus the shared
' page header these pages start with. Each page generator deletes its old file, opens the
' module-level writer FileUt, and then calls Html_Tavla_HEAD, which writes into that same writer.
' Html_Tavla_HEAD picks its layout by comparing the page name with Ingressfil, Personfil and
' Ortfil, so those names must be set before it is called. The width field txtVidd sizes both the
' index's left column and the list tables. Every routine uses On Error Resume Next, so a failing
' statement is skipped and the rest still runs.
Imports System.IO
Partial Module modHtml

    ''' <summary>
    ''' Builds the top-level frameset and returns its lowercased file name. Left and right frames
    ''' are always written. A top row frame is nested around them only when ingressfil is non-empty.
    ''' </summary>
    Private Function Html_Indexfil(ByVal ingressfil As String, ByVal forstaVanster As String,
                                   ByVal forstaHoger As String) As String

        On Error Resume Next

        Htmlspec.lblAktion.Text = "Indexfil skapas"
        Dim filnamn As String = Htmlspec.txtFilnamn.Text
        filnamn = LCase(filnamn)
        ' The old file is removed first so that opening in append mode starts from an empty file.
        If Dir(filnamn) <> "" Then My.Computer.FileSystem.DeleteFile(filnamn)
        FileUt = My.Computer.FileSystem.OpenTextFileWriter(filnamn, True)
        FileUt.WriteLine("<HTML>")
        FileUt.WriteLine("<HEAD>")
        FileUt.WriteLine("<TITLE>Branero - " & filnamn & "</TITLE>")
        FileUt.WriteLine("</HEAD>")
        Dim ii As Integer
        Dim delningsposition As Double
        Dim Aterstall As Double
        If ingressfil <> "" Then
            ' Frame height is the ingress field times 20 pixels, e.g. "3" gives ROWS='60,*'. If
            ' the text is not numeric, the conversion error is skipped and ii stays 0.
            ii = Htmlspec.txtIngress.Text * 20
            FileUt.WriteLine("<FRAMESET ROWS='" & ii & ",*' " &
                             "FRAMEBORDER='0' FRAMESPACING='0' BORDER='0'>")
            FileUt.WriteLine("<FRAME SCROLLING='NO' " &
                             "NAME='uppe' SRC=" & ingressfil & ">")
        End If
        ' The left column is the width field times 4, e.g. "50" gives COLS='200,*'.
        ' Html_Tavla_HEAD uses the same product minus 50 for the list table width.
        Aterstall = Htmlspec.txtVidd.Text * 4
        delningsposition = Aterstall
        FileUt.WriteLine("<FRAMESET COLS='" & delningsposition & ",*' FRAMEBORDER='0'>")
        FileUt.WriteLine("<FRAME SCROLLING='AUTO' NAME='vanster' SRC=" & forstaVanster & ">")
        FileUt.WriteLine("<FRAME SCROLLING='AUTO' NAME='hoger' SRC=" & forstaHoger & ">")
        FileUt.WriteLine("</FRAMESET>")
        ' Closes the outer row frameset, which exists only when an ingress frame was opened.
        If ingressfil <> "" Then FileUt.WriteLine("</FRAMESET>")
        FileUt.WriteLine("</HTML>")
        FileUt.Close()
        Return filnamn
    End Function

    ''' <summary>
    ''' Writes the ingress page from the "Ingress" text and returns its short name. It returns an
    ''' empty string when there is no text, and Html_Indexfil then skips the top frame.
    ''' </summary>
    Private Function Html_Ingress() As String
        On Error Resume Next
        Htmlspec.lblAktion.Text = "Ingressfil skapas"
        ' Ingressfil must be set before Html_Tavla_HEAD runs, because that routine compares the
        ' page name against it to drop the bordered table and heading row.
        Ingressfil = "ingress.html"
        Dim filnamn As String = HtmlArkiv & Ingressfil
        filnamn = LCase(filnamn)
        If Dir(filnamn) <> "" Then My.Computer.FileSystem.DeleteFile(filnamn)
        Dim ingress As String = Referens_Data_Enst(tb(13), "Ingress")
        Dim depth As String = ""
        Dim rad As String = ""
        Dim i As Integer = 0
        If ingress <> "" Then
            FileUt = My.Computer.FileSystem.OpenTextFileWriter(filnamn, True)
            Html_Tavla_HEAD(Ingressfil, "")
            depth = ingress
            ' Splits the text on CRLF and writes each piece followed by <BR>. For example, "Rad1"
            ' CRLF "Rad2" gives "Rad1<BR>" then "Rad2<BR>". The last piece has no CRLF and empties
            ' depth, which ends the loop.
            While depth <> ""
                i = InStr(1, depth, vbCrLf, CompareMethod.Text)
                If i > 0 Then
                    rad = Microsoft.VisualBasic.Left(depth, i - 1)
                    depth = Microsoft.VisualBasic.Mid(depth, i + 2)
                Else
                    rad = depth
                    depth = ""
                End If
                FileUt.WriteLine(rad & "<BR>")
            End While
            Html_Tavla_TAIL(Ingressfil)
        Else
            Ingressfil = ""
        End If
        Return Ingressfil
    End Function

    ''' <summary>
    ''' Writes the person list page for the left frame. Names are grouped under surname headings,
    ''' and each name is optionally a link into the right frame.
    ''' </summary>
    Private Function Html_PersonLista(ByVal Personfil As String, ByVal linkTyp As String) As String
        On Error Resume Next
        Htmlspec.lblAktion.Text = "Personfil skapas"
        Dim depth As String = ""
        Dim fargIndex As Integer
        Dim i As Integer
        Dim Urval(0) As String

        Dim filnamn As String = HtmlArkiv & Personfil
        filnamn = LCase(filnamn)
        If Dir(filnamn) <> "" Then My.Computer.FileSystem.DeleteFile(filnamn)
        OK_Html_DoldaListanPers_PlockaUt()
        ' Html_PersonLista_Personer reads the module array m, so m must already hold the current
        ' selection at this point.
        Html_PersonLista_Personer(Urval, linkTyp)
        ' The count in the heading comes from the length of SokningListPnr, not from the rows
        ' built into Urval.
        Rubrik = "Personer (" & UBound(SokningListPnr) + 1 & ")"
        FileUt = My.Computer.FileSystem.OpenTextFileWriter(filnamn, True)
        Html_Tavla_HEAD(Personfil, Rubrik)
        For i = 0 To UBound(Urval)
            depth = Urval(i)
            ' Name rows begin with the non-breaking-space indent and get the second base colour.
            ' Surname heading rows get the first.
            If Left(depth, 6) = "&#160;" Then
                fargIndex = grundfargNr2
            Else
                fargIndex = grundfargNr1
            End If
            depth = "<FONT COLOR=" & Farger(fargIndex) & ">" & depth & "</FONT>"
            FileUt.WriteLine(depth)
            ' Lets the form repaint, so the progress label stays current during long lists.
            Application.DoEvents()
        Next
        Html_Tavla_TAIL(Personfil)
        Return Personfil
    End Function

    ''' <summary>
    ''' Turns the entries of m, shaped "surname;;given names\\number", into HTML rows in mUt. mUt
    ''' grows one element at a time with ReDim Preserve. If nothing is produced, it keeps its single
    ''' empty element.
    ''' </summary>
    Private Sub Html_PersonLista_Personer(ByRef mUt() As String, Optional ByVal linkTyp As String = "")
        On Error Resume Next
        Dim depth As String = ""
        Dim ef As String = ""
        Dim ef_forr As String = ""
        Dim forn As String = ""
        Dim rad As String = ""
        Dim raknare As Integer
        Dim mIndex As Integer
        Dim i As Integer
        Dim u_pnr As Long
        For raknare = 0 To UBound(m)
            depth = m(raknare)
            Htmlspec.lblAktion.Text = depth
            ' The number after "\\" becomes the link target number. When an entry has no "\\",
            ' u_pnr keeps its value from the previous entry.
            i = InStr(1, depth, "\\", CompareMethod.Text)
            If i > 0 Then
                u_pnr = Mid$(depth, i + 2)
                depth = Microsoft.VisualBasic.Left(depth, i - 1)
            End If
            i = InStr(1, depth, ";;", CompareMethod.Text)
            ef = Trim(Microsoft.VisualBasic.Left(depth, i - 1))
            forn = Trim(Mid(depth, i + 2))
            If ef <> "" Then
                ' The marker ÖÖÖ is shown as the text "efternamn saknas". ef_forr is set after
                ' this replacement, so consecutive marked rows share one heading.
                If ef = "ÖÖÖ" Then ef = "efternamn saknas"
                ' A heading is written only when the surname differs from the previous entry's. A
                ' surname appears once only if m is ordered by surname.
                If ef <> ef_forr Then
                    If UBound(mUt) < mIndex Then ReDim Preserve mUt(mIndex)
                    mUt(mIndex) = ef & "<BR>"
                    mIndex = mIndex + 1
                End If
                If linkTyp <> "" Then
                    ' Example: "Andersson;;Anna\\12" with linkTyp "Ansedel" gives the heading
                    ' "Andersson<BR>" and then "&#160; &#160;<A HREF='ansedel12.html'
                    ' target='hoger'>Anna</A><BR>".
                    rad = "<A HREF='" & LCase(linkTyp) & u_pnr & ".html' target='hoger'>" & forn & "</A>"
                Else
                    rad = forn
                End If
                If UBound(mUt) < mIndex Then ReDim Preserve mUt(mIndex)
                mUt(mIndex) = "&#160; &#160;" & rad & "<BR>"
                mIndex = mIndex + 1
            End If
            ef_forr = ef
            Application.DoEvents()
        Next

    End Sub

    ''' <summary>
    ''' Writes the place list page in the same way as the person list, but the heading count is the
    ''' number of distinct places returned by Html_Ortlista_Orter.
    ''' </summary>
    Private Function Html_OrtLista(ByVal Ortfil As String, ByVal linkTyp As String) As String
        On Error Resume Next
        Htmlspec.lblAktion.Text = "Ortfil skapas"
        Dim depth As String = ""
        ' Resets m to one empty element before the selection step, so the builder starts from a
        ' fresh array.
        ReDim m(0)
        Dim fargIndex As Integer
        Dim raknare As Integer
        Dim Urval(0) As String
        Dim mIndex As Integer

        Dim filnamn As String = HtmlArkiv & Ortfil
        filnamn = LCase(filnamn)
        If Dir(filnamn) <> "" Then My.Computer.FileSystem.DeleteFile(filnamn)
        FileUt = My.Computer.FileSystem.OpenTextFileWriter(filnamn, True)
        OK_Html_DoldaListanOrt_PlockaUt()
        mIndex = Html_Ortlista_Orter(Urval, linkTyp)
        Rubrik = "Orter (" & mIndex & ")"
        Html_Tavla_HEAD(Ortfil, Rubrik)
        For raknare = 0 To UBound(Urval)
            depth = Urval(raknare)
            If Left(depth, 6) = "&#160;" Then
                fargIndex = grundfargNr2
            Else
                fargIndex = grundfargNr1
            End If
            depth = "<FONT COLOR=" & Farger(fargIndex) & ">" & depth & "</FONT>"
            FileUt.WriteLine(depth)
            Application.DoEvents()
        Next
        Html_Tavla_TAIL(Ortfil)
        Return Ortfil
    End Function

    ''' <summary>
    ''' Does the same parsing and grouping as Html_PersonLista_Personer, without the ÖÖÖ
    ''' substitution. It also counts the heading rows it emits and returns that count.
    ''' </summary>
    Private Function Html_Ortlista_Orter(ByRef mUt() As String, Optional ByVal linkTyp As String = "") As Integer
        On Error Resume Next
        Dim depth As String = ""
        Dim ef As String = ""
        Dim ef_forr As String = ""
        Dim forn As String = ""
        Dim rad As String = ""
        Dim raknare As Integer
        Dim mIndex As Integer
        Dim i As Integer
        Dim u_pnr As Long
        Dim uIndex As Integer
        For raknare = 0 To UBound(m)
            depth = m(raknare)
            Htmlspec.lblAktion.Text = depth
            i = InStr(1, depth, "\\", CompareMethod.Text)
            If i > 0 Then
                u_pnr = Mid$(depth, i + 2)
                depth = Microsoft.VisualBasic.Left(depth, i - 1)
            End If
            i = InStr(1, depth, ";;", CompareMethod.Text)
            ef = Trim(Microsoft.VisualBasic.Left(depth, i - 1))
            forn = Trim(Mid(depth, i + 2))
            If ef <> "" Then
                If ef <> ef_forr Then
                    If UBound(mUt) < mIndex Then ReDim Preserve mUt(mIndex)
                    mUt(mIndex) = ef & "<BR>"
                    ' uIndex counts only heading rows, so ten names under three places return 3.
                    uIndex += 1
                    mIndex = mIndex + 1
                End If
                If linkTyp <> "" Then
                    rad = "<A HREF='" & LCase(linkTyp) & u_pnr & ".html' target='hoger'>" & forn & "</A>"
                Else
                    rad = forn
                End If
                If UBound(mUt) < mIndex Then ReDim Preserve mUt(mIndex)
                mUt(mIndex) = "&#160; &#160;" & rad & "<BR>"
                mIndex = mIndex + 1
            End If
            ef_forr = ef
            Application.DoEvents()
        Next
        Return uIndex
    End Function

    ''' <summary>
    ''' Writes the HTML head, inline styles and opening body layout into FileUt. It leaves a table
    ''' cell open for the page body that the caller writes next. Settings are read through
    ''' Hamta_Inst only when skarp is set; otherwise the built-in defaults apply.
    ''' </summary>
    Private Sub Html_Tavla_HEAD(ByVal tavla As String, ByVal Rubrik As String, Optional pn As Long = 0)
        On Error Resume Next
        Dim Test As String = ""
        ritaram = True
        ' The default frame width is 708. For list pages it is replaced by the left column width
        ' minus 50, e.g. a width field of 50 gives 150.
        ramvidd = 708
        ramFarg = "black"
        If skarp Then
            Test = Hamta_Inst("Print", "ram", "Install")
            If Test = "False" Then ritaram = False
            ramFarg = Hamta_Inst("Print", "ramFarg", "Install")
        End If
        Dim tavlaTemp As String = ""
        ' List and ingress pages borrow the Ansedel font settings by temporarily renaming tavla.
        ' The real name is restored below.
        If tavla = Personfil Or tavla = Ortfil Then
            ramvidd = (Htmlspec.txtVidd.Text * 4) - 50
            tavlaTemp = tavla
            tavla = "Ansedel"
        End If
        If tavla = Ingressfil Then
            tavlaTemp = tavla
            tavla = "Ansedel"
        End If
        Test = ""
        If skarp Then Test = Hamta_Inst("Print", "rubfontnamn", "Install")
        Dim RumsFont1 As String
        ' After each lookup, an empty result falls back to the default shown.
        If Test <> "" Then RumsFont1 = Test Else RumsFont1 = "Tahoma"
        Dim ST1 As Integer
        If skarp Then Test = Hamta_Inst("Print", "rubfontstor", "Install")
        If Test <> "" Then ST1 = CSng(Test) Else ST1 = 14

        Dim FontStil1 As String
        If skarp Then Test = Hamta_Inst("Print", "rubfontstil", "Install")
        If Test <> "" Then FontStil1 = Test Else FontStil1 = "Normal"

        Dim FontFarg As String
        If skarp Then Test = Hamta_Inst("Print", "rubfontfarg", "Install")
        If Test <> "" Then FontFarg = Test Else FontFarg = "Black"

        Dim RumsFont As String
        If skarp Then Test = Hamta_Inst(tavla, "fontnamn", "Install")
        If Test <> "" Then RumsFont = Test Else RumsFont = "Tahoma"
        If skarp Then Test = Hamta_Inst(tavla, "fontstor", "Install")
        If Test <> "" Then FontStorlek1 = CSng(Test) Else FontStorlek1 = 9
        Dim FontStil As String
        If skarp Then Test = Hamta_Inst(tavla, "fontstil", "Install")
        If Test <> "" Then FontStil = Test Else FontStil = "Normal"
        Dim RumsFont2 As String
        If skarp Then Test = Hamta_Inst(tavla, "fontnamn2", "Install")
        If Test <> "" Then RumsFont2 = Test Else RumsFont2 = "Tahoma"
        If skarp Then Test = Hamta_Inst(tavla, "fontstor2", "Install")
        If Test <> "" Then FontStorlek2 = CSng(Test) Else FontStorlek2 = 9
        Dim FontStil2 As String
        If skarp Then Test = Hamta_Inst(tavla, "fontstil2", "Install")
        If Test <> "" Then FontStil2 = Test Else FontStil2 = "Normal"
        Dim FontFarg1 As String
        If skarp Then Test = Hamta_Inst(tavla, "fontfarg", "Install")
        If Test <> "" Then FontFarg1 = Test Else FontFarg1 = "Black"
        Dim FontFarg2 As String
        If skarp Then Test = Hamta_Inst(tavla, "fontfarg2", "Install")
        If Test <> "" Then FontFarg2 = Test Else FontFarg2 = "Green"

        ' Restoring the real page name is required, because the checks below against Personfil,
        ' Ortfil and Ingressfil decide the navigation and table layout.
        If tavlaTemp <> "" Then tavla = tavlaTemp

        ' radAvst of 0 means not yet set. It defaults to 1, may be overridden once from the Print
        ' settings, and then stays cached in the module variable for later pages.
        If radAvst = 0 Then
            radAvst = 1
            If skarp Then
                If Hamta_Inst("Print", "radAvst", "Install").ToString <> "" Then
                    radAvst = Hamta_Inst("Print", "radAvst", "Install")
                End If
            End If
        End If

        ' Line height as a percentage: radAvst 1 gives 110, and 1.5 gives 165.
        Dim radAvstand As Integer = radAvst * 100 * 1.1

        FileUt.WriteLine("<HTML>")
        FileUt.WriteLine("<HEAD><TITLE>" & tavla & " " & Rubrik & "</TITLE>")
        FileUt.WriteLine("<STYLE>")
        FileUt.WriteLine("body {color:" & FontFarg1 & ";font-family:" & RumsFont & ",Tahoma,Verdana,Arial;line-height:" & radAvstand & "%;font-size:" & FontStorlek1 & "pt;font-weight:" & FontStil & ";}")
        If tavla = Personfil Or tavla = Ortfil Then FileUt.WriteLine("table {font-family:" & RumsFont & ",Tahoma,Verdana,Arial;width:" & ramvidd & ";}")
        FileUt.WriteLine("table.2 {font-family:" & RumsFont & ",Tahoma,Verdana,Arial;}")
        FileUt.WriteLine("th {color:" & FontFarg & ";font-family:" & RumsFont1 & ",Tahoma,Verdana;font-size:" & ST1 & "pt;font-weight:" & FontStil1 & ";}")
        FileUt.WriteLine("td {color:" & FontFarg1 & ";font-family:" & RumsFont & ",Tahoma,Verdana,Arial;line-height:" & radAvstand & "%;font-size:" & FontStorlek1 & "pt;font-weight:" & FontStil & ";}")
        FileUt.WriteLine("td.0 {color:" & FontFarg & ";font-family:" & RumsFont & ",Tahoma,Verdana,Arial;line-height:" & radAvstand & "%;font-size:" & FontStorlek1 & "pt;font-weight:" & FontStil & ";}")
        FileUt.WriteLine("td.2 {color:" & FontFarg2 & ";font-family:" & RumsFont2 & ",Tahoma,Verdana,Arial;line-height:" & radAvstand & "%;font-size:" & FontStorlek2 & "pt;font-weight:" & FontStil2 & ";}")
        FileUt.WriteLine("hr    {color: blue; height=1}")
        FileUt.WriteLine("DIV.binfo {font-family: Tahoma,Verdana,Arial; font-size: 8pt;}")
        FileUt.WriteLine("A:link    {font-family:" & RumsFont & ",Tahoma,Verdana,Arial;font-size:" & FontStorlek1 & "pt;text-decoration:none;color:blue;}")
        FileUt.WriteLine("A:visited {font-family:" & RumsFont & ",Tahoma,Verdana,Arial;font-size:" & FontStorlek1 & "pt;text-decoration:none;color:blue;}")
        FileUt.WriteLine("A:active  {font-family:" & RumsFont & ",Tahoma,Verdana,Arial;font-size:" & FontStorlek1 & "pt;text-decoration:none;color:maroon;}")
        FileUt.WriteLine("A:hover   {font-family:" & RumsFont & ",Tahoma,Verdana,Arial;font-size:" & FontStorlek1 & "pt;text-decoration:none;color:red;}")
        FileUt.WriteLine("</STYLE>")
        FileUt.WriteLine("<LINK REL=STYLESHEET HREF='branero.css' TYPE='text/css'>")
        FileUt.WriteLine("</HEAD>")
        FileUt.WriteLine("<BODY>")

        ' For the four board types, and only when a person number is given, writes a row of links
        ' to the other board types for the same number. The current type and any type whose
        ' checkbox is cleared are skipped.
        If tavla = "Antavla" Or tavla = "Antabell" Or tavla = "Ansedel" Or tavla = "Stamtabell" Then
            If pn > 0 Then

                FileUt.WriteLine("<CENTER>")
                If bakgrundsbild <> "" Then
                    FileUt.WriteLine("<TABLE background=" & bakgrundsbild & " WIDTH=800 BORDER=0>")
                Else
                    FileUt.WriteLine("<TABLE WIDTH=800 BORDER=0>")
                End If
                FileUt.WriteLine("<TR>")
                FileUt.WriteLine("<TD WIDTH = 708>")
                FileUt.WriteLine("<CENTER>")
                FileUt.WriteLine("&nbsp;&nbsp;")
                If tavla <> "Ansedel" And Htmlspec.chkAnsedlar.Checked = True Then
                    FileUt.WriteLine("<A HREF='ansedel" & pn & ".html' target='hoger'>Ansedel</A>" &
                                 "&nbsp;&nbsp;")
                End If
                If tavla <> "Antavla" And Htmlspec.chkAntavlor.Checked = True Then
                    FileUt.WriteLine("<A HREF='antavla" & pn & ".html' target='hoger'>Antavla</A>" &
                                "&nbsp;&nbsp;")
                End If
                If tavla <> "Antabell" And Htmlspec.chkAntabeller.Checked = True Then
                    FileUt.WriteLine("<A HREF='antabell" & pn & ".html' target='hoger'>Antabell</A>" &
                                "&nbsp;&nbsp;")
                End If
                If tavla <> "Stamtabell" And Htmlspec.chkStamtabeller.Checked = True Then
                    FileUt.WriteLine("<A HREF='stamtabell" & pn & ".html' target='hoger'>Stamtabell</A>" &
                                "&nbsp;&nbsp;")
                End If
                FileUt.WriteLine("</TD></TR>")

                FileUt.WriteLine("<TR><TD WIDTH=708>&#160;")
            End If
        End If
        ' List pages get a small bar that links to the other list in the left frame. It also has a
        ' Start link that reloads the whole window with the index file.
        If tavla = Personfil Or tavla = Ortfil Then
            FileUt.WriteLine("<TABLE><TR>")
            If tavla <> Ortfil And Htmlspec.chkOrter.Checked = True Then FileUt.WriteLine("<TD><A HREF='ortlista.html' target='vanster'>Orter</A></TD>")
            If tavla <> Personfil And Htmlspec.chkPersoner.Checked = True Then FileUt.WriteLine("<TD><A HREF='personlista.html' " &
                             "target='vanster'>Personer</A></TD>")
            Dim mRubrik As String = "Index.html"
            ' The index name follows the radio buttons, giving "index.html", "antabell_index.html"
            ' or "stamtabell_index.html" after lowercasing.
            If Htmlspec.RadioButton2.Checked Then mRubrik = "Antabell_" & mRubrik
            If Htmlspec.RadioButton3.Checked Then mRubrik = "Stamtabell_" & mRubrik
            FileUt.WriteLine("<TD STYLE='text-align:right'><A HREF='" & LCase(mRubrik) & "' " &
                             "TARGET='_top'>Start</A></TD>")
            FileUt.WriteLine("</TR></TABLE>")
        End If

        ' Only the ingress page skips the bordered frame table and the heading row.
        If tavla <> Ingressfil Then
            FileUt.WriteLine("<CENTER>")
            Dim cellpad As Integer = 12
            ' Cell padding is 12 by default, 2 for Antavla and Familjeakt, and 0 for Stamtavla.
            If tavla = "Antavla" Or tavla = "Familjeakt" Then cellpad = 2
            If tavla = "Stamtavla" Then cellpad = 0
            FileUt.WriteLine("<TABLE WIDTH=" & ramvidd &
                             " BORDER=1 BORDERCOLORLIGHT=white BORDERCOLORDARK=" & ramFarg &
                             " CELLSPACING=0 CELLPADDING=" & cellpad & ">")
        End If
        FileUt.WriteLine("<CENTER>")
        If tavla <> Ingressfil Then
            FileUt.WriteLine("<TR><TH>")
            FileUt.WriteLine(Rubrik)
            FileUt.WriteLine("</TH></TR>")
        End If
        FileUt.WriteLine("<TR><TD>")
    End Sub

End Module
