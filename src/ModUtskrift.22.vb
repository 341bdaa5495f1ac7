' Expands the template rows in tavRad into output lines for one person. DocPP_AnsedelInnehåll
' walks the rows, classifies each by its bracket tag and adds the produced text through
' RäknaRader, which appends to the shared arrays m, mFarg, mStil and mFont and counts the lines in
' antalRader. A family block is passed to DocPP_AnsedelFamiljer, which renders it once per family
' through DocPP_AnsedelFamilj, and that hands each run of child rows to DocPP_AnsedelBarn. Row
' indexes come back through ByRef parameters, so each caller resumes after the rows a callee
' consumed. Ålder builds an age string from a person's two stored dates.
Option Strict Off
Option Explicit On

Partial Module ModUtskrift

    ''' <summary>
    ''' Renders every template row for person pn, in order, into the output arrays. Each output line
    ''' takes the colour of its template row when RäknaRader found one; otherwise the branch fills
    ''' in a default grundfargNr colour for that kind of row.
    ''' </summary>
    Public Sub DocPP_AnsedelInnehåll(ByVal pn As Long, ByVal TabRub As String, ByVal cn As OleDb.OleDbConnection, Optional ByVal html As Boolean = False)
        ' Any runtime error continues with the next statement, so a failing lookup leaves whatever
        ' strex or texten held at that point. strex is cleared at the start of each row.
        On Error Resume Next
        Dim r As Integer
        Dim i As Integer
        Dim Vpos As Integer
        Dim strex As String = ""
        Dim tavlRad As String = ""
        Dim text As String = ""
        Dim texten As String
        Dim temp1 As String = ""
        Dim StoraF As Boolean
        Dim AntRader As Integer = 0
        Dim IncludeFoster As Boolean
        Dim noUse As Integer

        ' A negative pn is a flag for foster mode, which enables the parent and foster-child
        ' branches further down. The person id is its absolute value.
        If pn < 0 Then
            IncludeFoster = True
            pn = CType(-pn, Long)
        End If
        r = 0
        Do While r <= UBound(tavRad)
            strex = ""
            tavlRad = tavRad(r)
            ' The test trims the row and ignores case, so "  [Familj" and "[FAMILJ..." both open a
            ' family block.
            If LCase(Microsoft.VisualBasic.Left(Trim(tavlRad), 6)) = "[famil" Then
                If html = True Then
                    RäknaRader("<!--START FAMILJ-->")
                End If
                If AktTavla = Familjeakt Then 'Akt-Familj 
                    RäknaRader("<!--START FAMILJ-->")
                End If

                ' r is passed both as startRad (ByVal) and slutRad (ByRef), so on return r points
                ' at the block's closing row. The r + 1 at the end of the loop then moves past
                ' that row, and the family rows are never seen by this loop.
                DocPP_AnsedelFamiljer(pn, r, r, cn)
                If AktTavla = Familjeakt Then 'Akt-Familj
                    RäknaRader("<!--SLUT FAMILJ-->")
                End If
                If html = True Then
                    RäknaRader("<!--SLUT FAMILJ-->")
                End If

            ElseIf tavlRad = "[tom" Or tavlRad = "[" Then
                ' The literal "[tom" marker is stored as the line text. The colour fallback below
                ' only applies when the template row carried no colour of its own.
                RäknaRader("[tom", r)
                If mFarg(CInt(antalRader)) = 0 Then mFarg(CInt(antalRader)) = grundfargNr3 'Punktskrift,tomrader
            ElseIf InStr(1, tavlRad, "[", CompareMethod.Text) = 0 Then
                ' A row with no "[" is copied through verbatim as a fixed heading.
                RäknaRader(tavlRad, r)
                If mFarg(CInt(antalRader)) = 0 Then mFarg(CInt(antalRader)) = grundfargNr3 'Punktskrift,tomrader
                mFont(CInt(antalRader)) = 2
            ElseIf InStr(1, tavlRad, "[text", CompareMethod.Text) > 0 Or InStr(1, tavlRad, "[memo", CompareMethod.Text) > 0 Then
                'Text i fält
                If InStr(1, tavlRad, "text", CompareMethod.Text) > 0 Then
                    ' The field is chosen by whether "text" appears anywhere in the row, ignoring
                    ' case, rather than by the tag itself.
                    text = tb(4)
                Else
                    text = tb(11)
                End If
                ' Text before the first "[" becomes a prefix that is repeated in front of every
                ' produced line.
                Vpos = InStr(1, tavlRad, "[", CompareMethod.Text)
                If Vpos > 0 Then temp1 = Microsoft.VisualBasic.Left(tavlRad, Vpos - 1)
                ' Vpos + 5 is the character just after the five-character tag "[text" or "[memo".
                ' For "[text3" the digit 3 becomes the line limit passed to LopText_Data, and a
                ' missing digit gives 0.
                If IsNumeric(Microsoft.VisualBasic.Mid(tavlRad, Vpos + 5, 1)) Then
                    AntRader = CInt(Microsoft.VisualBasic.Mid(tavlRad, Vpos + 5, 1))
                Else
                    AntRader = 0
                End If
                texten = modDatahant.LopText_Data(pn, text, cn, AntRader)
                If html = True Then
                    ' In HTML mode the whole text is wrapped, so the first split line starts with
                    ' <TEXT> and the last one ends with </TEXT>.
                    texten = "<TEXT>" & texten & "</TEXT>"
                End If
                Do Until texten = ""
                    Vpos = InStr(1, texten, vbCrLf, CompareMethod.Text)
                    If Vpos > 0 Then
                        ' Each piece keeps its trailing CRLF, because Left takes Vpos + 1
                        ' characters. Splitting continues at Vpos + 2. For "ab" & vbCrLf & "cd",
                        ' the pieces are "ab" & vbCrLf and then "cd".
                        strex = Microsoft.VisualBasic.Left(texten, Vpos + 1)
                        texten = Microsoft.VisualBasic.Mid(texten, Vpos + 2)
                    Else
                        strex = texten
                        texten = ""
                    End If
                    ' A piece that is only a CRLF is an empty line in the text, and on Html boards
                    ' it becomes a paragraph tag.
                    If TavleTyp = "Html" And strex = vbCrLf Then
                        strex = "<P>"
                    End If
                    RäknaRader(CStr(temp1 & strex), r)
                    strex = ""
                    If mFarg(CInt(antalRader)) = 0 Then mFarg(CInt(antalRader)) = grundfargNr2 'Punktskrift, Text
                    mFont(CInt(antalRader)) = 2
                Loop
            ElseIf InStr(tavlRad, "*[N", CompareMethod.Binary) > 0 Or InStr(tavlRad, "[N*", CompareMethod.Binary) > 0 Then 'Alla Notisrader
                ' A prefix is taken from before "*[" when present, otherwise from before the first
                ' "[".
                Vpos = InStr(1, tavlRad, "*[", CompareMethod.Text)
                If Vpos = 0 Then Vpos = InStr(1, tavlRad, "[", CompareMethod.Text)
                If Vpos > 0 Then temp1 = Microsoft.VisualBasic.Left(tavlRad, Vpos - 1)
                ' Notis_Data receives this one-element array and returns a count. The loop reads
                ' that many entries from ln, so Notis_Data must leave at least that many elements
                ' in it.
                Dim ln(0 To 0) As String
                noUse = Notis_Data(pn, tb(3), ln, cn) 'notisdelen
                For i = 0 To noUse - 1
                    RäknaRader(CStr(temp1 & ln(i)), r)
                    If mFarg(CInt(antalRader)) = 0 Then mFarg(CInt(antalRader)) = grundfargNr1 'Punktskrift, notisrader
                    mFont(CInt(antalRader)) = 1
                Next
            ElseIf InStr(tavlRad, "[N") > 0 Then 'Notisrad
                strex = TavleRad(pn, 0, tavlRad, cn, 0)
                RäknaRader(CStr(strex), r)
                strex = ""
                If mFarg(CInt(antalRader)) = 0 Then mFarg(CInt(antalRader)) = grundfargNr1 'Punktskrift, notisrader
                mFont(CInt(antalRader)) = 1
            ElseIf InStr(tavlRad, "[T") > 0 Then 'Tabellens kolumnrubriker
                ' A leading "*" turns on the repeat mode: TavleRad is called with the row minus
                ' its "*" and index 1, 2, 3 and so on, until it returns "". Without "*", the loop
                ' runs once with index 0.
                If Microsoft.VisualBasic.Left(tavlRad, 1) = "*" And InStr(tavlRad, "[T") > 0 Then
                    StoraF = True : i = 0
                End If
                Do
                    If StoraF Then
                        i = i + 1
                        strex = TavleRad(pn, 0, Microsoft.VisualBasic.Mid(tavlRad, 2), cn, i)
                    Else
                        strex = TavleRad(pn, 0, tavlRad, cn, 0)
                    End If
                    ' An empty result ends the repeat mode, which also ends the loop. In single
                    ' mode an empty result adds no line.
                    If strex = "" And StoraF Then
                        StoraF = False
                    ElseIf strex <> "" Then
                        RäknaRader(CStr(strex), r)
                        If mFarg(CInt(antalRader)) = 0 Then mFarg(CInt(antalRader)) = grundfargNr2 'Punktskrift, Tabellens kolumnrubriker
                        mFont(CInt(antalRader)) = 2
                    End If
                Loop Until StoraF = False
            Else
                ' linje is compared against the first four characters, so a row that begins with
                ' the line marker becomes a plain separator line.
                If Microsoft.VisualBasic.Left(tavlRad, 4) = linje Then
                    strex = linje
                ElseIf Microsoft.VisualBasic.Left(tavlRad, 8) = "[sidbryt" Then
                    strex = tavlRad
                ElseIf IncludeFoster AndAlso (InStr(1, tavlRad, "[Far", CompareMethod.Text) > 0 Or InStr(1, tavlRad, "[Mor", CompareMethod.Text) > 0) Then 'Föräldrar för fosterbarn
                    ' Parent tags are resolved with the negated id, which passes the foster flag
                    ' on to TavleRad.
                    strex = TavleRad(-pn, 0, tavlRad, cn, 0)
                ElseIf IncludeFoster AndAlso (InStr(1, tavlRad, "[P4", CompareMethod.Text) > 0 And InStr(1, tavlRad, "[P5", CompareMethod.Text) > 0) Then
                    strex = TavleRad(pn, 0, tavlRad, cn, 0) & " " & fosterbarnText
                Else
                    strex = TavleRad(pn, 0, tavlRad, cn, 0)
                End If
                ' A multi-line result is split on CRLF like the text rows, with the same colour
                ' and font for every piece. A single-line result counts as a header line instead,
                ' with its own colour and font 1.
                If InStr(1, strex, vbCrLf, CompareMethod.Text) > 0 Then
                    Do Until strex = ""
                        Vpos = InStr(1, strex, vbCrLf, CompareMethod.Text)
                        If Vpos > 0 Then
                            RäknaRader(Microsoft.VisualBasic.Left(strex, Vpos + 1), r)
                            strex = Microsoft.VisualBasic.Mid(strex, Vpos + 2)
                        Else
                            RäknaRader(strex, r)
                            strex = ""
                        End If
                        If mFarg(CInt(antalRader)) = 0 Then mFarg(CInt(antalRader)) = grundfargNr3 'Punktskrift, tomrader
                        mFont(CInt(antalRader)) = 2
                    Loop
                Else
                    RäknaRader(CStr(strex), r)
                    If mFarg(CInt(antalRader)) = 0 Then mFarg(CInt(antalRader)) = grundfargNr0 'Punktskrift, huvud
                    mFont(CInt(antalRader)) = 1
                End If
            End If
            r = r + 1
        Loop
        ' A family record always ends with an empty line, unless the last emitted line is already
        ' the separator.
        If AktTavla = Familjeakt Then 'Familjeakt
            If m(CInt(antalRader)) <> linje Then
                RäknaRader("[tom")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Renders the family block that starts at row startRad once for each family of pn. On return,
    ''' slutRad holds the block's closing row ("]" or "Slut familj]"), so the caller can skip the
    ''' block.
    ''' </summary>
    Public Sub DocPP_AnsedelFamiljer(ByVal pn As Long, ByVal startRad As Integer, ByRef slutRad As Integer, ByVal cn As OleDb.OleDbConnection)

        On Error GoTo ErrorHandler

        Dim NrFamiljen As Long
        Dim makeId As Long
        Dim AntFam As Integer = 0
        Dim kolumn As Integer = 0
        ' antbarn is the running child number used for "[nr" in DocPP_AnsedelBarn. Resetting it
        ' here keeps the numbering running across all families of this person.
        antbarn = 0
        Dim fam(0) As Long
        AntFam = FamiljeNr(pn, fam, cn)
        ' With no families, the rows are only skipped up to the closing marker and nothing is
        ' emitted. The scan starts at startRad + 1 and relies on a closing row being present.
        If AntFam = 0 Then 'Personen finns ej med i familjer
            Do
                startRad = startRad + 1
            Loop Until tavRad(startRad) = "]" Or tavRad(startRad) = "Slut familj]"
            slutRad = startRad
            Exit Sub
        Else
            For kolumn = 0 To AntFam - 1
                NrFamiljen = fam(kolumn)
                ' In a family-record board with the one-family option set, only the family equal
                ' to fnFamAkt is rendered. In every other case, all families are rendered.
                If AktTavla <> Familjeakt OrElse Not FamAkt_endEnFam OrElse NrFamiljen = fnFamAkt Then
                    makeId = MakeNr(NrFamiljen, pn, cn)
                    ' Each call re-reads the block from startRad, so the same rows are repeated
                    ' once per family, and slutRad is overwritten each time with the same closing
                    ' row.
                    DocPP_AnsedelFamilj(NrFamiljen, pn, makeId, kolumn, startRad, slutRad, AntFam, cn)
                End If
            Next kolumn
        End If
        Exit Sub
ErrorHandler:
        If Err.Number Then
            MsgBox("Error # " & Str(Err.Number) & " was generated by " _
               & Err.Source & vbCrLf & Err.Description, MsgBoxStyle.Information, "Error (AnsedelFamiljer)")
        End If
    End Sub

    ''' <summary>
    ''' Emits one family's rows for person pn and spouse Make. The child heading, child rows, family
    ''' text and spouse rows are each handled by their own branch. famNr is the zero-based position
    ''' of this family among the person's families, and antFam is how many there are.
    ''' </summary>
    Public Sub DocPP_AnsedelFamilj(ByVal fn As Long, ByVal pn As Long, ByVal Make As Long, ByVal famNr As Integer, ByVal startRad As Integer, ByRef slutRad As Integer, ByVal antFam As Integer, ByVal cn As OleDb.OleDbConnection)

        On Error GoTo ErrorHandler

        Dim strFam As String = ""
        Dim rubrik As String = ""
        Dim r As Integer
        Dim Vpos As Integer
        Dim Kolon As Integer
        Dim AntRader As Integer = 0

        Dim temp4 As String = ""
        Dim temp1 As String = ""
        Dim texten As String
        Dim textRad As Boolean = False
        r = startRad + 1
        Do
            strFam = tavRad(r)
            ' The check for the closing marker runs before the row is used. The Loop Until test
            ' then stops as soon as the next row is a closing marker.
            If strFam <> "]" And strFam <> "Slut familj]" Then
                rubrik = ""
                textRad = False
                Vpos = InStr(1, strFam, "[")
                ' A row counts as a child row if it has "[B" or the word "barn", ignoring case,
                ' but not "[Bet".
                If (InStr(1, strFam, "[B", CompareMethod.Text) > 0 Or InStr(1, strFam, "barn", CompareMethod.Text) > 0) And InStr(1, strFam, "[Bet", CompareMethod.Text) = 0 Then
                    If InStr(1, strFam, "barn", CompareMethod.Text) > 0 Then
                        ' The child heading row is only remembered here. DocPP_AnsedelBarn emits
                        ' it later, and only if the family has children, so the heading row must
                        ' come before the "[B" rows.
                        temp4 = strFam
                    Else
                        ' r is passed ByRef. It comes back pointing at the last consumed "[B" row,
                        ' so the r + 1 below resumes right after the child rows.
                        DocPP_AnsedelBarn(fn, pn, Make, r, temp4, cn)
                    End If
                Else
                    If strFam = "[tom" Or strFam = "[" Then
                        rubrik = "[tom" 'Punktskrift, tomrader'Tomrad
                    ElseIf strFam = "[linje" Or strFam = linje Then
                        rubrik = linje
                    ElseIf InStr(1, strFam, "[", CompareMethod.Text) = 0 Then
                        rubrik = strFam
                    ElseIf InStr(1, strFam, "[text", CompareMethod.Text) > 0 Or InStr(1, strFam, "[vtext", CompareMethod.Text) > 0 Then
                        Vpos = InStr(1, strFam, "[", CompareMethod.Text)
                        If Vpos = 0 Then Vpos = InStr(1, strFam, "{", CompareMethod.Text)
                        If Vpos > 0 Then temp1 = Microsoft.VisualBasic.Left(strFam, Vpos - 1)
                        ' For "[vtext", Vpos is shifted past the "v" so that the same Vpos + 5
                        ' offset reaches the digit. In "[vtext3", Vpos becomes 2 and position 7
                        ' holds the 3.
                        If InStr(1, strFam, "[vtext", CompareMethod.Text) > 0 Then Vpos = InStr(1, strFam, "[vtext", CompareMethod.Text) + 1
                        If IsNumeric(Microsoft.VisualBasic.Mid(strFam, Vpos + 5, 1)) Then
                            AntRader = CInt(Microsoft.VisualBasic.Mid(strFam, Vpos + 5, 1))
                        Else
                            AntRader = 0
                        End If
                        ' The family text is read with the family id fn, not the person id.
                        texten = modDatahant.LopText_Data(fn, tb(5), cn, AntRader)
                        Do Until texten = ""
                            Vpos = InStr(1, texten, vbCrLf, CompareMethod.Text)
                            If Vpos > 0 Then
                                rubrik = Microsoft.VisualBasic.Left(texten, Vpos + 1)
                                texten = Microsoft.VisualBasic.Mid(texten, Vpos + 2)
                            Else
                                rubrik = texten
                                texten = ""
                            End If
                            RäknaRader(CStr(temp1 & rubrik), r)
                            rubrik = ""
                            If mFarg(CInt(antalRader)) = 0 Then mFarg(CInt(antalRader)) = grundfargNr3 'Punktskrift, Tomrader
                            mFont(CInt(antalRader)) = 2
                        Loop
                        ' Marks that this row's lines are already emitted, so the shared
                        ' RäknaRader call below is skipped.
                        textRad = True
                    Else
                        kolon = InStr(1, strFam, "[nr", CompareMethod.Text)
                        If kolon > 0 Then
                            ' With a single family, only the text before "[nr" is shown. With
                            ' several, TavleRad receives the 1-based family number, so the second
                            ' family passes 2.
                            If antFam = 1 Then 'Bara en förälder
                                rubrik = Microsoft.VisualBasic.Left(strFam, kolon - 1)
                            Else 'Båda föräldrarna
                                rubrik = TavleRad(famNr + 1, 0, strFam, cn, 0)
                            End If
                        Else
                            ' In a family record limited to one family, "[P" rows are left empty,
                            ' and the call below still adds an empty line for them.
                            If AktTavla = Familjeakt And FamAkt_endEnFam And InStr(1, strFam, "[P", CompareMethod.Text) > 0 Then
                            Else
                                ' Spouse details are resolved from the spouse id together with the
                                ' family id fn.
                                rubrik = TavleRad(Make, fn, strFam, cn, 0) 'Make föräldrens id-nr
                                If TavleTyp = "Html" Then rubrik = Html_Lankning(strFam, rubrik, Make)
                            End If
                        End If
                    End If
                    If Not textRad Then
                        RäknaRader(CStr(rubrik), r)
                        If kolon > 0 Then 'Bara en förälder
                            If mFarg(CInt(antalRader)) = 0 Then mFarg(CInt(antalRader)) = grundfargNr3 'Punktskrift,föräl.-puntsk
                            mFont(CInt(antalRader)) = 2
                        Else
                            If mFarg(CInt(antalRader)) = 0 Then mFarg(CInt(antalRader)) = grundfargNr2 'Punktskrift,föräldr.utom pkrift
                            mFont(CInt(antalRader)) = 2
                        End If
                    End If
                End If
            End If
            r = r + 1
        Loop Until tavRad(r) = "]" Or tavRad(r) = "Slut familj]"
        slutRad = r
        Exit Sub
ErrorHandler:
        If Err.Number Then
            MsgBox("Error # " & Str(Err.Number) & " was generated by " _
               & Err.Source & vbCrLf & Err.Description, MsgBoxStyle.Information, "Error (AnsedelFamilj)")
        End If
    End Sub
    ''' <summary>
    ''' Emits the child rows for family fn. i arrives at the first "[B" row and is advanced ByRef
    ''' past that run of rows. rubBarn is the heading remembered by DocPP_AnsedelFamilj.
    ''' </summary>
    Public Sub DocPP_AnsedelBarn(ByVal fn As Long, ByVal pn As Long, ByVal Make As Long, ByRef i As Integer, ByVal rubBarn As String, ByVal cn As OleDb.OleDbConnection)
        On Error Resume Next

        Dim bpn As Long
        Dim barnId As Long
        Dim barnet As String
        Dim AntalBarn As Integer
        Dim BarnRad As Integer
        Dim no As Integer
        Dim apn2 As Long
        Dim bm As Long
        Dim q As Integer
        Dim s As Integer
        Dim t As Integer
        Dim fyllTav As String
        Dim temp As String
        Dim AntalFam As Integer
        Dim BarnFns() As Long = New Long() {0}
        Dim barnen() As Long = New Long() {0}
        BarnRad = i
        ' A negative entry in barnen marks a foster child. The absolute value is used as the
        ' person id, and the foster text is appended to the child's line.
        AntalBarn = BarnNr(fn, barnen, cn, True)
        If AntalBarn > 0 Then
            'Radbrytning innan barnrubriken
            RäknaRader(rubBarn, i)
            If mFarg(CInt(antalRader)) = 0 Then mFarg(CInt(antalRader)) = grundfargNr3 'Punktskrift,tomrader
        End If

        For no = 0 To AntalBarn - 1
            barnId = barnen(no)
            bpn = CLng(Math.Abs(barnId))
            ' The whole run of consecutive "[B" rows, which ignores case, is replayed for every
            ' child. Each child therefore gets the same set of lines.
            i = BarnRad
            Do Until InStr(1, tavRad(i), "[B", CompareMethod.Text) = 0
                temp = tavRad(i)
                fyllTav = ""
                barnet = ""
                AntalFam = 0
                s = InStr(1, temp, "[B", CompareMethod.Text)

                If InStr(1, temp, "[BMake", CompareMethod.Text) > 0 Then
                    barnet = "Make :"
                    barnet = Microsoft.VisualBasic.Left(temp, s - 1) & barnet
                    ' s + 6 skips the six characters "[BMake". The rest of the row is filled for
                    ' each spouse the child has in any of their families.
                    temp = Microsoft.VisualBasic.Mid(temp, s + 6)
                    ReDim BarnFns(0)
                    AntalFam = modDatahant.FamiljeNr(bpn, BarnFns, cn)
                    For t = 0 To AntalFam - 1
                        bm = BarnFns(t)
                        apn2 = MakeNr(bm, bpn, cn)
                        ' Families where MakeNr returns no positive spouse id produce no line.
                        If apn2 > 0 Then
                            fyllTav = TavleRad(apn2, bm, temp, cn, 0)
                            If TavleTyp = "Html" Then
                                fyllTav = Html_Lankning(temp, fyllTav, apn2)
                            End If
                            fyllTav = barnet & fyllTav
                            RäknaRader(CStr(fyllTav), i)
                            If mFarg(CInt(antalRader)) = 0 Then mFarg(CInt(antalRader)) = grundfargNr1 'Punktskrift, Barn
                            mFont(CInt(antalRader)) = 1
                        End If
                    Next
                ElseIf InStr(1, temp, "[B", CompareMethod.Text) > 0 Then
                    barnet = Microsoft.VisualBasic.Left(temp, s - 1)
                    temp = Microsoft.VisualBasic.Mid(temp, s + 2)
                    q = InStr(1, temp, "[nr")
                    If q > 0 Then
                        antbarn = antbarn + 1
                        ' "[nr" is replaced by the incremented running counter. For example, the
                        ' third child overall, even in a second family, gets "3".
                        temp = CStr(Microsoft.VisualBasic.Left(temp, q - 1) & Format(antbarn, "") & Microsoft.VisualBasic.Mid(temp, q + 3))
                    End If
                    fyllTav = fyllTav & TavleRad(bpn, 0, temp, cn, 0)
                    If TavleTyp = "Html" Then
                        fyllTav = Html_Lankning(temp, fyllTav, bpn)
                    End If
                    fyllTav = barnet & fyllTav

                    If barnId < 0 Then fyllTav = fyllTav & " " & fosterbarnText
                    RäknaRader(CStr(fyllTav), i)
                    If mFarg(CInt(antalRader)) = 0 Then mFarg(CInt(antalRader)) = grundfargNr1 'Punktskrift, Barn
                    mFont(CInt(antalRader)) = 1
                End If
                i = i + 1
            Loop
        Next
        ' i stops on the first row after the "[B" run. Stepping back one lets the caller's r + 1
        ' land on that row. With no children, i stays at BarnRad and nothing is emitted.
        If AntalBarn > 0 Then
            i = i - 1
        End If
    End Sub

    ''' <summary>
    ''' Appends one output line and increments antalRader, whose value is the index of that line.
    ''' The arrays m, mFarg, mStil and mFont are grown together, one element at a time, so they
    ''' always share the same bound.
    ''' </summary>
    Public Sub RäknaRader(ByVal txt As String, Optional ByVal tavradnr As Integer = 0)
        On Error Resume Next
        antalRader = antalRader + 1
        ' Past 200000 lines the counter keeps rising, but no text is stored.
        If antalRader > 200000 Then Exit Sub
        If antalRader > UBound(m) Then
            ReDim Preserve m(0 To CInt(antalRader))
            ReDim Preserve mFarg(0 To CInt(antalRader))
            ReDim Preserve mStil(0 To CInt(antalRader))
            ReDim Preserve mFont(0 To CInt(antalRader))
        End If
        m(CInt(antalRader)) = txt
        ' tavradnr chooses the template row whose style and colour are copied onto the line. Zero
        ' values leave the line's existing entries as they are, so callers can then fill in a
        ' default colour.
        If tavRadStil(tavradnr) > 0 Then mStil(CInt(antalRader)) = tavRadStil(tavradnr)
        If tavRadFarg(tavradnr) > 0 Then mFarg(CInt(antalRader)) = tavRadFarg(tavradnr)
    End Sub

    ''' <summary>
    ''' Computes the age at death from the stored birth date (field 5) and death date (field 11),
    ''' read as YYYY-MM-DD. typ 1 gives years, 2 adds months and 3 adds days. The local m holds
    ''' months here and hides the module's output array. A person missing either date gets "".
    ''' </summary>
    Private Function Ålder(ByVal pn As Long, ByVal typ As Integer, ByVal cn As OleDb.OleDbConnection) As String
        On Error Resume Next
        Dim d As String = ""
        Dim m As String = ""
        Dim d1 As String = ""
        Ålder = ""
        Dim kdDatum As String = PersUppg(pn, 5, cn)
        Dim frDatum As String = PersUppg(pn, 11, cn)
        Dim KdAr, KdMan, KdDag As Integer 'Kalenderdatum födelsedatum
        Dim FrAr, FrMan, FrDag As Integer 'Kalenderdatum dödsdatum

        If kdDatum <> "" And frDatum <> "" Then

            If IsNumeric(Microsoft.VisualBasic.Left(kdDatum, 4)) Then KdAr = CInt(Microsoft.VisualBasic.Left(kdDatum, 4))
            If IsNumeric(Microsoft.VisualBasic.Mid(kdDatum, 6, 2)) Then KdMan = CInt(Microsoft.VisualBasic.Mid(kdDatum, 6, 2))
            If IsNumeric(Microsoft.VisualBasic.Mid(kdDatum, 9, 2)) Then KdDag = CInt(Microsoft.VisualBasic.Mid(kdDatum, 9, 2))
            If IsNumeric(Microsoft.VisualBasic.Left(frDatum, 4)) Then FrAr = CInt(Microsoft.VisualBasic.Left(frDatum, 4))
            If IsNumeric(Microsoft.VisualBasic.Mid(frDatum, 6, 2)) Then FrMan = CInt(Microsoft.VisualBasic.Mid(frDatum, 6, 2))
            If IsNumeric(Microsoft.VisualBasic.Mid(frDatum, 9, 2)) Then FrDag = CInt(Microsoft.VisualBasic.Mid(frDatum, 9, 2))
            If FrAr > 0 And KdAr > 0 Then
                d = CStr(FrAr - KdAr)
            End If
            If KdMan > 0 And FrMan > 0 Then
                ' When the birth month comes later in the year, one year is borrowed. For birth
                ' 1900-05-20 and death 1950-03-10: 50 becomes 49 years, 3 - 5 + 12 = 10 months,
                ' and 9 months because the 20th falls after the 10th.
                If KdMan > FrMan Then
                    d = CStr(CDbl(d) - 1)
                    m = CStr(FrMan - KdMan + 12)

                    If KdDag > FrDag And FrDag > 0 Then 'Men on Dagen är mindre än födelsedagen
                        m = CStr(CDbl(m) - 1)
                    End If
                ElseIf KdMan < FrMan Then
                    m = CStr(FrMan - KdMan)
                    If KdDag > FrDag And FrDag > 0 Then 'Men on Dagen är mindre än födelsedagen
                        m = CStr(CDbl(m) - 1)
                    End If
                ElseIf KdMan = FrMan Then
                    ' In the same month with an earlier death day, both a year and a month are
                    ' borrowed. For birth 1900-05-20 and death 1950-05-10 this gives 49 years and
                    ' 11 months.
                    If KdDag > FrDag And FrDag > 0 Then
                        d = CStr(CDbl(d) - 1)
                    End If
                    m = CStr(0)
                    If KdDag > FrDag And FrDag > 0 Then
                        m = CStr(11)
                    End If
                End If
            End If
            If KdDag > 0 And FrDag > 0 Then
                If KdDag = FrDag Then
                    d1 = CStr(0)
                ElseIf KdDag < FrDag Then
                    d1 = CStr(FrDag - KdDag)
                ElseIf KdDag > FrDag Then
                    ' Days are borrowed against a fixed 30-day month: 10 - 20 + 30 = 20 days.
                    d1 = CStr(FrDag - KdDag + 30)
                End If
            End If

            ' Zero parts are left out. A result that is still empty becomes "0 år", "0 mån" or "0
            ' dag", depending on typ.
            If d <> "" And d <> "0" Then Ålder = d & " år"
            If typ = 1 And Ålder = "" Then Ålder = "0 år"
            If typ > 1 And m <> "" And m <> "0" Then Ålder = Ålder & " " & m & " mån"
            If typ = 2 And Ålder = "" Then Ålder = "0 mån"
            If typ > 2 And d1 <> "" And d1 <> "0" Then Ålder = Ålder & " " & d1 & " dag"
            If typ = 3 And Ålder = "" Then Ålder = "0 dag"
        Else
            'Levande
            Ålder = ""
        End If
    End Function

End Module
