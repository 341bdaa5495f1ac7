Imports System.IO

''' <summary>The program's start as My.Application joins it: MDIBranero's Load runs StartaProg.</summary>
Public Class StartTests
    <Fact>
    Public Sub FirstStartCreatesDatabas1WithItsTablesAndShowsThePersonWindow()
        Dim fil As String = Path.Combine(My.Computer.FileSystem.SpecialDirectories.MyDocuments, "databas1.ddb")
        Hjalp.NyStart()
        File.Delete(fil)
        Dim huvud As MDIBranero = Global.QuataFen.My.MyProject.Forms.MDIBranero
        huvud.Show()
        Application.DoEvents()
        Assert.True(File.Exists(fil))
        Assert.Equal(Hjalp.Tabeller(fil).Count, 18)
        Assert.True(IsFormOpen(AktuellPerson))
        Assert.Equal(fil, DBName.Replace("\", "/"))
    End Sub
End Class
