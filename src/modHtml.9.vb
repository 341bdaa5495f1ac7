' Writes the text rows of one ancestor-table cell as HTML lines to FileUt, and lets the user
' choose the HTML output file and folder. Html_Antavla_Rutuppg builds each row through TavleRad,
' Html_Lankning and AutoNummer, then wraps it in tags from FontStil and a colour from Farger. Both
' methods share module state: tavRad, tavRadStil and tavRadFarg hold the row templates and styles,
' and HtmlArkiv is the folder that picture copies go to.
Imports System.Drawing
Imports System.IO
Imports QuataFen.ModUtskrift
Imports System.Data.OleDb

Partial Module modHtml

    ''' <summary>
    ''' A negative pnIn marks a foster child: its absolute value is used, and row 0 gets
    ''' fosterbarnText appended. A positive anforlNr writes a lost-ancestry cell instead of the
    ''' person's rows. A bhojd above zero asks for a picture of that height.
    ''' </summary>
    Private Sub Html_Antavla_Rutuppg(tavla As String, pnIn As Long, fnIn As Long, Vigsel As Integer, rutnr As Integer, autonr As Long, anforlNr As Long, anftxt As String,
                                     cn As OleDb.OleDbConnection,
                                     Optional bhojd As Single = 0)
        On Error Resume Next
        Dim strData As String = ""
        Dim textstil1 As String = "" : Dim textstil2 As String = ""
        Dim fontfarg As String = ""
        Dim i As Integer = 0
        Dim k As Integer = 0
        Dim pn As Long = Math.Abs(pnIn)
        Dim fn As Long = 0
        Dim maxRader As Integer = UBound(tavRad)
        ' Bildhantering
        Dim bildWidth! = 0
        Dim bh As Bitmap = Nothing
        Dim bildnamn As String = "" : Dim bn As String = ""
        Dim m_visaBild As Boolean = bhojd > 0

        ' Only row 1 carries text, from anftxt or a fallback naming anforlNr. Other rows write a
        ' bare <BR> so the cell keeps its height. Row 1 takes row 0's style and colour.
        If anforlNr > 0 Then
            For i = 0 To maxRader
                strData = ""
                If i = 1 Then
                    If anftxt <> "" Then
                        strData = TavleRad(anforlNr, 0, anftxt, cn, 0)
                    Else
                        strData = "Anförlust, se " & anforlNr
                    End If
                    If strData <> "" Then
                        k = InStr(1, strData, "auto", vbTextCompare)
                        strData = Html_Lankning(tavRad(i), strData, pn)
                        If k > 0 Then strData = AutoNummer(tavla, strData, CInt(autonr), 0)
                    End If
                    textstil1 = "" : textstil2 = "" : fontfarg = ""
                    If FontStil(tavRadStil(0), textstil1, textstil2) Then strData = textstil1 & strData & textstil2
                    If tavRadFarg(0) > 0 Then
                        fontfarg = Farger(tavRadFarg(0))
                        If fontfarg <> "" Then strData = "<FONT COLOR=" & fontfarg & ">" & strData & "</FONT>"
                    End If
                End If
                ' The cell number caps how many rows are written. Below 16 every row is written,
                ' 16 to 31 writes rows 0-3, and 32 and up writes rows 0-1. So rutnr 20 writes four
                ' lines.
                If rutnr < 16 Or (rutnr > 15 And rutnr < 32 And i < 4) Or (rutnr > 31 And i < 2) Then FileUt.WriteLine(strData & "<BR>")
            Next i
        Else
            If m_visaBild Then
                bh = DocPP_Tavla_Bild(pn, 1, bildnamn, cn, "")
                If Not bh Is Nothing Then
                    ' Keeps the picture's aspect ratio at the requested height: a bhojd of 100 for
                    ' a picture 400 high and 200 wide gives a width of 50.
                    bildWidth = bhojd / bh.Height * bh.Width
                    If bildnamn <> "" Then
                        bn = bildnamn
                        ' Drops one leading character at a time until no slash or backslash
                        ' remains, so C:\bilder\a.jpg becomes a.jpg. That bare name is used both
                        ' for the copy in HtmlArkiv and in the IMG tag.
                        While InStr(1, Replace(bn, "/", "\"), "\", vbTextCompare) <> 0
                            bn = Mid(bn, 2)
                        End While
                        FileCopy(bildnamn, HtmlArkiv & bn)
                    End If
                    FileUt.WriteLine("<CENTER><IMG SRC='" & (bn & "' TITLE='") & "' WIDTH=" & bildWidth & " HEIGHT=" & bhojd & "></CENTER>")
                End If
            End If

            For i = 0 To maxRader
                strData = ""
                fn = 0
                ' A spouse field ([V in the template) gets fnIn only when autonr's parity fits
                ' Vigsel. With Vigsel 0 only an even autonr keeps it, and with Vigsel 1 only an
                ' odd one; otherwise fn stays 0.
                If InStr(1, tavRad(i), "[V", vbTextCompare) > 0 Then
                    fn = fnIn
                    If Vigsel = 0 And autonr Mod 2 <> 0 Then fn = 0
                    If Vigsel = 1 And autonr Mod 2 = 0 Then fn = 0
                End If
                If pn > 0 Then
                    strData = TavleRad(pn, fn, tavRad(i), cn, 0)
                    If i = 0 AndAlso pnIn < 0 Then strData &= " " & fosterbarnText
                    strData = Html_Lankning(tavRad(i), strData, pn)
                End If
                If strData <> "" Then
                    k = InStr(1, strData, "auto", vbTextCompare)
                    If k > 0 Then strData = AutoNummer(tavla, strData, CInt(autonr), 0)
                End If

                If rutnr < 16 Or (rutnr > 15 And rutnr < 32 And i < 4) Or (rutnr > 31 And i < 2) Then
                    textstil1 = "" : textstil2 = "" : fontfarg = ""
                    If FontStil(tavRadStil(i), textstil1, textstil2) Then strData = textstil1 & strData & textstil2
                    If tavRadFarg(i) > 0 Then
                        fontfarg = Farger(tavRadFarg(i))
                        If fontfarg <> "" Then strData = "<FONT COLOR=" & fontfarg & ">" & strData & "</FONT>"
                    End If
                    FileUt.WriteLine(strData & "<BR>")
                End If
            Next i
        End If
    End Sub

    ''' <summary>
    ''' Values 1 to 7 act as bit flags: 1 bold, 2 italic, 4 underline. So 5 gives &lt;B&gt;&lt;U&gt;
    ''' and &lt;/U&gt;&lt;/B&gt;, with closing tags in reverse order so they nest. Any other value
    ''' returns False and leaves stil1 and stil2 untouched, which is why callers clear them first.
    ''' </summary>
    Private Function FontStil(value As Integer, ByRef stil1 As String, ByRef stil2 As String) As Boolean
        On Error Resume Next
        FontStil = True
        Select Case value
            Case 1 : stil1 = "<B>" : stil2 = "</B>"
            Case 2 : stil1 = "<I>" : stil2 = "</I>"
            Case 3 : stil1 = "<B><I>" : stil2 = "</I></B>"
            Case 4 : stil1 = "<U>" : stil2 = "</U>"
            Case 5 : stil1 = "<B><U>" : stil2 = "</U></B>"
            Case 6 : stil1 = "<I><U>" : stil2 = "</U></I>"
            Case 7 : stil1 = "<B><I><U>" : stil2 = "</U></I></B>"
            Case Else : FontStil = False
        End Select
    End Function

    Public Sub BladdraHtmlArkiv(f As Form)
        On Error Resume Next
        Dim dlg As New SaveFileDialog
        Dim defaultFil As String = ""
        Dim arkivdir As String = HtmlArkiv_Hämta()

        If arkivdir = "" Then arkivdir = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        If Right(arkivdir, 1) <> "\" Then arkivdir = arkivdir & "\"

        dlg.InitialDirectory = arkivdir
        dlg.Filter = "Html (*.html; *.htm)|*.html;*.htm|Alla filer (*.*)|*.*"
        dlg.AddExtension = True

        ' The default file name follows the chosen HTML kind, and stays empty when none of these
        ' buttons is checked.
        If Htmlspec.RadioButton2.Checked Then
            defaultFil = "Antabell_index.html"
        ElseIf Htmlspec.RadioButton3.Checked Then
            defaultFil = "Stamtabell_index.html"
        ElseIf Htmlspec.RadioButton4.Checked Then
            defaultFil = "index.html"
        End If
        dlg.FileName = defaultFil

        If dlg.ShowDialog(f) = DialogResult.OK Then
            Dim filnamn As String = dlg.FileName
            Htmlspec.txtFilnamn.Text = filnamn
            ' The trailing backslash matters because picture copies are written to HtmlArkiv &
            ' name with no separator added.
            HtmlArkiv = Path.GetDirectoryName(filnamn)
            If Right(HtmlArkiv, 1) <> "\" Then HtmlArkiv = HtmlArkiv & "\"
        End If
    End Sub
End Module
