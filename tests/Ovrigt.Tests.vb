Imports System.IO

''' <summary>Charts on screen, ancestor line, HTML, settings, help and the person window's keys.</summary>
Public Class OvrigtTests
    ''' <summary>
    ''' After FamiljeDatabas(3) the ancestor line must leave exactly persons 1, 2 and 3 in Antavla;
    ''' ordering by Personnr keeps the check independent of the order the rows were written.
    ''' </summary>
    <Fact>
    Public Sub AncestorLineFillsAntavlaWithTheCurrentPersonsAncestors()
        Dim fil As String = FamiljeDatabas(3)
        AnlinjeEgen(MouseButtons.Left)
        Assert.Equal({1L, 2L, 3L}, Rader(fil, "SELECT Personnr FROM Antavla ORDER BY Personnr").Select(Function(r) CLng(r(0))).ToArray())
    End Sub

    <Fact>
    Public Sub AncestorAndDescendantMapsShowThePersonsBoxes()
        FamiljeDatabas(3)
        Pro(Sub()
                Anor(3, MouseButtons.Left)
                ' The label must match both its text and its Tag, so a box showing the right name
                ' for another person number fails.
                Assert.Contains(AnKarta.Controls.OfType(Of Label), Function(l) l.Text.Contains("Karl Berg") And CLng(l.Tag) = 1)
                ' The descendant map is opened from person 1 and must reach person 3, so the same
                ' family is checked from both ends.
                Attling(1, MouseButtons.Left)
                Assert.Contains(AttlingKarta.Controls.OfType(Of Label), Function(l) l.Text.Contains("Erik Berg") And CLng(l.Tag) = 3)
            End Sub)
    End Sub

    <Fact>
    Public Sub HtmlPageOfAChartIsWrittenWithThePersons()
        FamiljeDatabas(3)
        ' A new folder with a GUID name under the temp path keeps a page from an earlier run from
        ' being read.
        Dim html As String = Path.Combine(Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))).FullName, "Antavla3.html")
        Pro(Sub() OK_Html_Direkt(Nothing, Antavla, 3, html))
        Dim sida As String = File.ReadAllText(html)
        Assert.Contains("Karl Berg", sida)
        Assert.Contains("Anna Ström", sida)
    End Sub

    <Fact>
    Public Sub HtmlSiteOfAnAncestorTableIsWrittenAndItsListsLinkEachOther()
        FamiljeDatabas(3)
        ' The trailing "/" is needed because the index name and every link read back are joined to
        ' katalog by plain concatenation.
        Dim katalog As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))).FullName & "/"
        Pro(Sub()
                Ladda_Html(MouseButtons.Left)
                Htmlspec.txtPnr.Text = ""
                Htmlspec.RadioButton2.Checked = True
                Htmlspec.txtFilnamn.Text = katalog & "Antabell_Index.html"
                OK_Html(Htmlspec, MouseButtons.Left)
            End Sub)
        ' Only single-quoted HREF values ending in .html are taken; each must name a file in the
        ' same folder, and a missing one fails with its own name as the message.
        Dim länkar = Text.RegularExpressions.Regex.Matches(File.ReadAllText(katalog & "ortlista.html"), "HREF='([^']+\.html)'").Cast(Of Text.RegularExpressions.Match).Select(Function(m) m.Groups(1).Value).ToList()
        Assert.Contains("personlista.html", länkar)
        Assert.All(länkar, Sub(l) Assert.True(File.Exists(katalog & l), l))
    End Sub

    <Fact>
    Public Sub SettingsChangedAreSavedAndAFosterColourResetIsReadBack()
        FamiljeDatabas(1)
        Pro(Sub()
                Installningar_Prog_Ladda(MouseButtons.Left)
                Installning.chkAutotext.Checked = False
                Installning_Prog_OK(MouseButtons.Left)
                Assert.Equal("False", Hamta_Inst("Program", "autotext"))
                ' A field order changed and then set back to the default is saved both times.
                For Each ordning As String() In {New String() {"2", "1", "3_0_4_5_7"}, New String() {"1", "2", visningDefault}}
                    ' Each pass reloads the settings window before the fields are set, so every OK
                    ' starts from what was last saved.
                    Installningar_Prog_Ladda(MouseButtons.Left)
                    Installning.txtInmat0.Text = ordning(0)
                    Installning.txtInmat3.Text = ordning(1)
                    Installning_Prog_OK(MouseButtons.Left)
                    Assert.Equal(ordning(2), Hamta_Inst("Program", "visning"))
                Next
                Installningar_Prog_Ladda(MouseButtons.Left)
                ' The settings window loaded just before is in place when colour slot 10 is reset;
                ' its reset value must have the same ARGB as gFarg(2).
                ColorAterstall(10)
                Assert.Equal(gFarg(2).ToArgb(), Color_ARGB(10).ToArgb())
            End Sub)
    End Sub

    <Fact>
    Public Sub HelpOpensTheWebWindowOnTheHelpAddressAndAboutShowsLightAndTheDatabase()
        Dim fil As String = FamiljeDatabas(1)
        VisaHjalp(AktuellPerson, MouseButtons.Left, "")
        Assert.True(IsFormOpen(WebFönster))
        Dim om As String = OmMedd(False)
        Assert.Contains("(Light)", om)
        ' Backslashes in the About text become forward slashes before fil is looked for in it.
        Assert.Contains(fil, om.Replace("\", "/"))
    End Sub

    <Fact>
    Public Sub DigitsThenAOnThePersonWindowGoToThatPersonAndEscapeClears()
        FamiljeDatabas(1)
        ' OnKeyDown is protected, so it is fetched from Control by reflection and invoked on the
        ' person window to feed keys as if typed.
        Dim tryck = GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        ' Digit 3 followed by A must leave person 3 in the first person box.
        For Each k As Keys In {Keys.D3, Keys.A}
            tryck.Invoke(AktuellPerson, {New KeyEventArgs(k)})
        Next
        Assert.Equal(3L, CLng(pRuta(0).Tag))
        ' Digit 2 then Escape must drop the typed number, so the A that follows must not go to
        ' person 2.
        tryck.Invoke(AktuellPerson, {New KeyEventArgs(Keys.D2)})
        tryck.Invoke(AktuellPerson, {New KeyEventArgs(Keys.Escape)})
        tryck.Invoke(AktuellPerson, {New KeyEventArgs(Keys.A)})
        Assert.NotEqual(2L, CLng(pRuta(0).Tag))
        ' N on the person window must open the Notis window.
        tryck.Invoke(AktuellPerson, {New KeyEventArgs(Keys.N)})
        Assert.True(IsFormOpen(Notis))
    End Sub
End Class
