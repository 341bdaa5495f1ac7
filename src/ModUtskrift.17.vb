' Helpers for printed output. They map frame and box type names to size values, convert between a
' fixed list of 17 color names and the numbers 0 to 16, and fill and paint a color picker combo
' box. They also read margins, fonts and colors through Hamta_Inst with built-in defaults, and
' look up person and family ids over an OleDb connection. ComboFarg_Befolka must fill the combo
' with Color values before ComboFarg_DrawItem can paint them, and FamNrFarMor calls PersUppg for
' each family member it finds. Most routines use On Error Resume Next, so a failing step is
' skipped and its outputs keep their defaults.
Partial Module ModUtskrift

    ''' <summary>
    ''' Sets both ByRef outputs from the type name alone. A name that matches none of the listed
    ''' strings yields rAntal = 4 and rMatt = 4; for example "Trianglar" yields rAntal = 100 and
    ''' rMatt = 4.
    ''' </summary>
    Public Sub RamTyp(ByVal rTyp As String, Optional ByRef rAntal As Integer = 0, Optional ByRef rMatt As Integer = 0)
        On Error Resume Next

        rMatt = 4
        ' Only "Raka hörn" lowers rMatt to 1. RutTyp gives the same name an rMatt of 0, so the two
        ' routines do not share this value.
        If rTyp = "Raka hörn" Then
            rMatt = 1
        End If

        rAntal = 4
        If rTyp = "Meander 1" Or rTyp = "Meander 2" Then
            rAntal = 30
        ElseIf rTyp = "Kvadrater" Then
            rAntal = 40

        ElseIf rTyp = "Korta streck på tvären" Then
            rAntal = 150

        ElseIf rTyp = "Trianglar" Or rTyp = "Trianglar rättvända" Or rTyp = "Kvadrater vridna" Or _
                rTyp = "Cirklar" Or rTyp = "Bågar vända utåt" Or rTyp = "Bågar vända inåt" Then
            rAntal = 100
        End If
    End Sub

    ''' <summary>
    ''' Maps an index of 0 to 2 to a type name and its rMatt value. Any other index returns an empty
    ''' string and leaves rMatt as the caller passed it.
    ''' </summary>
    Public Function RutTyp(ByVal Ix As Integer, Optional ByRef rMatt As Integer = 0) As String
        On Error Resume Next

        Dim rTyp As String = ""

        Select Case Ix
            Case 0
                rTyp = "Raka hörn" : rMatt = 0
            Case 1
                rTyp = "Runda hörn" : rMatt = 4
            Case 2
                rTyp = "Dubbelt runda hörn" : rMatt = 3

        End Select
        Return rTyp
    End Function

    ''' <summary>
    ''' Items are added as Color structures, not strings, because ComboFarg_DrawItem casts each item
    ''' back to Color. The resulting order is white, LightYellow, then Farger(15) down to Farger(0),
    ''' which is 18 entries ending in orange, ..., gray, black. Code that picks colors by index
    ''' depends on this order.
    ''' </summary>
    Public Sub ComboFarg_Befolka(ByVal combo As ComboBox)
        On Error Resume Next

        combo.Items.Add(System.Drawing.Color.FromName(Farger(16)))
        combo.Items.Add(System.Drawing.Color.FromName(System.Drawing.Color.LightYellow.Name))

        For i As Integer = 15 To 0 Step -1
            combo.Items.Add(System.Drawing.Color.FromName(Farger(i)))
        Next

    End Sub

    ''' <summary>
    ''' Returns the family number for person pn and fills far and mor with the ids of the two
    ''' members of that family. When pn is 0 it returns 0 at once, and far and mor are not reset.
    ''' </summary>
    Public Function FamNrFarMor(ByVal pn As Long, ByRef far As Long, ByRef mor As Long, _
                                ByVal cn As OleDb.OleDbConnection) As Long
        On Error Resume Next

        Dim sql As String
        Dim famnr As Long
        Dim i As Integer
        Dim arr As Long()
        Dim arr1 As String()

        If pn = 0 Then Exit Function

        famnr = 0 : i = 0 : ReDim arr(1) : ReDim arr1(1) : far = 0 : mor = 0

        ' Both queries concatenate the numeric id straight into the SQL text, and the first column
        ' of the first matching row is taken as the family number.
        sql = "SELECT * FROM " & tb(7) & " WHERE " & pf(0) & " = " & pn

        Dim cmd As New OleDb.OleDbCommand

        cmd = New OleDb.OleDbCommand(sql, cn)

        Dim dbread As OleDb.OleDbDataReader = cmd.ExecuteReader

        If dbread Is Nothing Then Exit Function
        If dbread.Read Then
            famnr = dbread.GetValue(0).ToString
        Else : famnr = 0
        End If
        dbread.Close()

        If famnr > 0 Then
            sql = "SELECT * FROM " & tb(6) & " WHERE " & vf(0) & " = " & famnr
            cmd = New OleDb.OleDbCommand(sql, cn)
            dbread = cmd.ExecuteReader

            ' Collects the first column of each row in the family table into arr. arr1 gets the
            ' matching code from column pf(1) of the person table through PersUppg.
            Do While dbread.Read
                If Not dbread.GetValue(0) Is Nothing Then
                    arr(i) = dbread.GetValue(0)
                    arr1(i) = PersUppg(arr(i), 1, cn)
                    i += 1
                End If
            Loop
            dbread.Close()

            ' Assigns far and mor by code. "M" goes to far and "Q" to mor. If both codes are
            ' equal, the lower id becomes far; for ids 12 and 7, far = 7 and mor = 12. If only one
            ' member is found, a "Q" code sets mor and anything else sets far.
            If arr1(0) = "M" And arr1(1) = "Q" Then
                far = arr(0) : mor = arr(1)
            ElseIf arr1(0) = "Q" And arr1(1) = "M" Then
                far = arr(1) : mor = arr(0)
            ElseIf arr1(0) = "M" And arr1(1) = "M" Or arr1(0) = "Q" And arr1(1) = "Q" Then
                If arr(0) < arr(1) Then
                    far = arr(0) : mor = arr(1)
                Else
                    far = arr(1) : mor = arr(0)
                End If
            ElseIf arr1(0) = "Q" Then
                mor = arr(0)
            Else : far = arr(0)
            End If
        End If
        Return famnr
    End Function

    ''' <summary>
    ''' Turns a number into a color name for Color.FromName. 0, negative numbers and anything above
    ''' 16 all give "black", so FargNummer's 0 for an unknown name maps back to "black".
    ''' </summary>
    Public Function Farger(ByVal farg As Integer) As String
        Dim Ret As String

        Select Case farg
            Case 1 : Ret = "gray"
            Case 2 : Ret = "silver"
            Case 3 : Ret = "navy"
            Case 4 : Ret = "blue"
            Case 5 : Ret = "teal"
            Case 6 : Ret = "aqua"
            Case 7 : Ret = "maroon"
            Case 8 : Ret = "red"
            Case 9 : Ret = "purple"
            Case 10 : Ret = "fuchsia"
            Case 11 : Ret = "green"
            Case 12 : Ret = "lime"
            Case 13 : Ret = "olive"
            Case 14 : Ret = "yellow"
            Case 15 : Ret = "orange"
            Case 16 : Ret = "white"
            Case Else : Ret = "black"
        End Select
        Return Ret
    End Function

    ''' <summary>
    ''' Inverse of Farger. The name is lowercased first, so "Red" gives 8. An unknown name, and
    ''' "black" itself, give 0.
    ''' </summary>
    Public Function FargNummer(ByVal farg As String) As Integer
        Dim Ret As Integer

        farg = LCase(farg)

        Select Case farg
            Case "gray" : Ret = 1
            Case "silver" : Ret = 2
            Case "navy" : Ret = 3
            Case "blue" : Ret = 4
            Case "teal" : Ret = 5
            Case "aqua" : Ret = 6
            Case "maroon" : Ret = 7
            Case "red" : Ret = 8
            Case "purple" : Ret = 9
            Case "fuchsia" : Ret = 10
            Case "green" : Ret = 11
            Case "lime" : Ret = 12
            Case "olive" : Ret = 13
            Case "yellow" : Ret = 14
            Case "orange" : Ret = 15
            Case "white" : Ret = 16
            Case Else : Ret = 0
        End Select
        Return Ret
    End Function

    Public Sub ComboFarg_DrawItem(ByVal combo As ComboBox, ByVal e As DrawItemEventArgs)
        On Error Resume Next

        Dim clr As Color

        ' A negative index means no item is being painted, for example an empty selection area. In
        ' that case only the background and focus are drawn.
        If e.Index < 0 Then
            e.DrawBackground()
            e.DrawFocusRectangle()
            Exit Sub
        End If

        clr = combo.Items(e.Index)
        ' The swatch starts 2 pixels in from the left and 2 pixels below the item top. After it is
        ' filled, Inflate(1, 1) grows it by one pixel on each side so the black outline sits
        ' around the colored area rather than over it.
        Dim rect As New Rectangle(2, e.Bounds.Top + 2, e.Bounds.Width, e.Bounds.Height - 2)
        e.DrawBackground()
        e.DrawFocusRectangle()
        Dim fPen As New Pen(clr)
        Dim fBrush As New SolidBrush(clr)
        e.Graphics.DrawRectangle(fPen, rect)
        e.Graphics.FillRectangle(fBrush, rect)
        fPen.Dispose()
        fBrush.Dispose()
        rect.Inflate(1, 1)
        e.Graphics.DrawRectangle(Pens.Black, rect)
    End Sub

    Private Function ComboFarg_sveNamn() As String
        Dim Ret As String

        Ret = ""

        Return Ret
    End Function

    ''' <summary>
    ''' Every margin that stays 0 becomes 10. This covers the case where skarp is False and no
    ''' setting is read, and also a stored value of 0.
    ''' </summary>
    Public Sub Marginaler_Hamta(ByRef mrgTop As Integer, ByRef mrgBot As Integer, ByRef mrgVan As Integer, ByRef mrgHog As Integer)
        On Error Resume Next

        Dim defMarg As Integer

        mrgTop = 0 : mrgBot = 0 : mrgVan = 0 : mrgHog = 0

        defMarg = 10

        If skarp Then
            mrgTop = Hamta_Inst("Print", "margTop", "Install")
            mrgBot = Hamta_Inst("Print", "margBot", "Install")
            mrgVan = Hamta_Inst("Print", "margVan", "Install")
            mrgHog = Hamta_Inst("Print", "margHog", "Install")
        End If

        If mrgTop = 0 Then mrgTop = defMarg
        If mrgBot = 0 Then mrgBot = defMarg
        If mrgVan = 0 Then mrgVan = defMarg
        If mrgHog = 0 Then mrgHog = defMarg

    End Sub

    ''' <summary>
    ''' Settings for "Program" are read with an empty third argument to Hamta_Inst, while all other
    ''' keys are read with "Install". Keys are built as fonttyp plus "namn", "stor" or "stil".
    ''' </summary>
    Public Function Font_Hamta(ByVal uNyckel As String, ByVal fonttyp As String) As Font
        On Error Resume Next

        Dim fName, fStil As String
        Dim fStor As Single
        Dim Font1 As Font = Nothing
        Dim FontStil As FontStyle

        fName = "" : fStor = 0 : fStil = ""

        If uNyckel = "Program" Then

            If Hamta_Inst(uNyckel, fonttyp & "namn", "") <> "" Then
                fName = Hamta_Inst(uNyckel, fonttyp & "namn", "")
            End If
            If Hamta_Inst(uNyckel, fonttyp & "stor", "") <> "" Then
                fStor = Hamta_Inst(uNyckel, fonttyp & "stor", "")
            End If
            If Hamta_Inst(uNyckel, fonttyp & "stil", "") <> "" Then
                fStil = Hamta_Inst(uNyckel, fonttyp & "stil", "")
            End If

        Else

            If Hamta_Inst(uNyckel, fonttyp & "namn", "Install") <> "" Then
                fName = Hamta_Inst(uNyckel, fonttyp & "namn", "Install")
            End If
            If Hamta_Inst(uNyckel, fonttyp & "stor", "Install") <> "" Then
                fStor = Hamta_Inst(uNyckel, fonttyp & "stor", "Install")
            End If
            If Hamta_Inst(uNyckel, fonttyp & "stil", "Install") <> "" Then
                fStil = Hamta_Inst(uNyckel, fonttyp & "stil", "Install")
            End If

        End If

        ' A style string matching none of the four names leaves FontStil at its default value of
        ' Regular. When no style is stored, defaultFont is returned even if a name or size was
        ' found.
        If fStil <> "" Then
            If fStil = "Regular" Then FontStil = FontStyle.Regular
            If fStil = "Italic" Then FontStil = FontStyle.Italic
            If fStil = "Bold" Then FontStil = FontStyle.Bold
            If fStil = "Bold, Italic" Then FontStil = FontStyle.Bold Or FontStyle.Italic

            Font1 = New Font(fName, fStor, FontStil)
        Else : Font1 = defaultFont
        End If

        Return Font1

    End Function

    ''' <summary>
    ''' Reads column pf(nr) of the row in table tb(1) whose pf(0) equals pn. It returns an empty
    ''' string when no row matches or the value is DBNull.
    ''' </summary>
    Public Function PersUppg(ByVal pn As Long, ByVal nr As Integer, ByVal cn As OleDb.OleDbConnection) As String
        On Error Resume Next

        Dim rtvNamn As String
        Dim sql As String

        sql = "SELECT [" & pf(nr) & "] FROM [" & tb(1) & "]" & " WHERE [" & pf(0) & "]" & " = " & pn

        Dim cmd As New OleDb.OleDbCommand(sql, cn)
        Dim dbread As OleDb.OleDbDataReader = cmd.ExecuteReader

        rtvNamn = ""
        If dbread.Read Then
            If Not IsDBNull(dbread.GetValue(0)) Then
                rtvNamn = dbread.GetValue(0).ToString
            End If
        End If
        dbread.Close()
        cmd.Dispose()

        Return rtvNamn
    End Function

    Public Function PrintFont_Hamta(ByVal tavla As String, Optional ByVal fontnr As String = "", Optional ByVal FontStilOpt As FontStyle = FontStyle.Regular) As Font
        On Error Resume Next

        Dim fNamn, fStil As String
        Dim fStor As Single
        Dim Font1 As Font = Nothing
        Dim FontStil As FontStyle

        ' Defaults of Tahoma, 9 and Regular stay in place for any setting that Hamta_Inst returns
        ' empty.
        fNamn = "Tahoma" : fStor = 9 : fStil = "Regular"

        ' Font number "1" uses the unsuffixed keys, so "1" and "" both read "fontnamn", while "2"
        ' reads "fontnamn2".
        If fontnr = "1" Then fontnr = ""

        If Hamta_Inst(tavla, "fontnamn" & fontnr, "Install") <> "" Then
            fNamn = Hamta_Inst(tavla, "fontnamn" & fontnr, "Install")
        End If
        If Hamta_Inst(tavla, "fontstor" & fontnr, "Install") <> "" Then
            fStor = Hamta_Inst(tavla, "fontstor" & fontnr, "Install")
        End If
        If Hamta_Inst(tavla, "fontstil" & fontnr, "Install") <> "" Then
            fStil = Hamta_Inst(tavla, "fontstil" & fontnr, "Install")
        End If

        If fNamn <> "" Then

            ' A non-Regular FontStilOpt from the caller overrides the stored style. Regular means
            ' the stored style is used.
            If FontStilOpt = FontStyle.Regular Then

                If fStil = "Regular" Then FontStil = FontStyle.Regular
                If fStil = "Italic" Then FontStil = FontStyle.Italic
                If fStil = "Bold" Then FontStil = FontStyle.Bold
                If fStil = "Bold, Italic" Then FontStil = FontStyle.Bold Or FontStyle.Italic

            Else : FontStil = FontStilOpt

            End If
            Font1 = New Font(fNamn, fStor, FontStil)

        Else : Font1 = defaultFont
        End If

        Return Font1

    End Function

    Public Function ColorFromName(ByVal strFarg As String) As Color
        On Error Resume Next

        Dim Ret As Color
        Dim obj As Color
        Dim ngreen, nBlue, nRed, nAlpha As Integer

        ngreen = 0 : nBlue = 0 : nRed = 0 : nAlpha = 0

        ' An empty name gives Black. Otherwise Color.FromName is used, and an unknown name gives a
        ' color whose ARGB components are all 0.
        If strFarg <> "" Then

            obj = Color.FromName(strFarg)
            ngreen = obj.G : nBlue = obj.B : nRed = obj.R : nAlpha = obj.A

            Ret = obj

        Else : Ret = Color.Black
        End If

        Return Ret

    End Function

    ''' <summary>
    ''' The key is fargTyp &amp; "farg" &amp; fargnr; for example fargTyp "x" with fargnr "2" reads
    ''' "xfarg2". As in Font_Hamta, "Program" is read with an empty third argument and every other
    ''' key with "Install".
    ''' </summary>
    Public Function FontColor_Hamta(ByVal uNyckel As String, ByVal fargTyp As String, Optional ByVal fargnr As String = "") As Color
        On Error Resume Next

        Dim Obj As Color
        Dim Ret As Color
        Dim strFarg As String

        strFarg = ""

        If uNyckel = "Program" Then
            strFarg = Hamta_Inst(uNyckel, fargTyp & "farg" & fargnr, "")
        Else
            strFarg = Hamta_Inst(uNyckel, fargTyp & "farg" & fargnr, "Install")
        End If

        If strFarg <> "" Then
            Dim ngreen, nBlue, nRed, nAlpha As Integer

            ngreen = 0 : nBlue = 0 : nRed = 0 : nAlpha = 0

            Obj = Color.FromName(strFarg)
            ngreen = Obj.G : nBlue = Obj.B : nRed = Obj.R : nAlpha = Obj.A

            Ret = Obj
        ElseIf fargnr = "2" Then
            Ret = Color.Blue
        Else
            Ret = Color.Black
        End If

        Return Ret
    End Function

End Module
