Imports System.IO
Imports Mono.Data.Sqlite

''' <summary>What the tests share: a clean registry, a database made by the program's own code,
''' and a look at the file as SQLite holds it.</summary>
Public Module Hjalp
    Public Sub NyStart()
        My.Computer.Registry.CurrentUser.DeleteSubKeyTree("Software", False)
    End Sub

    Public Function Tabeller(fil As String) As List(Of String)
        Return Rader(fil, "SELECT name FROM sqlite_master WHERE type='table'").Select(Function(r) CStr(r(0))).ToList()
    End Function

    Public Function Rader(fil As String, sql As String) As List(Of Object())
        Dim lista As New List(Of Object())
        Using cn As New SqliteConnection("Data Source=" & fil & ";Version=3;Journal Mode=WAL")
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
End Module
