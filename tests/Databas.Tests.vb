''' <summary>The database as the program reaches it: Jet's tables, types and SQL on the stand-in.</summary>
Public Class DatabasTests
    <Fact>
    Public Sub FieldNamesComeInTableOrderAndDeleteStarEmptiesThePersonsRows()
        Dim fil As String = FamiljeDatabas(1)
        Dim cn As Object = Anslutning()
        Dim namn(0) As String
        Assert.Equal(18, FältnamnTabell(DBName, "Personer", namn, cn))
        Assert.Equal({"Personnr", "Kön", "Beteckning", "Förnamn", "Efternamn"}, namn.Take(5).ToArray())
        Assert.Equal(1L, CLng(Värde(fil, "SELECT COUNT(*) FROM Notis WHERE Personnr = 1")))
        Data_Tabort(1, "Notis", cn)
        Assert.Equal(0L, CLng(Värde(fil, "SELECT COUNT(*) FROM Notis WHERE Personnr = 1")))
        cn.Close()
    End Sub
End Class
