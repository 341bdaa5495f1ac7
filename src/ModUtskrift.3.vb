' Draws a decorative border around a rectangle on a printed page and returns how far that border
' reaches outside the rectangle. The style, ring count, size and pen width come from the "Print"
' settings through Hamta_Inst when skarp is True; otherwise fixed defaults are used. One chain of
' RamTyp comparisons picks a single drawing recipe. Most recipes call Graphics directly, while
' triangles, turned squares and meanders go to DocPP_RitaTriangel, DocPP_RitaVridenKvadrat and
' DocPP_RitaMeander with the same pen and event arguments. It also reads module state (ramFarg,
' printRubrikFont, Rubrik, SolfjaderNr, SidNr), so those must be set before the print page event
' calls in.
Partial Module ModUtskrift
    ''' <summary>
    ''' x1,y1 and x2,y2 are the top-left and bottom-right corners of the inner rectangle, and the
    ''' recipes draw on or outside those edges, ring by ring outward. The Integer result is RamHojd
    ''' as the chosen branch leaves it: the extra depth the border occupies. It is 0 when RamTyp
    ''' matches no branch, or when the straight-corner style draws partial sides for SolfjaderNr 2,
    ''' 3 or 4.
    ''' </summary>
    Private Function DocPP_RitaSjalvaRamen(ByVal x1 As Integer, ByVal x2 As Integer, ByVal y1 As Integer, ByVal y2 As Integer, ByVal e As System.Drawing.Printing.PrintPageEventArgs) As Integer
        '  Ritar den egna ramen.
        On Error Resume Next
        ' These defaults give one ring of straight corners with size 5 and pen width 1. They apply
        ' whenever skarp is False or a stored setting is empty.
        Dim RamTyp As String = "Raka hörn"
        ' For the ring-based styles this is the number of nested outlines. For the
        ' repeating-pattern styles it is instead the number of elements or intervals along the top
        ' and bottom, with about 1.5 times as many on the sides.
        Dim RamAntal As Integer = 1
        Dim RamMatt As Integer = 5
        Dim RamTjock As Integer = 1
        ' Height of one line of the title font on this page's Graphics. Only the straight-corner
        ' style uses it, to place the rule under the title.
        Dim rubrikHojd As Single = printRubrikFont.GetHeight(e.Graphics)
        ' The pen uses ramFarg. Its width is set once the settings are read, and it is disposed on
        ' both return paths.
        Dim myPen As New System.Drawing.Pen(ramFarg)
        If skarp = True Then
            ' EFfektiv ram på utskriften skiljer sig från den på skärmen!
            If Hamta_Inst("Print", "ramtyp", "Install").ToString <> "" Then RamTyp = Hamta_Inst("Print", "ramtyp", "Install")
            If Hamta_Inst("Print", "ramAntal", "Install").ToString <> "" Then RamAntal = Hamta_Inst("Print", "ramAntal", "Install")
            If Hamta_Inst("Print", "ramMatt", "Install").ToString <> "" Then RamMatt = Hamta_Inst("Print", "ramMatt", "Install")
            If Hamta_Inst("Print", "ramTjock", "Install").ToString <> "" Then RamTjock = Hamta_Inst("Print", "ramTjock", "Install")
        End If
        ' Scales the stored size by 4, so the default 5 becomes 20 drawing units. The result is
        ' always a multiple of 4. The recipes use it as ring spacing, corner radius, tick length,
        ' square side or circle diameter.
        RamMatt = 4 * RamMatt
        ' Set after the settings are read, so the stored thickness applies to every stroke below.
        myPen.Width = RamTjock

        ' Width and height of the inner rectangle. The pattern styles divide these by the element
        ' count to get their spacing.
        Dim bredd As Integer = x2 - x1
        Dim hojd As Integer = y2 - y1
        Dim ytterkant, xtra, xStart, ram2 As Single
        Dim antalRutor, iLuker, iLuker2 As Integer
        ' Starting at 0 means a style that never sets it, including an unrecognised RamTyp,
        ' returns 0.
        Dim RamHojd As Integer = 0
        ' Varje ram RamMatt större än den innanför. 
        ' OBS! men kolla om texten får plats! RamHojd justeras med hället dvs (ramAntal - 1) * (ramMatt+tjocklek)
        If RamTyp = "Raka hörn" Then
            ' Dessa enkla rutor som skiljer sig från övriga genom att inte innehålla någon slinga.
            ' ett hål bort hörnen. Skall avges i varje abstand, mellan?
            For iLuker = 0 To RamAntal - 1
                ' Each pass moves the whole outline up and left by RamMatt*iLuker without resizing
                ' it. For SolfjaderNr 2 or 3 the frame is split over two pages. SidNr 0 draws top,
                ' left and bottom, leaving the right side open. SidNr 1 draws top, right and
                ' bottom, leaving the left side open. Any other SidNr draws nothing.
                If SolfjaderNr = 2 Or SolfjaderNr = 3 Then
                    If SidNr = 0 Then
                        e.Graphics.DrawLine(myPen, x1 - RamMatt * iLuker, y1 - RamMatt * iLuker, x2 - RamMatt * iLuker, y1 - RamMatt * iLuker)
                        e.Graphics.DrawLine(myPen, x1 - RamMatt * iLuker, y1 - RamMatt * iLuker, x1 - RamMatt * iLuker, y2 - RamMatt * iLuker)
                        e.Graphics.DrawLine(myPen, x1 - RamMatt * iLuker, y2 - RamMatt * iLuker, x2 - RamMatt * iLuker, y2 - RamMatt * iLuker)
                    ElseIf SidNr = 1 Then
                        e.Graphics.DrawLine(myPen, x1 - RamMatt * iLuker, y1 - RamMatt * iLuker, x2 - RamMatt * iLuker, y1 - RamMatt * iLuker)
                        e.Graphics.DrawLine(myPen, x2 - RamMatt * iLuker, y1 - RamMatt * iLuker, x2 - RamMatt * iLuker, y2 - RamMatt * iLuker)
                        e.Graphics.DrawLine(myPen, x1 - RamMatt * iLuker, y2 - RamMatt * iLuker, x2 - RamMatt * iLuker, y2 - RamMatt * iLuker)
                    End If
                ElseIf SolfjaderNr = 4 Then
                    ' For SolfjaderNr 4 the frame is split over four pages, each drawing the two
                    ' sides that meet at its own outer corner. SidNr 0 draws top and left, 1 draws
                    ' top and right, 2 draws left and bottom, and 3 draws right and bottom.
                    If SidNr = 0 Then
                        e.Graphics.DrawLine(myPen, x1 - RamMatt * iLuker, y1 - RamMatt * iLuker, x2 - RamMatt * iLuker, y1 - RamMatt * iLuker)
                        e.Graphics.DrawLine(myPen, x1 - RamMatt * iLuker, y1 - RamMatt * iLuker, x1 - RamMatt * iLuker, y2 - RamMatt * iLuker)
                    ElseIf SidNr = 1 Then
                        e.Graphics.DrawLine(myPen, x1 - RamMatt * iLuker, y1 - RamMatt * iLuker, x2 - RamMatt * iLuker, y1 - RamMatt * iLuker)
                        e.Graphics.DrawLine(myPen, x2 - RamMatt * iLuker, y1 - RamMatt * iLuker, x2 - RamMatt * iLuker, y2 - RamMatt * iLuker)
                    ElseIf SidNr = 2 Then
                        e.Graphics.DrawLine(myPen, x1 - RamMatt * iLuker, y1 - RamMatt * iLuker, x1 - RamMatt * iLuker, y2 - RamMatt * iLuker)
                        e.Graphics.DrawLine(myPen, x1 - RamMatt * iLuker, y2 - RamMatt * iLuker, x2 - RamMatt * iLuker, y2 - RamMatt * iLuker)
                    ElseIf SidNr = 3 Then
                        e.Graphics.DrawLine(myPen, x2 - RamMatt * iLuker, y1 - RamMatt * iLuker, x2 - RamMatt * iLuker, y2 - RamMatt * iLuker)
                        e.Graphics.DrawLine(myPen, x1 - RamMatt * iLuker, y2 - RamMatt * iLuker, x2 - RamMatt * iLuker, y2 - RamMatt * iLuker)
                    End If
                Else
                    ' Any other SolfjaderNr draws closed rectangles that grow by RamMatt on every
                    ' side per ring. RamHojd ends as the last ring's offset: RamMatt 20 and
                    ' RamAntal 3 give rings at 0, 20 and 40, and RamHojd 40. The split-page cases
                    ' leave RamHojd at 0.
                    e.Graphics.DrawRectangle(myPen, x1 - RamMatt * iLuker, y1 - RamMatt * iLuker, bredd + 2 * RamMatt * iLuker, hojd + 2 * RamMatt * iLuker)
                    RamHojd = RamMatt * iLuker
                End If
            Next iLuker
            ' Returns before the title rule when there is no title, and on SolfjaderNr 4 pages 2
            ' and 3, which draw no top side. The pen is disposed here because this path skips the
            ' disposal at the end.
            If Rubrik = "" Or (SolfjaderNr = 4 And SidNr > 1) Then myPen.Dispose() : Return RamHojd
            Dim vridenRamUtanRubrik As Boolean = False
            ' The rule under the title is suppressed when the "rubovanram" setting reads exactly
            ' "True".
            vridenRamUtanRubrik = (Hamta_Inst("Print", "rubovanram", "Install") = "True")
            ' Draws a horizontal rule across the inner rectangle, one title-font line below its
            ' top edge. Only this style draws the rule.
            If Rubrik <> "" And Not vridenRamUtanRubrik Then e.Graphics.DrawLine(myPen, x1, y1 + rubrikHojd, x2, y1 + rubrikHojd)

        ElseIf RamTyp = "Runda hörn" Then
            ' xtra is the corner radius and ytterkant the 4-unit gap between rings. Each ring
            ' pushes its four sides outward by iLuker*4, and every side stops xtra short of the
            ' corners.
            xtra = RamMatt
            ytterkant = 4
            For iLuker = 0 To RamAntal - 1
                e.Graphics.DrawLine(myPen, x1 + xtra, y1 - iLuker * ytterkant, x2 - xtra, y1 - iLuker * ytterkant)
                ' Each corner arc keeps a fixed centre, xtra inside the inner corner on both axes,
                ' while its square of side 2*(xtra+iLuker*4) grows the radius so the arc meets
                ' that ring's shifted sides. For the top-right corner with xtra 20 and iLuker 1,
                ' the square starts at x2-44, y1-4 with side 48. The 270-to-360 sweep then runs
                ' from (x2-20, y1-4) to (x2+4, y1+20). GDI+ measures angles clockwise from the
                ' positive x axis, so 270 points straight up.
                e.Graphics.DrawArc(myPen, New Rectangle(x2 - 2 * xtra - iLuker * ytterkant, y1 - iLuker * ytterkant, 2 * (xtra + iLuker * ytterkant), 2 * (xtra + iLuker * ytterkant)), 270, 90)
                e.Graphics.DrawLine(myPen, x2 + iLuker * ytterkant, y1 + xtra, x2 + iLuker * ytterkant, y2 - xtra)
                e.Graphics.DrawArc(myPen, New Rectangle(x2 - 2 * xtra - iLuker * ytterkant, y2 - 2 * xtra - iLuker * ytterkant, 2 * (xtra + iLuker * ytterkant), 2 * (xtra + iLuker * ytterkant)), 0, 90)
                e.Graphics.DrawLine(myPen, x1 - iLuker * ytterkant, y1 + xtra, x1 - iLuker * ytterkant, y2 - xtra)
                e.Graphics.DrawArc(myPen, New Rectangle(x1 - iLuker * ytterkant, y1 - iLuker * ytterkant, 2 * (xtra + iLuker * ytterkant), 2 * (xtra + iLuker * ytterkant)), 180, 90)
                e.Graphics.DrawLine(myPen, x1 + xtra, y2 + iLuker * ytterkant, x2 - xtra, y2 + iLuker * ytterkant)
                e.Graphics.DrawArc(myPen, New Rectangle(x1 - iLuker * ytterkant, y2 - 2 * xtra - iLuker * ytterkant, 2 * (xtra + iLuker * ytterkant), 2 * (xtra + iLuker * ytterkant)), 90, 90)
            Next iLuker
            ' Depth is the distance from the innermost to the outermost ring, so RamAntal 3 gives
            ' 2*4 = 8.
            RamHojd = (RamAntal - 1) * ytterkant

        ElseIf RamTyp = "Extra runda hörn" Then
            ' The sides match the rounded style, but each corner arc is centred on the inner
            ' rectangle's corner point itself. At the top-right, the square starting at
            ' x2-xtra-iLuker*4 has its centre at exactly x2, y1.
            xtra = RamMatt
            ytterkant = 4
            For iLuker = 0 To RamAntal - 1
                e.Graphics.DrawLine(myPen, x1 + xtra, y1 - iLuker * ytterkant, x2 - xtra, y1 - iLuker * ytterkant)
                e.Graphics.DrawLine(myPen, x2 + iLuker * ytterkant, y1 + xtra, x2 + iLuker * ytterkant, y2 - xtra)
                e.Graphics.DrawLine(myPen, x1 + xtra, y2 + iLuker * ytterkant, x2 - xtra, y2 + iLuker * ytterkant)
                e.Graphics.DrawLine(myPen, x1 - iLuker * ytterkant, y1 + xtra, x1 - iLuker * ytterkant, y2 - xtra)
                ' Each arc sweeps 270 degrees and leaves out only the quarter pointing into the
                ' frame, which is 90 to 180 at the top-right. The corner is therefore drawn as a
                ' loop around the corner point, with radius xtra+iLuker*4. The three following
                ' arcs rotate the same gap for the other corners.
                e.Graphics.DrawArc(myPen, New Rectangle(x2 - xtra - iLuker * ytterkant, y1 - xtra - iLuker * ytterkant, 2 * (xtra + iLuker * ytterkant), 2 * (xtra + iLuker * ytterkant)), 180, 270)
                e.Graphics.DrawArc(myPen, New Rectangle(x2 - xtra - iLuker * ytterkant, y2 - xtra - iLuker * ytterkant, 2 * (xtra + iLuker * ytterkant), 2 * (xtra + iLuker * ytterkant)), 270, 270)
                e.Graphics.DrawArc(myPen, New Rectangle(x1 - xtra - iLuker * ytterkant, y2 - xtra - iLuker * ytterkant, 2 * (xtra + iLuker * ytterkant), 2 * (xtra + iLuker * ytterkant)), 0, 270)
                e.Graphics.DrawArc(myPen, New Rectangle(x1 - xtra - iLuker * ytterkant, y1 - xtra - iLuker * ytterkant, 2 * (xtra + iLuker * ytterkant), 2 * (xtra + iLuker * ytterkant)), 90, 270)
            Next iLuker
            RamHojd = (RamAntal - 1) * ytterkant

        ElseIf RamTyp = "Dubbelt runda hörn" Then
            ' Sides stop 2*xtra short of each corner. Two quarter arcs bridge each corner, giving
            ' a stepped, double-rounded outline.
            xtra = RamMatt
            ytterkant = 4
            For iLuker = 0 To RamAntal - 1
                e.Graphics.DrawLine(myPen, x1 + 2 * xtra, y1 - iLuker * ytterkant, x2 - 2 * xtra, y1 - iLuker * ytterkant)
                e.Graphics.DrawLine(myPen, x2 + iLuker * ytterkant, y1 + 2 * xtra, x2 + iLuker * ytterkant, y2 - 2 * xtra)
                e.Graphics.DrawLine(myPen, x1 + 2 * xtra, y2 + iLuker * ytterkant, x2 - 2 * xtra, y2 + iLuker * ytterkant)
                e.Graphics.DrawLine(myPen, x1 - iLuker * ytterkant, y1 + 2 * xtra, x1 - iLuker * ytterkant, y2 - 2 * xtra)
                ' At the top-right, the first arc is centred at (x2-2*xtra, y1+xtra) and starts
                ' where the top side ends. The second is centred at (x2-xtra, y1+2*xtra) and ends
                ' where the right side begins. For ring 0 both arcs meet at (x2-xtra, y1+xtra).
                ' Outer rings keep the same centres with radii larger by iLuker*4. The other three
                ' pairs mirror this.
                e.Graphics.DrawArc(myPen, New Rectangle(x2 - 3 * xtra - iLuker * ytterkant, y1 - iLuker * ytterkant, 2 * (xtra + iLuker * ytterkant), 2 * (xtra + iLuker * ytterkant)), 270, 90)
                e.Graphics.DrawArc(myPen, New Rectangle(x2 - 2 * xtra - iLuker * ytterkant, y1 + xtra - iLuker * ytterkant, 2 * (xtra + iLuker * ytterkant), 2 * (xtra + iLuker * ytterkant)), 270, 90)
                e.Graphics.DrawArc(myPen, New Rectangle(x2 - 2 * xtra - iLuker * ytterkant, y2 - 3 * xtra - iLuker * ytterkant, 2 * (xtra + iLuker * ytterkant), 2 * (xtra + iLuker * ytterkant)), 0, 90)
                e.Graphics.DrawArc(myPen, New Rectangle(x2 - 3 * xtra - iLuker * ytterkant, y2 - 2 * xtra - iLuker * ytterkant, 2 * (xtra + iLuker * ytterkant), 2 * (xtra + iLuker * ytterkant)), 0, 90)
                e.Graphics.DrawArc(myPen, New Rectangle(x1 - iLuker * ytterkant, y2 - 3 * xtra - iLuker * ytterkant, 2 * (xtra + iLuker * ytterkant), 2 * (xtra + iLuker * ytterkant)), 90, 90)
                e.Graphics.DrawArc(myPen, New Rectangle(x1 + xtra - iLuker * ytterkant, y2 - 2 * xtra - iLuker * ytterkant, 2 * (xtra + iLuker * ytterkant), 2 * (xtra + iLuker * ytterkant)), 90, 90)
                e.Graphics.DrawArc(myPen, New Rectangle(x1 - iLuker * ytterkant, y1 + xtra - iLuker * ytterkant, 2 * (xtra + iLuker * ytterkant), 2 * (xtra + iLuker * ytterkant)), 180, 90)
                e.Graphics.DrawArc(myPen, New Rectangle(x1 + xtra - iLuker * ytterkant, y1 - iLuker * ytterkant, 2 * (xtra + iLuker * ytterkant), 2 * (xtra + iLuker * ytterkant)), 180, 90)
            Next iLuker
            RamHojd = (RamAntal - 1) * ytterkant

        ElseIf RamTyp = "Dekorlist 1" Then
            ' Each side is split at its midpoint into two straight halves. Their outer ends are
            ' held back xtra+16 (4*ytterkant) from the corners and their inner ends xtra from the
            ' midpoint, leaving a 2*xtra gap in the middle.
            xtra = RamMatt
            ytterkant = 4
            For iLuker = 0 To RamAntal - 1
                e.Graphics.DrawLine(myPen, x1 + xtra + 4 * ytterkant, y1 - iLuker * ytterkant, (x1 + x2) / 2.0F - xtra, y1 - iLuker * ytterkant)
                e.Graphics.DrawLine(myPen, (x1 + x2) / 2.0F + xtra, y1 - iLuker * ytterkant, x2 - xtra - 4 * ytterkant, y1 - iLuker * ytterkant)
                ' Corner pieces are 75-degree arcs whose squares are moved 16 units along the
                ' side. The top-left one starts at the top half's end (x1+16+xtra, y1-iLuker*4)
                ' and curves down toward the left side without reaching it. Its radius grows by 4
                ' per ring.
                e.Graphics.DrawArc(myPen, New Rectangle(x1 - iLuker * ytterkant + 4 * ytterkant, y1 - iLuker * ytterkant, 2 * (xtra + iLuker * ytterkant), 2 * (xtra + iLuker * ytterkant)), 195, 75)
                e.Graphics.DrawArc(myPen, New Rectangle(x2 - 2 * xtra - iLuker * ytterkant - 4 * ytterkant, y1 - iLuker * ytterkant, 2 * (xtra + iLuker * ytterkant), 2 * (xtra + iLuker * ytterkant)), 270, 75)
                ' The midpoint curls use radius xtra-iLuker*4, which shrinks with each outer ring,
                ' so they are drawn only while it stays positive. With xtra 20, rings 0 to 4 get
                ' curls with radii 20 down to 4, and ring 5 onward gets none.
                If xtra - iLuker * ytterkant > 0 Then
                    ' Two 105-degree curls sit above the top edge, centred at (mid-xtra, y1-xtra)
                    ' and (mid+xtra, y1-xtra). Each begins exactly where a straight half ends at
                    ' the gap. The Single midpoint is rounded when passed to the Integer Rectangle
                    ' constructor.
                    e.Graphics.DrawArc(myPen, New Rectangle((x1 + x2) / 2 - 2 * xtra + iLuker * ytterkant, y1 - 2 * xtra + iLuker * ytterkant, 2 * (xtra - iLuker * ytterkant), 2 * (xtra - iLuker * ytterkant)), 345, 105)
                    e.Graphics.DrawArc(myPen, New Rectangle((x1 + x2) / 2 + iLuker * ytterkant, y1 - 2 * xtra + iLuker * ytterkant, 2 * (xtra - iLuker * ytterkant), 2 * (xtra - iLuker * ytterkant)), 90, 105)
                End If

                ' The bottom edge repeats the top's halves, corner arcs and curls, mirrored below
                ' y2.
                e.Graphics.DrawLine(myPen, x1 + xtra + 4 * ytterkant, y2 + iLuker * ytterkant, (x1 + x2) / 2.0F - xtra, y2 + iLuker * ytterkant)
                e.Graphics.DrawLine(myPen, (x1 + x2) / 2.0F + xtra, y2 + iLuker * ytterkant, x2 - xtra - 4 * ytterkant, y2 + iLuker * ytterkant)
                e.Graphics.DrawArc(myPen, New Rectangle(x1 - iLuker * ytterkant + 4 * ytterkant, y2 - 2 * xtra - iLuker * ytterkant, 2 * (xtra + iLuker * ytterkant), 2 * (xtra + iLuker * ytterkant)), 90, 75)
                e.Graphics.DrawArc(myPen, New Rectangle(x2 - 2 * xtra - iLuker * ytterkant - 4 * ytterkant, y2 - 2 * xtra - iLuker * ytterkant, 2 * (xtra + iLuker * ytterkant), 2 * (xtra + iLuker * ytterkant)), 15, 75)
                If xtra - iLuker * ytterkant > 0 Then
                    e.Graphics.DrawArc(myPen, New Rectangle((x1 + x2) / 2 - 2 * xtra + iLuker * ytterkant, y2 + iLuker * ytterkant, 2 * (xtra - iLuker * ytterkant), 2 * (xtra - iLuker * ytterkant)), 270, 105)
                    e.Graphics.DrawArc(myPen, New Rectangle((x1 + x2) / 2 + iLuker * ytterkant, y2 + iLuker * ytterkant, 2 * (xtra - iLuker * ytterkant), 2 * (xtra - iLuker * ytterkant)), 165, 105)
                End If

                ' The left edge uses the same scheme turned vertical. The side sits at x1-iLuker*4
                ' and is split at (y1+y2)/2, with its curls to the left of x1.
                e.Graphics.DrawLine(myPen, x1 - iLuker * ytterkant, y1 + xtra + 4 * ytterkant, x1 - iLuker * ytterkant, (y1 + y2) / 2.0F - xtra)
                e.Graphics.DrawLine(myPen, x1 - iLuker * ytterkant, (y1 + y2) / 2.0F + xtra, x1 - iLuker * ytterkant, y2 - xtra - 4 * ytterkant)
                e.Graphics.DrawArc(myPen, New Rectangle(x1 - iLuker * ytterkant, y1 - iLuker * ytterkant + 4 * ytterkant, 2 * (xtra + iLuker * ytterkant), 2 * (xtra + iLuker * ytterkant)), 180, 75)
                e.Graphics.DrawArc(myPen, New Rectangle(x1 - iLuker * ytterkant, y2 - 2 * xtra - iLuker * ytterkant - 4 * ytterkant, 2 * (xtra + iLuker * ytterkant), 2 * (xtra + iLuker * ytterkant)), 105, 75)
                If xtra - iLuker * ytterkant > 0 Then
                    e.Graphics.DrawArc(myPen, New Rectangle(x1 - 2 * xtra + iLuker * ytterkant, (y1 + y2) / 2 - 2 * xtra + iLuker * ytterkant, 2 * (xtra - iLuker * ytterkant), 2 * (xtra - iLuker * ytterkant)), 0, 105)
                    e.Graphics.DrawArc(myPen, New Rectangle(x1 - 2 * xtra + iLuker * ytterkant, (y1 + y2) / 2 + iLuker * ytterkant, 2 * (xtra - iLuker * ytterkant), 2 * (xtra - iLuker * ytterkant)), 255, 105)
                End If

                ' The right edge mirrors the left, at x2+iLuker*4 with its curls to the right of
                ' x2.
                e.Graphics.DrawLine(myPen, x2 + iLuker * ytterkant, y1 + xtra + 4 * ytterkant, x2 + iLuker * ytterkant, (y1 + y2) / 2.0F - xtra)
                e.Graphics.DrawLine(myPen, x2 + iLuker * ytterkant, (y1 + y2) / 2.0F + xtra, x2 + iLuker * ytterkant, y2 - xtra - 4 * ytterkant)
                e.Graphics.DrawArc(myPen, New Rectangle(x2 - 2 * xtra - iLuker * ytterkant, y1 - iLuker * ytterkant + 4 * ytterkant, 2 * (xtra + iLuker * ytterkant), 2 * (xtra + iLuker * ytterkant)), 285, 75)
                e.Graphics.DrawArc(myPen, New Rectangle(x2 - 2 * xtra - iLuker * ytterkant, y2 - 2 * xtra - iLuker * ytterkant - 4 * ytterkant, 2 * (xtra + iLuker * ytterkant), 2 * (xtra + iLuker * ytterkant)), 0, 75)
                If xtra - iLuker * ytterkant > 0 Then
                    e.Graphics.DrawArc(myPen, New Rectangle(x2 + iLuker * ytterkant, (y1 + y2) / 2 - 2 * xtra + iLuker * ytterkant, 2 * (xtra - iLuker * ytterkant), 2 * (xtra - iLuker * ytterkant)), 75, 105)
                    e.Graphics.DrawArc(myPen, New Rectangle(x2 + iLuker * ytterkant, (y1 + y2) / 2 + iLuker * ytterkant, 2 * (xtra - iLuker * ytterkant), 2 * (xtra - iLuker * ytterkant)), 180, 105)
                End If
            Next iLuker
            ' Depth counts the ring spacing only, so RamAntal 3 gives 8 whatever xtra is.
            RamHojd = (RamAntal - 1) * ytterkant

        ElseIf RamTyp = "Dekorlist 2" Then
            ' Sides run from xtra inside each corner to 1.5*xtra either side of the midpoint,
            ' leaving a 3*xtra gap. Four shrinking curls per side sit at the two corners and at
            ' the two ends of the gap, under the same positive-radius check as the previous style.
            xtra = RamMatt
            ytterkant = 4
            For iLuker = 0 To RamAntal - 1
                e.Graphics.DrawLine(myPen, x1 + xtra, y1 - iLuker * ytterkant, (x1 + x2) / 2.0F - 3 * xtra / 2, y1 - iLuker * ytterkant)
                e.Graphics.DrawLine(myPen, (x1 + x2) / 2.0F + 3 * xtra / 2, y1 - iLuker * ytterkant, x2 - xtra, y1 - iLuker * ytterkant)
                If xtra - iLuker * ytterkant > 0 Then
                    ' The top-left curl is centred at (x1+xtra, y1-xtra). Its 90-degree start
                    ' point (x1+xtra, y1-iLuker*4) is exactly where this ring's top line begins,
                    ' so curl and line join.
                    e.Graphics.DrawArc(myPen, New Rectangle(x1 + iLuker * ytterkant, y1 - 2 * xtra + iLuker * ytterkant, 2 * (xtra - iLuker * ytterkant), 2 * (xtra - iLuker * ytterkant)), 90, 105)
                    e.Graphics.DrawArc(myPen, New Rectangle(x2 - 2 * xtra + iLuker * ytterkant, y1 - 2 * xtra + iLuker * ytterkant, 2 * (xtra - iLuker * ytterkant), 2 * (xtra - iLuker * ytterkant)), 345, 105)
                    e.Graphics.DrawArc(myPen, New Rectangle((x1 + x2) / 2 - 5 * xtra / 2 + iLuker * ytterkant, y1 - 2 * xtra + iLuker * ytterkant, 2 * (xtra - iLuker * ytterkant), 2 * (xtra - iLuker * ytterkant)), 345, 105)
                    e.Graphics.DrawArc(myPen, New Rectangle((x1 + x2) / 2 + xtra / 2 + iLuker * ytterkant, y1 - 2 * xtra + iLuker * ytterkant, 2 * (xtra - iLuker * ytterkant), 2 * (xtra - iLuker * ytterkant)), 90, 105)
                End If

                ' The left, bottom and right edges repeat the top's layout, turned or mirrored,
                ' with their curls outside the edge.
                e.Graphics.DrawLine(myPen, x1 - iLuker * ytterkant, y1 + xtra, x1 - iLuker * ytterkant, (y1 + y2) / 2.0F - 3 * xtra / 2)
                e.Graphics.DrawLine(myPen, x1 - iLuker * ytterkant, (y1 + y2) / 2.0F + 3 * xtra / 2, x1 - iLuker * ytterkant, y2 - xtra)
                If xtra - iLuker * ytterkant > 0 Then
                    e.Graphics.DrawArc(myPen, New Rectangle(x1 - 2 * xtra + iLuker * ytterkant, y1 + iLuker * ytterkant, 2 * (xtra - iLuker * ytterkant), 2 * (xtra - iLuker * ytterkant)), 255, 105)
                    e.Graphics.DrawArc(myPen, New Rectangle(x1 - 2 * xtra + iLuker * ytterkant, y2 - 2 * xtra + iLuker * ytterkant, 2 * (xtra - iLuker * ytterkant), 2 * (xtra - iLuker * ytterkant)), 0, 105)
                    e.Graphics.DrawArc(myPen, New Rectangle(x1 - 2 * xtra + iLuker * ytterkant, (y1 + y2) / 2 - 5 * xtra / 2 + iLuker * ytterkant, 2 * (xtra - iLuker * ytterkant), 2 * (xtra - iLuker * ytterkant)), 0, 105)
                    e.Graphics.DrawArc(myPen, New Rectangle(x1 - 2 * xtra + iLuker * ytterkant, (y1 + y2) / 2 + xtra / 2 + iLuker * ytterkant, 2 * (xtra - iLuker * ytterkant), 2 * (xtra - iLuker * ytterkant)), 255, 105)
                End If

                e.Graphics.DrawLine(myPen, x1 + xtra, y2 + iLuker * ytterkant, (x1 + x2) / 2.0F - 3 * xtra / 2, y2 + iLuker * ytterkant)
                e.Graphics.DrawLine(myPen, (x1 + x2) / 2.0F + 3 * xtra / 2, y2 + iLuker * ytterkant, x2 - xtra, y2 + iLuker * ytterkant)
                If xtra - iLuker * ytterkant > 0 Then
                    e.Graphics.DrawArc(myPen, New Rectangle(x1 + iLuker * ytterkant, y2 + iLuker * ytterkant, 2 * (xtra - iLuker * ytterkant), 2 * (xtra - iLuker * ytterkant)), 165, 105)
                    e.Graphics.DrawArc(myPen, New Rectangle(x2 - 2 * xtra + iLuker * ytterkant, y2 + iLuker * ytterkant, 2 * (xtra - iLuker * ytterkant), 2 * (xtra - iLuker * ytterkant)), 270, 105)
                    e.Graphics.DrawArc(myPen, New Rectangle((x1 + x2) / 2 - 5 * xtra / 2 + iLuker * ytterkant, y2 + iLuker * ytterkant, 2 * (xtra - iLuker * ytterkant), 2 * (xtra - iLuker * ytterkant)), 270, 105)
                    e.Graphics.DrawArc(myPen, New Rectangle((x1 + x2) / 2 + xtra / 2 + iLuker * ytterkant, y2 + iLuker * ytterkant, 2 * (xtra - iLuker * ytterkant), 2 * (xtra - iLuker * ytterkant)), 165, 105)
                End If

                e.Graphics.DrawLine(myPen, x2 + iLuker * ytterkant, y1 + xtra, x2 + iLuker * ytterkant, (y1 + y2) / 2.0F - 3 * xtra / 2)
                e.Graphics.DrawLine(myPen, x2 + iLuker * ytterkant, (y1 + y2) / 2.0F + 3 * xtra / 2, x2 + iLuker * ytterkant, y2 - xtra)
                If xtra - iLuker * ytterkant > 0 Then
                    e.Graphics.DrawArc(myPen, New Rectangle(x2 + iLuker * ytterkant, y1 + iLuker * ytterkant, 2 * (xtra - iLuker * ytterkant), 2 * (xtra - iLuker * ytterkant)), 180, 105)
                    e.Graphics.DrawArc(myPen, New Rectangle(x2 + iLuker * ytterkant, y2 - 2 * xtra + iLuker * ytterkant, 2 * (xtra - iLuker * ytterkant), 2 * (xtra - iLuker * ytterkant)), 75, 105)
                    e.Graphics.DrawArc(myPen, New Rectangle(x2 + iLuker * ytterkant, (y1 + y2) / 2 - 5 * xtra / 2 + iLuker * ytterkant, 2 * (xtra - iLuker * ytterkant), 2 * (xtra - iLuker * ytterkant)), 75, 105)
                    e.Graphics.DrawArc(myPen, New Rectangle(x2 + iLuker * ytterkant, (y1 + y2) / 2 + xtra / 2 + iLuker * ytterkant, 2 * (xtra - iLuker * ytterkant), 2 * (xtra - iLuker * ytterkant)), 180, 105)
                End If
            Next iLuker
            ' As in the other decorative styles, depth is (RamAntal-1)*4.
            RamHojd = (RamAntal - 1) * ytterkant

        ElseIf RamTyp = "Dekorlist 3" Then
            ' Because RamMatt is a multiple of 4, halving it is exact: 20 gives ram2 = 10.
            ram2 = Math.Round(RamMatt / 2)
            ' Avser de initiala värden.
            Dim x_1, x_2, x_3, x_4, x1M, x2M As Integer
            ' Break points along the top and bottom edges. x_1 and x_4 lie ram2 inside the
            ' corners, and x_2 and x_3 lie 2*ram2 either side of the midpoint. x1M and x2M are the
            ' middles of the two halves, where the line steps. Integer assignment rounds the "/"
            ' results. With x1 100, x2 700 and ram2 10 the values are x_1 110, x_2 380, x1M 245,
            ' x_3 420, x_4 690 and x2M 555.
            x_1 = x1 + ram2
            x_2 = (x2 + x1) / 2 - 2 * ram2
            x1M = (x_1 + x_2) / 2
            x_3 = (x2 + x1) / 2 + 2 * ram2
            x_4 = x2 - ram2
            x2M = (x_3 + x_4) / 2
            Dim y_1, y_2, y_3, y_4, y_5, y_6, y_7, y_8, y1M, y2M, y3M As Integer
            ' The same break points are computed vertically. y_5 to y_8 repeat y_1 to y_4, so y_2M
            ' equals y1M and y2M equals y3M.
            y_1 = y1 + ram2
            y_2 = (y2 + y1) / 2 - 2 * ram2
            y1M = (y_1 + y_2) / 2
            y_3 = (y2 + y1) / 2 + 2 * ram2
            y_4 = y2 - ram2
            y3M = (y_3 + y_4) / 2
            y_5 = y1 + ram2
            y_6 = (y2 + y1) / 2 - 2 * ram2
            Dim y_2M As Integer = (y_5 + y_6) / 2
            y_7 = (y2 + y1) / 2 + 2 * ram2
            y_8 = y2 - ram2
            y2M = (y_3 + y_4) / 2
            ytterkant = 4
            For iLuker = 0 To RamAntal - 1
                ' Top edge, left to right: a circle of diameter RamMatt above the corner, then an
                ' outer segment one RamMatt above y1. Two quarter arcs of radius ram2 step down at
                ' x1M to an inner segment on y1, which ends in a circle at x_2. The right half
                ' mirrors this, stepping back up at x2M and ending in a circle at x_4. Each ring
                ' moves lines and arcs outward by iLuker*4, and circles by iLuker*4 outward and
                ' iLuker*4/3 along the side.
                e.Graphics.DrawEllipse(myPen, New Rectangle(x1 - iLuker * ytterkant / 3, y1 - RamMatt - iLuker * ytterkant, RamMatt, RamMatt)) ' Cirkel 
                e.Graphics.DrawLine(myPen, x_1, y1 - RamMatt - iLuker * ytterkant, x1M - ram2, y1 - RamMatt - iLuker * ytterkant)
                e.Graphics.DrawArc(myPen, New Rectangle(x1M - 2 * ram2, y1 - RamMatt - iLuker * ytterkant, RamMatt, RamMatt), 270, 90)
                e.Graphics.DrawArc(myPen, New Rectangle(x1M, y1 - RamMatt - iLuker * ytterkant, RamMatt, RamMatt), 90, 90)
                e.Graphics.DrawLine(myPen, x1M + ram2, y1 - iLuker * ytterkant, x_2, y1 - iLuker * ytterkant)
                e.Graphics.DrawEllipse(myPen, New Rectangle(x_2 - ram2 + iLuker * ytterkant / 3, y1 - RamMatt - iLuker * ytterkant, RamMatt, RamMatt))
                e.Graphics.DrawEllipse(myPen, New Rectangle(x_3 - ram2 - iLuker * ytterkant / 3, y1 - RamMatt - iLuker * ytterkant, RamMatt, RamMatt))
                e.Graphics.DrawLine(myPen, x_3, y1 - iLuker * ytterkant, x2M - ram2, y1 - iLuker * ytterkant)
                e.Graphics.DrawArc(myPen, New Rectangle(x2M - 2 * ram2, y1 - RamMatt - iLuker * ytterkant, RamMatt, RamMatt), 0, 90)
                e.Graphics.DrawArc(myPen, New Rectangle(x2M, y1 - RamMatt - iLuker * ytterkant, RamMatt, RamMatt), 180, 90)
                e.Graphics.DrawLine(myPen, x2M + ram2, y1 - RamMatt - iLuker * ytterkant, x_4, y1 - RamMatt - iLuker * ytterkant)
                e.Graphics.DrawEllipse(myPen, New Rectangle(x_4 - ram2 + iLuker * ytterkant / 3, y1 - RamMatt - iLuker * ytterkant, RamMatt, RamMatt))

                ' The left edge follows the same sequence vertically, with its outer level at
                ' x1-RamMatt and its inner level on x1.
                e.Graphics.DrawEllipse(myPen, New Rectangle(x1 - RamMatt - iLuker * ytterkant, y1 - iLuker * ytterkant / 3, RamMatt, RamMatt)) ' Cirkel
                e.Graphics.DrawLine(myPen, x1 - RamMatt - iLuker * ytterkant, y_1, x1 - RamMatt - iLuker * ytterkant, y1M - ram2)
                e.Graphics.DrawArc(myPen, New Rectangle(x1 - RamMatt - iLuker * ytterkant, y1M - 2 * ram2, RamMatt, RamMatt), 90, 90)
                e.Graphics.DrawArc(myPen, New Rectangle(x1 - RamMatt - iLuker * ytterkant, y1M, RamMatt, RamMatt), 270, 90)
                e.Graphics.DrawLine(myPen, x1 - iLuker * ytterkant, y1M + ram2, x1 - iLuker * ytterkant, y_2)
                e.Graphics.DrawEllipse(myPen, New Rectangle(x1 - RamMatt - iLuker * ytterkant, y_2 - ram2 + iLuker * ytterkant / 3, RamMatt, RamMatt))
                e.Graphics.DrawEllipse(myPen, New Rectangle(x1 - RamMatt - iLuker * ytterkant, y_3 - ram2 - iLuker * ytterkant / 3, RamMatt, RamMatt))
                e.Graphics.DrawLine(myPen, x1 - iLuker * ytterkant, y_3, x1 - iLuker * ytterkant, y3M - ram2)
                e.Graphics.DrawArc(myPen, New Rectangle(x1 - RamMatt - iLuker * ytterkant, y3M - 2 * ram2, RamMatt, RamMatt), 0, 90)
                e.Graphics.DrawArc(myPen, New Rectangle(x1 - RamMatt - iLuker * ytterkant, y3M, RamMatt, RamMatt), 180, 90)
                e.Graphics.DrawLine(myPen, x1 - RamMatt - iLuker * ytterkant, y3M + ram2, x1 - RamMatt - iLuker * ytterkant, y_4)
                e.Graphics.DrawEllipse(myPen, New Rectangle(x1 - RamMatt - iLuker * ytterkant, y_4 - ram2 + iLuker * ytterkant / 3, RamMatt, RamMatt))

                ' The right edge mirrors the left, with its outer level at x2+RamMatt.
                e.Graphics.DrawEllipse(myPen, New Rectangle(x2 + iLuker * ytterkant, y1 - iLuker * ytterkant / 3, RamMatt, RamMatt)) ' Cirkel
                e.Graphics.DrawLine(myPen, x2 + RamMatt + iLuker * ytterkant, y_5, x2 + RamMatt + iLuker * ytterkant, y1M - ram2)
                e.Graphics.DrawArc(myPen, New Rectangle(x2 + iLuker * ytterkant, y_2M - 2 * ram2, RamMatt, RamMatt), 0, 90)
                e.Graphics.DrawArc(myPen, New Rectangle(x2 + iLuker * ytterkant, y_2M, RamMatt, RamMatt), 180, 90)
                e.Graphics.DrawLine(myPen, x2 + iLuker * ytterkant, y_2M + ram2, x2 + iLuker * ytterkant, y_6)
                e.Graphics.DrawEllipse(myPen, New Rectangle(x2 + iLuker * ytterkant, y_6 - ram2 + iLuker * ytterkant / 3, RamMatt, RamMatt))
                e.Graphics.DrawEllipse(myPen, New Rectangle(x2 + iLuker * ytterkant, y_7 - ram2 - iLuker * ytterkant / 3, RamMatt, RamMatt))
                e.Graphics.DrawLine(myPen, x2 + iLuker * ytterkant, y_7, x2 + iLuker * ytterkant, y2M - ram2)
                e.Graphics.DrawArc(myPen, New Rectangle(x2 + iLuker * ytterkant, y2M - 2 * ram2, RamMatt, RamMatt), 90, 90)
                e.Graphics.DrawArc(myPen, New Rectangle(x2 + iLuker * ytterkant, y2M, RamMatt, RamMatt), 270, 90)
                e.Graphics.DrawLine(myPen, x2 + RamMatt + iLuker * ytterkant, y2M + ram2, x2 + RamMatt + iLuker * ytterkant, y_8)
                e.Graphics.DrawEllipse(myPen, New Rectangle(x2 + iLuker * ytterkant, y_8 - ram2 + iLuker * ytterkant / 3, RamMatt, RamMatt))

                ' The bottom edge mirrors the top, with its outer level at y2+RamMatt.
                e.Graphics.DrawEllipse(myPen, New Rectangle(x1 - iLuker * ytterkant / 3, y2 + iLuker * ytterkant, RamMatt, RamMatt)) ' Cirkel
                e.Graphics.DrawLine(myPen, x_1, y2 + RamMatt + iLuker * ytterkant, x1M - ram2, y2 + RamMatt + iLuker * ytterkant)
                e.Graphics.DrawArc(myPen, New Rectangle(x1M - 2 * ram2, y2 + iLuker * ytterkant, RamMatt, RamMatt), 0, 90)
                e.Graphics.DrawArc(myPen, New Rectangle(x1M, y2 + iLuker * ytterkant, RamMatt, RamMatt), 180, 90)
                e.Graphics.DrawLine(myPen, x1M + ram2, y2 + iLuker * ytterkant, x_2, y2 + iLuker * ytterkant)
                e.Graphics.DrawEllipse(myPen, New Rectangle(x_2 - ram2 + iLuker * ytterkant / 3, y2 + iLuker * ytterkant, RamMatt, RamMatt))
                e.Graphics.DrawEllipse(myPen, New Rectangle(x_3 - ram2 - iLuker * ytterkant / 3, y2 + iLuker * ytterkant, RamMatt, RamMatt))
                e.Graphics.DrawLine(myPen, x_3, y2 + iLuker * ytterkant, x2M - ram2, y2 + iLuker * ytterkant)
                e.Graphics.DrawArc(myPen, New Rectangle(x2M - 2 * ram2, y2 + iLuker * ytterkant, RamMatt, RamMatt), 270, 90)
                e.Graphics.DrawArc(myPen, New Rectangle(x2M, y2 + iLuker * ytterkant, RamMatt, RamMatt), 90, 90)
                e.Graphics.DrawLine(myPen, x2M + ram2, y2 + RamMatt + iLuker * ytterkant, x_4, y2 + RamMatt + iLuker * ytterkant)
                e.Graphics.DrawEllipse(myPen, New Rectangle(x_4 - ram2 + iLuker * ytterkant / 3, y2 + iLuker * ytterkant, RamMatt, RamMatt))
            Next iLuker
            ' Depth is the step height RamMatt (2*ram2) plus the ring spacing, so RamMatt 20 and
            ' RamAntal 2 give 24.
            RamHojd = 2 * ram2 + (RamAntal - 1) * ytterkant

            ' okända nedan

            ' Dessa kan ritas som vanlig streckning
        ElseIf RamTyp = "Korta streck omlott" Then
            ' Dashes of length RamMatt are drawn in two staggered rows per ring. Rings are
            ' 2*ytterkant = 6 units apart, counting from iLuker 1.
            ytterkant = 3
            ' Number of dashes along the top and bottom, rounded by the Integer assignment. bredd
            ' 588 with RamMatt 20 gives (588+12)/24 = 25 dashes.
            iLuker2 = ((bredd + 4 * ytterkant) / (RamMatt * 1.2))
            For iLuker = 1 To RamAntal
                ' The pitch widens slightly with each ring to span that ring's extra width. In the
                ' example, ring 1 gets (588+6+12)/25 = 24.24.
                Xtra = (bredd + 0.3 * RamMatt + 4 * ytterkant * iLuker) / iLuker2
                For antalRutor = 1 To iLuker2
                    ' The outer row on top and bottom starts 6*iLuker left of x1 and lies 6*iLuker
                    ' beyond the edge.
                    e.Graphics.DrawLine(myPen, x1 - 2 * ytterkant * iLuker + Xtra * (antalRutor - 1), y1 - 2 * iLuker * ytterkant, x1 - 2 * ytterkant * iLuker + Xtra * (antalRutor - 1) + RamMatt, y1 - 2 * iLuker * ytterkant)
                    e.Graphics.DrawLine(myPen, x1 - 2 * ytterkant * iLuker + Xtra * (antalRutor - 1), y2 + 2 * iLuker * ytterkant, x1 - 2 * ytterkant * iLuker + Xtra * (antalRutor - 1) + RamMatt, y2 + 2 * iLuker * ytterkant)
                    ' Set inside the loop, so it ends as 6*RamAntal, the outermost ring's offset.
                    RamHojd = 2 * iLuker * ytterkant

                    ' The inner row lies one ytterkant closer to the edge and is shifted half a
                    ' dash along, so its dashes overlap the gaps of the outer row. Skipping the
                    ' last position gives it one dash fewer than the outer row.
                    If antalRutor < iLuker2 Then
                        e.Graphics.DrawLine(myPen, x1 - 2 * ytterkant * iLuker + Xtra * (antalRutor - 1) + RamMatt / 2.0F, y1 - 2 * iLuker * ytterkant + ytterkant, x1 - 2 * ytterkant * iLuker + Xtra * (antalRutor - 1) + 3 * RamMatt / 2.0F, y1 - 2 * iLuker * ytterkant + ytterkant)
                    End If
                    If antalRutor < iLuker2 Then
                        e.Graphics.DrawLine(myPen, x1 - 2 * ytterkant * iLuker + Xtra * (antalRutor - 1) + RamMatt / 2.0F, y2 + 2 * iLuker * ytterkant - ytterkant, x1 - 2 * ytterkant * iLuker + Xtra * (antalRutor - 1) + 3 * RamMatt / 2.0F, y2 + 2 * iLuker * ytterkant - ytterkant)
                    End If
                Next antalRutor
            Next iLuker

            ' The left and right sides use the same scheme computed from hojd. RamHojd is not
            ' changed here.
            iLuker2 = (hojd + 4 * ytterkant) / (RamMatt * 1.2)
            For iLuker = 1 To RamAntal
                Xtra = (hojd + 0.3 * RamMatt + 4 * ytterkant * iLuker) / iLuker2
                For antalRutor = 1 To iLuker2
                    e.Graphics.DrawLine(myPen, x1 - 2 * iLuker * ytterkant, y1 - 2 * ytterkant * iLuker + Xtra * (antalRutor - 1), x1 - 2 * iLuker * ytterkant, y1 - 2 * ytterkant * iLuker + Xtra * (antalRutor - 1) + RamMatt)
                    e.Graphics.DrawLine(myPen, x2 + 2 * iLuker * ytterkant, y1 - 2 * ytterkant * iLuker + Xtra * (antalRutor - 1), x2 + 2 * iLuker * ytterkant, y1 - 2 * ytterkant * iLuker + Xtra * (antalRutor - 1) + RamMatt)
                    If antalRutor < iLuker2 Then
                        e.Graphics.DrawLine(myPen, x1 - 2 * iLuker * ytterkant + ytterkant, y1 - 2 * ytterkant * iLuker + Xtra * (antalRutor - 1) + RamMatt / 2.0F, x1 - 2 * iLuker * ytterkant + ytterkant, y1 - 2 * ytterkant * iLuker + Xtra * (antalRutor - 1) + 3 * RamMatt / 2.0F)
                    End If
                    If antalRutor < iLuker2 Then
                        e.Graphics.DrawLine(myPen, x2 + 2 * iLuker * ytterkant - ytterkant, y1 - 2 * ytterkant * iLuker + Xtra * (antalRutor - 1) + RamMatt / 2.0F, x2 + 2 * iLuker * ytterkant - ytterkant, y1 - 2 * ytterkant * iLuker + Xtra * (antalRutor - 1) + 3 * RamMatt / 2.0F)
                    End If
                Next antalRutor
            Next iLuker
        ElseIf RamTyp = "Korta streck på längden" Then
            ' One row of dashes per ring, with rings 4 units apart from iLuker 1. The count is
            ' (bredd+8)/(RamMatt*1.2), rounded. The pitch (bredd+0.2*RamMatt+8*iLuker)/count
            ' depends only on the ring, although it is recomputed for each dash.
            ytterkant = 4
            iLuker2 = (bredd + 2 * ytterkant) / (RamMatt * 1.2)
            For iLuker = 1 To RamAntal
                For antalRutor = 1 To iLuker2
                    Xtra = (bredd + 0.2 * RamMatt + 2 * ytterkant * iLuker) / iLuker2
                    e.Graphics.DrawLine(myPen, x1 - ytterkant * iLuker + Xtra * (antalRutor - 1), y1 - iLuker * ytterkant, x1 - ytterkant * iLuker + Xtra * (antalRutor - 1) + RamMatt, y1 - iLuker * ytterkant)
                    e.Graphics.DrawLine(myPen, x1 - ytterkant * iLuker + Xtra * (antalRutor - 1), y2 + iLuker * ytterkant, x1 - ytterkant * iLuker + Xtra * (antalRutor - 1) + RamMatt, y2 + iLuker * ytterkant)
                    ' Ends as 4*RamAntal, the outermost ring's offset.
                    RamHojd = iLuker * ytterkant
                Next antalRutor
            Next iLuker
            ' The sides repeat the scheme from hojd, with dashes running vertically on x1-iLuker*4
            ' and x2+iLuker*4.
            iLuker2 = (hojd + 2 * ytterkant) / (RamMatt * 1.2)
            For iLuker = 1 To RamAntal
                For antalRutor = 1 To iLuker2
                    Xtra = (hojd + 0.2 * RamMatt + 2 * ytterkant * iLuker) / iLuker2
                    e.Graphics.DrawLine(myPen, x1 - iLuker * ytterkant, y1 - ytterkant * iLuker + Xtra * (antalRutor - 1), x1 - iLuker * ytterkant, y1 - ytterkant * iLuker + Xtra * (antalRutor - 1) + RamMatt)
                    e.Graphics.DrawLine(myPen, x2 + iLuker * ytterkant, y1 - ytterkant * iLuker + Xtra * (antalRutor - 1), x2 + iLuker * ytterkant, y1 - ytterkant * iLuker + Xtra * (antalRutor - 1) + RamMatt)
                Next antalRutor
            Next iLuker

        ElseIf RamTyp = "Korta streck på tvären" Then
            ' Here RamAntal counts intervals, not rings. RamAntal+1 ticks of length RamMatt point
            ' outward from the top and bottom, spaced (bredd+2*RamMatt)/RamAntal from x1-RamMatt,
            ' so the first and last land at x1-RamMatt and x2+RamMatt.
            iLuker2 = RamAntal
            Xtra = (bredd + 2 * RamMatt) / iLuker2
            For antalRutor = 0 To iLuker2
                e.Graphics.DrawLine(myPen, x1 - RamMatt + Xtra * antalRutor, y1, x1 - RamMatt + Xtra * antalRutor, y1 - RamMatt)
                e.Graphics.DrawLine(myPen, x1 - RamMatt + Xtra * antalRutor, y2, x1 - RamMatt + Xtra * antalRutor, y2 + RamMatt)
            Next antalRutor
            RamHojd = RamMatt
            ' The sides use 1.5*RamAntal-1 intervals, rounded to Integer with halves going to the
            ' even value. RamAntal 3 gives 3.5, which becomes 4.
            iLuker2 = 1.5 * RamAntal - 1
            Xtra = (hojd + 2 * RamMatt) / iLuker2
            For antalRutor = 0 To iLuker2
                e.Graphics.DrawLine(myPen, x1, y1 - RamMatt + Xtra * antalRutor, x1 - RamMatt, y1 - RamMatt + Xtra * antalRutor)
                e.Graphics.DrawLine(myPen, x2, y1 - RamMatt + Xtra * antalRutor, x2 + RamMatt, y1 - RamMatt + Xtra * antalRutor)
            Next antalRutor
            ' Inner and outer rectangles close the band, so the ticks sit as rungs between two
            ' lines.
            e.Graphics.DrawRectangle(myPen, x1, y1, bredd, hojd)
            e.Graphics.DrawRectangle(myPen, x1 - RamMatt, y1 - RamMatt, bredd + 2 * RamMatt, hojd + 2 * RamMatt)
        ElseIf RamTyp = "Trianglar" Then
            ' RamAntal+1 triangles run along the top and bottom, spaced bredd/RamAntal. Each call
            ' passes a right-angle point and two points RamMatt away. On top the legs run left and
            ' up from (xStart, y1). On the bottom each triangle moves left by RamMatt/2, with legs
            ' running right and down.
            iLuker2 = RamAntal
            For antalRutor = 1 To iLuker2 + 1
                xStart = x1 + (bredd / iLuker2) * (antalRutor - 1)
                DocPP_RitaTriangel(myPen, xStart, y1, xStart - RamMatt, y1, xStart, y1 - RamMatt, e)
                xStart = x1 + (bredd / iLuker2) * (antalRutor - 1) - RamMatt / 2
                DocPP_RitaTriangel(myPen, xStart, y2, xStart + RamMatt, y2, xStart, y2 + RamMatt, e)
            Next antalRutor
            RamHojd = RamMatt
            ' The sides use 1.5*RamAntal-1 positions spaced (hojd+RamMatt)/count from y1. The
            ' right side skips the last position.
            iLuker2 = 1.5 * RamAntal - 1
            For antalRutor = 1 To iLuker2
                xStart = y1 + ((hojd + RamMatt) / iLuker2) * (antalRutor - 1)
                DocPP_RitaTriangel(myPen, x1, xStart, x1, xStart - RamMatt, x1 - RamMatt, xStart, e)
                xStart = y1 + ((hojd + RamMatt) / iLuker2) * (antalRutor - 1) - RamMatt / 2
                If antalRutor < iLuker2 Then DocPP_RitaTriangel(myPen, x2, xStart, x2, xStart + RamMatt, x2 + RamMatt, xStart, e)
            Next antalRutor
        ElseIf RamTyp = "Trianglar rättvända" Then
            ' Top and bottom triangles face away from the middle. Positions below (RamAntal+1)/2
            ' have their horizontal leg running left, and the rest are moved back by RamMatt with
            ' the leg running right. With RamAntal 4 the loop runs 1 to 5, and the threshold 2.5
            ' gives two left-facing and three right-facing triangles.
            iLuker2 = RamAntal
            For antalRutor = 1 To iLuker2 + 1
                xStart = x1 + ((bredd + RamMatt) / iLuker2) * (antalRutor - 1)
                If antalRutor < (iLuker2 + 1) / 2 Then
                    DocPP_RitaTriangel(myPen, xStart, y1, xStart - RamMatt, y1, xStart, y1 - RamMatt, e)
                    DocPP_RitaTriangel(myPen, xStart, y2, xStart - RamMatt, y2, xStart, y2 + RamMatt, e)
                Else
                    xStart = xStart - RamMatt
                    DocPP_RitaTriangel(myPen, xStart, y1, xStart + RamMatt, y1, xStart, y1 - RamMatt, e)
                    DocPP_RitaTriangel(myPen, xStart, y2, xStart + RamMatt, y2, xStart, y2 + RamMatt, e)
                End If
            Next antalRutor
            RamHojd = RamMatt
            ' The sides have 1.5*RamAntal+1 positions. The first half has the vertical leg
            ' pointing up, and the second half is moved up by RamMatt with the leg pointing down.
            iLuker2 = 1.5 * RamAntal
            For antalRutor = 1 To iLuker2 + 1
                xStart = y1 + ((hojd + RamMatt) / iLuker2) * (antalRutor - 1)
                If antalRutor < (iLuker2 + 1) / 2 Then
                    DocPP_RitaTriangel(myPen, x1, xStart, x1, xStart - RamMatt, x1 - RamMatt, xStart, e)
                    DocPP_RitaTriangel(myPen, x2, xStart, x2, xStart - RamMatt, x2 + RamMatt, xStart, e)
                Else
                    xStart = xStart - RamMatt
                    DocPP_RitaTriangel(myPen, x1, xStart, x1, xStart + RamMatt, x1 - RamMatt, xStart, e)
                    DocPP_RitaTriangel(myPen, x2, xStart, x2, xStart + RamMatt, x2 + RamMatt, xStart, e)
                End If
            Next antalRutor
        ElseIf RamTyp = "Kvadrater" Then
            ' Squares of side RamMatt sit outside each edge. The RamAntal+1 squares along top and
            ' bottom start at x1-RamMatt, spaced (bredd+RamMatt)/RamAntal. The first therefore
            ' fills the outer top-left corner cell and the last starts at x2, filling the
            ' top-right one.
            iLuker2 = RamAntal
            For antalRutor = 1 To iLuker2 + 1
                xStart = x1 - RamMatt + (bredd + RamMatt) / iLuker2 * (antalRutor - 1)
                e.Graphics.DrawRectangle(myPen, xStart, y1 - RamMatt, RamMatt, RamMatt)
                e.Graphics.DrawRectangle(myPen, xStart, y2, RamMatt, RamMatt)
            Next antalRutor
            RamHojd = RamMatt
            ' The sides have 1.5*RamAntal squares from y1-RamMatt. The loop stops one step before
            ' the bottom corner cell, which the bottom row already covers.
            iLuker2 = 1.5 * RamAntal
            For antalRutor = 1 To iLuker2
                xStart = y1 - RamMatt + (hojd + RamMatt) / iLuker2 * (antalRutor - 1)
                e.Graphics.DrawRectangle(myPen, x1 - RamMatt, xStart, RamMatt, RamMatt)
                e.Graphics.DrawRectangle(myPen, x2, xStart, RamMatt, RamMatt)
            Next antalRutor
        ElseIf RamTyp = "Kvadrater vridna" Then
            ' Uses the same horizontal positions and spacing as the plain squares. The y passed
            ' for the top and bottom rows is the middle of the RamMatt band, y1-RamMatt/2 and
            ' y2+RamMatt/2.
            iLuker2 = RamAntal
            For antalRutor = 1 To iLuker2 + 1
                DocPP_RitaVridenKvadrat(myPen, x1 - RamMatt + (bredd + RamMatt) / iLuker2 * (antalRutor - 1), y1 - RamMatt / 2, RamMatt, e)
                DocPP_RitaVridenKvadrat(myPen, x1 - RamMatt + (bredd + RamMatt) / iLuker2 * (antalRutor - 1), y2 + RamMatt / 2, RamMatt, e)
            Next antalRutor
            RamHojd = RamMatt
            iLuker2 = 1.5 * RamAntal
            For antalRutor = 1 To iLuker2
                DocPP_RitaVridenKvadrat(myPen, x1 - RamMatt, y1 - RamMatt / 2 + (hojd + RamMatt) / iLuker2 * (antalRutor - 1), RamMatt, e)
                DocPP_RitaVridenKvadrat(myPen, x2, y1 - RamMatt / 2 + (hojd + RamMatt) / iLuker2 * (antalRutor - 1), RamMatt, e)
            Next antalRutor
        ElseIf RamTyp = "Cirklar" Then
            ' Circles of diameter RamMatt (2*ram2) sit in the band outside the edges. RamAntal+1
            ' circles along top and bottom start at x1-RamMatt, spaced (bredd+RamMatt)/RamAntal,
            ' so the end circles fill the outer corners.
            ram2 = RamMatt / 2
            iLuker2 = RamAntal
            For antalRutor = 1 To iLuker2 + 1
                xtra = (bredd + 2 * ram2) / iLuker2 * (antalRutor - 1)
                e.Graphics.DrawEllipse(myPen, New Rectangle(x1 - 2 * ram2 + xtra, y1 - 2 * ram2, 2 * ram2, 2 * ram2))
                e.Graphics.DrawEllipse(myPen, New Rectangle(x1 - 2 * ram2 + xtra, y2, 2 * ram2, 2 * ram2))
            Next antalRutor
            RamHojd = 2 * ram2
            ' The sides have 1.5*RamAntal+1 circles, corner positions included, so each corner
            ' circle is drawn a second time.
            iLuker2 = 1.5 * RamAntal
            For antalRutor = 1 To iLuker2 + 1
                xtra = (hojd + 2 * ram2) / iLuker2 * (antalRutor - 1)
                e.Graphics.DrawEllipse(myPen, New Rectangle(x1 - 2 * ram2, y1 - 2 * ram2 + xtra, 2 * ram2, 2 * ram2))
                e.Graphics.DrawEllipse(myPen, New Rectangle(x2, y1 - 2 * ram2 + xtra, 2 * ram2, 2 * ram2))
            Next antalRutor

        ElseIf RamTyp = "Bågar vända utåt" Then
            ' Quarter arcs of radius RamMatt sit between an inner and an outer rectangle RamMatt
            ' apart. Along top and bottom, RamAntal+1 arc centres are spaced
            ' (bredd+2*RamMatt)/RamAntal. They run from the outer top-left corner (x1-RamMatt,
            ' y1-RamMatt) to the outer top-right (x2+RamMatt, y1-RamMatt).
            ram2 = RamMatt
            iLuker2 = RamAntal
            For antalRutor = 0 To iLuker2
                xtra = (bredd + 2 * ram2) / iLuker2 * (antalRutor)
                ' On top, positions before the middle draw the quarter below and right of their
                ' centre, and later ones the quarter below and left, mirroring the row about its
                ' middle. With RamAntal 4, positions 0 and 1 use the first quarter and positions 2
                ' to 4 the second. The bottom row is the same, reflected.
                If antalRutor < iLuker2 / 2 Then
                    e.Graphics.DrawArc(myPen, New Rectangle(x1 - 2 * ram2 + xtra, y1 - 2 * ram2, 2 * ram2, 2 * ram2), 0, 90)
                    e.Graphics.DrawArc(myPen, New Rectangle(x1 - 2 * ram2 + xtra, y2, 2 * ram2, 2 * ram2), 270, 90)
                Else
                    e.Graphics.DrawArc(myPen, New Rectangle(x1 - 2 * ram2 + xtra, y1 - 2 * ram2, 2 * ram2, 2 * ram2), 90, 90)
                    e.Graphics.DrawArc(myPen, New Rectangle(x1 - 2 * ram2 + xtra, y2, 2 * ram2, 2 * ram2), 180, 90)
                End If
            Next antalRutor
            ' The side loop starts at position 1, so the top corner centre is not repeated. The
            ' side arcs reach the inner edge in the same mirrored way.
            iLuker2 = 1.5 * RamAntal
            For antalRutor = 1 To iLuker2
                xtra = (hojd + 2 * ram2) / iLuker2 * (antalRutor)
                If antalRutor < iLuker2 / 2 Then
                    e.Graphics.DrawArc(myPen, New Rectangle(x1 - 2 * ram2, y1 - 2 * ram2 + xtra, 2 * ram2, 2 * ram2), 0, 90)
                    e.Graphics.DrawArc(myPen, New Rectangle(x2, y1 - 2 * ram2 + xtra, 2 * ram2, 2 * ram2), 90, 90)
                Else
                    e.Graphics.DrawArc(myPen, New Rectangle(x1 - 2 * ram2, y1 - 2 * ram2 + xtra, 2 * ram2, 2 * ram2), 270, 90)
                    e.Graphics.DrawArc(myPen, New Rectangle(x2, y1 - 2 * ram2 + xtra, 2 * ram2, 2 * ram2), 180, 90)
                End If
            Next antalRutor
            e.Graphics.DrawRectangle(myPen, x1, y1, bredd, hojd)
            e.Graphics.DrawRectangle(myPen, x1 - ram2, y1 - ram2, bredd + 2 * ram2, hojd + 2 * ram2)
            ' Depth is the band width RamMatt.
            RamHojd = ram2
        ElseIf RamTyp = "Bågar vända inåt" Then
            ' The band is the same, but the arcs are centred on the inner rectangle's edges and
            ' bulge into the band. Spacing (bredd+3*RamMatt)/RamAntal, plus the 3*RamMatt pullback
            ' in the second half, puts the first centre at x1 and the last at x2. At k = RamAntal
            ' the centre is x1-3*RamMatt+bredd+3*RamMatt = x2.
            ram2 = RamMatt
            iLuker2 = RamAntal
            For antalRutor = 0 To iLuker2
                xtra = (bredd + 3 * ram2) / iLuker2 * (antalRutor)
                ' Because this style uses "<=" rather than "<", the middle position falls in the
                ' first half when RamAntal is even.
                If antalRutor <= iLuker2 / 2 Then
                    e.Graphics.DrawArc(myPen, New Rectangle(x1 - ram2 + xtra, y1 - ram2, 2 * ram2, 2 * ram2), 180, 90)
                    e.Graphics.DrawArc(myPen, New Rectangle(x1 - ram2 + xtra, y2 - ram2, 2 * ram2, 2 * ram2), 90, 90)
                Else
                    e.Graphics.DrawArc(myPen, New Rectangle(x1 - 4 * ram2 + xtra, y1 - ram2, 2 * ram2, 2 * ram2), 270, 90)
                    e.Graphics.DrawArc(myPen, New Rectangle(x1 - 4 * ram2 + xtra, y2 - ram2, 2 * ram2, 2 * ram2), 0, 90)
                End If
            Next antalRutor
            ' The sides follow the same layout from hojd, starting at position 1.
            iLuker2 = 1.5 * RamAntal
            For antalRutor = 1 To iLuker2
                xtra = (hojd + 3 * ram2) / iLuker2 * (antalRutor)
                If antalRutor <= iLuker2 / 2 Then
                    e.Graphics.DrawArc(myPen, New Rectangle(x1 - ram2, y1 - ram2 + xtra, 2 * ram2, 2 * ram2), 180, 90)
                    e.Graphics.DrawArc(myPen, New Rectangle(x2 - ram2, y1 - ram2 + xtra, 2 * ram2, 2 * ram2), 270, 90)
                Else
                    e.Graphics.DrawArc(myPen, New Rectangle(x1 - ram2, y1 - 4 * ram2 + xtra, 2 * ram2, 2 * ram2), 90, 90)
                    e.Graphics.DrawArc(myPen, New Rectangle(x2 - ram2, y1 - 4 * ram2 + xtra, 2 * ram2, 2 * ram2), 0, 90)
                End If
            Next antalRutor
            e.Graphics.DrawRectangle(myPen, x1, y1, bredd, hojd)
            e.Graphics.DrawRectangle(myPen, x1 - ram2, y1 - ram2, bredd + 2 * ram2, hojd + 2 * ram2)
            RamHojd = ram2
        ElseIf RamTyp = "Våglinjer" Then
            ' Rings are 4 units apart. They shift the corner arcs and move the wave rows outward,
            ' while the wave arcs themselves keep radius xtra.
            ytterkant = 4
            ' rutStorlek*Math.Sqrt(2) equals RamMatt, so floatTal works out to
            ' (bredd+RamMatt)/RamMatt.
            Dim rutStorlek As Single = RamMatt / (Math.Sqrt(2)) ' Avser diagonalen
            ' rutstorleken beror på den önskade bredden.
            ' Nu skall antalRutor anpassas så att det blir exakt upp till kant.
            ' Önskat mått för 4 trianglar är 2xtra .. om 4x, då måste xtra vara 0,5 större. Innersta 2 trianglar borttas.
            ' f(antalRutor) = xtra*sqrt(2)*6=(bredd+rutStorlek*sqrt(2))
            Dim floatTal As Single = (bredd + rutStorlek * Math.Sqrt(2)) / (rutStorlek * Math.Sqrt(2))
            ' The crest count is half of floatTal, made odd. antalRutor1 troughs, one fewer, sit
            ' between the crests. bredd 580 with RamMatt 20 gives floatTal 30, 15 crests and 14
            ' troughs.
            antalRutor = CInt(floatTal) \ 2
            If antalRutor Mod 2 = 0 Then antalRutor += 1 ' För att det skall bli jämnt .. oftast förr med 3? 
            Dim antalRutor1 As Integer = antalRutor - 1
            Dim dif As Single
            Dim halvRutor As Integer

            ' The arc radius is bredd+RamMatt shared over 2*antalRutor-1 half-waves, then divided
            ' by √2. In the example this is 600/29/1.414, about 14.63.
            xtra = (bredd + rutStorlek * Math.Sqrt(2)) / (antalRutor + antalRutor1)
            xtra = xtra / Math.Sqrt(2)
            ' dif is the step between neighbouring crests, chosen so antalRutor crests span the
            ' width. In the example, (580-2*14.63*0.414)/14 is about 40.56.
            dif = (bredd + 2 * xtra * (1 - Math.Sqrt(2))) / (antalRutor - 1)

            For iLuker = 0 To RamAntal - 1
                ' Each ring adds a 70-degree arc at every corner, radius xtra+iLuker*4, turning
                ' the wave round the corner.
                e.Graphics.DrawArc(myPen, New Rectangle(x1 - 2 * xtra + xtra * Math.Sqrt(2) - iLuker * ytterkant, y1 - 2 * xtra + xtra * Math.Sqrt(2) - iLuker * ytterkant, 2 * (xtra + iLuker * ytterkant), 2 * (xtra + iLuker * ytterkant)), 190, 70) ' 70 är tillräckligt
                e.Graphics.DrawArc(myPen, New Rectangle(x1 - 2 * xtra + xtra * Math.Sqrt(2) - iLuker * ytterkant, y2 - xtra * Math.Sqrt(2) - iLuker * ytterkant, 2 * (xtra + iLuker * ytterkant), 2 * (xtra + iLuker * ytterkant)), 100, 70)
                e.Graphics.DrawArc(myPen, New Rectangle(x2 - xtra * Math.Sqrt(2) - iLuker * ytterkant, y1 - 2 * xtra + xtra * Math.Sqrt(2) - iLuker * ytterkant, 2 * (xtra + iLuker * ytterkant), 2 * (xtra + iLuker * ytterkant)), 280, 70)
                e.Graphics.DrawArc(myPen, New Rectangle(x2 - xtra * Math.Sqrt(2) - iLuker * ytterkant, y2 - xtra * Math.Sqrt(2) - iLuker * ytterkant, 2 * (xtra + iLuker * ytterkant), 2 * (xtra + iLuker * ytterkant)), 10, 70)
            Next iLuker
            For iLuker = 0 To RamAntal - 1
                For halvRutor = 0 To antalRutor - 1
                    ' Crests use the 225-315 upper quarter of a circle of radius xtra. Troughs use
                    ' the 45-135 lower quarter, with centres xtra*√2 further along, roughly half a
                    ' dif. Each ring moves both rows 4 units outward.
                    e.Graphics.DrawArc(myPen, New Rectangle(x1 - 2 * xtra + xtra * Math.Sqrt(2) + halvRutor * dif, y1 - 2 * xtra + xtra * Math.Sqrt(2) - iLuker * ytterkant, 2 * xtra, 2 * xtra), 225, 90)
                Next halvRutor
                For halvRutor = 0 To antalRutor1 - 1
                    e.Graphics.DrawArc(myPen, New Rectangle(x1 + 2 * xtra * (Math.Sqrt(2) - 1) + halvRutor * dif, y1 - 2 * xtra - iLuker * ytterkant, 2 * xtra, 2 * xtra), 45, 90)
                Next halvRutor
            Next iLuker
            For iLuker = 0 To RamAntal - 1
                For halvRutor = 0 To antalRutor - 1
                    ' The bottom row mirrors the top, with crests using 45-135 and troughs
                    ' 225-315, moving down 4 per ring.
                    e.Graphics.DrawArc(myPen, New Rectangle(x1 - 2 * xtra + xtra * Math.Sqrt(2) + halvRutor * dif, y2 - xtra * Math.Sqrt(2) + iLuker * ytterkant, 2 * xtra, 2 * xtra), 45, 90)
                Next halvRutor
                For halvRutor = 0 To antalRutor1 - 1
                    e.Graphics.DrawArc(myPen, New Rectangle(x1 + 2 * xtra * (Math.Sqrt(2) - 1) + halvRutor * dif, y2 + iLuker * ytterkant, 2 * xtra, 2 * xtra), 225, 90)
                Next halvRutor
            Next iLuker
            ' Evaluated after the loops, when iLuker holds RamAntal because a For counter ends one
            ' step past its limit. Depth is therefore 4*RamAntal plus xtra/√2, rounded to Integer.
            ' RamAntal 1 in the example gives 4 + 10.35, which is 14.
            RamHojd = (ytterkant * iLuker + xtra / Math.Sqrt(2))
            ' höjdled
            floatTal = (hojd + rutStorlek * Math.Sqrt(2)) / (rutStorlek * Math.Sqrt(2))
            antalRutor = CInt(floatTal) \ 2
            If antalRutor Mod 2 = 0 Then antalRutor += 1 ' För att det skall bli jämnt .. oftast förr med 3? 
            antalRutor1 = antalRutor - 1

            xtra = (hojd + rutStorlek * Math.Sqrt(2)) / (antalRutor + antalRutor1)
            xtra = xtra / Math.Sqrt(2)
            dif = (hojd + 2 * xtra * (1 - Math.Sqrt(2))) / (antalRutor - 1)

            For iLuker = 0 To RamAntal - 1
                For halvRutor = 0 To antalRutor - 1
                    ' Left-side crests use the 135-225 quarter and troughs the 315-45 quarter,
                    ' moving left 4 per ring. The right side mirrors them with 315 and 135.
                    e.Graphics.DrawArc(myPen, New Rectangle(x1 - 2 * xtra + xtra * Math.Sqrt(2) - iLuker * ytterkant, y1 - 2 * xtra + xtra * Math.Sqrt(2) + halvRutor * dif, 2 * xtra, 2 * xtra), 135, 90)
                Next halvRutor
                For halvRutor = 0 To antalRutor1 - 1
                    e.Graphics.DrawArc(myPen, New Rectangle(x1 - 2 * xtra - iLuker * ytterkant, y1 + 2 * xtra * (Math.Sqrt(2) - 1) + halvRutor * dif, 2 * xtra, 2 * xtra), 315, 90)
                Next halvRutor
            Next iLuker

            For iLuker = 0 To RamAntal - 1
                For halvRutor = 0 To antalRutor - 1
                    e.Graphics.DrawArc(myPen, New Rectangle(x2 - xtra * Math.Sqrt(2) + iLuker * ytterkant, y1 - 2 * xtra + xtra * Math.Sqrt(2) + halvRutor * dif, 2 * xtra, 2 * xtra), 315, 90)
                Next halvRutor
                For halvRutor = 0 To antalRutor1 - 1
                    e.Graphics.DrawArc(myPen, New Rectangle(x2 + iLuker * ytterkant, y1 + 2 * xtra * (Math.Sqrt(2) - 1) + halvRutor * dif, 2 * xtra, 2 * xtra), 135, 90)
                Next halvRutor
            Next iLuker
        ElseIf RamTyp = "Meander 1" Or RamTyp = "Meander 2" Then
            ' Each meander unit is MeanderBredd wide, placed at a pitch of MeanderBredd*7/6, so a
            ' seventh of the pitch is left open between units. bredd 580, RamMatt 20 and RamAntal
            ' 4 give a pitch of 150 and a unit width of about 128.57.
            ram2 = RamMatt
            Dim MeanderBredd As Single = (bredd + ram2) / RamAntal * 6 / 7
            Dim start As Single
            iLuker2 = RamAntal
            For antalRutor = 1 To iLuker2
                start = x1 + MeanderBredd * 7 / 6 * (antalRutor - 1)
                ' RamTyp is passed on, so this one branch serves both meander styles. The last
                ' argument gives the side: 1 runs along the top from x1, 3 along the bottom back
                ' from x2, 2 down the right side from y1 and 4 up the left side from y2, taking
                ' the units clockwise round the frame.
                DocPP_RitaMeander(myPen, RamTyp, start, y1, ram2, MeanderBredd, 1, e)
            Next antalRutor
            For antalRutor = 1 To iLuker2
                start = x2 - MeanderBredd * 7 / 6 * (antalRutor - 1)
                DocPP_RitaMeander(myPen, RamTyp, start, y2, ram2, MeanderBredd, 3, e)
            Next antalRutor
            ' Depth is the unit height RamMatt.
            RamHojd = RamMatt
            ' iLuker2 still holds RamAntal here, so the sides get 1.5*RamAntal units, rounded to
            ' Integer, with their width recomputed from hojd.
            iLuker2 = 1.5 * iLuker2
            MeanderBredd = (hojd + ram2) / iLuker2 * 6 / 7
            For antalRutor = 1 To iLuker2
                start = y1 + MeanderBredd * 7 / 6 * (antalRutor - 1)
                DocPP_RitaMeander(myPen, RamTyp, x2, start, ram2, MeanderBredd, 2, e)
            Next antalRutor
            For antalRutor = 1 To iLuker2
                start = y2 - MeanderBredd * 7 / 6 * (antalRutor - 1)
                DocPP_RitaMeander(myPen, RamTyp, x1, start, ram2, MeanderBredd, 4, e)
            Next antalRutor

        End If
        ' Every branch ends here except the straight-corner early return, which disposes the pen
        ' itself.
        myPen.Dispose()
        Return RamHojd
    End Function
End Module
