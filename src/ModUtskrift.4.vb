' Lays out printed pages: it draws small line ornaments onto a PrintPageEventArgs surface, builds
' a header/footer info string from the "Print" settings, and fills and pages a
' generation-by-generation table. On the first page call (SidNr = 0), DocPP_Stamtabell gathers the
' generations through StamPers and has DocPP_Stamtabell_Innehåll append rows through RäknaRader,
' setting mFarg/mFont for each new row. It then reflows the rows from m into mm with
' DocPP_KollaRader and fixes deltaY, linesPerPage and antal_sidor. Each later page call prints the
' next linesPerPage rows of mm, and antRaderITavla carries the position between calls. Every
' routine here runs under On Error Resume Next, so a failing statement is skipped and execution
' continues.
Option Explicit On

Imports System.IO
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Data.OleDb

Partial Module ModUtskrift

    ''' <summary>
    ''' Draws one meander ornament cell as a chain of straight segments starting at (X, Y). a is the
    ''' depth across the border and b the length along it; riktn 1 to 4 selects one of four
    ''' orientations. Any other rTyp or riktn draws nothing. Each figure ends with a tail reaching
    ''' 7/6 of b past the start, so it runs slightly beyond the cell's own length of b.
    ''' </summary>
    Private Sub DocPP_RitaMeander(
        myPen As Pen,
        rTyp As String,
        X As Single, Y As Single,
        a As Single, b As Single,
        riktn As Integer,
        e As System.Drawing.Printing.PrintPageEventArgs)
        On Error Resume Next
        ' Direction 1 runs left to right with the figure above Y. With a = 10 and b = 12 it visits
        ' (X,Y), (X,Y-10), (X+12,Y-10), (X+12,Y-5), (X+4.8,Y-5), (X+4.8,Y) and ends at (X+14,Y).
        If rTyp = "Meander 1" Then
            If riktn = 1 Then
                e.Graphics.DrawLine(myPen, X, Y, X, Y - a)
                e.Graphics.DrawLine(myPen, X, Y - a, X + b, Y - a)
                e.Graphics.DrawLine(myPen, X + b, Y - a, X + b, Y - a / 2)
                e.Graphics.DrawLine(myPen, X + b, Y - a / 2, X + b * 2 / 5, Y - a / 2)
                e.Graphics.DrawLine(myPen, X + b * 2 / 5, Y - a / 2, X + b * 2 / 5, Y)
                e.Graphics.DrawLine(myPen, X + b * 2 / 5, Y, X + b * 7 / 6, Y)
            ElseIf riktn = 2 Then
                ' Direction 2 is the same figure turned a quarter turn clockwise: a is now
                ' measured along x and b along y, so the chain runs downward and the tail ends at
                ' Y + 7b/6.
                e.Graphics.DrawLine(myPen, X, Y, X + a, Y)
                e.Graphics.DrawLine(myPen, X + a, Y, X + a, Y + b)
                e.Graphics.DrawLine(myPen, X + a, Y + b, X + a / 2, Y + b)
                e.Graphics.DrawLine(myPen, X + a / 2, Y + b, X + a / 2, Y + b * 2 / 5)
                e.Graphics.DrawLine(myPen, X + a / 2, Y + b * 2 / 5, X, Y + b * 2 / 5)
                e.Graphics.DrawLine(myPen, X, Y + b * 2 / 5, X, Y + b * 7 / 6)
            ElseIf riktn = 3 Then
                ' Direction 3 mirrors direction 1 through the start point: the figure hangs below
                ' Y and the tail runs leftward to X - 7b/6.
                e.Graphics.DrawLine(myPen, X, Y, X, Y + a)
                e.Graphics.DrawLine(myPen, X, Y + a, X - b, Y + a)
                e.Graphics.DrawLine(myPen, X - b, Y + a, X - b, Y + a / 2)
                e.Graphics.DrawLine(myPen, X - b, Y + a / 2, X - b * 2 / 5, Y + a / 2)
                e.Graphics.DrawLine(myPen, X - b * 2 / 5, Y + a / 2, X - b * 2 / 5, Y)
                e.Graphics.DrawLine(myPen, X - b * 2 / 5, Y, X - b * 7 / 6, Y)
            ElseIf riktn = 4 Then
                ' Direction 4 mirrors direction 2: the figure lies left of X and the tail runs
                ' upward to Y - 7b/6.
                e.Graphics.DrawLine(myPen, X, Y, X - a, Y)
                e.Graphics.DrawLine(myPen, X - a, Y, X - a, Y - b)
                e.Graphics.DrawLine(myPen, X - a, Y - b, X - a / 2, Y - b)
                e.Graphics.DrawLine(myPen, X - a / 2, Y - b, X - a / 2, Y - b * 2 / 5)
                e.Graphics.DrawLine(myPen, X - a / 2, Y - b * 2 / 5, X, Y - b * 2 / 5)
                e.Graphics.DrawLine(myPen, X, Y - b * 2 / 5, X, Y - b * 7 / 6)
            End If
        ElseIf rTyp = "Meander 2" Then
            ' "Meander 2" turns back at 2/5 of a instead of a half. It also adds an inner bar at
            ' 3/5 of a, between 7/10 and 3/10 of b. The tail starts from 3/10 of b rather than
            ' 2/5.
            If riktn = 1 Then
                e.Graphics.DrawLine(myPen, X, Y, X, Y - a)
                e.Graphics.DrawLine(myPen, X, Y - a, X + b, Y - a)
                e.Graphics.DrawLine(myPen, X + b, Y - a, X + b, Y - a * 2 / 5)
                e.Graphics.DrawLine(myPen, X + b, Y - a * 2 / 5, X + b / 2, Y - a * 2 / 5)
                ' This bar does not start where the previous segment ended: it sits at depth 3a/5
                ' while the hook above stopped at 2a/5. The next segment drops from its left end.
                e.Graphics.DrawLine(myPen, X + b * 7 / 10, Y - a * 3 / 5, X + b * 3 / 10, Y - a * 3 / 5)
                e.Graphics.DrawLine(myPen, X + b * 3 / 10, Y - a * 3 / 5, X + b * 3 / 10, Y)
                e.Graphics.DrawLine(myPen, X + b * 3 / 10, Y, X + b * 7 / 6, Y)
            ElseIf riktn = 2 Then
                e.Graphics.DrawLine(myPen, X, Y, X + a, Y)
                e.Graphics.DrawLine(myPen, X + a, Y, X + a, Y + b)
                e.Graphics.DrawLine(myPen, X + a, Y + b, X + a * 2 / 5, Y + b)
                e.Graphics.DrawLine(myPen, X + a * 2 / 5, Y + b, X + a * 2 / 5, Y + b / 2)
                e.Graphics.DrawLine(myPen, X + a * 3 / 5, Y + b * 7 / 10, X + a * 3 / 5, Y + b * 3 / 10)
                e.Graphics.DrawLine(myPen, X + a * 3 / 5, Y + b * 3 / 10, X, Y + b * 3 / 10)
                e.Graphics.DrawLine(myPen, X, Y + b * 3 / 10, X, Y + b * 7 / 6)
            ElseIf riktn = 3 Then
                e.Graphics.DrawLine(myPen, X, Y, X, Y + a)
                e.Graphics.DrawLine(myPen, X, Y + a, X - b, Y + a)
                e.Graphics.DrawLine(myPen, X - b, Y + a, X - b, Y + a * 2 / 5)
                e.Graphics.DrawLine(myPen, X - b, Y + a * 2 / 5, X - b / 2, Y + a * 2 / 5)
                e.Graphics.DrawLine(myPen, X - b * 7 / 10, Y + a * 3 / 5, X - b * 3 / 10, Y + a * 3 / 5)
                e.Graphics.DrawLine(myPen, X - b * 3 / 10, Y + a * 3 / 5, X - b * 3 / 10, Y)
                e.Graphics.DrawLine(myPen, X - b * 3 / 10, Y, X - b * 7 / 6, Y)
            ElseIf riktn = 4 Then
                e.Graphics.DrawLine(myPen, X, Y, X - a, Y)
                e.Graphics.DrawLine(myPen, X - a, Y, X - a, Y - b)
                e.Graphics.DrawLine(myPen, X - a, Y - b, X - a * 2 / 5, Y - b)
                e.Graphics.DrawLine(myPen, X - a * 2 / 5, Y - b, X - a * 2 / 5, Y - b / 2)
                e.Graphics.DrawLine(myPen, X - a * 3 / 5, Y - b * 7 / 10, X - a * 3 / 5, Y - b * 3 / 10)
                e.Graphics.DrawLine(myPen, X - a * 3 / 5, Y - b * 3 / 10, X, Y - b * 3 / 10)
                e.Graphics.DrawLine(myPen, X, Y - b * 3 / 10, X, Y - b * 7 / 6)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Draws a square turned 45 degrees whose left corner is (x, y) and whose two diagonals are
    ''' both rMatt long. For rMatt = 10 the corners are (x,y), (x+5,y-5), (x+10,y) and (x+5,y+5).
    ''' </summary>
    Private Sub DocPP_RitaVridenKvadrat(
        myPen As Pen,
        x As Single, y As Single,
        rMatt As Single,
        e As System.Drawing.Printing.PrintPageEventArgs)
        On Error Resume Next
        e.Graphics.DrawLine(myPen, x, y, x + rMatt / 2, y - rMatt / 2)
        e.Graphics.DrawLine(myPen, x + rMatt / 2, y - rMatt / 2, x + rMatt, y)
        e.Graphics.DrawLine(myPen, x + rMatt, y, x + rMatt / 2, y + rMatt / 2)
        e.Graphics.DrawLine(myPen, x + rMatt / 2, y + rMatt / 2, x, y)
    End Sub
    ''' <summary>
    ''' Draws a closed four-sided outline through the corners in the order given, closing back from
    ''' corner 4 to corner 1. The corners must be listed around the perimeter, or the edges cross.
    ''' </summary>
    Private Sub DocPP_RitaBox(
        myPen As Pen,
        x1 As Single, y1 As Single,
        x2 As Single, y2 As Single,
        x3 As Single, y3 As Single,
        x4 As Single, y4 As Single,
        e As System.Drawing.Printing.PrintPageEventArgs)
        On Error Resume Next
        e.Graphics.DrawLine(myPen, x1, y1, x2, y2)
        e.Graphics.DrawLine(myPen, x2, y2, x3, y3)
        e.Graphics.DrawLine(myPen, x3, y3, x4, y4)
        e.Graphics.DrawLine(myPen, x4, y4, x1, y1)
    End Sub
    ''' <summary>
    ''' Draws a closed triangle outline through three points, with the last edge returning to the
    ''' first point.
    ''' </summary>
    Private Sub DocPP_RitaTriangel(
        myPen As Pen,
        x1 As Single, y1 As Single,
        x2 As Single, y2 As Single,
        x3 As Single, y3 As Single,
        e As System.Drawing.Printing.PrintPageEventArgs)
        On Error Resume Next
        e.Graphics.DrawLine(myPen, x1, y1, x2, y2)
        e.Graphics.DrawLine(myPen, x2, y2, x3, y3)
        e.Graphics.DrawLine(myPen, x3, y3, x1, y1)
    End Sub

    ''' <summary>
    ''' Builds a single-line info string from the "Print" settings. The program name and date are
    ''' included unless their setting is explicitly something other than "True"; an empty setting
    ''' counts as on. The time, database file name and the two name fields from DatabasInfo_Hamta
    ''' are added only when their setting is exactly "True". Each part is followed by one space, so
    ''' a non-empty result ends with a space.
    ''' </summary>
    Public Function DocPP_BlankInfo() As String
        On Error Resume Next
        Dim info_str As String

        info_str = ""

        ' Treating an empty setting as on makes the program name and date appear by default before
        ' any setting has been stored.
        If Hamta_Inst("Print", "branero", "Install") = "" Or Hamta_Inst("Print", "branero", "Install") = "True" Then
            info_str = ProgNamn & " "
        End If

        ' Taking one timestamp keeps the date and time parts consistent with each other, even if
        ' printing crosses midnight between the two reads.
        Dim nuTid As DateTime = Now
        If Hamta_Inst("Print", "datum", "Install") = "" Or Hamta_Inst("Print", "datum", "Install") = "True" Then
            Dim dat_str As String
            ' The date and time are taken in the current culture's short date and long time formats.
            dat_str = nuTid.ToShortDateString
            info_str = info_str & dat_str & " "
        End If
        ' Unlike the two parts above, the time, database and name parts are off unless the setting
        ' reads exactly "True".
        If Hamta_Inst("Print", "klock", "Install") = "True" Then
            Dim kl_str As String
            kl_str = nuTid.ToLongTimeString
            info_str = info_str & kl_str & " "
        End If
        If Hamta_Inst("Print", "databas", "Install") = "True" Then
            Dim db_str As String
            ' Only the file name of DBName is shown; the folder part is dropped.
            db_str = Path.GetFileName(DBName)
            info_str = info_str & db_str & " "
        End If
        If Hamta_Inst("Print", "forskare", "Install") = "True" Then
            Dim cn As OleDbConnection
            ' A separate connection is opened just for this lookup and closed right after.
            cn = New OleDbConnection(ConnString(""))
            cn.Open()
            Dim fNamn_mFil(0) As String

            DatabasInfo_Hamta(fNamn_mFil, cn)
            cn.Close()
            ' Elements 0 and 1 are read, so DatabasInfo_Hamta must return the array with at least
            ' two entries. If this statement fails, Resume Next skips it and those names are left
            ' out.
            info_str = info_str & fNamn_mFil(0) & " " & fNamn_mFil(1) & " "

        End If
        DocPP_BlankInfo = info_str

    End Function
    ''' <summary>
    ''' Page handler for the generation table. x1/x2 are the left and right print edges and y1 the
    ''' top, while y2 is not read. The first call (SidNr = 0) builds all rows and the page metrics.
    ''' Every call then prints up to linesPerPage rows of mm, starting after antRaderITavla.
    ''' </summary>
    Private Sub DocPP_Stamtabell(
        ByVal x1 As Integer,
        ByVal x2 As Integer,
        ByVal y1 As Integer,
        ByVal y2 As Integer,
        e As System.Drawing.Printing.PrintPageEventArgs)

        On Error Resume Next
        Dim radY As Single, sn As Integer
        ' Everything in this block runs only for the first page. Later pages reuse the mm rows,
        ' deltaY, linesPerPage and linjer that were stored here.
        If SidNr = 0 Then
            '++ löper för första sidan
            Dim mnr As Long
            Dim antGen As Integer
            Dim cn As OleDbConnection
            cn = New OleDbConnection(ConnString(""))
            cn.Open()
            '++ läser pPerson i staPers
            If antled = 0 Then antled = 4
            mnr = Math.Abs(pnAktTavla)
            antGen = StamPers(mnr, antled, cn, 0)
            ' The row counter and both row buffers are reset before DocPP_Stamtabell_Innehåll
            ' appends new rows, so a previous print run leaves nothing behind.
            antalRader = 0
            ReDim m(0)
            ReDim mm(0)
            If Hamta_Inst(AktTavla, "register", "Install") = "True" Then
                '++ formaterar dolda listan
                OK_Html_Stamtabell_DoldaListan(antGen, cn)
            End If

            '++ skapar innehållet, matrisen m()
            DocPP_Stamtabell_Innehåll(antGen, cn, False)
            cn.Close()

            linjer = Hamta_Inst("Print", "linje", "Install")

            ' Row pitch is the font height times radAvst. If the usable height is not a whole
            ' number of rows, one row is dropped and the pitch is stretched. Example: usable 500
            ' with pitch 15 gives 33.33. That becomes 32 rows at 500/33 ≈ 15.15, so rows spread
            ' evenly with one pitch left for the gap below the header.
            deltaY = printFont.GetHeight(e.Graphics) * radAvst
            linesPerPage = Int((hojd - rubHojd) / deltaY)
            If (hojd - rubHojd) / deltaY > linesPerPage Then
                linesPerPage = linesPerPage - 1
                deltaY = (hojd - rubHojd) / (linesPerPage + 1)
            End If


            ' DocPP_KollaRader turns the content rows in m into the printable rows in mm for width
            ' vidd. All paging below counts mm, not m.
            DocPP_KollaRader(m, mm, vidd, e)

            If Hamta_Inst(AktTavla, "register", "Install") = "True" Then
                DocPP_Tabell_Pers_Ort(UBound(mm), linesPerPage)
            End If

            ' The second test adds a page when the stored count is below the exact quotient.
            ' Example: 70 rows at 32 per page give 2.1875, and a stored 2 becomes 3.
            antal_sidor = mm.GetUpperBound(0) / linesPerPage

            If mm.GetUpperBound(0) / linesPerPage - antal_sidor > 0 Then
                antal_sidor = antal_sidor + 1
            End If
        End If

        '++ skriver de rader som får plats på sidan
        radY = y1 + rubHojd + deltaY

        ' Handles exactly linesPerPage row indices per call, starting just after the last index
        ' printed on the previous page. Index 0 of mm is never printed.
        sn = antRaderITavla + 1
        Do While sn - antRaderITavla <= linesPerPage
            ' With NoPrint set, or past the end of mm, the index is consumed without drawing and
            ' without moving radY down.
            If NoPrint Then GoTo nexti
            If UBound(mm) < sn Then GoTo nexti
            ' A "[lin" row becomes a horizontal rule 6 units below the row position, inset 5 units
            ' from each edge. It still takes a row slot even when the linje setting turns the rule
            ' off.
            If Left(mm(sn), 4) = "[lin" Then
                If linjer = "" Or linjer = "True" Then _
                        e.Graphics.DrawLine(myPen, x1 + 5, radY + 6, x2 - 5, radY + 6)
                GoTo nextsn1
            End If
            DocPP_SkrivRad_Attr(sn, x1, radY, e)
nextsn1:
            radY = radY + deltaY
nexti:
            sn = sn + 1
        Loop
        ' The last index handled is stored here so the next page call continues from the row after
        ' it.
        antRaderITavla = sn - 1

    End Sub
    ''' <summary>
    ''' Fills the content rows for the generation table by walking every generation from StamPers,
    ''' every person in it, and every template row in tavRad. Each RäknaRader call is followed by
    ''' writing mFarg and mFont at antalRader, so RäknaRader must leave antalRader on the row it
    ''' just added. A colour is only filled in when mFarg is still 0. The html flag only wraps free
    ''' text in TEXT tags, while TavleTyp = "Html" controls link insertion.
    ''' </summary>
    Public Sub DocPP_Stamtabell_Innehåll(
               antGen As Integer,
               cn As OleDbConnection,
               Optional html As Boolean = False
                  )
        On Error Resume Next
        Dim PersonNr As Long
        Dim FamnummerNu, PartnerNr, BrdNr As Long
        Dim FamNr As String = ""
        Dim makeStr As String = ""
        Dim BarnGift As String = ""
        Dim BarnNamnStr As String = ""
        Dim sAvg As String = ""
        Dim rst As String = ""
        Dim x As String
        Dim LopNr, gen, nr As Integer
        Dim v, num As Integer
        Dim antTabeller, ln, b As Integer
        Dim antF_Info As Integer = 0
        Dim TextRad As String = ""
        Dim strg As String = ""
        Dim TextLinje As String = ""
        Dim UserText2 As String = ""
        Dim TextForled As String = ""
        Dim TextRaduserad As String = ""
        Dim hFamTabell As Boolean = False
        Dim tabellTitel(0) As String
        Dim bNr As Integer = 1

        '++ läser in tavleraderna
        bNr = BeteckningNr(AktTavla)
        Dim Markering As String = ""
        Dim LinjeNu As String = ""
        Dim pp As String = ""
        If InStr(1, tavRad(0), "[Tab", vbTextCompare) > 0 Then
            pp = tavRad(0)
        End If
        ' The template is scanned once up front. Markering becomes the last row containing "[V"
        ' but not "[P" (case-insensitive), and LinjeNu records whether any row contains "[lin".
        ' Both decide how later rows are handled.
        For nr = 1 To UBound(tavRad)
            TextRad = tavRad(nr)
            If InStr(1, TextRad, "[V", vbTextCompare) > 0 _
                    And InStr(1, TextRad, "[P", vbTextCompare) = 0 Then
                Markering = TextRad
            End If
            If InStr(1, TextRad, "[lin", vbTextCompare) > 0 Then
                LinjeNu = "[lin"
            End If

        Next
        ln = 0
        ' Generation 0 gets no heading. Each later generation is preceded by a separator row (a
        ' "[lin" rule if the template has one, else an empty row) and a "GENERATION n" heading.
        For gen = 0 To antGen - 1
            If gen > 0 And gen < antGen Then
                If LinjeNu <> "" Then
                    RäknaRader(LinjeNu, 0)
                Else
                    RäknaRader("", 0)
                End If
                RäknaRader("GENERATION " & gen, 0)
                If mFarg(antalRader) = 0 Then
                    mFarg(antalRader) = grundfargNr0
                End If

            End If

            For LopNr = 0 To antPersPerGen(gen) - 1
                '++ läser info hos varje barn, fosterbarn eller make
                PersonNr = genPers(gen, LopNr)
                ' A person number of 0 ends the list for this generation even if antPersPerGen
                ' reports more entries.
                If PersonNr = 0 Then Exit For

                For nr = 1 To UBound(tavRad)

                    TextRad = tavRad(nr)
                    ' The Markering row is never printed directly; it is only used for the family
                    ' rows produced further down.
                    If TextRad = Markering Then
                        hFamTabell = False
                        GoTo nextnr
                    End If

                    ' "[tom" and "[lin" template rows print nothing themselves. They set
                    ' hFamTabell so that the next non-empty free text starts with a blank row.
                    If TextRad = "[tom" Then
                        hFamTabell = True
                        GoTo nextnr
                    End If
                    If InStr(1, TextRad, "[lin", vbTextCompare) > 0 Then
                        hFamTabell = True
                        GoTo nextnr
                    End If

                    ' "[text" rows read from tb(4) and "[memo" rows from tb(11). Persons without
                    ' family data (genFam empty) get no free text.
                    If InStr(1, TextRad, "[text", vbTextCompare) > 0 _
                    Or InStr(1, TextRad, "[memo", vbTextCompare) > 0 Then
                        If InStr(1, TextRad, "[text", vbTextCompare) > 0 Then
                            strg = tb(4)
                        End If
                        If InStr(1, TextRad, "[memo", vbTextCompare) > 0 Then
                            strg = tb(11)
                        End If

                        If genFam(gen, LopNr) = "" Then
                            GoTo nextnr
                        End If
                        v = InStr(1, TextRad, "[")
                        If v > 0 Then
                            TextForled = Left(TextRad, v - 1)
                        End If
                        ' The character right after the five-character tag gives the count passed
                        ' to LopText_Data, or 0 if it is not a digit. Example: "Note: [text3]" has
                        ' "[" at position 7, so position 12 holds "3". The text before "[" becomes
                        ' a prefix on every output line.
                        If IsNumeric(Mid(TextRad, v + 5, 1)) Then
                            antF_Info = CInt(Mid(TextRad, v + 5, 1))
                        Else
                            antF_Info = 0
                        End If

                        x = LopText_Data(PersonNr, strg, cn, antF_Info)

                        If html = True Then
                            x = "<TEXT>" & x & "</TEXT>"
                        End If

                        ' A pending plain "Text" heading (UserText2) is printed only when this
                        ' free text turns out non-empty. The heading is then cleared in either
                        ' case, so it applies to one text row at most.
                        If hFamTabell And Not x = "" Then _
                                            RäknaRader("", 0)
                        hFamTabell = False
                        If UserText2 <> "" And x <> "" Then
                            RäknaRader(UserText2, nr)
                            If mFarg(antalRader) = 0 Then
                                mFarg(antalRader) = grundfargNr3
                            End If

                            mFont(antalRader) = 2
                        End If
                        UserText2 = ""
                        ' The text is split at each CR LF, and every piece keeps its own CR LF.
                        ' Example: "A" & vbCrLf & "B" yields the rows "A" & vbCrLf and "B". In
                        ' Html output a piece that is only a line break becomes "<P>".
                        Do While Not x = ""
                            v = InStr(1, x, vbCrLf, vbTextCompare)
                            If v > 0 Then
                                TextLinje = Left(x, v + 1)

                                x = Mid(x, v + 2)
                            Else
                                TextLinje = x
                                x = ""
                            End If
                            If TavleTyp = "Html" And TextLinje = vbCrLf Then
                                TextLinje = "<P>"
                            End If
                            RäknaRader(TextForled & TextLinje, nr)
                            If mFarg(antalRader) = 0 Then
                                mFarg(antalRader) = grundfargNr2
                            End If

                            mFont(antalRader) = 2
                        Loop
                    Else
                        ' Any other template row containing "text" in any letter case is not
                        ' printed. It is held as the heading for the next free-text block.
                        If InStr(1, TextRad, "Text", vbTextCompare) > 0 Then
                            UserText2 = TextRad

                        Else

                            If Not PersonNr = 0 Then

                                FamNr = genFam(gen, LopNr)
                                b = 0
                                makeStr = genMake(gen, LopNr)
                                BarnGift = genBarn(gen, LopNr)
                                ' Each pass here for a person with family data opens a new table.
                                ' The first is titled "TABELL 1". Later ones take the title stored
                                ' in tabellTitel when that entry was numbered among the children
                                ' of an earlier table.
                                If Not FamNr = "" Then

                                    antTabeller = antTabeller + 1
                                    If antTabeller > 1 Then
                                        RäknaRader("", 0)
                                    End If

                                    If antTabeller = 1 Then
                                        RäknaRader("TABELL " & antTabeller, 0)
                                        ln = 1
                                        If mFarg(antalRader) = 0 Then
                                            mFarg(antalRader) = grundfargNr0
                                        End If

                                        mFont(antalRader) = 1
                                    Else
                                        RäknaRader(tabellTitel(antTabeller), 0)
                                        If mFarg(antalRader) = 0 Then
                                            mFarg(antalRader) = grundfargNr0
                                        End If

                                        mFont(antalRader) = 1
                                    End If
                                    TextRaduserad = TavleRad(PersonNr, 0, TextRad, cn, 0)
                                    If TavleTyp = "Html" Then
                                        TextRaduserad = Html_Lankning(TextRad, TextRaduserad, Math.Abs(PersonNr))
                                    End If

                                    RäknaRader(TextRaduserad, nr)
                                    If mFarg(antalRader) = 0 Then
                                        mFarg(antalRader) = grundfargNr0
                                    End If

                                    mFont(antalRader) = 1
                                    '++ loopar mellan MEDFÖRÄLDRAR
                                    Do

                                        b = b + 1
                                        ' FamNr and makeStr are comma-separated lists walked in
                                        ' step, one pair per loop pass. Example: "12,15," yields
                                        ' 12, then 15. When no comma follows a value, the number
                                        ' becomes 0, and a 0 partner adds no partner row.
                                        v = InStr(1, FamNr, ",", vbTextCompare)
                                        If v > 1 Then
                                            FamnummerNu = Left(FamNr, v - 1)
                                            FamNr = Mid(FamNr, v + 1)
                                        Else
                                            FamnummerNu = 0
                                        End If

                                        v = InStr(1, makeStr, ",", vbTextCompare)
                                        If v > 1 Then
                                            PartnerNr = Left(makeStr, v - 1)
                                            makeStr = Mid(makeStr, v + 1)
                                        Else
                                            PartnerNr = 0
                                        End If

                                        If PartnerNr > 0 And bNr >= 0 Then
                                            If Not Markering = "" Then

                                                ' The Markering template, filled for the person and
                                                ' this family number, gives an optional line above
                                                ' the partner row.
                                                sAvg = TavleRad(PersonNr, FamnummerNu, Markering, cn, 0)

                                                If Not sAvg = "" Then
                                                    RäknaRader(sAvg, 0)
                                                    If mFarg(antalRader) = 0 Then
                                                        mFarg(antalRader) = grundfargNr3
                                                    End If

                                                    mFont(antalRader) = 2

                                                End If
                                            End If


                                            If Not Markering = "" And TextRad = Markering Then
                                            Else
                                                TextRaduserad = TavleRad(PartnerNr, FamnummerNu, TextRad, cn, 0)

                                            End If
                                            ' Leading spaces are moved in front of the Partner
                                            ' prefix, so indentation stays at the left. Example: "
                                            ' Anna" becomes "  " & prefix & "Anna".
                                            rst = ""
                                            Do Until Left(TextRaduserad, 1) <> " "
                                                rst = rst & " "
                                                TextRaduserad = Mid(TextRaduserad, 2)
                                            Loop
                                            If TavleTyp = "Html" Then
                                                TextRaduserad = Html_Lankning(TextRad, TextRaduserad, PartnerNr)
                                            End If
                                            Dim sPartnerNr_str As String = ""
                                            If bNr > 0 Then
                                                sPartnerNr_str = Partner(AktTavla, PartnerNr, FamnummerNu, bNr, cn)
                                            End If
                                            RäknaRader(rst & sPartnerNr_str & TextRaduserad, nr)

                                            If mFarg(antalRader) = 0 Then
                                                mFarg(antalRader) = grundfargNr2
                                            End If

                                            mFont(antalRader) = 2

                                        End If

                                        ' BarnGift holds one ";"-terminated group of child numbers
                                        ' per family, in the same order as FamNr. v is reused
                                        ' here, so the outer loop's "v = 0" exit test sees this
                                        ' ";" position rather than the comma in makeStr.
                                        v = InStr(1, BarnGift, ";", vbTextCompare)

                                        BarnNamnStr = Left(BarnGift, v - 1)
                                        BarnGift = Mid(BarnGift, v + 1)

                                        '++ läser barnNr
                                        If Not BarnNamnStr = "" Then

                                            RäknaRader("    Barn", 0)

                                            If mFarg(antalRader) = 0 Then
                                                mFarg(antalRader) = grundfargNr3
                                            End If

                                            mFont(antalRader) = 2

                                            '++ Nästa BarnNamnStr
                                            Do
                                                ' Child numbers are comma-terminated, and a negative
                                                ' number marks an entry that gets fosterbarnText
                                                ' appended. Example: "101,-102," yields 101, then
                                                ' -102.
                                                num = InStr(1, BarnNamnStr, ",", vbTextCompare)
                                                BrdNr = Left(BarnNamnStr, num - 1)
                                                BarnNamnStr = Mid(BarnNamnStr, num + 1)

                                                If Not BrdNr = 0 Then
                                                    ' A child found in tb(6) outside the last generation
                                                    ' gets the next table number ln, shown after its
                                                    ' row. Its later table title is recorded with the
                                                    ' number of the table it came from.
                                                    If FinnsITabell(tb(6), pf(0), Math.Abs(BrdNr), cn) And Not gen = antGen - 1 Then


                                                        ln = ln + 1
                                                        If gen = antGen - 1 Then
                                                            TextRaduserad = TavleRad(Math.Abs(BrdNr), 0, TextRad, cn, 0)
                                                        Else
                                                            TextRaduserad = TavleRad(Math.Abs(BrdNr), 0, TextRad & ", Tabell " & ln, cn, 0)
                                                        End If
                                                        If TavleTyp = "Html" Then
                                                            TextRaduserad = Html_Lankning(TextRad, TextRaduserad, Math.Abs(BrdNr))
                                                        End If
                                                        If BrdNr < 0 Then
                                                            TextRaduserad = TextRaduserad & " " & fosterbarnText
                                                        End If
                                                        RäknaRader("    " & TextRaduserad, nr)
                                                        If mFarg(antalRader) = 0 Then
                                                            mFarg(antalRader) = grundfargNr1
                                                        End If

                                                        mFont(antalRader) = 1
                                                        If UBound(tabellTitel) < ln Then
                                                            ReDim Preserve tabellTitel(ln)
                                                        End If
                                                        ' These titles line up with tables only if later
                                                        ' tables are opened in the same order the children
                                                        ' are numbered here. antTabeller indexes tabellTitel
                                                        ' when each table opens.
                                                        tabellTitel(ln) = "TABELL " & ln & " (från Tabell " & antTabeller & ")"
                                                    Else

                                                        TextRaduserad = TavleRad(Math.Abs(BrdNr), 0, TextRad, cn, 0)

                                                        If TavleTyp = "Html" Then
                                                            TextRaduserad = Html_Lankning(TextRad, TextRaduserad, Math.Abs(BrdNr))
                                                        End If
                                                        If BrdNr < 0 Then
                                                            TextRaduserad = TextRaduserad & " " & fosterbarnText
                                                        End If
                                                        RäknaRader("    " & TextRaduserad, nr)
                                                        If mFarg(antalRader) = 0 Then
                                                            mFarg(antalRader) = grundfargNr1
                                                        End If

                                                        mFont(antalRader) = 1
                                                    End If
                                                End If
                                            Loop Until BarnNamnStr = "" Or num = 0

                                        End If
                                    Loop Until makeStr = "" Or v = 0
                                    '++ Nästa FamilieNr
                                End If ' FamNr <> ""
                            End If  'PersonNr = 0
                        End If
                    End If
nextnr:
                Next 'nr = 1 To UBound(tavRad)
                ' The pending blank-row flag is cleared so it does not carry over to the next
                ' person.
                hFamTabell = False

            Next 'LopNr
        Next 'gen
    End Sub

End Module
