' Writes descendant charts of one person as HTML, either as a nested table (Html_Stamtavla) or as
' an indented text listing (Html_Stamtabell), and the functions at the end write one such file for
' each person in SokningListPnr. Both writers call StamPers first and then read the per-generation
' arrays genPers, genBarn, genFam and genMake. They then delete and reopen the output file through
' the shared FileUt writer and wrap the body in Html_Tavla_HEAD and Html_Tavla_TAIL. The table
' writer works out child counts and row spans bottom-up before rendering, then walks generations
' depth-first, with räknare holding one cursor per generation. All routines run under On Error
' Resume Next, so a failing statement is skipped and the rest still runs.
Imports System.IO
Imports System.Data.OleDb


Partial Module modHtml



#Region "Stamtavla"


    ''' <summary>
    ''' Builds the table chart for pn. The order is fixed: gather generations, count children,
    ''' compute rowspans, then render the root cell and recurse. The rendering reads ant_barn,
    ''' rowspan and räknare, so those must be complete before it starts.
    ''' </summary>
    Private Sub Html_Stamtavla(ByVal tavla As String, ByVal pn As Long, Optional ByVal filnamn As String = "")
        Dim filut As String
        Dim cnArkiv As OleDbConnection
        Dim i, j As Integer
        Dim fjärrsida_generation As Integer
        Dim i1 As Integer
        Dim Dj As Integer
        Dim Htopprubrik, falt, farg As String

        On Error Resume Next

        MDIBranero.Cursor = Cursors.WaitCursor

        cnArkiv = New OleDbConnection(ConnString(""))
        cnArkiv.Open()

        filut = ""
        If filnamn <> "" Then
            filut = filnamn
        Else
            filut = Htmlspec.txtFilnamn.Text
        End If
        filut = LCase$(filut)

        ' The file is deleted first because it is later opened in append mode, which would
        ' otherwise add to an old chart.
        If Dir(filut) <> "" Then
            My.Computer.FileSystem.DeleteFile(filut)
        End If

        ' If the antled setting is missing or not numeric, the assignment fails silently and the
        ' generation count stays 0, so the default of 4 generations is used.
        If Hamta_Inst(tavla, "antled", "Install") <> "" Then
            fjärrsida_generation = Hamta_Inst(tavla, "antled", "Install")
        End If
        If fjärrsida_generation = 0 Then
            fjärrsida_generation = 4
        End If

        StamPers(pn, fjärrsida_generation, cnArkiv, 0)

        ' ReDim zeroes all three arrays, so every räknare cursor starts at the first person of its
        ' generation.
        ReDim ant_barn(fjärrsida_generation - 1, UBound(genPers, 2))
        ReDim rowspan(fjärrsida_generation - 1, UBound(genPers, 2))
        ReDim räknare(fjärrsida_generation - 1)

        ' Counts the children of each person from genBarn by skipping ';' characters and counting
        ' comma-separated entries, from the second-to-last generation up to the root. For example
        ' "12,;15" counts 2. The last generation is never counted, so its ant_barn stays 0 and the
        ' recursion stops there.
        i1 = fjärrsida_generation - 2
        Do While i1 >= 0
            For j = 0 To UBound(genPers, 2)
                If genPers(i1, j) <> 0 Then
                    falt = genBarn(i1, j)
                    Do Until falt = ""
                        If Microsoft.VisualBasic.Left$(falt, 1) = ";" Then
                            falt = Microsoft.VisualBasic.Mid$(falt, 2)
                        Else
                            ant_barn(i1, j) = ant_barn(i1, j) + 1
                            Dj = InStr(falt, ",")
                            If Dj > 0 Then
                                falt = Microsoft.VisualBasic.Mid$(falt, Dj + 1)
                            Else
                                falt = ""
                            End If
                        End If
                        Application.DoEvents()
                    Loop
                End If
            Next j

            i1 = i1 - 1
        Loop

        ' Computes rowspans bottom-up. Dj walks the next generation in order, so the children of
        ' earlier parents must come first in genPers. Example: A has 2 children, B has 1, and the
        ' child spans are 3, 0 and 2. The 0 counts as 1, so A spans 4 and B spans 2.
        i1 = fjärrsida_generation - 2
        Do While i1 >= 0
            Dj = 0
            For j = 0 To UBound(genPers, 2)
                If genPers(i1, j) <> 0 Then
                    If i1 = fjärrsida_generation - 2 Then
                        rowspan(i1, j) = ant_barn(i1, j)
                    Else
                        For i = 1 To ant_barn(i1, j)
                            ' A childless person still occupies one row, so a span of 0 is raised
                            ' to 1 before it is summed. This also writes the 1 back into the array
                            ' for later rendering.
                            If rowspan(i1 + 1, Dj) = 0 Then rowspan(i1 + 1, Dj) = 1
                            rowspan(i1, j) = rowspan(i1, j) + rowspan(i1 + 1, Dj)
                            Dj = Dj + 1
                        Next i
                    End If
                End If
                Application.DoEvents()
            Next j

            i1 = i1 - 1
        Loop


        Dim bhojd As Single
        bhojd = 0
        If Hamta_Inst(tavla, "bild", "Install") = "True" Then
            bhojd = 50
            If Hamta_Inst(tavla, "bildhojd", "Install") IsNot Nothing Then
                bhojd = Hamta_Inst(tavla, "bildhojd", "Install")
            End If

            ' Scales the picture height by 10/2.54 and by 95%. The default of 50 becomes about 187
            ' before it is truncated with CInt in the cell writer.
            bhojd = bhojd / 2.54 * 10 * (95 / 100)
        End If

        FileUt = My.Computer.FileSystem.OpenTextFileWriter(filut, True)

        Htopprubrik = TavleRad(Math.Abs(pn), 0, Rubrik, cnArkiv, 0)

        Html_Tavla_HEAD(tavla, Htopprubrik, 0)

        ' The root cell gets the base colour grundfargNr0, and its rowspan covers all of its
        ' descendants' rows.
        FileUt.WriteLine("<TABLE WIDTH=100% FRAME=insides BORDER=1 BORDERCOLORLIGHT=" & ramFarg & " BORDERCOLORDARK=" & ramFarg & " CELLPADDING=0><TR>")
        i1 = 0
        j = 0
        farg = Farger(grundfargNr0)
        Html_Stamtavla_Ruta(i1, j, farg, bhojd, cnArkiv)

        ' räknare(0) is still 0 here, so the recursion starts from the root's children.
        Html_Stamtavla_Rekursiv(i1, räknare(i1), bhojd, cnArkiv)

        FileUt.WriteLine("</TR></TABLE>")

        Html_Tavla_TAIL(tavla)

        cnArkiv.Close()

        HyperJump(filut)

        MDIBranero.Cursor = Cursors.Default
    End Sub


    ''' <summary>
    ''' Writes cells for all children of person (i, j). The first child continues the current table
    ''' row, and later children open new rows. räknare(i+1) selects which person in the next
    ''' generation is the current child.
    ''' </summary>
    Private Sub Html_Stamtavla_Rekursiv(ByVal i As Integer, ByVal j As Integer, ByVal bhojd As Single, ByVal cn As OleDbConnection)
        Dim barn, b, kolorad As Integer
        Dim farg As String
        Dim grundfarg As Integer

        On Error Resume Next

        farg = ""
        barn = ant_barn(i, j)
        ' i is passed by value, so the increment only moves this call to the child generation.
        i = i + 1
        For b = 1 To barn
            kolorad = kolorad + 1
            If kolorad > 1 Then FileUt.WriteLine("<TR>")

            ' The colour alternates by generation: even generations use grundfargNr2 and odd ones
            ' grundfargNr1.
            If i Mod 2 = 0 Then
                grundfarg = grundfargNr2
            Else
                grundfarg = grundfargNr1
            End If
            farg = Farger(grundfarg)

            Html_Stamtavla_Ruta(i, räknare(i), farg, bhojd, cn)
            ' Depth-first descent. A child's whole subtree is written before its next sibling,
            ' which matches the order rowspan was summed in.
            If ant_barn(i, räknare(i)) > 0 Then Html_Stamtavla_Rekursiv(i, räknare(i), bhojd, cn)

            Application.DoEvents()

            ' The generation cursor moves on only after the subtree is done, so nested calls for
            ' deeper generations advance their own cursors independently.
            räknare(i) = räknare(i) + 1

            FileUt.WriteLine("</TR>")
        Next b
    End Sub

    ''' <summary>
    ''' Writes one &lt;TD&gt; for person genPers(i, j). Each template line in tavRad is expanded by
    ''' TavleRad, and each result ends with &lt;BR&gt;.
    ''' </summary>
    Private Sub Html_Stamtavla_Ruta(ByVal i As Integer, ByVal j As Integer, ByVal farg As String, ByVal bhojd As Single, ByVal cn As OleDbConnection)
        Dim urad, falt As String
        Dim rSpan As Integer
        Dim i1 As Integer
        Dim p As Long
        Dim b As Integer
        Dim fam, make As String
        Dim f As Long
        Dim m As Long

        On Error Resume Next

        urad = ""
        falt = ""

        p = genPers(i, j)
        rSpan = rowspan(i, j)

        fam = ""
        make = ""
        f = 0
        m = 0

        ' The sign of the stored person number is dropped before any lookup.
        p = Math.Abs(p)
        urad = "<TD rowspan=" & rSpan & ">"
        FileUt.WriteLine(urad)

        ' A picture is written only when Html_Stamtavla computed a positive height.
        If bhojd > 0 Then Html_Antavla_Rutuppg_Bild(p, CInt(bhojd), cn)

        For i1 = 0 To UBound(tavRad, 1)
            falt = tavRad(i1)
            ' A template line containing "[make" is written once per spouse. Its first five
            ' characters are cut off, so the tag is expected at the start of the line.
            If InStr(1, falt, "[make", CompareMethod.Text) > 0 Then

                falt = Mid$(falt, 6)
                fam = genFam(i, j)
                make = genMake(i, j)
                ' Pairs genFam and genMake entry by entry and stops as soon as either list runs
                ' out. With fam "10,11" and make "20,21" it writes TavleRad(20,10) and
                ' TavleRad(21,11). With make "20" it writes only the first line.
                Do Until fam = "" Or make = ""
                    b = InStr(1, fam, ",", CompareMethod.Text)
                    If b > 0 Then
                        f = Left$(fam, b - 1)
                        fam = Mid$(fam, b + 1)
                    Else
                        f = fam
                        fam = ""
                    End If

                    b = InStr(1, make, ",", CompareMethod.Text)
                    If b > 0 Then
                        m = Left$(make, b - 1)
                        make = Mid$(make, b + 1)
                    Else
                        m = make
                        make = ""
                    End If
                    urad = TavleRad(m, f, falt, cn, 0)

                    ' Spouse lines use the fixed grundfargNr3 colour instead of the generation
                    ' colour, but only when a generation colour was given.
                    If farg <> "" Then
                        urad = "<FONT COLOR=" & Farger(grundfargNr3) & ">" & urad & "</FONT>"
                    End If

                    FileUt.WriteLine(urad & "<BR>")
                Loop
            Else
                urad = TavleRad(p, 0, falt, cn, 0)

                If farg <> "" Then
                    urad = "<FONT COLOR=" & farg & ">" & urad & "</FONT>"
                End If

                FileUt.WriteLine(urad & "<BR>")
            End If
        Next i1

        urad = "</TD>"
        FileUt.WriteLine(urad)
    End Sub


#End Region


#Region "Stamtabell"


    ''' <summary>
    ''' Builds the text listing. All database work, including StamPers, the optional register lists
    ''' and DocPP_Stamtabell_Innehåll, is done before the connection is closed. The lines are then
    ''' rendered from m, mFarg and mStil, starting at index 1.
    ''' </summary>
    Private Sub Html_Stamtabell(ByVal tavla As String, ByVal pn As Long, Optional ByVal filnamn As String = "", Optional NoHyperJump As Boolean = False)
        Dim filut As String
        Dim cnArkiv As OleDbConnection
        Dim p As Long
        Dim i, j, l, Dj As Integer
        Dim farg As String
        Dim sRad As String
        Dim htmlspan As Boolean
        Dim htmlspan_sista_texten As Boolean
        Dim mellanslagstecken As String
        Dim stilStart, stilSlut As String
        Dim fontstorlek As Single
        Dim Htopprubrik As String

        On Error Resume Next

        MDIBranero.Cursor = Cursors.WaitCursor

        cnArkiv = New OleDbConnection(ConnString(""))
        cnArkiv.Open()

        htmlspan = False
        mellanslagstecken = "&nbsp;"
        ReDim m(0)
        ReDim mFarg(0)
        ReDim mStil(0)
        farg = ""
        stilStart = ""
        stilSlut = ""
        antalRader = 0
        filut = Htmlspec.txtFilnamn.Text
        If filnamn <> "" Then filut = filnamn

        filut = LCase$(filut)

        If Dir(filut) <> "" Then
            My.Computer.FileSystem.DeleteFile(filut)
        End If

        ' i is reused here as the generation count. A missing or non-numeric setting falls back to
        ' 4.
        If Hamta_Inst(tavla, "antled", "Install") <> "" Then
            i = Hamta_Inst(tavla, "antled", "Install")
        End If
        If i = 0 Then
            i = 4
        End If

        p = StamPers(pn, i, cnArkiv, 0)

        ' The register check reads AktTavla rather than the tavla parameter. The same check
        ' repeats at the end of the method to decide whether to write the lists.
        If Hamta_Inst(AktTavla, "register", "Install") = "True" Then
            OK_Html_Stamtabell_DoldaListan(p, cnArkiv)
        End If

        DocPP_Stamtabell_Innehåll(p, cnArkiv, True)

        Htopprubrik = TavleRad(pn, 0, Rubrik, cnArkiv, 0)

        cnArkiv.Close()

        FileUt = My.Computer.FileSystem.OpenTextFileWriter(filut, True)

        ' When an explicit file name is given, pn is passed to the header. Interactive use passes
        ' 0.
        If filnamn <> "" Then
            Html_Tavla_HEAD(tavla, Htopprubrik, pn)
        ElseIf filnamn = "" Then
            Html_Tavla_HEAD(tavla, Htopprubrik, 0)
        End If

        ' "[lin" becomes a rule and "[tom" a paragraph break. Other lines may carry <TEXT> and
        ' </TEXT> markers, which bracket an indented block rendered inside <UL>.
        For i = 1 To UBound(m)
            If m(i) = "[lin" Then
                sRad = "<HR>"
                FileUt.WriteLine(sRad)
            ElseIf m(i) = "[tom" Then
                sRad = "<P>"
                FileUt.WriteLine(sRad)
            Else
                sRad = m(i)
                ' The indentation is measured on the whole line before the text up to and
                ' including the 6-character <TEXT> tag is cut off. Only an indented block opens
                ' <UL>.
                Dj = InStr(1, sRad, "<TEXT>", CompareMethod.Text)
                If Dj > 0 Then
                    l = Len(sRad) - Len(LTrim(sRad))
                    sRad = Mid$(sRad, Dj + 6)
                    If l > 0 Then
                        htmlspan = True
                        FileUt.WriteLine("<UL>")
                    End If
                End If
                ' Outside a <UL> block, one &nbsp; is prepended per leading space, and the spaces
                ' themselves stay. For example, "  Anna" becomes "&nbsp;&nbsp;  Anna".
                If Not htmlspan Then
                    l = Len(sRad) - Len(LTrim(sRad))
                    If l > 0 Then
                        For j = 1 To l
                            sRad = mellanslagstecken & sRad
                        Next j
                    End If
                End If
                ' The last 7 characters are removed, so </TEXT> is expected at the very end of the
                ' line. Ending the block is deferred, so </UL> comes after this line is written.
                Dj = InStr(1, sRad, "</TEXT>", CompareMethod.Text)
                If Dj > 0 Then
                    sRad = Left$(sRad, Len(sRad) - 7)
                    If htmlspan Then
                        htmlspan = False
                        htmlspan_sista_texten = True
                    End If
                End If

                stilStart = ""
                stilSlut = ""
                farg = ""

                If FontStil(mStil(i), stilStart, stilSlut) Then
                    sRad = stilStart & sRad & stilSlut
                End If

                farg = Farger(mFarg(i))
                If farg <> "" Then
                    sRad = "<FONT COLOR=" & farg & ">" & sRad & "</FONT>"
                End If

                ' The first line and grundfargNr0 lines use the larger of the two sizes,
                ' grundfargNr2 uses FontStorlek2, and grundfargNr1 and grundfargNr3 use
                ' FontStorlek1. Any other colour keeps the previous line's size.
                If i = 1 Then
                    fontstorlek = FontStorlek1
                    If FontStorlek2 > FontStorlek1 Then fontstorlek = FontStorlek2
                ElseIf mFarg(i) = grundfargNr3 Then
                    fontstorlek = FontStorlek1
                ElseIf mFarg(i) = grundfargNr2 Then
                    fontstorlek = FontStorlek2
                ElseIf mFarg(i) = grundfargNr1 Then
                    fontstorlek = FontStorlek1
                ElseIf mFarg(i) = grundfargNr0 Then
                    fontstorlek = FontStorlek1
                    If FontStorlek2 > FontStorlek1 Then fontstorlek = FontStorlek2
                End If
                sRad = "<DIV STYLE='font-size:" & fontstorlek & "pt'>" & sRad & "</DIV>"

                FileUt.WriteLine(sRad)

                If htmlspan_sista_texten Then
                    htmlspan_sista_texten = False
                    FileUt.WriteLine("</UL>")
                End If
            End If
        Next i

        ' Appends the person and place registers. Entries starting with "&#160;" are sub-entries
        ' and get grundfargNr2; all others get grundfargNr1.
        If Hamta_Inst(AktTavla, "register", "Install") = "True" Then
            Dim wali(0 To 0) As String
            Dim antPers As Integer = OK_Html_DoldaListanPers_PlockaUt()
            FileUt.WriteLine("<P><P><HR><P>Personer (" & antPers & ")<P>")
            Html_PersonLista_Personer(wali, "")
            For i = 0 To UBound(wali)
                sRad = wali(i)
                If Left(sRad, 6) = "&#160;" Then
                    farg = grundfargNr2
                Else
                    farg = grundfargNr1
                End If
                sRad = "<FONT COLOR=" & Farger(farg) & ">" & sRad & "</FONT>"
                FileUt.WriteLine(sRad)
            Next i

            ' The array is reset so that no person entries are left over when the place list is
            ' built.
            ReDim wali(0 To 0)
            Dim antOrt As Integer
            OK_Html_DoldaListanOrt_PlockaUt()
            antOrt = Html_Ortlista_Orter(wali, "")
            FileUt.WriteLine("<P><P><HR><P>Orter (" & antOrt & ")<P>")
            For i = 0 To UBound(wali)
                sRad = wali(i)
                If Left(sRad, 6) = "&#160;" Then
                    farg = grundfargNr2
                Else
                    farg = grundfargNr1
                End If
                sRad = "<FONT COLOR=" & Farger(farg) & ">" & sRad & "</FONT>"
                FileUt.WriteLine(sRad)
            Next i
        End If

        Html_Tavla_TAIL(tavla)

        ' The batch writer passes True here so that it does not open every generated file.
        If Not NoHyperJump Then HyperJump(filut)

        MDIBranero.Cursor = Cursors.Default
    End Sub


#End Region


#Region "Antal"

    ''' <summary>
    ''' Writes an ancestor chart for every person in SokningListPnr and returns how many were
    ''' attempted. The count rises even when a chart fails, because errors are skipped.
    ''' </summary>
    Private Function Html_Antavlor() As Integer
        Dim antal As Integer
        Dim generation As Integer
        Dim pers As Long
        Dim tavla As String

        On Error Resume Next

        antal = 0
        generation = 0
        pers = 0

        tavla = "Antavla"
        Tavla_Starta_Prep(tavla)
        AktTavla = tavla
        For generation = 0 To UBound(SokningListPnr)
            pers = SokningListPnr(generation)
            ' Each file is named from the chart type and person number. For example, pnr 123 gives
            ' HtmlArkiv & "Antavla123.html".
            Html_Antavla(tavla, pers, HtmlArkiv & tavla & pers & ".html", True)

            Application.DoEvents()
            antal = antal + 1
            Htmlspec.lblAktion.Text = tavla & " " & antal & ": pnr " & pers
            Application.DoEvents()
        Next generation

        Html_Antavlor = antal
    End Function

    Private Function Html_Antabeller() As Integer
        Dim antal As Integer
        Dim generation As Integer
        Dim pers As Long
        Dim tavla As String

        On Error Resume Next

        antal = 0
        generation = 0
        pers = 0

        tavla = "Antabell"
        Tavla_Starta_Prep(tavla)
        AktTavla = tavla
        For generation = 0 To UBound(SokningListPnr)
            pers = SokningListPnr(generation)
            Html_Antabell(tavla, pers, HtmlArkiv & tavla & pers & ".html", True)

            Application.DoEvents()
            antal = antal + 1
            Htmlspec.lblAktion.Text = tavla & " " & antal & ": pnr " & pers
            Application.DoEvents()
        Next generation

        Html_Antabeller = antal
    End Function

    Private Function Html_Ansedlar(ByVal StartPerson As Long) As Integer
        Dim antal As Integer
        Dim generation As Integer
        Dim pers As Long
        Dim tavla As String

        On Error Resume Next

        antal = 0
        generation = 0
        pers = 0

        tavla = "Ansedel"
        ' Unlike the other batch writers, this one stops and returns 0 when Tavla_Starta_Prep
        ' reports failure.
        If Not Tavla_Starta_Prep(tavla) Then
            Exit Function
        End If

        AktTavla = tavla
        For generation = 0 To UBound(SokningListPnr)
            pers = SokningListPnr(generation)
            Html_Ansedel(tavla, pers, HtmlArkiv & tavla & pers & ".html", StartPerson, True)

            Application.DoEvents()
            antal = antal + 1
            Htmlspec.lblAktion.Text = tavla & " " & antal & ": pnr " & pers
            Application.DoEvents()
        Next generation

        Html_Ansedlar = antal
    End Function

    Private Function Html_Stamtabeller() As Integer
        Dim antal As Integer
        Dim generation As Integer
        Dim pers As Long
        Dim tavla As String

        On Error Resume Next

        antal = 0
        generation = 0
        pers = 0

        tavla = "Stamtabell"
        Tavla_Starta_Prep(tavla)
        AktTavla = tavla
        For generation = 0 To UBound(SokningListPnr)
            pers = SokningListPnr(generation)
            ' The True fills the fourth parameter, NoHyperJump, so each generated listing is not
            ' opened after writing.
            Html_Stamtabell(tavla, pers, HtmlArkiv & tavla & pers & ".html", True)

            Application.DoEvents()
            antal = antal + 1
            Htmlspec.lblAktion.Text = tavla & " " & antal & ": pnr " & pers
            Application.DoEvents()
        Next generation

        Html_Stamtabeller = antal
    End Function

#End Region


End Module
