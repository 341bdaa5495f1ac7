Imports System.Data.OleDb

Partial Module modFilhant

    ' ***************************************************************************
    ' Programmet bygger till stor del på att en person kan få barn med flera 
    ' makar/makor, och det är alltså inte tillräckligt med den gamla modellen att 
    ' varje person enbart har en rad i tabellen tPers.
    ' Varje gång en person får barn med (nästa) make/maka lägger en ny rad in i
    ' tabellen tVastgift och de viktigaste uppgifterna om makarna.
    '
    ' Likaså kan varje person ha flera föräldrapar.
    ' Varje gång en person får föräldrar lägger vi in en ny rad i tabellen
    ' tFamiljer och den viktigaste informationen om föräldrarna.
    '
    ' Vid alla ändringar under programmets gång bygger modellen egentligen
    ' på att "ta bort ur tabell och sätta in i tabell".
    '
    ' Vad som behövs för att sätta samman föräldrar och barn uppifrån (anor)
    ' och nedifrån (ättlingar) är mer komplicerat. Alla rader som bygger upp
    ' föräldratabellen har som huvudnyckel förälderns nr (Penum). 
    ' En familj vet vi enbart genom dess huvudnyckel som består av 
    ' barnnr PLUS p-plats. För att vi med säkerhet ska kunna hitta efter
    ' upp någon föräldrarad måste vi känna till all dennas nycklar och 
    ' deras uppgifter.
    ' ***************************************************************************

    ''' Ta bort barnets adoptivföräldrar
    ''' fn = Familjenr
    ''' pn = barnets nr
    Private Sub TaBortFöräldraband(ByVal fn As Long,
                                   ByVal pn As Long,
                                   ByVal cn As OleDbConnection)

        ' Any failing call is skipped and the next statement still runs, so later steps go on
        ' after an earlier one failed.
        On Error Resume Next

        Dim mn As Long ' make/maka: här tar alltså barnet i fråga
        Dim kn As Long ' kvinnans nr av makarna
        Dim antBarn As Integer
        Dim infBn(0) As Long

        ' The child's row in tb(7), keyed by pf(0), is removed first. The family itself is handled
        ' only after its remaining parents and children are counted.
        TaBortPostUrTabell(tb(7), pf(0), pn, cn)

        '==================================
        ' Fosterföräldratabell
        '==================================
        Fosterbarn_Tabort(-pn)

        '================================
        ' Eventuell make/maka med barnet
        ' Ta reda på make/maka
        '================================
        mn = 0 : kn = 0
        ' mn and kn are zeroed just above, so a parent that Föräldrar does not find stays 0 and
        ' counts as missing in the test below.
        Föräldrar(fn, mn, kn, cn)

        '================================
        ' Om det inte finns fler föräldrar eller barn, 
        ' ta bort familjen
        '================================
        antBarn = BarnNr(fn, infBn, cn, False)
        ' The family row is deleted only when at least one parent is missing and no child remains.
        ' With both parents present the family stays even without children.
        If (mn = 0 Or kn = 0) And antBarn = 0 Then
            TaBortPostUrTabell(tb(6), vf(0), fn, cn)
            ' barnets plats == makes plats
            If mn > 0 Then
                ' pn is reused as the remaining parent's number. When both parents are 0, kn = 0
                ' is passed on.
                pn = mn
            Else
                pn = kn
            End If
            ' Numrera om ev kvarvarande makes platser
            NumreraOmFamiljer(pn, cn)

        ElseIf antBarn > 0 Then

            ' Numrera om ev kvarvarande makes platser i föräldratabellen
            NumreraOmBarn(fn, cn)

        End If

    End Sub

    ''' Rutin vill från en fast plats
    Public Sub Relation_Visa(ByVal pLabel As Label,
                             ByVal pn As Long,
                             ByVal fn As Long,
                             ByVal MusKnapp As MouseButtons)

        On Error Resume Next

        ' The mode comes from the label's Tag. As the called routines' texts show, 1 deletes a
        ' person, 2 a family, 3 ends a relation, 4 joins two persons, 9 shows a family and 10
        ' searches a relation. Any other value does nothing.
        Dim kontroll As Integer = CInt(Relation.lblTextKontroll.Tag)

        If kontroll = 1 And pn > 0 Then
            Relation.txtRelation.Tag = pn
            Relation_Visa_1(pn, MusKnapp)

        ElseIf kontroll = 2 And fn > 0 Then
            Relation.txtRelation.Tag = fn
            Relation_Visa_2(fn)

        ElseIf kontroll = 3 And pn > 0 Then
            If pLabel.Parent Is AktuellPerson Then
                ' In mode 3, clicks on labels 3 to 6 of either window are ignored.
                If pLabel Is pRuta(3) Or pLabel Is pRuta(4) _
                    Or pLabel Is pRuta(5) Or pLabel Is pRuta(6) Then
                    Exit Sub
                End If
                ' A label whose name starts with "Make" means a spouse relation; any other label
                ' means parent and child.
                Relation_Visa_3(pn, Left(pLabel.Name, 4) = "Make")
            ElseIf pLabel.Parent Is AktuellPersonK Then
                If pLabel Is pRutaK(3) Or pLabel Is pRutaK(4) _
                    Or pLabel Is pRutaK(5) Or pLabel Is pRutaK(6) Then
                    Exit Sub
                End If
                Relation_Visa_3(pn, Left(pLabel.Name, 4) = "Make")
            End If

        ElseIf kontroll = 4 And pn > 0 Then
            ' In mode 4 the second person comes from the clicked label's Tag, not from pn.
            Relation_Visa_4(pn, CLng(pLabel.Tag))

        ElseIf kontroll = 9 Then

            ' Mode 9 ignores pn and fn. Only labels named "Familj…" react, with the family number
            ' taken from their Tag.
            If Left(pLabel.Name, 6) = "Familj" Then
                Relation_Visa_9(CLng(pLabel.Tag))
            End If

        ElseIf kontroll = 10 And pn > 0 Then

            Relation_Visa_10(pn)

        End If

    End Sub

    ''' <summary>
    ''' Builds the delete question for one person or, on right-click, for a growing comma list of
    ''' numbers.
    ''' </summary>
    Public Sub Relation_Visa_1(ByVal pn As Long,
                               ByVal MusKnapp As MouseButtons)

        On Error Resume Next

        ' Person 1 kan vara ett eller flera personnummer
        ' om kontrollen startas från popupmenyn Bläddringsplatser

        Dim person1 As String = ""
        Dim infoText As String

        Dim sqlcn As New OleDbConnection(ConnString(""))
        sqlcn.Open()

        If MusKnapp = MouseButtons.Right Then
            If Relation.txtRelation.Text <> "" Then
                ' Right-click appends to whatever is already in the box: "12" followed by a
                ' right-click on 34 gives "12, 34".
                person1 = (Relation.txtRelation.Text) &
                    ", " & CStr(pn)
            Else
                person1 = CStr(pn)
            End If
            Relation.txtRelation.Text = person1
            ' With several numbers the Tag is cleared, so it no longer names a single person.
            Relation.txtRelation.Tag = ""
            infoText = "Ska angivna personer tas bort?" & vbNewLine & vbNewLine &
                "Person: " & person1
            Relation.lblTextKontroll.Text = infoText
        Else
            person1 = PersUppg_Inst(sqlcn, pn, "")
            Relation.txtRelation.Text = person1
            ' Left-click replaces the list with one person's details and keeps his number in the
            ' Tag.
            Relation.txtRelation.Tag = pn

            infoText = "Ska angiven person tas bort?" & vbNewLine & vbNewLine &
                "Person: " & person1
            Relation.lblTextKontroll.Text = infoText

        End If

        sqlcn.Close()
    End Sub

    ''' Rutin vill ta bort en hel familj 
    Public Sub Relation_Visa_2(ByVal fn As Long)

        On Error Resume Next

        Dim infoText As String = ""
        Dim Förälder1, Förälder2 As Long
        Dim sqlcn As New OleDbConnection(ConnString(""))

        sqlcn.Open()

        infoText = "Familj " & CStr(fn) & ":" & vbNewLine

        Föräldrar(fn, Förälder1, Förälder2, sqlcn)

        ' A parent number of 0 means no such parent, so a one-parent family shows a single line.
        If Förälder1 > 0 Then
            infoText = infoText & PersUppg_Inst(sqlcn, Förälder1, "") & vbNewLine
        End If

        If Förälder2 > 0 Then
            infoText = infoText & PersUppg_Inst(sqlcn, Förälder2, "")
        End If

        Relation.txtRelation.Text = infoText
        Relation.txtRelation.Tag = fn

        infoText = "Ska angiven familj tas bort?" & vbNewLine & vbNewLine &
            infoText
        Relation.lblTextKontroll.Text = infoText

        sqlcn.Close()
    End Sub

    ''' Rutin vill ta bort personernas relation
    Public Sub Relation_Visa_3(ByVal pn As Long,
                               ByVal makerel As Boolean)

        On Error Resume Next

        Dim infoText As String = ""
        Dim person2 As String = ""

        person2 = PersUppg_Inst(Nothing, pn, "")
        Relation.txtPerson2.Text = person2
        Relation.txtPerson2.Tag = pn

        If makerel Then
            Relation.optRelation0.Checked = True
            infoText = "Ska relationen mellan makarna upphöra?" & vbNewLine & vbNewLine
            infoText = infoText & "Make 1: " & Relation.txtPerson1.Text &
                vbNewLine & "Make 2: " & person2
        Else
            Relation.optRelation1.Checked = True
            infoText = "Ska relationen förälder-barn upphöra?" & vbNewLine & vbNewLine
            infoText = infoText & "Förälder: " & Relation.txtPerson1.Text &
                vbNewLine & "Barn: " & person2
        End If
        ' Person 2 and the relation options are locked once chosen, so the relation type in the
        ' question cannot change before confirmation.
        Relation.txtPerson2.Enabled = False
        Relation.panOptions.Enabled = False
        Relation.lblTextKontroll.Text = infoText
    End Sub

    ''' Rutin vill sätta samman personer
    ''' pn1 Bara pn har ev en familj eller barnposter
    ''' Det är alltså *pn* och *pn2* som ska föras samman till *pn*
    ''' Endast barnet kan ha poster i födelsetabell
    ''' 
    ''' Vid Kopior kan *pn2* ha datauppgifter, men vi måste se upp med
    ''' att *pn2* inte tillskrivs höger sida (kopian), men det
    ''' löser sig själv. (17 mars) 
    Public Sub Relation_Visa_4(ByVal pn1 As Long,
                               ByVal pn2 As Long)

        On Error Resume Next

        Dim infoText As String = ""
        Dim person2 As String = ""

        person2 = PersUppg_Inst(Nothing, pn2, "")
        Relation.txtPerson2.Text = person2
        Relation.txtPerson2.Tag = pn2

        ' The relation type comes from the option set earlier. With neither option checked, the
        ' question text stays empty.
        If Relation.optRelation0.Checked Then
            infoText = "Ska personerna sammanföras som makar?" &
                vbNewLine & vbNewLine &
                "Make 1: " & Relation.txtPerson1.Text &
                vbNewLine & "Make 2: " & person2

        ElseIf Relation.optRelation1.Checked Then
            infoText = "Ska personerna sammanföras som förälder-barn?" &
                vbNewLine
            infoText = infoText & "     (Barnet alltid till höger.)" &
                vbNewLine & vbNewLine

            infoText = infoText &
                "Förälder: " & Relation.txtPerson1.Text &
                    vbNewLine & "Barn: " & person2
        End If

        Relation.txtPerson2.Enabled = False
        Relation.lblTextKontroll.Text = infoText

    End Sub

    ''' Rutin visar texten med ny person nr
    ''' Denna kan hämta personnummrets id både från AktuellPerson
    ''' och AktuellPersonK, beroende på från vilket fönster
    ''' knappen Bläddring trycks.
    Public Sub Relation_Visa_5()

        On Error Resume Next

        Dim pn As Long = 0

        ' A pointed-out person takes precedence over the one in the main box pRuta(0).
        If UtpekadPerson > 0 Then
            pn = UtpekadPerson
        Else
            pn = CLng(pRuta(0).Tag)
        End If

        Dim infoText As String
        infoText = "Nytt personnummer för:"
        infoText = infoText & vbNewLine & vbNewLine
        Dim sqlcn As New OleDbConnection(ConnString(""))
        sqlcn.Open()
        infoText = infoText & PersUppg_Inst(sqlcn, pn, "")
        infoText = infoText & vbNewLine & vbNewLine & vbNewLine
        infoText = infoText & "Eller" & vbNewLine
        ' These two lines only show the user the accepted input forms for a range move and a
        ' compaction.
        infoText = infoText & "Intervall: 100-200: 400" & vbNewLine
        infoText = infoText & "Komprimering: 100-200"
        Relation.lblTextKontroll.Text = infoText
        ' Tag keeps the person to renumber, while Text is prefilled with the next free number for
        ' the user to accept or edit.
        Relation.txtRelation.Tag = pn
        Relation.txtRelation.Text = NästaLedigaPersonNummer(sqlcn, False).ToString
        sqlcn.Close()
    End Sub

    ''' Rutin visar texten med nytt familjenr 
    ''' för en befintlig familj.
    ''' Denna kan hämta familjenrets id både från AktuellPerson
    ''' och AktuellPersonK, beroende på från vilket fönster
    ''' knappen Bläddring trycks. 
    ''' MakeFöreFam == MakeIFam dvs. inte en kopia av makarna
    Public Sub Relation_Visa_6()

        On Error Resume Next

        Dim Fnr As Long = 0
        Dim infoText As String
        ' MakeFöreFam wins over MakeIFam. With neither set, the first family box vRuta(1) is used.
        If MakeFöreFam > 0 Or MakeIFam > 0 Then

            If MakeFöreFam = 0 Then
                Fnr = CLng(vRuta(MakeIFam).Tag)
            Else
                Fnr = CLng(vRuta(MakeFöreFam).Tag)
            End If

        Else
            Fnr = CLng(vRuta(1).Tag)
        End If

        infoText = "Nytt familjenummer för familj nr " & CStr(Fnr) & vbNewLine
        Dim sqlcn As New OleDbConnection(ConnString(""))
        sqlcn.Open()

        Dim Förälder1, Förälder2 As Long
        Föräldrar(Fnr, Förälder1, Förälder2, sqlcn)

        infoText = infoText & vbNewLine
        infoText = infoText & PersUppg_Inst(sqlcn, Förälder1, "")
        infoText = infoText & vbNewLine
        infoText = infoText & PersUppg_Inst(sqlcn, Förälder2, "")
        infoText = infoText & vbNewLine & vbNewLine
        infoText = infoText & "Eller" & vbNewLine
        infoText = infoText & "Komprimering: 100-200"
        Relation.lblTextKontroll.Text = infoText
        Relation.txtRelation.Tag = Fnr
        Relation.txtRelation.Text = NästaLedigaFamiljeNummer(sqlcn, False).ToString
        sqlcn.Close()

    End Sub

    ''' Rutin anger texten ifall en person byter kön, 
    ''' eventuella makar byter i motsvarande kön.
    ''' (Som betyder att även barnens markerar.)
    Public Sub Relation_Visa_7()

        On Error Resume Next
        Dim infoText As String = ""
        Dim Kön As String = ""
        Dim bytKön As String = ""

        ' Lämpligt är att man utgår från en befintlig familj
        ' dvs om en make/maka ingår i en familj
        Dim sqlcn As New OleDbConnection(ConnString(""))
        sqlcn.Open()

        Dim pn As Long = 0
        If UtpekadPerson > 0 Then
            pn = UtpekadPerson
        Else
            pn = CLng(pRuta(0).Tag)
        End If

        infoText = "Byta kön från  "
        Kön = PersUppg(pn, 1, sqlcn)

        ' Only "M" becomes "Q"; any other value, including an empty one, becomes "M". Only the
        ' text is built here, and the sex is not changed.
        If Kön = "M" Then
            bytKön = "Q"
        Else
            bytKön = "M"
        End If

        infoText = infoText & Kön
        infoText = infoText & "  till  " & bytKön
        infoText = infoText & "  för:" & vbNewLine
        infoText = infoText & PersUppg_Inst(sqlcn, pn, "")

        ' Om personen har en familj skriver vi också upp det
        If FinnsFamilj(pn, sqlcn) Then
            infoText = infoText & vbNewLine & vbNewLine &
                "Samtidigt byts kön för eventuella makar till det motsatta."
            infoText = infoText & vbNewLine & "(Kontrollera sedan relaterade personer.)"
        End If
        sqlcn.Close()

        Relation.lblTextKontroll.Text = infoText
        Relation.txtRelation.Tag = pn
    End Sub

    ''' <summary>
    ''' Byta plats antingen på två relaterade familjer, eller
    ''' två relaterade barn (alla i samma familj).
    ''' När platser bytas ska även relaterade platsnummer bytas
    ''' och föräldraraderna i tabellen tFamiljer kopplas om.
    ''' </summary>
    Public Sub Relation_Visa_8()

        On Error Resume Next
        Dim infoText As String = ""
        Dim i, j As Integer
        Dim Fnr1 As Long
        Dim pk, pk2 As Long
        Dim pa1 As Long
        Dim pm1, pm2 As Long
        Dim fa1, fa2 As Long
        Dim fm1, fm2 As Long
        Dim bn1, bn2 As Long
        Dim Ap As Boolean = True
        Dim sqlcn As New OleDbConnection(ConnString(""))
        sqlcn.Open()

        ' With nothing pointed out, only the instructions are shown and bPlatsPers is left as it
        ' was.
        If UtpekadFamilj = 0 And UtpekadPerson = 0 Then
            infoText = "Peka (klicka) mellan två barn eller mellan två familjer"
            infoText = infoText & " för att dessa ska kunna byta plats." & vbNewLine & vbNewLine
            infoText = infoText & "Välj sedan åter denna funktion."

        Else
            If UtpekadFamilj > 0 And (MakeFöreFam > 0 Or MakeIFam > 0) Then

                ' Byta plats mellan familjerna

                j = MakeFöreFam
                If j = 0 Then
                    j = MakeIFam
                End If
                ' The pointed family is swapped with the one just before it. oNr1 and oNr2 keep
                ' those screen positions, j - 1 and j.
                pk = CLng(vRuta(j - 1).Tag)
                pk2 = CLng(vRuta(j).Tag)

                bPlatsPers.postnr = CLng(pRuta(0).Tag)
                bPlatsPers.Ap = Ap
                bPlatsPers.bytNr1 = pk
                bPlatsPers.bytNr2 = pk2
                bPlatsPers.oNr1 = j - 1
                bPlatsPers.oNr2 = j

                ' Kontrollera hur makarna ligger
                Föräldrar(pk, fa1, fm1, sqlcn)
                Föräldrar(pk2, fa2, fm2, sqlcn)

                infoText = "Byt plats mellan familjerna"
                Relation.Text = infoText
                infoText = infoText & " " & pk.ToString & " och " & pk2.ToString &
                  vbNewLine

                ' When both families share their first parent, that parent is the common one and
                ' the second parents are the two spouses. Otherwise the first family's second
                ' parent is shown as the common one and the two first parents as spouses.
                If fa1 = fa2 Then
                    pa1 = fa1
                    pm1 = fm1
                    pm2 = fm2
                Else
                    pa1 = fm1
                    pm1 = fa1
                    pm2 = fa2
                End If

                infoText = infoText & PersUppg_Inst(sqlcn, pa1, "")
                infoText = infoText & vbNewLine
                ' A spouse number of 0 is shown as missing instead of being looked up.
                If pm1 = 0 Then
                    infoText = infoText & "(make/maka saknas)"
                Else
                    infoText = infoText & PersUppg_Inst(sqlcn, pm1, "")
                End If

                infoText = infoText & vbNewLine & "respektive" & vbNewLine
                If pm2 = 0 Then
                    infoText = infoText & "(make/maka saknas)"
                Else
                    infoText = infoText & PersUppg_Inst(sqlcn, pm2, "")
                End If

            ElseIf Math.Abs(UtpekadPerson) > 0 And BarnFöre > 0 Then

                ' Byta plats mellan två barn i samma familj

                ' Här gäller det att hitta familjestället, eftersom
                ' barnen nu ligger efter varandra med familjenr
                For i = 1 To antalFamiljer
                    ' j adds up the children of every family before the pointed one, since bRuta
                    ' holds all families' children one after another. j is still 0 here because
                    ' the family branch did not run. Example: with 3 children in the first family,
                    ' the second family pointed and BarnFöre = 1, j = 3, so bRuta(3) and bRuta(4)
                    ' are swapped.
                    Fnr1 = CLng(vRuta(i).Tag)
                    If Fnr1 = UtpekadFamilj Then
                        Exit For
                    End If
                    ' Eventuella tidigare familjer
                    j = j + antalBarn(i - 1)
                Next

                ' j blir x1 - 1 när vi plockar rätt rad ur barn-arrayen
                ' (Och x2 = x1 + 1 den andra raden = nästa i släkten)

                bn1 = CLng(bRuta(j + BarnFöre - 1).Tag)
                bn2 = CLng(bRuta(j + BarnFöre).Tag)

                bPlatsPers.oNr1 = BarnFöre - 1
                bPlatsPers.oNr2 = BarnFöre
                bPlatsPers.postnr = UtpekadFamilj
                bPlatsPers.Ap = Ap
                bPlatsPers.bytNr1 = bn1
                bPlatsPers.bytNr2 = bn2

                infoText = "Byt plats mellan barnen"
                Relation.Text = infoText

                infoText = infoText & " " & vbNewLine & vbNewLine
                ' Child tags may hold negative numbers. The sign stays in bytNr1 and bytNr2 and is
                ' dropped only for the text lookup.
                infoText = infoText & PersUppg_Inst(sqlcn, Math.Abs(bn1), "")
                infoText = infoText & vbNewLine
                infoText = infoText & PersUppg_Inst(sqlcn, Math.Abs(bn2), "")

            End If
        End If
        ' If neither swap case applies, the label is cleared.
        Relation.lblTextKontroll.Text = infoText
        sqlcn.Close()
    End Sub

    ''' <summary>
    ''' Texten för att relatera ihop en person eller en hel gren
    ''' </summary>
    ''' <param name="fn"></param>
    Public Sub Relation_Visa_9(ByVal fn As Long)

        On Error Resume Next

        Dim infoText As String = ""
        Dim Förälder1, Förälder2 As Long

        Dim sqlcn As New OleDbConnection(ConnString(""))
        sqlcn.Open()

        infoText = "Familj nr " & CStr(fn) & ":" & vbNewLine & vbNewLine

        Föräldrar(fn, Förälder1, Förälder2, sqlcn)

        infoText = infoText & PersUppg_Inst(sqlcn, Förälder1, "") & vbNewLine

        infoText = infoText & PersUppg_Inst(sqlcn, Förälder2, "")

        ' This routine writes to txtRelation and leaves lblTextKontroll unchanged.
        Relation.txtRelation.Text = infoText
        Relation.txtRelation.Tag = fn
        sqlcn.Close()
    End Sub

    ''' Textinformation om hur denna funktion fungerar
    Public Sub Relation_Visa_10(ByVal pn2 As Long)

        On Error Resume Next

        Dim infoText As String = ""
        Dim pn1 As Long = CLng(Relation.txtPerson1.Tag)

        infoText = "Sök relation mellan personer." & vbNewLine & vbNewLine
        infoText = infoText & "Person 1: " & Relation.txtPerson1.Text & vbNewLine

        ' With no second person, or the same person twice, the text keeps asking for person 2.
        If pn2 > 0 AndAlso pn1 <> pn2 Then
            Relation.txtPerson2.Text = PersUppg_Inst(Nothing, pn2, "")
            Relation.txtPerson2.Tag = pn2
            infoText = infoText & "Person 2: " & Relation.txtPerson2.Text & vbNewLine & vbNewLine
            infoText = infoText & "Antingen anor eller ättlingar eller båda samtidigt."
        Else
            infoText = infoText & vbNewLine & "Peka ut person nr 2"
        End If

        Relation.lblTextKontroll.Text = infoText
    End Sub

    ''' Textinformation om att slå samman två par
    Public Sub Relation_Visa_12()

        On Error Resume Next

        Dim infoText As String = ""
        Dim pn1 As Long = 0
        Dim mn1 As Long = 0
        Dim pn2 As Long = 0
        Dim mn2 As Long = 0
        Dim famNr1 As Long = 0
        Dim famNr2 As Long = 0
        Dim ok As Boolean = True

        ' A closed window leaves its pair at 0, and a missing right pair blocks the merge.
        If IsFormOpen(AktuellPerson) Then
            pn1 = CLng(pRuta(0).Tag)
            mn1 = CLng(mRuta(1).Tag)
        End If

        If IsFormOpen(AktuellPersonK) Then
            pn2 = CLng(pRutaK(0).Tag)
            mn2 = CLng(mRutaK(1).Tag)
        End If

        infoText = "Slå samman två par," & vbNewLine
        infoText = infoText & "    ett till vänster med eventuella föräldrar" & vbNewLine
        infoText = infoText & "    ett till höger (kopian) utan föräldrar." & vbNewLine & vbNewLine
        infoText = infoText & "Par 1: " & PersUppg_Inst(Nothing, pn1, "SlåSamman") & vbNewLine
        infoText = infoText & "   och " & PersUppg_Inst(Nothing, mn1, "SlåSamman") & vbNewLine & vbNewLine

        If pn2 <> 0 Then
            infoText = infoText & "Par 2: " & PersUppg_Inst(Nothing, pn2, "SlåSamman") & vbNewLine
            infoText = infoText & "   och " & PersUppg_Inst(Nothing, mn2, "SlåSamman") & vbNewLine & vbNewLine
        Else
            infoText = infoText & "Par 2 saknas" & vbNewLine & vbNewLine
            ok = False
        End If

        Dim sqlcn As New OleDbConnection(ConnString(""))
        sqlcn.Open()

        ' Kopian får inte ha föräldrar
        If pn2 > 0 Then
            famNr1 = FamNrFöräldrar(pn2, sqlcn, 0)
        End If

        If mn2 > 0 Then
            famNr2 = FamNrFöräldrar(mn2, sqlcn, 0)
        End If

        sqlcn.Close()

        If ok And famNr1 = 0 And famNr2 = 0 Then
            infoText = infoText & "Paren kan slås samman." & vbNewLine & vbNewLine
            infoText = infoText & "Är det säkert? Tryck OK."
        Else
            infoText = infoText & "Paren kan inte slås samman"
            ' The OK button is only disabled here; this routine never enables it again.
            tBtn_Rel(0).Enabled = False
        End If

        Relation.lblTextKontroll.Height = Relation.lblTextKontroll.Height * 2
        Relation.lblTextKontroll.Text = infoText
    End Sub

    ''' Textinformation om att slå samman två personer
    Public Sub Relation_Visa_11()

        On Error Resume Next

        Dim infoText As String = ""
        Dim pn1 As Long = 0
        Dim pn2 As Long = 0
        Dim famNr1 As Long = 0
        Dim famNr2 As Long = 0
        Dim ok As Boolean = True

        If IsFormOpen(AktuellPerson) Then
            pn1 = CLng(pRuta(0).Tag)
        End If

        If IsFormOpen(AktuellPersonK) Then
            pn2 = CLng(pRutaK(0).Tag)
        End If

        infoText = "Slå samman två personer," & vbNewLine
        infoText = infoText & "    en till vänster med eventuella föräldrar" & vbNewLine
        infoText = infoText & "    en till höger (kopian) utan föräldrar." & vbNewLine
        infoText = infoText & vbNewLine & vbNewLine
        infoText = infoText & "Person 1: " & PersUppg_Inst(Nothing, pn1, "SlåSamman") & vbNewLine

        If pn2 = 0 Then
            infoText = infoText & "Person 2 saknas" & vbNewLine
            ok = False
        Else
            infoText = infoText & "Person 2: " & PersUppg_Inst(Nothing, pn2, "SlåSamman") & vbNewLine
        End If

        infoText = infoText & vbNewLine & vbNewLine

        Dim sqlcn As New OleDbConnection(ConnString(""))
        sqlcn.Open()

        ' Both persons are checked, but only person 2 having parents blocks the merge. Person 1
        ' with parents is just reported.
        famNr1 = FamNrFöräldrar(pn1, sqlcn, 0)
        famNr2 = FamNrFöräldrar(pn2, sqlcn, 0)

        sqlcn.Close()

        If pn1 > 0 Then
            If famNr1 > 0 Then
                infoText = infoText & "Person 1 med föräldrar" & vbNewLine
            Else
                infoText = infoText & "Person 1 utan föräldrar" & vbNewLine
            End If
        End If

        If pn2 > 0 Then
            If famNr2 > 0 Then
                infoText = infoText & "Person 2 med föräldrar" & vbNewLine
                ok = False
            Else
                infoText = infoText & "Person 2 utan föräldrar" & vbNewLine
            End If
        End If

        infoText = infoText & vbNewLine & vbNewLine

        If ok Then
            infoText = infoText & "Personerna kan slås samman." & vbNewLine & vbNewLine
            infoText = infoText & "Är det säkert? Tryck OK."
        Else
            infoText = infoText & "Personerna kan inte slås samman"
            tBtn_Rel(0).Enabled = False
        End If

        Relation.lblTextKontroll.Height = Relation.lblTextKontroll.Height * 2
        Relation.lblTextKontroll.Text = infoText
    End Sub

    ''' Slå samman paret till vänster med paret till höger (kopian).
    ''' Barnen i den högra familjen flyttas till den vänstra familjen
    ''' och uppgifterna om de högra personerna förs över till de vänstra.
    Private Sub SlåSammanPar()

        On Error Resume Next

        Dim pn1 As Long
        Dim pn2 As Long
        Dim mn1 As String
        Dim mn2 As String
        Dim Fnr1 As Long
        Dim Fnr2 As Long

        ' The left window holds the pair that is kept and the right window the copy. Only the
        ' first family box on each side is merged.
        pn1 = CLng(pRuta(0).Tag) : pn2 = CLng(pRutaK(0).Tag)
        mn1 = CStr(mRuta(1).Tag) : mn2 = CStr(mRutaK(1).Tag)
        Fnr1 = CLng(vRuta(1).Tag) : Fnr2 = CLng(vRutaK(1).Tag)

        ' Barnvektorerna
        Dim p1, p2 As Integer
        Dim infBn1(0) As Long
        Dim infBn2(0) As Long

        Dim i As Integer
        Dim sqlcn As New OleDbConnection(ConnString(""))
        sqlcn.Open()

        ' Ta reda på barnen
        p1 = BarnNr(Fnr1, infBn1, sqlcn, False)
        ' Moved children get places after the existing ones. With p1 = 3 and p2 = 2 they become
        ' places 4 and 5 in Fnr1. Both counts are taken before anything moves.
        p2 = BarnNr(Fnr2, infBn2, sqlcn, False)

        '********************************************************************
        ' Del Ett. Bryta föräldrabanden. Vi börjar med 
        ' Familjeaffärerna för att komma åt Fnr2
        ' Barnen i familj *Fnr2* flyttas till familj *Fnr1*
        '********************************************************************

        ' Vi sänder in Fnr2 till rutinen eftersom vi bara vill räkna
        ' om barnen i Familj 2. Vi ska ju inte ändra Fnr1

        For i = 1 To p2
            ' Ta bort föräldrabandet för barnet i familj *Fnr2*
            TaBortFöräldraband(Fnr2, infBn2(i - 1), sqlcn)
            ' Sätt in det egna barnets uppgifter i barntabellen
            SättInSjälvaBarnetIBarntabell(Fnr1, (p1 + i), infBn2(i - 1), sqlcn)
        Next

        '**********************************************************
        ' Del Två. Slå samman de två personerna.
        ' Vi måste börja med *pn2* eller Person 2 eftersom vi ska flytta 
        ' alla hans/hennes uppgifter till *pn1*
        '
        ' Familjeaffärer och dubblettfödelser kontrollerar vi först
        '*********************************
        ' Om *pn2* har fler familjer, så flyttas dessa till pn1
        Dim antMakar As Integer
        Dim annFnr2(0) As Long

        ' Other families move only when pn2 belongs to more than one. Fnr2 is passed as the
        ' exception, so pn1 is not added to the copy family whose children were just moved.
        antMakar = FamiljeNr(pn2, annFnr2, sqlcn)
        If antMakar > 1 Then
            ' Slå samman familjerna
            SlåSammanFamiljer(pn1, pn2, sqlcn, Fnr2)
        End If

        ' *pn1* och pn2* kan ha varsin födelsepost
        ' Och Dödsposter finns bara en för varje person
        SlåSammanFödDöd(pn1, pn2, sqlcn)
        ' Födelse även för makarna
        SlåSammanFödDöd(CLng(mn1), CLng(mn2), sqlcn)
        '
        ' slå samman notiser och textrutor
        ' textposter (födelse, dödsfall, yrke, beskrivning)
        SlåSammanTextNotis(pn1, pn2, sqlcn)
        ' textposter för Makarna
        SlåSammanTextNotis(CLng(mn1), CLng(mn2), sqlcn)

        ' Kontroll om de ska tas bort från Datatabellen
        Dim annFnr1(0) As Long
        Dim antMakar1 As Integer

        ' Family counts are taken again after the merge steps, and a person still in two or more
        ' families is kept instead of deleted.
        ReDim annFnr2(0)
        antMakar = FamiljeNr(pn2, annFnr2, sqlcn)
        antMakar1 = FamiljeNr(CLng(mn2), annFnr1, sqlcn)

        If antMakar < 2 Then TaBortPerson(pn2, sqlcn, "")
        If antMakar1 < 2 Then TaBortPerson(CLng(mn2), sqlcn, "")

        ' The left window then shows pn1 with the merged data, and the right window is closed
        ' because its persons may have been deleted.
        Relation.Close()
        VisaNyPerson(AktuellPerson, pn1, False)
        AktuellPersonK.Close()

        sqlcn.Close()

    End Sub

    Public Sub SlåSammanFödDöd(ByVal pn1 As Long, ByVal pn2 As Long,
                               ByVal cn As OleDbConnection)

        On Error Resume Next

        ' Person_Data fills fields 0 to 17; as the loops below use them, 5 to 10 hold birth data
        ' and 11 to 17 death data.
        Dim p1Data(17) As String
        Dim p2Data(17) As String
        Dim ok1 As Boolean = True
        Dim ok2 As Boolean = True
        Dim i As Integer

        Person_Data(pn1, p1Data)
        Person_Data(pn2, p2Data)

        ' Kontrollera Födelseposten pn1
        For i = 5 To 10
            If p1Data(i) <> "" Then
                ok1 = False
                Exit For
            End If
        Next

        ' Kontrollera Dödsposten pn1
        For i = 11 To 17
            If p1Data(i) <> "" Then
                ok2 = False
                Exit For
            End If
        Next

        ' A block is taken from pn2 only when all of pn1's fields in it are empty, and birth and
        ' death are decided separately. Example: pn1 with a birth date but no death fields keeps
        ' his birth data and gets pn2's death data.
        If ok1 Then
            For i = 5 To 10
                p1Data(i) = p2Data(i)
            Next
        End If

        If ok2 Then
            For i = 11 To 17
                p1Data(i) = p2Data(i)
            Next
        End If

        ' When pn1 already has data in both blocks, nothing is written.
        If ok1 Or ok2 Then

            ' Om det finns en post som ska ersättas måste denna tas bort
            If FinnsITabell(tb(1), pf(0), pn1, cn) Then
                Data_Tabort(pn1, tb(1), cn)
            End If

            ' Sätt in uppgifterna i tabellen
            SattInPersonUppgifterIPersonTabell(pn1, p1Data, cn, False)

        End If

    End Sub

    ''' Lägga till text- och notisposter för personerna
    Public Sub SlåSammanTextNotis(ByVal pn1 As Long, ByVal pn2 As Long,
                                  ByVal cn As OleDbConnection)

        On Error Resume Next

        Dim notisText As String

        ' Kontrollera om det finns text- och Kontaktpost med samma knutnr
        ' 4 = text
        notisText = LopText_Data(pn2, tb(4), cn, 0)

        ' pn2's text and contact entries go to pn1 only when they are not empty.
        If notisText <> "" Then
            SättInTextITextTabell(tb(4), pn1, notisText, cn, True)
        End If

        '11 = Kontakt
        notisText = ""
        notisText = LopText_Data(pn2, tb(11), cn, 0)

        If notisText <> "" Then
            SättInTextITextTabell(tb(11), pn1, notisText, cn, True)
        End If

        Dim tomRad As String = ""
        Dim infS1(0) As String
        Dim infS2(0) As String
        Dim p1, p2 As Integer

        ' Notisposter
        p1 = Notis_Data(pn1, tb(3), infS1, cn)

        p2 = Notis_Data(pn2, tb(3), infS2, cn)

        ' pn2's notes are numbered after pn1's p1 notes. With p1 = 2 and p2 = 3 they are written
        ' as notes 3, 4 and 5.
        If p2 > 0 Then
            Dim i As Integer
            For i = p1 + 1 To (p1 + p2)
                tomRad = infS2(i - p1 - 1)
                SättInSjälvaNotisen(pn1, i, tomRad, cn)
            Next
        End If


    End Sub

    ''' pn2 förälder i en annan familj
    ''' pn1 Ny förälder i pn2-familjen
    ''' Våra uppgifter befinner sig ju alltid i föräldrarollen
    ''' Det är ju Personnumret som ska jämföras
    ''' Personernas övriga uppgifter finns också kvar, men en del 
    ''' kan vara missvisande och kan därför inte föras samman generellt
    ''' 
    ''' Undantag kan göras. Bl.a. när man slår samman makar så vill man inte 
    ''' att en make/maka ska föras in på nytt
    Public Sub SlåSammanFamiljer(ByVal pn1 As Long, ByVal pn2 As Long,
                                 ByVal cn As OleDbConnection,
                                 Optional ByVal undantag As Long = 0)

        On Error Resume Next
        Dim FamNr1(0) As Long
        Dim FamNr2(0) As Long
        Dim famil As Long
        Dim f1 As Integer
        Dim f2 As Integer
        Dim sf As Integer
        Dim u As Long = 0
        Dim s As Integer

        f1 = FamiljeNr(pn1, FamNr1, cn) 'Antal familjer
        f2 = FamiljeNr(pn2, FamNr2, cn) 'Antal familjer


        ' Ta vi bort pn2 som förälder så kastas också alla familjerader
        ' som pn2 deltar i.

        For s = 0 To f2 - 1
            u = FamNr2(s) '(Familjenummer)
            ' Först ta bort pn2 som förälder i alla familjer där han befinner sig
            If u <> undantag Then
                ' The delete is keyed on both family and person number, so only pn2's row goes and
                ' the other parent keeps his row in the same family.
                TaBortPostUrTabell_2V(tb(6), "Familjenr", u, "Personnr", pn2, cn)
            End If
        Next

        sf = 0
        For s = 0 To f2 - 1
            famil = FamNr2(s)
            If famil <> undantag Then
                ' Place numbers continue after pn1's own. With f1 = 2, pn2's families at s = 0 and
                ' s = 1 get places 3 and 4.
                sf = f1 + s + 1
                SättInSjälvaPersonenIFamtabell(pn1, sf, famil, cn)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Med Slå'Samman menas att alla pn2-uppgifter ska flyttas till pn1.
    ''' Födelse- och dödsuppgifter, text- och notisposter samt familjer
    ''' förs över till pn1, därefter tas pn2 bort.
    ''' </summary>
    Private Sub SlåSamman()

        On Error Resume Next

        Dim pn1 As Long
        Dim pn2 As Long

        pn1 = CLng(pRuta(0).Tag)
        pn2 = CLng(pRutaK(0).Tag)

        Dim sqlcn As New OleDbConnection(ConnString(""))
        sqlcn.Open()

        ' Birth, death, text and family data are moved while pn2 still exists. TaBortPerson comes
        ' last because all of these steps read from pn2.
        SlåSammanFödDöd(pn1, pn2, sqlcn)

        SlåSammanTextNotis(pn1, pn2, sqlcn)

        ' Exception 0 moves every one of pn2's families.
        SlåSammanFamiljer(pn1, pn2, sqlcn, 0)

        TaBortPerson(pn2, sqlcn, "")

        Relation.Close()
        VisaNyPerson(AktuellPerson, pn1, False)
        AktuellPersonK.Close()

        sqlcn.Close()
    End Sub

End Module
