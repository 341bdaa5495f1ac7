' Supports the data-entry and search forms with a map lookup, clipboard transfer of field groups,
' a click-to-fill pick list and the building of form toolbars. The map lookup builds a query from
' a given string or from the form's place fields and opens it at the provider chosen in the
' settings. For the pick list, Inmatning_PopUp reads the clicked label's index, fills a ten-slot
' array from the recent-entry arrays or from a most-frequent-values database query, and shows it
' with Inmatning_PopUpMenu. Each menu item carries the form's Name, and the module fields
' PopUpClickIndex and PopUpCtrlKey carry the target field and the Ctrl state to
' Inmatning_Popup_Click, so the menu must be built before a click arrives. Copy and paste are
' linked through CopyPasteNr, and closing a new-person entry refreshes the person display.
Imports System.Data.OleDb
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports QuataFen.ModCreateDbase
Imports QuataFen.modAktuellPerson
Imports QuataFen.modDatahant
Imports QuataFen.modTillbehor
Imports QuataFen.modUrval

Partial Module modFilhant

    Public Sub HyperJumpKarta(f As Form, Optional fSam As String = "")
        'Hoppa till Google Maps eller Eniro för att visa vald fastighet

        On Error Resume Next
        Dim iLan As String = ""
        Dim iKommun As String = ""
        Dim iFastighet As String = ""
        Dim iOrt As String = ""
        Dim AdressKommun As String = ""
        Dim gAdress As String = ""
        Dim v As Integer = 0

        ' A non-empty fSam overrides every form field and is used unchanged, without the bracket
        ' stripping below.
        If fSam <> "" Then
            iFastighet = fSam
        ElseIf f Is Forsamling Then
            iLan = Forsamling.Label_Lan.Text
            iKommun = Forsamling.Text_Kommun.Text
            iFastighet = Forsamling.Text_Forsamling.Text
            iOrt = Forsamling.Text_Ort.Text & "*" 'hoja till att frsm också visas
        Else
            ' For any form other than Forsamling, Text_Refgard index 1 holds the property and
            ' index 0 the place; the commune is looked up from the property name.
            iFastighet = Text_Refgard(1).Text
            iKommun = ForsKommunNamn(iFastighet)
            iOrt = Text_Refgard(0).Text & "*"
        End If

        If fSam <> "" Then
            AdressKommun = iFastighet
        Else
            ' InStr is 1-based, so cutting at v - 1 drops the bracketed suffix together with its
            ' leading space. Example: "Berg (P)" gives v = 5 and "Berg".
            v = InStr(1, iFastighet, " (", CompareMethod.Text)
            If v > 0 Then iFastighet = Left(iFastighet, v - 1)

            AdressKommun = iKommun & "+" & iFastighet & "+" & iOrt

            ' Only the Forsamling branch sets iLan. When its three fields are empty, the join
            ' gives just "++*", so the county label is searched instead.
            If iLan <> "" And AdressKommun = "++*" Then AdressKommun = iLan
        End If

        ' Any setting other than exactly "Google", including an empty or missing one, falls
        ' through to the Eniro address.
        Dim KartLev As String = Hamta_Inst("Forsamling", "Kartlev", "Install") 'Val av kartleverantör från
        If KartLev = "Google" Then
            gAdress = "https://www.google.se/maps/place/?q="
        Else gAdress = "https://kartor.eniro.se/?q=" 'Default Eniro
        End If
        AdressKommun = gAdress & AdressKommun

        ' Because of On Error Resume Next, a failure to start the URL ends the routine silently.
        System.Diagnostics.Process.Start(AdressKommun)

    End Sub
    ''' <summary>
    ''' Rebuilds the shared context menu from value(0) to value(antal). Here antal is the highest
    ''' index to show, not a count. Empty strings are skipped, so gaps left by the callers never
    ''' appear as blank items.
    ''' </summary>
    Public Sub Inmatning_PopUpMenu(f As Form, iLabel As Label, cMenuStrip As ContextMenuStrip, antal As Integer,
            value() As String)

        On Error Resume Next

        Dim menupunkt As ToolStripMenuItem
        ' The point is in form coordinates: 20 px in from the label's right edge and 5 px below
        ' its middle. Example: Left 100, Width 80, Top 40, Height 20 gives (160, 55).
        Dim px As Integer = iLabel.Left + iLabel.Width - 20
        Dim py As Integer = iLabel.Top + iLabel.Height \ 2 + 5
        Dim pxy As New System.Drawing.Point(px, py)
        Dim i As Integer

        cMenuStrip.Items.Clear()
        cMenuStrip.ShowImageMargin = False
        ' Clamping to 9 caps the menu at ten items, and it also absorbs the value 10 that
        ' Inmatning_PopUp_Top10 returns when more than ten distinct values exist.
        If antal > 9 Then antal = 9
        For i = 0 To antal
            If value(i) <> "" Then
                menupunkt = New ToolStripMenuItem
                menupunkt.Text = value(i)
                ' The item Name is the form's Name, which Inmatning_Popup_Click compares against
                ' fixed strings to find the target text boxes.
                menupunkt.Name = f.Name
                cMenuStrip.Items.Add(menupunkt)
                AddHandler menupunkt.Click, AddressOf Inmatning_Popup_Click
            End If
        Next
        cMenuStrip.Show(f, pxy)
    End Sub

    ''' <summary>
    ''' Each group button index maps to a fixed range of text boxes: 18 gives 1-4, 19 gives 5-10 and
    ''' 20 gives 11-17 on Inmatning, while Vigsel uses 1 to antalVigFält - 1. Copy writes each value
    ''' followed by CRLF. Paste splits on CRLF in the same order.
    ''' </summary>
    Public Sub Inmatning_CopyPaste(f As Form, ix As Integer, CopyPaste As Boolean)
        'CopyPaste = True / False = Kopiera/Klistra in

        On Error Resume Next

        Dim clipString As String = ""
        Dim Text_String As String = ""
        Dim i, startix, slutix As Integer

        If f Is Inmatning Then
            If ix = 18 Then  'Notiser
                startix = 1 : slutix = 4
            ElseIf ix = 19 Then  'Förvärv
                startix = 5 : slutix = 10
            ElseIf ix = 20 Then  'Avslut
                startix = 11 : slutix = 17
            End If
        ElseIf f Is Vigsel Then
            startix = 1 : slutix = antalVigFält - 1
        End If

        If CopyPaste Then   'Kopiera
            For i = startix To slutix
                If f Is Inmatning Then
                    ' Every value, the last one included, ends with CRLF, which is what the paste
                    ' loop relies on to find each value's end.
                    clipString = clipString & Text_Inmat(i).Text & vbCrLf
                Else
                    clipString = clipString & Text_Vigsel(i).Text & vbCrLf
                End If
            Next
            Clipboard.SetText(clipString)
            ' Remembering the group lets paste refuse clipboard text copied from a different
            ' group, for example Notiser text into Förvärv fields.
            CopyPasteNr = ix

        ElseIf CopyPaste = False Then
            If CopyPasteNr = ix Then
                clipString = Clipboard.GetText
                Dim ixz As Integer
                For i = startix To slutix
                    ' Example: "A" & vbCrLf & "B" & vbCrLf gives ixz = 2, Text_String "A", and the
                    ' rest starts at position 4 with "B" & vbCrLf.
                    ixz = InStr(1, clipString, vbCrLf, CompareMethod.Text)
                    Text_String = Left(clipString, ixz - 1)
                    clipString = Mid(clipString, ixz + 2)
                    If f Is Inmatning Then
                        Text_Inmat(i).Text = Text_String
                    Else
                        Text_Vigsel(i).Text = Text_String
                    End If
                Next
                ' Clearing the clipboard and resetting CopyPasteNr makes each copy pasteable only
                ' once.
                Clipboard.Clear()
                CopyPasteNr = 0
            End If
        End If
    End Sub
    ''' <summary>
    ''' Entry point for a label click, where the label's Tag is the field index. On Inmatning and
    ''' Vigsel a left click lists recent entries and any other button lists the most frequent
    ''' database values. Search and XTab forms always query, after translating label indexes to
    ''' table column indexes.
    ''' </summary>
    Public Sub Inmatning_PopUp(f As Form, iLabel As Label, mbutton As MouseButtons, CtrlButton As Boolean)
        'Top 10 används för att med musen enkelt fylla i,
        'komplettera eller ändra innehållet i inmatningsfält och Vigselfält: namn, ort, länetc

        On Error Resume Next

        Dim i, iTypNr As Integer
        Dim Namn10(9), Son10() As String
        ReDim Son10(9)
        ' The label Tag must hold a number, because it is the field index used everywhere below.
        Dim iTop As Integer = CInt(iLabel.Tag)
        Dim iKon As String = ""
        Dim iNr As Integer = 0
        Dim antal As Integer = 0

        ' Stored for the click handler, which decides between replacing and appending.
        PopUpCtrlKey = CtrlButton
        If f Is Inmatning Then
            If iTop >= 1 And iTop <= 17 Then
                If mbutton = MouseButtons.Left Then
                    iKon = Text_Inmat(1).Text
                    ' The first four characters of field 5 are read as a year. If they are not
                    ' numeric, iNr stays 0, which counts as earlier than 1870.
                    If IsNumeric(Left(Text_Inmat(5).Text, 4)) Then _
                        iNr = CInt(Left(Text_Inmat(5).Text, 4))
                    If iTop = 1 Then
                        Exit Sub
                    ElseIf iTop = 3 And iKon = "Q" Then
                        iTop = 0
                    End If
                    For i = 0 To 9
                        If Senaste10(iTop, i) <> "" Then
                            Namn10(i) = Senaste10(iTop, i)
                            ' In field 4, a trailing "_" is replaced by "dotter" when field 1 is
                            ' "Q" and the year is before 1870, and by "son" otherwise. Example:
                            ' "Per_" becomes "Perdotter" or "Person".
                            If iTop = 4 AndAlso Right(Namn10(i), 1) = "_" Then
                                If iKon = "Q" And iNr < 1870 Then
                                    Namn10(i) = Left(Namn10(i), Len(Namn10(i)) - 1) & "dotter"
                                Else
                                    Namn10(i) = Left(Namn10(i), Len(Namn10(i)) - 1) & "son"
                                End If
                            End If
                            ' antal ends as the highest filled slot. Empty slots below it remain
                            ' in Namn10 and are skipped by the menu.
                            antal = i
                        End If
                    Next
                    If iTop = 0 Then iTop = 3
                Else
                    antal = Inmatning_PopUp_Top10(Inmatning, tb(1), iTop, Namn10)
                End If

                PopUpClickIndex = iTop
                Inmatning_PopUpMenu(Inmatning, iLabel, cMenuStripInm, antal, Namn10)
            End If

        ElseIf f Is Vigsel Then
            Dim k As Integer = 0
            ' With seven marriage fields, two extra fields shift every index range by k = 2.
            If antalVigFält = 7 Then k = 2

            If iTop >= 1 And iTop <= 4 + k Then
                If mbutton = MouseButtons.Left Then
                    For i = 0 To 9
                        If SenasteVig10(iTop, i) <> "" Then
                            Namn10(i) = SenasteVig10(iTop, i)
                            antal = i
                        End If
                    Next
                Else
                    antal = Inmatning_PopUp_Top10(Vigsel, tb(2), iTop, Namn10)
                End If

                PopUpClickIndex = iTop
                Inmatning_PopUpMenu(Vigsel, iLabel, cMenuStripVig, antal, Namn10)
            End If

        ElseIf f Is SokVigsel Then
            Dim k As Integer = 0
            If antalVigFält = 7 Then k = 2

            ' Labels 1 to 4+k query the marriage table with the same index, and label 5+k is
            ' excluded. Label 6+k maps to column 1 of tb(1), and 7+k and 8+k map to columns 3 and
            ' 4. Example with k = 2: label 9 gives column 3. PopUpClickIndex is saved before iTop
            ' is remapped, so the value returns to the clicked field.
            If iTop > 0 And iTop < (9 + k) And iTop <> (5 + k) Then
                PopUpClickIndex = iTop
                If iTop >= 1 And iTop <= 4 + k Then
                    iTypNr = 2
                    antal = Inmatning_PopUp_Top10(SokVigsel, tb(iTypNr), iTop, Namn10)
                Else
                    If iTop = (6 + k) Then iTop = 1 Else iTop = iTop - (4 + k)
                    iTypNr = 1
                    antal = Inmatning_PopUp_Top10(SokVigsel, tb(iTypNr), iTop, Namn10)
                End If
                Inmatning_PopUpMenu(SokVigsel, iLabel, cMenuStripSokVig, antal, Namn10)
            End If

        ElseIf f Is SokFamilj Then
            ' Each SokFamilj label group is offset to its tb(1) column: 2-4 map to 3-5 and 5-6 map
            ' to 7-8. Labels 8-10 map to 3-5 with "Q" forced, and 11-12 map to 7-8. Example: label
            ' 9 gives column 4 filtered on "Q".
            If iTop = 2 Or iTop = 3 Or iTop = 4 Then
                iTypNr = 1
                antal = Inmatning_PopUp_Top10(SokFamilj, tb(iTypNr), iTop + 1, Namn10)

                PopUpClickIndex = iTop
                Inmatning_PopUpMenu(SokFamilj, iLabel, cMenuStripSokFam, antal, Namn10)
            End If
            If iTop = 5 Or iTop = 6 Then
                iTypNr = 1
                antal = Inmatning_PopUp_Top10(SokFamilj, tb(iTypNr), iTop + 2, Namn10)

                PopUpClickIndex = iTop
                Inmatning_PopUpMenu(SokFamilj, iLabel, cMenuStripSokFam, antal, Namn10)
            End If
            If iTop = 8 Or iTop = 9 Or iTop = 10 Then
                iTypNr = 1
                antal = Inmatning_PopUp_Top10(SokFamilj, tb(iTypNr), iTop - 5, Namn10, "Q")

                PopUpClickIndex = iTop
                Inmatning_PopUpMenu(SokFamilj, iLabel, cMenuStripSokFam, antal, Namn10)
            End If
            If iTop = 11 Or iTop = 12 Then
                iTypNr = 1
                antal = Inmatning_PopUp_Top10(SokFamilj, tb(iTypNr), iTop - 4, Namn10)

                PopUpClickIndex = iTop
                Inmatning_PopUpMenu(SokFamilj, iLabel, cMenuStripSokFam, antal, Namn10)
            End If

        ElseIf f Is Sokning Then  'Enkelt Sökning
            If iTop >= 1 And iTop <= 17 Then
                iTypNr = 1
                antal = Inmatning_PopUp_Top10(Sokning, tb(iTypNr), iTop, Namn10)

                PopUpClickIndex = iTop
                Inmatning_PopUpMenu(Sokning, iLabel, cMenuStripSokning, antal, Namn10)
            End If

        ElseIf f Is SokningK Then  'Enkelt Sökning Kassation
            If iTop >= 1 And iTop <= 17 Then
                iTypNr = 1
                antal = Inmatning_PopUp_Top10(SokningK, tb(iTypNr), iTop, Namn10)

                PopUpClickIndex = iTop
                Inmatning_PopUpMenu(SokningK, iLabel, cMenuStripSokningK, antal, Namn10)
            End If

        ElseIf f Is Sortering Then 'Sortering
            If iTop >= 1 And iTop <= 17 Then
                iTypNr = 1
                antal = Inmatning_PopUp_Top10(Sortering, tb(iTypNr), iTop, Namn10)

                PopUpClickIndex = iTop
                Inmatning_PopUpMenu(Sortering, iLabel, cMenuStripSort, antal, Namn10)
            End If

        ElseIf f Is MultiSok Then   'MultiSok
            If iTop >= 1 And iTop <= 17 Then
                iTypNr = 1
                antal = Inmatning_PopUp_Top10(MultiSok, tb(iTypNr), iTop, Namn10)

                PopUpClickIndex = iTop
                Inmatning_PopUpMenu(MultiSok, iLabel, cMenuStripMulti, antal, Namn10)
            End If

        ElseIf f Is XTab1 Then
            ' XTab fields whose label reads "Ordning" get no list. Otherwise the form's own table
            ' tbx(n) is queried with the label index as the column index.
            If Lab_XFält1(iTop).Text = "Ordning" Then Exit Sub
            iTypNr = 1
            antal = Inmatning_PopUp_Top10(XTab1, tbx(iTypNr), iTop, Namn10)

            PopUpClickIndex = iTop
            Inmatning_PopUpMenu(XTab1, iLabel, cMenuStripX1, antal, Namn10)

        ElseIf f Is XTab2 Then
            If Lab_XFält2(iTop).Text = "Ordning" Then Exit Sub
            iTypNr = 2
            antal = Inmatning_PopUp_Top10(XTab2, tbx(iTypNr), iTop, Namn10)

            PopUpClickIndex = iTop
            Inmatning_PopUpMenu(XTab2, iLabel, cMenuStripX2, antal, Namn10)

        ElseIf f Is XTab3 Then
            If Lab_XFält3(iTop).Text = "Ordning" Then Exit Sub
            iTypNr = 3
            antal = Inmatning_PopUp_Top10(XTab3, tbx(iTypNr), iTop, Namn10)

            PopUpClickIndex = iTop
            Inmatning_PopUpMenu(XTab3, iLabel, cMenuStripX3, antal, Namn10)

        ElseIf f Is XTab4 Then
            If Lab_XFält4(iTop).Text = "Ordning" Then Exit Sub
            iTypNr = 4
            antal = Inmatning_PopUp_Top10(XTab4, tbx(iTypNr), iTop, Namn10)

            PopUpClickIndex = iTop
            Inmatning_PopUpMenu(XTab4, iLabel, cMenuStripX4, antal, Namn10)

        ElseIf f Is XTab5 Then
            If Lab_XFält5(iTop).Text = "Ordning" Then Exit Sub
            iTypNr = 5
            antal = Inmatning_PopUp_Top10(XTab5, tbx(iTypNr), iTop, Namn10)

            PopUpClickIndex = iTop
            Inmatning_PopUpMenu(XTab5, iLabel, cMenuStripX5, antal, Namn10)

        ElseIf f Is XTab6 Then
            If Lab_XFält6(iTop).Text = "Ordning" Then Exit Sub
            iTypNr = 6
            antal = Inmatning_PopUp_Top10(XTab6, tbx(iTypNr), iTop, Namn10)

            PopUpClickIndex = iTop
            Inmatning_PopUpMenu(XTab6, iLabel, cMenuStripX6, antal, Namn10)

        ElseIf f Is XTab7 Then
            If Lab_XFält7(iTop).Text = "Ordning" Then Exit Sub
            iTypNr = 7
            antal = Inmatning_PopUp_Top10(XTab7, tbx(iTypNr), iTop, Namn10)

            PopUpClickIndex = iTop
            Inmatning_PopUpMenu(XTab7, iLabel, cMenuStripX7, antal, Namn10)

        ElseIf f Is XTab8 Then
            If Lab_XFält8(iTop).Text = "Ordning" Then Exit Sub
            iTypNr = 8
            antal = Inmatning_PopUp_Top10(XTab8, tbx(iTypNr), iTop, Namn10)

            PopUpClickIndex = iTop
            Inmatning_PopUpMenu(XTab8, iLabel, cMenuStripX8, antal, Namn10)

        ElseIf f Is XTab9 Then
            If Lab_XFält9(iTop).Text = "Ordning" Then Exit Sub
            iTypNr = 9
            antal = Inmatning_PopUp_Top10(XTab9, tbx(iTypNr), iTop, Namn10)

            PopUpClickIndex = iTop
            Inmatning_PopUpMenu(XTab9, iLabel, cMenuStripX9, antal, Namn10)
        End If
    End Sub
    ''' <summary>
    ''' Writes the chosen text into field PopUpClickIndex of the form named by the item. An index of
    ''' 0 means no valid field was recorded.
    ''' </summary>
    Public Sub Inmatning_Popup_Click(sender As Object, e As EventArgs)

        If PopUpClickIndex = 0 Then Exit Sub

        Dim txtx, txt As String
        Dim menupunkt As ToolStripMenuItem
        Dim iFormNamn As String
        Dim iNr As Integer
        menupunkt = DirectCast(sender, ToolStripMenuItem)
        txtx = menupunkt.Text
        iNr = PopUpClickIndex
        iFormNamn = menupunkt.Name

        If iFormNamn = "Inmatning" Then
            txt = Text_Inmat(iNr).Text
            ' With Ctrl held, an existing value in fields other than 1, 5, 6, 11 and 12 is
            ' extended rather than replaced. Field 4 in VBLäge joins with " f. ", fields 3 and 4
            ' join with a space, and the rest join with ", ". Example: field 2 holding "A" plus a
            ' Ctrl-click on "B" gives "A, B".
            If PopUpCtrlKey = False Or iNr = 1 Or iNr = 5 Or iNr = 6 Or iNr = 11 Or iNr = 12 Or txt = "" Then
                Text_Inmat(iNr).Text = txtx
            Else
                If iNr = 4 And VBLäge Then
                    Text_Inmat(iNr).Text = txt & " f. " & txtx
                ElseIf iNr = 3 Or iNr = 4 Then
                    Text_Inmat(iNr).Text = txt & " " & txtx
                Else
                    Text_Inmat(iNr).Text = txt & ", " & txtx
                End If
            End If
            '_________________________________________________________________________________

        ElseIf iFormNamn = "Inm_Vigsel" Then
            txt = Text_Vigsel(iNr).Text
            If PopUpCtrlKey = False Or iNr = 1 Or txt = "" Then
                Text_Vigsel(iNr).Text = txtx
            Else
                Text_Vigsel(iNr).Text = txt & ", " & txtx
            End If
        ElseIf iFormNamn = "Sokning" Then
            Text_Sok(iNr).Text = txtx
        ElseIf iFormNamn = "SokningK" Then
            Text_SokK(iNr).Text = txtx
        ElseIf iFormNamn = "SokSortering" Then
            Text_SSok(iNr).Text = txtx
        ElseIf iFormNamn = "MultiSok" Then
            Text_MSok(iNr).Text = txtx

        ElseIf iFormNamn = "SokVigsel" Then
            Text_SokVig(iNr).Text = txtx
        ElseIf iFormNamn = "SokFamilj" Then
            ' If label 1 sits below label 7, the two six-field groups are swapped on screen, so
            ' the index is shifted by 6. Example: iNr 3 writes to field 9.
            If Lab_SokFam(1).Top < Lab_SokFam(7).Top Then
                Text_SokFam(iNr).Text = txtx
            Else
                If iNr < 7 Then Text_SokFam(iNr + 6).Text = txtx
                If iNr > 6 Then Text_SokFam(iNr - 6).Text = txtx
            End If

        ElseIf iFormNamn = "XTab_1" Then
            Text_XFält1(iNr).Text = txtx
        ElseIf iFormNamn = "XTab_2" Then
            Text_XFält2(iNr).Text = txtx
        ElseIf iFormNamn = "XTab_3" Then
            Text_XFält3(iNr).Text = txtx
        ElseIf iFormNamn = "XTab_4" Then
            Text_XFält4(iNr).Text = txtx
        ElseIf iFormNamn = "XTab_5" Then
            Text_XFält5(iNr).Text = txtx
        ElseIf iFormNamn = "XTab_6" Then
            Text_XFält6(iNr).Text = txtx
        ElseIf iFormNamn = "XTab_7" Then
            Text_XFält7(iNr).Text = txtx
        ElseIf iFormNamn = "XTab_8" Then
            Text_XFält8(iNr).Text = txtx
        ElseIf iFormNamn = "XTab_9" Then
            Text_XFält9(iNr).Text = txtx
        End If
        ' Resetting the flag makes the next click replace unless Ctrl is held again.
        PopUpCtrlKey = False
    End Sub
    ''' <summary>
    ''' Looks up column ix among the table's field names. It counts the column's non-null values,
    ''' most frequent first, and copies up to ten trimmed values into value, which needs ten slots.
    ''' It returns the last filled index, -1 when there are no rows, or 10 when more than ten
    ''' distinct values exist.
    ''' </summary>
    Public Function Inmatning_PopUp_Top10(f As Form, tabell As String, ix As Integer, ByRef value() As String,
            Optional konIn As String = "") As Integer

        'Öppnar listan Personnamn/Ortnamn och returnerar huvud TopTio (Namn10) till Member array i PopUp_Menu rutinen

        On Error Resume Next

        Dim dbConn As New OleDbConnection(ConnString)
        dbConn.Open()

        Dim timeString As String
        Dim FältNamn(0) As String
        FältnamnTabell(DBName, tabell, FältNamn, dbConn)
        Inmatning_PopUp_Top10 = 0
        Dim icivil As String = "M"
        Dim txt As String = FältNamn(ix)

        Dim strSelect As String = "SELECT [" & txt & "], Count(*) FROM [" & tabell & "]"
        strSelect = strSelect & " WHERE NOT IsNull(" & txt & ")"
        ' For columns 3 and 4 of tb(1), rows are restricted by column 1. "Q" is used only when the
        ' calling form's matching field, or konIn for SokFamilj, is "Q", and "M" is used in every
        ' other case.
        If tabell = tb(1) AndAlso (ix = 3 Or ix = 4) Then
            icivil = "Q"
            ' Both matching branches are empty on purpose so that icivil keeps "Q"; only the final
            ' Else switches it to "M".
            If f Is Inmatning AndAlso Text_Inmat(1).Text = "Q" Then
            ElseIf (f Is Sokning AndAlso Text_Sok(1).Text = "Q") OrElse
                (f Is Sortering AndAlso Text_SSok(1).Text = "Q") OrElse
                (f Is MultiSok AndAlso Text_MSok(1).Text = "Q") OrElse
                (f Is SokVigsel AndAlso Text_SokVig(6).Text = "Q") OrElse
                (f Is SokFamilj AndAlso konIn = "Q") Then
            Else
                icivil = "M"
            End If
            strSelect = strSelect & " AND [" & FältNamn(1) & "] = '" & icivil & "'"
        End If

        ' Grouping by value and sorting by count descending puts the most used entries first, so
        ' the ten kept are the most frequent.
        strSelect = strSelect & " GROUP BY [" & txt & "] ORDER BY Count(*) DESC"

        Dim selectCMD As New OleDbCommand(strSelect, dbConn)
        Dim resultatReader As OleDbDataReader = selectCMD.ExecuteReader()
        ' Starting at -1 makes the first row land in slot 0. The eleventh row raises the counter
        ' to 10 and ends the loop.
        Inmatning_PopUp_Top10 = -1
        While resultatReader.Read
            Inmatning_PopUp_Top10 += 1 'use the reader
            If Inmatning_PopUp_Top10 < 10 Then 'Max 10 namn ska läggas till
                timeString = resultatReader.GetValue(0).ToString
                value(Inmatning_PopUp_Top10) = Trim(timeString)
            Else
                Exit While
            End If
        End While
        dbConn.Close()
    End Function

    ''' <summary>
    ''' On closing a "Ny person" entry, the new record position stored in Text_Inmat(0).Tag is shown
    ''' in AktuellPerson. If pRuta(0) already carries a Tag, it is shown in AktuellPersonK instead,
    ''' when that form is open and its pRutaK(0) Tag is empty.
    ''' </summary>
    Public Sub Inmatning_Stang()

        On Error Resume Next

        Dim AddressPos As Long
        If InStr(1, Inmatning.Text, "Ny person", CompareMethod.Text) > 0 Then
            AddressPos = CLng(Text_Inmat(0).Tag)
            If AddressPos > 0 Then
                Dim dbConn As New OleDbConnection(ConnString)
                dbConn.Open()

                If pRuta(0).Tag Is "" Then
                    VisaPerson(AktuellPerson, AddressPos, dbConn)
                ElseIf IsFormOpen(AktuellPersonK) Then
                    If pRutaK(0).Tag Is "" Then
                        VisaPerson(AktuellPersonK, AddressPos, dbConn)
                    End If
                End If
                dbConn.Close()
            End If
        End If
        ' Runs on every close, whether or not a new person was entered.
        PekareFlytta(0, 0)
    End Sub
    ''' <summary>
    ''' Publishes the new strip in tStrip_Inmatning. Button names are the form Name plus a suffix.
    ''' FriText gets Öppna and Spara instead of OK, four forms get a copy button, all but InmatBox
    ''' get Sökning, and every form gets Rensa.
    ''' </summary>
    Public Sub Ladda_Inmatning_Knappar(f As Form)
        'Laddar toolStrip med knappar för Inmatning och SökInmatning

        On Error Resume Next

        tStrip = NewToolStrip(f, f.Name & "_ToolStrip")
        tStrip_Inmatning = tStrip

        If f IsNot FriText Then
            tBtn = NewToolStripButton(tStrip, f.Name & "_OK", My.Resources.ResourceAna.jpgOK, "OK", False)
        ElseIf f Is FriText Then
            tBtn = NewToolStripButton(tStrip, f.Name & "_Öppna", My.Resources.ResourceAna.jpgOppna, "Öppna", False)
            tBtn = NewToolStripButton(tStrip, f.Name & "_Spara", My.Resources.ResourceAna.jpgspara, "Spara", False)
        End If

        If f Is LopText Or f Is MemoText Or f Is Vigsel Or f Is FriText Then
            tBtn = NewToolStripButton(tStrip, f.Name & "_Copy", My.Resources.ResourceAna.jpgCopy, "Kopiera Text", False)
        End If

        If f IsNot InmatBox Then
            tBtn = NewToolStripButton(tStrip, f.Name & "_Sök", My.Resources.ResourceAna.jpgSokPerson, "Sökning", False)
        End If
        tBtn = NewToolStripButton(tStrip, f.Name & "_Rensa", My.Resources.ResourceAna.jpgRensa, "Rensa", False)
    End Sub
    ''' <summary>
    ''' Only the OK button is kept, in tBtn_Rel(0). Relation types 7, 8 and 11 get no Rensa button.
    ''' </summary>
    Private Sub Ladda_Relation_Knappar(f As Form, RelTyp As Integer)
        'Laddar toolStrip med knappar för val av relationspersoner

        On Error Resume Next

        tStrip = NewToolStrip(f, f.Name & "_ToolStrip")
        tBtn = NewToolStripButton(tStrip, f.Name & "_OK", My.Resources.ResourceAna.jpgOK, "OK", False)
        tBtn_Rel(0) = tBtn
        If RelTyp <> 7 And RelTyp <> 8 And RelTyp <> 11 Then
            tBtn = NewToolStripButton(tStrip, f.Name & "_Rensa", My.Resources.ResourceAna.jpgRensa, "Rensa", False)
        End If
    End Sub
    ''' <summary>
    ''' The five buttons are kept at fixed positions 0 to 4 of tBtn_X, in toolbar order, and the
    ''' strip is published in tStrip_XTabell.
    ''' </summary>
    Private Sub Ladda_Xtabell_Knappar(f As Form)
        'Laddar toolStrip med knappar för textfält i x-tabeller (Registerkort) Tabs 1-9 i Inmatningsbilden

        On Error Resume Next

        tStrip = NewToolStrip(f, f.Name & "_ToolStrip")
        tStrip_XTabell = tStrip
        tBtn_X(0) = NewToolStripButton(tStrip, f.Name & "_OK", My.Resources.ResourceAna.jpgOK, "OK", False)
        tBtn_X(1) = NewToolStripButton(tStrip, f.Name & "_Sök", My.Resources.ResourceAna.jpgSokPerson, "Sökning", False)
        tBtn_X(2) = NewToolStripButton(tStrip, f.Name & "_Föreg", My.Resources.ResourceAna.jpgPilUpp, "Föregående", False)
        tBtn_X(3) = NewToolStripButton(tStrip, f.Name & "_Nästa", My.Resources.ResourceAna.jpgPilNed, "Nästa", False)
        tBtn_X(4) = NewToolStripButton(tStrip, f.Name & "_Rensa", My.Resources.ResourceAna.jpgRensa, "Rensa", False)
    End Sub
End Module
