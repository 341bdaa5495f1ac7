' Draws printed ancestor charts onto a page's Graphics: a fan chart split into four quarter-circle
' pages, a two-page wrapper for it, a rectangular box layout, a background image, and relationship
' labels for box numbers. Boxes are numbered as in an ancestor list, with 1 at the root and each
' generation lev holding boxes 2^lev to 2^(lev+1)-1. The fan pages share module state: SidNr picks
' the quadrant, antled the number of generations, and tavRad the text rows per box. The SidNr 0
' pass must run first, because only it fills p_nr, f_nr and vigsel and snapshots tavRad into
' tempRad; pages 1 to 3 reuse those values. Every drawing method runs under On Error Resume Next,
' so a failing statement is skipped and drawing carries on.
Option Strict Off
Option Explicit On

Imports System.Drawing.Printing
Imports System.Data.OleDb
Partial Module ModUtskrift

    ''' <summary>
    ''' Draws one quadrant of the fan chart for page SidNr, centred on a corner of the x1..x2,
    ''' y1..y2 area. It draws the rings and the radial dividers, then the root box, the box for
    ''' generation 1, and the rotated boxes for generations 2 to antled-1.
    ''' </summary>
    Private Sub DocPP_Antavla_SolFjader4(ByVal x1 As Integer, ByVal x2 As Integer, ByVal y1 As Integer, ByVal y2 As Integer, ByVal e As PrintPageEventArgs)

        On Error Resume Next

        Dim lev, rut, ruta, skillnad, antrut As Integer
        Dim step1, step2, stepDir As Integer
        Dim ruthojd As Single
        Dim mellanrum As Integer

        ' mellanrum, set next, is the width of one ring, so ring lev has radius mellanrum*lev; for
        ' x2-x1 = 800 and antled = 5 it is 160.
        lev = 0 : rut = 0 : skillnad = 0

        ' varje ledd ska ta upp 1/antled del av hela radien
        mellanrum = CInt((x2 - x1) / antled)

        '************************************************************
        '     Linjer
        '*************************************************************
        Dim pointstep As Integer = -1
        ' vinkelstep is the angle in degrees between dividers and halves with each generation;
        ' pointstep drives the divider count.
        Dim vinkelstep As Single = 90
        Dim vinkelpos As Single = 0, newvinkelpos As Single
        Dim lineheight As Single = 0
        Dim startangle As Single = 0
        Dim xstep As Integer = 1
        Dim yfrom, xfrom, yupto, xupto As Integer
        myPen.Width = xstep

        ' Only the first page snapshots tavRad, because the generation loop below can shrink
        ' tavRad to one element and the end of this method restores it from this copy.
        If SidNr = 0 Then
            antrut = UBound(tavRad)
            ReDim tempRad(antrut)
            lev = 0
            Do While lev <= antrut
                If lev > UBound(tempRad) Then ReDim Preserve tempRad(lev)
                tempRad(lev) = tavRad(lev)
                lev += 1
            Loop
        End If

        ' Börja rita radierna
        For lev = 1 To antled
            ' The bounding square starts one radius before the corner and is two radii wide, so
            ' each arc is centred on a corner. SidNr 0 centres on (x2,y2) and sweeps 180 to 270
            ' degrees (upper left), 1 on (x1,y2) from 270 (upper right), 2 on (x2,y1) from 90
            ' (lower left), and 3 on (x1,y1) from 0 (lower right), so the four pages together form
            ' a full circle.
            skillnad = mellanrum * lev
            lineheight = 90
            If SidNr = 0 Then
                yfrom = y2 - skillnad
                xfrom = x2 - skillnad
                startangle = 180
            ElseIf SidNr = 1 Then
                yfrom = y2 - skillnad
                xfrom = x1 - skillnad
                startangle = 270
            ElseIf SidNr = 2 Then
                yfrom = y1 - skillnad
                xfrom = x2 - skillnad
                startangle = 90
            ElseIf SidNr = 3 Then
                yfrom = y1 - skillnad
                xfrom = x1 - skillnad
                startangle = 0
            End If

            e.Graphics.DrawArc(myPen, New Rectangle(xfrom, yfrom, 2 * skillnad, 2 * skillnad), startangle, lineheight)
        Next lev

        '*************************************************************************
        '      Bågdiagonallinjer
        '*************************************************************************

        For lev = 2 To antled - 1
            For rut = 0 To pointstep + 2 ' raden
                vinkelpos = CSng(vinkelstep * rut * Math.PI / 180) ' Rita till den här vinkeln

                If SidNr = 0 Then
                    yfrom = y2 - lev * mellanrum * Math.Sin(vinkelpos)
                    yupto = y2 - (lev + 1) * mellanrum * Math.Sin(vinkelpos)
                    xfrom = x2 - lev * mellanrum * Math.Cos(vinkelpos)
                    xupto = x2 - (lev + 1) * mellanrum * Math.Cos(vinkelpos)
                ElseIf SidNr = 1 Then
                    yfrom = y2 - lev * mellanrum * Math.Sin(vinkelpos)
                    yupto = y2 - (lev + 1) * mellanrum * Math.Sin(vinkelpos)
                    xfrom = x1 + lev * mellanrum * Math.Cos(vinkelpos)
                    xupto = x1 + (lev + 1) * mellanrum * Math.Cos(vinkelpos)
                ElseIf SidNr = 2 Then
                    yfrom = y1 + lev * mellanrum * Math.Sin(vinkelpos)
                    yupto = y1 + (lev + 1) * mellanrum * Math.Sin(vinkelpos)
                    xfrom = x2 - lev * mellanrum * Math.Cos(vinkelpos)
                    xupto = x2 - (lev + 1) * mellanrum * Math.Cos(vinkelpos)
                ElseIf SidNr = 3 Then
                    yfrom = y1 + lev * mellanrum * Math.Sin(vinkelpos)
                    yupto = y1 + (lev + 1) * mellanrum * Math.Sin(vinkelpos)
                    xfrom = x1 + lev * mellanrum * Math.Cos(vinkelpos)
                    xupto = x1 + (lev + 1) * mellanrum * Math.Cos(vinkelpos)
                End If

                e.Graphics.DrawLine(myPen, xfrom, yfrom, xupto, yupto)
            Next rut
            pointstep = 2 + (pointstep * 2)
            vinkelstep = vinkelstep / 2
        Next lev


        ' The divider loop starts at lev 2, so this line closes the band between radius 1 and 2
        ' along the horizontal edge of the quadrant.
        If SidNr = 0 Then
            e.Graphics.DrawLine(myPen, x2 - mellanrum, y2, x2 - 2 * mellanrum, y2)
        ElseIf SidNr = 1 Then
            e.Graphics.DrawLine(myPen, x1 + mellanrum, y2, x1 + 2 * mellanrum, y2)
        ElseIf SidNr = 2 Then
            e.Graphics.DrawLine(myPen, x2 - mellanrum, y1, x2 - 2 * mellanrum, y1)
        ElseIf SidNr = 3 Then
            e.Graphics.DrawLine(myPen, x1 + mellanrum, y1, x1 + 2 * mellanrum, y1)
        End If

        '**************************************************************************
        '     Varje ruta
        '**************************************************************************

        Dim pnr, i As Long, yp, xp As Integer, kapphojd As Single
        Dim cn As OleDbConnection
        Dim kontroll As String

        pnr = 0 : lineheight = 0 : kapphojd = 0 : startangle = 0 : newvinkelpos = 0

        ' The connection stays open for all box drawing below and is closed after the generation
        ' loop.
        cn = New OleDbConnection(ConnString(""))
        cn.Open()

        pnr = pnAktTavla

        ' Only the first page loads the ancestor numbers into p_nr and f_nr and reads the vigsel
        ' setting ("Kvinnan" gives 1, "Båda" gives 2, anything else 0). Later pages reuse these
        ' module values.
        If SidNr = 0 Then
            ReDim p_nr(1) : ReDim f_nr(1) : ReDim a_nr(1)
            Dim ap_nr(1) As Long
            AnPers(cn, AktTavla, pnr, antled, p_nr, f_nr, ap_nr)
            kontroll = Hamta_Inst(AktTavla, "vigsel", "Install")
            vigsel = 0
            If kontroll = "Kvinnan" Then
                vigsel = 1
            End If
            If kontroll = "Båda" Then
                vigsel = 2
            End If
        End If

        ' Rita hela diagrammet
        Dim rut1, rut2 As Integer
        rut1 = 0
        rut2 = 0


        ' The root box is a 0.72*mellanrum square tucked into the corner, about 115 for mellanrum
        ' 160. Each page passes its own rut1/rut2 pair, from 0/1 up to 3/4.
        ruthojd = 0.72 * mellanrum
        If SidNr = 0 Then
            yp = CInt(y2 - ruthojd)
            xp = CInt(x2 - ruthojd)
            rut1 = 0
            rut2 = 1
        ElseIf SidNr = 1 Then
            yp = CInt(y2 - ruthojd)
            xp = x1
            rut1 = 1
            rut2 = 2
        ElseIf SidNr = 2 Then
            yp = y1
            xp = CInt(x2 - ruthojd)
            rut1 = 2
            rut2 = 3
        ElseIf SidNr = 3 Then
            yp = y1
            xp = x1
            rut1 = 3
            rut2 = 4
        End If

        DocPP_Antavla_RutUppg(1, 0, xp, yp, ruthojd, 0, ruthojd, e, cn, rut1, rut2)

        '*************************************************
        '      Hälften av halvan
        '*************************************************

        ruta = 0
        ' The top pages (0, 1) draw box 2 and the bottom pages (2, 3) draw box 3. The left page of
        ' each half passes 0 to UBound(tavRad)/2 and the right page passes UBound/2 to UBound+1.
        ' The half is rounded by implicit Integer conversion: UBound 5 gives 2.5, which becomes 2,
        ' and UBound 7 gives 3.5, which becomes 4.
        If SidNr < 2 Then
            yp = CInt(y2 - 1.8 * mellanrum)
            If SidNr = 0 Then
                xp = x2 - mellanrum
                rut1 = 0
                rut2 = UBound(tavRad) / 2
            Else
                xp = x1
                rut1 = UBound(tavRad) / 2
                rut2 = UBound(tavRad) + 1
            End If
            ruta = 2
            i = f_nr(2)
            If vigsel = 1 Then
                i = 0
            End If
        End If

        If SidNr > 1 Then
            yp = CInt(y1 + 0.9 * mellanrum)
            If SidNr = 2 Then
                xp = x2 - mellanrum
                rut1 = 0
                rut2 = UBound(tavRad) / 2
            Else
                xp = x1
                rut1 = UBound(tavRad) / 2
                rut2 = UBound(tavRad) + 1
            End If
            ruta = 3
            i = f_nr(3)
            If vigsel = 0 Then
                i = 0
            End If
        End If

        ' The generation-1 box is mellanrum wide and 0.9*mellanrum high, placed from the
        ' rectangles computed above.
        DocPP_Antavla_RutUppg(ruta, 1, xp, yp, mellanrum, 0, 0.9 * mellanrum, e, cn, rut1, rut2)

        '**************************************************************
        '     Andra hälften och nedåt
        '**************************************************************

        pointstep = 1
        ' These three values define the text rectangle in a frame rotated about the corner: top at
        ' -newvinkelpos, height kapphojd and width lineheight. Because top is -height/2, the box
        ' stays centred on its ray (±2.5*mellanrum here).
        vinkelstep = 45
        newvinkelpos = 2.5 * mellanrum ' Kapplåsets översta kant (y-väde)
        kapphojd = 5 * mellanrum ' Kapplåsets totala höjd
        lineheight = 0.9 * mellanrum ' Kapplåsets bredd (x-väde)

        Dim appRectangle As RectangleF

        For lev = 2 To antled - 1
            ' This sets the rectangle's x offset along the rotated axis. Right pages use
            ' +1.02*lev*mellanrum and left pages use the negated offset plus 0.85. For lev 2 and
            ' mellanrum 160, the right page gives 326 to 470 and the left page gives -462 to -318,
            ' both inside the 320 to 480 band.
            startangle = lev * 1.02
            If SidNr = 0 Then
                startangle = -(startangle + 0.85) * mellanrum
            ElseIf SidNr = 1 Then
                startangle = startangle * mellanrum
            ElseIf SidNr = 2 Then
                startangle = -(startangle + 0.85) * mellanrum
            ElseIf SidNr = 3 Then
                startangle = startangle * mellanrum
            End If
            appRectangle = New RectangleF(startangle, -newvinkelpos, lineheight, kapphojd)

            ' Loop from rut 1 to rut x 2^lev
            ' separate steps for different quarters
            If SidNr = 0 Then
                ' Pages 0 and 3 walk their cells from 1 up to pointstep, and pages 1 and 2 walk
                ' from pointstep down to 1.
                step1 = 1
                step2 = pointstep
                stepDir = 1
            ElseIf SidNr = 1 Then
                step1 = pointstep
                step2 = 1
                stepDir = -1
            ElseIf SidNr = 2 Then
                step1 = pointstep
                step2 = 1
                stepDir = -1
            ElseIf SidNr = 3 Then
                step1 = 1
                step2 = pointstep
                stepDir = 1
            End If

            For rut = step1 To step2 Step stepDir
                If SidNr = 0 Then
                    ' The box number offsets 2^lev by 0, pointstep, 2*pointstep or 3*pointstep for
                    ' pages 0, 1, 3 and 2. For lev 2 that puts box 4 upper left, 5 upper right, 6
                    ' lower right and 7 lower left, numbering the boxes clockwise from the left.
                    ruta = rut - 1 + 2 ^ lev
                    ' The rotation in degrees puts each box in the middle of its cell. For page 0
                    ' at lev 3 (vinkelstep 22.5), rut 1 gives 22.5 and rut 2 gives 67.5. On right
                    ' pages the angle is negative and the rectangle lies on positive x, which
                    ' mirrors the layout.
                    vinkelpos = vinkelstep + (2 * vinkelstep * (rut - 1))
                    xp = x2
                    yp = y2
                ElseIf SidNr = 1 Then
                    ruta = rut - 1 + 2 ^ lev + pointstep
                    vinkelpos = -(vinkelstep + (2 * vinkelstep * (pointstep - rut)))
                    xp = x1
                    yp = y2
                ElseIf SidNr = 2 Then
                    ruta = rut - 1 + 2 ^ lev + 3 * pointstep
                    vinkelpos = -(vinkelstep + (2 * vinkelstep * (pointstep - rut)))
                    xp = x2
                    yp = y1
                ElseIf SidNr = 3 Then
                    ruta = rut - 1 + 2 ^ lev + 2 * pointstep
                    vinkelpos = vinkelstep + (2 * vinkelstep * (rut - 1))
                    xp = x1
                    yp = y1
                End If
                ' From generation 8 on, tavRad is cut to its first row, so these boxes print a
                ' single line; the full list is restored after the loop.
                If lev > 7 Then
                    ReDim Preserve tavRad(0)
                End If

                DocPP_Antavla_SolFjader_RutUppgift(ruta, lev, xp, yp, vinkelpos, appRectangle, e, cn)

            Next rut
            ' This doubles the cell count per quadrant and halves the angle. The rectangle height
            ' roughly halves too: from 2.5 and 5 mellanrum, lev 2 yields 1.27 and 2.54.
            pointstep = (pointstep * 2)
            vinkelstep = vinkelstep / 2
            newvinkelpos = (newvinkelpos / 2) + (lev * 0.01 * mellanrum)
            kapphojd = (kapphojd / 2) + (lev * 0.02 * mellanrum)
        Next lev
        cn.Close()

        ' This restores tavRad from the snapshot taken on page 0, whichever page is being drawn.
        ReDim Preserve tavRad(UBound(tempRad))

        lev = 0
        Do While lev <= UBound(tempRad)
            tavRad(lev) = tempRad(lev)
            lev += 1
        Loop

    End Sub

    ''' <summary>
    ''' Prints a two-page fan, drawing only when both pnAktTavla and pn2AktTavla are nonzero. Page 0
    ''' roots the fan at pRuta(0).Tag and page 1 at pn2AktTavla, both via DocPP_Antavla_SolFjader1;
    ''' any other page draws nothing. pnAktTavla keeps the value set here afterwards.
    ''' </summary>
    Private Sub DocPP_Antavla_SolFjader5(ByVal x1 As Integer, ByVal x2 As Integer, _
      ByVal y1 As Integer, ByVal y2 As Integer, ByVal e As PrintPageEventArgs)

        On Error Resume Next

        If pnAktTavla = 0 Or pn2AktTavla = 0 Then Exit Sub

        If SidNr = 0 Then
            pnAktTavla = pRuta(0).Tag
            DocPP_Antavla_SolFjader1(x1, x2, y1, y2, e)
        ElseIf SidNr = 1 Then
            pnAktTavla = pn2AktTavla
            DocPP_Antavla_SolFjader1(x1, x2, y1, y2, e)
        End If

    End Sub

    ''' <summary>
    ''' Builds the text for box index from the tavRad rows and draws it rotated by angle degrees
    ''' about (x,y), vertically centred in Rektangel and not clipped.
    ''' </summary>
    Private Sub DocPP_Antavla_SolFjader_RutUppgift(ByVal index As Long, ByVal gen As Integer, ByVal x As Integer, _
      ByVal y As Integer, ByVal angle As Single, ByVal Rektangel As RectangleF, _
      ByVal e As PrintPageEventArgs, ByVal cn As OleDbConnection)

        On Error Resume Next

        Dim i As Integer, ra As String, rd As String, ac As Integer, aFarg As Integer, aStil As Integer
        Dim anford As String, pos As Integer, pnr As Long, anr As Long, aa As Long
        Dim va_nr As Long

        Dim rBrush As SolidBrush = Nothing
        Dim rFont As Font = Nothing

        rBrush = myBrush
        rFont = printFont

        Dim stringFormat1 As New StringFormat(StringFormatFlags.NoClip) With {
            .LineAlignment = Drawing.StringAlignment.Center
        }

        pnr = p_nr(index)
        va_nr = f_nr(index)
        ' The partner number is kept only for odd boxes when vigsel is 0 and only for even boxes
        ' when vigsel is 1; vigsel 2 keeps it for both.
        If vigsel = 0 And index Mod 2 <> 0 Then va_nr = 0
        If vigsel = 1 And index Mod 2 = 0 Then va_nr = 0
        ac = autoNr(index)
        anr = a_nr(index)
        aa = a_auto(index)

        ra = ""
        rd = ""
        i = 0
        pos = 0
        aFarg = 0
        anford = ""
        If skarp = True And anr > 0 Then anford = Hamta_Inst(AktTavla, "anfortext", "Install")
        ' Odd generations use the second brush and font. A nonzero style or colour on the first
        ' tavRad row then overrides either of them.
        If gen Mod 2 <> 0 Then
            rBrush = myBrush2
            rFont = printFont2
        Else
            rBrush = myBrush
            rFont = printFont
        End If
        aStil = tavRadStil(0)
        aFarg = tavRadFarg(0)
        If aStil > 0 Or aFarg > 0 Then
            If aFarg > 0 Then rBrush = DocPP_SkrivRad_mBrush(aFarg)
            If aStil > 0 Then rFont = DocPP_SkrivRad_pFont(aStil, "")
        End If
        ' If the box has an a_nr reference, it prints only a pointer line for that number. The
        ' pointer uses the anfortext setting in final print (skarp), or otherwise "Anförlust, se "
        ' followed by the first row's text.
        If anr > 0 Then
            If anford <> "" Then
                ra = TavleRad(anr, 0, anford, cn, 0)
            Else
                ra = "Anförlust, se " & TavleRad(anr, 0, tavRad(0), cn, 0)
            End If
        ElseIf pnr <> 0 Then
            ' Every tavRad row is rendered, and nonempty rows are joined with CRLF. A negative pnr
            ' uses its absolute value and adds fosterbarnText to the first row.
            aFarg = UBound(tavRad)
            For i = 0 To aFarg
                rd = TavleRad(Math.Abs(pnr), va_nr, tavRad(i), cn, 0)
                If pnr < 0 AndAlso i = 0 Then rd = rd & " " & fosterbarnText
                If rd <> "" Then
                    ra = ra & rd & Chr(13) & Chr(10)
                End If
                If ra <> "" Then
                    ' The "auto" check runs on the accumulated text after each row,
                    ' case-insensitively, and hands it to AutoNummer with the box's auto numbers.
                    pos = InStr(1, ra, "auto", vbTextCompare)
                    If pos > 0 Then
                        ra = AutoNummer(AktTavla, ra, ac, aa)
                    End If
                End If
            Next i
        End If

        e.Graphics.TranslateTransform(x, y)
        e.Graphics.RotateTransform(angle)

        e.Graphics.DrawString(ra, rFont, rBrush, Rektangel, stringFormat1)

        ' ResetTransform returns the Graphics to identity rather than to any transform it had
        ' before this call.
        e.Graphics.ResetTransform()

    End Sub

    ''' <summary>
    ''' Draws a background image stretched over the whole page (0,0 to sidVidd x sidHojd), but only
    ''' if the Print "bild" setting is "True" and a path was read from "bakBild".
    ''' </summary>
    Private Sub DocPP_BakBild(ByVal e As PrintPageEventArgs)

        ' bild till all utskrift

        On Error Resume Next

        Dim displayImage As String
        Dim Utskrift_Bild As String = Nothing

        displayImage = Hamta_Inst("Print", "bild", "Install")
        If displayImage = "True" Then
            Utskrift_Bild = Hamta_Inst("Print", "bakBild", "Install")
        End If

        If Utskrift_Bild <> "" Then
            Dim filnamn As String = Utskrift_Bild
            ' Backslashes in the stored path are turned into forward slashes, and the bitmap is
            ' disposed after drawing.
            Dim dBild As Image = New Bitmap(filnamn.Replace("\", "/"))
            e.Graphics.DrawImage(dBild, 0, 0, sidVidd, sidHojd)
            dBild.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' Draws the rectangular ancestor chart, with generations as columns and boxes numbered as in
    ''' an ancestor list. It chooses one of three layouts: a 15-box picture layout, a compact text
    ''' layout for more than five generations, or a column layout with optional pictures beside the
    ''' text.
    ''' </summary>
    Private Sub DocPP_Antavla(ByVal x1 As Integer, ByVal x2 As Integer, ByVal y1 As Integer, _
    ByVal y2 As Integer, ByVal e As PrintPageEventArgs)

        On Error Resume Next

        Dim vigselText As String
        Dim aBild As Boolean
        Dim displBild As String
        Dim bHojd As Single, aHojd As Single, mHojd As Single
        Dim bildWidth As Single, bildHeight As Single
        Dim bild As Bitmap
        Dim pb As Integer

        ' vigsel is reread here as "Kvinnan" → 1, "Båda" → 2, otherwise 0, and shared with the
        ' box-drawing code.
        vigselText = Hamta_Inst(AktTavla, "vigsel", "Install")
        vigsel = 0
        If vigselText = "Kvinnan" Then
            vigsel = 1
        End If
        If vigselText = "Båda" Then
            vigsel = 2
        End If

        displBild = Hamta_Inst(AktTavla, "bild", "Install")
        aBild = False
        If displBild = "True" Then aBild = True

        bHojd = 0
        mHojd = 0
        aHojd = 0
        bild = Nothing
        pb = 0

        ' Generation counts outside 4 to 10 fall back to 5.
        If antled < 4 Or antled > 10 Then antled = 5
        Dim cn As New OleDbConnection(ConnString(""))
        cn.Open()
        Dim anfLu As Boolean
        anfLu = False
        ' When the anforlust setting is not "True", a_nr is zeroed for each box before drawing, so
        ' boxes show persons instead of references.
        If Hamta_Inst(AktTavla, "anforlust", "Install") = "True" Then anfLu = True

        ReDim p_nr(1) : ReDim f_nr(1) : ReDim a_nr(1)
        Dim ap_nr(1) As Long
        Dim pnr As Long
        pnr = pnAktTavla
        AnPers(cn, AktTavla, pnr, antled, p_nr, f_nr, ap_nr)

        '*****************************************************************
        '      Antavla med sbFjäderblad
        '*****************************************************************

        Dim rf As Single
        Dim pix As Single = 3

        Dim tavHojd As Single = hojd - rubHojd
        Dim tavVidd As Single = vidd

        ' The picture layout is used only for 4 generations with a positive bildhojd and pictures
        ' switched on. The setting is divided by 2.54 and multiplied by 10, so 30 becomes about
        ' 118.
        If antled = 4 Then
            If Hamta_Inst(AktTavla, "bildhojd", "Install") <> Nothing Then
                bHojd = CSng(Hamta_Inst(AktTavla, "bildhojd", "Install")) / 2.54 * 10
                If bHojd > 0 Then pb = 1
            End If
        End If
        ' rf splits the usable height into 8 rows; a ruthojd setting replaces it in the picture
        ' layout, with 20 as the default.
        rf = ((tavHojd - 2 * pix) / 8)

        If aBild = True And pb = 1 Then
            If Hamta_Inst(AktTavla, "ruthojd", "Install") <> Nothing Then
                rf = CSng(Hamta_Inst(AktTavla, "ruthojd", "Install")) / 2.54 * 10
            Else
                rf = 20
            End If
        End If

        Dim rvb, rvh As Single
        Dim ryf As Single = y1 + rubHojd + pix

        Dim rx, ry As Single, r, i As Integer
        Dim r2 As Integer

        r2 = 0

        ' This draws 15 boxes in four columns. r = 3 keeps the x of r = 2, so boxes 2 and 3 share
        ' a column.
        If pb = 1 And aBild = True Then
            rvb = (tavVidd - (5 * pix)) / antled
            rvh = (tavHojd - (10 * pix)) / antled
            Dim cvb As Single = (tavHojd - (3 * rvh) - (4 * pix)) / 2
            Dim xpos As Single = x1 + pix

            r = 1
            Do
                ' The position r maps to box i. Positions 1 to 7 are boxes 1 to 7. Positions 8 to
                ' 11 become 2r-8, which is 8, 10, 12 and 14. Positions 12 to 15 become 2r-15,
                ' which is 9, 11, 13 and 15, so fathers and mothers of generation 3 fill separate
                ' columns.
                i = r

                ' XPOS
                If r = 1 Then
                    rx = xpos
                End If
                If r = 2 Then
                    rx = xpos + (2 * pix)
                End If
                If r > 3 Then
                    rx = xpos + (3 * pix) + rvb
                End If
                If r > 7 Then
                    rx = xpos + (3 * pix) + (2 * rvb)
                End If
                If r > 11 Then
                    rx = xpos + (3 * pix) + (3 * rvb)
                End If

                'YPOS
                If r = 1 Then
                    ry = y1 + rubHojd + pix - rf + cvb + (2 * rvh) + pix
                End If
                If r = 2 Then
                    ry = y1 + rubHojd + pix - rf + cvb + (1 * rvh)
                    r2 = 1
                End If
                If r = 3 Then
                    ry = y1 + rubHojd + pix - rf + cvb + (3 * rvh) + (4 * pix)
                End If
                If r > 3 Then
                    ry = y1 + rubHojd + pix - rf + (r - 3) * pix + (r - 3) * rvh
                    r2 = 2
                End If
                If r > 7 Then
                    i = r + (r - 8)
                    r2 = 3
                    ry = y1 + rubHojd + pix - rf + (r - 7) * pix + (r - 7) * rvh
                    ry = ry - (3 * pix)
                End If
                If r > 11 Then
                    i = r + (r - 15)
                    ry = y1 + rubHojd + pix - rf + (r - 11) * pix + (r - 11) * rvh
                    ry = ry + (4 * pix)
                End If

                ' The r2 value passed is 0 for box 1, 1 for boxes 2 and 3, 2 for 4 to 7, and 3
                ' from position 8.
                DocPP_Antavla_RutUppg(i, r2, rx, ry, rvb, 0, rf, e, cn, 0, 0)

                If aBild = True Then
                    Dim mh As Single = aHojd
                    If mh > rvb Then mh = rvb

                    bild = DocPP_Tavla_Bild(p_nr(i), 1, "", cn, "")
                    If bild IsNot Nothing Then

                        bildWidth = bild.Width
                        bildHeight = bild.Height


                        ' The picture height is capped to fit above the text inside the row. Its
                        ' width keeps the aspect ratio: height 100 on a 300x400 image gives width
                        ' 75. The picture is centred horizontally and drawn just above ry.
                        If bHojd > rvh - rf - (2 * pix) Then
                            bHojd = rvh - rf - (2 * pix)
                            mh = bHojd / bildHeight * bildWidth
                        End If

                        mh = bHojd / bildHeight * bildWidth
                        e.Graphics.DrawImage(bild, rx + ((rvb - mh) / 2), ry - bHojd - 1, mh, bHojd)

                    End If
                End If
                r += 1 'sätt till nytt värde

            Loop Until r > 15
        Else
            ' The compact layout divides the height into 16 units. Generations 0 to 3 sit at small
            ' indents, and later ones get columns rvb wide.
            If antled > 5 And aBild = False Then
                rvb = (tavVidd - (13 * pix)) / (antled - 3)
                rf = (tavHojd - (2 * pix)) / 16
                r2 = 0
                Do
                    If antled > r2 Then
                        If r2 = 0 Then
                            rx = x1 + pix
                            ry = ryf + 7.5 * rf
                        End If
                        If r2 = 1 Then
                            rx = x1 + (4 * pix)
                        End If
                        If r2 = 2 Then
                            rx = x1 + (8 * pix)
                        End If
                        If r2 = 3 Then
                            rx = x1 + (12 * pix)
                        End If
                        If r2 > 3 Then
                            rx = x1 + (12 * pix) + (rvb * (r2 - 3))
                        End If
                        ' Generation r2 has 2^r2 boxes, and r counts up from 0 so it matches box
                        ' numbers. Generation 1 sits at rows 3.5 and 11.5, generation 2 at 1.5,
                        ' 5.5, 9.5 and 13.5, and generation 3 every 2 rows from 0.5. From
                        ' generation 4 the boxes are stacked, with height rf at generation 4, rf/2
                        ' at 5, and so on.
                        For i = 1 To 2 ^ r2
                            If r2 > 4 Then
                                rvh = rf / 2 ^ (r2 - 4)
                            Else
                                rvh = rf
                            End If
                            If r2 = 1 Then
                                ry = ryf + (((i - 1) * 8) + 3.5) * rf
                            End If
                            If r2 = 2 Then
                                ry = (ryf + (((i - 1) * 4) + 1.5) * rf)
                            End If
                            If r2 = 3 Then
                                ry = (ryf + (((i - 1) * 2) + 0.5) * rf)
                            End If
                            If r2 > 3 Then
                                ry = ryf + (i - 1) * rvh
                            End If

                            ' Boxes numbered beyond the last p_nr entry are skipped.
                            r += 1
                            If r <= UBound(p_nr) Then
                                If anfLu = False Then a_nr(r) = 0
                                DocPP_Antavla_RutUppg(r, r2, rx, ry, rvb - mHojd, mHojd, rvh, e, cn, 0, 0)
                            End If
                        Next i
                    End If

                    r2 += 1
                Loop Until r2 > 9
            Else
                ' The column layout is 8 rows high, and x advances cumulatively: two pix, then
                ' four more, then one column width per generation from 3 on.
                rvb = (tavVidd - (8 * pix)) / (antled - 2)
                r = 0
                r2 = 0
                Do
                    If antled > r2 Then
                        If r2 = 0 Then
                            rx = x1 + pix
                        End If
                        If r2 = 1 Then
                            rx = rx + (2 * pix)
                        End If
                        If r2 = 2 Then
                            rx = rx + (4 * pix)
                        End If
                        If r2 > 2 Then
                            rx = rx + rvb
                        End If
                        ' Generation 0 is centred at row 3.5, generation 1 at 1.5 and 5.5, and
                        ' generation 2 every 2 rows from 0.5. From generation 3 the boxes stack at
                        ' rf/2^(r2-3) spacing, so generation 4 rows are half height.
                        For i = 1 To 2 ^ r2
                            If r2 = 0 Then
                                ry = ryf + CSng(3.5 * rf)
                            End If
                            If r2 = 1 Then
                                ry = ryf + CSng((((i - 1) * 4) + 1.5) * rf)
                            End If
                            If r2 = 2 Then
                                ry = ryf + CSng((((i - 1) * 2) + 0.5) * rf)
                            End If
                            If r2 > 2 Then
                                ry = ryf + (i - 1) * rf / CInt(2 ^ (r2 - 3))
                            End If
                            If r2 > 3 Then
                                rvh = rf / CInt(2 ^ (r2 - 3))
                            Else
                                rvh = rf
                            End If
                            r += 1
                            ' Each box's picture is scaled to the box height and drawn flush
                            ' right. The text width passed on shrinks by its width mHojd, which is
                            ' reset to 0 when there is no picture.
                            If aBild = True Then
                                mHojd = 0
                                bild = DocPP_Tavla_Bild(p_nr(r), 1, "", cn, "")
                                If bild IsNot Nothing Then

                                    bildWidth = bild.Width
                                    bildHeight = bild.Height
                                    bHojd = rvh
                                    mHojd = (bHojd / bildHeight) * bildWidth
                                    e.Graphics.DrawImage(bild, rx + rvb - mHojd, ry, mHojd, bHojd)

                                End If
                            End If
                            If r <= UBound(p_nr) Then
                                If anfLu = False Then a_nr(r) = 0
                                DocPP_Antavla_RutUppg(r, r2, rx, ry, rvb - mHojd, mHojd, rvh, e, cn, 0, 0)
                            End If
                        Next i
                    End If
                    r2 += 1
                Loop Until r2 > 9
            End If
        End If

        '****************************************************************

        cn.Close()

    End Sub

    ''' <summary>
    ''' Returns the Swedish relationship label for boxes 2 to 15, where box 2n is the father and
    ''' 2n+1 the mother of box n (5 is the father's mother). Any other number gives an empty string.
    ''' </summary>
    Public Function DocPP_Antavla_Ledtext(rutnr As Integer) As String

        On Error Resume Next

        DocPP_Antavla_Ledtext = ""

        Select Case rutnr
            Case 2 : DocPP_Antavla_Ledtext = "far"
            Case 3 : DocPP_Antavla_Ledtext = "mor"
            Case 4 : DocPP_Antavla_Ledtext = "farfar"
            Case 5 : DocPP_Antavla_Ledtext = "farmor"
            Case 6 : DocPP_Antavla_Ledtext = "morfar"
            Case 7 : DocPP_Antavla_Ledtext = "mormor"
            Case 8 : DocPP_Antavla_Ledtext = "farfars far"
            Case 9 : DocPP_Antavla_Ledtext = "farfars mor"
            Case 10 : DocPP_Antavla_Ledtext = "farmors far"
            Case 11 : DocPP_Antavla_Ledtext = "farmors mor"
            Case 12 : DocPP_Antavla_Ledtext = "morfars far"
            Case 13 : DocPP_Antavla_Ledtext = "morfars mor"
            Case 14 : DocPP_Antavla_Ledtext = "mormors far"
            Case 15 : DocPP_Antavla_Ledtext = "mormors mor"
        End Select

    End Function

End Module
