Imports System.Drawing.Printing

''' <summary>Charts: Tavla_Starta opens the preview of the current person's chart.</summary>
Public Class TavlorTests
    ''' <summary>Draws page 1 of the preview's document, as the preview does, and returns how many
    ''' of its sampled pixels are dark.</summary>
    Private Shared Function Sida() As Integer
        ' The 850 by 1100 bitmap is the page; the margin rectangle leaves 50 pixels on each side,
        ' since 50 + 750 + 50 = 850 and 50 + 1000 + 50 = 1100.
        Using bild As New Bitmap(850, 1100), g As Graphics = Graphics.FromImage(bild)
            g.Clear(Color.White)
            ' OnBeginPrint and OnPrintPage are protected, so both are reached by reflection;
            ' begin-print is invoked first so the document is set up before the page is drawn.
            Dim början = GetType(PrintDocument).GetMethod("OnBeginPrint", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            Dim rita = GetType(PrintDocument).GetMethod("OnPrintPage", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            början.Invoke(Ppd.Document, {New PrintEventArgs()})
            rita.Invoke(Ppd.Document, {New PrintPageEventArgs(g, New Rectangle(50, 50, 750, 1000), New Rectangle(0, 0, 850, 1100), New PageSettings())})
            Dim mörka As Integer
            ' Every third pixel in each direction is sampled, 284 columns by 367 rows, and a
            ' sample counts as dark when its brightness is below 0.5.
            For x As Integer = 0 To bild.Width - 1 Step 3
                For y As Integer = 0 To bild.Height - 1 Step 3
                    If bild.GetPixel(x, y).GetBrightness() < 0.5 Then mörka += 1
                Next
            Next
            Return mörka
        End Using
    End Function

    ''' <summary>Opens chart tavla for the current person; a missing printer is answered OK.</summary>
    Private Shared Function Visa(tavla As String) As Integer
        Dim mörka As Integer
        ' Drawing happens inside the same MedSvar call that opens the chart, while the preview is
        ' still open.
        MedSvar(Sub()
                    Tavla_Starta(tavla, MouseButtons.Left)
                    Assert.True(IsFormOpen(Ppd))
                    mörka = Sida()
                End Sub, "OK")
        Return mörka
    End Function

    <Fact>
    Public Sub AncestorChartOfTheCurrentPersonIsDrawnFromTheRows()
        FamiljeDatabas(3)
        ' More than 100 dark samples are taken to mean the chart was actually drawn.
        Assert.True(Visa(Antavla) > 100)
        ' Index 0 of p_nr is skipped; the next three must be person 3, then parents 1 and 2.
        Assert.Equal({3L, 1L, 2L}, p_nr.Skip(1).Take(3).ToArray())
    End Sub

    <Fact>
    Public Sub ThePreviewsListSwitchesChartAndChartSettingsAreSaved()
        FamiljeDatabas(3)
        MedSvar(Sub()
                    Tavla_Starta(Antavla, MouseButtons.Left)
                    ' Choosing Ansedel in the preview's list must switch the chart, which shows in
                    ' Ppd.Tag.
                    UtskriftComboBox.SelectedItem = Ansedel
                End Sub, "OK")
        Assert.Equal(Ansedel, CStr(Ppd.Tag))
        Pro(Sub()
                Installningar_Tavla_Ladda(Antavla, MouseButtons.Left)
                InstallTavla.ComboNumtyp.Text = "Med nr"
                OKForm(InstallTavla, MouseButtons.Left)
            End Sub)
        ' The numbering type is read back under the chart's own name in the "Install" section.
        Assert.Equal("Med nr", Hamta_Inst(Antavla, "numtyp", "Install"))
        Ppd.Close()
    End Sub

    <Fact>
    Public Sub TheFarmWindowsFarmChartIsDrawnWithTheFarmItsTextAndItsPersons()
        Dim fil As String = FamiljeDatabas(1)
        ' The Uppsala parish persons get the farm as their address, and the RefGard row gives the
        ' farm its text, so the chart has a farm, a text and persons.
        Kör(fil, "UPDATE Personer SET Adress = 'Norrgården' WHERE Församling = 'Uppsala'")
        Kör(fil, "INSERT INTO RefGard (Gard, Ort, Text) VALUES ('Norrgården', 'Uppsala', 'Ett kronohemman')")
        Pro(Sub()
                Ladda_RefGardLista(tb(17), MouseButtons.Left)
                Dim lista As ListView = RefGard.Controls.OfType(Of ListView).First()
                lista.Items(0).Selected = True
                ListView_DoubleClick(RefGard, lista, MouseButtons.Left)
                ' The farm chart button is found by its name ending in "_TavlaGård".
                Dim knapp = RefGardInmat.Controls.OfType(Of ToolStrip).First().Items.Cast(Of ToolStripItem).First(Function(k) k.Name.EndsWith("_TavlaGård"))
                MedSvar(Sub() Tryck(knapp), "OK")
                Dim mörka As Integer
                ' Drawing runs on a background thread joined with a 30-second limit, so a page
                ' that never finishes fails the test instead of hanging it.
                Dim rita As New Threading.Thread(Sub() mörka = Sida()) With {.IsBackground = True}
                rita.Start()
                Assert.True(rita.Join(30000), "The farm chart was never drawn")
                Assert.True(mörka > 100)
            End Sub)
        ' mm holds the text rows of the drawn chart and is checked only after drawing.
        Assert.Contains("Norrgården Uppsala", mm)
        Assert.Contains("Ett kronohemman", mm)
        Assert.Contains(mm, Function(r) r IsNot Nothing AndAlso r.StartsWith("3 Erik Berg"))
    End Sub
End Class
