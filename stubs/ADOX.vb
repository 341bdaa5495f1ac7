' Stand-in for ADOX (COM, absent under Mono on Linux): the catalog's Tables(t).Columns(c).Name,
' whose setter renames the column in the file through the OleDb stand-in.
Namespace Global.ADOX
    Public Interface _Collection
    End Interface

    Public Class Catalog
        Public Property ActiveConnection As Object

        Public ReadOnly Property Tables As Tables
            Get
                Return New TableList With {.Catalog = Me}
            End Get
        End Property

        Private Class TableList
            Implements Tables
            Public Catalog As Catalog
            Default Public ReadOnly Property Item(Index As Object) As Table Implements Tables.Item
                Get
                    ' Any name gives a Table without a lookup, unlike ADOX, which raises an error
                    ' for a name that is not in the collection.
                    Return New Table With {.Catalog = Catalog, .Name = CStr(Index)}
                End Get
            End Property
        End Class
    End Class

    Public Class Table
        Friend Catalog As Catalog
        Public Property Name As String

        Public ReadOnly Property Columns As Columns
            Get
                Return New ColumnList With {.Table = Me}
            End Get
        End Property

        Private Class ColumnList
            Implements Columns
            Public Table As Table
            Default Public ReadOnly Property Item(Index As Object) As Column Implements Columns.Item
                Get
                    ' Columns likewise accept any name without checking it.
                    Return New Column With {.Table = Table, .namn = CStr(Index)}
                End Get
            End Property
        End Class
    End Class

    Public Class Column
        Friend Table As Table
        Friend namn As String

        Public Property Name As String
            Get
                Return namn
            End Get
            Set(value As String)
                Dim acn As ADODB.Connection = Table.Catalog.ActiveConnection
                Using cn As New System.Data.OleDb.OleDbConnection(acn.ConnectionString)
                    cn.Open()
                    Dim cmd As New System.Data.OleDb.OleDbCommand("ALTER TABLE [" & Table.Name & "] RENAME COLUMN [" & namn & "] TO [" & value & "]", cn)
                    cmd.ExecuteNonQuery()
                End Using
                namn = value
            End Set
        End Property
    End Class
End Namespace
