' Renders the text boxes of printed family charts inside a PrintPage handler. Each box routine
' builds a multi-line string by running the row templates in tavRad through TavleRad. It picks a
' font and brush from the generation number and the first row's style and colour.
' DocPP_RitaSjalvaRutan draws the frame, and the frame type it returns sets the text inset before
' DrawString. AutoNummer rewrites "auto" tokens using AutoNrValue. All routines read shared module
' state (AktTavla, tavRad, the person arrays, the default fonts, brushes and pen) and settings
' fetched with Hamta_Inst, so these must be filled before printing.
Option Strict Off
Option Explicit On
Imports System.Data.OleDb
Partial Module ModUtskrift

    'Variabler som överenskoms mellan utskriftens funktioner ==
    '== och utskriftens eventprocedure (saker ritas ju ej på resultatark) ==

    Private Sub DocPP_Antavla_RutUppg(ByVal index As Long, ByVal gen As Integer, _
    ByVal x As Single, ByVal y As Single, _
    ByVal RutVidd As Single, ByVal bVidd As Single, ByVal RutHojd As Single, _
    ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByVal cn As OleDb.OleDbConnection, _
    Optional ByVal irad1 As Integer = 0, Optional ByVal irad2 As Integer = 0)

        ' With On Error Resume Next a failing lookup, conversion or drawing call is skipped and
        ' the procedure carries on with whatever values the variables already hold, so a missing
        ' value shows up as blank text rather than an exception.
        On Error Resume Next
        Dim myBrush22 As System.Drawing.SolidBrush
        Dim printFont22 As System.Drawing.Font
        Dim nyBrush As System.Drawing.SolidBrush = Nothing
        Dim nyFont As System.Drawing.Font = Nothing

        Dim i5 As Integer
        Dim txt2 As String
        Dim rutTypNr As Integer
        Dim myRect As System.Drawing.RectangleF = New System.Drawing.RectangleF()
        Dim sFormat As New System.Drawing.StringFormat( _
        StringFormatFlags.NoClip)

        Dim align As System.Drawing.StringAlignment
        align = StringAlignment.Center
        sFormat.LineAlignment = align

        Dim id As Long
        Dim gift As Long

        ' For Fjärilstavla, irad1 only selects which pair of arrays (p_nr/f_nr or p_nr2/f_nr2)
        ' supplies the person and marriage, and is then reset to 0, so later range checks there
        ' depend on irad2 alone. Other chart types use p_nr/f_nr and drop the sign of the person
        ' number.
        If AktTavla = Fjärilstavla Then
            If irad1 = 0 Then
                id = p_nr(index)
                gift = f_nr(index)
            Else
                id = p_nr2(index)
                gift = f_nr2(index)
            End If
            irad1 = 0
        Else
            id = p_nr(index)
            If id < 0 Then id = -id
            gift = f_nr(index)
        End If

        ' Parity filter on the marriage number: with vigsel 0 odd indexes lose it, and with vigsel
        ' 1 even indexes do. For example, index 3 with vigsel 0 gets gift = 0, so its rows are
        ' fetched without a marriage.
        If vigsel = 0 And index Mod 2 <> 0 Then gift = 0
        If vigsel = 1 And index Mod 2 = 0 Then gift = 0

        Dim auto As Integer
        auto = autoNr(index)
        Dim aNr As Long
        aNr = a_nr(index)
        Dim autoBak As Long
        autoBak = a_auto(index)

        ' Ruta
        Dim rutaInst As String
        rutaInst = ""

        ' The "ruta" setting is read only when skarp is set; otherwise rutaInst stays empty, which
        ' counts the same as "True" and lets the frame be drawn.
        If skarp Then
            rutaInst = Hamta_Inst("Print", "ruta", "Install")
        End If

        If rutaInst = "" Or rutaInst = "True" Then
            ' No frame is drawn when a row range is requested or for Solfjader; rutTypNr then
            ' stays 0 and the text gets the 1-unit inset of the plain box.
            If irad1 + irad2 = 0 AndAlso AktTavla <> Solfjader Then
                rutTypNr = DocPP_RitaSjalvaRutan(myPen, x, y, RutVidd + bVidd, RutHojd, e)
            End If
        End If

        Dim antext As String = ""
        If skarp = True And aNr > 0 Then
            antext = Hamta_Inst(AktTavla, "anfortext", "Install")
        End If

        ' Insets match the frame style returned by DocPP_RitaSjalvaRutan. Example: x = 100 and
        ' RutVidd = 200 with type 2 give a text rectangle starting at 106 and 188 wide. The frame
        ' spans RutVidd + bVidd, but the text only RutVidd.
        If rutTypNr = 0 Then
            'Ruta "inuti"
            myRect = New System.Drawing.RectangleF(x + 1, y + 1, _
            RutVidd - 2, RutHojd - 2)
        ElseIf rutTypNr = 1 Then
            'Rektangulär ruta
            myRect = New System.Drawing.RectangleF(x + 3, y + 2, _
            RutVidd - 6, RutHojd - 4)
        ElseIf rutTypNr = 2 Then
            'Normal ruta
            myRect = New System.Drawing.RectangleF(x + 6, y + 3, _
            RutVidd - 12, RutHojd - 6)
        End If

        'Full text
        Dim utrad As String = ""

        Dim urad1 As Integer
        Dim urad2 As Integer

        ' A positive a_nr entry takes precedence over the person: the box shows only the reference
        ' text, from the configured anfortext template or else "Anförlust, se " followed by the
        ' first row template evaluated for that number.
        If aNr > 0 Then
            If antext <> "" Then
                'Läser upp text från texttabell.
                utrad = TavleRad(aNr, 0, antext, cn, 0)
            Else
                utrad = "Anförlust, se " & TavleRad(aNr, 0, tavRad(0), cn, 0)
            End If
        ElseIf id <> 0 Then
            utrad = ""
            urad1 = 0
            ' Without a range all templates are used; with one, rows irad1 through irad2 - 1 are
            ' used, so irad2 is exclusive. Example: irad1 = 1 and irad2 = 3 print templates 1 and
            ' 2.
            urad2 = UBound(tavRad)
            If irad1 + irad2 > 0 Then
                urad1 = irad1
                urad2 = irad2 - 1
            End If
            For i5 = urad1 To urad2
                txt2 = TavleRad(id, gift, tavRad(i5), cn, 0)
                ' id can only be negative in the Fjärilstavla branch, since the other branch made
                ' it non-negative; then fosterbarnText is appended to the first row. Empty rows
                ' are dropped and each kept row ends with CR LF.
                If id < 0 Then
                    If i5 = 0 Then
                        txt2 = txt2 & " " & fosterbarnText
                    End If
                End If
                If txt2 <> "" Then utrad = utrad & txt2 & Chr(13) & Chr(10)
            Next i5
        End If

        ' ===============================
        If (AktTavla = Antavla And gen = 1 And irad1 + irad2 = 0) Or gen = 0 Then
            ' Heading colour applies to generation 0, and to generation 1 on an Antavla when no
            ' row range is given.
            nyBrush = New System.Drawing.SolidBrush(printRubrikFontColor)
            myBrush22 = nyBrush
            printFont22 = printFont

            ' With a row range the heading font comes from the Print section's rubfont settings
            ' (namn, stor, stil) at 70 % of the configured size, so size 10 becomes 7. An empty or
            ' unrecognised style leaves Myfontstil at its default, Regular.
            If irad1 + irad2 > 0 Then
                Dim sektion As String
                Dim rubrik As String
                Dim myFont As String = ""
                Dim myFontStor As Single
                Dim fontStil As String = ""
                Dim Myfontstil As FontStyle

                sektion = "Print"
                rubrik = "rubfont"
                If Hamta_Inst(sektion, rubrik & "namn", "Install") <> "" Then
                    myFont = Hamta_Inst(sektion, rubrik & "namn", "Install")
                End If

                If Hamta_Inst(sektion, rubrik & "stor", "Install") <> "" Then
                    myFontStor = Hamta_Inst(sektion, rubrik & "stor", "Install")
                End If

                If Hamta_Inst(sektion, rubrik & "stil", "Install") <> "" Then
                    fontStil = Hamta_Inst(sektion, rubrik & "stil", "Install")
                End If

                If fontStil <> "" Then
                    If fontStil = "Regular" Then Myfontstil = FontStyle.Regular
                    If fontStil = "Italic" Then Myfontstil = FontStyle.Italic
                    If fontStil = "Bold" Then Myfontstil = FontStyle.Bold
                    If fontStil = "Bold, Italic" Then Myfontstil = FontStyle.Italic Or FontStyle.Bold
                End If

                nyFont = New System.Drawing.Font(myFont, CSng(myFontStor * 0.7), Myfontstil)
                printFont22 = nyFont
            End If
        ElseIf gen Mod 2 <> 0 Then
            ' Odd generations use the second font and brush pair, even ones the first; the
            ' Stamtavla routine below assigns them the other way round.
            myBrush22 = myBrush2
            printFont22 = printFont2
        Else
            myBrush22 = myBrush
            printFont22 = printFont
        End If

        Dim tRadStil As Integer
        Dim tRadFarg As Integer

        ' The style and colour of the first row template override the choice above for the whole
        ' box, because a single DrawString call draws all rows with one font and brush.
        tRadStil = tavRadStil(0)
        tRadFarg = tavRadFarg(0)
        If tRadStil > 0 Or tRadFarg > 0 Then
            If tRadFarg > 0 Then myBrush22 = DocPP_SkrivRad_mBrush(tRadFarg)
            If tRadStil > 0 Then printFont22 = DocPP_SkrivRad_pFont(tRadStil, "")
        End If

        '###############################
        If utrad <> "" Then

            Dim fnr As Long
            ' AutoNummer is called only when the text contains "auto" in any letter case; the
            ' box's own automatic number and its a_auto entry are passed on.
            fnr = InStr(1, utrad, "auto", CompareMethod.Text)
            If fnr > 0 Then utrad = AutoNummer(AktTavla, utrad, auto, autoBak)

            e.Graphics.DrawString(utrad, printFont22, myBrush22, myRect, sFormat)
        End If
        ' Only the brush and font created here are disposed; shared module brushes and fonts
        ' assigned to myBrush22 or printFont22 stay alive for later boxes.
        If Not nyBrush Is Nothing Then nyBrush.Dispose()
        If Not nyFont Is Nothing Then nyFont.Dispose()
        sFormat.Dispose()

    End Sub

    ''' <summary>
    ''' Replaces each "auto" token (any case) in txtIn with a number formatted by AutoNrValue. The
    ''' type comes from the chart's "numtyp" setting unless a digit directly follows the token,
    ''' which selects the type and keeps it for later tokens. The first token, and every token when
    ''' a_autoNr is 0, uses autonr; later tokens use a_autoNr. Example: "auto1 / auto1" with autonr
    ''' 5 and a_autoNr 2 gives "5 / 2".
    ''' </summary>
    Public Function AutoNummer(ByVal tavla As String, ByVal txtIn As String, _
    ByVal autonr As Integer, Optional ByVal a_autoNr As Long = 0) As String

        On Error Resume Next

        Dim p1, num_typ, i3 As Integer
        Dim ttxt, txt, com_txt2 As String
        Dim num_typ_inst As String
        Dim num_typ_old As String

        ttxt = txtIn
        txt = ""
        com_txt2 = ""

        num_typ_inst = Hamta_Inst(tavla, "numtyp", "Install")
        num_typ_old = num_typ_inst

        If InStr(1, ttxt, "auto", CompareMethod.Text) = 0 Then
            '= 0 om "auto" (Funkar tyvärr ej med "autonummer")
            txt = txtIn
        ElseIf InStr(1, ttxt, "auto", CompareMethod.Text) > 0 Then

            Do While InStr(1, ttxt, "auto", CompareMethod.Text) <> 0
                com_txt2 = ""
                p1 = InStr(1, ttxt, "auto", CompareMethod.Text)
                ' Text before the token is copied unchanged, then the four letters of "auto" are
                ' cut from the remainder.
                txt = txt & Left(ttxt, p1 - 1)
                ttxt = Mid(ttxt, p1 + 4)

                ' Only one digit is read: 1 Löpnr, 2 Hager, 3 fmfm, 4 "fm fm", 5 "FM FM". Any
                ' other digit is consumed without changing the type.
                If IsNumeric(Left(ttxt, 1)) = True Then
                    num_typ = CInt(Left(ttxt, 1))
                    ttxt = Mid(ttxt, 2)

                    If num_typ = 1 Then num_typ_old = "Löpnr"
                    If num_typ = 2 Then num_typ_old = "Hager"
                    If num_typ = 3 Then num_typ_old = "fmfm"
                    If num_typ = 4 Then num_typ_old = "fm fm"
                    If num_typ = 5 Then num_typ_old = "FM FM"

                ElseIf num_typ_old = "" Then
                    ' With no digit and no configured type nothing is inserted, and the remainder
                    ' is trimmed so no stray blank is left where the token was.
                    ttxt = Trim(ttxt)
                End If

                If num_typ_old <> "" Then
                    ' i3 counts the tokens that produced a number, which decides whether each one
                    ' gets autonr or a_autoNr.
                    i3 = i3 + 1
                    If i3 = 1 Or a_autoNr = 0 Then
                        com_txt2 = Trim(AutoNrValue(tavla, num_typ_old, autonr))
                        txt = txt & com_txt2
                    Else
                        com_txt2 = Trim(AutoNrValue(tavla, num_typ_old, a_autoNr))
                        txt = txt & com_txt2
                    End If
                End If

            Loop

            ' com_txt2 holds the value inserted for the last token; when it is empty the tail is
            ' trimmed before being appended.
            If com_txt2 = "" Then
                ttxt = Trim(ttxt)
            End If

            txt = txt & ttxt
        End If

        Return txt
    End Function

    ''' <summary>
    ''' Formats one number in the given style. Löpnr is the plain number. Hager splits it into the
    ''' power of two at or below it and a one-based position within that range. The fm styles write
    ''' its binary digits after the leading 1 as letters, 0 as f and 1 as m. Any other style returns
    ''' an empty string.
    ''' </summary>
    Private Function AutoNrValue(ByVal tavla As String, ByVal nTyp As String, _
    ByVal autonr As Integer) As String

        On Error Resume Next
        Dim txt As String = ""
        Dim hag1 As Integer
        Dim hag2 As Integer
        Dim hag3 As Integer
        Dim fmTecken(2) As String
        Dim i3 As Integer

        Dim c As String = ""
        Dim c2 As String = ""

        If nTyp = "Löpnr" Then
            txt = CStr(autonr)
        ElseIf nTyp = "Hager" Then
            'Romerska siffror

            While Not autonr < 2 ^ (hag1 + 1)
                hag1 = hag1 + 1
            End While
            ' The loop leaves hag1 as the largest power with 2^hag1 <= autonr. Example: autonr 5
            ' stops at hag1 = 2, so hag3 = 5 - 4 + 1 = 2 and the text is RomerskaTal(2) & ":2".
            ' Numbers below 2 give hag2 = 0 and an empty result.
            hag2 = hag1
            hag3 = autonr - (2 ^ hag1) + 1
            If hag2 > 0 Then txt = RomerskaTal(hag2) & ":" & hag3.ToString
        ElseIf nTyp = "fmfm" Or nTyp = "fm fm" Or nTyp = "FM FM" Then
            ' "FM FM" numbers below 16 are handled by DocPP_Antavla_Ledtext instead of the letter
            ' code.
            If nTyp = "FM FM" And autonr < 16 Then
                txt = DocPP_Antavla_Ledtext(autonr)
            Else
                i3 = autonr
                If i3 > 1 Then
                    fmTecken(1) = "f"
                    fmTecken(2) = "m"

                    ' Bits are taken from the lowest upward and prepended, so the letters read
                    ' from the highest bit after the leading 1. Example: 6 is binary 110, giving
                    ' "mf"; 13 is 1101, giving "mfm". Numbers 0 and 1 yield an empty string.
                    Do While i3 > 1
                        c = Left(fmTecken(i3 Mod 2 + 1), 1) & c
                        i3 = CType(i3 \ 2, Integer)
                    Loop

                    ' And binds tighter than Or, so "fm fm" is always grouped while "FM FM" is
                    ' grouped only beyond two letters. Each group of two gets a leading blank, so
                    ' "mfm" becomes " mf m", which AutoNummer trims.
                    If nTyp = "fm fm" Or nTyp = "FM FM" And Len(c) > 2 Then
                        Do While Len(c) > 0
                            c2 = c2 & " " & Left(c, 2)
                            c = Mid(c, 3)
                        Loop
                        c = c2
                    End If
                End If
                txt = c
            End If
        End If

        Return txt

    End Function

    ''' <summary>
    ''' Draws one Stamtavla box for person pn. Rows before the first "[make" template describe the
    ''' person. Rows from it onward are repeated for each spouse in mLista, paired with the marriage
    ''' at the same position in fLista.
    ''' </summary>
    Private Sub DocPP_Stamtavla_RutUppg(ByVal pn As Long, ByVal fLista As String, _
    ByVal mLista As String, ByVal gen As Integer, ByVal x As Single, _
    ByVal y As Single, ByVal RutVidd As Single, ByVal bVidd As Single, _
    ByVal RutHojd As Single, ByVal e As System.Drawing.Printing.PrintPageEventArgs, _
    ByVal cn As OleDb.OleDbConnection)

        On Error Resume Next
        If pn = 0 Then
            Exit Sub
        End If
        ' #################### Pers. + barn #######################

        Dim m_nr() As Long
        Dim f_nr() As Long
        Dim m_pos() As Integer
        Dim pos As Integer

        ReDim m_nr(0)
        ReDim f_nr(0)
        ReDim m_pos(0)

        Dim p1 As Integer
        Dim i As Integer
        Dim m_ID As Long
        Dim f_ID As Long

        Dim k As Integer
        Dim indx As Integer
        Dim l As Integer

        Dim test2 As String
        Dim mFord As Integer

        'Här tas löpnr på make och maka.

        l = UBound(tavRad)
        ' mFord becomes the index of the first template containing "[make", and the person rows
        ' stop just before it. A "[make" at index 0 leaves mFord at 0, so it is treated like no
        ' spouse section and all templates become person rows.
        For k = 0 To UBound(tavRad)
            test2 = tavRad(k)
            If InStr(1, test2, "[make", CompareMethod.Text) > 0 Then
                mFord = k
                Exit For
            End If
        Next k
        If mFord > 0 Then l = mFord - 1

        'Kollar om det finns någon "flikparameter" (make, barn etc.)

        If BeteckningNr(AktTavla) = -1 Then mFord = 0
        ' When BeteckningNr returns -1 the spouse section is skipped, but l was already cut at the
        ' "[make" row, so those templates are not printed as person rows either.
        If mFord > 0 Then
            '##########################################################

            Do While mLista <> ""
                ' Splits the comma list into spouse ids. Entries of 0 or less are skipped but
                ' still advance pos, and m_pos keeps each kept id's position in the list.
                p1 = InStr(1, mLista, ",", CompareMethod.Text)
                If p1 > 0 Then
                    m_ID = CLng(Left(mLista, p1 - 1))
                    mLista = Mid(mLista, p1 + 1)
                Else
                    m_ID = CLng(mLista)
                    mLista = ""
                End If
                If m_ID > 0 Then
                    If UBound(m_nr) < i Then
                        ReDim Preserve m_nr(i)
                        ReDim Preserve m_pos(i)
                    End If
                    m_nr(i) = m_ID
                    m_pos(i) = pos
                    i = i + 1
                End If
                pos = pos + 1
            Loop

            '##########################################################
            i = 0

            ' The index restarts so that marriage numbers keep their list positions.
            Do While fLista <> ""
                p1 = InStr(1, fLista, ",", CompareMethod.Text)
                If p1 > 0 Then
                    f_ID = CLng(Left(fLista, p1 - 1))
                    fLista = Mid(fLista, p1 + 1)
                Else
                    f_ID = CLng(fLista)
                    fLista = ""
                End If
                ' f_nr is filled by position, with entries of 0 or less left at 0, so it lines up
                ' with m_pos. Example: mLista "12,0,15" and fLista "3,4,7" pair spouse 12 with 3
                ' and spouse 15 with 7.
                If UBound(f_nr) < i Then
                    ReDim Preserve f_nr(i)
                End If
                If f_ID > 0 Then f_nr(i) = f_ID
                i = i + 1
            Loop
            '##########################################################
        End If

        Dim myBrush22 As System.Drawing.SolidBrush
        Dim printFont22 As System.Drawing.Font
        Dim nyBrush As System.Drawing.SolidBrush = Nothing

        Dim sFormat As New System.Drawing.StringFormat( _
        StringFormatFlags.NoClip)

        Dim align As System.Drawing.StringAlignment
        align = StringAlignment.Center

        sFormat.LineAlignment = align
        Dim rutTypNr As Integer
        Dim myRect As System.Drawing.RectangleF = New System.Drawing.RectangleF()

        Dim rutaInst As String
        rutaInst = Hamta_Inst("Print", "ruta", "Install")
        If rutaInst = "" Or rutaInst = "True" Then
            rutTypNr = DocPP_RitaSjalvaRutan(myPen, x, y, RutVidd + bVidd, RutHojd, e)
        End If

        ' Unlike the Antavla box, the text rectangle starts at y with no top inset.
        If rutTypNr = 0 Then
            'Ruta "inuti"
            myRect = New System.Drawing.RectangleF(x + 1, y, RutVidd - 2, RutHojd)
        ElseIf rutTypNr = 1 Then
            'Rektangulär ruta
            myRect = New System.Drawing.RectangleF(x + 3, y, RutVidd - 6, _
            RutHojd - 4)
        ElseIf rutTypNr = 2 Then
            'Normal ruta
            myRect = New System.Drawing.RectangleF(x + 6, y, RutVidd - 12, _
            RutHojd - 4)
        End If

        Dim tRadStil As Integer
        Dim tRadFarg As Integer

        tRadStil = tavRadStil(0)
        tRadFarg = tavRadFarg(0)

        ' If either the first template's style or its colour is set, both helpers are called, even
        ' when one of the two values is 0.
        If tRadStil > 0 Or tRadFarg > 0 Then
            myBrush22 = DocPP_SkrivRad_mBrush(tRadFarg)
            printFont22 = DocPP_SkrivRad_pFont(tRadStil, "")

        ElseIf gen = 0 Then
            ' Generation 0 gets the heading colour; even generations use the second font and brush
            ' pair and odd ones the first.
            nyBrush = New System.Drawing.SolidBrush(printRubrikFontColor)
            myBrush22 = nyBrush
            printFont22 = printFont
        ElseIf gen Mod 2 = 0 Then
            myBrush22 = myBrush2
            printFont22 = printFont2
        Else
            myBrush22 = myBrush
            printFont22 = printFont
        End If

        Dim text2 As String = ""
        Dim text3 As String
        Dim utrad As String = ""

        ' Person rows use the absolute value of pn with no marriage; a negative pn adds
        ' fosterbarnText to the first row.
        For k = 0 To l
            text2 = tavRad(k)
            text3 = TavleRad(Math.Abs(pn), 0, text2, cn, 0)
            If k = 0 And pn < 0 Then
                text3 = text3 & " " & fosterbarnText
            End If
            If text3 <> "" Then utrad = utrad & text3 & Chr(13) & Chr(10)
        Next k

        ' Tar automatiskt med make/maka samt barn.
        If mFord > 0 Then
            ' m_nr always has at least one element, so with an empty mLista the spouse rows are
            ' still evaluated once with id 0. Mid(text2, 6) drops the first five characters of
            ' each template, the length of "[make".
            For indx = 0 To UBound(m_nr)
                m_ID = m_nr(indx)
                f_ID = 0
                ' A spouse whose list position lies beyond the end of fLista gets marriage 0.
                If m_pos(indx) <= UBound(f_nr) Then f_ID = f_nr(m_pos(indx))
                For k = mFord To UBound(tavRad)
                    text2 = tavRad(k)
                    text2 = Mid(text2, 6)
                    text3 = TavleRad(m_ID, f_ID, text2, cn, 0)
                    If text3 <> "" Then utrad = utrad & text3 & Chr(13) & Chr(10)
                Next k
            Next indx
        End If

        If utrad <> "" Then

            e.Graphics.DrawString(utrad, printFont22, myBrush22, myRect, sFormat)

        End If
        If Not nyBrush Is Nothing Then nyBrush.Dispose()
        sFormat.Dispose()

    End Sub

    ''' <summary>
    ''' Draws the frame style named by the "ruttyp" setting (default RutTyp(0, False)). It returns 0
    ''' for a plain rectangle, 1 for rounded corners and 2 for stepped double-arc corners, and
    ''' callers use this value to choose the text inset. A setting matching none of the three draws
    ''' nothing and returns 0.
    ''' </summary>
    Private Function DocPP_RitaSjalvaRutan(ByVal myPen As Drawing.Pen, _
    ByVal x As Single, ByVal y As Single, ByVal RutVidd As Single, _
    ByVal RutHojd As Single, ByVal e As System.Drawing.Printing.PrintPageEventArgs) As Integer

        On Error Resume Next

        Dim rutTypText As String
        rutTypText = Hamta_Inst("Print", "ruttyp", "Install")
        If rutTypText = "" Then
            rutTypText = RutTyp(0, False)
        End If

        Dim rutMatt As Integer
        Dim rutMatt2 As String
        Dim rutTyp2 As Integer
        rutTyp2 = 0
        rutMatt = 0
        ' The corner size setting defaults to 4 and is multiplied by 4, so the default rMatt is
        ' 16. A setting of 0 falls back to 20 for type 1 and 12 for type 2.
        rutMatt2 = Hamta_Inst("Print", "rutMatt", "Install")
        If rutMatt2 = "" Then
            rutMatt = 4
        Else
            rutMatt = CInt(rutMatt2)
        End If
        rutMatt = 4 * rutMatt
        Dim rMatt As Single = 0

        If rutTypText = RutTyp(0, False) Then
            'Ruta "inuti"
            e.Graphics.DrawRectangle(myPen, x, y, RutVidd, RutHojd)
        ElseIf rutTypText = RutTyp(1, False) Then
            'Rektangulär ruta
            rutTyp2 = 1
            rMatt = rutMatt
            If rMatt = 0 Then rMatt = 20
            ' Sides stop rMatt short of each corner, and a quarter arc in a 2*rMatt square closes
            ' the gap. Example: RutVidd 200 and rMatt 16 give a top line from x + 16 to x + 184.
            ' Rectangle takes whole numbers, so the Single coordinates are converted when the arcs
            ' are built.
            e.Graphics.DrawLine(myPen, x + rMatt, y, x + RutVidd - rMatt, y)
            e.Graphics.DrawLine(myPen, x + RutVidd, y + rMatt, x + RutVidd, y + RutHojd - rMatt)
            e.Graphics.DrawLine(myPen, x + RutVidd - rMatt, y + RutHojd, x + rMatt, y + RutHojd)
            e.Graphics.DrawLine(myPen, x, y + RutHojd - rMatt, x, y + rMatt)

            e.Graphics.DrawArc(myPen, _
            New Rectangle(x, y, (2 * rMatt), (2 * rMatt)), _
            180, 90)
            e.Graphics.DrawArc(myPen, _
            New Rectangle(x + RutVidd - 2 * rMatt, y, (2 * rMatt), (2 * rMatt)), _
            270, 90)

            e.Graphics.DrawArc(myPen, _
            New Rectangle(x + RutVidd - 2 * rMatt, y + RutHojd - 2 * rMatt, (2 * rMatt), (2 * rMatt)), _
            0, 90)

            e.Graphics.DrawArc(myPen, _
            New Rectangle(x, y + RutHojd - 2 * rMatt, (2 * rMatt), (2 * rMatt)), _
            90, 90)

        ElseIf rutTypText = RutTyp(2, False) Then
            'Normal ruta

            rutTyp2 = 2
            rMatt = rutMatt

            If rMatt = 0 Then rMatt = 12

            ' Each corner uses two quarter arcs offset by rMatt to form a step, so the straight
            ' sides stop 2*rMatt from each corner.
            e.Graphics.DrawLine(myPen, x + 2 * rMatt, y, x + RutVidd - 2 * rMatt, y)
            e.Graphics.DrawLine(myPen, x + RutVidd - 2 * rMatt, y + RutHojd, x + 2 * rMatt, y + RutHojd)
            e.Graphics.DrawLine(myPen, x + RutVidd, y + 2 * rMatt, x + RutVidd, y + RutHojd - 2 * rMatt)
            e.Graphics.DrawLine(myPen, x, y + RutHojd - 2 * rMatt, x, y + 2 * rMatt)

            e.Graphics.DrawArc(myPen, _
            New Rectangle(x, y + rMatt, (2 * rMatt), (2 * rMatt)), _
            180, 90)
            e.Graphics.DrawArc(myPen, _
            New Rectangle(x + rMatt, y, (2 * rMatt), (2 * rMatt)), _
            180, 90)
            e.Graphics.DrawArc(myPen, _
            New Rectangle(x + RutVidd - 3 * rMatt, y, (2 * rMatt), (2 * rMatt)), _
            270, 90)
            e.Graphics.DrawArc(myPen, _
            New Rectangle(x + RutVidd - 2 * rMatt, y + rMatt, (2 * rMatt), (2 * rMatt)), _
            270, 90)
            e.Graphics.DrawArc(myPen, _
            New Rectangle(x + RutVidd - 2 * rMatt, y + RutHojd - 3 * rMatt, (2 * rMatt), (2 * rMatt)), _
            0, 90)
            e.Graphics.DrawArc(myPen, _
            New Rectangle(x + RutVidd - 3 * rMatt, y + RutHojd - 2 * rMatt, (2 * rMatt), (2 * rMatt)), _
            0, 90)
            e.Graphics.DrawArc(myPen, _
            New Rectangle(x + rMatt, y + RutHojd - 2 * rMatt, (2 * rMatt), (2 * rMatt)), _
            90, 90)
            e.Graphics.DrawArc(myPen, _
            New Rectangle(x, y + RutHojd - 3 * rMatt, (2 * rMatt), (2 * rMatt)), _
            90, 90)
        End If

        Return rutTyp2

    End Function

End Module
