' Reads, shows, saves and deletes reference records in OLE DB tables picked by tb(12), tb(13),
' tb(15), tb(17) and tb(18), for a set of list forms and entry forms. Each public routine branches
' on which form instance it is given, and that choice sets the table, the controls it reads and
' the controls it fills. Referens_Data fills a list or combo from a table, and Referens_DataVisa
' loads one record into an entry form through Referens_Data_Enst or Referens_Data_ID1_ID2.
' Referens_OK writes an entry back and then reloads the lists, and Referens_TaBort deletes the row
' selected in a list form. Each routine that touches the database opens its own connection from
' ConnString("").
Imports System.Data.OleDb

Partial Module modFilhant

    'ListViews för Referenser
    ' för textredigeraren att välja vilka referenser av alla slag som klistras in i texten. 


    Public Sub Referens_Ny(ByVal f As Form, ByVal musKnapp As MouseButtons)
        ' nollställn texten so att man kan skriva en ny referens
        On Error Resume Next
        ' A list form and its entry form share the same blank-loading routine, so either of the
        ' pair can be passed; musKnapp is not forwarded, and the RefText and RefGard routines
        ' always get MouseButtons.Left.
        If f Is Referens Or f Is ReferensInmat Then
            Call Ladda_ReferensText_Blank()
        ElseIf f Is RefText Or f Is RefTextInmat Then
            Call Ladda_RefTextText_Blank(MouseButtons.Left)
        ElseIf f Is RefWeb Or f Is RefWebInmat Or f Is RefWebWindow Then
            Call Ladda_RefWebText_Blank()
        ElseIf f Is RefGard Or f Is RefGardInmat Then
            Call Ladda_RefGardText_Blank(MouseButtons.Left)
        End If
    End Sub

    ''' <summary>
    ''' lista is late-bound: it is handled as a ListView or as a ToolStripComboBox or ComboBox, is
    ''' cleared first and then gets one entry per row read from tabell.
    ''' </summary>
    Public Sub Referens_Data(ByVal f As Form, ByVal tabell As String, lista As Object, Optional filter As String = "")
        ' visa vilka referenser en person har,
        On Error Resume Next
        Dim Cn As New OleDbConnection(ConnString(""))
        Cn.Open()
        Dim SQL As String = "SELECT * FROM [" & tabell & "]"
        Dim lsvRGLista As Boolean = False
        ' The DISTINCT query returns a single column, so lsvRGLista makes the loop below skip
        ' reading columns 1 and 4.
        If f Is RefGard And tabell = tb(17) And TypeOf lista Is ToolStripComboBox Then 'körs bara första gången vid allmänna val
            SQL = "SELECT DISTINCT Ort FROM [" & tabell & "]"
            lsvRGLista = True
        End If
        Dim Cm As New OleDbCommand(SQL, Cn)
        Dim DataReader As OleDbDataReader
        ' Slots 0 to 4 are reused across rows without clearing, so a slot not written on a row
        ' keeps the previous row's value; slot 3 is never written here.
        Dim vFält(4) As String
        Dim lvi As ListViewItem
        Dim i As Integer
        Dim txt As String = ""

        lista.Items.Clear()
        DataReader = Cm.ExecuteReader
        Do While DataReader.Read
            vFält(0) = Trim(DataReader.GetValue(0).ToString)
            If lsvRGLista = False Then
                vFält(1) = DataReader.GetValue(1).ToString
                If f Is RefGard Then
                    vFält(4) = DataReader.GetValue(4).ToString
                    vFält(2) = vFält(4)
                End If
            End If
            lvi = New ListViewItem(vFält)
            ' i counts rows read; it is used only to add "Alla" once, before the first distinct
            ' value.
            i = i + 1
            If TypeOf lista Is ListView Then
                If f Is RefGard Then
                    ' Example: filter "" or "Alla" keeps every row, while filter "X" keeps only
                    ' rows whose second column is "X".
                    If filter = "Alla" Or filter = "" Then
                        lista.Items.Add(lvi)
                    ElseIf vFält(1) = filter Then
                        lista.Items.Add(lvi)
                    End If
                Else
                    lista.Items.Add(lvi)
                End If
            ElseIf TypeOf lista Is ToolStripComboBox Or TypeOf lista Is ComboBox Then
                If f Is RefWebWindow Then
                    txt = vFält(1)
                ElseIf f Is RefGardInmat Or f Is Htmlspec Then
                    ' These forms show both key columns as "col0, col1", the same format
                    ' Referens_DataVisa and Referens_OK write into cmbRefGard.
                    txt = vFält(0) & ", " & vFält(1)
                ElseIf f Is RefGard And lsvRGLista = True Then
                    ' On the first row only, "Alla" is inserted at the top and selected, so the
                    ' check after the loop finds the text already set.
                    If i = 1 Then : lista.Items.Add("Alla") : lista.text = "Alla" : End If
                    txt = vFält(0)
                Else
                    txt = vFält(0)
                End If
                lista.Items.Add(txt)
            End If
        Loop
        ' A non-empty filter always wins; otherwise an empty text is set to txt, which holds the
        ' last text added to a combo, or "" for a ListView or an empty table.
        If filter <> "" Then
            lista.text = filter
        Else
            If lista.text = "" Then
                lista.text = txt
            End If
        End If
        DataReader.Close()
        Cn.Close()
    End Sub

    ''' <summary>
    ''' The combo and the first text box get the key, and the next text box gets the stored value;
    ''' for RefGardInmat the key has two parts, txt and txt2, and column 4 of the row is loaded.
    ''' </summary>
    Public Sub Referens_DataVisa(ByVal f As Form, ByVal txt As String, Optional ByVal txt2 As String = "")
        ' visa vilket referenser en person har i inmatningen,
        On Error Resume Next
        Dim Wordfil As String = ""
        Dim txt3 As String = ""
        If f Is ReferensInmat Then
            cmbReferenser.Text = txt
            Text_Referens(0).Text = txt
            ' After this line txt holds the looked-up value, not the key.
            txt = Referens_Data_Enst(tb(12), txt)
            Text_Referens(1).Text = txt
            ' om texten har inparenteser
            If HyperJump_LinkText(txt, Wordfil) Then
                Text_Referens(1).BackColor = gFarg(2)
            Else
                Text_Referens(1).BackColor = gFarg(4)
            End If
        ElseIf f Is RefTextInmat Then
            cmbRefText.Text = txt
            Text_Reftext(0).Text = txt
            txt = Referens_Data_Enst(tb(13), txt)
            Text_Reftext(1).Text = txt
        ElseIf f Is RefWebInmat Then
            cmbRefWeb.Text = txt
            Text_Refweb(0).Text = txt
            txt = Referens_Data_Enst(tb(15), txt)
            Text_Refweb(1).Text = txt
        ElseIf f Is RefGardInmat Then
            cmbRefGard.Text = txt & ", " & txt2
            Text_Refgard(0).Text = txt
            Text_Refgard(1).Text = txt2
            txt3 = Referens_Data_ID1_ID2(tb(17), txt, txt2, 4)
            Text_Refgard(2).Text = txt3 ' roll textinmatningen
        End If
    End Sub

    ''' <summary>
    ''' Returns column nr (counted from 0 in SELECT * order) of the first row whose first two
    ''' columns equal ID and ID2, or "" when tabell is empty or nothing matches. The values go in as
    ''' positional parameters with Nothing turned into "", while the table and column names are
    ''' concatenated into the SQL. Referens_OK calls it with nr 2, 3 and 4.
    ''' </summary>
    Public Function Referens_Data_ID1_ID2(tabell As String, ID As String, ID2 As String, nr As Integer) As String
        ' visa vilket referenser en person har i inmatningen,
        On Error Resume Next
        Dim Cn As OleDbConnection
        Dim SQL As String
        Dim Cm As OleDbCommand
        Dim vFält(0) As String
        Dim DataReader As OleDbDataReader
        Dim txt As String = ""

        If tabell <> "" Then
            Cn = New OleDbConnection(ConnString(""))
            Cn.Open()
            ReDim vFält(0)
            ' The WHERE clause uses vFält(0) and vFält(1), so it relies on FältnamnTabell leaving
            ' the table's first two column names in those slots.
            Call FältnamnTabell(DBName, tabell, vFält, Cn)
            SQL = "SELECT * FROM [" & tabell & "] WHERE [" & vFält(0) & "] = ? AND [" & vFält(1) & "] = ?"
            Cm = New OleDbCommand(SQL, Cn)
            Cm.Parameters.AddWithValue("@ID", If(ID, ""))
            Cm.Parameters.AddWithValue("@ID2", If(ID2, ""))
            DataReader = Cm.ExecuteReader
            If DataReader.Read Then
                txt = DataReader.GetValue(nr).ToString
            End If
            Cn.Close()
        End If
        Return txt
    End Function

    ''' <summary>
    ''' Single-key form of Referens_Data_ID1_ID2: it matches on the first column only and returns
    ''' column 1 of the first match, or "".
    ''' </summary>
    Public Function Referens_Data_Enst(tabell As String, ID As String) As String
        ' visa vilket referenser en person har i inmatningen,
        On Error Resume Next
        Dim Cn As OleDbConnection
        Dim SQL As String
        Dim Cm As OleDbCommand
        Dim vFält(0) As String
        Dim DataReader As OleDbDataReader
        Dim txt As String = ""

        If tabell <> "" Then
            Cn = New OleDbConnection(ConnString(""))
            Cn.Open()
            ReDim vFält(0)
            Call FältnamnTabell(DBName, tabell, vFält, Cn)
            SQL = "SELECT * FROM [" & tabell & "] WHERE [" & vFält(0) & "] = ?"
            Cm = New OleDbCommand(SQL, Cn)
            Cm.Parameters.AddWithValue("@ID", If(ID, ""))

            DataReader = Cm.ExecuteReader
            If DataReader.Read Then
                txt = DataReader.GetValue(1).ToString
            End If
            Cn.Close()
        End If
        Return txt
    End Function

    ''' <summary>
    ''' Gathers the key (txt5), the second key part (txt2, used only for two-key tables) and the
    ''' text (Wordfil) from the form passed in, and saves them. It then reloads the form's combo
    ''' and, if the matching list form is open, closes and reloads it. For two-key records, columns
    ''' 2 and 3 that the form does not edit are first read back from the stored row, so rewriting
    ''' the row keeps them.
    ''' </summary>
    Public Sub Referens_OK(ByVal f As Form)
        ' kopiera vald referens till databasen, ReferensText,
        On Error Resume Next
        Dim Wordfil As String = "", txt As String = ""
        Dim txt2 As String = ""
        Dim txt3 As String = ""
        Dim txt4 As String = ""
        Dim txt5 As String = ""
        Dim txt6 As String = ""
        Dim vFält(0) As String
        If f Is ReferensInmat Then
            ' lägg till referenser 
            txt6 = tb(12)
            txt5 = Text_Referens(0).Text
            Wordfil = Text_Referens(1).Text
        ElseIf f Is RefTextInmat Then
            txt6 = tb(13)
            txt5 = Text_Reftext(0).Text
            Wordfil = Text_Reftext(1).Text
        ElseIf f Is RefWebInmat Then
            txt6 = tb(15)
            txt5 = Text_Refweb(0).Text
            Wordfil = Text_Refweb(1).Text
        ElseIf f Is RefGardInmat Then
            txt6 = tb(17)
            txt5 = Text_Refgard(0).Text 'Gården
            txt2 = Text_Refgard(1).Text 'Platsen
            txt3 = Referens_Data_ID1_ID2(txt6, txt5, txt2, 2) 'koordinater
            txt4 = Referens_Data_ID1_ID2(txt6, txt5, txt2, 3) 'eventuell bild
            Wordfil = Text_Refgard(2).Text 'fulla textinmatningen
        ElseIf f Is InmatBox Then
            ' InmatBox handles three edits, told apart by the end of its caption: "Text", "Bilder"
            ' or "Webben". In the two latter cases one of columns 2 and 3 comes from the input box
            ' and the other is read back. If the caption ends in anything else, txt3 and txt4 stay
            ' "".
            If Right(InmatBox.Text, 4) = "Text" Then
                txt6 = tb(18)
                ' txt5 = gamla namn i variabeln
                ' Wordfil = nya namnet i inputboxen
                txt5 = lblInmatBox(0).Tag
                Wordfil = txtInmatBox(0).Text
            Else 'det är RefGard.
                txt6 = tb(17)
                txt5 = lblInmatBox(0).Tag
                txt2 = txtInmatBox(0).Tag
                If Right(InmatBox.Text, 6) = "Bilder" Then
                    txt3 = txtInmatBox(0).Text
                    txt4 = Referens_Data_ID1_ID2(txt6, txt5, txt2, 3) 'eventuell webben
                ElseIf Right(InmatBox.Text, 6) = "Webben" Then
                    txt3 = Referens_Data_ID1_ID2(txt6, txt5, txt2, 2) 'koordinater
                    txt4 = txtInmatBox(0).Text
                End If
                Wordfil = Referens_Data_ID1_ID2(txt6, txt5, txt2, 4) 'fulla textinmatningen
            End If
        End If
        Dim Cn As New OleDbConnection(ConnString(""))
        Cn.Open()
        ' spela in referenser
        If f Is RefGardInmat Or (f Is InmatBox And Right(InmatBox.Text, 4) <> "Text") Then
            If txt5 <> "" And txt2 <> "" Then
                Call SättIn_RefData_ID1_ID2(txt6, txt5, txt2, txt3, txt4, Wordfil, Cn)
            End If
        Else
            If Wordfil <> "" Then
                ' då finns det en motsvarigheten i tabellen
                Call Data_Tabort_ID(txt5, txt6, Cn)
                Call SättIn_RefData(DBName, txt6, txt5, Wordfil, Cn, False) 'l,ägg till en referenstext istället
            End If
            ' Text edits from InmatBox end here, so no list is reloaded.
            If f Is InmatBox And Right(InmatBox.Text, 4) = "Text" Then
                Cn.Close()
                Exit Sub ' behöver inte reloada listan
            End If
        End If
        Cn.Close()
        ' ladda om listan med referenser
        If f Is ReferensInmat Then
            Call Referens_Data(f, txt6, cmbReferenser, "")
            cmbReferenser.Text = txt5

            If IsFormOpen(Referens) Then
                Referens.Close()
                Call Ladda_ReferensLista(txt6, MouseButtons.Left)
            End If
        ElseIf f Is RefTextInmat Then
            Call Referens_Data(f, txt6, cmbRefText, "")
            cmbRefText.Text = txt5
            If IsFormOpen(RefText) Then
                RefText.Close()
                Call Ladda_RefTextLista(txt6, MouseButtons.Left)
            End If
        ElseIf f Is RefWebInmat Then
            Call Referens_Data(f, txt6, cmbRefWeb, "")
            cmbRefWeb.Text = txt5
            If IsFormOpen(RefWeb) Then
                RefWeb.Close()
                Call Ladda_RefWebLista(txt6, MouseButtons.Left)
            End If
        ElseIf f Is RefGardInmat Or f Is InmatBox Then
            Call Referens_Data(f, txt6, cmbRefGard, "")
            cmbRefGard.Text = txt5 & ", " & txt2
            If IsFormOpen(RefGard) Then
                ' The current cmbRefGardLista text is read before the form closes, so
                ' Ladda_RefGardLista can reopen the list on the same choice.
                txt = cmbRefGardLista.Text
                RefGard.Close() 'listview laddas om gren av gården är aktuell, annars finns den ej
                Call Ladda_RefGardLista(txt6, MouseButtons.Left, txt)
            End If
        End If

    End Sub

    ''' <summary>
    ''' After a Yes answer, deletes the selected row of the list form's ListView by key: both
    ''' columns for RefGard, only the first for the others. It then closes and reloads that list
    ''' form. Any other form passed in does nothing.
    ''' </summary>
    Public Sub Referens_TaBort(ByVal f As Form)
        ' ta bort en referens utan att ta bort den från databasen, Referenstext
        On Error Resume Next
        Dim txt1 As String = ""
        Dim txt2 As String = ""
        Dim Tabell As String = ""
        Dim lsvLista As ListView = Nothing
        If f Is Referens Or f Is RefText Or f Is RefWeb Or f Is RefGard Then
            If f Is Referens Then
                lsvLista = ReferensListView : Tabell = tb(12)
            ElseIf f Is RefText Then
                lsvLista = RefTextListView : Tabell = tb(13)
            ElseIf f Is RefWeb Then
                lsvLista = RefWebListView : Tabell = tb(15)
            ElseIf f Is RefGard Then
                lsvLista = RefGardListView : Tabell = tb(17)
            End If
            ' With nothing selected, SelectedItems(0) raises an error; On Error Resume Next moves
            ' on with txt1 still "", which leads to the "Markera en referens" message instead of a
            ' delete.
            txt1 = lsvLista.SelectedItems(0).SubItems(0).Text
            txt2 = lsvLista.SelectedItems(0).SubItems(1).Text
            If txt1 = "" Then
                MsgBox("Markera en referens", MsgBoxStyle.Information, "Ta bort " & f.Text)
            ElseIf MsgBox("Ta bort " & f.Text & ":" & vbNewLine & txt1, MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Ta bort " & f.Text) = MsgBoxResult.Yes Then
                Dim Cn As New OleDbConnection(ConnString(""))
                Cn.Open()
                If f Is RefGard Then
                    Call Data_Tabort_ID1_ID2(txt1, txt2, Tabell, Cn)
                Else
                    Call Data_Tabort_ID(txt1, Tabell, Cn)
                End If
                Cn.Close()
                ' ladda om listan med referenser
                If f Is Referens Then
                    Referens.Close()
                    Call Ladda_ReferensLista(Tabell, MouseButtons.Left)
                End If
                If f Is RefText Then
                    RefText.Close()
                    Call Ladda_RefTextLista(Tabell, MouseButtons.Left)
                End If
                If f Is RefWeb Then
                    RefWeb.Close()
                    Call Ladda_RefWebLista(Tabell, MouseButtons.Left)
                End If
                If f Is RefGard Then
                    RefGard.Close()
                    Call Ladda_RefGardLista(Tabell, MouseButtons.Left, "")
                End If
            End If
        End If
    End Sub

End Module
