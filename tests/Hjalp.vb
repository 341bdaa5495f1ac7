Imports System.IO
Imports Mono.Data.Sqlite

''' <summary>What the tests share: the program started once as My.Application starts it, a new
''' database made by the program's own code, answers to its message boxes, and a look at the file
''' as SQLite holds it.</summary>
Public Module Hjalp
    Private startad As Boolean
    ''' <summary>DBName and whether the person window was open right after the first start.</summary>
    Public StartDb As String, StartFönster As Boolean

    ''' <summary>The program's first start on a clean registry with no databas1.ddb: the main
    ''' window is shown once, as My.Application shows it, and its Load runs StartaProg.</summary>
    Public Sub Starta()
        If startad Then Return
        startad = True
        My.Computer.Registry.CurrentUser.DeleteSubKeyTree("Software", False)
        File.Delete(Path.Combine(My.Computer.FileSystem.SpecialDirectories.MyDocuments, "databas1.ddb"))
        Global.QuataFen.My.MyProject.Forms.MDIBranero.Show()
        Application.DoEvents()
        StartDb = DBName
        StartFönster = IsFormOpen(AktuellPerson)
    End Sub

    ''' <summary>Shows the main window once (its Load runs StartaProg), then makes and opens a
    ''' new database with CreateDatabase_Tables, as Arkiv > Ny databas does.</summary>
    Public Function NyDatabas(Optional namn As String = "test") As String
        Starta()
        Dim fil As String = Path.Combine(Path.GetTempPath(), namn & "_" & Guid.NewGuid().ToString("N") & ".ddb")
        ' A print preview left open by an earlier test may say that no printer is installed.
        MedSvar(Sub()
                    CreateDatabase_Tables(fil)
                    Application.DoEvents()
                End Sub, "Yes", "OK")
        Return fil
    End Function

    ''' <summary>Runs gör and answers the modal windows it opens: a file dialog gets the file of
    ''' the first "fil:" answer and its Open or Save, an input box the text of the first "text:"
    ''' answer and its OK; a message box gets the first of the other
    ''' answers that names one of its buttons (Mono's own: Yes, No, OK, Cancel). The click is
    ''' posted, so a window it opens in turn is answered too.</summary>
    Public Sub MedSvar(gör As Action, ParamArray svar() As String)
        Dim filer As New Queue(Of String)(svar.Where(Function(x) x.StartsWith("fil:")).Select(Function(x) x.Substring(4)))
        Dim texter As New Queue(Of String)(svar.Where(Function(x) x.StartsWith("text:")).Select(Function(x) x.Substring(5)))
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                   If Not f.Modal Then Continue For
                                   Dim alla As List(Of Control) = Kontroller(f)
                                   Dim namn As ComboBox = alla.OfType(Of ComboBox).FirstOrDefault(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
                                   Dim knappar = alla.OfType(Of Button).ToList()
                                   If namn IsNot Nothing AndAlso filer.Count > 0 Then
                                       namn.Text = filer.Dequeue()
                                       Dim ok As Button = knappar.First(Function(b) b.Text.Replace("&", "") = "Open" Or b.Text.Replace("&", "") = "Save")
                                       f.BeginInvoke(New Action(AddressOf ok.PerformClick))
                                   ElseIf namn Is Nothing AndAlso texter.Count > 0 AndAlso alla.OfType(Of TextBox).Any() Then
                                       alla.OfType(Of TextBox).First().Text = texter.Dequeue()
                                       Dim ok As Button = knappar.First(Function(b) b.Text = "OK")
                                       f.BeginInvoke(New Action(AddressOf ok.PerformClick))
                                   ElseIf namn Is Nothing Then
                                       Dim b As Button = knappar.FirstOrDefault(Function(x) svar.Contains(x.Text.Replace("&", "")))
                                       If b IsNot Nothing Then f.BeginInvoke(New Action(AddressOf b.PerformClick))
                                   End If
                               Next
                           End Sub
        t.Start()
        Try
            gör()
        Finally
            t.Stop()
        End Try
    End Sub

    Private Function Kontroller(c As Control) As List(Of Control)
        Dim lista As New List(Of Control)
        For Each k As Control In c.Controls
            lista.Add(k)
            lista.AddRange(Kontroller(k))
        Next
        Return lista
    End Function

    Public Function Tabeller(fil As String) As List(Of String)
        Return Rader(fil, "SELECT name FROM sqlite_master WHERE type='table'").Select(Function(r) CStr(r(0))).ToList()
    End Function

    ''' <summary>The rows of sql, its ? marks taken from värden in order.</summary>
    Public Function Rader(fil As String, sql As String, ParamArray värden() As Object) As List(Of Object())
        Dim lista As New List(Of Object())
        Using cn As New SqliteConnection("Data Source=" & fil.Replace("\", "/") & ";Version=3;Journal Mode=WAL")
            cn.Open()
            Using cmd As New SqliteCommand(sql, cn)
                For Each värde As Object In värden
                    cmd.Parameters.Add(New SqliteParameter With {.Value = värde})
                Next
                Using r As SqliteDataReader = cmd.ExecuteReader()
                    While r.Read()
                        Dim v(r.FieldCount - 1) As Object
                        r.GetValues(v)
                        lista.Add(v)
                    End While
                End Using
            End Using
        End Using
        Return lista
    End Function

    Public Function Värde(fil As String, sql As String, ParamArray värden() As Object) As Object
        Return Rader(fil, sql, värden).Select(Function(r) r(0)).FirstOrDefault()
    End Function
End Module

''' <summary>Fixtures: a small family written straight into a database file, and the program's
''' own menu items and buttons pressed as a user presses them.</summary>
Public Module Fixtur
    ''' <summary>Karl (1) and Anna (2) married in 1874, with the son Erik (3) and a note on Karl.</summary>
    Public Sub Familj(fil As String)
        Kör(fil, "INSERT INTO Personer (Personnr, Kön, Förnamn, Efternamn, Datum, Församling) VALUES " &
            "(1, 'M', 'Karl', 'Berg', '1850-01-28', 'Uppsala'), (2, 'Q', 'Anna', 'Ström', '1852-03-10', 'Tierp'), " &
            "(3, 'M', 'Erik', 'Berg', '1875-05-02', 'Uppsala')")
        Kör(fil, "INSERT INTO Familjer (Personnr, Ordning, Familjenr) VALUES (1, 1, 1), (2, 1, 1)")
        Kör(fil, "INSERT INTO Barn (Familjenr, Ordning, Personnr) VALUES (1, 1, 3)")
        Kör(fil, "INSERT INTO Vigslar (Familjenr, Datum, Församling) VALUES (1, '1874-06-12', 'Uppsala')")
        Kör(fil, "INSERT INTO Notis (Personnr, Ordning, TextFält) VALUES (1, 1, 'Snickare')")
    End Sub

    Public Sub Kör(fil As String, sql As String)
        Using cn As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & fil.Replace("\", "/") & ";Version=3;Journal Mode=WAL")
            cn.Open()
            Using cmd As New Mono.Data.Sqlite.SqliteCommand(sql, cn)
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ''' <summary>A new database holding the family, opened and showing person pn.</summary>
    Public Function FamiljeDatabas(Optional pn As Long = 1) As String
        Dim fil As String = NyDatabas()
        Familj(fil)
        VisaNyPerson(AktuellPerson, pn)
        Return fil
    End Function

    ''' <summary>Runs gör as Pro: the test itself sets skarp, which the licence check sets in a
    ''' registered copy, and clears it afterwards.</summary>
    Public Sub Pro(gör As Action)
        skarp = True
        Try
            gör()
        Finally
            skarp = False
        End Try
    End Sub

    ''' <summary>Raises a menu item's or button's MouseDown, as a press of that mouse button does.</summary>
    Public Sub Tryck(item As ToolStripItem, Optional knapp As MouseButtons = MouseButtons.Left)
        Dim m = GetType(ToolStripItem).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        m.Invoke(item, {New MouseEventArgs(knapp, 1, 0, 0, 0)})
    End Sub

    Public ReadOnly Property Huvud As MDIBranero
        Get
            Return Global.QuataFen.My.MyProject.Forms.MDIBranero
        End Get
    End Property
End Module

Public Module Tillbehor
    ''' <summary>A copy of the accessory database the build makes, set as the program's Tillbh.</summary>
    Public Function TillbehörKopia() As String
        Dim fil As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".mdb")
        File.Copy("QuataFen.mdb", fil)
        Tillbh = fil
        Return fil
    End Function
End Module

Public Module Anslutningar
    ''' <summary>An open connection of the program's own OleDb to the open database. The test
    ''' project also sees System.Data's OleDb, so the type is taken from the program.</summary>
    Public Function Anslutning() As Object
        Dim typ As Type = GetType(MDIBranero).Assembly.GetType("System.Data.OleDb.OleDbConnection")
        Dim cn As Object = Activator.CreateInstance(typ, ConnString(""))
        cn.Open()
        Return cn
    End Function
End Module
