Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Data.OleDb

Partial Module modSokning

    ''' <summary>
    ''' Module-wide references to the result list views of the search forms. Resize_Sokning and
    ''' TogglaSokLista read them, and the search routines fill them, so each must point at its
    ''' form's list view before any of these routines runs for that form.
    ''' </summary>
    Public SokTextLViewResultat, SokFamLViewResultat, SokForLViewResultat, SokVigLViewResultat,
           SokFaddLViewResultat, SokBildLViewResultat As ListView
    Public SokXtab1LViewResultat, SokXtab2LViewResultat, SokXtab3LViewResultat, SokXtab4LViewResultat,
           SokXtab5LViewResultat, SokXtab6LViewResultat, SokXtab7LViewResultat, SokXtab8LViewResultat,
           SokXtab9LViewResultat As ListView

    ''' <summary>
    ''' Stretches the result control of the given form from its own Left/Top to the right and bottom
    ''' client edges. For example, with a client area of 800x600 and a list view at Left 250, Top
    ''' 40, the list view becomes 550 wide and 560 high. Forms not named in the chain are left
    ''' untouched.
    ''' </summary>
    Public Sub Resize_Sokning(ByVal f As Form)
        ' Any error in a branch is skipped, and execution continues with the next statement.
        On Error Resume Next

        ' Modal forms keep their designed layout.
        If f.Modal Then Exit Sub
        If f Is Sokning Then
            SokningLViewResultat.Width = f.ClientRectangle.Width - SokningLViewResultat.Left
            SokningLViewResultat.Height = f.ClientRectangle.Height - SokningLViewResultat.Top
        ElseIf f Is SokningK Then
            SokningLViewResultatK.Width = f.ClientRectangle.Width - SokningLViewResultatK.Left
            SokningLViewResultatK.Height = f.ClientRectangle.Height - SokningLViewResultatK.Top
        ElseIf f Is MultiSok Then
            SokMultiLViewResultat.Width = f.ClientRectangle.Width - SokMultiLViewResultat.Left
            SokMultiLViewResultat.Height = f.ClientRectangle.Height - SokMultiLViewResultat.Top
        ElseIf f Is SokFamilj Then
            SokFamLViewResultat.Width = f.ClientRectangle.Width - SokFamLViewResultat.Left
            SokFamLViewResultat.Height = f.ClientRectangle.Height - SokFamLViewResultat.Top
        ElseIf f Is SokForalder Then
            SokForLViewResultat.Width = f.ClientRectangle.Width - SokForLViewResultat.Left
            SokForLViewResultat.Height = f.ClientRectangle.Height - SokForLViewResultat.Top
        ElseIf f Is SokVigsel Then
            SokVigLViewResultat.Width = f.ClientRectangle.Width - SokVigLViewResultat.Left
            SokVigLViewResultat.Height = f.ClientRectangle.Height - SokVigLViewResultat.Top
        ElseIf f Is SokText Then
            SokTextLViewResultat.Width = f.ClientRectangle.Width - SokTextLViewResultat.Left
            SokTextLViewResultat.Height = f.ClientRectangle.Height - SokTextLViewResultat.Top
            ' Gives the second column all the width not used by the first column, minus 3 pixels,
            ' so the text column follows the form's width.
            SokTextLViewResultat.Columns(1).Width = f.ClientRectangle.Width - SokTextLViewResultat.Columns(0).Width - 3 - SokTextLViewResultat.Left
        ElseIf f Is SokFadder Then
            SokFaddLViewResultat.Width = f.ClientRectangle.Width - SokFaddLViewResultat.Left
            SokFaddLViewResultat.Height = f.ClientRectangle.Height - SokFaddLViewResultat.Top
        ElseIf f Is SokBild Then
            SokBildLViewResultat.Width = f.ClientRectangle.Width - SokBildLViewResultat.Left
            SokBildLViewResultat.Height = f.ClientRectangle.Height - SokBildLViewResultat.Top
        ElseIf f Is SokXtab1 Then
            SokXtab1LViewResultat.Width = f.ClientRectangle.Width - SokXtab1LViewResultat.Left
            SokXtab1LViewResultat.Height = f.ClientRectangle.Height - SokXtab1LViewResultat.Top
        ElseIf f Is SokXtab2 Then
            SokXtab2LViewResultat.Width = f.ClientRectangle.Width - SokXtab2LViewResultat.Left
            SokXtab2LViewResultat.Height = f.ClientRectangle.Height - SokXtab2LViewResultat.Top
        ElseIf f Is SokXtab3 Then
            SokXtab3LViewResultat.Width = f.ClientRectangle.Width - SokXtab3LViewResultat.Left
            SokXtab3LViewResultat.Height = f.ClientRectangle.Height - SokXtab3LViewResultat.Top
        ElseIf f Is SokXtab4 Then
            SokXtab4LViewResultat.Width = f.ClientRectangle.Width - SokXtab4LViewResultat.Left
            SokXtab4LViewResultat.Height = f.ClientRectangle.Height - SokXtab4LViewResultat.Top
        ElseIf f Is SokXtab5 Then
            SokXtab5LViewResultat.Width = f.ClientRectangle.Width - SokXtab5LViewResultat.Left
            SokXtab5LViewResultat.Height = f.ClientRectangle.Height - SokXtab5LViewResultat.Top
        ElseIf f Is SokXtab6 Then
            SokXtab6LViewResultat.Width = f.ClientRectangle.Width - SokXtab6LViewResultat.Left
            SokXtab6LViewResultat.Height = f.ClientRectangle.Height - SokXtab6LViewResultat.Top
        ElseIf f Is SokXtab7 Then
            SokXtab7LViewResultat.Width = f.ClientRectangle.Width - SokXtab7LViewResultat.Left
            SokXtab7LViewResultat.Height = f.ClientRectangle.Height - SokXtab7LViewResultat.Top
        ElseIf f Is SokXtab8 Then
            SokXtab8LViewResultat.Width = f.ClientRectangle.Width - SokXtab8LViewResultat.Left
            SokXtab8LViewResultat.Height = f.ClientRectangle.Height - SokXtab8LViewResultat.Top
        ElseIf f Is SokXtab9 Then
            SokXtab9LViewResultat.Width = f.ClientRectangle.Width - SokXtab9LViewResultat.Left
            SokXtab9LViewResultat.Height = f.ClientRectangle.Height - SokXtab9LViewResultat.Top
        ElseIf f Is Statistik Then
            StatTextRuta.Width = f.ClientRectangle.Width - StatTextRuta.Left
            ' The text box's height is taken from the client height minus the tool strip and 1
            ' pixel, not from its Top, unlike the list views above.
            StatTextRuta.Height = f.ClientRectangle.Height - tStrip_SokStat.Height - 1
        End If
    End Sub

    ''' <summary>
    ''' Switches a result list view between two positions. At Left 0 (or Lab_SokX(0).Left on
    ''' MultiSok) it is brought to front over the search fields. Otherwise it sits just right of the
    ''' first input field. Resize_Sokning then recomputes its width for the new Left.
    ''' </summary>
    Public Sub TogglaSokLista(ByVal f As Form)
        On Error Resume Next

        ' A FixedSingle border marks a form whose search has not yet made it Sizable;
        ' OKSokForalder and OKSokFam_LikaKön set Sizable after a search, which enables toggling.
        If f.FormBorderStyle = FormBorderStyle.FixedSingle Then Exit Sub
        If f Is Sokning Then
            ' The current Left decides the direction: covering position goes to beside-fields,
            ' anything else goes to covering.
            If SokningLViewResultat.Left = 0 Then
                SokningLViewResultat.Left = Text_Ut(0).Left + Text_Ut(0).Width
            Else
                SokningLViewResultat.Left = 0
                SokningLViewResultat.BringToFront()
            End If
        ElseIf f Is SokningK Then
            If SokningLViewResultatK.Left = 0 Then
                SokningLViewResultatK.Left = Text_UtK(0).Left + Text_UtK(0).Width
            Else
                SokningLViewResultatK.Left = 0
                SokningLViewResultatK.BringToFront()
            End If
        ElseIf f Is MultiSok Then
            If SokMultiLViewResultat.Left = Lab_SokX(0).Left Then
                SokMultiLViewResultat.Left = Text_MUt(0).Left + Text_MUt(0).Width
            Else
                SokMultiLViewResultat.Left = Lab_SokX(0).Left
                SokMultiLViewResultat.BringToFront()
            End If
        ElseIf f Is SokFamilj Then
            If SokFamLViewResultat.Left = 0 Then
                SokFamLViewResultat.Left = Text_SokFam(0).Left + Text_SokFam(0).Width
            Else
                SokFamLViewResultat.Left = 0
                SokFamLViewResultat.BringToFront()
            End If
        ElseIf f Is SokForalder Then
            If SokForLViewResultat.Left = 0 Then
                SokForLViewResultat.Left = Text_SokFor(0).Left + Text_SokFor(0).Width
            Else
                SokForLViewResultat.Left = 0
                SokForLViewResultat.BringToFront()
            End If
        ElseIf f Is SokVigsel Then
            If SokVigLViewResultat.Left = 0 Then
                SokVigLViewResultat.Left = Text_SokVig(0).Left + Text_SokVig(0).Width
            Else
                SokVigLViewResultat.Left = 0
                SokVigLViewResultat.BringToFront()
            End If
        ElseIf f Is SokText Then
            If SokTextLViewResultat.Left = 0 Then
                SokTextLViewResultat.Left = Text_SokText(0).Left + Text_SokText(0).Width
            Else
                SokTextLViewResultat.Left = 0
                SokTextLViewResultat.BringToFront()
            End If
        End If

        ' Runs for every form, including those with no toggle branch, so those only get resized.
        Resize_Sokning(f)
    End Sub

    'Var det endast en eller två föräldrar som hittades
    Public Sub OKSokForalder(ByVal f As Form)
        ' The handler at Fel closes the connection, clears the cancel flag, restores the cursor
        ' and shows the error text.
        On Error GoTo Fel

        MDIBranero.Cursor = Cursors.WaitCursor

        Dim col As Integer
        Dim ssk, ssk1 As String
        Dim cn As OleDbConnection
        Dim cmd, cmd2 As OleDbCommand
        Dim rdr, rdr2 As OleDbDataReader
        Dim ItemX() As String
        Dim LVI As ListViewItem

        Dim k As Integer

        Dim fnr As Long


        Dim ss0 As String
        Dim tj, tjT As String

        col = 0
        ss0 = ""
        tjT = ""

        ' Eight bracketed table.column names. Indices 0–6 come from tb(1) and serve as the select
        ' list and as the per-column filter targets. Index 7 is the linking number, first from
        ' tb(7) and later replaced with tb(6).
        Dim flt(7) As String
        flt(0) = "[" & tb(1) & "].[" & pf(0) & "]"
        flt(1) = "[" & tb(1) & "].[" & pf(1) & "]"
        flt(2) = "[" & tb(1) & "].[" & pf(3) & "]"
        flt(3) = "[" & tb(1) & "].[" & pf(4) & "]"
        flt(4) = "[" & tb(1) & "].[" & pf(5) & "]"
        flt(5) = "[" & tb(1) & "].[" & pf(7) & "]"
        flt(6) = "[" & tb(1) & "].[" & pf(8) & "]"
        flt(7) = "[" & tb(7) & "].[" & vf(0) & "]"

        tj = ""
        ssk1 = ""
        ssk = ""

        'Gör alla val i ett allmänt SokFam
        For col = 0 To 6 'antal kolumner
            ' Builds the comma-terminated list of the seven tb(1) columns. It is kept in tjT and
            ' reused for the second query at 238.
            tjT = tjT & flt(col) & ","
        Next col
        ss0 = tjT & flt(7)

        ' Criteria for the first person come from Text_SokFor(6) to (11). Filter column col maps
        ' to flt(col), i.e. pf(1), pf(3), pf(4), pf(5), pf(7), pf(8).
        For col = 1 To 6
            tj = Trim(Text_SokFor(col + 5).Text)
            If tj <> "" Then
                ' With tBtn_SokForald(3) checked, text becomes a contains match ("Ander" ->
                ' "%Ander%"). Otherwise it is a prefix match ("Ander%"). Column 4 always gets the
                ' prefix form before being passed to SökAlgDatum.
                If col <> 4 And tBtn_SokForald(3).CheckState = CheckState.Checked Then
                    tj = "%" & tj & "%"
                Else
                    tj = tj & "%"
                End If
                If col = 4 Then tj = SökAlgDatum(tj)

                ssk1 = SökAlg1(col, tj, flt(col), "")
                ' Each non-empty field adds one AND term. Empty fields leave ssk empty, so the
                ' WHERE clause is then only the join.
                ssk = ssk & " AND " & ssk1
            End If

        Next col

        ss0 = "SELECT " & ss0 & " FROM "
        ss0 = ss0 & tb(1) & ", " & tb(7)
        ss0 = ss0 & " WHERE "
        ' Joins tb(1) to tb(7) on pf(0). The criteria string starts with " AND ", so it appends
        ' directly after the join.
        ss0 = ss0 & tb(1) & "." & pf(0) & " = " & tb(7) & "." & pf(0)
        ss0 = ss0 & ssk

        SokForLViewResultat.Items.Clear()
        lbl_Antal_SokForald.Text = ""
        Dim ColX2 As String = Lab_SokFor(12).Text
        Dim ColX1 As String = Lab_SokFor(13).Text

        ' The condition holds when the client width is no larger than the list view's Left, that
        ' is, the list is outside the visible client area. The columns are then rebuilt as two
        ' 350-wide columns titled from Lab_SokFor(13) and (12).
        If f.Width <= SokForLViewResultat.Left + f.Width - f.ClientRectangle.Width Then
            For col = 0 To SokForLViewResultat.Columns.Count - 1
                SokForLViewResultat.Columns.Clear()
            Next col
            SokForLViewResultat.Columns.Add(ColX1, 350, HorizontalAlignment.Left)
            SokForLViewResultat.Columns.Add(ColX2, 350, HorizontalAlignment.Left)
        End If

        ' Sum of the column widths, used at the end to size the form so every column fits.
        Dim antalCol As Integer = SokForLViewResultat.Columns.Count
        Dim bredd As Integer = 0
        For col = 0 To antalCol - 1
            bredd += SokForLViewResultat.Columns(col).Width
        Next col

        cn = New OleDbConnection(ConnString(""))
        cn.Open()

        cmd = New OleDbCommand(ss0, cn)

        ReDim ItemX(1)
        k = 0

        '********************************************
        'Leta barnkopplingar efter familjenummer
        '********************************************

        flt(7) = "[" & tb(6) & "].[" & vf(0) & "]" 'Foraldrar.Fnr
        ' tjT still ends with a comma after the seven columns, so appending the tb(6) number
        ' completes the second select list.
        tjT = tjT & flt(7)

        tjT = "SELECT " & tjT & " FROM "
        tjT = tjT & tb(1) & ", " & tb(6) 'Personer, Foraldrar
        tjT = tjT & " WHERE "
        ' Second query: persons joined to tb(6) on pf(0). The loop appends the second person's
        ' criteria and a filter on the linking number.
        tjT = tjT & tb(1) & "." & pf(0) & " = " & tb(6) & "." & pf(0) 'Personer.pnr = Foraldrar.pnr

        rdr = cmd.ExecuteReader
        While rdr.Read()
            ' Column 7 is flt(7), the linking number of the first query's row.
            fnr = rdr.GetValue(7)

            tj = ""
            ssk1 = ""
            ssk = ""
            For col = 1 To 6
                ' Criteria for the second person come from Text_SokFor(0) to (5), with the same
                ' wildcard and date handling as the first set.
                tj = Trim(Text_SokFor(col - 1).Text)
                If tj <> "" Then
                    If col <> 4 And tBtn_SokForald(3).CheckState = CheckState.Checked Then
                        tj = "%" & tj & "%"
                    Else
                        tj = tj & "%"
                    End If
                    If col = 4 Then tj = SökAlgDatum(tj)

                    ssk1 = SökAlg1(col, tj, flt(col), "")
                    ssk = ssk & " AND " & ssk1

                End If
            Next col

            ss0 = tjT & ssk
            ' Restricts the second person to the same linking number as the current first-query
            ' row.
            ss0 = ss0 & " AND " & flt(7) & " = " & fnr

            cmd2 = New OleDbCommand(ss0, cn)

            rdr2 = cmd2.ExecuteReader()

            ' Only the first matching second person is used, so each first-query row yields at
            ' most one list row.
            If rdr2.Read Then
                ' Column 1 (pf(1)) is left out of both displayed strings; columns 0 and 2–6 are
                ' joined with spaces.
                ItemX(0) = rdr.GetValue(0) & " " & rdr.GetValue(2) & " " & rdr.GetValue(3) & " " &
                        rdr.GetValue(4) & " " & rdr.GetValue(5) & " " & rdr.GetValue(6)
                ItemX(1) = rdr2.GetValue(0) & " " & rdr2.GetValue(2) & " " & rdr2.GetValue(3) & " " &
                        rdr2.GetValue(4) & " " & rdr2.GetValue(5) & " " & rdr2.GetValue(6)

                LVI = New ListViewItem(ItemX)
                SokForLViewResultat.Items.Add(LVI)

                ' SokForListPnr grows as needed and keeps index k aligned with the list item
                ' index. It stores the first person's column 0.
                If UBound(SokForListPnr) < k Then ReDim Preserve SokForListPnr(k)
                SokForListPnr(k) = rdr.GetValue(0).ToString
                k = k + 1
            End If
            ' The inner reader is closed before the outer loop moves on and creates the next
            ' command on the same connection.
            rdr2.Close()

            ' DoEvents lets UI handlers run between rows, so setting AvBrytSokning from the form
            ' stops the loop after the current row.
            If AvBrytSokning Then
                Exit While
            End If
            Application.DoEvents()
        End While
        ' The flag is cleared so the next search does not stop immediately.
        AvBrytSokning = False

        cn.Close()

        lbl_Antal_SokForald.Text = CStr(k)

        SokForalder.FormBorderStyle = FormBorderStyle.Sizable

        ' f.Width minus the client width is the border size. For example, with Left 200, columns
        ' 700, border 16, the form becomes 200+700+20+16 = 936 wide.
        f.Width = SokForLViewResultat.Left + bredd + 20 + f.Width - f.ClientRectangle.Width
        Resize_Sokning(f)
        MDIBranero.Cursor = Cursors.Default
        Exit Sub
Fel:
        If cn IsNot Nothing Then cn.Close()
        AvBrytSokning = False
        MDIBranero.Cursor = Cursors.Default
        MsgBox(Err.Description, MsgBoxStyle.Exclamation)

    End Sub

    ''' <summary>
    ''' Returns pn followed by columns 3, 4, 5 and 7 of the tb(1) row whose pf(0) equals pn,
    ''' space-separated. It returns "" when no row is found or column 0 is DBNull. The caller's
    ''' connection is reused and not closed here.
    ''' </summary>
    Public Function PersonUppgift(ByVal pn As Long, ByVal cn As OleDbConnection) As String
        On Error Resume Next

        Dim tj As String
        Dim cmd As OleDbCommand
        Dim rdr As OleDbDataReader

        tj = "SELECT * FROM [" & tb(1) & "] WHERE [" & pf(0) & "] = " & pn
        cmd = New OleDbCommand(tj, cn)
        rdr = cmd.ExecuteReader
        PersonUppgift = ""
        If rdr.Read Then
            If Not IsDBNull(rdr.GetValue(0)) Then
                PersonUppgift = CStr(pn) & " " & rdr.GetValue(3) & " " & rdr.GetValue(4) & " " &
                            rdr.GetValue(5) & " " & rdr.GetValue(7)
            End If
        End If

        rdr.Close()
        cmd.Dispose()

    End Function

    ''' <summary>
    ''' For every number from 1 to the maximum tb(6) number, reads the persons linked to it. A list
    ''' row (number plus PersonUppgift of both persons) is added when a later person's pf(1) equals
    ''' the first person's pf(1). kolvidd is the total column width used to size the form.
    ''' </summary>
    Private Sub OKSokFam_LikaKön(ByVal f As Form, ByVal kolvidd As Integer)
        On Error Resume Next

        MDIBranero.Cursor = Cursors.WaitCursor

        Dim tj As String
        Dim SokPnr1 As Integer
        Dim k, kvinna1, kvinna2 As Long
        Dim namn1, namn2 As String
        Dim htstart As Long
        Dim cn As OleDbConnection
        Dim cmd As OleDbCommand
        Dim rdr As OleDbDataReader
        Dim ItemX(2) As String
        Dim LVI As ListViewItem


        SokPnr1 = 0
        kvinna1 = 0
        kvinna2 = 0
        k = 0
        namn1 = ""
        namn2 = ""
        cn = New OleDbConnection(ConnString(""))
        cn.Open()
        htstart = MaxNrITabell(tb(6), vf(0), cn) 'Foraldrar.Fnr
        ' Numbers with no linked rows cost one query and add nothing. If the maximum is 0 or less,
        ' the loop does not run.
        For k = 1 To htstart
            tj = "SELECT [" & tb(1) & "].[" & pf(0) & "], [" & tb(1) & "].[" & pf(1) & "]"
            tj = tj & " FROM [" & tb(6) & "], [" & tb(1) & "]"
            tj = tj & " WHERE [" & tb(6) & "].[" & vf(0) & "] = " & k
            tj = tj & " AND [" & tb(6) & "].[" & pf(0) & "] = [" & tb(1) & "].[" & pf(0) & "]"

            cmd = New OleDbCommand(tj, cn)
            rdr = cmd.ExecuteReader
            kvinna1 = 0
            kvinna2 = 0
            namn1 = ""
            namn2 = ""
            Do While rdr.Read
                ' The first row fills kvinna1/namn1. Every later row overwrites kvinna2/namn2 and
                ' is compared with the first. With pf(1) values x, y, x, the third row gives a
                ' list row pairing the first and third persons, so one number can give several
                ' rows.
                If kvinna1 > 0 Then
                    kvinna2 = rdr.GetValue(0)
                    namn2 = rdr.GetValue(1)
                Else
                    kvinna1 = rdr.GetValue(0)
                    namn1 = rdr.GetValue(1)
                End If

                If kvinna1 > 0 AndAlso kvinna2 > 0 Then
                    If namn1 = namn2 Then
                        ItemX(0) = k
                        ItemX(1) = PersonUppgift(kvinna1, cn)
                        ItemX(2) = PersonUppgift(kvinna2, cn)
                        LVI = New ListViewItem(ItemX)
                        SokFamLViewResultat.Items.Add(LVI)
                        ' SokFamListFnr parallels the list rows by index and stores the number k,
                        ' which repeats when one number gives several rows.
                        If UBound(SokFamListFnr) < SokPnr1 Then ReDim Preserve SokFamListFnr(SokPnr1)
                        SokFamListFnr(SokPnr1) = k
                        SokPnr1 = SokPnr1 + 1
                    End If
                End If
            Loop
            rdr.Close()
            ' Keeps the UI responsive during the one-query-per-number scan; no cancel flag is
            ' checked here.
            My.Application.DoEvents()
        Next k
        cn.Close()
        lbl_Antal_SokFam.Text = CStr(SokPnr1)
        ' Making the form Sizable lets TogglaSokLista act on it afterwards.
        SokFamilj.FormBorderStyle = FormBorderStyle.Sizable
        f.Width = SokFamLViewResultat.Left + kolvidd + 20 + f.Width - f.ClientRectangle.Width
        Resize_Sokning(f)
        MDIBranero.Cursor = Cursors.Default
    End Sub

End Module
