''' <summary>Entry: Inmatning's windows and their OK.</summary>
Public Class InmatningTests
    <Fact>
    Public Sub NewPersonIsWrittenToPersonerAndShown()
        Dim fil As String = NyDatabas()
        Inmatning_Visa_Ny(0, MouseButtons.Left)
        Dim nr As String = Text_Inmat(0).Text
        Text_Inmat(3).Text = "Åsa"
        Text_Inmat(4).Text = "Berg"
        OKInmatning(Inmatning, MouseButtons.Left)
        Assert.Equal("Åsa", Värde(fil, "SELECT Förnamn FROM Personer WHERE Personnr=" & nr))
    End Sub
End Class
