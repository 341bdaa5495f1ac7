' Stand-in for the DAO engine (COM, absent under Mono on Linux): the interfaces that the
' declarations in src/DAO inherit and return, and DBEngine with the two calls the program makes,
' done on SQLite files as the OleDb stand-in reads them.
Imports System.IO
Imports Mono.Data.Sqlite

Namespace Global.DAO
    Public Interface _DAO
    End Interface

    Public Interface _Collection
    End Interface

    Public Interface _DynaCollection
        Inherits _Collection
    End Interface

    Public Interface TableDef
    End Interface

    Public Class DBEngine
        ''' <summary>Makes an empty database file; fails when the file exists. Locale and version
        ''' have no meaning for SQLite.</summary>
        Public Function CreateDatabase(Name As String, Locale As String, Optional [Option] As Object = Nothing) As Database
            Name = System.Data.OleDb.Jet.DataSource("Data Source=" & Name)
            If File.Exists(Name) Then Throw New IOException("Databasen finns redan: " & Name)
            Using cn As New SqliteConnection("Data Source=" & Name & ";Version=3;Journal Mode=WAL")
                cn.Open()
            End Using
            Return New Databas
        End Function

        ''' <summary>Writes a compacted copy of SrcName to the new file DstName.</summary>
        Public Sub CompactDatabase(SrcName As String, DstName As String, Optional DstLocale As Object = Nothing, Optional Options As Object = Nothing, Optional SrcLocale As Object = Nothing)
            DstName = System.Data.OleDb.Jet.DataSource("Data Source=" & DstName)
            If File.Exists(DstName) Then Throw New IOException("Databasen finns redan: " & DstName)
            Using cn As New System.Data.OleDb.OleDbConnection("Data Source=" & SrcName)
                cn.Open()
                Using cmd As New SqliteCommand("VACUUM INTO ?", cn.Sqlite)
                    cmd.Parameters.Add(New SqliteParameter With {.Value = DstName})
                    cmd.ExecuteNonQuery()
                End Using
            End Using
        End Sub

        Private Class Databas
            Implements Database
            Public ReadOnly Property TableDefs As TableDefs Implements Database.TableDefs
                Get
                    Return Nothing
                End Get
            End Property
            Public Sub Close() Implements Database.Close
            End Sub
        End Class
    End Class
End Namespace
