Imports System.IO

''' <summary>Data management: FrmRelation opened by Ladda_Relation and its OK, Relation_OK.</summary>
Public Class DatahanteringTests
    ''' <summary>
    ''' Antal puts "SELECT COUNT(*) FROM " in front of sql, so callers pass a table and its WHERE.
    ''' Värde reads the file over its own SQLite connection, so the count reflects what the program
    ''' has written to the file.
    ''' </summary>
    Private Shared Function Antal(fil As String, sql As String) As Long
        Return CLng(Värde(fil, "SELECT COUNT(*) FROM " & sql))
    End Function

    <Fact>
    Public Sub DeletePersonRemovesThePersonAndLinksAndKeepsThemInAngraGed()
        ' FamiljeDatabas(1) writes Karl 1, Anna 2 and their son Erik 3 in family 1, and shows
        ' Karl.
        Dim fil As String = FamiljeDatabas(1)
        ' The first argument picks the action for Relation_OK. Here it deletes a person, whose
        ' number goes in txtRelation.
        Ladda_Relation(1, "Ta bort person", MouseButtons.Left)
        Relation.txtRelation.Text = "3"
        ' MedSvar answers the confirmation with Yes and the closing notice with OK. Without it the
        ' modal boxes would stop the test.
        MedSvar(Sub() Relation_OK(Relation, MouseButtons.Left), "Yes", "OK")
        Assert.Equal(0L, Antal(fil, "Personer WHERE Personnr = 3"))
        Assert.Equal(0L, Antal(fil, "Barn WHERE Personnr = 3"))
        ' The deleted person is kept in Angra.ged in the database's folder, in the GEDCOM name
        ' form Given/Surname/.
        Assert.Contains("Erik/Berg/", File.ReadAllText(FilKatalog(fil) & "Angra.ged"))
    End Sub

    <Fact>
    Public Sub DeleteFamilyAndDeleteRelationKeepThePersons()
        Dim fil As String = FamiljeDatabas(1)
        ' Action 3 removes a link: optRelation1 picks the child kind and txtPerson2 names the
        ' child, so Erik's Barn row goes.
        Ladda_Relation(3, "Ta bort relation", MouseButtons.Left)
        Relation.optRelation1.Checked = True
        Relation.txtPerson2.Text = "3"
        MedSvar(Sub() Relation_OK(Relation, MouseButtons.Left), "Yes", "OK")
        Assert.Equal(0L, Antal(fil, "Barn WHERE Personnr = 3"))
        ' Action 2 deletes the family whose number is typed in txtRelation.
        Ladda_Relation(2, "Ta bort familj", MouseButtons.Left)
        Relation.txtRelation.Text = "1"
        MedSvar(Sub() Relation_OK(Relation, MouseButtons.Left), "Yes", "OK")
        Assert.Equal(0L, Antal(fil, "Familjer WHERE Familjenr = 1"))
        ' All three persons remain, because only links and the family were removed.
        Assert.Equal(3L, Antal(fil, "Personer"))
    End Sub

    <Fact>
    Public Sub InsertRelationMakesThePersonAChildOfTheFamily()
        Dim fil As String = FamiljeDatabas(1)
        ' Kör writes straight to the file, past the program. 'Q' is the Kön value the Familj
        ' fixture uses for Anna.
        Kör(fil, "INSERT INTO Personer (Personnr, Kön, Förnamn, Efternamn) VALUES (4, 'Q', 'Brita', 'Berg')")
        ' With Karl shown, action 4 and option 1 make the person in txtPerson2 a child in Karl's
        ' family 1.
        Ladda_Relation(4, "Sätta in relation", MouseButtons.Left)
        Relation.optRelation1.Checked = True
        Relation.txtPerson2.Text = "4"
        MedSvar(Sub() Relation_OK(Relation, MouseButtons.Left), "Yes", "OK")
        Assert.Equal(1L, CLng(Värde(fil, "SELECT Familjenr FROM Barn WHERE Personnr = 4")))
    End Sub

    <Fact>
    Public Sub RenumberPersonAndFamilyChangesTheNumberEverywhereAndRefusesATakenOne()
        ' Erik is shown, and action 5 renumbers him.
        Dim fil As String = FamiljeDatabas(3)
        Ladda_Relation(5, "Byta personnummer", MouseButtons.Left)
        Relation.txtRelation.Text = "1"
        ' 1 belongs to Karl. Only OK is offered as an answer, so the refusal notice closes and
        ' Erik keeps 3.
        MedSvar(Sub() Relation_OK(Relation, MouseButtons.Left), "OK")
        Assert.Equal(1L, Antal(fil, "Personer WHERE Personnr = 3"))
        ' 30 is free. Yes confirms it, and the new number appears both in Personer and in Erik's
        ' Barn row.
        Relation.txtRelation.Text = "30"
        MedSvar(Sub() Relation_OK(Relation, MouseButtons.Left), "Yes", "OK")
        Assert.Equal(0L, Antal(fil, "Personer WHERE Personnr = 3"))
        Assert.Equal(1L, Antal(fil, "Barn WHERE Personnr = 30"))
        ' Karl is shown again so that action 6 renumbers his family 1 to 7.
        VisaNyPerson(AktuellPerson, 1)
        Ladda_Relation(6, "Byta familjenummer", MouseButtons.Left)
        Relation.txtRelation.Text = "7"
        MedSvar(Sub() Relation_OK(Relation, MouseButtons.Left), "Yes", "OK")
        ' Karl's and Anna's Familjer rows, the Barn row and the Vigslar row all carry the new
        ' number.
        Assert.Equal(2L, Antal(fil, "Familjer WHERE Familjenr = 7"))
        Assert.Equal(1L, Antal(fil, "Barn WHERE Familjenr = 7"))
        Assert.Equal(1L, Antal(fil, "Vigslar WHERE Familjenr = 7"))
    End Sub

    <Fact>
    Public Sub MergeTwoPersonsKeepsTheFactsAndLinksOfBoth()
        Dim fil As String = FamiljeDatabas(3)
        ' Person 4 is a second Erik with a death date and a note, neither of which Erik 3 has.
        Kör(fil, "INSERT INTO Personer (Personnr, Kön, Förnamn, Efternamn, DödDatum) VALUES (4, 'M', 'Erik', 'Berg', '1930-02-01')")
        Kör(fil, "INSERT INTO Notis (Personnr, Ordning, TextFält) VALUES (4, 1, 'Smed')")
        Pro(Sub()
                ' Person 4 is shown in the second person window, Erik 3 in the main one. Action 11
                ' folds the second into the first.
                AktuellPersonK_Ladda(MouseButtons.Left)
                VisaNyPerson(AktuellPersonK, 4)
                Ladda_Relation(11, "Slå samman personer", MouseButtons.Left)
                MedSvar(Sub() Relation_OK(Relation, MouseButtons.Left), "Yes", "OK")
            End Sub)
        Assert.Equal(0L, Antal(fil, "Personer WHERE Personnr = 4"))
        ' Erik's empty DödDatum is filled from person 4.
        Assert.Equal("1930-02-01", Värde(fil, "SELECT DödDatum FROM Personer WHERE Personnr = 3"))
        ' group_concat is SQLite's. Erik had no notes, so the result is only the note taken over
        ' from 4.
        Assert.Equal("Smed", Värde(fil, "SELECT group_concat(TextFält) FROM Notis WHERE Personnr = 3"))
        ' Erik is still one child row, not two.
        Assert.Equal(1L, Antal(fil, "Barn WHERE Personnr = 3"))
    End Sub
End Class

Public Class DatahanteringMerTests
    <Fact>
    Public Sub SwappingTwoChildrenChangesTheirOrder()
        Dim fil As String = FamiljeDatabas(1)
        Kör(fil, "INSERT INTO Personer (Personnr, Kön, Förnamn, Efternamn) VALUES (4, 'Q', 'Brita', 'Berg')")
        ' Brita becomes the family's second child, after Erik's Ordning 1.
        Kör(fil, "INSERT INTO Barn (Familjenr, Ordning, Personnr) VALUES (1, 2, 4)")
        BytaPlats_Barn(1, 3, 4, 1, 2)
        ' After the swap, reading Barn by Ordning gives Brita 4 before Erik 3.
        Assert.Equal({4L, 3L}, Rader(fil, "SELECT Personnr FROM Barn WHERE Familjenr = 1 ORDER BY Ordning").Select(Function(r) CLng(r(0))).ToArray())
    End Sub

    <Fact>
    Public Sub AFosterChildIsMarkedInTheFamily()
        Dim fil As String = FamiljeDatabas(1)
        Kör(fil, "INSERT INTO Personer (Personnr, Kön, Förnamn, Efternamn) VALUES (4, 'Q', 'Brita', 'Lind')")
        Pro(Sub()
                ' Fosterbarn_OK stores the foster child as a Barn row with the person number
                ' negated: 4 becomes -4.
                Fosterbarn_OK(1, 4)
            End Sub)
        Assert.Equal(1L, CLng(Värde(fil, "SELECT COUNT(*) FROM Barn WHERE Familjenr = 1 AND Personnr = -4")))
        ' A child added later rewrites the family's child rows; the foster row stays.
        Kör(fil, "INSERT INTO Personer (Personnr, Kön, Förnamn, Efternamn) VALUES (5, 'M', 'Per', 'Berg')")
        Ladda_Relation(4, "Sätta in relation", MouseButtons.Left)
        Relation.optRelation1.Checked = True
        Relation.txtPerson2.Text = "5"
        MedSvar(Sub() Relation_OK(Relation, MouseButtons.Left), "Yes", "OK")
        ' The new child 5 follows Erik, and the foster row -4 is placed last.
        Assert.Equal({3L, 5L, -4L}, Rader(fil, "SELECT Personnr FROM Barn WHERE Familjenr = 1 ORDER BY Ordning").Select(Function(r) CLng(r(0))).ToArray())
    End Sub
End Class

Public Class KlicknDropTests
    <Fact>
    Public Sub APersonCopiedFromAnotherDatabaseBecomesANewSonAndTheSecondWindowFollowsItsOwnPerson()
        Dim annan As String = FamiljeDatabas(3)
        ' Export_Kopiering(3) exports Erik from this first database, the one the later KlicknDrop
        ' window offers.
        Export_Kopiering(3)
        ' NyDatabas makes and opens a second database, which becomes the open one. Nils 1 and
        ' Karin 2 are written into it.
        Dim fil As String = NyDatabas()
        Kör(fil, "INSERT INTO Personer (Personnr, Kön, Förnamn, Efternamn) VALUES (1, 'M', 'Nils', 'Holm'), (2, 'Q', 'Karin', 'Holm')")
        VisaNyPerson(AktuellPerson, 1)
        Pro(Sub()
                AktuellPersonK_Ladda(MouseButtons.Left)
                VisaNyPerson(AktuellPersonK, 2)
                ' Each window's first box keeps the number of its own person in Tag: the second
                ' window shows 2, the main window 1.
                Assert.Equal(2L, CLng(pRutaK(0).Tag))
                Assert.Equal(1L, CLng(pRuta(0).Tag))
                ' The second window is closed before KlicknDrop is opened.
                AktuellPersonK.Close()
                Ladda_KlicknDrop(MouseButtons.Left)
                Dim son As Label = KlicknDrop.Controls.OfType(Of Label).First(Function(l) l.Name = "kPerson4")
                ' Pressing Erik's label, kPerson4, adds him as a son. Yes confirms and OK closes
                ' the notice.
                MedSvar(Sub() KlicknDropMouseDown(son, MouseButtons.Left), "Yes", "OK")
            End Sub)
        Dim erik As Long = CLng(Värde(fil, "SELECT Personnr FROM Personer WHERE Förnamn = 'Erik'"))
        ' Erik gets a new number, above those of Nils and Karin.
        Assert.True(erik > 2)
        Dim familj As Object = Värde(fil, "SELECT Familjenr FROM Barn WHERE Personnr = ?", erik)
        ' The family he is a child in belongs to Nils 1.
        Assert.Equal(1L, CLng(Värde(fil, "SELECT Personnr FROM Familjer WHERE Familjenr = ?", familj)))
    End Sub

    <Fact>
    Public Sub ChildLabelsPastThe25thGoToTheMainWindowWhileTheCopyOrKlicknDropIsOpen()
        Dim fil As String = FamiljeDatabas(1)
        ' A recursive CTE that yields the integers from {0} to {1}.
        Dim barn As String = "WITH RECURSIVE n(i) AS (SELECT {0} UNION ALL SELECT i + 1 FROM n WHERE i < {1}) "
        ' Persons 10 to 36 are written.
        Kör(fil, String.Format(barn, 10, 36) & "INSERT INTO Personer (Personnr, Kön, Förnamn, Efternamn) SELECT i, 'M', 'Barn' || i, 'Berg' FROM n")
        ' Persons 10 to 35 get Ordning 2 to 27 after Erik's 1, giving family 1 twenty-seven
        ' children. Person 36 is left for later.
        Kör(fil, String.Format(barn, 10, 35) & "INSERT INTO Barn (Familjenr, Ordning, Personnr) SELECT 1, i - 8, i FROM n")
        Pro(Sub()
                AktuellPersonK_Ladda(MouseButtons.Left)
                VisaNyPerson(AktuellPerson, 1)
                ' While the second person window is open, this child label sits on the main
                ' window.
                Assert.Same(AktuellPerson, bRuta(27).Parent)
                AktuellPersonK.Close()
                ' Person 36 becomes the 28th child.
                Kör(fil, "INSERT INTO Barn (Familjenr, Ordning, Personnr) VALUES (1, 28, 36)")
                Ladda_KlicknDrop(MouseButtons.Left)
                VisaNyPerson(AktuellPerson, 1)
                ' The same holds while KlicknDrop is open instead of the second window.
                Assert.Same(AktuellPerson, bRuta(28).Parent)
            End Sub)
    End Sub

    <Fact>
    Public Sub AFarmIsStoredWithItsTextAndListed()
        Dim fil As String = FamiljeDatabas(1)
        Pro(Sub()
                Ladda_RefGardLista(tb(17), MouseButtons.Left)
                ' An empty farm and place open a blank entry.
                Ladda_RefGardText("", "", MouseButtons.Left)
                ' Box 0 is stored as Gard, box 1 as Ort and box 2 as Text, as the query below
                ' reads them.
                Text_Refgard(0).Text = "Norrgården"
                Text_Refgard(1).Text = "Marma"
                Text_Refgard(2).Text = "Kronohemman, 1/4 mantal"
                OKForm(RefGardInmat, MouseButtons.Left)
            End Sub)
        Assert.Equal("Kronohemman, 1/4 mantal", Värde(fil, "SELECT Text FROM RefGard WHERE Gard = 'Norrgården' AND Ort = 'Marma'"))
        ' A farm of the same name in another place is loaded into the open window.
        Kör(fil, "INSERT INTO RefGard (Gard, Ort, Text) VALUES ('Norrgården', 'Tierp', 'Skattehemman')")
        ' Loading an existing farm and place pair while the window is open fills box 2 with its
        ' text.
        Pro(Sub() Ladda_RefGardText("Norrgården", "Tierp", MouseButtons.Left))
        Assert.Equal("Skattehemman", Text_Refgard(2).Text)
    End Sub
End Class
