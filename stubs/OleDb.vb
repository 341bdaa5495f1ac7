' Stand-in for System.Data.OleDb with the Jet engine, which do not exist under Mono on Linux.
' Only the members the program calls are here. The work is handed to SQLite through
' Mono.Data.Sqlite: the program's Jet SQL is rewritten outside its quoted literals, values come
' back as Jet gives them (INTEGER Int32, SHORT Int16, TEXT and MEMO String), and text compares,
' sorts and matches with LIKE without case and in Swedish order.
' Set the environment variable QUATAFEN_SQLLOG to print every failing statement on stderr.
Imports System.IO
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public NotInheritable Class OleDbSchemaGuid
        Public Shared ReadOnly Tables As New Guid("c8b52229-5cf3-11ce-ade5-00aa0044773d")
        Public Shared ReadOnly Columns As New Guid("c8b52214-5cf3-11ce-ade5-00aa0044773d")
    End Class

    Public Class OleDbConnection
        Implements IDisposable
        Friend Sqlite As SqliteConnection
        Friend ReadOnly Readers As New List(Of OleDbDataReader)
        Public Property ConnectionString As String = ""

        Public Sub New()
        End Sub

        Public Sub New(connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        Public Sub Open()
            ' Only the Data Source part of the connection string is read here, and a string
            ' without a Provider is accepted, where the real OleDbConnection refuses it with an
            ' ArgumentException.
            Dim fil As String = Jet.DataSource(ConnectionString)
            ' Jet opens only an existing file; SQLite would make a new one.
            If Not File.Exists(fil) Then Throw New OleDbException("Filen hittas inte: " & fil)
            Jet.Register()
            ' WAL lets a second connection write while a reader is open; a busy file is retried.
            Sqlite = New SqliteConnection("Data Source=" & fil & ";Version=3;Journal Mode=WAL;Default Timeout=10")
            Try
                Sqlite.Open()
            Catch ex As Exception
                Close()
                Throw New OleDbException(ex.Message)
            End Try
        End Sub

        Public Sub Close()
            For Each r As OleDbDataReader In Readers.ToArray()
                r.Close()
            Next
            If Sqlite IsNot Nothing Then Sqlite.Dispose()
            Sqlite = Nothing
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub

        ''' <summary>Tables: TABLE_NAME, TABLE_TYPE of the user tables by name. Columns:
        ''' TABLE_NAME, COLUMN_NAME, ORDINAL_POSITION (from 1); restriction 2 names a table.</summary>
        Public Function GetOleDbSchemaTable(schema As Guid, restrictions As Object()) As DataTable
            Dim tabell As String = Nothing
            ' Only restriction 2, the table name, filters here; the real provider also applies the
            ' other positions, such as TABLE_TYPE at position 3, which this stub ignores.
            If restrictions IsNot Nothing AndAlso restrictions.Length > 2 AndAlso restrictions(2) IsNot Nothing Then tabell = CStr(restrictions(2))
            Dim namn As New List(Of String)
            Using cmd As New SqliteCommand("SELECT name FROM sqlite_master WHERE type='table' AND name NOT LIKE 'sqlite!_%' ESCAPE '!' ORDER BY name COLLATE NOCASE", Sqlite)
                Using r As SqliteDataReader = cmd.ExecuteReader()
                    While r.Read()
                        If tabell Is Nothing OrElse String.Compare(tabell, r.GetString(0), True) = 0 Then namn.Add(r.GetString(0))
                    End While
                End Using
            End Using
            Dim dt As New DataTable
            dt.Columns.Add("TABLE_NAME", GetType(String))
            ' Any schema Guid other than Tables yields the column layout here, and the rows carry
            ' only these few columns, where the real provider returns the schema asked for with
            ' its full set of columns.
            If schema = OleDbSchemaGuid.Tables Then
                dt.Columns.Add("TABLE_TYPE", GetType(String))
                For Each n As String In namn
                    dt.Rows.Add(n, "TABLE")
                Next
            Else
                dt.Columns.Add("COLUMN_NAME", GetType(String))
                dt.Columns.Add("ORDINAL_POSITION", GetType(Long))
                For Each n As String In namn
                    Dim i As Long = 0
                    For Each kol As String() In Jet.TableInfo(Sqlite, n)
                        i += 1
                        dt.Rows.Add(n, kol(0), i)
                    Next
                Next
            End If
            Return dt
        End Function
    End Class

    Public Class OleDbException
        Inherits Data.Common.DbException
        Public Sub New(message As String)
            MyBase.New(message)
        End Sub
    End Class

    Public Class OleDbParameterCollection
        Friend ReadOnly Values As New List(Of Object)
        ''' <summary>Values bind by position to the ?-marks; the name is not used, as in OleDb.</summary>
        Public Sub AddWithValue(name As String, value As Object)
            Values.Add(value)
        End Sub
    End Class

    Public Class OleDbCommand
        Implements IDisposable
        Public Property CommandText As String = ""
        Public Property Connection As OleDbConnection
        Public ReadOnly Property Parameters As New OleDbParameterCollection

        Public Sub New()
        End Sub

        Public Sub New(sql As String, cn As OleDbConnection)
            CommandText = sql
            Connection = cn
        End Sub

        Private Function Skapa() As SqliteCommand
            If Connection Is Nothing OrElse Connection.Sqlite Is Nothing Then Throw New InvalidOperationException("Anslutningen är inte öppen.")
            Dim cmd As New SqliteCommand(Jet.Rewrite(CommandText), Connection.Sqlite)
            For Each v As Object In Parameters.Values
                cmd.Parameters.Add(New SqliteParameter With {.Value = If(v, DBNull.Value)})
            Next
            Return cmd
        End Function

        ''' <summary>
        ''' The behavior argument is ignored, so CommandBehavior.CloseConnection does not close the
        ''' connection when the reader closes, as it does in the real OleDbCommand.
        ''' </summary>
        Public Function ExecuteReader(Optional behavior As CommandBehavior = CommandBehavior.Default) As OleDbDataReader
            Try
                Return New OleDbDataReader(Skapa().ExecuteReader(), Connection)
            Catch ex As Exception
                Throw Jet.Fel(ex, CommandText)
            End Try
        End Function

        Public Function ExecuteNonQuery() As Integer
            Try
                Dim m As Match = Regex.Match(CommandText, "^\s*ALTER\s+TABLE\s+\[?([^\]]+?)\]?\s+ALTER\s+COLUMN\s+\[?([^\]]+?)\]?\s+((?:CHAR|TEXT)\s*\(\s*\d+\s*\))\s*$", RegexOptions.IgnoreCase)
                If m.Success Then Return Jet.AlterColumn(Connection.Sqlite, m.Groups(1).Value, m.Groups(2).Value, m.Groups(3).Value)
                Using cmd As SqliteCommand = Skapa()
                    Return cmd.ExecuteNonQuery()
                End Using
            Catch ex As Exception
                Throw Jet.Fel(ex, CommandText)
            End Try
        End Function

        Public Function ExecuteScalar() As Object
            Using r As OleDbDataReader = ExecuteReader()
                If r.Read() Then Return r.GetValue(0)
                Return Nothing
            End Using
        End Function

        ''' <summary>
        ''' Dispose releases nothing here, whereas the real OleDbCommand frees its resources; each
        ''' execution builds its own SqliteCommand in Skapa.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class OleDbDataReader
        Implements IDisposable
        Private ReadOnly rd As SqliteDataReader
        Private ReadOnly cn As OleDbConnection

        Friend Sub New(reader As SqliteDataReader, connection As OleDbConnection)
            rd = reader
            cn = connection
            cn.Readers.Add(Me)
        End Sub

        Public Function Read() As Boolean
            Return rd.Read()
        End Function

        Public ReadOnly Property FieldCount As Integer
            Get
                Return rd.FieldCount
            End Get
        End Property

        ''' <summary>The value as Jet gives it: Int32 for INTEGER, Int16 for SHORT, String for
        ''' text, DBNull for NULL; a whole number from an expression such as Count is Int32.</summary>
        Public Function GetValue(i As Integer) As Object
            Dim typ As String = rd.GetDataTypeName(i).ToUpperInvariant()
            Dim v As Object = rd.GetValue(i)
            If TypeOf v Is DBNull Then Return v
            If typ.StartsWith("SMALLINT") Then Return Convert.ToInt16(v)
            If typ.StartsWith("INT") Then Return Convert.ToInt32(v)
            If typ.Contains("CHAR") OrElse typ.Contains("TEXT") Then Return Convert.ToString(v, Globalization.CultureInfo.InvariantCulture)
            If TypeOf v Is Long AndAlso CLng(v) >= Integer.MinValue AndAlso CLng(v) <= Integer.MaxValue Then Return CInt(v)
            Return v
        End Function

        Default Public ReadOnly Property Item(i As Integer) As Object
            Get
                Return GetValue(i)
            End Get
        End Property

        ''' <summary>ColumnName, DataType and ColumnSize of each column, from its declared type.</summary>
        Public Function GetSchemaTable() As DataTable
            ' The schema table has only these four columns, where the real reader gives many more,
            ' such as AllowDBNull, IsKey and NumericPrecision.
            Dim dt As New DataTable
            dt.Columns.Add("ColumnName", GetType(String))
            dt.Columns.Add("ColumnOrdinal", GetType(Integer))
            dt.Columns.Add("ColumnSize", GetType(Integer))
            dt.Columns.Add("DataType", GetType(Type))
            For i As Integer = 0 To rd.FieldCount - 1
                Dim typ As String = rd.GetDataTypeName(i)
                dt.Rows.Add(rd.GetName(i), i, Jet.Size(typ), Jet.ClrType(typ))
            Next
            Return dt
        End Function

        Public Sub Close()
            rd.Close()
            cn.Readers.Remove(Me)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Private ReadOnly cmd As OleDbCommand
        Private tabell As String
        Private nycklar As String()

        Public Sub New(command As OleDbCommand)
            cmd = command
        End Sub

        ''' <summary>Loads the command's rows into a table of the data set named name.</summary>
        Public Function Fill(ds As DataSet, name As String) As Integer
            ' DataTableCollection.Add throws when the data set already holds a table of this name,
            ' so a second Fill into the same name fails here, where the real adapter appends the
            ' rows to the existing table.
            Dim dt As DataTable = ds.Tables.Add(name)
            Using r As OleDbDataReader = cmd.ExecuteReader()
                For Each rad As DataRow In r.GetSchemaTable().Rows
                    dt.Columns.Add(CStr(rad("ColumnName")), CType(rad("DataType"), Type))
                Next
                While r.Read()
                    Dim v(r.FieldCount - 1) As Object
                    For i As Integer = 0 To v.Length - 1
                        v(i) = r.GetValue(i)
                    Next
                    dt.Rows.Add(v)
                End While
            End Using
            tabell = Regex.Match(cmd.CommandText, "\bFROM\s+\[?([^\]\s]+)\]?", RegexOptions.IgnoreCase).Groups(1).Value
            ' Update relies on the table name and primary-key columns kept here, so it works
            ' without any command builder, where the real adapter throws InvalidOperationException
            ' for lack of an update command.
            nycklar = Jet.TableInfo(cmd.Connection.Sqlite, tabell).Where(Function(k) k(2) <> "0").Select(Function(k) k(0)).ToArray()
            dt.AcceptChanges()
            Return dt.Rows.Count
        End Function

        ''' <summary>Writes the table's added, changed and deleted rows back, by primary key, as
        ''' OleDbCommandBuilder would; the connection is opened for it when closed.</summary>
        Public Function Update(dt As DataTable) As Integer
            If nycklar.Length = 0 Then Throw New InvalidOperationException("Tabellen saknar primärnyckel.")
            ' A separate connection is opened on the same file for the writes instead of using the
            ' command's own connection, unlike the real adapter.
            Dim cn As New OleDbConnection(cmd.Connection.ConnectionString)
            cn.Open()
            Dim n As Integer
            Try
                Dim kolumner As String() = dt.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName).ToArray()
                ' Updates and deletes match on the key alone and a row that matches nothing raises
                ' no error, whereas statements from the real OleDbCommandBuilder compare every
                ' original value and throw DBConcurrencyException when no row is affected.
                Dim villkor As String = String.Join(" AND ", nycklar.Select(Function(k) "[" & k & "] = ?"))
                For Each rad As DataRow In dt.Rows
                    Dim c As New OleDbCommand("", cn)
                    Select Case rad.RowState
                        Case DataRowState.Added
                            ' Jet refuses a row whose key is Null, where SQLite would store it.
                            If nycklar.Any(Function(k) IsDBNull(rad(k))) Then Throw New InvalidOperationException("Index or primary key cannot contain a Null value.")
                            c.CommandText = "INSERT INTO [" & tabell & "] ([" & String.Join("],[", kolumner) & "]) VALUES (" & String.Join(",", kolumner.Select(Function(k) "?")) & ")"
                            For Each k As String In kolumner
                                c.Parameters.AddWithValue(k, rad(k))
                            Next
                        Case DataRowState.Modified
                            c.CommandText = "UPDATE [" & tabell & "] SET [" & String.Join("] = ?, [", kolumner) & "] = ? WHERE " & villkor
                            For Each k As String In kolumner
                                c.Parameters.AddWithValue(k, rad(k))
                            Next
                        Case DataRowState.Deleted
                            c.CommandText = "DELETE FROM [" & tabell & "] WHERE " & villkor
                        Case Else
                            Continue For
                    End Select
                    If rad.RowState <> DataRowState.Added Then
                        For Each k As String In nycklar
                            c.Parameters.AddWithValue(k, rad(k, DataRowVersion.Original))
                        Next
                    End If
                    ' The rows are not given AcceptChanges after writing, unlike the real
                    ' DataAdapter.Update, so they keep their Added, Modified or Deleted state and
                    ' a second Update writes them again.
                    n += c.ExecuteNonQuery()
                Next
            Finally
                cn.Close()
            End Try
            Return n
        End Function
    End Class

    ''' <summary>Update is done by the adapter itself from the table's primary key.</summary>
    Public Class OleDbCommandBuilder
        Public Sub New(adapter As OleDbDataAdapter)
        End Sub
    End Class

    ''' <summary>The Jet dialect on SQLite: SQL rewriting, functions, collation and schema.</summary>
    Friend Module Jet
        Private registrerad As Boolean
        Friend ReadOnly Svenska As Globalization.CompareInfo = Globalization.CultureInfo.GetCultureInfo("sv-SE").CompareInfo

        Friend Function DataSource(connStr As String) As String
            Dim m As Match = Regex.Match(connStr, "Data Source\s*=\s*([^;]*)", RegexOptions.IgnoreCase)
            Dim fil As String = m.Groups(1).Value.Trim()
            If Path.DirectorySeparatorChar = "/"c Then fil = fil.Replace("\", "/")
            Return fil
        End Function

        Friend Sub Register()
            If registrerad Then Return
            For Each t As Type In {GetType(SvenskNoCase), GetType(JetLike), GetType(JetLeft), GetType(JetRight), GetType(JetIsNull), GetType(JetVal), GetType(JetInStr)}
                SqliteFunction.RegisterFunction(t)
            Next
            registrerad = True
        End Sub

        Friend Sub Run(cn As SqliteConnection, sql As String)
            Using cmd As New SqliteCommand(sql, cn)
                cmd.ExecuteNonQuery()
            End Using
        End Sub

        Friend Function Fel(ex As Exception, sql As String) As Exception
            If Environment.GetEnvironmentVariable("QUATAFEN_SQLLOG") <> "" Then Console.Error.WriteLine("SQL-fel: " & ex.Message & " i: " & sql)
            If TypeOf ex Is OleDbException Then Return ex
            Return New OleDbException(ex.Message)
        End Function

        ''' <summary>Name, declared type and primary-key position of each column of a table.</summary>
        Friend Function TableInfo(cn As SqliteConnection, tabell As String) As List(Of String())
            Dim lista As New List(Of String())
            Using cmd As New SqliteCommand("PRAGMA table_info(""" & tabell.Replace("""", """""") & """)", cn)
                Using r As SqliteDataReader = cmd.ExecuteReader()
                    While r.Read()
                        lista.Add({CStr(r("name")), Convert.ToString(r("type")), Convert.ToString(r("pk"))})
                    End While
                End Using
            End Using
            Return lista
        End Function

        Friend Function ClrType(typ As String) As Type
            typ = typ.ToUpperInvariant()
            ' Any declared type other than the two integer kinds maps to String, so a date or
            ' floating-point column reports String as DataType here, where Jet reports DateTime or
            ' Double.
            If typ.StartsWith("SMALLINT") Then Return GetType(Short)
            If typ.StartsWith("INT") Then Return GetType(Integer)
            Return GetType(String)
        End Function

        Friend Function Size(typ As String) As Integer
            Dim m As Match = Regex.Match(typ, "\(\s*(\d+)")
            If m.Success Then Return CInt(m.Groups(1).Value)
            If ClrType(typ) Is GetType(Short) Then Return 2
            If ClrType(typ) Is GetType(Integer) Then Return 4
            Return 536870910
        End Function

        ''' <summary>Rewrites Jet SQL for SQLite outside the quoted literals and bracketed names;
        ''' [Table.Column] becomes [Table].[Column].</summary>
        Friend Function Rewrite(sql As String) As String
            Dim delar As String() = Regex.Split(sql, "('(?:[^']|'')*'|\[[^\]]*\])")
            Dim ddl As Boolean = Regex.IsMatch(sql, "^\s*(CREATE|ALTER)\s+TABLE\b", RegexOptions.IgnoreCase)
            For i As Integer = 0 To delar.Length - 1
                Dim s As String = delar(i)
                If i Mod 2 = 1 Then
                    delar(i) = Regex.Replace(s, "^\[([^\]\.]+)\.([^\]\.]+)\]$", "[$1].[$2]")
                    Continue For
                End If
                s = Regex.Replace(s, "\bDELETE\s+\*\s+FROM\b", "DELETE FROM", RegexOptions.IgnoreCase)
                s = Regex.Replace(s, "\b(left|right|IsNull|Val|InStr)\s*\(", "jet$1(", RegexOptions.IgnoreCase)
                If ddl Then
                    s = Regex.Replace(s, "\bINTEGER\b", "INT", RegexOptions.IgnoreCase)
                    s = Regex.Replace(s, "\bSHORT\b", "SMALLINT", RegexOptions.IgnoreCase)
                    s = Regex.Replace(s, "\bMEMO\b", "LONGTEXT COLLATE NOCASE", RegexOptions.IgnoreCase)
                    s = Regex.Replace(s, "\b((?:TEXT|CHAR)\s*\(\s*\d+\s*\))", "$1 COLLATE NOCASE", RegexOptions.IgnoreCase)
                End If
                delar(i) = s
            Next
            Return String.Concat(delar)
        End Function

        ''' <summary>ALTER TABLE t ALTER COLUMN c CHAR(n): SQLite keeps any length in a text
        ''' column, so only the declared type in the stored schema changes.</summary>
        Friend Function AlterColumn(cn As SqliteConnection, tabell As String, kolumn As String, typ As String) As Integer
            Dim sql As String
            Using cmd As New SqliteCommand("SELECT sql FROM sqlite_master WHERE type='table' AND name=?", cn)
                cmd.Parameters.Add(New SqliteParameter With {.Value = tabell})
                sql = Convert.ToString(cmd.ExecuteScalar())
            End Using
            Dim namn As String = "(?:\[" & Regex.Escape(kolumn) & "\]|""" & Regex.Escape(kolumn) & """|\b" & Regex.Escape(kolumn) & "\b)"
            Dim nytt As String = Regex.Replace(sql, "(" & namn & "\s+)(?:TEXT|CHAR|LONGTEXT)\s*(?:\(\s*\d+\s*\))?", "${1}" & typ.ToUpperInvariant(), RegexOptions.IgnoreCase)
            If nytt = sql Then Throw New OleDbException("Fältet " & kolumn & " finns inte i " & tabell)
            Dim version As Long
            Using cmd As New SqliteCommand("PRAGMA schema_version", cn)
                version = Convert.ToInt64(cmd.ExecuteScalar())
            End Using
            Run(cn, "PRAGMA writable_schema=ON")
            Using cmd As New SqliteCommand("UPDATE sqlite_master SET sql=? WHERE type='table' AND name=?", cn)
                cmd.Parameters.Add(New SqliteParameter With {.Value = nytt})
                cmd.Parameters.Add(New SqliteParameter With {.Value = tabell})
                cmd.ExecuteNonQuery()
            End Using
            Run(cn, "PRAGMA schema_version=" & (version + 1) & "; PRAGMA writable_schema=OFF")
            Return 0
        End Function

        Friend Function Pattern(monster As String) As Regex
            Dim sb As New Text.StringBuilder("^")
            For Each c As Char In monster
                If c = "%"c Then
                    sb.Append(".*")
                ElseIf c = "_"c Then
                    sb.Append(".")
                Else
                    sb.Append(Regex.Escape(c.ToString()))
                End If
            Next
            Return New Regex(sb.Append("$").ToString(), RegexOptions.IgnoreCase Or RegexOptions.Singleline Or RegexOptions.CultureInvariant)
        End Function

        Friend Function Text(v As Object) As String
            Return Convert.ToString(v, Globalization.CultureInfo.InvariantCulture)
        End Function
    End Module

    ''' <summary>Text compares as Jet with Swedish order (LANGID 0x041D) does: without case.</summary>
    <SqliteFunction(Name:="NOCASE", FuncType:=FunctionType.Collation)>
    Friend Class SvenskNoCase
        Inherits SqliteFunction
        Public Overrides Function Compare(param1 As String, param2 As String) As Integer
            Return Svenska.Compare(param1, param2, Globalization.CompareOptions.IgnoreCase)
        End Function
    End Class

    <SqliteFunction(Name:="like", Arguments:=2, FuncType:=FunctionType.Scalar)>
    Friend Class JetLike
        Inherits SqliteFunction
        Public Overrides Function Invoke(args As Object()) As Object
            If TypeOf args(0) Is DBNull OrElse TypeOf args(1) Is DBNull Then Return DBNull.Value
            Return If(Pattern(Text(args(0))).IsMatch(Text(args(1))), 1, 0)
        End Function
    End Class

    <SqliteFunction(Name:="jetleft", Arguments:=2, FuncType:=FunctionType.Scalar)>
    Friend Class JetLeft
        Inherits SqliteFunction
        Public Overrides Function Invoke(args As Object()) As Object
            If TypeOf args(0) Is DBNull Then Return DBNull.Value
            Return Strings.Left(Text(args(0)), CInt(args(1)))
        End Function
    End Class

    <SqliteFunction(Name:="jetright", Arguments:=2, FuncType:=FunctionType.Scalar)>
    Friend Class JetRight
        Inherits SqliteFunction
        Public Overrides Function Invoke(args As Object()) As Object
            If TypeOf args(0) Is DBNull Then Return DBNull.Value
            Return Strings.Right(Text(args(0)), CInt(args(1)))
        End Function
    End Class

    <SqliteFunction(Name:="jetisnull", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Friend Class JetIsNull
        Inherits SqliteFunction
        Public Overrides Function Invoke(args As Object()) As Object
            Return If(TypeOf args(0) Is DBNull, 1, 0)
        End Function
    End Class

    <SqliteFunction(Name:="jetval", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Friend Class JetVal
        Inherits SqliteFunction
        Public Overrides Function Invoke(args As Object()) As Object
            If TypeOf args(0) Is DBNull Then Return DBNull.Value
            Return Conversion.Val(Text(args(0)))
        End Function
    End Class

    ''' <summary>InStr([start,] text, sought [, compare]), always without case as in Jet.</summary>
    <SqliteFunction(Name:="jetinstr", Arguments:=-1, FuncType:=FunctionType.Scalar)>
    Friend Class JetInStr
        Inherits SqliteFunction
        Public Overrides Function Invoke(args As Object()) As Object
            Dim start As Integer = 1, k As Integer = 0
            If args.Length > 2 Then
                start = CInt(args(0))
                k = 1
            End If
            If TypeOf args(k) Is DBNull OrElse TypeOf args(k + 1) Is DBNull Then Return DBNull.Value
            Return Strings.InStr(start, Text(args(k)), Text(args(k + 1)), CompareMethod.Text)
        End Function
    End Class
End Namespace
