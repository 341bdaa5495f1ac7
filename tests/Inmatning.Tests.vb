''' <summary>Entry: Inmatning's windows and their OK (OKForm, as the OK button calls it).</summary>
Public Class InmatningTests
    <Fact>
    Public Sub NewPersonIsWrittenToPersonerAndShown()
        ' The database is empty, so the entry window proposes the number read back here.
        Dim fil As String = NyDatabas()
        Inmatning_Visa_Ny(0, MouseButtons.Left)
        Dim nr As String = Text_Inmat(0).Text
        Text_Inmat(3).Text = "Åsa"
        Text_Inmat(4).Text = "Berg"
        ' The typed date "1850 mars 05" is stored in ISO form, 1850-03-05.
        Text_Inmat(5).Text = "1850 mars 05"
        OKForm(Inmatning, MouseButtons.Left)
        Assert.Equal("Åsa", Värde(fil, "SELECT Förnamn FROM Personer WHERE Personnr = ?", nr))
        Assert.Equal("1850-03-05", Värde(fil, "SELECT Datum FROM Personer WHERE Personnr = ?", nr))
        ' After OK the main window shows the new person.
        Assert.Equal(CLng(nr), CLng(pRuta(0).Tag))
    End Sub

    <Fact>
    Public Sub FatherSpouseAndSonAreLinkedInFamiljerAndBarn()
        Dim fil As String = FamiljeDatabas(1)
        ' Kind 1 adds a father to the shown person, Karl. The new family in Familjer has Karl as
        ' its child.
        Inmatning_Visa_Ny(1, MouseButtons.Left)
        Dim far As Long = CLng(Text_Inmat(0).Text)
        Text_Inmat(3).Text = "Per"
        OKForm(Inmatning, MouseButtons.Left)
        Dim farsFamilj As Object = Värde(fil, "SELECT Familjenr FROM Familjer WHERE Personnr = ?", far)
        Assert.Equal(1L, CLng(Värde(fil, "SELECT Personnr FROM Barn WHERE Familjenr = ?", farsFamilj)))

        VisaNyPerson(AktuellPerson, 3)
        ' Kind 13 adds a wife to Erik, so Erik and Maria share a Familjer number.
        Inmatning_Visa_Ny(13, MouseButtons.Left)
        Dim maka As Long = CLng(Text_Inmat(0).Text)
        Text_Inmat(3).Text = "Maria"
        OKForm(Inmatning, MouseButtons.Left)
        Dim familj As Long = CLng(Värde(fil, "SELECT Familjenr FROM Familjer WHERE Personnr = 3"))
        Assert.Equal(familj, CLng(Värde(fil, "SELECT Familjenr FROM Familjer WHERE Personnr = ?", maka)))

        VisaNyPerson(AktuellPerson, 3)
        ' Kind 14 adds a son, who lands in that same family.
        Inmatning_Visa_Ny(14, MouseButtons.Left)
        Dim son As Long = CLng(Text_Inmat(0).Text)
        Text_Inmat(3).Text = "Olof"
        OKForm(Inmatning, MouseButtons.Left)
        Assert.Equal(familj, CLng(Värde(fil, "SELECT Familjenr FROM Barn WHERE Personnr = ?", son)))
        VisaNyPerson(AktuellPerson, son)
        ' Shown from the son, box 1 holds the father, Erik, and box 2 the mother, Maria.
        Assert.Equal(3L, CLng(pRuta(1).Tag))
        Assert.Equal(maka, CLng(pRuta(2).Tag))
    End Sub

    <Fact>
    Public Sub AnEntryWithoutNumberOrWithATakenNumberWritesNothing()
        Dim fil As String = FamiljeDatabas(1)
        Inmatning_Visa_Ny(0, MouseButtons.Left)
        Text_Inmat(3).Text = "Nils"
        ' Number 2 is Anna's. The notice is answered OK and Anna's row is left as it was.
        Text_Inmat(0).Text = "2"
        MedSvar(Sub() OKForm(Inmatning, MouseButtons.Left), "OK")
        Assert.Equal("Anna", Värde(fil, "SELECT Förnamn FROM Personer WHERE Personnr = 2"))
        ' With no number, OK writes nothing and no message box is answered. The count stays at the
        ' fixture's three.
        Text_Inmat(0).Text = ""
        OKForm(Inmatning, MouseButtons.Left)
        Assert.Equal(3L, CLng(Värde(fil, "SELECT COUNT(*) FROM Personer")))
    End Sub

    <Fact>
    Public Sub MarriageDateParishAndTextAreStoredAndShownOnTheFamilyBox()
        Dim fil As String = FamiljeDatabas(3)
        ' This opens the marriage of family 1, Karl and Anna.
        Vigsel_Visa(1, 1, MouseButtons.Left)
        Text_Vigsel(1).Text = "1874-06-14"
        Text_Vigsel(2).Text = "Uppsala domkyrkoförsamling"
        ' Box antalVigFält holds free text, which goes to Vigtext rather than Vigslar.
        Text_Vigsel(antalVigFält).Text = "Vigda av kyrkoherden"
        OKForm(Vigsel, MouseButtons.Left)
        Assert.Equal("1874-06-14", Värde(fil, "SELECT Datum FROM Vigslar WHERE Familjenr = 1"))
        Assert.Equal("Vigda av kyrkoherden", Värde(fil, "SELECT TextFält FROM Vigtext WHERE Familjenr = 1"))
        VisaNyPerson(AktuellPerson, 3)
        ' With Erik shown, vRuta(0) shows his parents' marriage with the new date.
        Assert.Contains("1874-06-14", vRuta(0).Text)
    End Sub

    <Fact>
    Public Sub NotesRunningTextAndMemoAreStoredAndShownAgain()
        Dim fil As String = FamiljeDatabas(1)
        ' Karl's note Snickare fills row 0. Row 1 is empty, and what is typed there is stored as
        ' Ordning 2.
        Ladda_Notis(1, MouseButtons.Left)
        Assert.Equal("Snickare", Text_Notis(0).Text)
        Text_Notis(1).Text = "Torpare"
        OKForm(Notis, MouseButtons.Left)
        Assert.Equal("Torpare", Värde(fil, "SELECT TextFält FROM Notis WHERE Personnr = 1 AND Ordning = 2"))
        Assert.Equal("Torpare", Text_Notis(1).Text)
        Ladda_LopText(1, MouseButtons.Left)
        LopTextText.Text = "Född i Uppsala."
        OKForm(LopText, MouseButtons.Left)
        ' The window is closed and reopened, so the text shown is read back from the file.
        LopText.Close()
        Ladda_LopText(1, MouseButtons.Left)
        Assert.Equal("Född i Uppsala.", LopTextText.Text)
        ' The memo is opened under Pro.
        Pro(Sub()
                Ladda_Memo(1, MouseButtons.Left)
                MemoTextText.Text = "Kolla bouppteckningen."
                OKForm(MemoText, MouseButtons.Left)
            End Sub)
        Assert.Equal("Kolla bouppteckningen.", Värde(fil, "SELECT TextFält FROM Memo WHERE Personnr = 1"))
    End Sub

    <Fact>
    Public Sub MemoryNoteIsStoredInReftextAndShownAgain()
        Dim fil As String = FamiljeDatabas(1)
        ' The memory note is keyed by its ID, 'Att göra', in Reftext.
        MinnesAnt_Visa("Att göra", MouseButtons.Left)
        Text_Reftext(1).Text = "Besök arkivet"
        OKForm(RefTextInmat, MouseButtons.Left)
        Assert.Equal("Besök arkivet", Värde(fil, "SELECT RefText FROM Reftext WHERE ID = 'Att göra'"))
        RefTextInmat.Close()
        MinnesAnt_Visa("Att göra", MouseButtons.Left)
        Assert.Equal("Besök arkivet", Text_Reftext(1).Text)
    End Sub

    <Fact>
    Public Sub XTableRowEnteredForThePersonIsStoredAndShownAgain()
        Dim fil As String = FamiljeDatabas(1)
        Underhall(False)
        Pro(Sub()
                ' The new table is created as [1:Soldat].
                MedSvar(Sub() Tabell_LaggTill(fil, "Lägg till tabell"), "text:soldat")
                Underhall(True)
                VisaNyPerson(AktuellPerson, 1)
                Ladda_XTabell_Prep(AktuellPerson, 1, MouseButtons.Left)
                ' Box 2 is stored in the Regemente column.
                Text_XFält1(2).Text = "Upplands regemente"
                OKForm(XTab1, MouseButtons.Left)
                XTab1.Close()
                ' Reopening reads the stored row back into box 2.
                Ladda_XTabell_Prep(AktuellPerson, 1, MouseButtons.Left)
            End Sub)
        Assert.Equal("Upplands regemente", Värde(fil, "SELECT Regemente FROM [1:Soldat] WHERE Personnr = 1"))
        Assert.Equal("Upplands regemente", Text_XFält1(2).Text)
    End Sub
End Class

Public Class InmatningMerTests
    <Fact>
    Public Sub PicturesAreListedWithCaptionReorderedAndRemoved()
        Dim fil As String = FamiljeDatabas(1)
        Pro(Sub()
                Ladda_BildTab(1, MouseButtons.Left)
                Text_BildNamn(0).Text = "/tmp/gard.jpg"
                Text_BildText(0).Text = "Gården"
                Text_BildNamn(1).Text = "/tmp/kyrka.jpg"
                ' After OK, row 0 is stored as Ordning 1 and the window shows the rows again.
                OKForm(BildTab, MouseButtons.Left)
                Assert.Equal("Gården", Värde(fil, "SELECT Bildtext FROM Bilder WHERE Personnr = 1 AND Ordning = 1"))
                Assert.Equal("/tmp/kyrka.jpg", Text_BildNamn(1).Text)
                ' Moving kyrka to row 0 and clearing row 1 leaves kyrka as the only row.
                Text_BildNamn(0).Text = "/tmp/kyrka.jpg"
                Text_BildText(0).Text = ""
                Text_BildNamn(1).Text = ""
                OKForm(BildTab, MouseButtons.Left)
            End Sub)
        Assert.Equal({"/tmp/kyrka.jpg"}, Rader(fil, "SELECT Bildnamn FROM Bilder WHERE Personnr = 1").Select(Function(r) CStr(r(0))).ToArray())
    End Sub

    <Fact>
    Public Sub ThePictureShownLargeIsSavedAndAddedAsTheNewestPicture()
        Dim fil As String = FamiljeDatabas(1)
        ' Each picture in a folder of its own: the file dialog lists the folder it last used.
        Dim namn() As String = Enumerable.Range(0, 3).Select(Function(i) IO.Path.Combine(IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N"))).FullName, "bild.jpg")).ToArray()
        For i As Integer = 0 To 1
            ' The two pictures are 40 and 30 wide, so the saved file's width shows which one was
            ' large.
            Using b As New Bitmap(40 - 10 * i, 30)
                b.Save(namn(i), Imaging.ImageFormat.Jpeg)
            End Using
            Kör(fil, "INSERT INTO Bilder (Personnr, Ordning, Bildnamn) VALUES (1, " & (i + 1) & ", '" & namn(i) & "')")
        Next
        Pro(Sub()
                Ladda_Bilder(1, MouseButtons.Left)
                TogglaLage(0, 1)
                ' The save dialog gets the third path and its Save button.
                MedSvar(Sub() SparaBild(Bilder), "fil:" & namn(2))
            End Sub)
        Using b As New Bitmap(namn(2))
            Assert.Equal(30, b.Width)
        End Using
        ' The saved picture is added after the two existing ones, as Ordning 3.
        Assert.Equal(namn(2), Värde(fil, "SELECT Bildnamn FROM Bilder WHERE Personnr = 1 AND Ordning = 3"))
    End Sub

    <Fact>
    Public Sub WebAddressAndHeadingAreStoredInPerswebAndListed()
        Dim fil As String = FamiljeDatabas(1)
        Ladda_PersWeb(AktuellPerson, MouseButtons.Left)
        ' The table window is opened from the person web window.
        Ladda_PersWebTabell(PersWebBild, MouseButtons.Left)
        Text_PersWebNamn(0).Text = "https://sok.riksarkivet.se/"
        Text_PersWebText(0).Text = "Riksarkivet"
        OKForm(PersWebTabell, MouseButtons.Left)
        Assert.Equal("Riksarkivet", Värde(fil, "SELECT Rubrik FROM Persweb WHERE Personnr = 1"))
        ' The address appears in the person web window's list.
        Assert.Contains("https://sok.riksarkivet.se/", PersWebCombo.Items.Cast(Of Object).Select(Function(o) CStr(o)))
    End Sub

    <Fact>
    Public Sub ASourceIsAddedListedAndEdited()
        Dim fil As String = FamiljeDatabas(1)
        Pro(Sub()
                ' An empty ID opens a blank source.
                Ladda_ReferensText("", MouseButtons.Left)
                Text_Referens(0).Text = "Uppsala domkyrkoförsamling C:12"
                Text_Referens(1).Text = "Födde och döpte 1848-1852"
                OKForm(ReferensInmat, MouseButtons.Left)
                Ladda_ReferensLista(tb(12), MouseButtons.Left)
                Assert.Contains("Uppsala domkyrkoförsamling C:12", ReferensListView.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
                ' Opening it by its ID edits the same row, so the text changes instead of a second
                ' row being added.
                Ladda_ReferensText("Uppsala domkyrkoförsamling C:12", MouseButtons.Left)
                Text_Referens(1).Text = "Födde och döpte 1848-1855"
                OKForm(ReferensInmat, MouseButtons.Left)
            End Sub)
        Assert.Equal("Födde och döpte 1848-1855", Värde(fil, "SELECT Referens FROM Referens WHERE ID = 'Uppsala domkyrkoförsamling C:12'"))
    End Sub

    <Fact>
    Public Sub UndoRemovesTheNewPerson()
        Dim fil As String = FamiljeDatabas(1)
        Inmatning_Visa_Ny(0, MouseButtons.Left)
        Dim nr As Long = CLng(Text_Inmat(0).Text)
        Text_Inmat(3).Text = "Tillfällig"
        OKForm(Inmatning, MouseButtons.Left)
        Assert.Equal(1L, CLng(Värde(fil, "SELECT COUNT(*) FROM Personer WHERE Personnr = ?", nr)))
        ' Ångra asks for confirmation, which is answered Yes.
        MedSvar(Sub() Ångra(), "Yes")
        Assert.Equal(0L, CLng(Värde(fil, "SELECT COUNT(*) FROM Personer WHERE Personnr = ?", nr)))
    End Sub

    <Fact>
    Public Sub CopyOnThePersonWindowWritesKopieraGedAndTheClipboard()
        Dim fil As String = FamiljeDatabas(1)
        ' Karl is exported to Kopiera.ged in the database's folder, and the clipboard gets a text
        ' that ends in the file's name.
        Export_Kopiering(1)
        Dim ged As String = FilKatalog(fil) & "Kopiera.ged"
        Assert.Contains("Karl/Berg/", IO.File.ReadAllText(ged.Replace("\", "/")))
        Assert.EndsWith("Kopiera.ged", Clipboard.GetText())
    End Sub

    <Fact>
    Public Sub CutCopyPasteAndSelectAllWorkOnTheActiveTextBox()
        FamiljeDatabas(1)
        Ladda_Notis(1, MouseButtons.Left)
        Dim ruta As TextBox = Text_Notis(1)
        ' OnMouseUp is protected, so it is called by reflection as a mouse release on the box. The
        ' menus act on the box marked this way.
        Dim släpp = GetType(Control).GetMethod("OnMouseUp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Notis.Activate()
        Notis.ActiveControl = ruta
        ruta.Text = "Torpare"
        släpp.Invoke(ruta, {New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)})
        Huvud.SelectAllMenu.PerformClick()
        Assert.Equal("Torpare", ruta.SelectedText)
        släpp.Invoke(ruta, {New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)})
        Huvud.CopyMenu.PerformClick()
        ' Copy puts "Torpare" on the clipboard before Cut empties the box.
        Huvud.CutMenu.PerformClick()
        Assert.Equal("", ruta.Text)
        Huvud.PasteMenu.PerformClick()
        ' Two pastes of the copied text give it twice.
        Huvud.PasteMenu.PerformClick()
        Assert.Equal("TorpareTorpare", ruta.Text)
    End Sub
End Class
