Imports System.IO

''' <summary>The File menu: new, open, close, export and import, other database, text window, exit.</summary>
Public Class ArkivTests
    <Fact>
    Public Sub OpenFromASlashFolderShowsTheStartUpPersonAndTheRecentListReopensIt()
        Dim fil As String = FamiljeDatabas(3)
        Tryck(Huvud.StangDatabasMenu)
        Assert.Equal("", DBName)
        Assert.Equal(fil, Huvud.Senast1Menu.Text)
        Tryck(Huvud.StangDatabasMenu)
        Assert.Equal(fil, DBName)
        Assert.Equal(3L, CLng(pRuta(0).Tag))
        Assert.Equal(FilKatalog(fil), Path.GetDirectoryName(fil) & "/")
        Assert.Equal("C:\Data\", FilKatalog("C:\Data\slakt.ddb"))
    End Sub

    <Fact>
    Public Sub ExportWritesTheFamilyAndImportReadsItBack()
        Dim fil As String = FamiljeDatabas()
        skarp = True
        Try
            Ladda_Export(MouseButtons.Left)
            Assert.Equal(FilKatalog(fil) & "ged1.ged", Export.txtFilnamn.Text)
            Dim ged As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".ged")
            Export.txtFilnamn.Text = ged
            Export.txtPersonnr.Text = "*"
            Export_OK()
            Dim text As String = File.ReadAllText(ged)
            Assert.Contains("1 FILE " & Path.GetFileName(fil), text)
            Assert.Contains("Karl", text)
            Assert.Contains("2 DATE 12 JUN 1874", text)

            Dim ny As String = NyDatabas()
            Ladda_Import(MouseButtons.Left)
            Import.txtFilnamn.Text = ged
            Import_OK()
            Assert.Equal(3L, CLng(Värde(ny, "SELECT COUNT(*) FROM Personer")))
            Assert.Equal("Erik", Värde(ny, "SELECT p.Förnamn FROM Barn b JOIN Personer p ON p.Personnr = b.Personnr"))
        Finally
            skarp = False
        End Try
    End Sub
End Class
