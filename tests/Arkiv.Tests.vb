Imports System.IO

''' <summary>The File menu: new, open, close, export and import, other database, text window, exit.</summary>
Public Class ArkivTests
    <Fact>
    Public Sub OpenFromASlashFolderShowsTheStartUpPersonAndTheRecentListReopensIt()
        Dim fil As String = FamiljeDatabas(3)
        ' The asserts expect closing to clear DBName and put the path in the first recent-file
        ' item, and the same close command, pressed with nothing open, to reopen that file with
        ' person 3 shown first.
        Tryck(Huvud.StangDatabasMenu)
        Assert.Equal("", DBName)
        Assert.Equal(fil, Huvud.Senast1Menu.Text)
        Tryck(Huvud.StangDatabasMenu)
        Assert.Equal(fil, DBName)
        Assert.Equal(3L, CLng(pRuta(0).Tag))
        ' FilKatalog returns the folder with its trailing separator, keeping slashes for a slash
        ' path and backslashes for a Windows-style one, so C:\Data\slakt.ddb gives C:\Data\ on any
        ' system.
        Assert.Equal(FilKatalog(fil), Path.GetDirectoryName(fil) & "/")
        Assert.Equal("C:\Data\", FilKatalog("C:\Data\slakt.ddb"))
        Dim annan As String = FamiljeDatabas(2)
        OppnaDatabas(fil)
        ' OnDragDrop is protected on Form, so reflection with NonPublic and Instance reaches it;
        ' dropping annan and answering Yes switches to that file, whose first box then shows
        ' person 2.
        Dim släpp = GetType(Form).GetMethod("OnDragDrop", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        MedSvar(Sub() släpp.Invoke(Huvud, {New DragEventArgs(New DataObject(DataFormats.FileDrop, {annan}), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy)}), "Yes")
        Assert.Equal(annan, DBName)
        Assert.Equal(2L, CLng(pRuta(0).Tag))
    End Sub

    <Fact>
    Public Sub ExportWritesTheFamilyAndImportReadsItBack()
        Dim fil As String = FamiljeDatabas()
        Pro(Sub()
                Ladda_Export(MouseButtons.Left)
                ' The proposed export name is ged1.ged in the open database's folder; the test
                ' then writes to a unique temp file instead, with * in the person field.
                Assert.Equal(FilKatalog(fil) & "ged1.ged", Export.txtFilnamn.Text)
                Dim ged As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".ged")
                Export.txtFilnamn.Text = ged
                Export.txtPersonnr.Text = "*"
                Export_OK()
                Dim text As String = File.ReadAllText(ged)
                Assert.Contains("1 FILE " & Path.GetFileName(fil), text)
                Assert.Contains("Karl", text)
                Assert.Contains("2 DATE 12 JUN 1874", text)
                ' An occupation, with no X table Yrke, becomes a note.
                File.WriteAllText(ged, text.Replace("1 EVEN Snickare", "1 OCCU Snickare"))

                Dim ny As String = NyDatabas()
                Ladda_Import(MouseButtons.Left)
                Import.txtFilnamn.Text = ged
                Import_OK()
                ' Importing into a fresh database must give all three persons, Erik linked through
                ' Barn, and the rewritten OCCU line as a note prefixed Yrke.
                Assert.Equal(3L, CLng(Värde(ny, "SELECT COUNT(*) FROM Personer")))
                Assert.Equal("Erik", Värde(ny, "SELECT p.Förnamn FROM Barn b JOIN Personer p ON p.Personnr = b.Personnr"))
                Assert.Equal("Yrke: Snickare", Värde(ny, "SELECT TextFält FROM Notis"))
            End Sub)
    End Sub
End Class

Public Class ArkivFilTests
    <Fact>
    Public Sub NewDatabaseChosenInTheDialogGetsItsTablesAndAnExistingNameIsRefused()
        FamiljeDatabas()
        Dim fil As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".ddb")
        MedSvar(Sub() Huvud.NyDatabasMenu.PerformClick(), "fil:" & fil, "Yes")
        Assert.Equal(fil, DBName)
        ' Answered with the path and Yes, the new-database command opens the new file with 18
        ' tables in it.
        Assert.Equal(18, Tabeller(fil).Count)
        Dim senast As Date = File.GetLastWriteTime(fil)
        ' Choosing the same path again, with an extra OK answered, leaves DBName and the file's
        ' last write time unchanged, so the existing file is refused without being rewritten.
        MedSvar(Sub() Huvud.NyDatabasMenu.PerformClick(), "fil:" & fil, "Yes", "OK")
        Assert.Equal(fil, DBName)
        Assert.Equal(senast, File.GetLastWriteTime(fil))
        ' After the refusal, closing the person window still asks first.
        MedSvar(Sub() AktuellPerson.Close(), "No")
        Assert.True(IsFormOpen(AktuellPerson))
    End Sub

    <Fact>
    Public Sub TextImportAddsThePersonWithDatesPlacesAndTheSexOfTheFirstName()
        Dim fil As String = NyDatabas()
        TillbehörKopia()
        Dim txt As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".txt")
        File.WriteAllLines(txt, {"Person- och lokalhistoriskt forskarcentrum", "döda, i Uppsala", "post: 1",
                                 "Lind, Ivar", "född 1820", "död 12/3 1890 i Tierp", "källa: Tierp F:1"},
                           Text.Encoding.GetEncoding(28591))
        Pro(Sub()
                Ladda_ImportText(MouseButtons.Left)
                ImportText.txtFilnamn.Text = txt
                ImportText_OK()
            End Sub)
        ' Exactly one person must result, with the first name Ivar read as male and the death
        ' parish taken from the död line.
        Dim rad As Object() = Rader(fil, "SELECT Förnamn, Efternamn, Kön, DödFörsamling FROM Personer").Single()
        Assert.Equal({"Ivar", "Lind", "M", "Tierp"}, rad.Select(Function(v) CStr(v)).ToArray())
    End Sub

    <Fact>
    Public Sub PersonsFromAnotherDatabaseAreAddedRenumberedAndTempGedIsGone()
        Dim annan As String = FamiljeDatabas()
        Dim fil As String = FamiljeDatabas()
        Pro(Sub()
                Ladda_FrAnnan(MouseButtons.Left)
                FrAnnan.txtFilnamn.Text = annan
                FrAnnan.txtPersonnr.Text = "*"
                FrAnnan.chkOmnumrering.Checked = False
                FranAnnanBas_OK()
            End Sub)
        Assert.Equal(fil, DBName)
        ' Six persons in all and an Erik numbered above 3 show that the other file's persons were
        ' added after the existing ones even with renumbering unchecked.
        Assert.Equal(6L, CLng(Värde(fil, "SELECT COUNT(*) FROM Personer")))
        Assert.Equal("Erik", Värde(fil, "SELECT p.Förnamn FROM Barn b JOIN Personer p ON p.Personnr = b.Personnr WHERE b.Personnr > 3"))
        ' The intermediate Temp.ged in the source database's folder must be gone after the
        ' transfer.
        Assert.False(File.Exists(FilKatalog(annan) & "Temp.ged"))
    End Sub

    <Fact>
    Public Sub TextWindowSavesToATxtFileAndReadsItBack()
        FamiljeDatabas()
        Dim txt As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".txt")
        Ladda_Fritext(MouseButtons.Left)
        FriTextText.Text = "Anteckning om gården"
        MedSvar(Sub() Fritext_Spara(), "fil:" & txt)
        Assert.Equal("Anteckning om gården", File.ReadAllText(txt))
        FriTextText.Text = ""
        MedSvar(Sub() FriText_Hamta(), "fil:" & txt)
        Assert.Equal("Anteckning om gården", FriTextText.Text)
    End Sub

    <Fact>
    Public Sub ExitAnsweredNoKeepsTheProgramAndItsDatabase()
        Dim fil As String = FamiljeDatabas()
        ' Answering No to the exit question leaves the database open and the person window
        ' showing.
        MedSvar(Sub() Avslutaprog(MouseButtons.Left), "No")
        Assert.Equal(fil, DBName)
        Assert.True(IsFormOpen(AktuellPerson))
    End Sub
End Class

Public Class BildfonsterTests
    <Fact>
    Public Sub PictureWindowShowsAnImageOfAFolderAndADroppedImageBecomesTheBackground()
        FamiljeDatabas()
        Dim katalog As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))).FullName
        Dim jpg As String = Path.Combine(katalog, "gard.jpg")
        Using b As New Bitmap(40, 30)
            b.Save(jpg, Imaging.ImageFormat.Jpeg)
        End Using
        Ladda_BildFonster_Blank(MouseButtons.Left)
        ' The folder is given with a trailing backslash; the first image found is the saved 40x30
        ' JPEG, and loading it gives width 40.
        Dim forsta As String = BildFonster_Combo(katalog & "\")
        Assert.Equal("gard.jpg", forsta)
        BildFonster_Bild(katalog & "\", forsta)
        Assert.Equal(40, bild.Image.Width)
        MedSvar(AddressOf BildFonster_VisaBild, "fil:" & jpg)
        Dim knapp As ToolStripItem = BildFonster.Controls.OfType(Of ToolStrip).First().Items("Bildfönster_Bakgrund")
        ' A left press on the Bildfönster_Bakgrund button stores the shown file as the bakgrund
        ' setting under Program; a right press clears the main window's background image.
        Tryck(knapp)
        Assert.Equal(jpg, Hamta_Inst("Program", "bakgrund", ""))
        Tryck(knapp, MouseButtons.Right)
        Assert.Null(Huvud.BackgroundImage)

        Dim släpp = GetType(Form).GetMethod("OnDragDrop", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        ' Dropping the image through the protected OnDragDrop, as above, makes it the background
        ' and stores its path in the same setting.
        släpp.Invoke(Huvud, {New DragEventArgs(New DataObject(DataFormats.FileDrop, {jpg}), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy)})
        Assert.Equal(40, Huvud.BackgroundImage.Width)
        Assert.Equal(jpg, Hamta_Inst("Program", "bakgrund", ""))
    End Sub
End Class
