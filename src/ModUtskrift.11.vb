' Lays out and prints, from a PrintPage handler, the two-column family sheet and a single-column
' list, working on module-level line arrays and paging state. DocPP_Familjeakt builds both columns
' only on the first page (SidNr = 0). DocPP_Familjeakt_Data_o_Bild loads each person's lines,
' styles and picture, DocPP_Familjeakt_Data_NyArray wraps them, and DocPP_Familjeakt_Linjeräknare
' finds the separator rows. Padding then aligns those rows before both columns are copied into mm
' and mm2. Each page draws linesPerPage rows after antRaderITavla and advances that counter, so
' calls must come in page order.
Imports System.Data.OleDb
Imports System.Drawing.Printing

Partial Module ModUtskrift


#Region "DocPPFamilj"

    ''' <summary>
    ''' Loads both persons' lines, styles and pictures into module arrays and sets FamAkt_endEnFam;
    ''' returns True only when the "bild" setting is "True", and the caller uses that result to
    ''' decide whether pictures are drawn.
    ''' </summary>
    Private Function DocPP_Familjeakt_Data_o_Bild(ByVal pn1 As Long, ByVal pn2 As Long, ByRef myPic1 As Bitmap, ByRef myPic2 As Bitmap, ByRef bildTxt1 As String, ByRef bildTxt2 As String, ByRef bhojd1 As Single, ByRef bvidd1 As Single, ByRef bhojd2 As Single, ByRef bvidd2 As Single) As Boolean

        On Error Resume Next

        ' This one connection is used by every lookup below and closed before returning.
        Dim OConn As New OleDbConnection(ConnString(""))
        Dim visaBild As Boolean
        OConn.Open()
        visaBild = False
        If Hamta_Inst(AktTavla, "bild", "Install") = "True" Then visaBild = True

        Dim i As Int32
        Dim hPar(0) As Int64

        Dim OK1 As Boolean
        Dim OK2 As Boolean
        Dim fam1 As Int32
        Dim fam2 As Int32

        Dim mat As String
        Dim val As String
        Dim FamAkt_gemFam As String

        FamAkt_endEnFam = False
        FamAkt_gemFam = ""
        ' FamAkt_endEnFam ends True when both persons get family number 1, or otherwise when the
        ' "familj" setting is empty or equals "Gemensam familj"; only a different non-empty
        ' setting leaves it False.
        fam1 = FamiljeNr(pn1, hPar, OConn)
        fam2 = FamiljeNr(pn2, hPar, OConn)
        If fam1 = 1 And fam2 = 1 Then FamAkt_endEnFam = True

        If Not FamAkt_endEnFam Then
            FamAkt_gemFam = "Gemensam familj"
            If Hamta_Inst(AktTavla, "familj", "Install") <> "" Then
                FamAkt_gemFam = Hamta_Inst(AktTavla, "familj", "Install")
            End If
            If FamAkt_gemFam = "Gemensam familj" Then FamAkt_endEnFam = True
        End If

        If visaBild Then
            myPic1 = DocPP_Tavla_Bild(pn1, 1, "", OConn, bildTxt1)
            If Not myPic1 Is Nothing Then
                Dim bwidth As Single = myPic1.Width
                Dim bheight As Single = myPic1.Height
                ' Height defaults to 50 or comes from "bildhojd", is multiplied by 10/2.54, and
                ' width keeps the aspect ratio: 50 gives 196.85, and a 300 wide by 400 high image
                ' gets 196.85 / 400 * 300 ≈ 147.6.
                bhojd1 = 50
                If Hamta_Inst(AktTavla, "bildhojd", "Install") <> Nothing Then
                    bhojd1 = Hamta_Inst(AktTavla, "bildhojd", "Install")
                End If
                bhojd1 = bhojd1 / 2.54 * 10
                bvidd1 = bhojd1 / bheight * bwidth
            End If
        End If

        If visaBild Then
            myPic2 = DocPP_Tavla_Bild(pn2, 1, "", OConn, bildTxt2)
            If Not myPic2 Is Nothing Then
                Dim bwidth As Single = myPic2.Width
                Dim bheight As Single = myPic2.Height
                ' Same sizing as the first picture, using the same setting.
                bhojd2 = 50
                If Hamta_Inst(AktTavla, "bildhojd", "Install") <> Nothing Then
                    bhojd2 = Hamta_Inst(AktTavla, "bildhojd", "Install")
                End If
                bhojd2 = bhojd2 / 2.54 * 10
                bvidd2 = bhojd2 / bheight * bwidth
            End If
        End If

        ' Each work array is reset to one element, so both UBound checks below are always true and
        ' both persons are reloaded on every call.
        ReDim m2(0)
        ReDim mm2(0)
        ReDim mm3(0)
        ReDim mm1(0)

        mat = "<!--START FAMILJ-->"
        val = "<!--SLUT FAMILJ-->"

        OK1 = False

        If UBound(mm3) = 0 Then
            antalRader = 0
            ' The second person is loaded first; its lines are copied into m2 before m is reset
            ' for the first person.
            DocPP_AnsedelInnehåll(pn2, "", OConn, False)
            ReDim m2Stil(UBound(m))
            ReDim m2Farg(UBound(m))
            ReDim m2Font(UBound(m))
            For i = 0 To UBound(m)
                If UBound(m2) < i Then
                    ReDim Preserve m2(i)
                End If
                m2(i) = m(i)
                m2Stil(i) = mStil(i)
                m2Farg(i) = mFarg(i)
                m2Font(i) = mFont(i)
                ' With a shared family the second column keeps both markers but blanks every line
                ' between them: the end test runs before blanking and the start test after, so
                ' neither marker line is cleared.
                If FamAkt_endEnFam Then
                    If m2(i) = val Then OK2 = False
                    If OK2 Then m2(i) = ""
                    If m2(i) = mat Then OK2 = True
                End If
            Next i
        End If

        If UBound(mm1) = 0 Then
            ' After this load, m and the m1 style arrays hold the first person's data for the
            ' caller.
            ReDim m(0)
            antalRader = 0
            DocPP_AnsedelInnehåll(pn1, "", OConn, False)
            ReDim m1Stil(UBound(m))
            ReDim m1Farg(UBound(m))
            ReDim m1Font(UBound(m))
            For i = 0 To UBound(m)
                m1Stil(i) = mStil(i)
                m1Farg(i) = mFarg(i)
                m1Font(i) = mFont(i)
            Next i
        End If

        OConn.Close()
        Return visaBild

    End Function

    ''' <summary>
    ''' Copies the given style arrays into mStil, mFarg and mFont, passes the lines to
    ''' DocPP_FamAkt_KollaRader with a reserved picture height, then replaces the style arrays with
    ''' zeroed ones sized to mmArray; DocPP_Familjeakt_Linjeräknare refills them afterwards.
    ''' </summary>
    Private Sub DocPP_Familjeakt_Data_NyArray(ByRef mArray() As String, ByRef mmArray() As String, ByRef mArrayStil() As Integer, ByRef mArrayFarg() As Integer, ByRef mArrayFont() As Integer, ByVal BildTxt As String, ByVal vidd As Integer, ByVal bvidd As Single, ByVal bHojd As Single, ByVal deltaY As Single, ByVal e As System.Drawing.Printing.PrintPageEventArgs)


        On Error Resume Next
        Dim i As Int32
        Dim bildHojdMm As Single
        Dim bildRadSMm As Single

        i = 0
        ReDim mStil(UBound(mArray))
        ReDim mFarg(UBound(mArray))
        ReDim mFont(UBound(mArray))
        For i = 0 To UBound(mArray)
            mStil(i) = mArrayStil(i)
            mFarg(i) = mArrayFarg(i)
            mFont(i) = mArrayFont(i)
        Next i

        ' The reserved block is the picture height plus 15, plus 35 more with a caption or 15
        ' without, so 50 or 30 is added to bHojd.
        bildHojdMm = 15
        If BildTxt <> "" Then bildHojdMm = bildHojdMm + 35 Else bildHojdMm = bildHojdMm + 15
        DocPP_FamAkt_KollaRader(mArray, mmArray, vidd, bvidd, bHojd + bildHojdMm, printFont, deltaY, e)

        ' ByRef without Preserve, so the caller's style arrays become zero-filled arrays matching
        ' the wrapped lines.
        ReDim mArrayStil(UBound(mmArray))
        ReDim mArrayFarg(UBound(mmArray))
        ReDim mArrayFont(UBound(mmArray))


    End Sub

    ''' <summary>
    ''' Reports the index of the first end marker and of the last start marker before it; with no
    ''' markers both ByRef values keep what the caller passed.
    ''' </summary>
    Private Sub DocPP_Familjeakt_FamSektion(ByRef FamiljStart As Integer, ByRef FamiljStop As Integer, ByVal mArray() As String)
        On Error Resume Next
        Dim i As Int32
        Dim mat As String
        Dim val As String
        mat = "<!--START FAMILJ-->"
        val = "<!--SLUT FAMILJ-->"

        For i = 0 To UBound(mArray)
            If mArray(i) = mat Then
                FamiljStart = i
            ElseIf mArray(i) = val Then
                FamiljStop = i
                Exit For
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Appends to LinjeArray, from index LinjeRäknare + 1, the index of each separator line outside
    ''' the family section plus the last index. Array elements are shared even ByVal, so the
    ''' caller's style arrays are filled from mmStil, mmFarg and mmFont. Example: separators at 3
    ''' and 7 in ten lines give entries 3, 7 and 9 and a count of 3.
    ''' </summary>
    Private Sub DocPP_Familjeakt_Linjeräknare(ByRef LinjeRäknare As Integer, ByRef LinjeArray() As Integer, ByVal mmArray() As String, ByVal mStil() As Integer, ByVal mFarg() As Integer, ByVal mFont() As Integer)

        On Error Resume Next
        Dim i, inre As Int32
        Dim mat As String
        Dim val As String
        Dim inom As Boolean

        i = 0
        inre = 0
        mat = "<!--START FAMILJ-->"
        val = "<!--SLUT FAMILJ-->"
        inom = False

        For i = 0 To UBound(mmArray)
            ' The start marker sets the flag before the separator test, so it and the lines up to
            ' the end marker are skipped; the end marker itself counts as outside.
            If mmArray(i) = mat Then
                inom = True
            ElseIf mmArray(i) = val Then
                inom = False
            End If
            If Not inom Then
                If mmArray(i) = linje Or i = UBound(mmArray) Then
                    LinjeRäknare = LinjeRäknare + 1
                    If LinjeRäknare > UBound(LinjeArray) Then
                        ReDim Preserve LinjeArray(LinjeRäknare)
                    End If
                    LinjeArray(LinjeRäknare) = i
                End If
                inre = inre + 1
            End If
            mStil(i) = mmStil(i)
            mFarg(i) = mmFarg(i)
            mFont(i) = mmFont(i)
        Next i

    End Sub

    ''' <summary>
    ''' Prints one page of the family sheet between x1 and x2, the left column from mm and the right
    ''' from mm2, split at vidd.
    ''' </summary>
    Private Sub DocPP_Familjeakt(ByVal x1 As Int32, ByVal x2 As Int32, ByVal y1 As Int32, ByVal y2 As Int32, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' Utskrift med radbrytning
        On Error Resume Next

        Dim i, dInt2, minLine As Int32
        Dim famStart1, famstart2, famstopp1, famstopp2 As Int32
        Dim Y, Y21, Y22, bhojd1, bvidd1, bhojd2, bvidd2 As Single
        Dim Endfams As Boolean
        Dim myPic1, myPic2 As Bitmap
        Dim Bildtext1, bildtext2 As String
        Dim P1, P2 As Int64
        Dim mm1fam() As Integer
        Dim mm2Fam() As Integer
        Dim antal1fam As Int32
        Dim antal2fam As Int32
        Dim y1Famlinje, y2FamLinje As Boolean
        Dim tom As String

        Bildtext1 = ""
        bildtext2 = ""
        P1 = pnAktTavla
        P2 = pn2AktTavla
        ' vidd is module-level and is also read by DocPP_listFodDod.
        vidd = (x2 - x1) / 2

        ReDim mm1fam(0)
        ReDim mm2Fam(0)
        antal1fam = 0
        antal2fam = 0
        Dim mat As String
        Dim val As String
        mat = "<!--START FAMILJ-->"
        val = "<!--SLUT FAMILJ-->"
        tom = "[tom"


        ' Layout and alignment run only for the first page; later pages reuse deltaY,
        ' linesPerPage, mm and mm2 from module state.
        If SidNr = 0 Then
            ' linjen ska bara dras vid första depåpunkt i tavlan
            linjer = Hamta_Inst("Print", "linje", "Install")

            ' Beräkning av hur många rader som ryms på en sida.
            deltaY = printFont.GetHeight(e.Graphics) * radAvst
            ' Spacing is stretched so linesPerPage + 1 steps fill the body: 700 / 15 = 46.67 gives
            ' 45 lines and deltaY = 700 / 46 ≈ 15.22, while an exact 750 / 15 keeps 50 lines at
            ' 15.
            linesPerPage = Int((hojd - rubHojd) / deltaY)
            If (hojd - rubHojd) / deltaY > linesPerPage Then
                linesPerPage = linesPerPage - 1
                deltaY = (hojd - rubHojd) / (linesPerPage + 1)
            End If

            Endfams = DocPP_Familjeakt_Data_o_Bild(P1, P2, myPic1, myPic2, Bildtext1, bildtext2, bhojd1, bvidd1, bhojd2, bvidd2)


            ' The second person is wrapped into mm3 with separator positions in mm2Fam, then the
            ' first into mm1 with positions in mm1fam.
            DocPP_Familjeakt_Data_NyArray(m2, mm3, m2Stil, m2Farg, m2Font, bildtext2, vidd, bvidd2, bhojd2, deltaY, e)

            DocPP_Familjeakt_FamSektion(famStart1, famstopp1, mm3) ' reserv för att kunna göra ändring i familjesektion
            DocPP_Familjeakt_Linjeräknare(antal2fam, mm2Fam, mm3, m2Stil, m2Farg, m2Font)

            DocPP_Familjeakt_Data_NyArray(m, mm1, m1Stil, m1Farg, m1Font, Bildtext1, vidd, bvidd1, bhojd1, deltaY, e)

            DocPP_Familjeakt_FamSektion(famstart2, famstopp2, mm1)
            DocPP_Familjeakt_Linjeräknare(antal1fam, mm1fam, mm1, m1Stil, m1Farg, m1Font)

            If famStart1 > famstart2 Then
            End If

            Dim diff As Int32
            diff = 0
            Dim u As Int32, v As Int32
            v = 0
            u = 0
            ' Pads whichever column has its i-th separator earlier, so both separators share a
            ' row. Example: mm1fam(1) = 5 and mm2Fam(1) = 3 give diff 2; mm3 grows by 2, rows from
            ' 5 on take the old rows from 3 on, rows 3 and 4 are blanked, and later mm2Fam entries
            ' move down by 2.
            For i = 1 To antal1fam

                If mm2Fam(i) < mm1fam(i) Then
                    diff = mm1fam(i) - mm2Fam(i)

                    ReDim Preserve mm3(UBound(mm3) + diff)

                    ReDim Preserve m2Farg(UBound(mm3))
                    ReDim Preserve m2Stil(UBound(mm3))
                    ReDim Preserve m2Font(UBound(mm3))


                    ' Shifting runs from the top index downward, so no source row is overwritten
                    ' before it is copied.
                    For dInt2 = UBound(mm3) To mm1fam(i) Step -1
                        mm3(dInt2) = mm3(dInt2 - diff)
                        m2Farg(dInt2) = m2Farg(dInt2 - diff)
                        m2Stil(dInt2) = m2Stil(dInt2 - diff)
                        m2Font(dInt2) = m2Font(dInt2 - diff)
                    Next

                    For dInt2 = mm2Fam(i) To mm1fam(i) - 1
                        mm3(dInt2) = ""
                        m2Farg(dInt2) = 0
                        m2Stil(dInt2) = 0
                        m2Font(dInt2) = 0
                    Next

                    ' Later separator positions in the padded column move too, keeping the next
                    ' comparison correct.
                    For u = i To antal1fam

                        mm2Fam(u) = mm2Fam(u) + diff
                    Next u

                ElseIf mm2Fam(i) > mm1fam(i) Then

                    diff = mm2Fam(i) - mm1fam(i)
                    ReDim Preserve mm1(UBound(mm1) + diff)
                    ReDim Preserve m1Farg(UBound(mm1))
                    ReDim Preserve m1Stil(UBound(mm1))
                    ReDim Preserve m1Font(UBound(mm1))
                    For dInt2 = UBound(mm1) To mm2Fam(i) Step -1
                        mm1(dInt2) = mm1(dInt2 - diff)
                        m1Farg(dInt2) = m1Farg(dInt2 - diff)
                        m1Stil(dInt2) = m1Stil(dInt2 - diff)
                        m1Font(dInt2) = m1Font(dInt2 - diff)
                    Next

                    For dInt2 = mm1fam(i) To mm2Fam(i) - 1
                        mm1(dInt2) = ""
                        m1Farg(dInt2) = 0
                        m1Stil(dInt2) = 0
                        m1Font(dInt2) = 0
                    Next

                    For u = i To antal1fam
                        mm1fam(u) = mm1fam(u) + diff
                    Next u

                End If

            Next i

            ' minLine holds the larger upper bound; the shorter column is extended to it, its new
            ' strings being Nothing, which VB string comparison treats as empty, and its styles
            ' zero.
            minLine = UBound(mm1)
            If minLine < UBound(mm3) Then minLine = UBound(mm3)
            Dim maxLine As Int32
            maxLine = UBound(mm1)
            If maxLine > UBound(mm3) Then maxLine = UBound(mm3)

            ReDim mm(minLine)
            ReDim mmStil(minLine)
            ReDim mmFarg(minLine)
            ReDim mmFont(minLine)

            ReDim mm2(minLine)
            ReDim mm2Stil(minLine)
            ReDim mm2Farg(minLine)
            ReDim mm2Font(minLine)

            ReDim Preserve mm1(minLine)
            ReDim Preserve m1Stil(minLine)
            ReDim Preserve m1Farg(minLine)
            ReDim Preserve m1Font(minLine)

            ReDim Preserve mm3(minLine)
            ReDim Preserve m2Stil(minLine)
            ReDim Preserve m2Farg(minLine)
            ReDim Preserve m2Font(minLine)

            ' mm and mm2 are the arrays the page loop below reads.
            For i = 0 To minLine
                mm(i) = mm1(i)
                mmStil(i) = m1Stil(i)
                mmFarg(i) = m1Farg(i)
                mmFont(i) = m1Font(i)

                mm2(i) = mm3(i)
                mm2Stil(i) = m2Stil(i)
                mm2Farg(i) = m2Farg(i)
                mm2Font(i) = m2Font(i)
            Next i

            ' Page count is the row count over linesPerPage, raised by one when the stored value
            ' falls short of the exact quotient.
            antal_sidor = UBound(mm) / linesPerPage
            If UBound(mm) / linesPerPage - antal_sidor > 0 Then
                antal_sidor = antal_sidor + 1
            End If

        End If

        ' Y marks where the last centre divider segment ended; Y21 and Y22 are the left and right
        ' baselines, moved separately because marker rows take no height.
        Y = y1 + rubHojd
        ' Beräkna y-positionen för första raden.
        Y21 = y1 + rubHojd + deltaY
        Y22 = y1 + rubHojd + deltaY


        y1Famlinje = False
        ' The full-height centre divider is drawn only when the families are not shared;
        ' y1Famlinje then suppresses the per-separator segments.
        If linjer Then
            If Not FamAkt_endEnFam Then
                e.Graphics.DrawLine(myPen, x1 + vidd, Y, x1 + vidd, y2)
                y1Famlinje = True
            End If
        End If
        y2FamLinje = False
        Dim famlinjeX As Single
        Dim famlinjeY As Single

        Dim lastPic1 As Boolean


        Dim minY As Int32
        lastPic1 = False

        ' Rows continue from antRaderITavla, so each page prints the next linesPerPage rows; row 0
        ' is never printed.
        For i = antRaderITavla + 1 To antRaderITavla + linesPerPage


            If Not NoPrint Then

                If UBound(mm) >= i Then

                    ' Leaving the shared-family section stores in minY where the divider resumes
                    ' and moves both baselines down one row.
                    If y2FamLinje And mm(i) = val Then
                        y2FamLinje = False
                        minY = (Y21 + 6)
                        Y21 = Y21 + deltaY
                        Y22 = Y22 + deltaY
                    End If


                    ' A separator draws a rule 6 below the left baseline, shortened by the picture
                    ' width plus 10 while still beside the picture, which runs from 5 below the
                    ' body top for bhojd1.
                    If InStr(1, mm(i), linje, vbTextCompare) > 0 Then
                        If linjer Then
                            famlinjeX = x1 + vidd
                            If Y21 + 6 < y1 + rubHojd + bhojd1 + 5 Then famlinjeX = famlinjeX - bvidd1 - 10
                            famlinjeY = Y21 + 6
                            ' lastPic1 makes the end of this row set both baselines from the rule,
                            ' so the right column lines up with the left after each separator.
                            lastPic1 = True
                            e.Graphics.DrawLine(myPen, x1 + 5, famlinjeY, famlinjeX, famlinjeY)
                            ' A divider segment joins the previous rule, or the body top, to this
                            ' rule; Y = 0 inside a shared section blocks it.
                            If Not y1Famlinje And Not y2FamLinje And Y > 0 Then
                                e.Graphics.DrawLine(myPen, x1 + vidd, Y, x1 + vidd, famlinjeY)
                            End If
                        End If
                        Y = Y21 + 6
                    Else
                        ' Entering a shared-family section turns off the right column and the
                        ' divider segments until the end marker.
                        If FamAkt_endEnFam And mm(i) = mat Then
                            y2FamLinje = True
                            Y = 0
                        End If

                        ' Pictures are drawn only on row 1, so only on the first page, and only
                        ' when images are enabled.
                        If i = 1 And Endfams Then
                            If Not myPic1 Is Nothing Then
                                e.Graphics.DrawImage(myPic1, x1 + vidd - bvidd1 - 5, y1 + rubHojd + 5, bvidd1, bhojd1)
                                If Bildtext1 <> "" Then
                                    DocPP_Ansedel_Bildtext(Bildtext1, x1 + vidd - bvidd1 - 5, Y21, deltaY, bvidd1, bhojd1, e)
                                End If
                            End If
                        End If

                        ' Rows containing "[tom" skip the left output but still reach the right
                        ' column.
                        If InStr(1, mm(i), tom, vbTextCompare) > 0 Then
                            GoTo Hopp
                        ElseIf InStr(1, mm(i), mat, vbTextCompare) > 0 Or (InStr(1, mm(i), "<!--START", vbTextCompare) > 0 And InStr(1, mm(i + 1), "FAMILJ-->", vbTextCompare) > 0) Then
                            ' Start markers, including a "<!--START" row followed by one
                            ' containing "FAMILJ-->", take back the row advance so they use no
                            ' height.
                            Y21 = Y21 - deltaY
                        ElseIf InStr(1, mm(i), val, vbTextCompare) > 0 Or (InStr(1, mm(i), "<!--SLUT", vbTextCompare) > 0 And InStr(1, mm(i + 1), "FAMILJ-->", vbTextCompare) > 0) Then
                            Y21 = Y21 - deltaY
                            ' The second subtraction cancels the advance made when the shared
                            ' section closed, so the end marker takes no height in that case
                            ' either.
                            If FamAkt_endEnFam Then Y21 = Y21 - deltaY
                        Else
                            DocPP_FamAkt_SkrivRad_Attr(i, 1, x1, Y21, e)
                        End If
                    End If

Hopp:
                    ' The right rule reuses famlinjeY from the left separator, which the padding
                    ' step puts on the same row, and is shortened for the second picture the same
                    ' way.
                    If InStr(1, mm2(i), linje, vbTextCompare) > 0 Then
                        If linjer Then
                            famlinjeX = x2 - 5

                            If Y22 + 6 < y1 + rubHojd + bhojd2 + 5 Then famlinjeX = famlinjeX - bvidd2 - 10
                            e.Graphics.DrawLine(myPen, x1 + vidd, famlinjeY, famlinjeX, famlinjeY)


                        End If
                    ElseIf y2FamLinje Then

                    Else
                        ' Reached only outside a shared section; inside one the right column draws
                        ' nothing.
                        If i = 1 And Endfams Then
                            If Not myPic2 Is Nothing Then

                                e.Graphics.DrawImage(myPic2, x2 - bvidd2 - 5, y1 + rubHojd + 5, bvidd2, bhojd2)

                                If bildtext2 <> "" Then
                                    DocPP_Ansedel_Bildtext(bildtext2, x2 - bvidd2 - 5, Y22, deltaY, bvidd2, bhojd2, e)
                                End If
                            End If
                        End If
                        ' InStr without > 0 is still true for any match, so "[tom" rows print
                        ' nothing here.
                        If InStr(1, mm2(i), tom, vbTextCompare) Then
                        ElseIf InStr(1, mm2(i), mat, vbTextCompare) > 0 Or (InStr(1, mm2(i), "<!--START", vbTextCompare) > 0 And InStr(1, mm2(i + 1), "FAMILJ-->", vbTextCompare) > 0) Then
                            Y22 = Y22 - deltaY
                        ElseIf InStr(1, mm2(i), val, vbTextCompare) > 0 Or (InStr(1, mm2(i), "<!--SLUT", vbTextCompare) > 0 And InStr(1, mm2(i + 1), "FAMILJ-->", vbTextCompare) > 0) Then
                            Y22 = Y22 - deltaY
                            If FamAkt_endEnFam Then Y22 = Y22 - deltaY
                        Else
                            DocPP_FamAkt_SkrivRad_Attr(i, 2, x1 + vidd, Y22, e)
                        End If
                    End If
                End If

                ' After a separator both baselines restart one row below the rule; otherwise each
                ' moves one row.
                If lastPic1 Then
                    lastPic1 = False
                    Y21 = famlinjeY + deltaY - 6
                    Y22 = famlinjeY + deltaY - 6
                Else
                    Y21 = Y21 + deltaY
                    Y22 = Y22 + deltaY
                End If
            End If

        Next i

        ' Without the full divider, a last segment runs from where the shared section ended, or
        ' from the body top when minY stayed 0, down to y2.
        If linjer Then
            If Not y1Famlinje Then
                If minY = Nothing Then minY = y1 + rubHojd
                e.Graphics.DrawLine(myPen, x1 + vidd, minY, x1 + vidd, y2)
            End If
        End If
        ' Pictures are loaded only in the first-page call and are disposed here.
        If Not myPic1 Is Nothing Then myPic1.Dispose()
        If Not myPic2 Is Nothing Then myPic2.Dispose()
        ' After the loop i is one past the last row, so antRaderITavla becomes the last row
        ' printed: rows 1 to 45 leave 45.
        antRaderITavla = i - 1

    End Sub

    ''' <summary>
    ''' Prints one page of a single-column list from mm, using the same paging state and row counter
    ''' as the family sheet.
    ''' </summary>
    Private Sub DocPP_listFodDod(ByVal x1 As Int32, ByVal x2 As Int32, ByVal y1 As Int32, ByVal y2 As Int32, ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        ' Utskrift med radbrytning
        On Error Resume Next

        Dim mypnPlacePerson As SolidBrush
        Dim myprintFont As Font
        Dim i, hj As Int32
        Dim txt2 As String
        Dim vitalVidd As Int32

        ' Each half of a split row gets half of the module-level vidd, by integer division.
        vitalVidd = vidd \ 2

        If SidNr = 0 Then
            ' linjen ska bara dras vid första depåpunkt i tavlan
            linjer = Hamta_Inst("Print", "linje", "Install")

            ' Beräkning av hur många rader som ryms på en sida.
            deltaY = printFont.GetHeight(e.Graphics) * radAvst
            linesPerPage = Int((hojd - rubHojd) / deltaY)
            If (hojd - rubHojd) / deltaY > linesPerPage Then
                linesPerPage = linesPerPage - 1
                deltaY = (hojd - rubHojd) / (linesPerPage + 1)
            End If

            antal_sidor = UBound(mm) / linesPerPage
            If UBound(mm) / linesPerPage - antal_sidor > 0 Then
                antal_sidor = antal_sidor + 1
            End If

        End If

        Dim Y As Single
        ' Beräkna y-positionen för första raden.
        Y = y1 + rubHojd + deltaY

        For i = antRaderITavla + 1 To antRaderITavla + linesPerPage


            If Not NoPrint Then

                If UBound(mm) >= i Then

                    ' Rows containing "far" or "mor" anywhere, in any case, use the second font
                    ' and brush.
                    If InStr(1, mm(i), "far", vbTextCompare) > 0 Or InStr(1, mm(i), "mor", vbTextCompare) > 0 Then
                        myprintFont = printFont2
                        mypnPlacePerson = myBrush2
                    Else
                        myprintFont = printFont
                        mypnPlacePerson = myBrush
                    End If

                    ' A rule is drawn when the row starts with linje and the setting is empty or
                    ' "True", so a missing setting still draws rules.
                    If Left(mm(i), 4) = linje Then
                        If linjer = "" Or linjer = "True" Then
                            e.Graphics.DrawLine(myPen, x1 + 5, Y + 6, x2 - 5, Y + 6)
                        End If
                    ElseIf InStr(1, mm(i), "\", vbTextCompare) > 0 Then
                        ' Text before the first backslash goes at x1 and text after it at the
                        ' midpoint, each trimmed to the half width.
                        hj = InStr(1, mm(i), "\", vbTextCompare)
                        txt2 = DocPP_Radlangd(Left(mm(i), hj - 1), vitalVidd, myprintFont, e)
                        DocPP_SkrivRad(txt2, myprintFont, mypnPlacePerson, x1, Y, e)


                        txt2 = DocPP_Radlangd(Mid(mm(i), hj + 1), vitalVidd, myprintFont, e)
                        DocPP_SkrivRad(txt2, myprintFont, mypnPlacePerson, (x1 + x2) / 2, Y, e)
                    Else

                        txt2 = DocPP_Radlangd(mm(i), vidd, myprintFont, e)
                        ' Nu kan koden skriva ut den aktuella raden.
                        DocPP_SkrivRad(txt2, myprintFont, mypnPlacePerson, x1, Y, e)


                    End If
                    ' Y advances only for rows that exist, while the counter still moves by a full
                    ' page.
                    Y = Y + deltaY
                End If
            End If

        Next i
        antRaderITavla = i - 1

    End Sub

    ''' <summary>
    ''' Returns txt unchanged if narrower than vidd, otherwise drops trailing characters one at a
    ''' time until the measured width is at most vidd, measuring once per removal; an empty string
    ''' measures 0 and returns at once for any positive vidd.
    ''' </summary>
    Private Function DocPP_Radlangd(ByVal txt As String, ByVal vidd As Int32, ByVal pFont As Font, ByVal e As System.Drawing.Printing.PrintPageEventArgs) As String
        On Error Resume Next
        Dim intDelbredd As Int32
        intDelbredd = Len(txt)
        If e.Graphics.MeasureString(txt, pFont).Width < vidd Then Return txt

        Do Until e.Graphics.MeasureString(txt, pFont).Width <= vidd
            intDelbredd = intDelbredd - 1
            txt = Left(txt, intDelbredd)
        Loop
        Return txt

    End Function

#End Region

End Module
