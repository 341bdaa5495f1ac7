Imports System.IO

''' <summary>Maintenance: the table and field views and what is done from them.</summary>
Public Class UnderhallTests
    ''' <summary>
    ''' Returns label texts in control order; the tests find table cells by fixed offsets in this
    ''' flat list.
    ''' </summary>
    Private Shared Function Texter(f As Form) As List(Of String)
        Return f.Controls.OfType(Of Label).Select(Function(l) l.Text).ToList()
    End Function

    ''' <summary>
    ''' Creates the family database and then calls Underhall(False); it returns the database path.
    ''' </summary>
    Private Shared Function Underhåll() As String
        Dim fil As String = FamiljeDatabas()
        Underhall(False)
        Return fil
    End Function

    <Fact>
    Public Sub TableViewListsTablesWithFieldAndRowCountsAndTheFieldListShowsTypeAndLength()
        Underhåll()
        Dim t As List(Of String) = Texter(UnderHTabell)
        Dim i As Integer = t.IndexOf("Personer")
        ' The labels are read as three leading labels plus three columns of n each, so the field
        ' count sits n + 1 after the table name and the row count 2n + 2 after; with 57 labels, n
        ' is 18, giving offsets of 19 and 38.
        Dim n As Integer = (t.Count - 3) \ 3
        Assert.Equal("18", t(i + n + 1))
        Assert.Equal("3", t(i + 2 * n + 2))
        UnderHFalt_Visa("Personer", MouseButtons.Left)
        Dim f As List(Of String) = Texter(UnderHFalt)
        Dim j As Integer = f.IndexOf("Förnamn")
        ' In the field view the type sits 19 labels after the field name and the length 38 after.
        Assert.Equal("Text", f(j + 19))
        Assert.Equal("100", f(j + 38))
        Assert.Equal("Heltal", f(f.IndexOf("Personnr") + 19))
    End Sub

    <Fact>
    Public Sub GridEditAndRowDeleteChangeTheFile()
        Dim fil As String = Underhåll()
        UnderHFalt_Grid("Personer")
        Dim grid As DataGridView = AnaGrid.Controls.OfType(Of DataGridView).First()
        grid.CurrentCell = grid.Rows(0).Cells("Förnamn")
        grid.CurrentCell.Value = "Carl"
        ' OnCellEndEdit is protected; invoking it for the edited cell in row 0 commits "Carl" to
        ' the file.
        Dim slut = GetType(DataGridView).GetMethod("OnCellEndEdit", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        slut.Invoke(grid, {New DataGridViewCellEventArgs(3, 0)})
        Assert.Equal("Carl", Värde(fil, "SELECT Förnamn FROM Personer WHERE Personnr = 1"))
        grid.CurrentCell = grid.Rows(2).Cells(0)
        ' Delete on the third row, confirmed with Yes, must leave two of the three persons.
        MedSvar(Sub() GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(grid, {New KeyEventArgs(Keys.Delete)}), "Yes")
        Assert.Equal(2L, CLng(Värde(fil, "SELECT COUNT(*) FROM Personer")))
    End Sub

    <Fact>
    Public Sub FieldsAreRenamedAddedAndDeleted()
        Dim fil As String = Underhåll()
        FaltNamnAndring("Personer", "Adress", "Bostad")
        FaltSattInFalt("Personer", "Yrke")
        FaltTabortfalt("Personer", "Beteckning")
        Dim kolumner As List(Of String) = Rader(fil, "PRAGMA table_info(Personer)").Select(Function(r) CStr(r(1))).ToList()
        Assert.Contains("Bostad", kolumner)
        Assert.Contains("Yrke", kolumner)
        Assert.DoesNotContain("Adress", kolumner)
        Assert.DoesNotContain("Beteckning", kolumner)
        Assert.Contains("Yrke", Texter(UnderHFalt))
        ' Renaming to an empty name must be refused, so Bostad stays.
        FaltNamnAndring("Personer", "Bostad", "")
        Assert.Contains("Bostad", Rader(fil, "PRAGMA table_info(Personer)").Select(Function(r) CStr(r(1))))
    End Sub

    <Fact>
    Public Sub LengthenedFieldShowsItsLengthKeepsLongValuesAndRefusesOutOfRangeLengths()
        Dim fil As String = Underhåll()
        UnderHFalt_Visa("Personer", MouseButtons.Left)
        FaltLangd_Ladda("Församling", "100", MouseButtons.Left)
        Text_fLangd(0).Text = "300"
        FaltLangdAndring()
        ' A length of 300 is refused and the shown length stays 100; 200 is then accepted.
        Assert.Equal("100", Texter(UnderHFalt)(Texter(UnderHFalt).IndexOf("Församling") + 38))
        FaltLangd_Ladda("Församling", "100", MouseButtons.Left)
        Text_fLangd(0).Text = "200"
        FaltLangdAndring()
        Assert.Equal("200", Texter(UnderHFalt)(Texter(UnderHFalt).IndexOf("Församling") + 38))
        Underhall(True)
        VisaNyPerson(AktuellPerson, 1)
        Inmatning_Visa(pRuta(0), MouseButtons.Left)
        ' 150 characters is over the old 100 but within the new 200, so the value must be stored
        ' whole through the person entry form.
        Dim lång As String = New String("x"c, 150)
        Text_Inmat(7).Text = lång
        OKInmatning(Inmatning, MouseButtons.Left)
        Assert.Equal(lång, Värde(fil, "SELECT Församling FROM Personer WHERE Personnr = 1"))
    End Sub

    <Fact>
    Public Sub GeneralReplaceChangesTheTextInEveryMatchingRow()
        Dim fil As String = Underhåll()
        FaltGenerellAndring_Ladda("Församling", MouseButtons.Left)
        ' Lab_Gen(4) names the table, Text_Gen(0) the text to find and Text_Gen(1) its
        ' replacement.
        Lab_Gen(4).Text = "Personer"
        Text_Gen(0).Text = "Uppsala"
        Text_Gen(1).Text = "Uppsala domkyrkoförsamling"
        MedSvar(Sub() FaltGenerellAndring(), "OK")
        Assert.Equal(2L, CLng(Värde(fil, "SELECT COUNT(*) FROM Personer WHERE Församling = 'Uppsala domkyrkoförsamling'")))
        ' Only the matched "ier" is replaced, so Tierp in person 2's parish becomes "Tyrp".
        Text_Gen(0).Text = "%ier%"
        Text_Gen(1).Text = "yr"
        MedSvar(Sub() FaltGenerellAndring(), "OK")
        Assert.Equal("Tyrp", Värde(fil, "SELECT Församling FROM Personer WHERE Personnr = 2"))
    End Sub

    <Fact>
    Public Sub CompactWritesACopyWithTheSameRowsAndOffersToOpenIt()
        Dim fil As String = FamiljeDatabas()
        ' The OK and then Yes answers lead to the copy being opened, which shows in DBName.
        MedSvar(Sub() PackaDatabas("Packa databas", MouseButtons.Left), "OK", "Yes")
        ' The 4-character ".ddb" is cut off and "_2.ddb" appended, so "x.ddb" gives "x_2.ddb".
        Dim kopia As String = fil.Substring(0, fil.Length - 4) & "_2.ddb"
        Assert.Equal(3L, CLng(Värde(kopia, "SELECT COUNT(*) FROM Personer")))
        Assert.Equal(kopia, DBName)
        ' A second pack of the same file finds the copy there: the error is shown, nothing opened.
        OppnaDatabas(fil)
        MedSvar(Sub() PackaDatabas("Packa databas", MouseButtons.Left), "OK", "Yes")
        Assert.Equal(fil, DBName)
    End Sub

    <Fact>
    Public Sub VerifyRemovesRowsThatPointAtMissingPersons()
        Dim fil As String = FamiljeDatabas()
        ' Rows pointing at the absent persons 99 and 98, and a note for person 0, are what
        ' verification has to handle.
        Kör(fil, "INSERT INTO Notis (Personnr, Ordning, TextFält) VALUES (99, 1, 'Ingen')")
        Kör(fil, "INSERT INTO Barn (Familjenr, Ordning, Personnr) VALUES (1, 2, 98)")
        Kör(fil, "INSERT INTO Notis (Personnr, Ordning, TextFält) VALUES (0, 1, 'Noll')")
        Verifiera_Ladda("Verifiera databas", MouseButtons.Left)
        MedSvar(Sub() VerifieraDatabas("Verifiera databas", MouseButtons.Left), "OK", "Yes")
        ' The person-0 note must be reported in a Reftext row whose ID begins "VerData ", while
        ' the rows for 99 and 98 are removed and person 1's note is kept.
        Assert.Contains("Notis personnr 0", CStr(Värde(fil, "SELECT RefText FROM Reftext WHERE ID LIKE 'VerData %'")))
        Assert.Equal(0L, CLng(Värde(fil, "SELECT COUNT(*) FROM Notis WHERE Personnr = 99")))
        Assert.Equal(0L, CLng(Värde(fil, "SELECT COUNT(*) FROM Barn WHERE Personnr = 98")))
        Assert.Equal(1L, CLng(Värde(fil, "SELECT COUNT(*) FROM Notis WHERE Personnr = 1")))
    End Sub

    <Fact>
    Public Sub DatabaseInformationIsSavedAndShownAgain()
        Dim fil As String = FamiljeDatabas()
        DatabasInfo_Ladda("Databasinfo", MouseButtons.Left)
        ' Boxes are ordered by Top so the first is the topmost, whatever the control order.
        Dim rutor = DataBasInfo.Controls.OfType(Of TextBox).OrderBy(Function(t) t.Top).ToList()
        rutor(0).Text = "Greta Lind"
        DatabasInfo_Spara(DataBasInfo)
        ' Closing and reloading shows the value comes back from storage, not from the open form.
        DataBasInfo.Close()
        DatabasInfo_Ladda("Databasinfo", MouseButtons.Left)
        Assert.Equal("Greta Lind", DataBasInfo.Controls.OfType(Of TextBox).OrderBy(Function(t) t.Top).First().Text)
    End Sub
End Class

''' <summary>
''' Covers adding, restoring and dropping tables from the maintenance view.
''' </summary>
Public Class TabellTests
    <Fact>
    Public Sub AMissingStandardTableIsAddedAgainAndAnXTableIsDropped()
        Dim fil As String = FamiljeDatabas()
        ' Dropping Antavla leaves a standard table missing for the add to restore.
        Kör(fil, "DROP TABLE Antavla")
        Underhall(False)
        Pro(Sub()
                TabellNamn(fil, Nothing)
                ' The lower-case answer "antavla" must restore the table as "Antavla".
                MedSvar(Sub() Tabell_LaggTill(fil, "Lägg till tabell"), "text:antavla")
                Assert.Contains("Antavla", Tabeller(fil))
                ' A name that is not a standard table, "soldat", must give a numbered table
                ' "1:Soldat"; removing with the answer "1" then drops it.
                MedSvar(Sub() Tabell_LaggTill(fil, "Lägg till tabell"), "text:soldat")
                Assert.Contains("1:Soldat", Tabeller(fil))
                MedSvar(Sub() Tabell_TaBort("Ta bort tabell"), "text:1")
                Assert.DoesNotContain("1:Soldat", Tabeller(fil))
                MedSvar(Sub() Tabell_LaggTill(fil, "Lägg till tabell"), "text:6, 2", "OK")
                Assert.Equal(9, SkapaXTabell.Controls.OfType(Of TextBox).Count())
                ' Notes in the old layout, and a table of the new name that takes no rows: the old stays.
                Kör(fil, "CREATE TABLE Gamla (Personnr INTEGER, N1 TEXT, N2 TEXT, N3 TEXT, N4 TEXT, N5 TEXT, N6 TEXT, N7 TEXT, N8 TEXT, N9 TEXT, N10 TEXT)")
                ' Notis is rebuilt in the wide layout with columns N1 to N10, the old note text
                ' going into N1, and an empty Notiser table is created beside it.
                Kör(fil, "INSERT INTO Gamla (Personnr, N1) SELECT Personnr, TextFält FROM Notis")
                Kör(fil, "DROP TABLE Notis")
                Kör(fil, "ALTER TABLE Gamla RENAME TO Notis")
                Kör(fil, "CREATE TABLE Notiser (Personnr INTEGER, Rad TEXT)")
                MedSvar(Sub() Tabell_LaggTill(fil, "Lägg till tabell"), "text:notis")
                ' After "notis" is added, the old Notis must still hold person 1's note, and tb(3)
                ' must still name Notis.
                Assert.Equal("Snickare", Värde(fil, "SELECT N1 FROM Notis WHERE Personnr = 1"))
                Assert.Equal("Notis", tb(3))
            End Sub)
    End Sub

    <Fact>
    Public Sub ASecondXTableWithFewerFieldsGetsOnlyItsOwnFields()
        Dim fil As String = FamiljeDatabas()
        Underhall(False)
        Pro(Sub()
                For Each fält As String() In {New String() {"Bouppteckning", "Datum", "Tillgångar", "Skulder", "Behållning", "Förrättare", "Källa"}, New String() {"Gård", "Gårdsnamn", "Socken", "Mantal"}}
                    ' The answer is the field count and 1: Bouppteckning's six fields give "6,1",
                    ' and Gård's three give "3,1".
                    MedSvar(Sub() Tabell_LaggTill(fil, "Lägg till tabell"), "text:" & (fält.Length - 1) & ",1", "OK")
                    Dim rutor = SkapaXTabell.Controls.OfType(Of TextBox).OrderBy(Function(t) t.Top).ToList()
                    ' The topmost box takes the table name, the next box is left alone, and the
                    ' fields fill the boxes from index 2.
                    rutor(0).Text = fält(0)
                    For i As Integer = 1 To fält.Length - 1
                        rutor(i + 1).Text = fält(i)
                    Next
                    Tryck(SkapaXTabell.Controls.OfType(Of ToolStrip).First().Items(0))
                Next
                Dim gård As String = Tabeller(fil).First(Function(t) t.EndsWith(":Gård"))
                ' The Gård table must get Personnr plus its own three fields, none of the six from
                ' the first table.
                Assert.Equal({"Personnr", "Gårdsnamn", "Socken", "Mantal"}, Rader(fil, "PRAGMA table_info([" & gård & "])").Select(Function(r) CStr(r(1))))
            End Sub)
    End Sub

    <Fact>
    Public Sub InLightAddTableOnlyShowsTheKeyPrompt()
        Dim fil As String = FamiljeDatabas()
        Kör(fil, "DROP TABLE Antavla")
        Underhall(False)
        MedSvar(Sub() Tabell_LaggTill(fil, "Lägg till tabell"), "text:antavla")
        ' In Light the answer "antavla" must not bring back the table, and skarp must remain
        ' False.
        Assert.DoesNotContain("Antavla", Tabeller(fil))
        Assert.False(skarp)
    End Sub
End Class
