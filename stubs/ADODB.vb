' Stand-in for ADODB (COM, absent under Mono on Linux): the base interface of the declarations in
' src/ADODB, and Connection, which holds the connection string for the ADOX stand-in.
Namespace Global.ADODB
    Public Interface _ADO
    End Interface

    Public Class Connection
        Public Property ConnectionString As String = ""

        Public Sub Open(Optional ConnectionString As String = "")
            Me.ConnectionString = ConnectionString
            Using cn As New System.Data.OleDb.OleDbConnection(ConnectionString)
                cn.Open()
            End Using
        End Sub

        Public Sub Close()
        End Sub
    End Class
End Namespace
