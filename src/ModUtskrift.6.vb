' Draws fan-shaped ancestor charts on the printer page and loads portrait bitmaps for them. Each
' fan routine first draws the concentric generation rings and radial dividers with the module pen.
' It then opens an OleDb connection, fills the module-level person arrays through AnPers and reads
' the vigsel setting. Finally it passes each box's number, generation, centre, rotation and
' rectangle to DocPP_Antavla_RutUppg for the root or DocPP_Antavla_SolFjader_RutUppgift for later
' generations. Box numbers double per generation: generation i holds 2^i to 2^(i+1)-1. The
' two-page fans load data only when SidNr is 0, so page 1 depends on page 0 having run first.
Imports System.Data.OleDb
Imports System.Drawing.Printing

Partial Module ModUtskrift

    ''' <summary>
    ''' Looks up an image path through Hämta_Bild and returns it as a Bitmap. It returns Nothing
    ''' when no path comes back or Dir finds no such file. On success bildnamn receives the path,
    ''' and bildText is passed on to Hämta_Bild by reference. Backslashes are turned into forward
    ''' slashes before the file is opened.
    ''' </summary>
    Function DocPP_Tavla_Bild(ByVal pn As Long, ByVal bildnr As Integer, ByRef bildnamn As String, ByVal cn As OleDbConnection,
                              Optional ByRef bildText As String = "") As Bitmap

        ' Errors are swallowed and execution continues, so if the Bitmap constructor fails, bm
        ' stays Nothing.
        On Error Resume Next

        Dim bildFil As String = ""
        Dim bm As Bitmap = Nothing

        bildFil = Hämta_Bild(pn, bildnr, tb(9), cn, bildText)

        If bildFil <> "" Then
            If Dir(bildFil) <> "" Then
                bm = New Bitmap(bildFil.Replace("\", "/"))
                bildnamn = bildFil
            End If
        End If

        Return bm

    End Function

    ''' <summary>
    ''' Draws a whole fan on one page, sized to the area between y1+rubHojd and y2. SolfjaderNr 1
    ''' gives a full inner circle; SolfjaderNr 5 gives a half fan opening left from x2 (SidNr 0) or
    ''' right from x1. The method then fills the root box and every generation's boxes.
    ''' </summary>
    Private Sub DocPP_Antavla_SolFjader1(ByVal x1 As Single, ByVal x2 As Single, ByVal y1 As Single, ByVal y2 As Single, ByVal e As PrintPageEventArgs)

    'skriver storleksanpassad solfjäderformad tavla på PP-skrivare. heldragen

        On Error Resume Next

        Dim i As Integer = 0
        Dim j As Integer = 0
        Dim k As Integer = 0
        Dim lLedvidd As Single
        Dim MittY As Single
        Dim lRadrymd As Single
        Dim lR As Single
        Dim lX, lY As Single
        Dim lRadie As Single
        Dim lVinkel As Single
        Dim lVinkelDelning As Single
        Dim lStarVinkel As Single

        ' Ring spacing makes the outermost ring (radius antled*lRadrymd) span exactly the usable
        ' height. Example: y1=100, y2=1100, rubHojd=200 and antled=4 give lLedvidd=800, MittY=700
        ' and lRadrymd=100, so the outer ring runs from y 300 to 1100.
        lLedvidd = (y2 - y1 - rubHojd)
        MittY = (y2 + y1 + rubHojd) / 2
        lRadrymd = lLedvidd / antled / 2
        lR = lRadrymd
        lX = 0
        lY = 0
        lRadie = 0
        lVinkel = 0


        'den innersta ringen
        lY = MittY - lR
        ' For the full circle the side margins are pulled in by 120, and further right for small
        ' charts, so the left half of the inner circle fits. Only SolfjaderNr 1 and 5 set a sweep;
        ' any other value leaves lVinkel at 0, so the inner arc draws nothing.
        If SolfjaderNr = 1 Then
            x1 = x1 + 120
            x2 = x2 - 120
            If antled < 4 Then x1 = x1 + 60
            If antled = 4 Then x1 = x1 + 40
            lX = x1 - lR
            lRadie = 0
            lVinkel = 360
        ElseIf SolfjaderNr = 5 Then
            lVinkel = 180
            If SidNr = 0 Then
                lX = x2 - lR
                lRadie = 90
                ' GDI+ measures arc angles clockwise from the positive x axis, so start 90 with
                ' sweep 180 is the left half. This vertical line closes that half disc along x2.
                e.Graphics.DrawLine(myPen, x2, lY, x2, MittY + lR)
            Else
                lX = x1 - lR
                lRadie = 270
                e.Graphics.DrawLine(myPen, x1, lY, x1, MittY + lR)
            End If
        End If

        e.Graphics.DrawArc(myPen, New Rectangle(lX, lY, 2 * lR, 2 * lR), lRadie, lVinkel)
        ' Outer rings are always half arcs. With SolfjaderNr 1 they open to the right of x1, so
        ' only the innermost ring is a full circle.
        lVinkel = 180
        'övriga ringar 
        For i = 2 To antled
            lR = lRadrymd * i
            lY = MittY - lR
            If SidNr = 0 And SolfjaderNr = 5 Then
                lRadie = 90
                lX = x2 - lR
            Else
                lRadie = 270
                lX = x1 - lR
            End If
            e.Graphics.DrawArc(myPen, New Rectangle(lX, lY, 2 * lR, 2 * lR), lRadie, lVinkel)
        Next

        'radien
        Dim linjeantal As Integer = 1
        Dim lvinkel1 As Single = 180
        Dim lx1 = 0
        Dim ly1 = 0
        Dim AntRcnt = 1
        Dim lastI, lastJ As Integer

        myPen.Width = AntRcnt
        ' Band i, between ring i and i+1, gets linjeantal+1 divider lines at j*lvinkel1 degrees
        ' from straight up. Since linjeantal doubles while lvinkel1 halves, the last line is
        ' always at 180 degrees, giving 2^i sectors; for example, i=2 has lines at 0, 45, 90, 135
        ' and 180. Band 0 is skipped, so the inner disc stays undivided.
        For i = 0 To antled - 1
            For j = 0 To linjeantal
                lVinkelDelning = j * lvinkel1 * Math.PI / 180

                If SidNr = 0 And SolfjaderNr = 5 Then
                    lX = x2 - i * lRadrymd * Math.Sin(lVinkelDelning)
                    ' lastI and lastJ are Integers, so the outer end of each divider is rounded to
                    ' whole units.
                    lastI = x2 - ((i + 1) * lRadrymd * Math.Sin(lVinkelDelning))
                Else
                    lX = x1 + i * lRadrymd * Math.Sin(lVinkelDelning)
                    lastI = x1 + (i + 1) * lRadrymd * Math.Sin(lVinkelDelning)
                End If

                lY = MittY - i * lRadrymd * Math.Cos(lVinkelDelning)
                lastJ = MittY - ((i + 1) * lRadrymd * Math.Cos(lVinkelDelning))

                If i > 0 Then
                    e.Graphics.DrawLine(myPen, lX, lY, lastI, lastJ)
                End If

            Next

            linjeantal = linjeantal * 2
            lvinkel1 = lvinkel1 / 2
        Next

        Dim acon As New OleDbConnection(ConnString(""))
        acon.Open()

        Dim bpn As Long = pnAktTavla

        ' The person arrays are reset to two elements before AnPers fills them for the current
        ' chart; this single-page fan reloads them on every call.
        ReDim p_nr(1), f_nr(1), a_nr(1)

        Dim dbpn(1) As Long

        AnPers(acon, AktTavla, bpn, antled, p_nr, f_nr, dbpn)


        If SidNr = 0 Then

            ' vigsel becomes 0 unless the stored setting is exactly "Kvinnan" (1) or "Båda" (2).
            ' The value stays in the module variable.
            Dim viestring As String = Hamta_Inst(AktTavla, "vigsel", "Install")
            vigsel = 0
            If viestring = "Kvinnan" Then vigsel = 1
            If viestring = "Båda" Then vigsel = 2

        End If

        Dim tavMin As Integer = 0
        ' The single-page fan gives the root box the whole tavRad range, from 0 to UBound+1.
        Dim tavMax As Integer = UBound(tavRad) + 1

        ' The root box is 2*0.72 ring spacings tall and centred on MittY inside the inner disc.
        ' For the half fan its width is halved so it stays on one side of the closing line.
        Dim lReminvidd As Single = 0.72 * lRadrymd
        lY = MittY - lReminvidd
        Dim lReminHojd As Single = 2 * lReminvidd
        Dim lRemaxHojd As Single = 2 * lReminvidd

        If SolfjaderNr = 1 Then
            lX = x1 - lReminvidd
        ElseIf SolfjaderNr = 5 Then
            If SidNr = 0 Then
                lX = x2 - lReminvidd
            Else
                lX = x1
            End If

            lReminHojd = lReminHojd / 2
        End If

        DocPP_Antavla_RutUppg(1, 0, lX, lY, lReminHojd, 0, lRemaxHojd, e, acon, tavMin, tavMax)

        Dim RadRuta As Integer

        Dim rad As New RectangleF


        ' RadRuta = 2^i + j - 1 numbers the boxes of generation i consecutively, so i=2 gives 4 to
        ' 7. The rectangle's x is an offset from the fan centre (lX, lY): i to i+0.9 spacings on
        ' the right, or about -(i+0.9) to -i on the left. Each box therefore sits inside band i.
        lY = MittY
        linjeantal = 2
        lvinkel1 = 45
        lStarVinkel = 90
        Dim lrHoj As Single = -1.4 * lRadrymd
        lRemaxHojd = 3 * lRadrymd
        lReminHojd = 0.9 * lRadrymd

        For i = 1 To antled - 1

            If SidNr = 0 And SolfjaderNr = 5 Then
                lRadie = -i * lRadrymd - lRadrymd + 0.1 * lRadrymd
                lX = x2
            Else
                lRadie = i * lRadrymd
                lX = x1
            End If

            'minns att vid ett nummer i svensk relas är de fyra första lodräta
            'de kvarvarande läggs vågrätt

            If i = 1 Then
                ' Generation 1 uses 0.6 of the base box height: top -0.84 and height 1.8 spacings.
                rad = New RectangleF(lRadie, 0.6 * lrHoj, lReminHojd, 0.6 * lRemaxHojd)
            Else
                rad = New RectangleF(lRadie, lrHoj, lReminHojd, lRemaxHojd)
            End If

            'maximala värdet på RadRuta (talet i rutan) vilket
            'är beroende av konstruktionen av de svenska talens relation. de svenska talen har 2 upphöjt till rad
            'minus 1.
            '1, 2 4, 8  etc. 4-> upphöjt 2=4 minus 1 =3 (1, 2 o 3 i åldersgraden 2)
            '1, 2 4, 8, 16, 32  etc 5-> 2 upphöjt 3= 8 minus 1 = 7 (7 i åldersgraden 3)


            For j = 1 To linjeantal
                RadRuta = j - 1 + (2 ^ i)

                ' Rotation is 90 minus the sector's middle angle measured from straight up.
                ' Example: i=2 with lvinkel1=22.5 and lStarVinkel=45 gives 67.5, 22.5, -22.5 and
                ' -67.5 for j=1 to 4. A right-opening fan flips the sign.
                lVinkelDelning = 90 - lvinkel1 - lStarVinkel * (j - 1)
                If SidNr = 1 Or SolfjaderNr = 1 Then
                    lVinkelDelning = -lVinkelDelning
                End If

                DocPP_Antavla_SolFjader_RutUppgift(RadRuta, i, lX, lY, lVinkelDelning, rad, e, acon)

            Next

            linjeantal = linjeantal * 2
            lvinkel1 = lvinkel1 / 2
            lStarVinkel = lStarVinkel / 2
            ' Boxes shrink as the sectors narrow: after i=1 the top becomes -0.712 spacings and
            ' the height 1.535. Generation 5 and later get extra reductions.
            lrHoj = (lrHoj / 2) - (i * 0.012 * lRadrymd)
            lRemaxHojd = (lRemaxHojd / 2) + (i * 0.035 * lRadrymd)

            If i = 5 Then
                lRemaxHojd = lRemaxHojd * 0.75
            End If

            If i > 5 Then
                lRemaxHojd = lRemaxHojd * 0.5
                lrHoj = lrHoj * 0.75
            End If

        Next

        acon.Close()

    End Sub

    ''' <summary>
    ''' Draws one half of the fan per page. SidNr 0 draws the left-opening half centred on x2 and
    ''' SidNr 1 the right-opening half centred on x1; each page fills only its half of every
    ''' generation. Ring spacing matches the single-page fan, but band i has only 2^(i-1) sectors
    ''' per page.
    ''' </summary>
    Private Sub DocPP_Antavla_SolFjader2(ByVal x1 As Integer, ByVal x2 As Integer, ByVal y1 As Integer, ByVal y2 As Integer, ByVal e As PrintPageEventArgs)

    'skriver storleksanpassad solfjäderformad tavla på PP-skrivare. streckad

        On Error Resume Next

        Dim i As Integer = 0
        Dim j As Integer = 0
        Dim k As Integer = 0
        Dim lLedvidd As Single = (y2 - y1) - rubHojd
        Dim MittY As Single = (y2 + y1 + rubHojd) / 2
        Dim lRadrymd As Single = lLedvidd / antled / 2
        Dim lR As Single = lRadrymd
        Dim lX As Single = 0
        Dim lY As Single = 0
        Dim lRadie As Single = 0
        Dim lVinkel As Single = 180
        Dim lVinkelDelning As Single
        Dim lStarVinkel As Single


        'den innersta ringen
        lY = MittY - lR
        Dim AntRcnt = 1
        myPen.Width = AntRcnt
        If SidNr = 0 Then
            lX = x2 - lR
            lRadie = 90
        End If

        If SidNr = 1 Then
            lX = x1 - lR
            lRadie = 270
        End If

        e.Graphics.DrawArc(myPen, New Rectangle(lX, lY, 2 * lR, 2 * lR), lRadie, lVinkel)

        'övriga ringar 
        For i = 2 To antled
            lR = lRadrymd * i
            lY = MittY - lR
            If SidNr = 0 Then
                lX = x2 - lR
            End If

            If SidNr = 1 Then
                lX = x1 - lR
            End If

            e.Graphics.DrawArc(myPen, New Rectangle(lX, lY, 2 * lR, 2 * lR), lRadie, lVinkel)
        Next

        'radien
        Dim linjeantal As Integer = 1
        Dim lvinkel1 As Single = 180
        Dim lx1 As Single = 0
        Dim ly1 As Single = 0, lastI As Single, lastJ As Single

        ' Dividers start at band 1 with a single sector (lines at 0 and 180). Band 3 has lines at
        ' 0, 45, 90, 135 and 180.
        For i = 1 To antled - 1
            For j = 0 To linjeantal
                lVinkelDelning = j * lvinkel1 * Math.PI / 180

                If SidNr = 0 Then
                    lX = x2 - i * lRadrymd * Math.Sin(lVinkelDelning)
                    lastI = x2 - ((i + 1) * lRadrymd * Math.Sin(lVinkelDelning))
                End If

                If SidNr = 1 Then
                    lX = x1 + i * lRadrymd * Math.Sin(lVinkelDelning)
                    lastI = x1 + (i + 1) * lRadrymd * Math.Sin(lVinkelDelning)
                End If

                lY = MittY - i * lRadrymd * Math.Cos(lVinkelDelning)
                lastJ = MittY - ((i + 1) * lRadrymd * Math.Cos(lVinkelDelning))

                If i > 0 Then
                    e.Graphics.DrawLine(myPen, lX, lY, lastI, lastJ)
                End If

            Next

            linjeantal = linjeantal * 2
            lvinkel1 = lvinkel1 / 2
        Next


        Dim acon As New OleDbConnection(ConnString(""))
        acon.Open()

        Dim bpn As Long = pnAktTavla

        ' Only page 0 resets and loads the person arrays and reads vigsel. Page 1 draws from what
        ' page 0 left in the module variables, so page 0 must be printed first.
        If SidNr = 0 Then

            ReDim p_nr(1), f_nr(1), a_nr(1)

            Dim dbpn(1) As Long

            AnPers(acon, AktTavla, bpn, antled, p_nr, f_nr, dbpn)

            Dim viestring As String = Hamta_Inst(AktTavla, "vigsel", "Install")
            vigsel = 0
            If viestring = "Kvinnan" Then vigsel = 1
            If viestring = "Båda" Then vigsel = 2

        End If

        Dim tavMin As Integer = 0
        Dim tavMax As Integer = 0

        Dim lReminvidd As Single = 0.72 * lRadrymd
        lY = MittY - lReminvidd

        ' tavRad is split at a midpoint that both pages share as a boundary. The Double from the
        ' division is rounded to Integer with banker's rounding: UBound 9 gives 4.5, which becomes
        ' 4.
        If SidNr = 0 Then
            lX = x2 - lReminvidd
            tavMin = 0
            tavMax = UBound(tavRad) / 2
        ElseIf SidNr = 1 Then
            lX = x1

            tavMin = UBound(tavRad) / 2
            tavMax = UBound(tavRad) + 1
        End If


        'äldsta raden
        DocPP_Antavla_RutUppg(1, 0, lX, lY, lReminvidd, 0, 2 * lReminvidd, e, acon, tavMin, tavMax)

        Dim RadRuta As Integer
        Dim rad As New RectangleF
        lY = MittY
        linjeantal = 1
        lStarVinkel = 90
        lVinkel = 180
        ' hojd and vidd are module variables and are overwritten on each call.
        Dim lrHoj As Single = -0.8 * lRadrymd
        hojd = 1.6 * lRadrymd
        vidd = 0.9 * lRadrymd

        If SidNr = 0 Then lX = x2
        If SidNr = 1 Then lX = x1


        For i = 1 To antled - 1

            If SidNr = 0 Then
                lRadie = -i * lRadrymd - lRadrymd + 0.1 * lRadrymd
                lX = x2

            End If

            If SidNr = 1 Then
                lRadie = i * lRadrymd + 0.05 * lRadrymd
                lX = x1
            End If

            ' Box offsets follow the single-page fan, with a 0.05-spacing gap on the right page.
            rad = New RectangleF(lRadie, lrHoj, vidd, hojd)

            'maximala värdet på RadRuta (talet i rutan) vilket
            'är beroende av konstruktionen av de svenska talens relation.
            '1, 2 4, 8  etc. 4-> upphöjt 2=4 minus 1 =3 (1, 2 o 3 i åldersgraden 2)
            '1, 2 4, 8, 16, 32  etc 5-> 2 upphöjt 3= 8 minus 1 = 7 (7 i åldersgraden 3)

            For j = 1 To linjeantal

                ' Page 0 numbers the first half of each generation and page 1 the second. For i=2,
                ' page 0 gets 4 and 5, while page 1 adds 2^(i-1) and gets 6 and 7.
                If SidNr = 0 Then
                    RadRuta = j - 1 + (2 ^ i)
                End If

                If SidNr = 1 Then
                    RadRuta = j - 1 + (2 ^ i) + (2 ^ (i - 1))
                End If

                If SidNr = 0 Then
                    ' Rotation is 90 minus the sector centre. For i=2, lStarVinkel 45 and lVinkel
                    ' 90 give 45 and -45 on page 0; page 1 uses the negated form.
                    lVinkelDelning = 90 - lStarVinkel - (lVinkel * (j - 1))
                End If

                If SidNr = 1 Then
                    lVinkelDelning = -90 + lStarVinkel + (lVinkel * (j - 1))
                End If

                DocPP_Antavla_SolFjader_RutUppgift(RadRuta, i, lX, lY, lVinkelDelning, rad, e, acon)

            Next

            linjeantal = linjeantal * 2
            lStarVinkel = lStarVinkel / 2
            lVinkel = lVinkel / 2


            ' The box top moves toward the centre as sectors narrow, with different steps for
            ' generations 1 to 3, 4, 5 and 6; from generation 7 on it stays fixed. hojd shrinks by
            ' 0.7 from generation 3 and by 0.49 from generation 6.
            If i < 4 Then
                lrHoj = (lrHoj / 2) - (i * 0.15 * lRadrymd)
            End If

            'minns att vid ett nummer i svensk relas är de fyra första lodräta
            'de kvarvarande läggs vågrätt
            If i = 4 Then
                lrHoj = lrHoj / 2
            End If

            If i = 5 Then
                lrHoj = (lrHoj / 2) - (i * 0.02 * lRadrymd)
            End If

            If i = 6 Then
                lrHoj = lrHoj / 2
            End If

            If i > 2 Then
                hojd = (hojd * 0.7)
            End If

            If i > 5 Then
                hojd = (hojd * 0.7)
            End If
        Next

        acon.Close()
    End Sub

    ''' <summary>
    ''' Draws a quarter fan per page, centred on the bottom corner: (x2, y2) on page 0 and (x1, y2)
    ''' on page 1. It is sized by width and fills that page's half of each generation. tavRad is
    ''' saved on page 0 and restored at the end, because boxes beyond generation 6 are drawn with it
    ''' cut to one element.
    ''' </summary>
    Private Sub DocPP_Antavla_SolFjader3(ByVal x1 As Integer, ByVal x2 As Integer, ByVal y1 As Integer, ByVal y2 As Integer, ByVal e As PrintPageEventArgs)

    'skriver storleksanpassad solfjäderformad tavla på PP-skrivare. rymer 3 rutor i varje ledband.

        On Error Resume Next

        Dim i As Integer = 0
        Dim j As Integer = 0
        Dim k As Integer = 0
        Dim radie0 As Integer = 0
        ' Spacing comes from the page width, so antled rings reach from one edge to the other;
        ' width 1000 with antled 5 gives 200.
        Dim lRadrymd As Integer = (x2 - x1) / antled
        Dim sign As Integer = -1
        Dim u As Integer
        Dim v As Integer
        Dim lVinkel As Single = 90
        Dim lVinkelDelning As Single = 0
        Dim lX1 As Single = 0
        Dim lY1 As Single = 0
        Dim lY2 As Single = 0
        Dim x3 As Integer
        Dim y3 As Integer
        Dim x4 As Integer

        Dim AntRcnt = 1
        myPen.Width = AntRcnt

        ' Raises the fan's baseline to leave room below it, more when there are four or fewer
        ' generations.
        y2 = y2 - 180

        If antled < 4 Then
            y2 = y2 - 75
        End If
        If antled = 4 Then
            y2 = y2 - 50
        End If

        Dim DBPosNr As Long = 0
        Dim x As Integer = 0
        Dim lReminvidd As Single = 0
        Dim lReminAvstand As Single = 0
        Dim lRemaxHojd As Single = 0
        Dim cn As OleDbConnection
        Dim tavMin As Integer = 0
        Dim tavMax As Integer = 0
        Dim RemPosition As Integer


        'spara originaltavlan 
        If SidNr = 0 Then

            ' Only page 0 takes the copy, so page 1 restores from the page-0 state.
            For i = 0 To UBound(tavRad)
                If i > UBound(tempRad) Then ReDim Preserve tempRad(i)
                tempRad(i) = tavRad(i)
            Next
        End If


        For i = 1 To antled

            radie0 = lRadrymd * i
            v = y2 - radie0
            lVinkel = 90
            ' Page 0 draws the upper-left quarter (start 180, sweep 90) and page 1 the upper-right
            ' (start 270). The innermost ring gets 180 degrees, a half disc.
            If SidNr = 0 Then
                u = x2 - radie0
                lVinkelDelning = 180
                If i = 1 Then
                    lVinkelDelning = 90
                    lVinkel = 180
                End If
            Else
                u = x1 - radie0
                lVinkelDelning = 270
                If i = 1 Then
                    lVinkel = 180
                End If
            End If

            e.Graphics.DrawArc(myPen, New Rectangle(u, v, 2 * radie0, 2 * radie0), lVinkelDelning, lVinkel)
        Next

        For i = 1 To antled - 1

            ' sign+2 runs 1, 2, 4, 8 (sign goes -1, 0, 2, 6), so band i gets 2^(i-1) sectors of
            ' lVinkel degrees each. j=0 is the horizontal baseline and the last line is always
            ' vertical.
            For j = 0 To (sign + 2)
                lVinkelDelning = j * lVinkel * Math.PI / 180

                v = y2 - i * lRadrymd * Math.Sin(lVinkelDelning)
                y3 = y2 - (i + 1) * lRadrymd * Math.Sin(lVinkelDelning)

                If SidNr = 0 Then
                    u = x2 - i * lRadrymd * Math.Cos(lVinkelDelning)
                    x3 = x2 - (i + 1) * lRadrymd * Math.Cos(lVinkelDelning)
                Else
                    u = x1 + i * lRadrymd * Math.Cos(lVinkelDelning)
                    x3 = x1 + (i + 1) * lRadrymd * Math.Cos(lVinkelDelning)
                End If

                e.Graphics.DrawLine(myPen, u, v, x3, y3)

            Next

            sign = 2 + (sign * 2)
            lVinkel = lVinkel / 2 'vinkeln minskas till halva i varje nytt varv

        Next

        DBPosNr = 0
        x = 0
        lReminvidd = 0
        lReminAvstand = 0
        lRemaxHojd = 0

        cn = New OleDbConnection(ConnString(""))
        cn.Open()
        DBPosNr = pnAktTavla

        If SidNr = 0 Then

            ReDim p_nr(1), f_nr(1), a_nr(1)

            Dim dbpn() As Long
            ReDim dbpn(1)
            AnPers(cn, AktTavla, DBPosNr, antled, p_nr, f_nr, dbpn)

            Dim viestring As String = Hamta_Inst(AktTavla, "vigsel", "Install")
            vigsel = 0
            If viestring = "Kvinnan" Then vigsel = 1
            If viestring = "Båda" Then vigsel = 2

        End If
        tavMin = 0
        tavMax = 0
        lReminvidd = 0.72 * lRadrymd
        v = y2 - lReminvidd

        If SidNr = 0 Then
            u = x2 - lReminvidd
        Else
            u = x1
        End If

        If SidNr = 0 Then
            ' tavRad is split at its midpoint, as in the other two-page fan: page 0 ends where
            ' page 1 begins.
            tavMax = UBound(tavRad) / 2
        Else
            tavMin = UBound(tavRad) / 2
            tavMax = UBound(tavRad) + 1
        End If

        'äldsta raden
        DocPP_Antavla_RutUppg(1, 0, u, v, lReminvidd, 0, 2 * lReminvidd, e, cn, tavMin, tavMax)

        sign = 1
        lVinkel = 45
        lY1 = 2 * lRadrymd
        lY2 = 4 * lRadrymd
        lX1 = 0.9 * lRadrymd
        v = y2

        Dim rad As New RectangleF

        For i = 1 To antled - 1

            ' This is the x offset from the fan centre. Page 1 spans 1.02i to 1.02i+0.9 spacings,
            ' and page 0 is mirrored with an extra 0.85; for example, i=1 gives -1.87 to -0.97.
            ' For i=1 the box is 1.2 spacings above and below the baseline.
            lReminvidd = i * 1.02
            If SidNr = 0 Then lReminvidd = lReminvidd + 0.85

            lReminvidd = lReminvidd * lRadrymd
            If SidNr = 0 Then lReminvidd = lReminvidd * (-1)

            If i = 1 Then
                rad = New RectangleF(lReminvidd, -0.6 * lY1, lX1, 0.6 * lY2)
            Else
                rad = New RectangleF(lReminvidd, -lY1, lX1, lY2)
            End If


            ' Page 0 walks j up from 1 to sign, and page 1 walks down from sign to 1.
            If SidNr = 0 Then
                x3 = 1
                y3 = sign
                x4 = 1
            Else
                x3 = sign
                y3 = 1
                x4 = -1
            End If

            For j = x3 To y3 Step x4

                If SidNr = 0 Then
                    ' For i=2 (sign 2, lVinkel 22.5), page 0 places box 4 at 22.5 and box 5 at
                    ' 67.5 degrees. Page 1 places 7 at -22.5 and 6 at -67.5.
                    RemPosition = j - 1 + (2 ^ i)
                    lVinkelDelning = lVinkel + (2 * lVinkel * (j - 1))
                    x = x2
                Else
                    RemPosition = j - 1 + (2 ^ i) + sign
                    lVinkelDelning = -(lVinkel + 2 * lVinkel * (sign - j))
                    x = x1
                End If

                ' From generation 7 on, tavRad holds one element while boxes are drawn; the end of
                ' the method puts back the saved rows.
                If i > 6 Then
                    ReDim Preserve tavRad(0)
                End If

                'skrivs talnyckeln och pos.nr, ort, datum, namn
                DocPP_Antavla_SolFjader_RutUppgift(RemPosition, i, x, v, lVinkelDelning, rad, e, cn)


            Next

            sign = sign * 2
            lVinkel = lVinkel / 2
            lY1 = (lY1 / 2) + (i * 0.008 * lRadrymd)
            lY2 = (lY2 / 2) + (i * 0.02 * lRadrymd)

        Next

        cn.Close()

        ' tavRad is resized to the saved copy and refilled, so later code sees the rows saved on
        ' page 0.
        ReDim Preserve tavRad(UBound(tempRad))

        For i = 0 To UBound(tempRad)
            tavRad(i) = tempRad(i)
        Next

    End Sub

End Module
