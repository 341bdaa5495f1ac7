Imports System.IO

''' <summary>Data management: FrmRelation opened by Ladda_Relation and its OK, Relation_OK.</summary>
Public Class DatahanteringTests
    Private Shared Sub Pro(gör As Action)
        skarp = True
        Try
            gör()
        Finally
            skarp = False
        End Try
    End Sub

    Private Shared Function Antal(fil As String, sql As String) As Long
        Return CLng(Värde(fil, "SELECT COUNT(*) FROM " & sql))
    End Function

    <Fact>
    Public Sub DeletePersonRemovesThePersonAndLinksAndKeepsThemInAngraGed()
        Dim fil As String = FamiljeDatabas(1)
        Ladda_Relation(1, "Ta bort person", MouseButtons.Left)
        Relation.txtRelation.Text = "3"
        MedSvar(Sub() Relation_OK(Relation, MouseButtons.Left), "Yes", "OK")
        Assert.Equal(0L, Antal(fil, "Personer WHERE Personnr = 3"))
        Assert.Equal(0L, Antal(fil, "Barn WHERE Personnr = 3"))
        Assert.Contains("Erik/Berg/", File.ReadAllText(FilKatalog(fil) & "Angra.ged"))
    End Sub

    <Fact>
    Public Sub DeleteFamilyAndDeleteRelationKeepThePersons()
        Dim fil As String = FamiljeDatabas(1)
        Ladda_Relation(3, "Ta bort relation", MouseButtons.Left)
        Relation.optRelation1.Checked = True
        Relation.txtPerson2.Text = "3"
        MedSvar(Sub() Relation_OK(Relation, MouseButtons.Left), "Yes", "OK")
        Assert.Equal(0L, Antal(fil, "Barn WHERE Personnr = 3"))
        Ladda_Relation(2, "Ta bort familj", MouseButtons.Left)
        Relation.txtRelation.Text = "1"
        MedSvar(Sub() Relation_OK(Relation, MouseButtons.Left), "Yes", "OK")
        Assert.Equal(0L, Antal(fil, "Familjer WHERE Familjenr = 1"))
        Assert.Equal(3L, Antal(fil, "Personer"))
    End Sub

    <Fact>
    Public Sub InsertRelationMakesThePersonAChildOfTheFamily()
        Dim fil As String = FamiljeDatabas(1)
        Kör(fil, "INSERT INTO Personer (Personnr, Kön, Förnamn, Efternamn) VALUES (4, 'Q', 'Brita', 'Berg')")
        Ladda_Relation(4, "Sätta in relation", MouseButtons.Left)
        Relation.optRelation1.Checked = True
        Relation.txtPerson2.Text = "4"
        MedSvar(Sub() Relation_OK(Relation, MouseButtons.Left), "Yes", "OK")
        Assert.Equal(1L, CLng(Värde(fil, "SELECT Familjenr FROM Barn WHERE Personnr = 4")))
    End Sub

    <Fact>
    Public Sub RenumberPersonAndFamilyChangesTheNumberEverywhereAndRefusesATakenOne()
        Dim fil As String = FamiljeDatabas(3)
        Ladda_Relation(5, "Byta personnummer", MouseButtons.Left)
        Relation.txtRelation.Text = "1"
        MedSvar(Sub() Relation_OK(Relation, MouseButtons.Left), "OK")
        Assert.Equal(1L, Antal(fil, "Personer WHERE Personnr = 3"))
        Relation.txtRelation.Text = "30"
        MedSvar(Sub() Relation_OK(Relation, MouseButtons.Left), "Yes", "OK")
        Assert.Equal(0L, Antal(fil, "Personer WHERE Personnr = 3"))
        Assert.Equal(1L, Antal(fil, "Barn WHERE Personnr = 30"))
        VisaNyPerson(AktuellPerson, 1)
        Ladda_Relation(6, "Byta familjenummer", MouseButtons.Left)
        Relation.txtRelation.Text = "7"
        MedSvar(Sub() Relation_OK(Relation, MouseButtons.Left), "Yes", "OK")
        Assert.Equal(2L, Antal(fil, "Familjer WHERE Familjenr = 7"))
        Assert.Equal(1L, Antal(fil, "Barn WHERE Familjenr = 7"))
        Assert.Equal(1L, Antal(fil, "Vigslar WHERE Familjenr = 7"))
    End Sub

    <Fact>
    Public Sub MergeTwoPersonsKeepsTheFactsAndLinksOfBoth()
        Dim fil As String = FamiljeDatabas(3)
        Kör(fil, "INSERT INTO Personer (Personnr, Kön, Förnamn, Efternamn, DödDatum) VALUES (4, 'M', 'Erik', 'Berg', '1930-02-01')")
        Kör(fil, "INSERT INTO Notis (Personnr, Ordning, TextFält) VALUES (4, 1, 'Smed')")
        Pro(Sub()
                AktuellPersonK_Ladda(MouseButtons.Left)
                VisaNyPerson(AktuellPersonK, 4)
                Ladda_Relation(11, "Slå samman personer", MouseButtons.Left)
                MedSvar(Sub() Relation_OK(Relation, MouseButtons.Left), "Yes", "OK")
            End Sub)
        Assert.Equal(0L, Antal(fil, "Personer WHERE Personnr = 4"))
        Assert.Equal("1930-02-01", Värde(fil, "SELECT DödDatum FROM Personer WHERE Personnr = 3"))
        Assert.Equal(1L, Antal(fil, "Notis WHERE Personnr = 3 AND TextFält = 'Smed'"))
        Assert.Equal(1L, Antal(fil, "Barn WHERE Personnr = 3"))
    End Sub
End Class

Public Class DatahanteringMerTests
    <Fact>
    Public Sub SwappingTwoChildrenChangesTheirOrder()
        Dim fil As String = FamiljeDatabas(1)
        Kör(fil, "INSERT INTO Personer (Personnr, Kön, Förnamn, Efternamn) VALUES (4, 'Q', 'Brita', 'Berg')")
        Kör(fil, "INSERT INTO Barn (Familjenr, Ordning, Personnr) VALUES (1, 2, 4)")
        BytaPlats_Barn(1, 3, 4, 1, 2)
        Assert.Equal({4L, 3L}, Rader(fil, "SELECT Personnr FROM Barn WHERE Familjenr = 1 ORDER BY Ordning").Select(Function(r) CLng(r(0))).ToArray())
    End Sub

    <Fact>
    Public Sub AFosterChildIsMarkedInTheFamily()
        Dim fil As String = FamiljeDatabas(1)
        Kör(fil, "INSERT INTO Personer (Personnr, Kön, Förnamn, Efternamn) VALUES (4, 'Q', 'Brita', 'Lind')")
        skarp = True
        Try
            Fosterbarn_OK(1, 4)
        Finally
            skarp = False
        End Try
        Assert.Equal(1L, CLng(Värde(fil, "SELECT COUNT(*) FROM Barn WHERE Familjenr = 1 AND Personnr = -4")))
    End Sub
End Class
