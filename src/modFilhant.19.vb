' Reverses the last recorded edit. Ångra reads a comma-separated record from the undo menu item's
' Tag: a type keyword, three numbers and any type-specific extras. It builds a confirmation text
' from person details and, if the user agrees, calls the routines that reverse that kind of edit.
' All lookups and changes share one OleDb connection that is opened at the start and closed at the
' end. Everything runs under On Error Resume Next, so the error state after the reverse step
' decides between calling ÅngraNolla and showing an error message.
Partial Module modFilhant

    Structure BytaPlats
        Dim postnr As Long
        Dim bytNr1 As Long
        Dim bytNr2 As Long
        Dim oNr1 As Integer
        Dim oNr2 As Integer
        Dim Ap As Boolean
    End Structure

    ''' <summary>
    ''' Parses, confirms and reverses one undo record. With On Error Resume Next, a failing
    ''' conversion leaves its variable at 0 or empty and execution carries on.
    ''' </summary>
    Sub Ångra()

        On Error Resume Next

        Dim typ As String = ""
        Dim her As String = ""
        Dim medmera As String = ""
        Dim undoStr As String = ""
        Dim redo As String = ""
        Dim nyText As String = ""
        Dim avText As String = ""
        Dim fam1B, fam1, fam2 As Long
        Dim Værde As Long
        Dim fMak1, fMak2 As Integer
        Dim bNr1, bNr2 As Integer
        Dim tCtl As Integer
        Dim listaMak(4) As String
        Dim utombnr As Long

        Dim parsenr As Integer

        ' This one connection serves every lookup and reverse call below, and it is closed at the
        ' end even when the user answers No.
        Dim AnPersonCN As New OleDb.OleDbConnection(ConnString(""))
        AnPersonCN.Open()

        redo = MDIBranero.UndoMenu.Tag.ToString
        avText = Rensa_Et(MDIBranero.UndoMenu.Text)

        ' The Tag starts with typ, fam1B, fam1 and fam2, then type-specific fields. For example,
        ' "sättainbarn, 12, 34, 56, 7, 2,3" gives typ "sättainbarn", fam1B 12, fam1 34 and fam2
        ' 56, and leaves "7, 2,3" in redo. A field whose comma is missing keeps its initial value.
        parsenr = InStr(redo, ",")
        If parsenr > 0 Then
            typ = Trim(Left(redo, parsenr - 1))
            redo = Mid(redo, parsenr + 1)
        End If

        parsenr = InStr(redo, ",")
        If parsenr > 0 Then
            fam1B = CLng(Trim(Left(redo, parsenr - 1)))
            redo = Mid(redo, parsenr + 1)
        End If

        parsenr = InStr(redo, ",")
        If parsenr > 0 Then
            fam1 = CLng(Trim(Left(redo, parsenr - 1)))
            redo = Mid(redo, parsenr + 1)
        End If


        ' The fourth field may be the last one: with no further comma, the whole remainder is
        ' converted into fam2.
        parsenr = InStr(redo, ",")
        If parsenr = 0 Then
            fam2 = CLng(redo)
        Else
            fam2 = CLng(Trim(Left(redo, parsenr - 1)))
            redo = Trim(Mid(redo, parsenr + 1))
        End If

        If typ = "tabortperson" Then

            ' For a removed person, whatever text is left after the four fields is shown unchanged
            ' in the prompt.
            undoStr = Rensa_Et(MDIBranero.TaBortPersonMenu.Text) & vbCrLf
            undoStr = undoStr & redo

        ElseIf typ = "sättainbarn" Then

            ' Continuing the example, "7, 2,3" yields Værde 7, fMak1 2 and bNr2 3.
            parsenr = InStr(redo, ",")
            If parsenr > 0 Then
                Værde = CLng(Trim(Left(redo, parsenr - 1)))
                redo = Mid(redo, parsenr + 1)
            End If

            parsenr = InStr(redo, ",")
            If parsenr > 0 Then
                fMak1 = CInt(Trim(Left(redo, parsenr - 1)))
                bNr2 = CInt(Mid(redo, parsenr + 1))
            End If

            her = Rensa_Et(MDIBranero.SättaInRelationMenu.Text) & vbCrLf & vbCrLf

            undoStr = her & "Förälder: " & PersUppg_Inst(AnPersonCN, fam1, "") & vbCrLf
            undoStr = undoStr & "Barn: " & PersUppg_Inst(AnPersonCN, fam2, "")

        ElseIf typ = "sättainmakar" Then

            her = Rensa_Et(MDIBranero.SättaInRelationMenu.Text) & vbCrLf & vbCrLf

            undoStr = her & "Make 1: " & PersUppg_Inst(AnPersonCN, fam1, "") & vbCrLf
            undoStr = undoStr & "Make 2: " & PersUppg_Inst(AnPersonCN, fam2, "")

        ElseIf typ = "tabortmake" Then

            ' Two more numbers follow; any text after them is kept in nyText as the marriage data
            ' to restore.
            parsenr = InStr(redo, ",")
            If parsenr > 0 Then
                fMak1 = CInt(Trim(Left(redo, parsenr - 1)))
                redo = Trim(Mid(redo, parsenr + 1))
            End If

            parsenr = InStr(redo, ",")
            If parsenr > 0 Then
                fMak2 = CInt(Trim(Left(redo, parsenr - 1)))
                redo = Trim(Mid(redo, parsenr + 1))
            End If

            If redo <> "" Then
                nyText = redo
            End If

            her = Rensa_Et(MDIBranero.TaBortRelationMenu.Text) & vbCrLf & vbCrLf

            undoStr = her & "Make 1: "
            undoStr = undoStr & PersUppg_Inst(AnPersonCN, fam1, "") & vbCrLf

            undoStr = undoStr & "Make 2: "
            undoStr = undoStr & PersUppg_Inst(AnPersonCN, fam2, "")


        ElseIf typ = "tabortbarn" Then

            parsenr = InStr(redo, ",")
            If parsenr > 0 Then
                bNr1 = CInt(Trim(Left(redo, parsenr - 1)))
                bNr2 = CInt(Mid(redo, parsenr + 1))
            End If

            her = Rensa_Et(MDIBranero.TaBortRelationMenu.Text) & vbCrLf & vbCrLf

            undoStr = her & PersUppg_Inst(AnPersonCN, fam1, "") & vbCrLf
            undoStr = undoStr & "Barn: " & PersUppg_Inst(AnPersonCN, fam2, "")

        ElseIf typ = "tabortfamilj" Then

            ' The rest is split at the first "::". The part before it is a list of ids, each
            ' followed by a comma, that are restored as children. The part after it goes to
            ' nyText.
            parsenr = InStr(1, redo, "::", CompareMethod.Text)
            If parsenr > 0 Then
                medmera = Left(redo, parsenr - 1)
                nyText = Mid(redo, parsenr + 2)
            End If
            undoStr = "Ta bort familj nr: " & fam1B & vbCrLf & vbCrLf
            undoStr = undoStr & "make 1: " & PersUppg_Inst(AnPersonCN, fam1, "") & vbCrLf
            undoStr = undoStr & "make 2: " & PersUppg_Inst(AnPersonCN, fam2, "") & vbCrLf

        ElseIf typ = "bytaplatsbarn" Then

            parsenr = InStr(redo, ",")
            If parsenr > 0 Then
                fMak1 = CInt(Trim(Left(redo, parsenr - 1)))
                fMak2 = CInt(Mid(redo, parsenr + 1))
            End If

            undoStr = "Byta plats barn" & vbCrLf & vbCrLf
            undoStr = undoStr & "Barn 1: " & PersUppg_Inst(AnPersonCN, fam1, "") & vbCrLf
            undoStr = undoStr & "Barn 2: " & PersUppg_Inst(AnPersonCN, fam2, "")

        ElseIf typ = "bytaplatsfamiljer" Then

            parsenr = InStr(redo, ",")
            If parsenr > 0 Then
                fMak1 = CInt(Trim(Left(redo, parsenr - 1)))
                fMak2 = CInt(Mid(redo, parsenr + 1))
            End If

            undoStr = "Byta plats familjer" & vbCrLf & vbCrLf
            undoStr = undoStr & PersUppg_Inst(AnPersonCN, fam1B, "") & vbCrLf
            ' The two people shown here are read from the Tag of the mRuta boxes indexed by fMak1
            ' and fMak2.
            undoStr = undoStr & PersUppg_Inst(AnPersonCN, CLng(mRuta(fMak1).Tag), "") & vbCrLf
            undoStr = undoStr & "respektive " & vbCrLf & PersUppg_Inst(AnPersonCN, CLng(mRuta(fMak2).Tag), "")

        ElseIf typ = "sättainnyperson" Then

            her = Rensa_Et(MDIBranero.InmatningMenu.Text)
            undoStr = her & vbCrLf & PersUppg_Inst(AnPersonCN, fam1, "")

        End If

        Dim dr As Integer

        ' The prompt joins the undo menu text with the details built above; only Yes leads to any
        ' change.
        dr = MsgBox(avText & ": " & undoStr, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, avText)

        If dr = vbYes Then

            ' Errors from parsing and lookups are cleared so that only errors raised while
            ' reversing are reported below.
            Err.Clear()

            If typ = "tabortperson" Then

                Import_Angra(fam1, AnPersonCN)

            ElseIf typ = "sättainbarn" Then

                If fam1B > 0 And fam2 > 0 Then
                    ' Removes fam2 from tb(7) using key pf(0), then calls Ensamförälder for family
                    ' fam1B. This is skipped when either id is 0.
                    TaBortPostUrTabell(tb(7), pf(0), fam2, AnPersonCN)
                    Ensamförälder(fam1B, AnPersonCN)
                End If

            ElseIf typ = "sättainmakar" Then

                If fam1B > 0 And fam1 > 0 And fam2 > 0 Then

                    ' Deletes the rows that match each spouse together with family fam1B.
                    TaBortPostUrTabell_2V(tb(6), pf(0), fam1, vf(0), fam1B, AnPersonCN)
                    TaBortPostUrTabell_2V(tb(6), pf(0), fam2, vf(0), fam1B, AnPersonCN)

                End If

            ElseIf typ = "tabortmake" Then

                If fam1B > 0 And fam1 > 0 And fam2 > 0 And fMak1 > 0 And fMak2 > 0 Then

                    If nyText <> "" Then

                        ' Splits nyText at ";;" into at most four entries, listaMak(1) to
                        ' listaMak(4); whatever remains after the fourth is passed on as nyText.
                        ' This loop runs at least once, which is why nyText is checked for
                        ' emptiness first.
                        tCtl = 0

                        Do
                            tCtl = tCtl + 1
                            parsenr = InStr(nyText, ";;")
                            listaMak(tCtl) = Left(nyText, parsenr - 1)
                            nyText = Mid(nyText, parsenr + 2)
                        Loop Until tCtl = 4 Or nyText = ""

                        SättInNyVigselIVigselTabell(fam1B, listaMak, nyText, AnPersonCN, False)
                        ' Both spouses are put back into family fam1B at their stored positions,
                        ' fMak1 and fMak2.
                        SättInNyPersonIFamtabell(fam1, fMak1, fam1B, AnPersonCN)
                        SättInNyPersonIFamtabell(fam2, fMak2, fam1B, AnPersonCN)

                    End If

                End If

            ElseIf typ = "tabortbarn" Then

                If fam1B > 0 And fam1 > 0 And fam2 > 0 Then
                    ' Restores the parent at position bNr2 only when a position was stored, then
                    ' restores child fam2 at position bNr1.
                    If bNr2 > 0 Then SättInNyPersonIFamtabell(fam1, bNr2, fam1B, AnPersonCN)
                    SättInNyFamiljIBarntabell(fam1B, bNr1, fam2, AnPersonCN)
                End If

            ElseIf typ = "tabortfamilj" Then

                ' Both spouses are put back into family fam1B at position 1.
                SättInNyPersonIFamtabell(fam1, 1, fam1B, AnPersonCN)
                SättInNyPersonIFamtabell(fam2, 1, fam1B, AnPersonCN)
                bNr1 = 0

                ' Each id is read up to its comma. Positive ids get child numbers 1, 2 and so on
                ' in list order, so "8, 0, 9," restores 8 as child 1 and 9 as child 2.
                Do Until medmera = ""
                    parsenr = InStr(1, medmera, ",", CompareMethod.Text)
                    utombnr = CLng(Left(medmera, parsenr - 1))
                    medmera = Trim(Mid(medmera, parsenr + 1))
                    If utombnr > 0 Then
                        bNr1 = bNr1 + 1
                        SättInNyFamiljIBarntabell(fam1B, bNr1, utombnr, AnPersonCN)
                    End If
                Loop

                tCtl = 0
                ' Uses the same four-entry split as tabortmake, but the test comes first, so empty
                ' marriage data adds nothing to listaMak.
                Do Until tCtl = 4 Or nyText = ""
                    tCtl = tCtl + 1
                    parsenr = InStr(nyText, ";;")
                    listaMak(tCtl) = Left(nyText, parsenr - 1)
                    nyText = Mid(nyText, parsenr + 2)
                Loop

                SättInNyVigselIVigselTabell(fam1B, listaMak, nyText, AnPersonCN, False)


            ElseIf typ = "bytaplatsbarn" Then

                If fam1B > 0 And fam1 > 0 And fam2 > 0 Then
                    ' fMak2 and fMak1 are passed in reverse order to swap the children back.
                    ' Afterwards the person in pRuta(0) is shown and fam2 is cleared.
                    BytaPlats_Barn(fam1B, fam1, fam2, fMak2, fMak1)
                    fam1 = CLng(pRuta(0).Tag)
                    fam2 = 0
                End If

            ElseIf typ = "bytaplatsfamiljer" Then

                If fam1B > 0 And fam1 > 0 And fam2 > 0 Then
                    ' Swaps the families back with their positions reversed, then shows fam1B.
                    BytaPlats_Familj(fam1B, fam1, fam2, fMak2, fMak1)
                    fam1 = fam1B
                    fam2 = 0
                End If

            ElseIf typ = "sättainnyperson" Then

                If fam1 > 0 Then
                    ' Undoing a new entry deletes that person and then shows the person held in
                    ' pRuta(0).
                    TaBortPerson(fam1, AnPersonCN, "")
                    fam1 = CLng(pRuta(0).Tag)
                End If

            End If


            ' The error state is captured before the display calls, so errors raised by those
            ' calls do not affect the outcome.
            Dim ångraFel As Integer = Err.Number
            Dim ångraFelText As String = Err.Description

            ' Redisplays a person in AktuellPerson whenever an id is left in fam1.
            If fam1 > 0 Then VisaPerson(AktuellPerson, fam1, AnPersonCN)

            If IsFormOpen(AktuellPersonK) Then AktuellPersonK.Close()

            ' ÅngraNolla is called only when the reverse step raised no error; otherwise the error
            ' text is shown instead.
            If ångraFel = 0 Then
                ÅngraNolla()
            Else
                MsgBox(ångraFelText, MsgBoxStyle.Exclamation, avText)
            End If

        End If

        AnPersonCN.Close()

    End Sub

End Module
