''' <summary>The accessory database: first names, calendar and parishes.</summary>
Public Class TillbehorTests
    ''' <summary>
    ''' Recursively yields every control under c, each one before its own children, so texts in
    ''' nested panels are found too.
    ''' </summary>
    Private Shared Function Allt(c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control).SelectMany(Function(k) {k}.Concat(Allt(k)))
    End Function

    <Fact>
    Public Sub FirstNameShowsItsNameDayAndMeaning()
        FamiljeDatabas()
        ' The accessory copy is made before the window is loaded; the parish test keeps its
        ' returned path to read the saved address back.
        TillbehörKopia()
        Ladda_Fornamn(MouseButtons.Left)
        Fornamn.txtNamn.Text = "karl"
        NmnOKFornamn(Fornamn)
        Dim rad As ListViewItem = Fornamn.ListViewNamn.Items(0)
        ' A single row is checked across its four columns: name, gender, name day with two spaces
        ' before the month, and meaning.
        Assert.Equal({"Karl", "M", "28  januari", "Fornnordiska, fri man"}, rad.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text).ToArray())
    End Sub

    <Fact>
    Public Sub CalendarShowsAMonthWithHolidaysAndNameDaysAndMovesToTheNext()
        FamiljeDatabas()
        TillbehörKopia()
        Ladda_Kalender(MouseButtons.Left, "2025")
        ' January 2025 must show New Year's Day, the Karl name day and the first Sunday after
        ' Epiphany.
        KalMånad(Kalender, 2025, 1)
        Dim texter = Allt(Kalender).Select(Function(c) c.Text).ToList()
        Assert.Contains("Nyårsdagen (Circumcisio Domini)", texter)
        Assert.Contains("Karl Karla", texter)
        Assert.Contains("1 söndag efter Trettondedag jul", texter)
        ' OnScroll is protected and is invoked by reflection; EndScroll at the current value plus
        ' one moves the calendar on, and the later checks expect February's holidays.
        Dim steg = GetType(ScrollBar).GetMethod("OnScroll", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        steg.Invoke(Kalender.scrollArtal, {New ScrollEventArgs(ScrollEventType.EndScroll, Kalender.scrollArtal.Value + 1)})
        texter = Allt(Kalender).Select(Function(c) c.Text).ToList()
        Assert.Contains("Kyndelsmässodagen (Purificatio Mariae)", texter)
        Assert.Contains("Septuagesima", texter)
    End Sub

    <Fact>
    Public Sub ParishesListCountyMunicipalitiesAndParishesAndAWebAddressIsSaved()
        FamiljeDatabas()
        Dim mdb As String = TillbehörKopia()
        Ladda_Forsamling(MouseButtons.Left)
        ' Each option button chooses county, municipality or parish listing, and ForsLista refills
        ' SortLista from it.
        Forsamling.Option_Lan.Checked = True
        ForsLista(Forsamling)
        Assert.Contains("Uppsala län", Forsamling.SortLista.Items.Cast(Of Object).Select(Function(o) CStr(o)))
        ' County letter C limits the municipalities to these eight, in this order, where Ä and Ö
        ' come after the other letters.
        Forsamling.Text_Lan.Text = "C"
        Forsamling.Option_Kommun.Checked = True
        ForsLista(Forsamling)
        Assert.Equal({"Enköping", "Heby", "Håbo", "Knivsta", "Tierp", "Uppsala", "Älvkarleby", "Östhammar"}, Forsamling.SortLista.Items.Cast(Of Object).Select(Function(o) CStr(o)).ToArray())
        Forsamling.Option_Forsamling.Checked = True
        ForsLista(Forsamling)
        Dim församlingar = Forsamling.SortLista.Items.Cast(Of Object).Select(Function(o) CStr(o)).ToList()
        Assert.Contains("Skutskär (C)", församlingar)
        Forsamling.SortLista.SelectedIndex = församlingar.IndexOf("Skutskär (C)")
        ForsVisa_Uppgift(Forsamling.SortLista)
        Ladda_WebAdress("Skutskär (C)", MouseButtons.Left)
        txtWebAdress(0).Text = "https://www.svenskakyrkan.se/skutskar"
        ForsWebadress_Spara(WebAdress)
        ' The address is stored under the parish name without the "(C)" suffix shown in the list.
        Assert.Equal("https://www.svenskakyrkan.se/skutskar", Värde(mdb, "SELECT Webadress FROM Församling WHERE Församling = 'Skutskär'"))
    End Sub
End Class
