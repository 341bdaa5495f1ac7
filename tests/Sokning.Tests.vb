''' <summary>Search: the search windows, their OK and a double-click on a hit.</summary>
Public Class SokningTests
    ''' <summary>
    ''' Returns the text of column nr for each row in display order, so a check sees both the values
    ''' and their order.
    ''' </summary>
    Private Shared Function Kolumn(lv As ListView, nr As Integer) As List(Of String)
        Return lv.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(nr).Text).ToList()
    End Function

    ''' <summary>
    ''' Selects the row first, because the shared double-click handler is then called with the form
    ''' and list just as a user's double-click would be.
    ''' </summary>
    Private Shared Sub Dubbelklick(f As Form, lv As ListView, rad As Integer)
        lv.Items(rad).Selected = True
        ListView_DoubleClick(f, lv, MouseButtons.Left)
    End Sub

    <Fact>
    Public Sub PersonSearchInLowerCaseFindsCapitalÅSortsAndGoesToThePerson()
        Dim fil As String = FamiljeDatabas()
        ' Persons 4 and 5 have first or last names that begin with Å, Ä or Ö, so case-insensitive
        ' matching of those letters is exercised.
        Kör(fil, "INSERT INTO Personer (Personnr, Kön, Förnamn, Efternamn) VALUES (4, 'Q', 'Åsa', 'Öberg'), (5, 'Q', 'Ärla', 'Berg')")
        Ladda_Sokning(MouseButtons.Left)
        ' Lower-case "åsa" in field 3 must match the capital Å of Åsa, and only her.
        Text_Sok(3).Text = "åsa"
        OKSokning(Sokning)
        Assert.Equal(1, SokningLViewResultat.Items.Count)
        ' Double-clicking the single hit must show person 4 in the first person box.
        Dubbelklick(Sokning, SokningLViewResultat, 0)
        Assert.Equal(4L, CLng(pRuta(0).Tag))
        ' The right-button clear empties the fields, so the first-name criterion does not narrow
        ' the next search.
        Form_Rensa(Sokning, MouseButtons.Right)
        ' The "%berg" pattern matches both Berg and Öberg; with sort field 3 set to "1", the first
        ' four hits are expected as persons 3, 1, 4 and 5.
        Text_Sok(4).Text = "%berg"
        Text_Sort(3).Text = "1"
        OKSokning(Sokning)
        Assert.Equal({3L, 1L, 4L, 5L}, SokningListPnr.Take(4).ToArray())
        ' A foster search in the copy lists in the copy.
        Kör(fil, "INSERT INTO Barn (Familjenr, Ordning, Personnr) VALUES (1, 2, -4)")
        ' The child row stores person 4 as -4 in family 1; the "fost" search in the copy must list
        ' that row as person 4 in both the number list and the result list.
        Ladda_Sokning_Kopia(MouseButtons.Left)
        Text_SokK(0).Text = "fost"
        OKSokningK(SokningK)
        Assert.Equal({4L}, SokningListPnrK)
        Assert.Equal(1, SokningLViewResultatK.Items.Count)
    End Sub

    <Fact>
    Public Sub FamilyParentMarriageTextGodparentAndPictureSearchesListTheirHits()
        Dim fil As String = FamiljeDatabas()
        ' A godparent row and a picture row for person 3 give each of those searches exactly one
        ' hit.
        Kör(fil, "INSERT INTO Faddrar (Personnr, Ordning, Fadder, TextFält) VALUES (3, 1, 2, '')")
        Kör(fil, "INSERT INTO Bilder (Personnr, Ordning, Bildnamn, Bildtext) VALUES (3, 1, 'erik.jpg', 'Erik som barn')")
        Pro(Sub()
                Ladda_SokFamilj(MouseButtons.Left)
                ' "karl" in family field 2 must give exactly one family.
                Text_SokFam(2).Text = "karl"
                OKSokFam(SokFamilj)
                Assert.Equal(1, SokFamLViewResultat.Items.Count)
                ' A family number range that is not a number is refused, not read as 0.
                Text_SokFam(2).Text = ""
                Text_SokFam(0).Text = "x-5"
                MedSvar(Sub() OKSokFam(SokFamilj), "OK")
                ' The list must be empty afterwards, so the earlier hit for "karl" is also cleared
                ' rather than kept.
                Assert.Equal(0, SokFamLViewResultat.Items.Count)
                Ladda_SokForalder(MouseButtons.Left)
                Text_SokFor(7).Text = "erik"
                OKSokForalder(SokForalder)
                ' Only at least one hit is required here, not an exact count.
                Assert.True(SokForLViewResultat.Items.Count >= 1)
                Ladda_SokVigsel(MouseButtons.Left)
                Text_SokVig(1).Text = "1874%"
                OKSokVig(SokVigsel)
                ' "1874%" must give two marriage rows whose column 4 reads M and then Q.
                Assert.Equal({"M", "Q"}, Kolumn(SokVigLViewResultat, 4))
                Ladda_SokText(MouseButtons.Left)
                Text_SokText(0).Text = "snickare"
                OKSokText(SokText)
                Assert.Equal(1, SokTextLViewResultat.Items.Count)
                Ladda_SokFadder(MouseButtons.Left)
                Text_SokFadd(1).Text = "anna"
                OKSokFadder(SokFadder)
                Assert.Equal(1, SokFaddLViewResultat.Items.Count)
                Ladda_SokBild(MouseButtons.Left)
                Text_SokBild(1).Text = "erik%"
                OKSokBild(SokBild)
                Assert.Equal(1, SokBildLViewResultat.Items.Count)
                ' Double-clicking the picture hit must go to its owner, person 3.
                Dubbelklick(SokBild, SokBildLViewResultat, 0)
                Assert.Equal(3L, CLng(pRuta(0).Tag))
            End Sub)
    End Sub
End Class

''' <summary>
''' Covers the search over several files, the statistics and saved searches.
''' </summary>
Public Class SokningMerTests
    <Fact>
    Public Sub MultiSearchListsTheHitsOfEachDatabaseInTheFolder()
        ' A new folder is used so the multi-search sees only the two databases created here.
        Dim katalog As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N"))).FullName
        Dim a As String = IO.Path.Combine(katalog, "a.ddb"), b As String = IO.Path.Combine(katalog, "b.ddb")
        NyDatabas()
        For Each fil As String In {a, b}
            ' Both files are created with Yes to the prompt and filled by Familj, so each holds
            ' the same family and one Karl.
            MedSvar(Sub() CreateDatabase_Tables(fil), "Yes")
            Familj(fil)
        Next
        VisaNyPerson(AktuellPerson, 1)
        Pro(Sub()
                Ladda_MultiSok(MouseButtons.Left)
                ' Only checkboxes whose text ends in ".ddb" are ticked, which selects the database
                ' files in the folder.
                For Each c As CheckBox In MultiSok.Controls.OfType(Of CheckBox)().Where(Function(x) x.Text.EndsWith(".ddb"))
                    c.Checked = True
                Next
                Text_MSok(3).Text = "karl"
                OKMultiSokning(MultiSok)
            End Sub)
        Dim träffar = SokMultiLViewResultat.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToList()
        ' With one Karl in each database, two hits are expected, their prefixes telling the two
        ' databases apart.
        Assert.Equal(2, träffar.Count)
        Assert.StartsWith("1: ", träffar(0))
        Assert.StartsWith("2: ", träffar(1))
    End Sub

    <Fact>
    Public Sub StatisticsCountThePersonsOfTheDatabase()
        FamiljeDatabas()
        Dim text As String = ""
        Pro(Sub()
                Ladda_Statistik(MouseButtons.Left)
                Statistik_Visa()
                text = Statistik.Controls.OfType(Of TextBox).First().Text
            End Sub)
        ' The statistics text must hold 3, 2 and 1 in that order, separated by tabs.
        Assert.Contains("3" & vbTab & "2" & vbTab & "1", text)
    End Sub

    <Fact>
    Public Sub ASavedSearchReopensWithItsFieldsAndIsRemoved()
        FamiljeDatabas()
        Pro(Sub()
                Ladda_Sokning(MouseButtons.Left)
                Text_Sok(3).Text = "Karl"
                Menyer_Sokval(Sokning, True)
                ' The name prompt of the save button is answered "Karlar", which must become the
                ' text of the first saved-search menu item.
                MedSvar(Sub() Tryck(tBtn_Sokning(2)), "text:Karlar")
                Assert.Equal("Karlar", Huvud.Sokinst1.Text)
                ' The search window is closed first, so reopening the saved search must fill the
                ' name field again by itself.
                Sokning.Close()
                Sokval_Oppna(1, MouseButtons.Left)
                Assert.Equal("Karl", Text_Sok(3).Text)
                ' Removing with Yes must both hide the menu item and delete the Namn value under
                ' the Sokval\Sokinst1 registry key.
                MedSvar(Sub() Sokval_TaBort(Huvud.Sokinst1, 1, MouseButtons.Right), "Yes")
                Assert.False(Huvud.Sokinst1.Visible)
                Assert.Null(My.Computer.Registry.GetValue(NyckelDefault & "Sokval\Sokinst1", "Namn", Nothing))
            End Sub)
    End Sub
End Class

''' <summary>
''' Covers the sorted list and the relation search, both opening the print preview.
''' </summary>
Public Class SorteringRelationTests
    <Fact>
    Public Sub SortedListOpensThePreviewWithTheChosenPersons()
        FamiljeDatabas(1)
        Pro(Sub()
                MedSvar(Sub()
                            Ladda_Sortering(MouseButtons.Left)
                            Text_SSok(4).Text = "berg"
                            Sortering_Starta()
                        End Sub, "OK")
            End Sub)
        Assert.True(IsFormOpen(Ppd))
        ' ModUtskrift.m is read after the preview opens, skipping null entries; the "berg" filter
        ' must keep Karl and leave out Anna.
        Dim rader = ModUtskrift.m.Where(Function(r) r IsNot Nothing).ToList()
        Assert.Contains(rader, Function(r) r.Contains("Karl"))
        Assert.DoesNotContain(rader, Function(r) r.Contains("Anna"))
    End Sub

    <Fact>
    Public Sub RelationSearchFindsTheCommonAncestorAndShowsItsChart()
        Dim fil As String = FamiljeDatabas(3)
        ' Brita, person 4, is added with order 2 in family 1, so she and person 3 share the same
        ' parents.
        Kör(fil, "INSERT INTO Personer (Personnr, Kön, Förnamn, Efternamn) VALUES (4, 'Q', 'Brita', 'Berg')")
        Kör(fil, "INSERT INTO Barn (Familjenr, Ordning, Personnr) VALUES (1, 2, 4)")
        Pro(Sub()
                Ladda_Relation(10, "Sök relation", MouseButtons.Left)
                Relation.txtPerson2.Text = "4"
                MedSvar(Sub() Relation_OK(Relation, MouseButtons.Left), "OK")
            End Sub)
        Assert.True(IsFormOpen(Ppd))
        ' The preview's title must name Karl Berg as the common ancestor of person 4 and the
        ' current person.
        Assert.Contains("Karl Berg", Ppd.Text)
    End Sub
End Class
