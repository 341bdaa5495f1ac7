''' <summary>The builders Ladda_Fadder and Ladda_SokXtabell and what their windows do.</summary>
Public Class FadderXtabellTests
    <Fact>
    Public Sub GodparentsEnteredWithOkAreRowsOfFaddrarAndShowAgain()
        ' The godparents are entered for Erik 3.
        Dim fil As String = FamiljeDatabas(3)
        Pro(Sub()
                Fadder_Open(AktuellPerson, MouseButtons.Left)
                Assert.True(IsFormOpen(Fadder))
                ' Row 0 takes a person number and row 1 free text. They are stored as Ordning 1
                ' and 2 in Faddrar.
                Text_FadNr(0).Text = "2"
                Text_FadText(1).Text = "Gustav Lind, bonde i Tierp"
                OKFadder(Fadder)
            End Sub)
        Assert.Equal(2L, CLng(Värde(fil, "SELECT Fadder FROM Faddrar WHERE Personnr = 3 AND Ordning = 1")))
        Assert.Equal("Gustav Lind, bonde i Tierp", Värde(fil, "SELECT TextFält FROM Faddrar WHERE Personnr = 3 AND Ordning = 2"))
        ' After OK the window stays open and shows the rows again: the number row's text box shows
        ' a bracketed text naming Anna, person 2.
        Assert.True(IsFormOpen(Fadder))
        Assert.Equal("2", Text_FadNr(0).Text)
        Assert.StartsWith("(", Text_FadText(0).Text)
        Assert.Contains("Anna", Text_FadText(0).Text)
        Assert.Equal("Gustav Lind, bonde i Tierp", Text_FadText(1).Text)
    End Sub

    <Fact>
    Public Sub XTableSearchFindsTheMatchingRowsAndGoesToThePerson()
        Dim fil As String = FamiljeDatabas(3)
        Underhall(False)
        Pro(Sub()
                ' The input box is answered with "soldat", and the table is created as [1:Soldat].
                MedSvar(Sub() Tabell_LaggTill(fil, "Lägg till tabell"), "text:soldat")
                Underhall(True)
                Kör(fil, "INSERT INTO [1:Soldat] (Personnr, Ordning, Regemente, Rote) VALUES (1, 1, 'Upplands regemente', 'Berg'), (3, 1, 'Upplands regemente', 'Lind')")
                VisaNyPerson(AktuellPerson, 3)
                Ladda_SokXtabell(1, SokXtab1, MouseButtons.Left, "")
                Assert.True(IsFormOpen(SokXtab1))
                ' Label 13 reads Rote. Text box 7 takes the search text, and its lower-case "berg"
                ' matches Karl's row but not Lind's.
                Assert.Equal("Rote", Lab_SokX1(7 + 6).Text)
                Text_SokX1(7).Text = "berg"
                OKSokXTab(SokXtab1)
                Assert.Equal(1, SokXtab1LViewResultat.Items.Count)
                SokXtab1LViewResultat.Items(0).Selected = True
                ' Double-clicking the result moves the main window to Karl, although Erik was
                ' shown.
                ListView_DoubleClick(SokXtab1, SokXtab1LViewResultat, MouseButtons.Left)
            End Sub)
        Assert.Equal(1L, CLng(pRuta(0).Tag))
    End Sub
End Class
