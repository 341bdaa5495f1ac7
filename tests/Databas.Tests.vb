''' <summary>The database as the program reaches it: Jet's tables, types and SQL on the stand-in.</summary>
Public Class DatabasTests
    <Fact>
    Public Sub FieldNamesComeInTableOrderAndValuesKeepJetsTypes()
        FamiljeDatabas(1)
        Dim cn As Object = Anslutning()
        Dim namn(0) As String
        Assert.Equal(18, FältnamnTabell(DBName, "Personer", namn, cn))
        Assert.Equal({"Personnr", "Kön", "Beteckning", "Förnamn", "Efternamn"}, namn.Take(5).ToArray())
        Ladda_Notis(1, MouseButtons.Left)
        Text_Notis(1).Text = "0123"
        OKForm(Notis, MouseButtons.Left)
        Dim r As Object = Läsare(cn, "SELECT * FROM [Notis] WHERE [Personnr] = 1 AND [Ordning] = 2")
        Assert.True(r.Read())
        Assert.IsType(Of Integer)(r.GetValue(0))
        Assert.IsType(Of Short)(r.GetValue(1))
        Assert.Equal("0123", r.GetValue(2))
        r.Close()
        Data_Tabort(1, "Notis", cn)
        Assert.False(Läsare(cn, "SELECT * FROM [Notis] WHERE [Personnr] = 1").Read())
        cn.Close()
    End Sub
End Class
