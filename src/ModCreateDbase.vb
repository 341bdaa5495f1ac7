''' <summary>
''' Creates a new Access database file through DAO and then builds its tables over an OleDb
''' connection, using CREATE TABLE statements assembled as strings. CreateDatabase_Tables runs the
''' whole chain: create the file, open a connection, fill the shared name arrays, create the
''' eighteen standard tables, seed the settings table with two rows, then add up to nine extra
''' tables described by the settings x1 to x9. The module-level arrays tb, tbX, pf, vf, tf and bf
''' and the two field lengths are shared state: pf, vf and bf must be filled before any column list
''' is built, and a zero length falls back to 25 or 100. Every routine uses On Error Resume Next, so
''' a failing statement is skipped and the next one runs.
''' </summary>
Module ModCreateDbase
    ''' <summary>
    ''' Default short text length, used when Faltlangd1 is zero; it sizes pf(5), pf(6), pf(11),
    ''' pf(12) in the person table and vf(1), vf(6) in the marriage table.
    ''' </summary>
    Public Const defFaltlangd1 As Integer = 25
    ''' <summary>
    ''' Default long text length, used when Faltlangd2 is zero; it sizes the remaining text columns,
    ''' the ID and key columns of the reference and settings tables, and every text field of
    ''' template tables.
    ''' </summary>
    Public Const defFaltlangd2 As Integer = 100
    ''' <summary>
    ''' Column name that, when it appears in the second field of a template, turns that field into a
    ''' SHORT order column and part of a composite key.
    ''' </summary>
    Public Const ordnNr As String = "Ordning"
    Public Const txtFlt As String = "TextFält"
    ''' <summary>
    ''' tb holds the standard table names at indexes 1 to 18; tbX receives template table names at
    ''' the index given by the first character of each template name.
    ''' </summary>
    Public tb(18) As String, tbX(9) As String
    ''' <summary>
    ''' Field-name arrays filled by FältNamnDefault: pf for persons, vf for families, tf for table
    ''' types, bf for picture and web columns.
    ''' </summary>
    Public pf(26) As String, vf(8) As String, tf(6) As String, bf(3) As String
    Public Faltlangd1 As Integer, Faltlangd2 As Integer, antalVigFält As Integer

    ''' <summary>
    ''' Makes an empty Jet 4 format file with the given locale string and closes it at once, so the
    ''' OleDb connection opened afterwards can use the file.
    ''' </summary>
    Public Sub CreateDbase(Dbase As String)
        On Error Resume Next
        Dim dbe As New DAO.DBEngine
        Dim dbs As DAO.Database
        dbs = dbe.CreateDatabase(Dbase, ";LANGID=0x041D;CP=1252;COUNTRY=0", DAO.DatabaseTypeEnum.dbVersion40)
        dbs.Close()
    End Sub

    Public Sub CreateTables(Dbase As String)
        On Error Resume Next
        CreateNewTables(Dbase)
    End Sub

    ''' <summary>
    ''' The order matters: the file and its tables exist before DBName points at it, and the open
    ''' AktuellPerson form is closed first so that AktuellPerson_Ladda(0) runs against the new file.
    ''' </summary>
    Public Sub CreateDatabase_Tables(Dbase As String)
        On Error Resume Next
        CreateDbase(Dbase)
        CreateNewTables(Dbase)
        If IsFormOpen(AktuellPerson) = True Then
            AktuellPerson.Close()
        End If
        DBName = Dbase
        AktuellPerson_Ladda(0)
    End Sub

    Public Sub CreateNewTables(Dbase As String)
        On Error Resume Next
        ' The Using block disposes the connection even when a statement inside fails and is
        ' skipped.
        Using cn As New OleDb.OleDbConnection(ConnString(Dbase)) ' Dbase i False-läge
            cn.Open()
            SkapaTabeller(Dbase, cn)
            cn.Close()
        End Using

    End Sub

    ''' <summary>
    ''' FältNamnDefault must run first, because the column lists built in SkapaTabell_SQL read pf,
    ''' vf and bf.
    ''' </summary>
    Public Sub SkapaTabeller(Dbase As String, cn As OleDb.OleDbConnection)
        On Error Resume Next
        FältNamnDefault()
        Dim i As Integer
        For i = 1 To 18
            ' tb(i) is set just before its table is created, so the comparison chain in
            ' SkapaTabell_SQL finds the matching branch for that index.
            tb(i) = TabellNamn_Default(i)
            SkapaTabell(Dbase, tb(i), cn)
        Next
        ' Runs after the loop, when table 8 exists and can be read for its two column names.
        SkapaTabell_Inställning(tb(8), cn) ' standard inställningar

        SkapaTabell_X_FranMall(Dbase, cn)
    End Sub

    ''' <summary>
    ''' Each non-empty setting x1 to x9 has the form "name;field1;field2;…". For example,
    ''' "1Extra;Personnr;Ordning;Namn" with Faltlangd2 at 100 gives CREATE TABLE [1Extra]
    ''' ([Personnr] INTEGER,[Ordning] SHORT,[Namn] TEXT(100), PRIMARY KEY(Personnr,Ordning)) and
    ''' sets tbX(1) to "1Extra".
    ''' </summary>
    Public Sub SkapaTabell_X_FranMall(Dbase As String, cn As OleDb.OleDbConnection)
        On Error Resume Next
        Dim k As Integer, antFält As Integer
        Dim Mall() As String, Mall2 As String
        Dim itt As Integer, s2 As String
        Dim f2 As Integer, f3 As Integer
        Dim MallNamn As String
        ' Specifik tabell
        ReDim Mall(0)
        ' Makes sure Faltlangd2 is non-zero before it becomes the text length of every template
        ' field.
        SkapaTabell_Faltlangder()
        Dim s1 As Integer ' ta en stnd-fältlängd
        s1 = Faltlangd2
        For itt = 1 To 9 ' max 9 tabeller
            s2 = ""
            s2 = Hamta_Inst("Program", "x" & itt, "")
            If s2 <> "" Then
                antFält = 0
                f3 = 0
                MallNamn = ""
                ReDim Mall(0)
                ' Text before the first ';' is the table name; without any ';' MallNamn stays
                ' empty, and the table is skipped at the check below.
                f3 = InStr(1, s2, ";", CompareMethod.Text)
                If f3 > 0 Then
                    MallNamn = Left(s2, f3 - 1)
                    s2 = Mid(s2, f3 + 1)
                End If
                ' Splits the rest into Mall(1), Mall(2) and so on, stopping when nothing or a
                ' single leftover ';' remains.
                Do Until s2 = "" Or s2 = ";"
                    f3 = InStr(1, s2, ";", CompareMethod.Text)
                    antFält = antFält + 1
                    ' Grows the array by one slot per field, keeping the earlier fields.
                    If UBound(Mall, 1) < antFält Then ReDim Preserve Mall(antFält)
                    If f3 > 0 Then
                        Mall(antFält) = Left(s2, f3 - 1)
                        s2 = Mid(s2, f3 + 1)
                    Else
                        Mall(antFält) = s2
                        s2 = ""
                    End If
                Loop
                If MallNamn <> "" Then
                    ' The first field must contain the text of pf(0), compared without regard to
                    ' case, since every template table is keyed on the person number.
                    If InStr(1, Mall(1), pf(0), CompareMethod.Text) > 0 Then
                        ' The first character of the template name is taken as the tbX index for
                        ' this table.
                        k = CInt(Left(MallNamn, 1))
                        Mall2 = "CREATE TABLE [" & MallNamn & "]"
                        Mall2 = Mall2 & " ([" & pf(0) & "] INTEGER,"
                        ' Any second field containing "Ordning" is renamed to exactly that, so the
                        ' equality test that picks the composite key below matches.
                        If InStr(1, Mall(2), ordnNr, CompareMethod.Text) > 0 Then
                            Mall(2) = ordnNr
                            Mall2 = Mall2 & "[Ordning] SHORT,"
                        Else
                            Mall2 = Mall2 & "[" & Mall(2) & "] TEXT(" & s1 & "),"
                        End If
                        ' All fields from the third onward become text columns of length s1.
                        For f2 = 3 To UBound(Mall, 1)
                            Mall2 = Mall2 & "[" & Mall(f2) & "] TEXT(" & s1 & "),"
                        Next
                        If Mall(2) = ordnNr Then
                            Mall2 = Mall2 & " PRIMARY KEY(" & pf(0) & ",Ordning))"
                        Else
                            Mall2 = Mall2 & " PRIMARY KEY(" & pf(0) & "))"
                        End If
                        Dim cmd As New OleDb.OleDbCommand(Mall2, cn)
                        cmd.ExecuteNonQuery()
                        tbX(k) = MallNamn
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Seeds the settings table only when it has exactly two columns, taken in ordinal order (key
    ''' column, value column). It adds the row Program with the running application version and the
    ''' row StartUp with "0".
    ''' </summary>
    Private Sub SkapaTabell_Inställning(tabell As String, cn As OleDb.OleDbConnection)
        On Error Resume Next
        Dim sqlFramst As String = ""
        Dim FältStr(0) As String
        Dim Fält1 As String = "", Fält2 As String = ""
        If FältnamnTabell(DBName, tabell, FältStr, cn) = 2 Then
            Fält1 = "Program" : Fält2 = "Branero " & My.Application.Info.Version.ToString
            sqlFramst = "INSERT INTO [" & tabell & "]([" & FältStr(0) & "],[" & FältStr(1) & "])"
            sqlFramst = sqlFramst & " VALUES('" & Fält1 & "','" & Fält2 & "')"
            Dim cmd As New OleDb.OleDbCommand(sqlFramst, cn)
            cmd.ExecuteNonQuery()

            Fält1 = "StartUp" : Fält2 = "0"
            sqlFramst = "INSERT INTO [" & tabell & "]([" & FältStr(0) & "],[" & FältStr(1) & "])"
            sqlFramst = sqlFramst & " VALUES('" & Fält1 & "','" & Fält2 & "')"
            Dim cmd2 As New OleDb.OleDbCommand(sqlFramst, cn)
            cmd2.ExecuteNonQuery()

        End If
    End Sub

    ''' <summary>
    ''' The table name is bracketed and followed by the column list from SkapaTabell_SQL; a name
    ''' matching no tb entry gets an empty list, and that statement fails and is skipped.
    ''' </summary>
    Public Sub SkapaTabell(Dbase As String, tabell As String, cn As OleDb.OleDbConnection)
        On Error Resume Next
        Dim nySQL As String = "CREATE TABLE [" & tabell & "]" & SkapaTabell_SQL(tabell)
        Dim cmd As New OleDb.OleDbCommand(nySQL, cn)
        cmd.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Builds the person table: pf(0) is the integer key, pf(1) is TEXT(1), and pf(2) to pf(17) are
    ''' text columns. pf(18) to pf(26) do not become columns.
    ''' </summary>
    Private Function SkapaTabell_SQL_Pers(tabell As String) As String
        On Error Resume Next
        Dim s As String = ""
        Dim s1 As Integer, s2 As Integer, itt As Integer
        Dim sVFlt() As Integer
        s1 = Faltlangd1 : s2 = Faltlangd2
        ReDim sVFlt(17)
        For itt = 2 To 17 : sVFlt(itt) = s2 : Next
        ' With the defaults, for example, Förnamn becomes TEXT(100) and Datum becomes TEXT(25).
        sVFlt(5) = s1 : sVFlt(6) = s1 : sVFlt(11) = s1 : sVFlt(12) = s1
        s = "" ' avskiljande blank
        s = s & " ([" & pf(0) & "] INTEGER PRIMARY KEY,"
        s = s & "[" & pf(1) & "] TEXT(1),"
        For itt = 2 To 16
            s = s & "[" & pf(itt) & "] TEXT(" & sVFlt(itt) & "),"
        Next
        s = s & "[" & pf(17) & "] TEXT(" & sVFlt(17) & "))"
        ' där nrFält= antal i Persontabellen exkl pf(0), dvs index=17
        '   index 1 till 17 med tre olika längder
        SkapaTabell_SQL_Pers = s
    End Function

    ''' <summary>
    ''' Builds the marriage table: vf(0) is the integer key, vf(1) and vf(6) use the short length,
    ''' and vf(2) to vf(5) the long length. vf(7) and vf(8) do not become columns.
    ''' </summary>
    Private Function SkapaTabell_SQL_Vig(tabell As String) As String
        On Error Resume Next
        Dim s As String = ""
        Dim s1 As Integer, s2 As Integer, itt As Integer
        Dim sVFlt() As Integer
        s1 = Faltlangd1 : s2 = Faltlangd2
        ReDim sVFlt(6)
        For itt = 2 To 6 : sVFlt(itt) = s2 : Next
        sVFlt(1) = s1 : sVFlt(6) = s1
        s = "" ' avskiljande blank
        s = s & " ([" & vf(0) & "] INTEGER PRIMARY KEY,"
        For itt = 1 To 5
            s = s & "[" & vf(itt) & "] TEXT(" & sVFlt(itt) & "),"
        Next
        s = s & "[" & vf(6) & "] TEXT(" & sVFlt(6) & "))"
        SkapaTabell_SQL_Vig = s
    End Function

    ''' <summary>
    ''' Only zero lengths are replaced, so non-zero values set elsewhere are kept.
    ''' </summary>
    Public Sub SkapaTabell_Faltlangder()
        On Error Resume Next
        ' 07.01.13 hämtad av utskriftsprogrammet
        If Faltlangd1 = 0 Or Faltlangd2 = 0 Then
            If Faltlangd1 = 0 Then Faltlangd1 = defFaltlangd1
            If Faltlangd2 = 0 Then Faltlangd2 = defFaltlangd2
        End If
    End Sub

    ''' <summary>
    ''' Returns the column list, starting with a space, for whichever tb entry equals the name, or
    ''' an empty string when none matches. Tables with an Ordning SHORT column use a composite key
    ''' of owner number plus Ordning, so one person or family can own many ordered rows.
    ''' </summary>
    Private Function SkapaTabell_SQL(tabell As String) As String
        On Error Resume Next
        Dim sFM As String = ""
        SkapaTabell_Faltlangder()
        Dim sL2 As Integer = Faltlangd2
        If tabell = tb(1) Then ' "Personer" Then
            sFM = SkapaTabell_SQL_Pers(tabell)
        ElseIf tabell = tb(2) Then ' "Vigslar" Then
            sFM = SkapaTabell_SQL_Vig(tabell)
        ElseIf tabell = tb(3) Then ' "Notis" Then
            sFM = " ([" & pf(0) & "] INTEGER,"
            sFM = sFM & "[Ordning] SHORT,"
            sFM = sFM & "[TextFält] TEXT(255), PRIMARY KEY(" & pf(0) & ",Ordning))"
        ElseIf tabell = tb(4) Then ' "Löptext" Then
            sFM = " ([" & pf(0) & "] INTEGER PRIMARY KEY,"
            sFM = sFM & "[TextFält] MEMO)"
        ElseIf tabell = tb(5) Then '"Vigtext" Then
            sFM = " ([" & vf(0) & "] INTEGER PRIMARY KEY,"
            sFM = sFM & "[TextFält] MEMO)"
        ElseIf tabell = tb(6) Then '"Familjer" Then
            sFM = " ([" & pf(0) & "] INTEGER,"
            sFM = sFM & "[Ordning] SHORT,"
            sFM = sFM & "[" & vf(0) & "] INTEGER, PRIMARY KEY(" & pf(0) & ",Ordning))" ' och vigsel-nr
        ElseIf tabell = tb(7) Then '"Barn" Then
            ' Children rows are keyed by family number and order, and each row points to a person
            ' through pf(0).
            sFM = " ([" & vf(0) & "] INTEGER,"
            sFM = sFM & "[Ordning] SHORT,"
            sFM = sFM & "[" & pf(0) & "] INTEGER, PRIMARY KEY(" & vf(0) & ",Ordning))"
        ElseIf tabell = tb(9) Then '"Bilder" Then
            sFM = " ([" & pf(0) & "] INTEGER,"
            sFM = sFM & "[Ordning] SHORT,"
            sFM = sFM & "[" & bf(0) & "] TEXT(255),"
            sFM = sFM & "[" & bf(1) & "] TEXT(255), PRIMARY KEY(" & pf(0) & ",Ordning))"
        ElseIf tabell = tb(10) Then '"Antavla" Then
            sFM = " ([" & pf(0) & "] INTEGER PRIMARY KEY)"
        ElseIf tabell = tb(11) Then '"Memo" Then
            sFM = " ([" & pf(0) & "] INTEGER PRIMARY KEY,"
            sFM = sFM & "[TextFält] MEMO)"
        ElseIf tabell = tb(12) Then '"Referens" Then
            ' Reference-type tables use a text ID key of length Faltlangd2 rather than an integer.
            sFM = " ([ID] TEXT(" & sL2 & ") PRIMARY KEY,"
            sFM = sFM & "[Referens] TEXT(255))"
        ElseIf tabell = tb(13) Then '"Reftext" Then
            sFM = " ([ID] TEXT(" & sL2 & ") PRIMARY KEY,"
            sFM = sFM & "[RefText] MEMO)"
        ElseIf tabell = tb(14) Then '"Faddrar" Then
            sFM = " ([" & pf(0) & "] INTEGER,"
            sFM = sFM & "[Ordning] SHORT,"
            sFM = sFM & "[Fadder] INTEGER,"
            sFM = sFM & "[TextFält] TEXT(255), PRIMARY KEY(" & pf(0) & ",Ordning))"
        ElseIf tabell = tb(15) Then '"Refweb" Then
            sFM = " ([ID] TEXT(" & sL2 & ") PRIMARY KEY,"
            sFM = sFM & "[RefWeb] TEXT(255))"
        ElseIf tabell = tb(16) Then '"Persweb" Then				'Utskr 13.1.14
            ' Laid out as Bilder, since the web rows are written, read and exported by order number.
            sFM = " ([" & pf(0) & "] INTEGER,"
            sFM = sFM & "[Ordning] SHORT,"
            sFM = sFM & "[" & bf(2) & "] TEXT(255),"
            sFM = sFM & "[" & bf(3) & "] TEXT(255), PRIMARY KEY(" & pf(0) & ",Ordning))"
        ElseIf tabell = tb(17) Then '"RefGard" Then				' 21.3.15
            sFM = "([Gard] TEXT(255),"
            sFM = sFM & "[Ort] TEXT(255),"
            sFM = sFM & "[Bild] MEMO,"
            sFM = sFM & "[Web] MEMO,"
            sFM = sFM & "[Text] MEMO,"
            sFM = sFM & " PRIMARY KEY(Gard,Ort))"
        ElseIf tabell = tb(18) Then '"RefOrt" Then				' 21.3.15
            sFM = " ([Ort] TEXT(" & sL2 & ") PRIMARY KEY,"
            sFM = sFM & "[Text] MEMO)"
        ElseIf tabell = tb(8) Then '"Inställningar" Then
            sFM = " ([Begrepp] TEXT(" & sL2 & ") PRIMARY KEY,"
            sFM = sFM & "[Värde] TEXT(" & sL2 & "))"
        End If
        SkapaTabell_SQL = sFM
    End Function

    ''' <summary>
    ''' Reads the column schema of tblname through cn and copies the column names into fStr in
    ''' ordinal order, growing fStr as needed. It returns the column count. For the settings table
    ''' it gives 2 with fStr = {Begrepp, Värde}. fStr is never shrunk, so slots past the count keep
    ''' earlier contents.
    ''' </summary>
    Public Function FältnamnTabell(Dbase As String, tblname As String, ByRef fStr() As String, cn As OleDb.OleDbConnection) As Integer
        On Error Resume Next
        ' Hämtat från NyDBEx2012, KursUtbEx, Sid5KursUtbEx
        ' Utskr 26.7.12 - rev 8.4.13 - addition 10.11.17 cn
        Dim itt As Integer, nrFält As Integer
        Dim oleTable As DataTable = New DataTable
        oleTable = cn.GetOleDbSchemaTable(OleDb.OleDbSchemaGuid.Columns, {Nothing, Nothing, tblname, Nothing})
        ' Sorting by ORDINAL_POSITION makes fStr follow the table's column order.
        Dim tableRow() As DataRow = oleTable.Select(Nothing, "ORDINAL_POSITION", DataViewRowState.CurrentRows)
        For itt = 0 To oleTable.Rows.Count - 1
            If UBound(fStr, 1) < itt Then
                ReDim Preserve fStr(itt)
            End If
            fStr(itt) = tableRow(itt).Item("COLUMN_NAME").ToString
        Next
        nrFält = oleTable.Rows.Count
        FältnamnTabell = nrFält
    End Function

    ''' <summary>
    ''' Sets the fixed Swedish column names that the table builders and the template check rely on.
    ''' </summary>
    Public Sub FältNamnDefault()
        On Error Resume Next
        ' personer pf
        pf(0) = "Personnr" : pf(1) = "Kön" : pf(2) = "Beteckning"
        pf(3) = "Förnamn" : pf(4) = "Efternamn"
        pf(5) = "Datum" : pf(6) = "Dopdatum" : pf(7) = "Församling" : pf(8) = "Adress"
        pf(9) = "Kommentar" : pf(10) = "Källa"
        pf(11) = "DödDatum" : pf(12) = "Begravning" : pf(13) = "DödFörsamling" : pf(14) = "DödAdress"
        pf(15) = "Dödsorsak" : pf(16) = "DödKommentar" : pf(17) = "DödKälla"
        pf(18) = "Personnotiser" : pf(19) = "Födelsenotiser" : pf(20) = "Dödnotiser"
        pf(21) = "Sök" : pf(22) = "Sort" : pf(23) = "Ut" : pf(24) = "Vidd"
        pf(25) = "Man" : pf(26) = "Kvinna"
        ' i persontabellen kunna dölja vissa fält
        ' familjer vf
        vf(0) = "Familjenr"
        ' The family date, parish, comment and source columns reuse the person column names, so
        ' both tables share those names.
        vf(1) = pf(5) : vf(2) = pf(7) : vf(3) = pf(9) : vf(4) = pf(10)
        vf(5) = "Lysning" : vf(6) = "Skilsmässa"
        vf(7) = "Vigselnotiser" : vf(8) = "Familjeuppgifter"
        ' tabell-typer för skrivning till sql-tabeller
        tf(0) = tb(3) : tf(1) = "Text" : tf(2) = "Memo" : tf(3) = tb(5) : tf(4) = tb(12)
        tf(5) = tb(13) : tf(6) = "All text"
        ' bildtabell_notis
        bf(0) = "Bildnamn" : bf(1) = "Bildtext"
        ' 13.1.14
        bf(2) = "Webadress" : bf(3) = "Rubrik"
    End Sub

    ''' <summary>
    ''' Maps 1 to 18 to the standard table names; any other index returns an empty string. Index 8
    ''' is the settings table seeded after creation.
    ''' </summary>
    Public Function TabellNamn_Default(i As Integer) As String
        On Error Resume Next
        Dim s As String = ""
        ' Personer tb(1)
        Select Case i
            Case 1 : s = "Personer"
            Case 2 : s = "Vigslar"
            Case 3 : s = "Notis"
            Case 4 : s = "Löptext"
            Case 5 : s = "Vigtext"
            Case 6 : s = "Familjer"
            Case 7 : s = "Barn"
            Case 8 : s = "Inställningar"
            Case 9 : s = "Bilder"
            Case 10 : s = "Antavla"
            Case 11 : s = "Memo"
            Case 12 : s = "Referens"
            Case 13 : s = "Reftext"
            Case 14 : s = "Faddrar"
            Case 15 : s = "Refweb"
            Case 16 : s = "Persweb"
            Case 17 : s = "RefGard"
            Case 18 : s = "RefOrt"
        End Select
        TabellNamn_Default = s
    End Function

End Module
