''' <summary>
''' Every routine here runs under On Error Resume Next. A failing statement is skipped and execution
''' goes on, so a failed query leaves counts at 0, lookups False and strings empty unless they were
''' set before.
''' </summary>
Module modDatahant
    ''' <summary>
    ''' Recent-input lists: one row per person field (0 to 17) with ten entries each, newest at
    ''' index 0. SättInUppgIArray fills them.
    ''' </summary>
    Public Senaste10(17, 9) As String
    ''' <summary>
    ''' Same layout for marriage fields 0 to 6, filled by SättInUppgIVigArray.
    ''' </summary>
    Public SenasteVig10(6, 9) As String

    ''' <summary>Kollar om personnumret är ledigt. Om upptaget så hittas det närmast högre lediga nr och läggs in i PersNr-rutan</summary>
    ''' <param name="txt">Aktuellt personnummer som skall kollas</param>
    ''' <returns>Giltigt personnummer. True=Ledigt</returns>
    Public Function KollaOmLedigtPnr(txt As String) As Boolean
        On Error Resume Next
        Dim pn As String = 0
        Dim giltigtPn As Boolean = True
        Dim cn As New OleDb.OleDbConnection(ConnString(""))

        cn.Open()
        If IsNumeric(txt) = True Then   ' om txt är numerisk
            pn = txt
            ' A taken number is replaced in Text_Inmat(0) by the next free one, and the result is
            ' False. autoperson silences only this message, not the one for non-numeric input.
            If FinnsITabell(tb(1), pf(0), pn, cn) = True Then
                If Not autoperson Then MsgBox("Upptaget personnummer: " & pn, MsgBoxStyle.Critical, "Personnummer")
                Text_Inmat(0).Text = NästaLedigaPersonNummer(cn)
                giltigtPn = False
            End If
        Else
            MsgBox(txt & " -- Enbart rent numeriska personnummer kan användas", MsgBoxStyle.Critical, "Personnummer")
            Text_Inmat(0).Text = NästaLedigaPersonNummer(cn)
            giltigtPn = False
        End If

        cn.Close()

        Return giltigtPn
    End Function

    ''' <summary>Möjliggör byte av personnummer</summary>
    Public Sub BytaPersonNrInit()
        On Error Resume Next
        MDIBranero.Cursor = Cursors.WaitCursor
        Dim svar As String
        Dim ltsvar As String
        Dim svarPN As Long = 0
        Dim svarNyttPN As Long = 0
        Dim cn As New OleDb.OleDbConnection(ConnString(""))

        ' The box holds either a command text starting with "int" or "komp", or the new number.
        ' For a plain number, the current number is kept in the Tag.
        svar = Relation.txtRelation.Text
        ltsvar = LCase(Left(svar, 3))
        cn.Open()

        If ltsvar = "int" Then
            svarNyttPN = BytaPersonNrIntervall(svar, cn) ' om klicket är intervall
        ElseIf LCase(Left(svar, 4)) = "komp" Then
            svarNyttPN = BytaPersonNrKompInt(svar, cn) ' om klicket är komprimering
        ElseIf IsNumeric(svar) = True Then                  ' om klicket är ett personnummer
            svarPN = Relation.txtRelation.Tag
            svarNyttPN = Relation.txtRelation.Text
            If FinnsITabell(tb(1), pf(0), svarNyttPN, cn) = True Then   ' kollar om det nya personnumret redan finns
                MsgBox("Upptaget personnummer: " & svarNyttPN, MsgBoxStyle.Critical, "Byta personnummer")
                Relation.txtRelation.Text = NästaLedigaPersonNummer(cn)
                ' Zero skips the redisplay after the connection closes.
                svarNyttPN = 0
            Else
                BytaPersonNr(svarPN, svarNyttPN, cn)
                VisaNyPerson(AktuellPerson, svarNyttPN, True)
                If skarp Then If IsFormOpen(AktuellPersonK) Then AktuellPersonK.Close()
            End If
        Else
            MsgBox(svar & " -- Enbart rent numeriska personnummer kan användas", MsgBoxStyle.Critical, "Personnummer")
            Relation.txtRelation.Text = NästaLedigaPersonNummer(cn)
        End If

        cn.Close()
        ' This is also reached after interval and compression runs, with the number they returned.
        If svarNyttPN <> 0 Then
            VisaNyPerson(AktuellPerson, svarNyttPN, True)
            If skarp Then If IsFormOpen(AktuellPersonK) Then AktuellPersonK.Close()
        End If
        MDIBranero.Cursor = Cursors.Default
    End Sub

    ''' <summary>Möjliggör byte av personnummer till angivet intervall av nummer</summary>
    ''' <param name="svar">Den sträng som definierar intervallet</param>
    ''' <param name="cn">Referens till OLE-connection</param>
    ''' <returns>Det nya personnumret</returns>
    Private Function BytaPersonNrIntervall(svar As String, cn As OleDb.OleDbConnection) As Long
        On Error Resume Next
        Dim tkn As Integer = 0
        Dim nr As Long = 0
        Dim nyttPn As Long = 0 ' Nytt personnummer
        Dim intStartNr As Long = 0
        Dim intSlutNr As Long = 0

        ' ta bort svarets början ('Intervall:')
        tkn = InStr(svar, ":")
        ' Expected text is a label, a colon, then start-end:newstart. Example
        ' "Intervall:10-12:100" gives start 10, end 12 and nyttPn 99, which the loop raises before
        ' each move.
        If tkn > 0 Then svar = Mid(svar, tkn + 1)
        tkn = InStr(svar, "-")
        If tkn > 0 Then
            intStartNr = Val(Left(svar, tkn - 1))
            svar = Mid(svar, tkn + 1)
            tkn = InStr(svar, ":")
            If tkn > 0 Then
                intSlutNr = Val(Left(svar, tkn - 1))
                svar = Mid(svar, tkn + 1)
                ' nyttPn starts one below the first new number. A missing or zero new number gives
                ' -1, and the check below then stops the run.
                nyttPn = Val(svar) - 1
            End If
        End If

        If intStartNr > 0 And intSlutNr > 0 Then
            If nyttPn >= 0 Then
                ' Each source number in the range uses up one target number, whether or not the
                ' move happens. In the example 10, 11 and 12 go to 100, 101 and 102. If 101 is
                ' already taken, 11 keeps its number and 12 still goes to 102.
                For nr = intStartNr To intSlutNr
                    If nr > 0 And nyttPn >= 0 Then
                        nyttPn += 1
                        ' Only free targets are used, so no person is merged into an existing
                        ' number. A source number with no person still runs the updates, which
                        ' then match no rows.
                        If Not FinnsITabell(tb(1), pf(0), nyttPn, cn) Then
                            BytaPersonNr(nr, nyttPn, cn)
                            Relation.txtRelation.Text = "Intervall" & vbCrLf & vbCrLf & nr & " --> " & nyttPn
                        End If
                    End If
                    ' Lets the progress text above repaint during long runs.
                    System.Windows.Forms.Application.DoEvents()
                Next
            End If
        End If

        ' Returns the last target number tried. It returns 0 or -1 when the text could not be
        ' parsed or the range was invalid.
        Return nyttPn
    End Function

    ''' <summary>Möjliggör komprimering av databasen i form av kompakta personnummer</summary>
    ''' <param name="svar">Den sträng som definierar komprimeringen</param>
    ''' <param name="cn">Referens till OLE-connection</param>
    ''' <returns>Det sista nya personnumret</returns>
    Private Function BytaPersonNrKompInt(svar As String, cn As OleDb.OleDbConnection) As Long
        On Error Resume Next
        Dim svarPN As Long

        Dim nyttPn As Long = 0 ' Nytt personnummer
        Dim intStartNr As Long
        Dim intSlutNr As Long

        Dim nyttNr As Long
        Dim tkn As Integer = 0

        ' ta bort svarets början ('Komprimering:')
        tkn = InStr(svar, ":")
        ' Expected text is a label, a colon, then start-end, for example "Komprimering:1-10".
        If tkn > 0 Then svar = Mid(svar, tkn + 1)

        tkn = InStr(svar, "-")
        If tkn > 0 Then
            intStartNr = Val(Left(svar, tkn - 1))
            intSlutNr = Val(Mid(svar, tkn + 1))

            ' -1 marks that no gap has been found yet. If the range has no gap, nyttNr stays 0,
            ' the second loop moves nothing and -1 is returned.
            nyttPn = -1
            If intStartNr > 0 And intSlutNr > 0 Then    ' om positivt
                ' The first loop finds the first unused number in the range. nyttPn is set one
                ' below it, which is the last number already in sequence.
                For svarPN = intStartNr To intSlutNr
                    If FinnsITabell(tb(1), pf(0), svarPN, cn) = False Then
                        If nyttPn = -1 Then nyttPn = svarPN - 1
                        nyttNr = svarPN
                        Exit For
                    End If
                Next

                ' The second loop moves every existing number after the gap down to the next
                ' consecutive number. Example: range 1-10 with 1, 2, 5 and 7 taken has its first
                ' gap at 3, so 5 becomes 3, 7 becomes 4, and 4 is returned.
                For svarPN = nyttNr To intSlutNr
                    If FinnsITabell(tb(1), pf(0), svarPN, cn) = True Then
                        If svarPN > 0 And nyttPn >= 0 Then
                            nyttPn += 1
                            BytaPersonNr(svarPN, nyttPn, cn)
                            Relation.txtRelation.Text = "Komprimering" & vbCrLf & vbCrLf & svarPN & " --> " & nyttPn
                        End If
                    End If
                    System.Windows.Forms.Application.DoEvents()
                Next
            End If
        End If

        Return nyttPn
    End Function

    ''' <summary>Byter personnummer.</summary>
    ''' <param name="pn">Personnumret som skall bytas</param>
    ''' <param name="nyttPn">Det nya personnumret</param>
    ''' <param name="cn">Referens till OLE-connection</param>
    Public Sub BytaPersonNr(pn As Long, nyttPn As Long, cn As OleDb.OleDbConnection)
        On Error Resume Next
        ' A zero on either side would rewrite rows holding 0, or match them, so the call does
        ' nothing.
        If pn = 0 Or nyttPn = 0 Then Exit Sub
        Dim nr As Integer = 0
        Dim i As Integer = 0
        Dim sqlTxt As String = ""
        Dim tableName As String = ""
        Dim antalFält As Integer = 0
        Dim fältnamn(0) As String

        ' Runs over tb(1) to tb(14), and for 15 to 23 over tbX(1) to tbX(9). Indexes 2, 5, 8, 12
        ' and 13 are left out. The target number is not checked here, so callers check that it is
        ' free first.
        For nr = 1 To 23
            If Not nr = 2 And Not nr = 5 And Not nr = 8 And Not nr = 12 And Not nr = 13 Then
                If nr > 14 Then
                    tableName = tbX(nr - 14)
                Else
                    tableName = tb(nr)
                End If
                If tableName Is Nothing Then
                ElseIf Not tableName = "" Then
                    fältnamn = New String() {""}
                    antalFält = FältnamnTabell(DBName, tableName, fältnamn, cn)
                    ' leta fram fältnummer i fältnamn
                    For i = 0 To antalFält - 1
                        ' The match is case-insensitive. Only the first field whose name contains
                        ' "personnr" is updated. A table without such a field is left alone,
                        ' because i then equals antalFält.
                        If InStr(1, fältnamn(i), "personnr", CompareMethod.Text) > 0 Then Exit For
                    Next

                    If i < antalFält Then
                        sqlTxt = "UPDATE [" & tableName & "] SET ["
                        sqlTxt = sqlTxt & fältnamn(i) & "] = " & nyttPn & ""
                        sqlTxt = sqlTxt & " WHERE [" & fältnamn(i) & "] = " & pn

                        Dim od As OleDb.OleDbCommand = New OleDb.OleDbCommand(sqlTxt, cn)
                        od.ExecuteNonQuery()
                    End If
                End If
            End If
        Next
    End Sub

    Public Sub BytaFamiljeNrInit()
        On Error Resume Next
        MDIBranero.Cursor = Cursors.WaitCursor
        Dim svar As String
        Dim vsvar As Long
        Dim ny As Long
        Dim kloolla As Boolean = True
        Dim cn As New OleDb.OleDbConnection(ConnString(""))

        svar = Relation.txtRelation.Text
        cn.Open()

        ' Families offer only compression. Any other text must be the new number, with the current
        ' one in the Tag.
        If LCase(Left(svar, 4)) = "komp" Then
            BytaFamiljeNrKompInt(svar, cn) ' om klicket är komprimering
        ElseIf IsNumeric(svar) = True Then                  ' om klicket är ett familjenummer
            vsvar = Relation.txtRelation.Tag
            ny = Relation.txtRelation.Text
            If FinnsITabell(tb(6), vf(0), ny, cn) = True Then   ' kollar om det nya familjenumret redan finns
                MsgBox("Upptaget familjennummer: " & ny, MsgBoxStyle.Critical, "Familjenummer")
                Relation.txtRelation.Text = NästaLedigaFamiljeNummer(cn)
                ' No redisplay, since nothing was renumbered.
                kloolla = False
            Else
                BytaFamiljeNr(vsvar, ny, cn)
            End If
        Else
            MsgBox(svar & " -- Enbart rent numeriska familjennummer kan användas", MsgBoxStyle.Critical, "Familjenummer")
            Relation.txtRelation.Text = NästaLedigaFamiljeNummer(cn)
            kloolla = False
        End If

        cn.Close()

        If kloolla = True Then
            If skarp Then If IsFormOpen(AktuellPersonK) Then AktuellPersonK.Close()
            Dim PersNamn As Long = Val(pRuta(0).Tag)
            VisaNyPerson(AktuellPerson, PersNamn, True)      ' kan ej använda vsvar pga den ändrades ju vid bytet
        End If
        MDIBranero.Cursor = Cursors.Default
    End Sub

    Private Sub BytaFamiljeNrKompInt(svar As String, cn As OleDb.OleDbConnection)
        On Error Resume Next
        Dim pn As Long
        Dim i As Integer

        ' ta bort svarets början
        i = InStr(svar, ":")
        If i > 0 Then svar = Mid(svar, i + 1)
        i = InStr(svar, "-")

        If i > 0 Then
            Dim startNr As Long
            Dim slutNr As Long
            Dim nyttPn As Long
            startNr = Val(Left(svar, i - 1))
            slutNr = Val(Mid(svar, i + 1))

            ' Requires start < end. nyttPn tracks the last number already in sequence.
            If startNr > 0 And slutNr > 0 And startNr < slutNr Then
                nyttPn = startNr - 1
                For pn = startNr To slutNr
                    ' Each existing family number gets the next consecutive number and moves only
                    ' when it lies above it. Example: range 1-10 with 1, 2, 5 and 9 in use keeps 1
                    ' and 2, moves 5 to 3 and moves 9 to 4.
                    If FinnsITabell(tb(6), vf(0), pn, cn) Then
                        nyttPn = nyttPn + 1
                        If pn > nyttPn Then
                            BytaFamiljeNr(pn, nyttPn, cn)
                            Relation.txtRelation.Text = "Komprimering" & vbCrLf & vbCrLf & pn & " --> " & nyttPn
                        End If
                    End If
                    System.Windows.Forms.Application.DoEvents()
                Next
            End If
        End If
    End Sub

    ''' <summary>Byter familjenummer.</summary>
    ''' <param name="fn">Familjenumret som skall bytas</param>
    ''' <param name="nyttFn">Det nya familjenumret</param>
    ''' <param name="cn">Referens till OLE-connection</param>
    Public Sub BytaFamiljeNr(fn As Long, nyttFn As Long, cn As OleDb.OleDbConnection)
        On Error Resume Next
        If fn = 0 Or nyttFn = 0 Then Exit Sub
        Dim nr As Integer = 0
        Dim sqlTxt As String = ""
        Dim t As String = ""

        ' Updates vf(0) in tb(2), tb(5), tb(6) and tb(7), so each of them needs a column by that
        ' name. The new number is not checked here. BytaFamiljeNrInit checks it, and compression
        ' only moves numbers down into gaps.
        For nr = 2 To 7
            If Not nr = 3 And Not nr = 4 Then
                t = tb(nr)

                sqlTxt = "UPDATE [" & t & "] SET ["
                sqlTxt = sqlTxt & vf(0) & "] = " & nyttFn & ""
                sqlTxt = sqlTxt & " WHERE [" & vf(0) & "] = " & fn
                Dim od As OleDb.OleDbCommand = New OleDb.OleDbCommand(sqlTxt, cn)
                od.ExecuteNonQuery()
            End If

        Next
    End Sub

    ''' <summary>
    ''' Swaps the order numbers of two of person pn's families: f1 at o1 and f2 at o2 end with f1 at
    ''' o2 and f2 at o1.
    ''' </summary>
    Public Sub BytaPlats_Familj(pn As Long, f1 As Long, f2 As Long, o1 As Integer, o2 As Integer)
        On Error Resume Next
        Dim sqlTxt As String = ""
        Dim t As String = tb(6)

        Dim fältnamn(0) As String
        Dim cn As New OleDb.OleDbConnection(ConnString(""))
        cn.Open()
        FältnamnTabell(DBName, t, fältnamn, cn)

        ' Three steps, with Ordning 0 as a parking value so two of the person's rows never hold
        ' the same order number at once. First f1 goes to 0, then f2 takes o1, then the row at 0
        ' takes o2. The SET names the column Ordning directly, so fältnamn(1) must be that column,
        ' with fältnamn(0) the person and fältnamn(2) the family.
        sqlTxt = "UPDATE " & t & " SET "
        sqlTxt = sqlTxt & "Ordning = " & 0
        sqlTxt = sqlTxt & " WHERE " & fältnamn(0) & " = " & pn
        sqlTxt = sqlTxt & " AND " & fältnamn(1) & " = " & o1
        sqlTxt = sqlTxt & " AND " & fältnamn(2) & " = " & f1
        Dim od1 As OleDb.OleDbCommand = New OleDb.OleDbCommand(sqlTxt, cn)
        od1.ExecuteNonQuery()

        sqlTxt = "UPDATE " & t & " SET "
        sqlTxt = sqlTxt & "Ordning = " & o1
        sqlTxt = sqlTxt & " WHERE " & fältnamn(0) & " = " & pn
        sqlTxt = sqlTxt & " AND " & fältnamn(1) & " = " & o2
        sqlTxt = sqlTxt & " AND " & fältnamn(2) & " = " & f2
        Dim od2 As OleDb.OleDbCommand = New OleDb.OleDbCommand(sqlTxt, cn)
        od2.ExecuteNonQuery()

        sqlTxt = "UPDATE " & t & " SET "
        sqlTxt = sqlTxt & "Ordning = " & o2
        sqlTxt = sqlTxt & " WHERE " & fältnamn(0) & " = " & pn
        sqlTxt = sqlTxt & " AND " & fältnamn(1) & " = " & 0
        sqlTxt = sqlTxt & " AND " & fältnamn(2) & " = " & f1
        Dim od3 As OleDb.OleDbCommand = New OleDb.OleDbCommand(sqlTxt, cn)
        od3.ExecuteNonQuery()

        ' The undo entry is written after the connection closes, with the two families and the
        ' order numbers given in reverse.
        cn.Close()

        ÅngraVadå("bytaplatsfamiljer", pn, f2, f1, o2 & "," & o1)

    End Sub
    ''' <summary>
    ''' Swaps the order numbers of two children of family fn: b1 at o1 and b2 at o2 end with b1 at
    ''' o2 and b2 at o1.
    ''' </summary>
    Public Sub BytaPlats_Barn(fn As Long, b1 As Long, b2 As Long, o1 As Integer, o2 As Integer)
        On Error Resume Next
        Dim sqlTxt As String = ""
        Dim t As String = tb(7)
        Dim fältnamn(0) As String
        Dim cn As New OleDb.OleDbConnection(ConnString(""))
        cn.Open()
        FältnamnTabell(DBName, t, fältnamn, cn)

        ' Same three-step swap through Ordning 0 as in BytaPlats_Familj. Here fältnamn(0) is the
        ' family, fältnamn(1) the Ordning column and fältnamn(2) the child.
        sqlTxt = "UPDATE " & t & " SET "
        sqlTxt = sqlTxt & "Ordning = " & 0
        sqlTxt = sqlTxt & " WHERE " & fältnamn(0) & " = " & fn
        sqlTxt = sqlTxt & " AND " & fältnamn(1) & " = " & o1
        sqlTxt = sqlTxt & " AND " & fältnamn(2) & " = " & b1
        Dim od1 As OleDb.OleDbCommand = New OleDb.OleDbCommand(sqlTxt, cn)
        od1.ExecuteNonQuery()

        sqlTxt = "UPDATE " & t & " SET "
        sqlTxt = sqlTxt & "Ordning = " & o1
        sqlTxt = sqlTxt & " WHERE " & fältnamn(0) & " = " & fn
        sqlTxt = sqlTxt & " AND " & fältnamn(1) & " = " & o2
        sqlTxt = sqlTxt & " AND " & fältnamn(2) & " = " & b2
        Dim od2 As OleDb.OleDbCommand = New OleDb.OleDbCommand(sqlTxt, cn)
        od2.ExecuteNonQuery()

        sqlTxt = "UPDATE " & t & " SET "
        sqlTxt = sqlTxt & "Ordning = " & o2
        sqlTxt = sqlTxt & " WHERE " & fältnamn(0) & " = " & fn
        sqlTxt = sqlTxt & " AND " & fältnamn(1) & " = " & 0
        sqlTxt = sqlTxt & " AND " & fältnamn(2) & " = " & b1
        Dim od3 As OleDb.OleDbCommand = New OleDb.OleDbCommand(sqlTxt, cn)
        od3.ExecuteNonQuery()

        cn.Close()

        ÅngraVadå("bytaplatsbarn", fn, b2, b1, o2 & "," & o1)
    End Sub

    Public Sub TextDragEnter(e As Object)
        On Error Resume Next

        ' e is late-bound, so any drag event argument object with Data and Effect members works
        ' here.
        If e.Data.GetDataPresent(DataFormats.Text) Then
            e.Effect = DragDropEffects.Copy Or DragDropEffects.Move
        End If
    End Sub
    Public Sub TextDragDrop(e As Object, tBox As System.Windows.Forms.TextBox)
        On Error Resume Next
        If e.Data.GetDataPresent(DataFormats.Text) Then
            Dim txt As String
            txt = e.Data.GetData(DataFormats.Text).ToString()
            tBox.Text = txt
        End If
    End Sub

    ' Dra-och-släpp av personnamnen (relationsbyte) -- byte av barn, föräldrar och familjer

    Public Sub DragDropPerson(dropLabel As System.Windows.Forms.Label, txtNr As String)
        ' Label names give the role: Barn is a child, Make or Familj is one of the card person's
        ' families, and Person0 is the card's person. The Tag holds the person or family number,
        ' and a negative child number marks a foster child. dragLabel is set when the drag starts.
        On Error Resume Next

        Dim cn As New OleDb.OleDbConnection(ConnString(""))
        Dim PersonBorttagen As Boolean = False
        Dim NyPersonSattInPerson As Boolean = False

        If dropLabel Is dragLabel Then Exit Sub     ' det går inte att dra etiketten till sin egen plats

        If CLng(dragLabel.Tag) = CLng(dropLabel.Tag) Then Exit Sub ' samma person -- detta händer om en person är både mor och far

        Dim personNr As Long
        Dim barn1 As Long
        Dim barn2 As Long
        Dim dragNr As Integer
        Dim intNr As Integer
        Dim cntr As Integer
        Dim mor1 As Long
        Dim mor2 As Long

        If Left(dragLabel.Name, 4) = "Barn" And Left(dropLabel.Name, 4) = "Barn" Then
            barn1 = CLng(dragLabel.Tag)        ' flyttade barnet     drag
            barn2 = CLng(dropLabel.Tag)      ' nuvarande barnet     drop

            cn.Open()
            mor1 = FamNrFöräldrar(barn1, cn, dragNr)     ' det flyttade barnets föräldrapar
            mor2 = FamNrFöräldrar(barn2, cn, intNr)     ' det nya föräldraparet och ordningsnumret

            ' A foster child may only be reordered inside the family it already belongs to.
            If barn1 < 0 Or barn2 < 0 Then
                If mor1 <> mor2 Then cn.Close() : Exit Sub
            End If

            ' Order of steps: remove the child's row, close the gap in the old family's order
            ' numbers, drop the old family if one parent and no children remain, then insert the
            ' child at the drop child's position, pushing that child and later ones down.
            TaBortPostUrTabell(tb(7), pf(0), barn1, cn) ' Tar bort nuvarande raden,
            NumreraOmBarn(mor1, cn)                             ' räknar om barnnumren
            Ensamförälder(mor1, cn)                             ' gör om ensamstående förälder till Make

            SättInNyFamiljIBarntabell(mor2, intNr, barn1, cn) ' Lägg till ny rad i barntabellen

            cn.Close()       ' stänger databasanslutningen

        ElseIf Left(dragLabel.Name, 4) = "Barn" And (Left(dropLabel.Name, 4) = "Make" Or Left(dropLabel.Name, 6) = "Familj") Then

            barn1 = CLng(dragLabel.Tag)        ' flyttade barnet     drag

            cn.Open()

            mor1 = FamNrFöräldrar(barn1, cn, 0)      ' det flyttade barnets föräldrapar

            If Left(dropLabel.Name, 4) = "Make" Then
                intNr = Mid(dropLabel.Name, 5)
                If dropLabel.Parent Is AktuellPerson Then
                    mor2 = vRuta(intNr).Tag
                End If
                If dropLabel.Parent Is AktuellPersonK Then
                    mor2 = vRutaK(intNr).Tag
                End If
            ElseIf Left(dropLabel.Name, 6) = "Familj" Then
                mor2 = CLng(dropLabel.Tag)
            End If

            If barn1 < 0 Then If mor1 <> mor2 Then cn.Close() : Exit Sub     ' fosterbarn

            TaBortPostUrTabell(tb(7), pf(0), barn1, cn) ' Tar bort nuvarande raden,
            NumreraOmBarn(mor1, cn)                             ' räknar om barnnumren
            Ensamförälder(mor1, cn)                             ' gör om ensamstående förälder till Make

            ' Dropped on a family, the child is inserted first, at order 1.
            SättInNyFamiljIBarntabell(mor2, 1, barn1, cn)

            cn.Close()       ' stänger databasanslutningen

        ElseIf Left(dragLabel.Name, 4) = "Barn" And dropLabel.Name = "Person0" Then
            barn1 = CLng(dragLabel.Tag)

            If barn1 < 0 Then Exit Sub     ' fosterbarn

            cn.Open()
            mor1 = FamNrFöräldrar(barn1, cn, 0)   ' identifierar gamla föräldraparet

            ' Taken before the old row is deleted. This call also clears leftover rows for the new
            ' number in tb(7), tb(2) and tb(5).
            mor2 = NästaLedigaFamiljeNummer(cn)
            TaBortPostUrTabell(tb(7), pf(0), barn1, cn) ' Tar bort nuvarande raden,
            NumreraOmBarn(mor1, cn)                             ' räknar om barnnumren
            Ensamförälder(mor1, cn)                             ' gör om ensamstående förälder till Make

            If dropLabel.Parent Is AktuellPerson Then
                personNr = pRuta(0).Tag
            End If
            If dropLabel.Parent Is AktuellPersonK Then
                personNr = pRutaK(0).Tag
            End If

            ' The card's person becomes sole parent of a new family, listed first among their
            ' families, and the child becomes its only child.
            SättInNyPersonIFamtabell(personNr, 1, mor2, cn)  ' personen bildar en ny familj med barnet
            SättInNyFamiljIBarntabell(mor2, 1, barn1, cn)

            cn.Close()   ' stänger databasanslutningen

        ElseIf (Left(dragLabel.Name, 4) = "Make" Or Left(dragLabel.Name, 6) = "Familj") And
               (Left(dropLabel.Name, 4) = "Make" Or Left(dropLabel.Name, 6) = "Familj") Then
            ' familjerna måste tillhöra samma person
            If dragLabel.Parent IsNot dropLabel.Parent Then Exit Sub

            ' mor1 is the dragged family's number. mor2 is not a family number: it is the drop
            ' label's position, read from the digits after Make or Familj, and is used as the new
            ' order number.
            If Left(dragLabel.Name, 4) = "Make" Then
                intNr = Mid(dragLabel.Name, 5)
                mor1 = vRuta(intNr).Tag     ' familjenummer för drag-familjen
                If dragLabel.Parent Is AktuellPersonK Then mor1 = vRutaK(intNr).Tag
            ElseIf Left(dragLabel.Name, 6) = "Familj" Then
                mor1 = dragLabel.Tag
            End If

            If Left(dropLabel.Name, 4) = "Make" Then
                mor2 = Mid(dropLabel.Name, 5)
            ElseIf Left(dropLabel.Name, 6) = "Familj" Then
                mor2 = Mid(dropLabel.Name, 7)
            End If

            If dragLabel.Parent Is AktuellPerson Then
                personNr = pRuta(0).Tag                    ' datanummer från Personkarta nr 0
                PersonBorttagen = True
            End If
            If dragLabel.Parent Is AktuellPersonK Then
                personNr = pRutaK(0).Tag
                NyPersonSattInPerson = True
            End If

            cn.Open()

            ' The dragged family is removed from the person's list, the rest are renumbered 1..n,
            ' and it is reinserted at the drop position, which shifts later ones down.
            TaBortPostUrTabell_2V(tb(6), pf(0), personNr, vf(0), mor1, cn)
            NumreraOmFamiljer(personNr, cn)
            SättInNyPersonIFamtabell(personNr, mor2, mor1, cn)

            cn.Close()       ' stänger databasanslutningen

        ElseIf dragLabel.Name = "Person0" And Left(dropLabel.Name, 4) = "Barn" Then
            barn1 = CLng(dragLabel.Tag)       ' nuvarande datanr
            barn2 = dropLabel.Tag       ' nuvarande datanr

            ' Works only between the two cards. The dragged person is added only if not already a
            ' child in some family.
            If dragLabel.Parent Is dropLabel.Parent Then Exit Sub       ' inte inom samma personkarta

            cn.Open()

            If FamNrFöräldrar(barn1, cn, 0) <> 0 Then cn.Close() : Exit Sub              ' redan i barn-tabellen

            ' The drop child's family and order number; the new child takes that position.
            mor2 = FamNrFöräldrar(barn2, cn, intNr)

            SättInNyFamiljIBarntabell(mor2, intNr, barn1, cn) ' Lägg till ny rad i barntabellen

            cn.Close()       ' stänger databasanslutningen

        ElseIf dragLabel.Name = "Person0" And (Left(dropLabel.Name, 4) = "Make" Or Left(dropLabel.Name, 6) = "Familj") Then
            barn1 = CLng(dragLabel.Tag)       ' nuvarande barnet     drag

            If dragLabel.Parent Is dropLabel.Parent Then Exit Sub       ' inte inom samma personkarta

            barn2 = dropLabel.Tag        ' nuvarande barnet     drop

            cn.Open()

            If FamNrFöräldrar(barn1, cn, 0) <> 0 Then cn.Close() : Exit Sub              ' redan i barn-tabellen

            If Left(dropLabel.Name, 4) = "Make" Then
                intNr = Mid(dropLabel.Name, 5)
                If dropLabel.Parent Is AktuellPerson Then
                    mor2 = vRuta(intNr).Tag
                End If
                If dropLabel.Parent Is AktuellPersonK Then
                    mor2 = vRutaK(intNr).Tag
                End If
            ElseIf Left(dropLabel.Name, 6) = "Familj" Then
                mor2 = dropLabel.Tag
            End If

            SättInNyFamiljIBarntabell(mor2, 1, barn1, cn) ' Lägg till ny rad i barntabellen

            cn.Close()       ' stänger databasanslutningen


        ElseIf dragLabel.Name = "Person0" And dropLabel.Name = "Person0" Then
            If dropLabel.Parent Is AktuellPerson Then
                barn1 = CLng(dragLabel.Tag)             ' nuvarande datanr
                barn2 = dropLabel.Tag                   ' nuvarande datanr

                ' If the two cards' persons share a family number, they are already linked and
                ' nothing is done.
                For intNr = 1 To antalFamiljer
                    For cntr = 1 To antalFamiljerK
                        If Fam(intNr - 1) = FamK(cntr - 1) Then
                            Exit Sub            ' om samma familjenummer, innebär samma rekord
                        End If
                    Next
                Next

                ' vänsterklick: personerna bildar familj, högerklick: personen sätts in som barn
                If dragMusKnapp = MouseButtons.Left Then
                    cn.Open()

                    ' Exits when both have the same value in field 1 of PersUppg, the field FarMor
                    ' reads as M or Q.
                    If PersUppg(barn1, 1, cn) = PersUppg(barn2, 1, cn) Then cn.Close() : Exit Sub

                    ' Both get the new family at order 1, ahead of their existing families.
                    mor2 = NästaLedigaFamiljeNummer(cn)
                    SättInNyPersonIFamtabell(barn1, 1, mor2, cn)    ' lägg till personen till familj 1
                    SättInNyPersonIFamtabell(barn2, 1, mor2, cn)
                    cn.Close()       ' stänger databasanslutningen

                ElseIf dragMusKnapp = MouseButtons.Right Then
                    cn.Open()
                    ' Right button: only a person who is not yet a child anywhere is passed on.
                    If FamNrFöräldrar(barn1, cn, 0) <> 0 Then cn.Close() : Exit Sub              ' redan i barn-tabellen
                    Relation_Inmatning_Barn(barn2, barn1, cn)
                    cn.Close()       ' stänger databasanslutningen
                End If
            End If
        End If

        ' Only family reordering sets these flags, and then just the card it happened on is
        ' refreshed. Every other case refreshes both open cards.
        If NyPersonSattInPerson Then
            VisaNyPerson(AktuellPersonK, pRutaK(0).Tag, True)
        ElseIf PersonBorttagen Then
            VisaNyPerson(AktuellPerson, pRuta(0).Tag, True)
        Else
            If IsFormOpen(AktuellPersonK) Then VisaNyPerson(AktuellPersonK, pRutaK(0).Tag, True)
            If IsFormOpen(AktuellPerson) Then VisaNyPerson(AktuellPerson, pRuta(0).Tag, True)
        End If

    End Sub

    ''' <summary>
    ''' Läser en post ur X-tabellen för angivet personnummer (och ordningsnummer)
    ''' och returnerar antalet poster för personen.
    ''' </summary>
    Public Function XTabell_Data(tabell As String, falt0 As String, falt1 As String, pn As Long, ordnNr As Integer, Xdata() As String, cn As OleDb.OleDbConnection) As Integer
        On Error Resume Next
        Dim sqlTxt As String
        Dim i As Integer = 0
        Dim j As Integer = 0

        ' The returned count covers every row for pn, not just the row read.
        i = XTabell_Data_Antal(tabell, pn, cn)      ' tar fram antal poster i Xtabellen

        sqlTxt = "SELECT * FROM [" & tabell & "] WHERE [" & falt0 & "] = " & pn
        ' The order number filters only when falt1 starts with Ordning; otherwise the first row
        ' for pn is read.
        If Left(falt1, 7) = "Ordning" Then sqlTxt = sqlTxt & " AND [" & falt1 & "] = " & ordnNr

        Dim od As OleDb.OleDbCommand = New OleDb.OleDbCommand(sqlTxt, cn)
        Dim odr As OleDb.OleDbDataReader = od.ExecuteReader

        If odr.Read Then                  ' om rad finns redan
            ' Column 0 is the person number and is not copied, so Xdata(0) keeps its value. Xdata
            ' must already be sized to the field count.
            For j = 1 To UBound(Xdata)
                Xdata(j) = odr.GetValue(j).ToString
            Next
        End If

        odr.Close()
        od.Dispose()

        Return i
    End Function

    ''' <summary>
    ''' Returnerar antal poster i tabellen för angivet personnummer
    ''' </summary>
    Public Function XTabell_Data_Antal(tabell As String, pn As Long, cn As OleDb.OleDbConnection) As Integer
        On Error Resume Next
        Dim sqlTxt As String
        Dim i As Integer
        Dim fältnamn(0) As String

        FältnamnTabell(DBName, tabell, fältnamn, cn)

        ' Counts on the table's first field, taken to hold the person number.
        sqlTxt = "SELECT COUNT(*) FROM [" & tabell & "] WHERE [" & fältnamn(0) & "] = " & pn
        Dim od As OleDb.OleDbCommand = New OleDb.OleDbCommand(sqlTxt, cn)
        i = od.ExecuteScalar.ToString
        od.Dispose()

        Return i
    End Function

    ''' <summary>Kommandot öppnar fadderform, med personen från personkartan angiven
    ''' <para>f är inskickat formnamnet från personkarta</para></summary>
    Public Sub Fadder_Open(f As System.Windows.Forms.Form, musknapp As MouseButtons)
        On Error Resume Next

        ' A window opened from the other card is closed first, so it is not reused for a different
        ' person.
        If anropare IsNot f Then Fadder.Close()
        Dim fn As Long = 0

        f.Focus()

        ' anropare records which card owns the window. The person number comes from box 0 of that
        ' card's pRuta or pRutaK.
        anropare = f
        If f Is AktuellPerson Then
            fn = pRuta(0).Tag
        Else
            fn = pRutaK(0).Tag
        End If
        Ladda_Fadder(fn, musknapp)
    End Sub

    ''' <summary>Returnerar fadderinformation i form av fadderuppgifterna (fadderNr, fadderText)</summary>
    Public Function Fadder_Data(pn As Long, tabell As String, ByRef FadNr() As Integer, ByRef FadText() As String, cn As OleDb.OleDbConnection) As Integer
        On Error Resume Next
        Dim sqlTxt As String = "SELECT * FROM [" & tabell & "] WHERE [" & pf(0) & "] = " & pn
        Dim od As OleDb.OleDbCommand = New OleDb.OleDbCommand(sqlTxt, cn)
        Dim odr As OleDb.OleDbDataReader
        Dim counter As Integer = 0

        odr = od.ExecuteReader

        While odr.Read
            ' The arrays grow one slot at a time and come back resized through ByRef. A blank
            ' column leaves that slot's earlier content, so callers pass fresh arrays.
            If UBound(FadNr) < counter Then
                ReDim Preserve FadNr(counter)
                ReDim Preserve FadText(counter)
            End If
            If Not odr.GetValue(2).ToString = "" Then FadNr(counter) = CInt(odr.GetValue(2))
            If Not odr.GetValue(3).ToString = "" Then FadText(counter) = odr.GetValue(3).ToString
            counter = counter + 1
        End While
        odr.Close()
        od.Dispose()

        Return counter
    End Function

    ''' <summary>Öppnar fadderformen för person pn med faddrarna ur tb(14): fadderns nummer
    ''' och text, eller fadderns namn inom parentes när texten saknas. Är formen redan öppen
    ''' stänger ett högerklick den och ett vänsterklick ger den fokus.</summary>
    Public Sub Ladda_Fadder(pn As Long, musKnapp As MouseButtons)
        On Error Resume Next
        If pn = 0 Then Exit Sub
        If IsFormOpen(Fadder) Then
            If musKnapp = MouseButtons.Right Then
                Fadder.Close()
            ElseIf musKnapp = MouseButtons.Left Then
                Fadder.Focus()
            End If
            Exit Sub
        End If
        Dim i As Integer, h As Integer
        Dim fadNr(0) As Integer, fadText(0) As String
        Dim cn As New OleDb.OleDbConnection(ConnString(""))
        cn.Open()
        Dim namn As String = PersUppg_Inst(cn, pn, "")
        Dim antal As Integer = Fadder_Data(pn, tb(14), fadNr, fadText, cn)
        ' Minst fem rader och alltid en tom rad efter faddrarna.
        If antal < 4 Then h = 5 Else h = antal + 1
        ReDim Text_FadNr(h)
        ReDim Text_FadText(h)
        ReDim lblFadder(1)
        Fadder = Ladda_TvåKolumnTabell(Fadder, pn, tb(14), h, lblFadder, Text_FadNr, Text_FadText)
        Fadder.Text = tb(14) & ": " & namn
        Fadder.Tag = pn
        lblFadder(0).Text = "Fadder"
        lblFadder(1).Text = "Text"
        For i = 0 To antal - 1
            If fadNr(i) > 0 Then Text_FadNr(i).Text = fadNr(i)
            Text_FadText(i).Text = fadText(i)
            If fadText(i) = "" And fadNr(i) > 0 Then Text_FadText(i).Text = "(" & PersUppg_Inst(cn, fadNr(i), "") & ")"
        Next
        cn.Close()
        ' Resize_frmInmatning räknar höjden för t + 2 rader: rubriken och h rutor.
        Text_FadNr(4).Tag = h - 1
        Fadder.Show()
        Form_Oppna(Fadder, AktuellPerson.Left + AktuellPerson.Width, 0, FormDefaultVidd, 0)
        Resize_TvåkolumnTabell(Fadder, 0.25, lblFadder, Text_FadNr, Text_FadText)
    End Sub

    ''' <summary>Kommandot öppnar notisform, med personen från personkartan angiven
    ''' <para>f är inskickat formnamnet från personkarta</para></summary>
    Public Sub Notis_Open(f As System.Windows.Forms.Form, musknapp As MouseButtons)
        On Error Resume Next

        If anropare IsNot f Then Notis.Close()

        Dim pn As Long = 0

        f.Focus()

        anropare = f
        If f Is AktuellPerson Then
            pn = pRuta(0).Tag
        Else
            pn = pRutaK(0).Tag
        End If
        Ladda_Notis(pn, musknapp)
    End Sub

    ''' <summary>Returnerar notiser från Notistabellen för angivet pn</summary>
    Public Function Notis_Data(pn As Long, tabell As String, ByRef Notiser() As String, cn As OleDb.OleDbConnection) As Integer
        On Error Resume Next
        Dim sqlTxt As String = "SELECT * FROM [" & tabell & "] WHERE [" & pf(0) & "] = " & pn
        Dim od As OleDb.OleDbCommand = New OleDb.OleDbCommand(sqlTxt, cn)
        Dim odr As OleDb.OleDbDataReader
        Dim counter As Integer = 0

        odr = od.ExecuteReader

        While odr.Read
            If UBound(Notiser) < counter Then ReDim Preserve Notiser(counter)
            ' Column 2 holds the note text.
            Notiser(counter) = Trim(odr.GetValue(2).ToString)
            counter = counter + 1
        End While
        odr.Close()
        od.Dispose()

        Return counter
    End Function

    ''' <summary>Tömmer tabell på innehåll</summary>
    Public Sub Data_TömTabell(tabell As String, cn As OleDb.OleDbConnection)
        On Error Resume Next
        Dim fältnamn(0) As String
        FältnamnTabell(DBName, tabell, fältnamn, cn)

        Dim sqlTxt As String = "DELETE * FROM [" & tabell & "]"
        Dim od As OleDb.OleDbCommand = New OleDb.OleDbCommand(sqlTxt, cn)
        Dim odr As OleDb.OleDbDataReader

        odr = od.ExecuteReader
        While odr.Read
        End While

        odr.Close()
        od.Dispose()
    End Sub

    ''' <summary>Töm fältet på innehåll</summary>
    Public Sub Data_TömFält(falt As String, tabell As String, cn As OleDb.OleDbConnection)
        On Error Resume Next
        Dim sqlTxt As String
        sqlTxt = "UPDATE [" & tabell & "] SET "
        sqlTxt = sqlTxt & "[" & falt & "] = Null"
        Dim od As OleDb.OleDbCommand = New OleDb.OleDbCommand(sqlTxt, cn)
        od.ExecuteNonQuery()
        od.Dispose()
    End Sub

    ''' <summary>Raderar data ur en databastabell för en specifik person</summary>
    Public Sub Data_Tabort(pn As Long, tabell As String, cn As OleDb.OleDbConnection)
        On Error Resume Next
        Dim fältnamn(0) As String
        FältnamnTabell(DBName, tabell, fältnamn, cn)

        ' Matches on the table's first field, so pn must be the value stored there.
        Dim sqlTxt As String = "DELETE * FROM [" & tabell & "] WHERE [" & fältnamn(0) & "] = " & pn
        Dim od As OleDb.OleDbCommand = New OleDb.OleDbCommand(sqlTxt, cn)
        Dim odr As OleDb.OleDbDataReader

        odr = od.ExecuteReader
        If odr Is Nothing Then Exit Sub
        While odr.Read
        End While
        odr.Close()
        od.Dispose()
    End Sub

    ''' <summary>Raderar data ur en databastabell utifrån värdet i fält 2</summary>
    Public Sub Data_Tabort_2(pn As Long, tabell As String, cn As OleDb.OleDbConnection)
        On Error Resume Next
        Dim fältnamn(0) As String
        FältnamnTabell(DBName, tabell, fältnamn, cn)

        ' Matches on the third field (index 2) instead of the first.
        Dim sqlTxt As String = "DELETE * FROM [" & tabell & "] WHERE [" & fältnamn(2) & "] = " & pn
        Dim od As OleDb.OleDbCommand = New OleDb.OleDbCommand(sqlTxt, cn)
        Dim odr As OleDb.OleDbDataReader

        odr = od.ExecuteReader
        While odr.Read
        End While
        odr.Close()
        od.Dispose()
    End Sub

    ''' <summary>Raderar poster med angivet ID ur tabellen</summary>
    Public Sub Data_Tabort_ID(ID As String, tabell As String, cn As OleDb.OleDbConnection)
        On Error Resume Next
        Dim fältnamn(0) As String
        FältnamnTabell(DBName, tabell, fältnamn, cn)

        ' Single quotes are doubled, so the ID is compared with its apostrophes intact.
        Dim sqlTxt As String = "DELETE * FROM [" & tabell & "] WHERE [" & fältnamn(0) & "] = '" & Replace(ID, "'", "''") & "'"
        Dim od As OleDb.OleDbCommand = New OleDb.OleDbCommand(sqlTxt, cn)
        Dim odr As OleDb.OleDbDataReader

        odr = od.ExecuteReader
        While odr.Read
        End While
        odr.Close()
        od.Dispose()
    End Sub

    ''' <summary>Raderar poster med angivna ID1 och ID2 ur tabellen</summary>
    Public Sub Data_Tabort_ID1_ID2(ID1 As String, ID2 As String, tabell As String, cn As OleDb.OleDbConnection)
        On Error Resume Next
        Dim fältnamn(0) As String
        FältnamnTabell(DBName, tabell, fältnamn, cn)

        Dim sqlTxt As String = "DELETE * FROM [" & tabell & "] WHERE [" & fältnamn(0) & "] = '" & Replace(ID1, "'", "''") & "' AND [" & fältnamn(1) & "] = '" & Replace(ID2, "'", "''") & "'"
        Dim od As OleDb.OleDbCommand = New OleDb.OleDbCommand(sqlTxt, cn)
        Dim odr As OleDb.OleDbDataReader

        odr = od.ExecuteReader
        While odr.Read
        End While
        odr.Close()
        od.Dispose()
    End Sub

    ''' <summary>Tar bort rader med samma uppgiftNr från tabellen X för personen</summary>
    Public Sub Data_Tabort_Nr(pn As Long, uppgNr As Integer, tabell As String, cn As OleDb.OleDbConnection)
        On Error Resume Next
        Dim i As Integer = 0
        Dim fältnamn(0) As String
        FältnamnTabell(DBName, tabell, fältnamn, cn)

        Dim sqlTxt As String = "DELETE * FROM [" & tabell & "] WHERE [" & fältnamn(0) & "] = " & pn & " AND [" & fältnamn(1) & "] = " & uppgNr
        Dim od As OleDb.OleDbCommand = New OleDb.OleDbCommand(sqlTxt, cn)
        Dim odr As OleDb.OleDbDataReader

        odr = od.ExecuteReader
        If odr Is Nothing Then Exit Sub
        While odr.Read
            i = i + 1
            If i = 10 Then Exit While
        End While
        odr.Close()
        od.Dispose()
    End Sub

    ''' <summary>Sätter in fadderdata i Fadderdatabasen. datatabell är FadderTabellen</summary>
    Public Sub Fadder_Data_SättIn(pn As Long, tabell As String, f As System.Windows.Forms.Form)
        On Error Resume Next
        Dim cn As New OleDb.OleDbConnection(ConnString(""))
        Dim i As Integer
        Dim max As Integer
        Dim loopnr As Integer = 0
        Dim fadNr As Long
        Dim fadText As String

        If pn <= 0 Or tabell = "" Then Exit Sub

        max = UBound(Text_FadNr)

        cn.Open()
        ' Old rows are deleted before the input is checked, so clearing every box removes the
        ' person's godparents.
        Data_Tabort(pn, tabell, cn)   ' raderar tidigare data

        ' Boxes 0 to UBound(Text_FadNr) - 1 are read. With every box empty nothing is inserted,
        ' and the form is still closed and reloaded below.
        For i = 0 To max - 1
            If Not Text_FadNr(i).Text = "" Or Not Text_FadText(i).Text = "" Then
                fadNr = 0
                fadText = ""
                ' loopnr counts only filled rows, so stored order numbers run 1, 2, 3 without
                ' gaps.
                loopnr = loopnr + 1
                If Not Text_FadNr(i).Text = "" Then fadNr = Text_FadNr(i).Text
                If Not Text_FadText(i).Text = "" Then
                    If Not Left(Text_FadText(i).Text, 1) = "(" Then ' ta inte med identifikationsdata till textdatabasen
                        fadText = Text_FadText(i).Text
                    End If
                End If
                SättInSjälvaFaddernIFaddertabell(pn, loopnr, fadNr, fadText, cn)
            End If

        Next

        cn.Close()
        ' The form is closed and reloaded so it shows the stored rows.
        f.Close()
        Ladda_Fadder(pn, MouseButtons.Left)

    End Sub

    ''' <summary>Sätter in fadderdata i Fadderdatabastabellen</summary>
    Public Sub SättInSjälvaFaddernIFaddertabell(pn As Long, ordNr As Integer, fadNr As Long, fadTxt As String, cn As OleDb.OleDbConnection)
        On Error Resume Next
        Dim sqlTxt As String = ""
        Dim fält As String = ""
        Dim värde As String = ""
        Dim t As String = tb(14)
        Dim fältnamn(0) As String

        FältnamnTabell(DBName, t, fältnamn, cn)

        ' Only fields with a value are listed: a zero fadNr or an empty text leaves its column
        ' out. fadNr goes in quoted, and fadTxt with its apostrophes doubled.
        sqlTxt = "INSERT INTO [" & t & "]([" & fältnamn(0) & "],[" & fältnamn(1) & "]"
        If fadNr > 0 Then
            fält = fält & ",[" & fältnamn(2) & "]"
            värde = värde & ",'" & fadNr & "'"
        End If
        If Not fadTxt = "" Then
            fält = fält & ",[" & fältnamn(3) & "]"
            värde = värde & ",'" & Replace(fadTxt, "'", "''") & "'"
        End If
        sqlTxt = sqlTxt & fält & ")"
        sqlTxt = sqlTxt & " VALUES(" & pn & "," & ordNr
        sqlTxt = sqlTxt & värde & ")"

        Dim od As OleDb.OleDbCommand = New OleDb.OleDbCommand(sqlTxt, cn)
        od.ExecuteNonQuery()
        od.Dispose()
    End Sub

    ''' <summary>Sätter in notisdata i Notisdatabasen. datatabell är NotisTabellen</summary>
    Public Sub Notis_Data_SättIn(pn As Long, f As System.Windows.Forms.Form, cn As OleDb.OleDbConnection)
        On Error Resume Next
        Dim i As Integer
        Dim counter As Integer
        Dim max As Integer
        Dim notis As String = ""
        Dim notisFinns As Boolean

        Data_Tabort(pn, tb(3), cn)   ' raderar tidigare data

        ' The Tag of Text_Notis(4) holds the highest box index in use.
        max = Text_Notis(4).Tag
        For i = 0 To max
            If Not Trim(Text_Notis(i).Text) = "" Then
                notisFinns = True
                Exit For
            End If
        Next

        If Not notisFinns Then Exit Sub  ' gör inget om alla inmatningsrutorna är tomma

        For i = 0 To max
            notis = ""
            If Not Text_Notis(i).Text = "" Then
                ' A visible label is stored as a prefix: label X with text Y gives "X: Y".
                If Lab_Notis(i).Visible Then notis = Lab_Notis(i).Text & ": "
                notis = notis & Trim(Text_Notis(i).Text)
                ' counter counts only non-empty notes, so order numbers have no gaps.
                counter += 1
                SättInSjälvaNotisen(pn, counter, KollaFnuttar(notis), cn)
            End If
        Next
    End Sub

    ''' <summary>Sätter in notis i NotisTabellen</summary>
    Public Sub SättInSjälvaNotisen(pn As Long, nr As Integer, notis As String, cn As OleDb.OleDbConnection)
        On Error Resume Next
        Dim tName As String = tb(3)
        Dim fältnamn(0) As String
        Dim fältDefault(0) As String
        Dim fältStorlek(0) As String

        FältnamnTabellUnderH(DBName, tName, fältnamn, fältDefault, fältStorlek, cn)
        ' Apostrophes are removed, not escaped, before the length check, so the stored note loses
        ' them. The text is then cut to the size of field 2.
        notis = Trim(KollaFnuttar(notis))

        If Len(notis) > fältStorlek(2) Then notis = Left(notis, fältStorlek(2))

        Dim sqlTxt As String = "INSERT INTO [" & tName & "](" _
                    & "[" & fältnamn(0) & "],[" & fältnamn(1) & "],[" & fältnamn(2) & "])"
        sqlTxt = sqlTxt & " VALUES(" & pn & "," & nr & ",'" & notis & "')"

        Dim od As OleDb.OleDbCommand = New OleDb.OleDbCommand(sqlTxt, cn)
        od.ExecuteNonQuery()
        od.Dispose()
    End Sub

    ''' <summary>Kommandot öppnar löptextrutan, med personen från personkartan angiven
    ''' <para>f är inskickat formnamnet från personkarta</para></summary>
    Public Sub LopText_Open(f As System.Windows.Forms.Form, musknapp As MouseButtons)
        On Error Resume Next

        If anropare IsNot f Then LopText.Close()

        Dim pn As Long = 0

        f.Focus()

        anropare = f
        If f Is AktuellPerson Then
            pn = pRuta(0).Tag
        Else
            pn = pRutaK(0).Tag
        End If
        Ladda_LopText(pn, musknapp)
    End Sub

    ''' <summary>Kommandot öppnar memotextrutan, med personen från personkartan angiven
    ''' <para>f är inskickat formnamnet från personkarta</para></summary>
    Public Sub MemoText_Open(f As System.Windows.Forms.Form, musknapp As MouseButtons)
        On Error Resume Next

        If anropare IsNot f Then MemoText.Close()

        Dim pn As Long = 0

        f.Focus()

        anropare = f
        If f Is AktuellPerson Then
            pn = pRuta(0).Tag
        Else
            pn = pRutaK(0).Tag
        End If
        Ladda_Memo(pn, musknapp)
    End Sub

    ''' <summary>Returnerar löptexten för angivet pn</summary>
    ''' <param name="pn">Aktuellt Personnummer</param>
    ''' <param name="tabell">Löptexttabellen</param>
    ''' <param name="cn">Referens till OLE-connection</param>
    ''' <param name="TextDelNr">Delnummer av löptexten som kan ha delats upp i stycken med begynnelse- och slutmarkörer. 0= Hela texten returneras</param>
    Public Function LopText_Data(pn As Long, tabell As String, cn As OleDb.OleDbConnection, Optional TextDelNr As Integer = 0) As String
        On Error Resume Next
        Dim fältnamn(0) As String
        FältnamnTabell(DBName, tabell, fältnamn, cn)

        Dim sqlTxt As String = "SELECT * FROM [" & tabell & "] WHERE [" & fältnamn(0) & "] = " & pn
        Dim od As OleDb.OleDbCommand = New OleDb.OleDbCommand(sqlTxt, cn)
        Dim odr As OleDb.OleDbDataReader
        Dim Text As String = ""

        odr = od.ExecuteReader

        If odr.Read Then
            Text = odr.GetValue(1).ToString
        End If

        odr.Close()
        od.Dispose()

        ' Sections are marked TextN[ ... ]TextN. The 6-character marker length limits N to one
        ' digit from 1 to 9. Missing or reversed markers give an empty string.
        If TextDelNr > 0 And TextDelNr < 10 Then

            Dim i As Integer = 0
            Dim j As Integer = 0

            ' Example: in "abcText2[hello]Text2xyz" with TextDelNr 2, i is 4 and j is 15. Mid from
            ' 10 starts at "hello", and Left of 15 - 4 - 6 = 5 characters gives "hello".
            i = InStr(1, Text, "Text" & TextDelNr & "[", vbTextCompare)
            j = InStr(1, Text, "]Text" & TextDelNr, vbTextCompare)
            If i > 0 And j > 0 AndAlso j > i Then
                Text = Mid(Text, i + 6)
                Text = Left(Text, j - i - 6)
            Else
                Text = ""
            End If
        End If

        Return Text
    End Function

    ''' <summary>Kommandot OK-knappen från formen och sätter data i Xtabell</summary>
    ''' <param name="f">Formen</param>
    Public Sub OKXTabell(f As System.Windows.Forms.Form)
        On Error Resume Next
        Dim cn As New OleDb.OleDbConnection(ConnString(""))
        ' The first character of the window caption picks both the box array Text_XFältN and the
        ' table tbX(N). The Tag of box 0 holds the person number.
        Dim lfält As Integer = Left(f.Text, 1)
        Dim i As Integer = 0
        Dim nr As Integer = 0
        Dim n As Integer = 0
        Dim pn As Long = 0
        Dim posten As String = ""
        Dim tabell As String = ""
        Dim uppgift(0) As String
        Dim postOK As Boolean = False

        If lfält = 1 Then
            pn = Text_XFält1(0).Tag
        ElseIf lfält = 2 Then
            pn = Text_XFält2(0).Tag
        ElseIf lfält = 3 Then
            pn = Text_XFält3(0).Tag
        ElseIf lfält = 4 Then
            pn = Text_XFält4(0).Tag
        ElseIf lfält = 5 Then
            pn = Text_XFält5(0).Tag
        ElseIf lfält = 6 Then
            pn = Text_XFält6(0).Tag
        ElseIf lfält = 7 Then
            pn = Text_XFält7(0).Tag
        ElseIf lfält = 8 Then
            pn = Text_XFält8(0).Tag
        ElseIf lfält = 9 Then
            pn = Text_XFält9(0).Tag
        End If

        tabell = tbX(lfält)

        Dim fältnamn(0) As String
        cn.Open()
        Dim fält1 As Integer = FältnamnTabell(DBName, tabell, fältnamn, cn)

        For i = 1 To fält1 - 1  ' loopar alla fält i raden
            If UBound(uppgift) < i Then
                ReDim Preserve uppgift(i)
            End If

            If lfält = 1 Then
                posten = Text_XFält1(i).Text
            ElseIf lfält = 2 Then
                posten = Text_XFält2(i).Text
            ElseIf lfält = 3 Then
                posten = Text_XFält3(i).Text
            ElseIf lfält = 4 Then
                posten = Text_XFält4(i).Text
            ElseIf lfält = 5 Then
                posten = Text_XFält5(i).Text
            ElseIf lfält = 6 Then
                posten = Text_XFält6(i).Text
            ElseIf lfält = 7 Then
                posten = Text_XFält7(i).Text
            ElseIf lfält = 8 Then
                posten = Text_XFält8(i).Text
            ElseIf lfält = 9 Then
                posten = Text_XFält9(i).Text
            End If

            uppgift(i) = posten

            ' A first field like "2(text)" marks an edit of entry number 2, so only that entry is
            ' deleted and replaced. The full text stays in uppgift(1) so that column 1 is listed,
            ' and SättInDataIXTabell then writes the order number there.
            If i = 1 And Right(posten, 1) = ")" Then
                n = InStr(1, posten, "(", vbTextCompare)
                If n > 0 Then
                    posten = Left(posten, n - 1)
                    nr = posten
                    posten = ""
                End If
            End If

            ' postOK needs at least one field with content other than that entry marker.
            If Not posten = "" Then postOK = True
        Next

        ' Without an entry number, every row for the person is replaced.
        If nr > 0 Then
            Data_Tabort_Nr(pn, nr, tabell, cn)
        Else
            Data_Tabort(pn, tabell, cn)   ' raderar tidigare data
        End If
        If postOK Then
            SättInDataIXTabell(tabell, pn, nr, uppgift, cn)
        End If


        ' uppdaterar knapparnas gula markering
        If CLng(pRuta(0).Tag) = pn Then SkaKnapparnaVisaGult(AktuellPerson, pn, cn)
        If IsFormOpen(AktuellPersonK) Then If CLng(pRutaK(0).Tag) = pn Then SkaKnapparnaVisaGult(AktuellPersonK, pn, cn)

        cn.Close()
    End Sub

    ''' <summary>
    ''' Sätter in Xuppgifter i de olika XTabellerna. Rutinen kollar efter uppgiftNr och lägger till nummer om redan taget
    ''' Vid redigering av fasta uppgifter skickas uppgiftNr=0
    ''' </summary>
    ''' <param name="tabell">XTabellnamnet</param>
    ''' <param name="pn">Personnumret</param>
    ''' <param name="uppgNr">Uppgiftnumret om postens ordning räknas</param>
    ''' <param name="Xuppg">Xuppgifter (alla fält förutom pn [och uppgNr])</param>
    Public Sub SättInDataIXTabell(tabell As String, pn As Long, uppgNr As Integer, Xuppg() As String, cn As OleDb.OleDbConnection)
        On Error Resume Next
        Dim i As Integer
        Dim uppgift As String
        Dim fältnamn(0) As String
        Dim fältLängd(0) As String
        Dim fältDefault(0) As String
        Dim antalFält As Integer

        antalFält = FältnamnTabellUnderH(DBName, tabell, fältnamn, fältDefault, fältLängd, cn)

        Dim sqlTxt As String = "INSERT INTO [" & tabell & "]("
        sqlTxt = sqlTxt & "[" & fältnamn(0) & "],"

        ' The column list is built before Xuppg(1) may be replaced below. When uppgNr > 0,
        ' Xuppg(1) must therefore be non-empty for column 1 to be listed.
        For i = 1 To antalFält - 1
            If Not Xuppg(i) = "" Then
                sqlTxt = sqlTxt & "[" & fältnamn(i) & "],"
            End If
        Next

        If Right(sqlTxt, 1) = "," Then sqlTxt = Left(sqlTxt, Len(sqlTxt) - 1)
        sqlTxt = sqlTxt & ") VALUES ("

        Dim fSpec As Integer = 1

        If uppgNr > 0 Then
            If InStr(1, fältnamn(1), "Ordning", vbTextCompare) > 0 Then
                ' Steps past taken order numbers: with 1, 2 and 3 used for pn, uppgNr 2 becomes 4.
                ' Each check opens its own connection.
                Do While FinnsITabellUppgNr(tabell, fältnamn(0), pn, fältnamn(1), uppgNr)
                    uppgNr = uppgNr + 1
                Loop
                Xuppg(1) = uppgNr
            End If

        End If

        fSpec = 1
        sqlTxt = sqlTxt & pn & ","
        ' With an order number, that number fills column 1, so the value loop starts at column 2.
        If uppgNr > 0 Then
            sqlTxt = sqlTxt & uppgNr & ","
            fSpec = 2
        End If

        For i = fSpec To antalFält - 1
            If Not Xuppg(i) = "" Then
                uppgift = Xuppg(i)
                ' Values are cut to the field length first, then apostrophes are removed and
                ' spaces trimmed. Every value is written as quoted text.
                If Len(uppgift) > fältLängd(i) Then uppgift = Left(uppgift, fältLängd(i))
                uppgift = KollaFnuttar(uppgift)
                uppgift = Trim(uppgift)
                sqlTxt = sqlTxt & "'" & uppgift & "',"
            End If
        Next
        If Right(sqlTxt, 1) = "," Then sqlTxt = Left(sqlTxt, Len(sqlTxt) - 1)

        sqlTxt = sqlTxt & ")"

        Dim od As OleDb.OleDbCommand = New OleDb.OleDbCommand(sqlTxt, cn)
        od.ExecuteNonQuery()
        od.Dispose()
    End Sub

    ''' <summary>Kommandot OK-knappen från formen och sätter data i Notis Tabell</summary>
    ''' <param name="f">Formen</param>
    ''' <param name="cn">Referens till OLE-connection</param>
    Public Sub OKNotis(f As System.Windows.Forms.Form, cn As OleDb.OleDbConnection)
        On Error Resume Next

        Dim pn As Long = Text_Notis(0).Tag
        Notis_Data_SättIn(pn, f, cn)

        ' uppdaterar knapparnas gula markering
        If CLng(pRuta(0).Tag) = pn Then SkaKnapparnaVisaGult(AktuellPerson, pn, cn)
        If IsFormOpen(AktuellPersonK) Then If CLng(pRutaK(0).Tag) = pn Then SkaKnapparnaVisaGult(AktuellPersonK, pn, cn)

        f.Close()
        Ladda_Notis(pn, MouseButtons.Left)
    End Sub

    ''' <summary>Kommandot OK-knappen från formen och sätter anteckningar i Löptexttabell</summary>
    ''' <param name="f">Formen</param>
    Public Sub OKAnteckningar(f As System.Windows.Forms.Form, cn As OleDb.OleDbConnection)
        On Error Resume Next
        Dim pn As Long
        Dim tabell As String = ""
        Dim Text As String = ""

        If f Is LopText Then
            tabell = tb(4)
            Text = LopTextText.Text
            pn = LopTextText.Tag
        ElseIf f Is MemoText Then
            tabell = tb(11)
            Text = MemoTextText.Text
            pn = MemoTextText.Tag
        ElseIf f Is Vigsel Then
            tabell = tb(5)
            Text = Text_Vigsel(antalVigFält).Text
            pn = Text_Vigsel(0).Text
        End If

        ' Existing text is deleted first, so an empty text removes the note.
        Data_Tabort(pn, tabell, cn)   ' raderar tidigare data

        If Not Text = "" Then
            SättInTextITextTabell(tabell, pn, Text, cn)
        End If

        ' uppdaterar knapparnas gula markering
        If CLng(pRuta(0).Tag) = pn Then SkaKnapparnaVisaGult(AktuellPerson, pn, cn)
        If IsFormOpen(AktuellPersonK) Then If CLng(pRutaK(0).Tag) = pn Then SkaKnapparnaVisaGult(AktuellPersonK, pn, cn)

    End Sub

    ''' <summary>Sätter in textdata i AnteckningsTabellen</summary>
    Public Sub SättInTextITextTabell(tabell As String, pn As Long, txt As String, cn As OleDb.OleDbConnection, Optional LäggTillText As Boolean = False)
        On Error Resume Next
        Dim Text As String = ""
        Dim fältnamn(0) As String
        FältnamnTabell(DBName, tabell, fältnamn, cn)

        ' kollar om anteckning finns och om den nya texten skall läggas till den gamla
        If LäggTillText Then
            If FinnsITabell(tabell, fältnamn(0), pn, cn) Then
                Text = LopText_Data(pn, tabell, cn, 0)
                Data_Tabort(pn, tabell, cn)   ' raderar tidigare data
            End If
        End If

        If Not Text = "" Then
            Text = Text & vbCrLf & txt
            Data_Tabort(pn, tabell, cn)   ' raderar tidigare data
        Else
            Text = txt
        End If

        Text = KollaFnuttar(Text)

        Dim sqlTxt As String = "INSERT INTO [" & tabell & "]([" & fältnamn(0) & "],[" & fältnamn(1) & "])"
        ' pn is written as a quoted value.
        sqlTxt = sqlTxt & " VALUES('" & pn & "','" & Text & "')"

        Dim od As OleDb.OleDbCommand = New OleDb.OleDbCommand(sqlTxt, cn)
        od.ExecuteNonQuery()
        od.Dispose()
    End Sub

    ''' <summary>Sätter in referensuppgifter i referenstabellerna med format ID och data. ID refererar till ett bestämt värde i
    ''' primärtabellerna (person, familj, etc.)</summary>
    Public Sub SättIn_RefData(DBase As String, tabell As String, ID As String, msg As String,
                              cn As OleDb.OleDbConnection, Optional LäggTillData As Boolean = False)
        On Error Resume Next
        If tabell = "" Then Exit Sub
        Dim sqlTxt As String = ""
        Dim fältnamn(0) As String
        Dim fältLängd(0) As String
        Dim fältDefault(0) As String

        FältnamnTabellUnderH(DBName, tabell, fältnamn, fältDefault, fältLängd, cn)

        ' With LäggTillData the stored text in column 1 is read and the row deleted. The old text
        ' is then placed above the new one on its own line.
        If LäggTillData = True Then
            sqlTxt = "SELECT * FROM " & tabell & " WHERE [" & fältnamn(0) & "] = '" & Replace(ID, "'", "''") & "'"
            Dim od1 As OleDb.OleDbCommand = New OleDb.OleDbCommand(sqlTxt, cn)
            Dim odr1 As OleDb.OleDbDataReader
            Dim tempData As String = ""

            odr1 = od1.ExecuteReader
            If odr1.Read Then
                If Not odr1.GetValue(0) Is Nothing Then
                    tempData = odr1.GetValue(1).ToString
                End If
            End If
            odr1.Close()
            od1.Dispose()

            Data_Tabort_ID(ID, tabell, cn)

            msg = tempData & vbCrLf & msg
        End If

        msg = KollaFnuttar(msg)     ' tar bort enkelapostrofer som skulle krascha SQL

        ' Only tb(12) is cut to the length of field 1.
        If tabell = tb(12) Then     ' begränsar till fältets längd
            If Len(msg) > fältLängd(1) Then msg = Left(msg, fältLängd(1))
        End If

        ' An empty ID or message inserts nothing.
        If Not ID = "" And Not msg = "" Then
            sqlTxt = "INSERT INTO [" & tabell & "]([" & fältnamn(0) & "],[" & fältnamn(1) & "])"
            sqlTxt = sqlTxt & " VALUES('" & Replace(ID, "'", "''") & "','" & msg & "')"
            Dim od As OleDb.OleDbCommand = New OleDb.OleDbCommand(sqlTxt, cn)
            od.ExecuteNonQuery()
            od.Dispose()

        End If
    End Sub

    Public Sub SättIn_RefData_ID1_ID2(tabell As String, ID1 As String, ID2 As String,
                    bildIn As String, webIn As String, msgIn As String, cn As OleDb.OleDbConnection)
        On Error Resume Next
        If tabell = "" Or ID1 = "" Or ID2 = "" Then Exit Sub
        Dim sqlTxt As String = ""

        Dim fältnamn(0) As String
        Dim fältLängd(0) As String
        Dim fältDefault(0) As String

        FältnamnTabellUnderH(DBName, tabell, fältnamn, fältLängd, fältDefault, cn)

        Data_Tabort_ID1_ID2(ID1, ID2, tabell, cn)   ' raderar tidigare data

        Dim bild As String     ' refererar till en bildmapp
        Dim web As String      ' refererar till en webbadress
        Dim msg As String      ' refererar till en text

        bild = Referens_Data_ID1_ID2(tabell, ID1, ID2, 2)
        web = Referens_Data_ID1_ID2(tabell, ID1, ID2, 3)
        msg = Referens_Data_ID1_ID2(tabell, ID1, ID2, 4)

        ' A non-empty argument replaces the value. An empty one keeps what Referens_Data_ID1_ID2
        ' returned for that column (2 image folder, 3 web, 4 text).
        If Not bildIn = "" Then bild = bildIn
        If Not webIn = "" Then web = webIn
        If Not msgIn = "" Then msg = msgIn

        ' Only msg loses its apostrophes. The IDs, image folder and web text have theirs doubled
        ' instead.
        msg = KollaFnuttar(msg)     ' tar bort enkelapostrofer som skulle krascha SQL

        If Not ID1 = "" And Not ID2 = "" Then
            sqlTxt = "INSERT INTO [" & tabell & "]([" & fältnamn(0) & "],[" & fältnamn(1) & "]"
            If Not bild = "" Then sqlTxt = sqlTxt & ",[" & fältnamn(2) & "]"
            If Not web = "" Then sqlTxt = sqlTxt & ",[" & fältnamn(3) & "]"
            If Not msg = "" Then sqlTxt = sqlTxt & ",[" & fältnamn(4) & "]"
            sqlTxt = sqlTxt & ")"
            sqlTxt = sqlTxt & " VALUES('" & Replace(ID1, "'", "''") & "','" & Replace(ID2, "'", "''") & "'"
            If Not bild = "" Then sqlTxt = sqlTxt & ",'" & Replace(bild, "'", "''") & "'"
            If Not web = "" Then sqlTxt = sqlTxt & ",'" & Replace(web, "'", "''") & "'"
            If Not msg = "" Then sqlTxt = sqlTxt & ",'" & msg & "'"
            sqlTxt = sqlTxt & ")"

            Dim od As OleDb.OleDbCommand = New OleDb.OleDbCommand(sqlTxt, cn)
            od.ExecuteNonQuery()
            od.Dispose()

        End If
    End Sub

    ''' <summary>Kontrollerar att kataloger slutar med backslash</summary>
    ''' <param name="Katalog">Katalognamnet</param>
    ''' <returns>Den korrigerade katalogsträngen</returns>
    Public Function KollaBackSlash(Katalog As String) As String
        On Error Resume Next
        ' An empty name becomes a lone backslash.
        If Not Right(Katalog, 1) = "\" Then Katalog = Katalog & "\"
        Return Katalog
    End Function

    ''' <summary>Kontrollerar och filtrerar bort enkelfnuttar som skulle kunna förstöra SQL-koden</summary>
    ''' <param name="txtIn">Inmatad text</param>
    ''' <returns>Den korrigerade strängen</returns>
    Public Function KollaFnuttar(txtIn As String) As String
        On Error Resume Next
        ' Apostrophes are removed rather than doubled, so text passed through here never contains
        ' one. A Nothing input returns Nothing, because the failing call is skipped.
        Return txtIn.Replace("'", "")
    End Function

    ''' <summary>Läs in ett programinställningsvärde från Inställningstabellen</summary>
    Public Function Inställningar_Läs(begrepp As String) As String
        On Error Resume Next
        Dim ret As String = ""      ' returvärde
        ' Without a database name nothing is read, and "" is returned.
        If Not DBName = "" Then
            Dim cn As New OleDb.OleDbConnection(ConnString(""))

            Dim i As Integer = 0        ' antal fält

            cn.Open()
            Dim fältnamn(0) As String
            Dim sqlTxt As String
            Dim tabell As String = tb(8)
            i = FältnamnTabell(DBName, tabell, fältnamn, cn)
            Dim n As Integer = 0
            ' With two fields, the name is in field 0 and the value in field 1. With more fields,
            ' field 0 is skipped and fields 1 and 2 are used.
            If i = 2 Then  ' två fält
                n = 1
            Else
                n = 2
            End If
            sqlTxt = "SELECT [" & fältnamn(n) & "] FROM [" & tabell & "] WHERE [" & fältnamn(n - 1) & "] = '" & Replace(begrepp, "'", "''") & "'"

            Dim od As OleDb.OleDbCommand = New OleDb.OleDbCommand(sqlTxt, cn)

            Dim odr As OleDb.OleDbDataReader
            odr = od.ExecuteReader

            If odr.Read Then
                ' A missing row or a Null value leaves the result empty.
                ret = odr.GetValue(0)
            End If

            odr.Close()
            od.Dispose()
            cn.Close()
        End If

        Inställningar_Läs = ret
    End Function

    ''' <summary>Skriv data till inställningstabellen. Gå in med inställningens namn och värdet</summary>
    Public Sub Inställningar_Skriv(setting As String, value As String)
        On Error Resume Next

        If DBName = "" Then Exit Sub

        Dim cn As New OleDb.OleDbConnection(ConnString(""))

        Dim sqlTxt As String = ""
        Dim tabell As String = tb(8)
        Dim n As Integer = 0
        Dim fältnamn(0) As String

        cn.Open()
        n = FältnamnTabell(DBName, tabell, fältnamn, cn)

        ' Writes only to a table with one or two fields; a larger table is left unchanged. An
        ' existing entry is deleted and inserted again.
        If n > 0 And n < 3 Then ' tabellen har ett eller två fält
            If FinnsITabellBegrepp(tabell, fältnamn(0), setting, cn) Then
                TaBortPostUrTabell_Begrepp(tabell, fältnamn(0), setting, cn)
            End If
            sqlTxt = "INSERT INTO [" & tabell & "]([" & fältnamn(0) & "],[" & fältnamn(1) & "])"
            sqlTxt = sqlTxt & " VALUES('" & Replace(setting, "'", "''") & "','" & Replace(value, "'", "''") & "')"

            Dim od As OleDb.OleDbCommand = New OleDb.OleDbCommand(sqlTxt, cn)
            od.ExecuteNonQuery()
            od.Dispose()
        End If

        cn.Close()
    End Sub


    ''' <summary>
    ''' Sätter in personnumret i FamiljeTabellen med angivet pn, ordningsnummer och familjenummer.
    ''' Personens tidigare familjeposter raderas och byggs upp igen med den nya familjen på angiven plats.
    ''' </summary>
    Public Sub SättInNyPersonIFamtabell(pn As Long, ordNr As Integer, fn As Long, cn As OleDb.OleDbConnection)
        On Error Resume Next
        Dim tName As String = tb(6)     ' välj rätt tabell
        Dim i As Integer = 0
        Dim j As Integer = 0
        Dim setFnr As Long
        Dim fNr(0) As Long
        Dim antalFäder As Integer

        ' FamiljeNr returns positive family numbers only, compacted in order-number order.
        antalFäder = FamiljeNr(pn, fNr, cn)       ' tar fram alla familjenummer

        If antalFäder > 0 Then TaBortPostUrTabell(tName, pf(0), pn, cn)

        ' Rebuilds the person's rows 1..n+1 with fn at ordNr and the old families in their order
        ' around it. Example: families 10 and 20 with ordNr 2 and fn 30 give 1:10, 2:30, 3:20.
        ' ordNr must lie between 1 and n+1.
        For i = 1 To antalFäder + 1
            ' In this single-line If the j += 1 belongs to the Else, so j moves only when an old
            ' family is written.
            If i = ordNr Then setFnr = fn Else setFnr = fNr(j) : j += 1
            SättInSjälvaPersonenIFamtabell(pn, i, setFnr, cn)
        Next

    End Sub

    ''' <summary>Sätter in person i FamiljeTabellen på angivet ordningsnummer (fNr) och med angivet familjenummer (fn)</summary>
    ''' <param name="pn">Personnummer (datanummer)</param>
    ''' <param name="fNr">Ordningsnummer i FamiljeTabellen</param>
    ''' <param name="fn">Familjenumret som skall lagras</param>
    ''' <param name="cn">Referens till OLE-connection</param>
    Public Sub SättInSjälvaPersonenIFamtabell(pn As Long, fNr As Integer, fn As Long, cn As OleDb.OleDbConnection)
        On Error Resume Next
        Dim od As New OleDb.OleDbCommand
        Dim sqlTxt As String = ""
        Dim tName As String = tb(6)

        sqlTxt = "INSERT INTO [" & tName & "]("
        sqlTxt = sqlTxt & pf(0) & ",Ordning," & vf(0)
        sqlTxt = sqlTxt & ") VALUES ("
        sqlTxt = sqlTxt & pn & "," & fNr & "," & fn
        sqlTxt = sqlTxt & ")"

        od = New OleDb.OleDbCommand(sqlTxt, cn)
        od.ExecuteNonQuery()
        od.Dispose()

    End Sub

    ''' <summary>
    ''' Sätter in personnumret i Barntabellen med angivet familjenummer och ordningsnummer.
    ''' Familjens tidigare barnposter raderas och byggs upp igen med barnet på angiven plats.
    ''' </summary>
    Public Sub SättInNyFamiljIBarntabell(fn As Long, ordNr As Integer, pn As Long, cn As OleDb.OleDbConnection)
        On Error Resume Next
        Dim tName As String = tb(7)     ' välj rätt tabell
        Dim i As Integer = 0
        Dim j As Integer = 0
        Dim setPnr As Long
        Dim pNr(0) As Long
        Dim antalBarn As Integer

        ' negNr True keeps foster children's negative numbers, so they are written back as foster
        ' rows.
        antalBarn = BarnNr(fn, pNr, cn, True)       ' tar fram alla personnummer
        ' All the family's child rows are deleted even when none were read, then rewritten 1..n+1
        ' with pn at ordNr. ordNr must lie between 1 and n+1.
        TaBortPostUrTabell(tName, vf(0), fn, cn)  ' tar bort tidigare barnposter

        For i = 1 To antalBarn + 1
            ' As above, j advances only in the Else branch.
            If i = ordNr Then setPnr = pn Else setPnr = pNr(j) : j = j + 1
            SättInSjälvaBarnetIBarntabell(fn, i, setPnr, cn)
        Next
    End Sub

    ''' <summary>Sätter in Barn (personnummer) i BarnTabell på angivet ordningsnummer och med aktuellt familjenummer</summary>
    ''' <param name="fn">FamiljeNumret</param>
    ''' <param name="i">Ordningsnumret</param>
    ''' <param name="bNr">Personnumret som skall läggas till</param>
    ''' <param name="cn">Referens till OLE-connection</param>
    Public Sub SättInSjälvaBarnetIBarntabell(fn As Long, i As Integer, bNr As Long, cn As OleDb.OleDbConnection)
        On Error Resume Next
        Dim od As New OleDb.OleDbCommand
        Dim sqlTxt As String = ""
        Dim tName As String = tb(7)

        sqlTxt = "INSERT INTO [" & tName & "]("
        sqlTxt = sqlTxt & vf(0) & ",Ordning," & pf(0)
        sqlTxt = sqlTxt & ") VALUES ("
        sqlTxt = sqlTxt & fn & "," & i & "," & bNr
        sqlTxt = sqlTxt & ")"

        od = New OleDb.OleDbCommand(sqlTxt, cn)
        od.ExecuteNonQuery()
        od.Dispose()

    End Sub

    ''' <summary>
    ''' Sätter in vigseluppgifterna från inmatningsrutorna i VigselTabellen.
    ''' Om familjenumret redan finns raderas de gamla data och en ny rad byggs.
    ''' </summary>
    Public Sub SättInVigselIVigseltabell(fn As Long, Anteck As String, cn As OleDb.OleDbConnection)
        On Error Resume Next
        Dim tName As String = tb(2)     ' välj rätt tabell
        Dim vUppg(6) As String
        Dim i As Integer = 0
        Dim text As String = ""

        ' vUppg has seven slots, so antalVigFält must not exceed 7.
        For i = 0 To antalVigFält - 1
            If Not Text_Vigsel(i).Text = "" Then text = Trim(Text_Vigsel(i).Text)
            text = KollaFnuttar(text)
            vUppg(i) = text
            text = ""
        Next

        ' Fields 1 and 6 are dates and are normalised by DatumKolla.
        If Not vUppg(1) = "" Then vUppg(1) = DatumKolla(vUppg(1), False)
        If Not vUppg(6) = "" Then vUppg(6) = DatumKolla(vUppg(6), False)

        ' The row is found by vf(0) but deleted through Data_Tabort, which matches on the table's
        ' first field, so vf(0) must be that field of tb(2).
        If FinnsITabell(tName, vf(0), fn, cn) Then Data_Tabort(fn, tName, cn)   ' tar bort den gamla posten
        SättInVigselnITabell(fn, vUppg, Anteck, cn, False)
    End Sub

    ''' <summary>Sätter in uppgifter i vigselarrayen SenasteVig10</summary>
    ''' <param name="vUppg">Vigselmatrisen med familjens uppgifter</param>
    Private Sub SättInUppgIVigArray(vUppg() As String)
        On Error Resume Next

        Dim uppgNr As Integer = 0       ' Datauppgiftsnumret
        Dim i As Integer = 0        ' lokal räknare
        Dim text As String

        ' Example for one field: entries A, B, C, D with C as the new value become C, A, B, blank,
        ' D. The old copy of C is blanked and the blank stays as a gap; entry 9 drops off.
        For uppgNr = 1 To antalVigFält - 1
            text = vUppg(uppgNr)
            If Not text = "" Then
                ' A value already at the top changes nothing.
                If Not SenasteVig10(uppgNr, 0) = text Then  ' inmatad uppgift
                    For i = 9 To 1 Step -1
                        If SenasteVig10(uppgNr, i - 1) = text Then
                            SenasteVig10(uppgNr, i) = ""
                        Else
                            SenasteVig10(uppgNr, i) = SenasteVig10(uppgNr, i - 1)
                        End If
                    Next
                    SenasteVig10(uppgNr, 0) = text
                End If
            End If
        Next
    End Sub


    ''' <summary>
    ''' Sätter in vigseluppgifterna i VigselTabellen via rutin SättInVigselnITabell.
    ''' Vid import läggs befintliga uppgifter till anteckningen om familjen redan finns i vigseltabellen
    ''' </summary>
    ''' <param name="fn">Parets FamiljeNummer (dataNummer)</param>
    ''' <param name="vUppg">Vigselmatrisen</param>
    ''' <param name="Anteck">Anteckningstexten</param>
    ''' <param name="cn">Referens till OLE-connection</param>
    Public Sub SättInNyVigselIVigselTabell(fn As Long, vUppg() As String, Anteck As String, cn As OleDb.OleDbConnection, Optional import As Boolean = False)
        On Error Resume Next
        Dim tName As String = tb(2)     ' välj rätt tabell
        Dim Anteck_old As String = ""
        Dim fältnamn(0) As String
        Dim fältLängd(0) As String
        Dim fältDefault(0) As String
        Dim antalFält As Integer
        Dim i As Integer

        antalFält = FältnamnTabellUnderH(DBName, tName, fältnamn, fältLängd, fältDefault, cn)

        ' On import an existing marriage row is kept. The incoming values, one per line, are added
        ' below Anteck and stored as a note in tb(5) instead.
        If import Then
            If FinnsITabell(tName, fältnamn(0), fn, cn) Then
                For i = 0 To antalFält - 1
                    Anteck_old = Anteck_old & vUppg(i) & vbCrLf
                Next
                Anteck = Anteck & vbCrLf & Anteck_old
            End If
        End If

        ' Anteck_old is empty unless that import case applied, so every other call inserts a new
        ' marriage row.
        If Anteck_old = "" Then
            SättInVigselnITabell(fn, vUppg, Anteck, cn, import)
        ElseIf Not Anteck = "" Then
            tName = tb(5)
            SättInTextITextTabell(tName, fn, Anteck, cn, True)
        End If
    End Sub


    ''' <summary>Sätter in vigseluppgiften i Vigsel-Tabellen</summary>
    ''' <param name="fn">FamiljeNumret</param>
    ''' <param name="vUppg">vigseluppgifterna i en array</param>
    ''' <param name="Anteck">Eventuell anteckning</param>
    ''' <param name="cn">Referens till OLE-connection</param>
    Private Sub SättInVigselnITabell(fn As Long, vUppg() As String, Anteck As String, cn As OleDb.OleDbConnection, Optional import As Boolean = False)
        On Error Resume Next
        Dim tName As String = tb(2)     ' välj rätt tabell
        Dim sqlTyp As String = ""
        Dim sqlTxt As String = ""    ' sql string variabel
        Dim text As String = ""        ' temporär textvariabel
        Dim i As Integer = 0        ' lokal räknare
        Dim felt As Integer = 0    ' antal fält
        Dim fältnamn(0) As String
        Dim fältLängd(0) As String
        Dim fältDefault(0) As String

        felt = FältnamnTabellUnderH(DBName, tName, fältnamn, fältDefault, fältLängd, cn)

        sqlTyp = sqlTyp & fältnamn(0) & ","

        ' Only non-empty fields are listed. Values lose apostrophes and are cut to the field
        ' length inside vUppg itself, so the caller's array holds the stored values afterwards.
        For i = 1 To felt - 1
            If Not vUppg(i) = "" Then
                sqlTyp = sqlTyp & fältnamn(i) & ","
                vUppg(i) = KollaFnuttar(vUppg(i))
                If Len(vUppg(i)) > fältLängd(i) Then vUppg(i) = Left(vUppg(i), fältLängd(i))
                text = text & "'" & vUppg(i) & "',"
            End If
        Next

        If Right(sqlTyp, 1) = "," Then sqlTyp = Left(sqlTyp, Len(sqlTyp) - 1)
        If Right(text, 1) = "," Then text = Left(text, Len(text) - 1)

        ' fn fills column 0 without quotes; every other value is quoted text.
        sqlTxt = "INSERT INTO " & tName & "("
        sqlTxt = sqlTxt & sqlTyp & ") VALUES ("
        sqlTxt = sqlTxt & fn
        If Not text = "" Then sqlTxt = sqlTxt & ","
        sqlTxt = sqlTxt & text
        sqlTxt = sqlTxt & ")"

        Dim od2 As OleDb.OleDbCommand = New OleDb.OleDbCommand(sqlTxt, cn)
        od2.ExecuteNonQuery()
        od2.Dispose()

        SättInUppgIVigArray(vUppg)      ' senaste 10 -arrayen används enbart för viss klickfunktion

        If Not Anteck = "" Then
            tName = tb(5)     ' välj rätt tabell
            SättInTextITextTabell(tName, fn, Anteck, cn, True)
        End If
    End Sub

    ''' <summary>Sätter in personuppgifterna från inmatningsrutorna i PersonTabellen och raderar tidigare post
    ''' via rutinen SattInPersonUppgifterIPersonTabell</summary>
    Public Sub SättInPersonIPersontabell(pn As Long, cn As OleDb.OleDbConnection)
        On Error Resume Next
        Dim i As Integer = 0
        Dim pTable As String = tb(1)     ' välj rätt tabell
        Dim pUppg(17) As String
        Dim text As String = ""

        ' Boxes 1 to 17 fill pUppg(1..17). Box 0 holds the person number and is not read.
        For i = 1 To 17
            If Not Text_Inmat(i).Text = "" Then text = Trim(Text_Inmat(i).Text)
            text = KollaFnuttar(text)
            pUppg(i) = text
            text = ""
        Next

        ' Fields 5, 6, 11 and 12 are dates and are normalised by DatumKolla.
        If Not pUppg(5) = "" Then pUppg(5) = DatumKolla(pUppg(5), False)
        If Not pUppg(6) = "" Then pUppg(6) = DatumKolla(pUppg(6), False)
        If Not pUppg(11) = "" Then pUppg(11) = DatumKolla(pUppg(11), False)
        If Not pUppg(12) = "" Then pUppg(12) = DatumKolla(pUppg(12), False)

        ' The old row is deleted and a new one inserted, so fields left empty get the table's
        ' default.
        If FinnsITabell(pTable, pf(0), pn, cn) Then Data_Tabort(pn, pTable, cn)   ' tar bort den gamla posten

        SattInPersonUppgifterIPersonTabell(pn, pUppg, cn)        ' lägg till de nya

    End Sub

    ''' <summary>Sätter in upp till 10 olika primärinmatningar i en gemensam array som visas genom högerklick på inmatningsrubriken
    ''' <para>pUppg - Uppgifterna i en 18-fältig array</para></summary>
    Private Sub SättInUppgIArray(pUppg() As String)
        On Error Resume Next

        Dim uppgNr As Integer = 0       ' Datauppgiftsnumret
        Dim i As Integer = 0        ' lokal räknare
        Dim posten As String
        Dim inStatus As String = pUppg(1)

        For uppgNr = 2 To 17        ' Lägg till uppgift i databasrutorna
            posten = pUppg(uppgNr)
            If Not posten = "" Then
                ' With status Q in field 1, field 3 goes to list row 0 instead of row 3. uppgNr is
                ' set back to 3 at the end of the pass.
                If uppgNr = 3 And inStatus = "Q" Then
                    uppgNr = 0
                ElseIf uppgNr = 4 Then
                    ' ersätt ändelsen son eller dotter med _
                    If Right(posten, 3) = "son" Then
                        ' Example: "Abcson" and "Abcdotter" are both stored as "Abc_", so the two
                        ' forms share one entry.
                        posten = Left(posten, Len(posten) - 3) & "_"
                    ElseIf Right(posten, 6) = "dotter" Then
                        posten = Left(posten, Len(posten) - 6) & "_"
                    End If

                End If
                If Not Senaste10(uppgNr, 0) = posten Then  ' inmatad uppgift

                    ' Same shift as in SättInUppgIVigArray: the old copy of the new value is
                    ' blanked and the blank stays as a gap.
                    For i = 9 To 1 Step -1
                        If Senaste10(uppgNr, i - 1) = posten Then
                            Senaste10(uppgNr, i) = ""
                        Else
                            Senaste10(uppgNr, i) = Senaste10(uppgNr, i - 1)
                        End If
                    Next

                    Senaste10(uppgNr, 0) = posten
                End If
                If uppgNr = 0 Then uppgNr = 3   ' återställer uppgiftsnumret efter specialfallet
            End If
        Next
    End Sub

    ''' <summary>Sätter in personuppgifter i PersonTabell. Upp till 18 uppgifter</summary>
    ''' <param name="pn">Personnumret</param>
    ''' <param name="pUppg">Uppgifterna i en 18-fältig array</param>
    Public Sub SattInPersonUppgifterIPersonTabell(pn As Long, pUppg() As String, cn As OleDb.OleDbConnection, Optional import As Boolean = False)
        On Error Resume Next
        Dim pTable As String = tb(1)     ' länkar in tabellnamnet
        Dim sqlTyp As String = ""    ' sql string variabel
        Dim sqlTxt As String = ""    ' sql string variabel
        Dim text As String = ""        ' temporär textvariabel
        Dim i As Integer = 0        ' lokal räknare
        Dim fältnamn(0) As String
        Dim fältLängd(0) As String
        Dim fältDefault(0) As String

        FältnamnTabellUnderH(DBName, pTable, fältnamn, fältDefault, fältLängd, cn)

        sqlTxt = "INSERT INTO " & pTable & "("

        sqlTyp = sqlTyp & "" & fältnamn(0)

        ' pUppg is cleaned in place (trimmed, apostrophes removed, cut to field length), so the
        ' recent-input lists get the stored form.
        For i = 1 To 17
            pUppg(i) = Trim(pUppg(i))
            If Not pUppg(i) = "" Then
                sqlTyp = sqlTyp & "," & fältnamn(i)
                pUppg(i) = KollaFnuttar(pUppg(i))      ' kontroll av att det inte finns enkelapostrofer som kraschar SQL
                If Len(pUppg(i)) > fältLängd(i) Then pUppg(i) = Left(pUppg(i), fältLängd(i))
                text = text & "'" & pUppg(i) & "',"
            End If
        Next

        If Right(sqlTyp, 1) = "," Then sqlTyp = Left(sqlTyp, Len(sqlTyp) - 1)
        If Right(text, 1) = "," Then text = Left(text, Len(text) - 1)

        sqlTxt = sqlTxt & sqlTyp & ") VALUES ("
        sqlTxt = sqlTxt & pn
        ' The comma is added only when there are values besides pn.
        If Not text = "" Then sqlTxt = sqlTxt & ","
        sqlTxt = sqlTxt & text
        sqlTxt = sqlTxt & ")"

        Dim od As OleDb.OleDbCommand = New OleDb.OleDbCommand(sqlTxt, cn)
        od.ExecuteNonQuery()
        od.Dispose()

        ' Imports do not touch the recent-input lists.
        If Not import Then SättInUppgIArray(pUppg)

    End Sub

    ''' <summary>Datumkontroll. Kollar felaktigt format och ger korrekt format YYYY-MM-DD</summary>
    Private Function DatumKolla(datum As String, Optional import As Boolean = False) As String
        On Error Resume Next
        Dim attribut As String

        If Not Trim(datum) = "" Then
            ' A trailing full stop is dropped. A qualifier such as cirka is cut off before the
            ' checks and put back after a space. Example: "ca 1850" becomes "1850 cirka".
            If Right(datum, 1) = "." Then datum = Left(datum, Len(datum) - 1)
            attribut = DatumKollaAttribut(datum)
            ' The checks run in this order and stop at the first one that accepts. The ByRef
            ' checks rewrite datum as they accept. Accepted forms are four characters with X or ?,
            ' a decade such as 1850-tal, YYYY-MM-DD, digits only, two years with one slash, and
            ' year with month and day written in parts. Example: "1850/3/7" has two slashes, so
            ' DatumKollaDubbelår rejects it and DatumKollaDelar gives "1850-03-07".
            If Len(datum) = 4 And (InStr(1, datum, "X", vbTextCompare) > 0 Or InStr(1, datum, "?", vbTextCompare) > 0) Then
            ElseIf IsNumeric(Left(datum, 4)) And (Right(datum, 4) = "-tal" Or Right(datum, 6) = "-talet") Then
            ElseIf DatumKorrektFormat(datum) = True Then
            ElseIf DatumNumeriskt(datum) = True Then
            ElseIf DatumKollaDubbelår(datum) = True Then
            ElseIf DatumKollaDelar(datum) = True Then
            Else
                ' An unrecognised date is still returned and stored as typed. The warning is
                ' skipped for autoperson and imports.
                If Not autoperson And Not import Then MsgBox(datum & vbCrLf & "Kolla datum! Använd formen YYYY-MM-DD", MsgBoxStyle.Exclamation, "Kolla datum!")
            End If
            If Not attribut = "" Then datum = datum & " " & attribut
        End If

        Return datum
    End Function

    ''' <summary>Tolkar datum som är skrivna i delar (år, månad, dag med skiljetecken eller månadsnamn) vid import och manuell inmatning.</summary>
    ''' <param name="datum">Datumuppgift som skall tolkas</param>
    ''' <returns>Returnerar om det gick att tolka uppgiften till formatet YYYY-MM-DD samt den korrigerade datumuppgiften</returns>
    Private Function DatumKollaDelar(ByRef datum As String) As Boolean
        On Error Resume Next
        Dim resultat As Boolean = False
        Dim i As Integer
        Dim pnTemp As String = ""
        Dim dagTemp As String = ""
        Dim År As String = ""
        Dim Mån As String = ""
        Dim Dag As String = ""

        ' Lista månadsnamnen om de inte finns
        If manad(1) = "" Then KalMånadsnamn()

        ' 100 marks that no separator was found. Otherwise the earliest of -, / and space splits
        ' the text.
        Dim pha As Integer = 100
        Dim phb As Integer = InStr(1, datum, "-", CompareMethod.Text)
        Dim phc As Integer = InStr(1, datum, "/", CompareMethod.Text)
        Dim phd As Integer = InStr(1, datum, " ", CompareMethod.Text)

        If phb > 0 And phb < pha Then pha = phb
        If phc > 0 And phc < pha Then pha = phc
        If phd > 0 And phd < pha Then pha = phd

        If pha = 100 Then
            ' inget skiljetecken hittades

        Else
            pnTemp = Trim(Left(datum, pha - 1))
            dagTemp = Trim(Mid(datum, pha + 1))

            ' ett tal större än 100 tolkas som årtal
            If IsNumeric(pnTemp) AndAlso CInt(pnTemp) > 100 Then
                År = pnTemp
                pnTemp = Trim(dagTemp)
            ElseIf IsNumeric(dagTemp) AndAlso CInt(dagTemp) > 100 Then
                År = dagTemp
                pnTemp = Trim(pnTemp)
            End If

            ' The part holding a number above 100 is the year, and the other part is then split
            ' into month and day. Example "1850/3/7" gives year 1850 and rest "3/7", split into 3
            ' and 7. With no year in either part the result is False and datum is left unchanged.
            If År <> "" And pnTemp <> "" Then
                phd = InStr(1, pnTemp, "-", CompareMethod.Text)
                If phd = 0 Then
                    phd = InStr(1, pnTemp, "/", CompareMethod.Text)
                End If
                If phd = 0 Then
                    phd = InStr(1, pnTemp, " ", CompareMethod.Text)
                End If

                If phd = 0 Then
                    dagTemp = ""
                Else
                    dagTemp = Trim(Mid(pnTemp, phd + 1))
                    pnTemp = Trim(Left(pnTemp, phd - 1))
                End If

                If pnTemp = "??" Or pnTemp = "?" Or dagTemp = "??" Or dagTemp = "?" Then
                    Mån = pnTemp
                    Dag = dagTemp
                ElseIf IsNumeric(pnTemp & dagTemp) Then
                    If dagTemp = "" Then
                        Mån = pnTemp
                        Dag = ""
                    ElseIf CInt(pnTemp) > 12 Then ' är första talet större än 12 är det dagen
                        Dag = pnTemp
                        Mån = dagTemp
                    Else
                        Dag = dagTemp
                        Mån = pnTemp
                    End If
                ElseIf IsNumeric(pnTemp) Then  ' det numeriska värdet är dagen
                    Dag = pnTemp
                    Mån = Trim(dagTemp)
                ElseIf IsNumeric(dagTemp) Then
                    Dag = dagTemp
                    Mån = Trim(pnTemp)
                Else
                    Dag = dagTemp
                    Mån = pnTemp
                End If

                ' månadsnamn ersätts med månadsnummer
                If Not IsNumeric(Mån) Then
                    ' A month name matches when manad(i) starts with it, so abbreviations work.
                    ' KalMånadsnamn fills manad on first use.
                    For i = 1 To 12
                        If Mån = Left(manad(i), Len(Mån)) Then Mån = i.ToString : Exit For
                    Next
                End If
            End If

            ' The result is True once a year is found. Month and day are added only when they pass
            ' the checks, so "1850-13" becomes "1850".
            If Not År = "" Then         ' rätta om årtalet är fel
                If Len(År) > 4 Then År = Left(År, 4)
                datum = År
                resultat = True
            End If
            If Not Mån = "" Then         ' rätta om månaden är fel
                If Len(Mån) > 2 Then Mån = Left(Mån, 2)

                ' One or two question marks are kept as "??" for an unknown month. The same
                ' applies to the day below.
                If Mån = "?" Or Mån = "??" Then       ' tillåt okänt i fält
                    Mån = "??"
                ElseIf Not IsNumeric(Mån) Then   ' ta bort text som inte är en månad
                    Mån = ""

                ElseIf CInt(Mån) > 12 Then   ' ta bort orimligt tal (månad > 12)
                    Mån = ""
                ElseIf CInt(Mån) < 10 Then       ' lägg till en nolla om månaden är ensiffrig
                    If Len(Mån) = 1 Then Mån = "0" & Mån
                End If

                If Not Mån = "" Then datum = datum & "-" & Mån      ' lägg på månaden om den finns
            End If
            If Not Dag = "" Then         ' rätta om dagen är fel
                If Len(Dag) > 2 Then Dag = Left(Dag, 2)
                If Dag = "?" Or Dag = "??" Then       ' tillåt okänt i fält
                    Dag = "??"
                ElseIf Not IsNumeric(Dag) Then   ' ta bort text som inte är en dag
                    Dag = ""

                ElseIf CInt(Dag) > 31 Then   ' ta bort orimligt tal (dag > 31)
                    Dag = ""
                ElseIf CInt(Dag) < 10 Then       ' lägg till en nolla om dagen är ensiffrig
                    If Len(Dag) = 1 Then Dag = "0" & Dag
                End If

                If Not Dag = "" Then datum = datum & "-" & Dag      ' lägg på dagen om den finns
            End If

        End If

        Return resultat
    End Function

    ''' <summary>Kollar om datum är i numeriskt format och ändrar formatet till YYYY-MM-DD</summary>
    ''' <param name="datum">Datumuppgiften i numeriskt format YYYYMMDD, YYYYMM eller YYYY</param>
    ''' <returns>Returnerar om det är numeriskt format och den korrigerade datumuppgiften</returns>
    Public Function DatumNumeriskt(ByRef datum As String) As Boolean
        On Error Resume Next
        Dim resultat As Boolean = False

        If IsNumeric(datum) Then
            resultat = True
            ' Example: "18500307" becomes "1850-03-07" and "185003" becomes "1850-03". Other
            ' lengths are rejected. Month and day values are not range-checked here.
            If Len(datum) = 8 Then
                datum = Left(datum, 4) & "-" & Mid(datum, 5, 2) & "-" & Right(datum, 2)
            ElseIf Len(datum) = 6 Then
                datum = Left(datum, 4) & "-" & Right(datum, 2)
            ElseIf Len(datum) = 4 Then

            Else
                resultat = False
            End If
        End If

        Return resultat
    End Function

    ''' <summary>Kollar om datum har korrekt format [YYYY-MM-DD] samt att orimliga värden inte förekommer.</summary>
    ''' <param name="datum">Datumuppgiften</param>
    ''' <returns>Returnerar om datumet kan anses korrekt</returns>
    Private Function DatumKorrektFormat(datum As String) As Boolean
        On Error Resume Next
        Dim resultat As Boolean = False

        ' Requires exactly YYYY-MM-DD, a year from 100 up to the current year, a month from 1 to
        ' 12, and a day within dpmån for that month once KalDagarPerMånad(År) has run. A part that
        ' fails to convert stays 0 and then fails the year or month test.
        If Len(datum) = 10 And InStr(1, datum, "?", vbTextCompare) <= 0 Then

            Dim delare1 As Integer = InStr(1, datum, "-", vbTextCompare)
            Dim delare2 As Integer = InStr(delare1 + 1, datum, "-", vbTextCompare)

            Dim År As Integer = Left(datum, 4)
            Dim Mån As Integer = Mid(datum, 6, 2)
            Dim Dag As Integer = Right(datum, 2)

            ' Ok om delare stämmer
            If Not (delare1 = 5 And delare2 = 8) Then
            ElseIf År > Year(Now) Then    ' inget datum efter nutid
            ElseIf År < 100 Then    ' gamla datum
            ElseIf Mån < 1 Then '0 förekommer som värde ibland
            ElseIf Mån > 12 Then    ' orimligt tal
            Else
                Call KalDagarPerMånad(År)
                If Dag > 0 And Dag <= dpmån(Mån) Then resultat = True
            End If
        End If

        Return resultat
    End Function

    ''' <summary>Kollar om datumuppgiften innehåller snedstreck (dubbelår t.ex. 1985/86)</summary>
    ''' <param name="datum">Datumuppgiften i formatet 'årtal/årtal'</param>
    ''' <returns>Returnerar om det är ett dubbelår och det korrigerade datumet</returns>
    ''' <remarks>Rutinen sätter årtalen i ordning om de kommer i fel ordning. Det högre årtalet sätts sist.</remarks>
    Private Function DatumKollaDubbelår(ByRef datum As String) As Boolean
        On Error Resume Next
        Dim resultat As Boolean = False
        Dim pha As Integer = InStr(1, datum, "/", CompareMethod.Text)
        Dim phb As Integer = InStr(pha + 1, datum, "/", CompareMethod.Text)
        Dim År As Integer = 0
        Dim Mån As Integer = 0

        ' Needs exactly one slash with a positive number on each side; the smaller is put first.
        ' Example: "1786/1785" becomes "1785/1786".
        If pha > 0 And phb = 0 Then
            If IsNumeric(Left(datum, pha - 1)) Then År = Left(datum, pha - 1)
            If IsNumeric(Mid(datum, pha + 1)) Then Mån = Mid(datum, pha + 1)
            If År > 0 And Mån > 0 Then
                If Mån > År Then
                    datum = År & "/" & Mån
                Else
                    datum = Mån & "/" & År
                End If
                resultat = True
            End If
        End If

        Return resultat
    End Function

    ''' <summary>Returnerar datumattribut (omkring, cirka, efter, före) och tar bort det ur datumuppgiften</summary>
    ''' <param name="datum">Datumuppgiften som attributet tas bort ur</param>
    ''' <returns>Det funna attributet eller en tom sträng</returns>
    Private Function DatumKollaAttribut(ByRef datum As String) As String
        On Error Resume Next
        Dim attribut(4) As String
        Dim resultat As String = ""

        attribut(0) = "omkring"
        attribut(1) = "cirka"
        attribut(2) = "ca"
        attribut(3) = "efter"
        attribut(4) = "före"
        ' Full words are matched at the start or the end. "cirka" is tested before "ca".
        For i = 0 To 4
            If Left(datum, Len(attribut(i))) = attribut(i) Then
                resultat = attribut(i)
                datum = Trim(Mid(datum, Len(attribut(i)) + 1))
                Exit For
            ElseIf Right(datum, Len(attribut(i))) = attribut(i) Then
                resultat = attribut(i)
                datum = Trim(Left(datum, Len(datum) - Len(attribut(i))))
                Exit For
            End If
        Next

        ' Fallback on the first two letters of each word, at either end. Example: "1850 ef" gives
        ' "efter" and "1850".
        If resultat = "" Then ' kolla de två första eller de två sista bokstäverna om inget attribut hittats
            For i = 0 To 4
                If Left(datum, 2) = Left(attribut(i), 2) Then
                    resultat = attribut(i)
                    datum = Trim(Mid(datum, 3))
                    Exit For
                ElseIf Right(datum, 2) = Left(attribut(i), 2) Then
                    resultat = attribut(i)
                    datum = Trim(Left(datum, Len(datum) - 2))
                    Exit For
                End If
            Next
        End If

        If resultat = "ca" Then resultat = "cirka"  ' ändra ca till cirka

        Return resultat
    End Function

    ''' <summary>Numrerar om barnen efter eventuella borttagningar i BarnTabellen</summary>
    ''' <param name="fn">Familjenumret</param>
    Public Sub NumreraOmBarn(fn As Long, cn As OleDb.OleDbConnection)
        On Error Resume Next
        Dim sqlTxt As String = ""
        Dim tName As String = tb(7)
        Dim i As Integer = 0
        Dim j As Integer = 0
        Dim barn As Long
        Dim barnNummer(0) As Long
        Dim antalBarn As Integer

        ' Child rows are read, deleted and rewritten 1..n in their old order, which closes gaps:
        ' order numbers 1, 3 and 4 become 1, 2 and 3. negNr True keeps foster children's negative
        ' numbers.
        antalBarn = BarnNr(fn, barnNummer, cn, True)       ' tar fram alla personnummer
        TaBortPostUrTabell(tName, vf(0), (fn), cn)  ' tar bort tidigare barnposter

        For i = 1 To antalBarn
            barn = barnNummer(j)
            j = j + 1
            sqlTxt = "INSERT INTO " & tName & "("
            sqlTxt = sqlTxt & vf(0) & ",Ordning," & pf(0)
            sqlTxt = sqlTxt & ") VALUES ("
            sqlTxt = sqlTxt & fn & "," & i & "," & barn
            sqlTxt = sqlTxt & ")"

            Dim od As New OleDb.OleDbCommand
            od = New OleDb.OleDbCommand(sqlTxt, cn)
            od.ExecuteNonQuery()
            od.Dispose()
        Next
    End Sub

    ''' <summary>Numrerar om personens familjer efter eventuella borttagningar i FamiljeTabellen</summary>
    ''' <param name="pn">Personnumret</param>
    Public Sub NumreraOmFamiljer(pn As Long, cn As OleDb.OleDbConnection)
        On Error Resume Next
        Dim sqlTxt As String = ""
        Dim tName As String = tb(6)
        Dim i As Integer = 0
        Dim j As Integer = 0
        Dim fam As Long
        Dim famNummer(0) As Long
        Dim antalFam As Integer

        ' Same rebuild for the person's families. FamiljeNr returns only positive family numbers,
        ' so only those are written back after the delete.
        antalFam = FamiljeNr(pn, famNummer, cn)       ' tar fram alla familjenummer
        TaBortPostUrTabell(tName, pf(0), pn, cn)  ' tar bort tidigare familjeposter

        For i = 1 To antalFam
            fam = famNummer(j)
            j = j + 1
            sqlTxt = "INSERT INTO " & tName & "("
            sqlTxt = sqlTxt & pf(0) & ",Ordning," & vf(0)
            sqlTxt = sqlTxt & ") VALUES ("
            sqlTxt = sqlTxt & pn & "," & i & "," & fam
            sqlTxt = sqlTxt & ")"

            Dim od As New OleDb.OleDbCommand
            od = New OleDb.OleDbCommand(sqlTxt, cn)
            od.ExecuteNonQuery()
            od.Dispose()
        Next
    End Sub

    ''' <summary>Tar bort poster ur tabellen där båda fälten har angivna värden.</summary>
    ''' <param name="tabell">Databastabellen</param>
    ''' <param name="fält1">Fältnamnet för första värdet</param>
    ''' <param name="postnr1">Första värdet</param>
    ''' <param name="fält2">Fältnamnet för andra värdet</param>
    ''' <param name="postnr2">Andra värdet</param>
    Public Sub TaBortPostUrTabell_2V(tabell As String, fält1 As String, postnr1 As Long, fält2 As String, postnr2 As Long, cn As OleDb.OleDbConnection)
        On Error Resume Next
        If tabell = "" Then Exit Sub
        Dim sqlTxt As String = "DELETE * FROM [" & tabell & "] WHERE [" & fält1 & "] = " & postnr1
        sqlTxt = sqlTxt & " AND [" & fält2 & "] = " & postnr2
        Dim od As OleDb.OleDbCommand = New OleDb.OleDbCommand(sqlTxt, cn)
        Dim odr As OleDb.OleDbDataReader = od.ExecuteReader

        While odr.Read
        End While

        odr.Close()
        od.Dispose()
    End Sub

    ''' <summary>Tar bort poster ur tabellen där fältet har angivet värde</summary>
    ''' <param name="tabell">Databastabellen</param>
    ''' <param name="fält">Fältnamnet på datafältet</param>
    ''' <param name="postnr">Datanumret som skall raderas</param>
    Public Sub TaBortPostUrTabell(tabell As String, fält As String, postnr As Long, cn As OleDb.OleDbConnection)
        On Error Resume Next
        ' An empty table name does nothing.
        If tabell = "" Then Exit Sub
        Dim i As Integer = 0
        Dim sqlTxt As String = "DELETE * FROM [" & tabell & "] WHERE [" & fält & "] = " & postnr
        Dim od As OleDb.OleDbCommand = New OleDb.OleDbCommand(sqlTxt, cn)
        Dim odr As OleDb.OleDbDataReader

        odr = od.ExecuteReader
        If odr Is Nothing Then Exit Sub
        While odr.Read
            i = i + 1
            If i > 10 Then Exit While
        End While

        odr.Close()
        od.Dispose()
    End Sub

    ''' <summary>Tar bort poster ur tabellen där fältet har angivet begrepp</summary>
    ''' <param name="tabell">Databastabellen</param>
    ''' <param name="fält">Fältnamnet på datafältet</param>
    ''' <param name="begrepp">Begreppet som skall raderas</param>
    Public Sub TaBortPostUrTabell_Begrepp(tabell As String, fält As String, begrepp As String, cn As OleDb.OleDbConnection)
        On Error Resume Next
        If tabell = "" Then Exit Sub
        Dim sqlTxt As String = "DELETE * FROM [" & tabell & "] WHERE [" & fält & "] = '" & Replace(begrepp, "'", "''") & "'"
        Dim od As OleDb.OleDbCommand = New OleDb.OleDbCommand(sqlTxt, cn)
        Dim odr As OleDb.OleDbDataReader

        odr = od.ExecuteReader
        While odr.Read
        End While

        odr.Close()
        od.Dispose()
    End Sub

    ''' <summary>Returnerar antalet poster i given tabell</summary>
    ''' <param name="tabell">Databastabellen</param>
    ''' <returns>Postantalet i given databastabell</returns>
    Public Function AntalVärden(tabell As String, cn As OleDb.OleDbConnection) As Integer
        On Error Resume Next
        Dim i As Integer = 0
        Dim sqlTxt As String = "SELECT COUNT(*) FROM [" & tabell & "]"

        Dim od2 As OleDb.OleDbCommand = New OleDb.OleDbCommand(sqlTxt, cn)

        i = od2.ExecuteScalar.ToString

        Return i
    End Function

    ''' <summary>Kollar om ett postnummer finns i tabellen</summary>
    ''' <param name="tabell">Databastabellen</param>
    ''' <param name="value">Fältnamnet</param>
    ''' <param name="pn">Postnumret som kontrolleras</param>
    ''' <returns>Returnerar om postnumret finns i angiven tabell</returns>
    Public Function FinnsITabell(tabell As String, value As String, pn As Long, cn As OleDb.OleDbConnection) As Boolean
        On Error Resume Next
        Dim sqlTxt As String = "SELECT [" & value & "] FROM [" & tabell & "] WHERE [" & value & "] = " & pn
        Dim od As OleDb.OleDbCommand = New OleDb.OleDbCommand(sqlTxt, cn)
        Dim odr As OleDb.OleDbDataReader

        odr = od.ExecuteReader
        ' A failing query leaves the result False, the same as not found.
        FinnsITabell = odr.Read         ' läser en post
        odr.Close()
        od.Dispose()
    End Function
    ''' <summary>Kollar om ett postnummer med angivet uppgiftnummer finns i tabellen</summary>
    ''' <param name="tabell">Databastabellen</param>
    ''' <param name="value1">Fältnamnet för postnumret</param>
    ''' <param name="pn">Postnumret som kontrolleras</param>
    ''' <param name="value2">Fältnamnet för uppgiftnumret</param>
    ''' <param name="nr">Uppgiftnumret</param>
    ''' <returns>Returnerar om postnumret finns i angiven tabell</returns>
    Public Function FinnsITabellUppgNr(tabell As String, value1 As String, pn As Long, value2 As String, nr As Integer) As Boolean
        On Error Resume Next
        ' Opens its own connection, so it needs none from the caller but costs one open per call.
        Dim cn As New OleDb.OleDbConnection(ConnString(""))
        Dim sqlTxt As String = "SELECT [" & value1 & "] FROM [" & tabell & "] WHERE [" & value1 & "] = " & pn _
                    & " AND [" & value2 & "] = " & nr
        Dim od As OleDb.OleDbCommand = New OleDb.OleDbCommand(sqlTxt, cn)
        Dim odr As OleDb.OleDbDataReader

        cn.Open()
        odr = od.ExecuteReader

        FinnsITabellUppgNr = odr.Read
        odr.Close()
        od.Dispose()
        cn.Close()
    End Function
    ''' <summary>Kollar om ett begrepp finns i begreppsfältet i tabellen</summary>
    ''' <param name="tabell">Databastabellen</param>
    ''' <param name="begrepp">Fältnamnet</param>
    ''' <param name="value">Begreppet som kontrolleras</param>
    ''' <returns>Returnerar om begreppet finns i angiven tabell</returns>
    Public Function FinnsITabellBegrepp(tabell As String, begrepp As String, value As String, cn As OleDb.OleDbConnection) As Boolean
        On Error Resume Next
        Dim sqlTxt As String = "SELECT [" & begrepp & "] FROM [" & tabell & "] WHERE [" & begrepp & "] = '" & Replace(value, "'", "''") & "'"
        Dim od As OleDb.OleDbCommand = New OleDb.OleDbCommand(sqlTxt, cn)
        Dim odr As OleDb.OleDbDataReader

        odr = od.ExecuteReader

        FinnsITabellBegrepp = odr.Read
        odr.Close()
        od.Dispose()
    End Function

    ''' <summary>Kolla om det i tabellen finns en rad som är större eller mindre i talvärde än det angivna värdet</summary>
    ''' <param name="tabell">Databastabellen</param>
    ''' <param name="value">Fältnamnet</param>
    ''' <param name="pn">Postnumret som kontrolleras; sätts till det funna värdet</param>
    ''' <param name="op">Jämförelseoperator (&lt; eller &gt;)</param>
    ''' <returns>Returnerar om en sådan rad finns</returns>
    Public Function FinnsITabell_StörreMindre(tabell As String, value As String, ByRef pn As Long, op As String, cn As OleDb.OleDbConnection) As Boolean
        On Error Resume Next
        ' op gets = appended, so "<" tests <= pn and ">" tests >= pn. pn becomes the value from
        ' the first row returned; the query has no ORDER BY.
        Dim sqlTxt As String = "SELECT [" & value & "] FROM [" & tabell & "] WHERE [" & value & "] " & op & "= " & pn
        Dim od As OleDb.OleDbCommand = New OleDb.OleDbCommand(sqlTxt, cn)
        Dim odr As OleDb.OleDbDataReader
        Dim already As Boolean = False

        odr = od.ExecuteReader

        If odr Is Nothing Then Exit Function

        If odr.Read Then
            already = True
            pn = odr.GetValue(0)
        End If
        odr.Close()
        od.Dispose()

        Return already
    End Function

    ''' <summary>Skapar en uppgiftstext ur persontabellens uppgifter enligt inställd visning</summary>
    ''' <param name="pn">Aktuellt PersonNummer</param>
    ''' <returns>Uppgiftstexten</returns>
    Public Function PersUppg_Inst(cn As OleDb.OleDbConnection, pn As Long, Optional undantag As String = "") As String
        On Error Resume Next
        Dim weStartedConnection As Boolean = False
        Dim föddMarkerad As Boolean = False
        Dim dödMarkerad As Boolean = False

        ' With no connection passed, one is opened here and closed at the end. The caller's
        ' variable is unchanged because cn is ByVal.
        If cn Is Nothing Then
            cn = New OleDb.OleDbConnection(ConnString(""))
            cn.Open()
            weStartedConnection = True
        End If
        Dim sqlTxt As String = "SELECT * FROM [" & tb(1) & "] WHERE [" & pf(0) & "] = " & pn
        Dim od As OleDb.OleDbCommand = New OleDb.OleDbCommand(sqlTxt, cn)
        Dim odr As OleDb.OleDbDataReader
        Dim persUppg As String = ""
        Dim uppSpec As String = ""
        Dim posten As String = ""
        Dim tkn As Integer = 0
        Dim uppgNr As Integer

        ' The display spec lists field numbers joined by _, for example "2_3_5_11". An empty spec,
        ' or the exception SlåSamman, uses visningDefault.
        If visning = "" Then
            uppSpec = visningDefault
        ElseIf undantag = "SlåSamman" Then
            uppSpec = visningDefault
        Else
            uppSpec = visning
        End If

        odr = od.ExecuteReader

        If odr.Read Then
            Do
                tkn = InStr(1, uppSpec, "_", vbTextCompare)
                If tkn > 0 Then
                    uppgNr = Left(uppSpec, tkn - 1)
                    uppSpec = Mid(uppSpec, tkn + 1)
                Else
                    uppgNr = uppSpec
                    uppSpec = ""
                End If

                ' Ancestor and descendant charts drop fields 1, 2, 6 and all above 7. 99 marks a
                ' skipped field.
                If undantag = "Ankarta" Or undantag = "Ättlingskarta" Then
                    If uppgNr = 1 Or uppgNr = 2 Or uppgNr = 6 Or uppgNr > 7 Then uppgNr = 99
                End If

                If Not uppgNr = 99 Then
                    If Not IsDBNull(odr.GetValue(uppgNr)) Then
                        posten = odr.GetValue(uppgNr).ToString
                        ' The first shown field in 5..10 gets * and the first in 11..17 gets †;
                        ' Null fields are skipped. Example: spec "3_5_11" with values A, B, C
                        ' gives "A *B †C".
                        If Not föddMarkerad Then If uppgNr >= 5 And uppgNr <= 10 Then posten = "*" & posten : föddMarkerad = True
                        If Not dödMarkerad Then If uppgNr >= 11 And uppgNr <= 17 Then posten = "†" & posten : dödMarkerad = True
                        persUppg = persUppg & Trim(posten) & " "
                    End If
                End If
            Loop Until uppSpec = ""
        End If

        odr.Close()
        od.Dispose()

        If Right(persUppg, 1) = " " Then persUppg = Left(persUppg, Len(persUppg) - 1)

        PersUppg_Inst = persUppg

        If weStartedConnection Then
            cn.Close()
        End If

    End Function

    ''' <summary>Skapar en vigseluppgiftsträng ur vigseltabellen för givet par</summary>
    ''' <param name="fn">Familjenumret</param>
    ''' <returns>Uppgiftstexten</returns>
    Public Function VigUppg_Inst(fn As Long, cn As OleDb.OleDbConnection) As String
        On Error Resume Next
        Dim uppgNr As Integer
        Dim posten As String = ""
        Dim indata As String = ""

        ' Non-empty fields 1 to antalVigFält - 1 follow the family number, separated by single
        ' spaces. Example: fn 12 with fields X, empty, Y gives "12 X Y"; with no fields the result
        ' is "12 ".
        For uppgNr = 1 To antalVigFält - 1
            indata = VigUppg(fn, uppgNr, cn)
            If Not posten = "" And Not indata = "" Then posten = posten & " "
            If Not indata = "" Then posten = posten & indata
        Next

        Return fn & " " & posten
    End Function

    ''' <summary>Returnerar en vigseluppgift</summary>
    ''' <param name="fn">Familjenumret</param>
    ''' <param name="nr">Uppgiftnumret</param>
    ''' <returns>Uppgiftstexten</returns>
    Public Function VigUppg(fn As Long, nr As Integer, cn As OleDb.OleDbConnection) As String
        On Error Resume Next
        ' One query per field.
        Dim sqlTxt As String = "SELECT " & vf(nr) & " FROM " & tb(2) _
                    & " WHERE " & vf(0) & " = " & fn
        Dim od As OleDb.OleDbCommand = New OleDb.OleDbCommand(sqlTxt, cn)
        Dim odr As OleDb.OleDbDataReader
        Dim ret As String = ""

        odr = od.ExecuteReader

        If odr.Read Then
            If Not odr.GetValue(0) Is Nothing Then
                ret = Trim(odr.GetValue(0).ToString)
            End If
        End If

        odr.Close()
        od.Dispose()

        Return Trim(ret)
    End Function

    ''' <summary>Returnerar barnantalet och matrisen Barn med personnummer ur Barn-tabellen</summary>
    ''' <param name="fn">Familjenumret</param>
    ''' <param name="Barn">Barnens personnummer</param>
    ''' <returns>Antalet barn</returns>
    Public Function BarnNr(fn As Long, ByRef Barn() As Long, cn As OleDb.OleDbConnection, Optional negNr As Boolean = False) As Integer
        On Error Resume Next
        Dim sqlTxt As String = "SELECT * FROM " & tb(7) _
                    & " WHERE " & vf(0) & "  = " & fn
        Dim od As OleDb.OleDbCommand = New OleDb.OleDbCommand(sqlTxt, cn)
        Dim odr As OleDb.OleDbDataReader
        Dim i As Integer = 0
        Dim j As Integer = 0
        Dim k As Integer = 0
        Dim cntr As Integer = 0
        Dim ov As Integer = 0
        Dim nrTemp As Long = 0

        odr = od.ExecuteReader

        ' Returns 0 when the query fails.
        If odr Is Nothing Then Exit Function

        ' Column 2 is the child's person number and column 1 the order number. A row with person 0
        ' ends the read. Negative (foster) rows are skipped unless fosterbarn or negNr is set, and come
        ' back as absolute values unless negNr is True.
        While odr.Read
            nrTemp = odr.GetValue(2)
            If nrTemp = 0 Then
                Exit While
            ElseIf nrTemp < 0 And Not fosterbarn And Not negNr Then ' i vanligt läge hoppas fosterbarnens rader över
            ElseIf Not nrTemp = 0 Then
                If Not negNr Then nrTemp = Math.Abs(nrTemp)
                j = odr.GetValue(1)
                j = Math.Abs(j)
                ' Each child goes to index order - 1, so the result follows the order numbers, not
                ' the read order.
                If UBound(Barn) < j Then ReDim Preserve Barn(j)
                Barn(j - 1) = nrTemp
                i = i + 1
                If k < j Then k = j
            End If
        End While

        ' Gaps are closed when the highest order number exceeds the count. Example: orders 1, 3
        ' and 4 for a, c and d give a, 0, c, d, then a, c, d. Without gaps the array can keep a
        ' spare slot, so callers use the returned count, not UBound.
        If k > i Then
            For cntr = 0 To k
                If UBound(Barn) >= cntr Then
                    If Not Barn(cntr) = 0 Then Barn(ov) = Barn(cntr) : ov = ov + 1
                End If
            Next

            ReDim Preserve Barn(ov - 1)
        End If

        odr.Close()

        Return i
    End Function

    ''' <summary>Returnera makens personnummer</summary>
    Public Function MakeNr(fn As Long, pn As Long, cn As OleDb.OleDbConnection) As Long
        On Error Resume Next
        Dim sqlTxt As String = "SELECT * FROM " & tb(6) _
                    & " WHERE " & vf(0) & " = " & fn & " AND " & pf(0) & " <> " & pn
        Dim od As OleDb.OleDbCommand = New OleDb.OleDbCommand(sqlTxt, cn)
        Dim odr As OleDb.OleDbDataReader

        odr = od.ExecuteReader

        ' The first row of the family that belongs to someone other than pn. Returns 0 when there
        ' is none.
        If odr.Read Then
            MakeNr = odr.GetValue(0).ToString
        End If

        odr.Close()
        od.Dispose()
    End Function

    ''' <summary>Returnerar om personen hör till någon familj</summary>
    ''' <param name="pn">Personnumret</param>
    ''' <returns>Resultatet true om en familj finns och false om den saknas</returns>
    Public Function FinnsFamilj(pn As Long, cn As OleDb.OleDbConnection) As Boolean
        On Error Resume Next
        Dim barn As Long = 0
        Dim found As Boolean = False
        Dim sqlTxt As String = "SELECT * FROM [" & tb(6) & "] WHERE [" & pf(0) & "] = " & pn
        Dim od As OleDb.OleDbCommand
        Dim odr As OleDb.OleDbDataReader

        od = New OleDb.OleDbCommand(sqlTxt, cn)
        odr = od.ExecuteReader

        ' Column 2 of tb(6) is the family number. The result is True when any of the person's
        ' families has another member or any child.
        While odr.Read
            barn = CLng(odr.GetValue(2))
            If MakeNr(barn, pn, cn) > 0 Then
                found = True
            ElseIf FinnsITabell(tb(7), vf(0), barn, cn) Then
                found = True
                Exit While
            End If
        End While

        odr.Close()
        od.Dispose()

        Return found
    End Function

    ''' <summary>
    ''' Returnerar familjenumret för personens familj med angivet ordningsnummer och ger partnerns personnummer.
    ''' </summary>
    Public Function FamiljeNrPartner(pn As Long, ordnnr As Integer, ByRef partner As Long)
        On Error Resume Next
        Dim fam(0) As Long
        Dim antalFamiljer As Integer
        Dim fn As Long = 0
        Dim i As Integer

        If pn > 0 Then
            Dim cn As New OleDb.OleDbConnection(ConnString(""))
            cn.Open()
            antalFamiljer = FamiljeNr(pn, fam, cn)
            ' ordnnr is 1-based. An out-of-range ordnnr, or pn ≤ 0, gives family 0 and partner 0.
            If ordnnr <= antalFamiljer Then
                For i = 1 To antalFamiljer
                    If i = ordnnr Then fn = fam(i - 1) : Exit For
                Next
            Else
                fn = 0
                partner = 0
            End If

            If fn > 0 Then partner = MakeNr(fn, pn, cn) Else partner = 0
            cn.Close()
        Else
            fn = 0
            partner = 0
        End If

        Return fn
    End Function

    ''' <summary>
    ''' Returnerar antalet familjer och matrisen Fam med familjenummer ur Familje-tabellen
    ''' </summary>
    Public Function FamiljeNr(pn As Long, ByRef Fam() As Long, cn As OleDb.OleDbConnection) As Integer
        On Error Resume Next
        Dim sqlTxt As String = "SELECT * FROM [" & tb(6) & "] WHERE [" & pf(0) & "] = " & pn
        Dim od As OleDb.OleDbCommand = New OleDb.OleDbCommand(sqlTxt, cn)
        Dim odr As OleDb.OleDbDataReader
        Dim i As Integer = 0
        Dim j As Integer = 0
        Dim k As Integer = 0
        Dim cntr As Integer = 0
        Dim ovk As Integer = 0
        Dim nr As Long = 0

        odr = od.ExecuteReader

        ' Column 2 is the family number and column 1 the order number. Only positive family
        ' numbers are kept, each at index order - 1.
        While odr.Read
            nr = odr.GetValue(2)        ' tar fram familjenumret
            If nr > 0 Then              ' positivt datanummer
                j = odr.GetValue(1).ToString
                If UBound(Fam) < j - 1 Then ReDim Preserve Fam(j)   ' utökar matrisen vid behov
                Fam(j - 1) = nr
                i = i + 1               ' adderar 1 för varje post
                If k < j Then k = j     ' högsta ordningsnumret
            End If
        End While

        ' Same compaction as in BarnNr. Without gaps a spare slot may remain, so use the returned
        ' count.
        If k > i Then   ' komprimera matrisen om det finns luckor i Fam
            For cntr = 0 To k
                If UBound(Fam) >= cntr Then
                    If Fam(cntr) > 0 Then Fam(ovk) = Fam(cntr) : ovk = ovk + 1
                End If
            Next

            ReDim Preserve Fam(ovk - 1)
        End If

        odr.Close()
        od.Dispose()

        Return i
    End Function


    Public Sub FarMor(fn As Long, ByRef far As Long, ByRef mor As Long, cn As OleDb.OleDbConnection)
        On Error Resume Next
        Dim i As Integer = 0
        Dim par(1) As Long
        Dim hjälp(1) As String
        Dim sqlTxt As String = ""
        Dim od As New OleDb.OleDbCommand

        If fn > 0 Then
            sqlTxt = "SELECT * FROM " & tb(6) _
                 & " WHERE " & vf(0) & " = " & fn

            od = New OleDb.OleDbCommand(sqlTxt, cn)
            Dim odr As OleDb.OleDbDataReader

            odr = od.ExecuteReader

            ' At most two rows are used, since par and hjälp have two slots.
            While odr.Read
                If Not odr.GetValue(0) Is Nothing Then
                    par(i) = CLng(odr.GetValue(0))
                    hjälp(i) = PersUppg(par(i), 1, cn)
                    i = i + 1
                End If
            End While

            odr.Close()

            ' The codes M and Q in field 1 decide the roles. Two of the same code make the lower
            ' number far. A single member goes to mor when Q, otherwise to far, and the other
            ' output keeps the value passed in.
            If hjälp(0) = "M" And hjälp(1) = "Q" Then
                far = par(0)
                mor = par(1)
            ElseIf hjälp(0) = "Q" And hjälp(1) = "M" Then
                far = par(1)
                mor = par(0)
            ElseIf (hjälp(0) = "M" And hjälp(1) = "M") Or (hjälp(0) = "Q" And hjälp(1) = "Q") Then
                If par(0) < par(1) Then
                    far = par(0)
                    mor = par(1)
                Else
                    far = par(1)
                    mor = par(0)
                End If
            ElseIf hjälp(0) = "Q" Then
                mor = par(0)
            Else
                far = par(0)
            End If
        End If
    End Sub

    ''' <summary>Tar fram personens ordningsnummer i BarnTabellen och returnerar föräldrarnas familjenummer</summary>
    ''' <param name="pn">Personnumret</param>
    Public Function FamNrFöräldrar(pn As Long, cn As OleDb.OleDbConnection, Optional ByRef ordnNr As Integer = 0) As Long
        On Error Resume Next
        Dim sqlTxt As String = "SELECT * FROM [" & tb(7) & "] WHERE [" & pf(0) & "] = " & pn
        Dim od As OleDb.OleDbCommand = New OleDb.OleDbCommand(sqlTxt, cn)
        Dim odr As OleDb.OleDbDataReader
        Dim nr As Long = 0

        odr = od.ExecuteReader

        If odr Is Nothing Then Exit Function

        ' Only the first row is used. When the person is nobody's child, the result is 0 and
        ' ordnNr is unchanged.
        If odr.Read Then
            nr = odr.GetValue(0).ToString
            ordnNr = odr.GetValue(1).ToString
        End If

        odr.Close()
        od.Dispose()

        Return nr
    End Function

    ''' <summary>Visar en av fosterföräldrarna till ett fosterbarn</summary>
    Public Sub FosterFamilj(pn As Long, f As Form)
        On Error Resume Next
        Dim p1 As Long = 0
        Dim p2 As Long = 0
        Dim p3 As Long = 0
        Dim fn As Long = 0

        Dim cn As New OleDb.OleDbConnection(ConnString(""))
        cn.Open()

        ' Foster rows store the child's number negated, so the search is for -pn, and the family
        ' number is read as an absolute value.
        Dim sqlTxt As String = "SELECT [" & vf(0) & "] FROM [" & tb(7) & "] WHERE [" & pf(0) & "] = -" & pn
        Dim od As OleDb.OleDbCommand = New OleDb.OleDbCommand(sqlTxt, cn)
        Dim odr As OleDb.OleDbDataReader

        odr = od.ExecuteReader

        If odr.Read Then
            fn = Math.Abs(odr.GetValue(0))   ' fosterfamiljens familjenummer

            Föräldrar(fn, p2, p3, cn)

            ' Shows the first positive one of the two numbers Föräldrar returns.
            If p2 > 0 Then
                p1 = p2
            ElseIf p3 > 0 Then
                p1 = p3
            End If

            If p1 > 0 Then VisaNyPerson(f, p1, True)
        End If

        odr.Close()
        od.Dispose()
        cn.Close()
    End Sub

    ''' <summary>Läser in personnumren för fosterbarnen</summary>
    Public Sub FosterbarnLäs()
        On Error Resume Next
        Dim pn As Long = 0
        Dim j As Integer = 0

        ' Starts as {0}, so with no foster children the list holds a single 0. A child in several
        ' foster families appears once per row.
        fosterbarnNr = New Integer() {0}

        Dim cn As New OleDb.OleDbConnection(ConnString(""))
        cn.Open()

        Dim sqlTxt As String = "SELECT [" & pf(0) & "] FROM [" & tb(7) & "] WHERE [" & pf(0) & "] < 0"
        Dim od As OleDb.OleDbCommand = New OleDb.OleDbCommand(sqlTxt, cn)
        Dim odr As OleDb.OleDbDataReader

        odr = od.ExecuteReader

        While odr.Read
            pn = Math.Abs(odr.GetValue(0))
            If UBound(fosterbarnNr) < j Then ReDim Preserve fosterbarnNr(j)
            fosterbarnNr(j) = pn
            j = j + 1
        End While

        odr.Close()
        od.Dispose()
        cn.Close()

    End Sub
    ''' <summary>Knapp OK</summary>
    ''' <param name="pn">Personnumret</param>
    ''' <param name="fn">Parets familjenummer</param>
    Public Sub Fosterbarn_OK(fn As Long, pn As Long)
        On Error Resume Next
        Dim ok As Boolean = False

        Dim i As Long

        Dim cn As New OleDb.OleDbConnection(ConnString(""))
        cn.Open()

        ' A negative pn removes that foster row from family fn. A positive pn is added last as a
        ' foster child, with its number negated.
        If pn < 0 Then  ' fosterbarn, radera personen ur barntabellen
            TaBortPostUrTabell_2V(tb(7), vf(0), (fn), pf(0), (pn), cn)
            NumreraOmBarn(fn, cn)
            ok = True
        Else
            Dim aktuelle(0) As Long
            Dim antal As Integer

            antal = BarnNr(fn, aktuelle, cn)
            SättInNyFamiljIBarntabell(fn, antal + 1, -pn, cn)
            ok = True
        End If

        If ok Then
            ' The foster list is reread before both cards are redisplayed.
            FosterbarnLäs()    ' Läser in personnumren för fosterbarn
            i = 0
            Do
                i = i + 1
            Loop While i <= 1000000000
            ' uppdatera namngrupperna
            If IsFormOpen(AktuellPersonK) Then VisaNyPerson(AktuellPersonK, pRutaK(0).Tag, True)
            If IsFormOpen(AktuellPerson) Then VisaNyPerson(AktuellPerson, pRuta(0).Tag, True)
        End If

        cn.Close()

    End Sub
    ''' <summary>Rutin som tar bort personen ur fosterföräldrarnas familjer i BarnTabellen</summary>
    Public Sub Fosterbarn_Tabort(pn As Long)
        On Error Resume Next
        Dim fn As Long = 0

        fosterbarnNr = New Integer() {0}    ' nollställer den globala variabeln

        Dim cn As New OleDb.OleDbConnection(ConnString(""))
        cn.Open()

        ' familjenumret hämtas ur BarnTabellen innan posten raderas

        Dim sqlTxt As String = "SELECT [" & vf(0) & "] FROM [" & tb(7) & "] WHERE [" & pf(0) & "] = " & pn
        Dim od As OleDb.OleDbCommand = New OleDb.OleDbCommand(sqlTxt, cn)
        Dim odr As OleDb.OleDbDataReader

        odr = od.ExecuteReader

        ' Each family found loses its row for pn and has its children renumbered.
        While odr.Read
            fn = CLng(odr.GetValue(0))
            TaBortPostUrTabell_2V(tb(7), vf(0), (fn), pf(0), (pn), cn)
            NumreraOmBarn(fn, cn)
        End While

        odr.Close()
        od.Dispose()
        cn.Close()


    End Sub


    ''' <summary>Om familjen saknar barn och bara har en förälder tas familjen bort och personens familjer numreras om</summary>
    Public Sub Ensamförälder(fn As Long, cn As OleDb.OleDbConnection)
        On Error Resume Next
        Dim antal As Integer = 0
        Dim barn() As Long = New Long() {0}
        Dim barnNumr As Integer = 0
        Dim pn As Long = 0

        Dim sqlTxt As String = "SELECT " & pf(0) & " FROM " & tb(6) & " WHERE " & vf(0) & " = " & fn
        Dim od As OleDb.OleDbCommand = New OleDb.OleDbCommand(sqlTxt, cn)
        Dim odr As OleDb.OleDbDataReader

        odr = od.ExecuteReader

        While odr.Read
            antal = antal + 1
            pn = odr.GetValue(0)
        End While

        odr.Close()
        barnNumr = BarnNr(fn, barn, cn, True)

        ' Removes the family only when it has exactly one member row and no children, foster
        ' children included. That member's remaining families are then renumbered.
        If antal = 1 And barnNumr = 0 Then
            TaBortPostUrTabell(tb(6), vf(0), fn, cn)
            NumreraOmFamiljer(pn, cn)    ' numrerar om familjerna
        End If
    End Sub

    ''' <summary>Tar fram nästa lediga personnummer och returnerar det</summary>
    ''' <returns>Nästa lediga PersonNummer</returns>
    Public Function NästaLedigaPersonNummer(cn As OleDb.OleDbConnection, Optional import As Boolean = False) As Long
        On Error Resume Next
        Dim nts As Long = 0
        ' An unset setting reads as "" and so counts as True. Only the exact text False turns on
        ' gap filling.
        Dim maxnr As Boolean = (Hamta_Inst("Program", "maxnr", "") <> "False")     ' läs från programinställningarna
        Dim maxvärde As Long    ' Högsta nummer
        Dim antalVärden As Long     ' antal poster
        Dim sNr As Long
        Dim book As Long
        Dim eNr As Long
        Dim cntr As Integer

        maxvärde = MaxNrITabell(tb(1), pf(0), cn)
        antalVärden = modDatahant.AntalVärden(tb(1), cn)

        ' Three cases skip the search and take max + 1: the setting maxnr is anything but "False",
        ' an import is running, or the row count equals the highest number, which means 1..max are
        ' all taken when the numbers are unique and positive.
        If maxnr Or import Or antalVärden = maxvärde Then nts = maxvärde + 1 : GoTo Klart

        sNr = 1 'startnummer
        book = maxvärde \ 2
        eNr = book

        ' Halving search for the first gap. Each round counts the taken numbers in sNr..eNr. A
        ' full window moves the search past itself; otherwise the window shrinks. Example with
        ' 1..10 taken except 7: 1..5 is full, so 6..11 is counted (4 of 6), then 6..7 (1 of 2),
        ' and the window ends as 6..6 with sNr = 6.
        Do
            Dim sqlTxt As String = "SELECT Count(*) FROM " & tb(1)
            sqlTxt = sqlTxt & " WHERE " & pf(0) & " >= " & sNr & " AND " & pf(0) & " <= " & eNr

            Dim od2 As OleDb.OleDbCommand = New OleDb.OleDbCommand(sqlTxt, cn)
            antalVärden = od2.ExecuteScalar.ToString      ' returnerar antalet existerande värden
            od2.Dispose()

            If antalVärden = eNr - sNr + 1 Then ' intervallet är fullt, sök vidare i högre nummer
                sNr = eNr + 1
                eNr = book + sNr
            Else
                book = book \ 2
                eNr = book + sNr - 1
            End If

            cntr = cntr + 1 ' kollar inte längre än 500 gånger
        Loop Until eNr = sNr Or antalVärden <= 1 Or cntr > 500

        ' The search can stop on a taken number, as in the example above where sNr is 6, so up to
        ' three numbers from sNr are probed and 7 is returned there. If all three are taken, max +
        ' 1 is used.
        For cntr = 0 To 2 'kollar en bit framåt ifall kandidaten är upptagen
            If Not FinnsITabell(tb(1), pf(0), sNr + cntr, cn) Then
                nts = sNr + cntr
                Exit For
            End If
        Next

        If nts = 0 Then nts = maxvärde + 1

Klart:
        Return nts
    End Function

    ''' <summary>Tar fram nästa lediga familjenummer och returnerar det</summary>
    ''' <returns>Nästa lediga FamiljeNummer</returns>
    Public Function NästaLedigaFamiljeNummer(cn As OleDb.OleDbConnection, Optional import As Boolean = False) As Long
        On Error Resume Next
        Dim nts As Long = 0
        Dim maxnr As Boolean = (Hamta_Inst("Program", "maxnr", "") <> "False")     ' läs från programinställningarna
        Dim maxvärde As Long    ' Högsta nummer
        Dim antalVärden As Long = 0     ' antal poster
        Dim sNr As Long
        Dim book As Long
        Dim eNr As Long
        Dim cntr As Integer

        maxvärde = MaxNrITabell(tb(6), vf(0), cn)
        ' Distinct numbers are counted because in tb(6) a family number appears on one row per
        ' member of the couple. A plain row count would then rarely equal the maximum.
        Dim sqlTxt As String = "SELECT Count(*) FROM (SELECT DISTINCT(" & vf(0) & ") FROM " & tb(6) & ")"

        Dim od2 As OleDb.OleDbCommand = New OleDb.OleDbCommand(sqlTxt, cn)
        antalVärden = od2.ExecuteScalar.ToString      ' returnerar antalet existerande värden
        od2.Dispose()

        If maxnr Or import Or antalVärden = maxvärde Then nts = maxvärde + 1 : GoTo Klart

        sNr = 1 'startnummer
        book = maxvärde \ 2
        eNr = book

        ' Same halving search as in NästaLedigaPersonNummer, but it counts distinct family numbers
        ' in each window.
        Do
            sqlTxt = "SELECT Count(*) FROM (SELECT DISTINCT(" & vf(0) & ") FROM " & tb(6)
            sqlTxt = sqlTxt & " WHERE " & vf(0) & " >= " & sNr & " AND " & vf(0) & " <= " & eNr & ")"

            od2 = New OleDb.OleDbCommand(sqlTxt, cn)
            antalVärden = od2.ExecuteScalar.ToString      ' returnerar antalet existerande värden
            od2.Dispose()

            If antalVärden = eNr - sNr + 1 Then ' intervallet är fullt, sök vidare i högre nummer
                sNr = eNr + 1
                eNr = book + sNr
            Else
                book = book \ 2
                eNr = book + sNr - 1
            End If

            cntr = cntr + 1 ' kollar inte längre än 500 gånger
        Loop Until eNr = sNr Or antalVärden <= 1 Or cntr > 500

        For cntr = 0 To 2 'kollar en bit framåt ifall kandidaten är upptagen
            If Not FinnsITabell(tb(6), vf(0), sNr + cntr, cn) Then
                nts = sNr + cntr
                Exit For
            End If
        Next

        If nts = 0 Then nts = maxvärde + 1

Klart:
        ' Choosing a family number is not read-only. Outside import, rows left under that number
        ' in tb(7), tb(2) and tb(5) are deleted, so a new family starts empty even when the number
        ' was used before. Data_Tabort matches on each table's first field.
        If Not import Then  ' tar bort kvarvarande data för numret i barn-, vigsel- och anteckningstabellerna
            Data_Tabort(nts, tb(7), cn)
            Data_Tabort(nts, tb(2), cn)
            Data_Tabort(nts, tb(5), cn)
        End If

        Return nts
    End Function

    ''' <summary>Returnera det högsta numret i tabellen</summary>
    Public Function MaxNrITabell(tabell As String, fNamn As String, cn As OleDb.OleDbConnection) As Long
        On Error Resume Next
        Dim stängCn As Boolean = False
        ' With no connection passed, one is opened here and closed at the end.
        If cn Is Nothing Then
            cn = New OleDb.OleDbConnection(ConnString(""))
            cn.Open()
            stängCn = True
        End If

        Dim nr As Long = 0
        Dim sqlTyp As String = "SELECT MAX(" & fNamn & ") FROM " & tabell
        Dim od2 As OleDb.OleDbCommand = New OleDb.OleDbCommand(sqlTyp, cn)

        ' An empty table gives NULL from MAX, which reads as an empty string. Then 0 is returned
        ' and the next free number becomes 1.
        If Not od2.ExecuteScalar.ToString = "" Then
            nr = od2.ExecuteScalar.ToString
        End If

        MaxNrITabell = nr

        od2.Dispose()
        If stängCn Then cn.Close()
    End Function

End Module
