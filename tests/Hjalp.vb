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
        MedSvar("Yes", Sub() CreateDatabase_Tables(fil))
        Application.DoEvents()
        Return fil
    End Function

    ''' <summary>Runs gör and answers each message box it shows by clicking the button with the
    ''' given text (Mono's own: Yes, No, OK, Cancel).</summary>
    Public Sub MedSvar(knapp As String, gör As Action)
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                   Dim b As Button = f.Controls.OfType(Of Button).FirstOrDefault(Function(x) x.Text.Replace("&", "") = knapp)
                                   If f.Modal AndAlso b IsNot Nothing Then b.PerformClick()
                               Next
                           End Sub
        t.Start()
        Try
            gör()
        Finally
            t.Stop()
        End Try
    End Sub

    Public Function Tabeller(fil As String) As List(Of String)
        Return Rader(fil, "SELECT name FROM sqlite_master WHERE type='table'").Select(Function(r) CStr(r(0))).ToList()
    End Function

    Public Function Rader(fil As String, sql As String) As List(Of Object())
        Dim lista As New List(Of Object())
        Using cn As New SqliteConnection("Data Source=" & fil.Replace("\", "/") & ";Version=3;Journal Mode=WAL")
            cn.Open()
            Using cmd As New SqliteCommand(sql, cn), r As SqliteDataReader = cmd.ExecuteReader()
                While r.Read()
                    Dim v(r.FieldCount - 1) As Object
                    r.GetValues(v)
                    lista.Add(v)
                End While
            End Using
        End Using
        Return lista
    End Function

    Public Function Värde(fil As String, sql As String) As Object
        Return Rader(fil, sql).Select(Function(r) r(0)).FirstOrDefault()
    End Function
End Module
