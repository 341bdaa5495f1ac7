Imports System.IO

''' <summary>The program's start as My.Application joins it: MDIBranero's Load runs StartaProg.</summary>
Public Class StartTests
    <Fact>
    Public Sub FirstStartCreatesDatabas1WithItsTablesAndShowsThePersonWindow()
        Starta()
        Dim fil As String = Path.Combine(My.Computer.FileSystem.SpecialDirectories.MyDocuments, "databas1.ddb")
        Assert.Equal(fil, StartDb.Replace("\", "/"))
        Assert.Equal(18, Tabeller(fil).Count)
        Assert.True(StartFönster)
    End Sub
End Class
