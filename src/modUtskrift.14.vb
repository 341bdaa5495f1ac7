' Prepares "tavla" print templates and builds the row buffers that printing reads from.
' Tavla_Starta_Prep reads colour, line spacing and date settings, then splits the template text
' into tavRad with a per-row style and colour in tavRadStil and tavRadFarg. The list functions
' gather person or family numbers from a search and expand each number through every template row
' into mm, using TavleRad over one shared OleDb connection. When called from print preview, they
' close Ppd, rerun Tavla_Starta_Prep and open a fresh preview dialog. DocPP_Kusintavla builds
' ancestors and their descendants generation by generation into p_nr, with counts in KusinGenAnt.
Option Strict Off
Option Explicit On

#Disable Warning BC42016 ' Konvertering från "Double" till "Integer".
Imports System.Data.OleDb

Partial Module ModUtskrift

    'Deklareringar för E N S K I L D  S Ä T T L

    Public Function Tavla_Starta_Prep(ByVal tavla As String) As Boolean
        'Funktionen läser tavlans inställningar och delar upp tavlans text i rader

        On Error Resume Next


        ' i3 is the write index for kept rows and starts at 0. Comment rows never advance it, so
        ' tavRad stays dense.
        Dim i2, i3, i4 As Integer
        Dim rad As String
        ReDim tavRad(0)
        ReDim tavRadStil(0)
        ReDim tavRadFarg(0)

        Dim sFarg As String
        ' The result stays True unless an opened [Familj block is never closed, which is checked
        ' at the very end.
        Tavla_Starta_Prep = True

        ' Standardfärger
        grundfargNr0 = 0
        grundfargNr1 = 0
        ' grundfargNr2 starts at 11 only when skarp is True. The settings below can override it,
        ' and an empty setting keeps the default.
        grundfargNr2 = 11
        If skarp = False Then
            grundfargNr2 = 0
        End If
        grundfargNr3 = 0
        If skarp = True Then
            If Hamta_Inst("Print", "rubfontfarg", "Install") <> "" Then grundfargNr0 = FargNummer(Hamta_Inst("Print", "rubfontfarg", "Install")) 'Läs Rubrikens fontfärg

            If Hamta_Inst(tavla, "fontfarg", "Install") <> "" Then grundfargNr1 = FargNummer(Hamta_Inst(tavla, "fontfarg", "Install"))
            If Hamta_Inst(tavla, "fontfarg2", "Install") <> "" Then grundfargNr2 = FargNummer(Hamta_Inst(tavla, "fontfarg2", "Install"))
        End If
        radAvst = 1
        If skarp = True Then  'Radavstånd för utskrift
            ' With Option Strict Off, the setting string is converted implicitly to radAvst's
            ' type.
            If Hamta_Inst("Print", "radAvst", "Install").ToString() <> "" Then radAvst = Hamta_Inst("Print", "radAvst", "Install")
        End If
        ' With And, both operands are evaluated, so Hamta_Inst is called even when skarp is False.
        If skarp = True And Hamta_Inst(tavla, "datum", "Install") <> "" Then
            dFormat = Hamta_Inst(tavla, "datum", "Install")
        Else
            dFormat = 0  'Standard ÅÅÅÅ-mm-dd
        End If

        Rubrik = ""
        Tavletext = "" ' Nollställ inledande gång
        If skarp = True Then 'Rubrik
            ' The heading is the result, and Tavletext is passed in and tested afterwards. If both
            ' come back empty, the next test falls through to the default template.
            Rubrik = Installningar_Tavla_Sparade(tavla, Tavletext)
        End If
        If skarp = False Or (Rubrik = "" And Tavletext = "") Then
            Rubrik = Installningar_Tavla_Default(tavla, Tavletext)
        End If
        'Dela upp Tavletext i tavrader()
        sFarg = Tavletext
        Dim sHookRaw, s1FamOpen, s2FamClosed As String
        s1FamOpen = ""
        s2FamClosed = ""

        ' Splits only on CRLF, so a lone LF stays inside a row. Each pass removes one row plus its
        ' two break characters from sFarg.
        While sFarg <> ""
            'Dela upp tavletext i rader
            i2 = InStr(1, sFarg, vbCrLf, CompareMethod.Text)
            If i2 > 0 Then
                rad = Left(sFarg, i2 - 1)
                sFarg = Mid(sFarg, i2 + 2)
            Else
                rad = sFarg
                sFarg = ""
            End If
            ' Rows whose first non-blank character is ' or ; are comment rows and are skipped
            ' entirely.
            If Left(Trim(rad), 1) <> "'" And Left(Trim(rad), 1) <> ";" Then

                ' The three arrays grow together so that tavRad, tavRadStil and tavRadFarg share
                ' the same index for each row.
                If UBound(tavRad) < i3 Then
                    ReDim Preserve tavRad(i3)
                    ReDim Preserve tavRadFarg(i3)
                    ReDim Preserve tavRadStil(i3)
                End If


                i2 = InStr(1, rad, "#", CompareMethod.Text)
                ' A prefix is taken only when '#' is at position 2 or later, so a row starting
                ' with '#' is kept whole. For example, "2/5#text" gives style "2", colour "5" and
                ' row "text"; "7#text" gives colour "7" and no style.
                If i2 > 1 Then
                    sHookRaw = Left(rad, i2 - 1)  'Finns radfärg efter '#'
                    rad = Mid(rad, i2 + 1)


                    i2 = InStr(1, sHookRaw, "/", CompareMethod.Text)
                    ' A slash after the first character separates style from colour. A slash at
                    ' the end, as in "2/#x", sets the style only and leaves the colour unset.
                    If i2 > 1 Then

                        tavRadStil(i3) = Left(sHookRaw, i2 - 1)
                        If Len(sHookRaw) > i2 Then
                            tavRadFarg(i3) = Mid(sHookRaw, i2 + 1)
                            ' Under Option Strict Off, the colour string is compared numerically,
                            ' so "0" or "00" is replaced by 20.
                            If tavRadFarg(i3) = 0 Then  'Default svart
                                tavRadFarg(i3) = 20

                            End If
                        End If
                    Else
                        ' For "/33#x" the slash is at position 1, so it is dropped and "33"
                        ' becomes the colour with no style.
                        If i2 = 1 Then sHookRaw = Mid(sHookRaw, 2) 'Raderar den styrande snedstrecken i /33 fall.
                        tavRadFarg(i3) = sHookRaw
                    End If

                End If

                tavRad(i3) = rad
                '' Raden innehåller [Familj
                If LCase(rad) = "[familj" Then
                    s1FamOpen = rad
                End If
                ''Raden skall innehålla Slut familj]
                ''Raden slut familj kan hloja fövarnas namn. Matcher den []
                If s1FamOpen <> "" AndAlso (LCase(rad) = "slut familj]" Or LCase(rad) = "]") Then
                    s2FamClosed = rad

                End If
                i3 += 1
            End If

        End While
        ' In a relative search, tavRad is compacted in place. i3 reads and i4 writes, and both
        ' start at -1 because each pass increments before use. Only tavRad is compacted, so
        ' tavRadStil and tavRadFarg keep their original indexing.
        If sokRelBool = True Then
            i3 = -1
            i4 = -1
            'Töm tavlan på rader som inte används i släktsökning
            If tavla = Antabell Then
                Do
                    i3 += 1
                    If (InStr(1, tavRad(i3), "[mellan", CompareMethod.Text) > 0) Then  'Kompasslinje
                        i4 += 1
                        tavRad(i4) = tavRad(i3)
                    ElseIf (InStr(1, tavRad(i3), "[tom", CompareMethod.Text) > 0 Or InStr(1, tavRad(i3), "lin", CompareMethod.Text) > 0) _
                        And InStr(1, tavRad(i3), "[B", CompareMethod.Text) = 0 Then
                        i4 += 1 'Tomrad eller linje
                        tavRad(i4) = tavRad(i3)
                    ElseIf InStr(1, tavRad(i3), "[P4", CompareMethod.Text) > 0 And InStr(1, tavRad(i3), "[B", CompareMethod.Text) = 0 Then
                        i4 += 1 'Familj 4 (inte Bilder)
                        tavRad(i4) = tavRad(i3)
                    ElseIf InStr(1, tavRad(i3), "[P5", CompareMethod.Text) > 0 And InStr(1, tavRad(i3), "[B", CompareMethod.Text) = 0 Then
                        i4 += 1 'Familj 5 (inte Bilder)
                        tavRad(i4) = tavRad(i3)
                    ElseIf InStr(1, tavRad(i3), "[V1", CompareMethod.Text) > 0 And InStr(1, tavRad(i3), "[B", CompareMethod.Text) = 0 Then
                        i4 += 1 'Vigsel "perosn 1" (inte Bilder)
                        tavRad(i4) = tavRad(i3)
                    End If
                Loop Until i3 = UBound(tavRad)
                ' If no row matched, i4 is still -1, and ReDim Preserve to -1 leaves tavRad as an
                ' empty array.
                ReDim Preserve tavRad(i4)

            ElseIf tavla = Ättlingar Then
                Do
                    i3 += 1
                    ' For Ättlingar, [P4 and [P5 rows are kept even if they contain "[B".
                    If InStr(1, tavRad(i3), "[P4", CompareMethod.Text) > 0 Then 'Familj 4
                        i4 += 1
                        tavRad(i4) = tavRad(i3)
                    ElseIf InStr(1, tavRad(i3), "[P5", CompareMethod.Text) > 0 Then 'Familj 5
                        i4 += 1
                        tavRad(i4) = tavRad(i3)
                    End If
                Loop Until i3 = UBound(tavRad)
                ReDim Preserve tavRad(i4)
            End If

        End If

        'Test avslutas en ev [Familj utan ]
        If s1FamOpen <> "" And s2FamClosed = "" Then
            Dim sErrMess As String
            sErrMess = "Inställningar " & tavla & vbCrLf
            sErrMess &= "Familjeuppgifter, ""[Familj" & """ utan slutrad, """ & "Slut familj]" & """"
            MsgBox(sErrMess, MsgBoxStyle.Critical, "Inställningar " & tavla)
            Return False
        End If
    End Function

    ''' <summary>
    ''' tavla must begin with a number and a colon. For "3:xyz", sTal = 2 and Left gives "3", so
    ''' antPnr = 3 selects SokXtab3 and SokXtab3ListPnr.
    ''' </summary>
    Public Function Tavla_listX(ByVal tavla As String, ByVal musKnapp As System.Windows.Forms.MouseButtons, Optional ByVal FrånUtskrift As Boolean = False) As Boolean
        'Funktionen utför sökningar och ordning av sökresultatet

        On Error Resume Next

        Dim i2, antPnr As Integer
        Dim sTal As Integer
        Dim f As Form
        sTal = InStr(1, tavla, ":", CompareMethod.Text) 'Tar reda på de två första tecknen "1:" eller 1: eller 11:, kolon ingår
        antPnr = Left(tavla, sTal - 1)
        Tavla_listX = False
        ' On a fresh search the lists are cleared and the matching search form is loaded through
        ' Ladda_SokXtabell. From print preview, the lists already loaded are reused as they are.
        If FrånUtskrift = False Then
            ReDim SokListPnr(0)
            If antPnr = 1 Then
                f = SokXtab1
                ReDim SokXtab1ListPnr(0)
            End If
            If antPnr = 2 Then
                f = SokXtab2
                ReDim SokXtab2ListPnr(0)
            End If
            If antPnr = 3 Then
                f = SokXtab3
                ReDim SokXtab3ListPnr(0)
            End If
            If antPnr = 4 Then
                f = SokXtab4
                ReDim SokXtab4ListPnr(0)
            End If
            If antPnr = 5 Then
                f = SokXtab5
                ReDim SokXtab5ListPnr(0)
            End If
            If antPnr = 6 Then
                f = SokXtab6
                ReDim SokXtab6ListPnr(0)
            End If
            If antPnr = 7 Then
                f = SokXtab7
                ReDim SokXtab7ListPnr(0)
            End If
            If antPnr = 8 Then
                f = SokXtab8
                ReDim SokXtab8ListPnr(0)
            End If
            If antPnr = 9 Then
                f = SokXtab9
                ReDim SokXtab9ListPnr(0)
            End If
            Ladda_SokXtabell(antPnr, f, musKnapp, tavla) 'Slå samman PnrXtabellerna och deras OrdnNr
        End If
        ' Copies the chosen table's person numbers into SokListPnr. Each one is paired by index
        ' with SokXtabListOrdnNr, which all nine tables share. SokListPnr is only grown here and
        ' is reset only on the fresh-search path.
        If antPnr = 1 Then
            For i2 = 0 To UBound(SokXtab1ListPnr)
                If UBound(SokListPnr) < i2 Then
                    ReDim Preserve SokListPnr(i2)
                    ReDim Preserve SokListOrdnNr(i2)
                End If
                SokListPnr(i2) = SokXtab1ListPnr(i2)
                SokListOrdnNr(i2) = SokXtabListOrdnNr(i2)
            Next i2
        ElseIf antPnr = 2 Then
            For i2 = 0 To UBound(SokXtab2ListPnr)
                If UBound(SokListPnr) < i2 Then
                    ReDim Preserve SokListPnr(i2)
                    ReDim Preserve SokListOrdnNr(i2)
                End If
                SokListPnr(i2) = SokXtab2ListPnr(i2)
                SokListOrdnNr(i2) = SokXtabListOrdnNr(i2)

            Next i2
        ElseIf antPnr = 3 Then
            For i2 = 0 To UBound(SokXtab3ListPnr)
                If UBound(SokListPnr) < i2 Then
                    ReDim Preserve SokListPnr(i2)
                    ReDim Preserve SokListOrdnNr(i2)
                End If
                SokListPnr(i2) = SokXtab3ListPnr(i2)
                SokListOrdnNr(i2) = SokXtabListOrdnNr(i2)
            Next i2
        ElseIf antPnr = 4 Then
            For i2 = 0 To UBound(SokXtab4ListPnr)
                If UBound(SokListPnr) < i2 Then
                    ReDim Preserve SokListPnr(i2)
                    ReDim Preserve SokListOrdnNr(i2)
                End If
                SokListPnr(i2) = SokXtab4ListPnr(i2)
                SokListOrdnNr(i2) = SokXtabListOrdnNr(i2)
            Next i2
        ElseIf antPnr = 5 Then
            For i2 = 0 To UBound(SokXtab5ListPnr)
                If UBound(SokListPnr) < i2 Then
                    ReDim Preserve SokListPnr(i2)
                    ReDim Preserve SokListOrdnNr(i2)
                End If
                SokListPnr(i2) = SokXtab5ListPnr(i2)
                SokListOrdnNr(i2) = SokXtabListOrdnNr(i2)

            Next i2
        ElseIf antPnr = 6 Then
            For i2 = 0 To UBound(SokXtab6ListPnr)
                If UBound(SokListPnr) < i2 Then
                    ReDim Preserve SokListPnr(i2)
                    ReDim Preserve SokListOrdnNr(i2)
                End If
                SokListPnr(i2) = SokXtab6ListPnr(i2)
                SokListOrdnNr(i2) = SokXtabListOrdnNr(i2)

            Next i2
        ElseIf antPnr = 7 Then
            For i2 = 0 To UBound(SokXtab7ListPnr)
                If UBound(SokListPnr) < i2 Then
                    ReDim Preserve SokListPnr(i2)
                    ReDim Preserve SokListOrdnNr(i2)
                End If
                SokListPnr(i2) = SokXtab7ListPnr(i2)
                SokListOrdnNr(i2) = SokXtabListOrdnNr(i2)

            Next i2
        ElseIf antPnr = 8 Then
            For i2 = 0 To UBound(SokXtab8ListPnr)
                If UBound(SokListPnr) < i2 Then
                    ReDim Preserve SokListPnr(i2)
                    ReDim Preserve SokListOrdnNr(i2)
                End If
                SokListPnr(i2) = SokXtab8ListPnr(i2)
                SokListOrdnNr(i2) = SokXtabListOrdnNr(i2)

            Next i2
        ElseIf antPnr = 9 Then
            For i2 = 0 To UBound(SokXtab9ListPnr)
                If UBound(SokListPnr) < i2 Then
                    ReDim Preserve SokListPnr(i2)
                    ReDim Preserve SokListOrdnNr(i2)
                End If
                SokListPnr(i2) = SokXtab9ListPnr(i2)
                SokListOrdnNr(i2) = SokXtabListOrdnNr(i2)

            Next i2
        End If
        ' A 0 in the first slot counts as an empty result, so the function returns False.
        If SokListPnr(0) > 0 Then
            Tavla_listX = True
        End If

        ' From preview, the template is re-prepared before the new dialog is created and
        ' initialised, so the preview is rebuilt from fresh rows.
        If FrånUtskrift = True Then
            Ppd.Close()
            Tavla_Starta_Prep(tavla)
            Ppd = New PrintPreviewDialog
            InitializePrintPreviewDialog(Ppd)
        End If
    End Function
    ''' <summary>
    ''' Fills mm with one entry per template row for each searched person. mm starts at index 1 and
    ''' index 0 is left unused, so 3 persons with 4 rows end with antRad = 12 and entries mm(1)
    ''' through mm(12).
    ''' </summary>
    Public Function Tavla_listFodDod(ByVal tavla As String, ByVal musKnapp As System.Windows.Forms.MouseButtons, Optional ByVal FrånUtskrift As Boolean = False) As Boolean

        On Error Resume Next
        MDIBranero.Cursor = Cursors.WaitCursor
        Dim pq, rr As Integer
        Dim pn As Long
        Dim rad As String
        Tavla_listFodDod = False
        If FrånUtskrift = False Then
            ReDim SokningListPnr(0)
            Ladda_Sokning(musKnapp, tavla)
        End If
        If SokningListPnr(0) > 0 Then
            ' One connection is opened for the whole loop and handed to every TavleRad call, then
            ' closed after the last person.
            Dim cn = New OleDbConnection(ConnString(""))
            cn.Open()
            antRad = 0
            ReDim mm(0)
            For pq = 0 To UBound(SokningListPnr)
                pn = SokningListPnr(pq)
                For rr = 0 To UBound(tavRad)
                    antRad = antRad + 1
                    If UBound(mm) < antRad Then ReDim Preserve mm(antRad)

                    rad = tavRad(rr)
                    ' An exact "[linje" row takes the value of linje without a database lookup.
                    If rad = "[linje" Then
                        mm(antRad) = linje
                    Else
                        mm(antRad) = TavleRad(pn, 0, rad, cn, 0)
                    End If
                Next rr
            Next pq
            cn.Close()
            Tavla_listFodDod = True
        End If
        If FrånUtskrift = True Then
            Ppd.Close()
            Tavla_Starta_Prep(tavla)
            Ppd = New PrintPreviewDialog
            InitializePrintPreviewDialog(Ppd)
        End If

        MDIBranero.Cursor = Cursors.Default
    End Function
    ''' <summary>
    ''' Works like Tavla_listFodDod but loops over family numbers from Ladda_SokVigsel. Each row is
    ''' rendered for the family or for its two persons.
    ''' </summary>
    Public Function Tavla_listVigsel(ByVal tavla As String, ByVal musKnapp As System.Windows.Forms.MouseButtons, Optional ByVal FrånUtskrift As Boolean = False) As Boolean

        On Error Resume Next
        MDIBranero.Cursor = Cursors.WaitCursor
        Dim pq, rr As Integer
        Dim fn, pn, ff As Long
        Dim rad As String
        Tavla_listVigsel = False
        If FrånUtskrift = False Then
            ReDim SokVigListFnr(0)
            Ladda_SokVigsel(musKnapp, True)
        End If
        If SokVigListFnr(0) > 0 Then
            Dim cn = New OleDbConnection(ConnString(""))
            cn.Open()
            antRad = 0
            ReDim mm(0)
            For pq = 0 To UBound(SokVigListFnr)
                fn = SokVigListFnr(pq) 'Hämta ett fanr från listan
                ' ff and pn are reset before each Föräldrar call, so a lookup that sets nothing
                ' cannot carry over the previous family's persons.
                ff = 0
                pn = 0
                Föräldrar(fn, ff, pn, cn)
                For rr = 0 To UBound(tavRad)
                    antRad = antRad + 1
                    If UBound(mm) < antRad Then ReDim Preserve mm(antRad)

                    rad = tavRad(rr)
                    If rad = "[linje" Then
                        mm(antRad) = linje
                    ElseIf InStr(1, rad, "[V", CompareMethod.Text) > 0 Then  'Vigseltavla
                        mm(antRad) = TavleRad(0, fn, rad, cn, 0)
                    ElseIf InStr(1, rad, "[Far", CompareMethod.Text) > 0 Then  'Vigseltavla
                        mm(antRad) = TavleRad(ff, 0, rad, cn, 0) & " \ " & TavleRad(pn, 0, rad, cn, 0)
                    ElseIf InStr(1, rad, "[Mor", CompareMethod.Text) > 0 Then  'Vigseltavla
                        mm(antRad) = TavleRad(ff, 0, rad, cn, 0) & " \ " & TavleRad(pn, 0, rad, cn, 0)
                    Else
                        mm(antRad) = TavleRad(ff, 0, rad, cn, 0) & " \ " & TavleRad(pn, 0, rad, cn, 0)
                    End If
                Next rr
            Next pq
            cn.Close()
            Tavla_listVigsel = True
        End If
        If FrånUtskrift = True Then
            Ppd.Close()
            Tavla_Starta_Prep(tavla)
            Ppd = New PrintPreviewDialog
            InitializePrintPreviewDialog(Ppd)
        End If
        MDIBranero.Cursor = Cursors.Default
    End Function
    ''' <summary>
    ''' AnPers fills p_nr and f_nr for antled generations. The oldest generation is then moved to
    ''' the front, and descendants are appended generation by generation, with each count stored in
    ''' KusinGenAnt(x).
    ''' </summary>
    Private Sub DocPP_Kusintavla(ByVal pn As Long, ByVal tavla As String, ByVal cn As OleDbConnection)
        'Kusin-, Anor- och Ättlingelista förbereds
        On Error Resume Next

        ReDim KusinGenAnt(antled) 'Antal kusiner i varje generationsled
        ReDim p_nr(1)
        ReDim f_nr(1)
        Dim genantal, PnNr, x, w, pos As Integer
        Dim PBarn(1) As Long

        'Hämta pn och
        AnPers(cn, tavla, pn, antled, p_nr, f_nr, PBarn)
        ' The oldest generation occupies indices 2^(antled-1) to 2^antled-1. With antled = 3,
        ' p_nr(4..7) is copied to p_nr(1..4), and KusinGenAnt(1) becomes 4.
        For x = 1 To 2 ^ (antled - 1)
            p_nr(x) = p_nr(x + CInt(2 ^ (antled - 1) - 1))
        Next
        KusinGenAnt(1) = 2 ^ (antled - 1)
        Dim KusinGen() As Long
        ReDim KusinGen(0)
        w = KusinGenAnt(1)
        ' Steps by 2, so only every second f_nr in that range is read: for antled = 3, f_nr(4) and
        ' f_nr(6). BarnNr returns the child count and fills KusinGen, and the children are
        ' appended after index w.
        For x = 2 ^ (antled - 1) To 2 ^ antled - 1 Step 2
            genantal = BarnNr(f_nr(x), KusinGen, cn, True) 'Hämtar f_nr från nästa generation
            For PnNr = 0 To genantal - 1
                w = w + 1
                If UBound(p_nr) < w Then ReDim Preserve p_nr(w)
                p_nr(w) = KusinGen(PnNr)
            Next
        Next
        Dim m As Integer
        Dim Syskon() As Long
        Dim RedanTillagd() As Boolean ' Kör bara var gift kvinna en gång
        KusinGenAnt(2) = w - KusinGenAnt(1)
        ReDim Syskon(0), RedanTillagd(0)
        ' For each later generation, pos locates person g of the previous generation by adding the
        ' counts of all earlier generations. For example, with x = 3, pos = g + KusinGenAnt(1).
        For x = 3 To antled
            For g = 1 To KusinGenAnt(x - 1)
                ReDim Syskon(0)

                m = 0
                pos = g
                For z = 2 To x - 1
                    pos += KusinGenAnt(x - z)
                Next z
                pn = p_nr(pos)
                'Barn med samma föräldrar som pn
                m = FamiljeNr(pn, Syskon, cn)
                ReDim KusinGen(0)
                PnNr = 0
                For a As Integer = 0 To m - 1 ' är gifit med sin kusins Kumla barn eller med sin mors bror Västerås barn
                    ' RedanTillagd is indexed by family number and grown to the largest number
                    ' seen. It persists across all generations of this call, so each family's
                    ' children are appended at most once.
                    If UBound(RedanTillagd) < Syskon(a) Then ReDim Preserve RedanTillagd(Syskon(a))
                    If RedanTillagd(Syskon(a)) = True Then Continue For
                    PnNr = BarnNr(Syskon(a), KusinGen, cn, True)
                    For z = 0 To PnNr - 1 ' för varje kusin
                        w = w + 1
                        If UBound(p_nr) < w Then ReDim Preserve p_nr(w)
                        p_nr(w) = KusinGen(z)
                    Next z
                    RedanTillagd(Syskon(a)) = True
                Next a

            Next g
            ' w is the running total, so subtracting every earlier generation's count leaves this
            ' generation's count. For example, with w = 20, KusinGenAnt(2) = 6 and KusinGenAnt(1)
            ' = 4, KusinGenAnt(3) becomes 10.
            KusinGenAnt(x) = w
            For r = x - 1 To 1 Step -1 ' Denna vävning ger antalet personer i varje generation
                KusinGenAnt(x) = KusinGenAnt(x) - KusinGenAnt(r)
            Next r
        Next x
        MDIBranero.Cursor = Cursors.Default
    End Sub

End Module
