' Writes the individual (INDI) part of a GEDCOM export from an OLE DB genealogy database.
' Export_Ged_Personer_Loop chooses which persons to write according to typ and reads each person's
' row. It hands that row to Export_Ged_Personuppgifter, which writes the core INDI lines, and then
' to Export_Ged_Personer, which appends family links and data from optional side tables. The
' family helpers read the parent-family table tb(7) and the own-family table tb(6) and emit FAMC
' and FAMS references. The routines share module-level state (persStr, p_nr, g_nr, f_nr, genPers,
' genMake, ant_per, ant_fad), and each uses On Error Resume Next, so a failing statement is
' skipped instead of stopping the export.
Imports System.Data.OleDb

Partial Module modExportImport

    ''' <summary>
    ''' Selects persons by typ: 1 exports every row of the person table, 2 and 5 take the
    ''' comma-separated numbers in persStr, 3 expands p_nr with the children of the families in
    ''' f_nr, and 4 walks genPers and then genMake. Each selected row goes first through
    ''' Export_Ged_Personuppgifter and then, if that returns a positive number, through
    ''' Export_Ged_Personer. Any other typ value writes nothing.
    ''' </summary>
    Private Sub Export_Ged_Personer_Loop(ByVal typ As Integer, ByVal cn As OleDbConnection)
        On Error Resume Next

        ' The local String tb hides any other tb inside this routine; here it only holds the
        ' person table's name.
        Dim tb As String = ModCreateDbase.tb(1) ' Personregistret
        Dim selStr As String
        Dim strTemp As String
        Dim pn As Long = 0, fn As Long = 0, bn As Long = 0
        Dim pos, i, j As Integer
        Dim ant_barn As Integer = 0
        Dim ant_pers As Integer = 0
        ' Barn receives child numbers from BarnNr, while FamFörare and PersFörare are visited
        ' flags indexed directly by family and person number and grown on demand with ReDim
        ' Preserve.
        Dim Barn(0) As Long
        Dim FamBarn(0) As Long
        Dim FamFörare(0) As Boolean
        Dim PersFörare(0) As Boolean
        Dim Första_Sista As String = ""
        ' antGen comes from whichever form is open and stays 0 if neither is, so in typ 3 the
        ' "sista" case would then need a g_nr of -1.
        Dim antGen As Integer = 0

        If IsFormOpen(Export) Then
            antGen = Export.UpDGenerationer.Value
        ElseIf IsFormOpen(FrAnnan) Then
            antGen = FrAnnan.UpDGenerationer.Value
        End If

        If typ = 1 Then
            '  Hämta första posten i Personregistret
            selStr = "SELECT * FROM [" & tb & "]"
            Dim myCmd As New OleDbCommand(selStr, cn)
            Dim myReader As OleDbDataReader = myCmd.ExecuteReader()
            While myReader.Read()
                ' A zero or non-positive id still passes this test, but Export_Ged_Personuppgifter
                ' writes no record for it and Export_Ged_Personer is not called.
                If Not myReader.GetValue(0).ToString = "" Then ' Test på Id-nr
                    '  Läs först in personuppgifter om personen
                    pn = Export_Ged_Personuppgifter(myReader, cn)
                    If pn > 0 Then
                        Export_Ged_Personer(pn, typ, cn)
                    End If
                End If
            End While
            myReader.Close()
        ElseIf typ = 2 Or typ = 5 Then '  Arbeta med persStr
            ' persStr is consumed from the front: for "12,7,30" the first pass takes 12 and leaves
            ' "7,30", and the last pass takes 30 and empties it. The global is therefore used up
            ' and must be refilled before another call.
            Do ' Loopa igenom persStr och hämta varje person var för sig
                pos = InStr(1, persStr, ",", 1)
                If pos > 0 Then
                    pn = Left(persStr, pos - 1)
                    persStr = Mid(persStr, pos + 1)
                Else
                    pn = persStr
                    persStr = ""
                End If

                '  Hämta en person
                selStr = "SELECT * FROM [" & tb & "] WHERE [" & pf(0) & "] = " & pn
                Dim myCmd As New OleDbCommand(selStr, cn)
                Dim myReader As OleDbDataReader = myCmd.ExecuteReader()
                If myReader.Read() Then
                    '  Läs först in personuppgifter om personen
                    pn = Export_Ged_Personuppgifter(myReader, cn)
                    If pn > 0 Then
                        Export_Ged_Personer(pn, typ, cn)
                    End If
                End If
                myReader.Close()
            Loop Until persStr = "" Or persStr = ","
        ElseIf typ = 3 Then '  Spegelbild
            ' p_nr and g_nr are parallel arrays used from index 1, and ant_pers starts at the
            ' current upper bound so that children are appended after the persons already listed.
            ant_pers = UBound(p_nr) ' Startvärde är redan inlagda personer i p_nr

            ' Markera redan inlagda personer i p_nr

            For i = 1 To UBound(p_nr)
                pn = p_nr(i)
                If pn > 0 Then
                    If (UBound(PersFörare) < pn) Then
                        ReDim Preserve PersFörare(pn)
                    End If
                    PersFörare(pn) = True
                End If
            Next i

            ' Hämta alla familjer i f_nr och lägg till familjens barn i p_nr

            For i = 1 To UBound(f_nr)
                fn = f_nr(i)
                ' FamFörare is grown before the fn > 0 test so that the flag index used below is
                ' always in range.
                If UBound(FamFörare) < fn Then
                    ReDim Preserve FamFörare(fn)
                End If
                If fn > 0 Then
                    If Not FamFörare(fn) Then ' Om familjen inte behandlats förut
                        '  Hämta familjens barn
                        ant_barn = BarnNr(fn, Barn, cn, False)
                        For j = 0 To ant_barn - 1 ' Aktuell familjs barn
                            bn = Barn(j)
                            If UBound(PersFörare) < bn Then
                                ReDim Preserve PersFörare(bn)
                            End If
                            If Not PersFörare(bn) Then ' Om barnet inte är inlagd förut
                                ant_pers = ant_pers + 1
                                If UBound(p_nr) < ant_pers Then
                                    ReDim Preserve p_nr(ant_pers)
                                    ReDim Preserve g_nr(ant_pers)
                                End If
                                p_nr(ant_pers) = bn
                                PersFörare(bn) = True
                            End If
                        Next j
                    End If
                    FamFörare(fn) = True
                End If
            Next i

            ' Nu har alla personer samlats ihop

            For i = 1 To ant_pers ' Loopa igenom p_nr och hämta varje person var för sig
                If p_nr(i) > 0 Then
                    If g_nr(i) = 0 Then
                        Första_Sista = "första"
                    ElseIf g_nr(i) = antGen - 1 Then
                        Första_Sista = "sista"
                    Else
                        Första_Sista = ""
                    End If
                    '  Hämta en person
                    selStr = "SELECT * FROM [" & tb & "] WHERE [" & pf(0) & "] = " & p_nr(i)
                    Dim myCmd As New OleDbCommand(selStr, cn)
                    Dim myReader As OleDbDataReader = myCmd.ExecuteReader()
                    If myReader.Read() Then
                        '  Läs först in personuppgifter om personen
                        pn = Export_Ged_Personuppgifter(myReader, cn)
                        If pn > 0 Then
                            Export_Ged_Personer(pn, typ, cn, Första_Sista)
                        End If
                    End If
                    myReader.Close()
                End If
            Next i
        ElseIf typ = 4 Then
            ' genPers is walked row by row. Element (0,0) is "första", and every element of the
            ' last row is "sista" and is not exported at all here. If genPers has a single row,
            ' (0,0) is still "första" because that test comes first.
            For i = 0 To UBound(genPers)
                For j = 0 To UBound(genPers, 2)
                    If i = 0 And j = 0 Then
                        Första_Sista = "första"
                    ElseIf i = UBound(genPers) Then
                        Första_Sista = "sista"
                    Else
                        Första_Sista = ""
                    End If
                    If Not Första_Sista = "sista" Then
                        '  Hämta en person
                        selStr = "SELECT * FROM [" & tb & "] WHERE [" & pf(0) & "] = " & genPers(i, j)
                        Dim myCmd As New OleDbCommand(selStr, cn)
                        Dim myReader As OleDbDataReader = myCmd.ExecuteReader()
                        While myReader.Read()
                            If Not myReader.GetValue(0).ToString = "" Then ' Test på Id-nr
                                '  Läs först in personuppgifter om personen
                                pn = Export_Ged_Personuppgifter(myReader, cn)
                                If pn > 0 Then
                                    Export_Ged_Personer(pn, typ, cn, Första_Sista)
                                End If
                            End If
                        End While
                        myReader.Close()
                    End If
                Next j
            Next i

            ' Persons from genMake are written with an empty Första_Sista, so both their FAMC and
            ' FAMS links are kept.
            Första_Sista = ""

            ' Each genMake cell holds a comma-separated list of person numbers, split the same way
            ' as persStr. The inner loop stops when the list is used up or when no comma was left.
            For i = 0 To UBound(genMake)
                For j = 0 To UBound(genMake, 2)
                    strTemp = genMake(i, j)
                    Do ' Loopa igenom strTemp och hämta varje person var för sig
                        pos = InStr(1, strTemp, ",", 1)
                        If pos > 0 Then
                            pn = Left(strTemp, pos - 1)
                            strTemp = Mid(strTemp, pos + 1)
                        Else
                            pn = strTemp
                            strTemp = ""
                        End If

                        '  Hämta en person
                        selStr = "SELECT * FROM [" & tb & "] WHERE [" & pf(0) & "] = " & pn
                        Dim myCmd As New OleDbCommand(selStr, cn)
                        Dim myReader As OleDbDataReader = myCmd.ExecuteReader()
                        While myReader.Read()
                            If Not myReader.GetValue(0).ToString = "" Then ' Test på Id-nr
                                '  Läs först in personuppgifter om personen
                                pn = Export_Ged_Personuppgifter(myReader, cn)
                                If pn > 0 Then
                                    Export_Ged_Personer(pn, typ, cn, Första_Sista)
                                End If
                            End If
                        End While
                        myReader.Close()
                    Loop Until strTemp = "" Or pos = 0
                Next j
            Next i
        End If

    End Sub

    Private Function Export_Ged_Personuppgifter(ByVal dReader As OleDbDataReader, ByVal cn As OleDbConnection) As Long
        On Error Resume Next

        Dim fnamn As String = ""
        Dim enamn As String = ""
        Dim födelseDatum As String = ""
        Dim födelseort As String = ""
        Dim födelseLän As String = ""
        Dim dopDatum As String = ""
        Dim begrDatum As String = ""
        Dim död_Orsak As String = ""
        Dim gender As String = ""
        Dim Idno As String = ""
        Dim Noter As String = ""
        Dim källa As String = ""

        Dim pn As Long = 0
        ' If column 0 cannot be converted, the assignment is skipped under Resume Next, pn stays 0
        ' and no INDI record is written.
        pn = dReader.GetValue(0)

        If pn > 0 Then

            '  Upprätta header i GED-fil
            ExportGedTxtFil("0 @I" & pn & "@ INDI", "")

            '  Kön
            gender = Trim(dReader.GetValue(1).ToString)
            ' "Q" is written as "F", and any other non-empty value is written unchanged.
            If gender = "Q" Then gender = "F"
            If Not gender = "" Then
                ExportGedTxtFil("1 SEX", gender)
            End If

            '  Idno
            Idno = Trim(dReader.GetValue(2).ToString)
            If Not Idno = "" Then
                ExportGedTxtFil("1 IDNO", Idno)
            End If

            '  Namn
            enamn = Trim(dReader.GetValue(3).ToString)
            fnamn = Trim(dReader.GetValue(4).ToString)
            If Not enamn = "" Or Not fnamn = "" Then
                ' NAME is column 3, a slash, column 4 and a closing slash, so values "A" and "B"
                ' give "A/B/".
                ExportGedTxtFil("1 NAME", enamn & "/" & fnamn & "/")
            End If

            '  Födelsedatum
            födelseDatum = Trim(dReader.GetValue(5).ToString)
            födelseort = Trim(dReader.GetValue(7).ToString)
            födelseLän = Trim(dReader.GetValue(8).ToString)
            Noter = Trim(dReader.GetValue(9).ToString)
            källa = Trim(dReader.GetValue(10).ToString)
            ' BIRT is opened when any of the five birth fields has text, so a note or source on
            ' its own still yields a BIRT event with no DATE.
            If Not födelseDatum = "" Or Not födelseort = "" Or Not födelseLän = "" Or Not Noter = "" Or Not källa = "" Then
                ExportGedTxtFil("1 BIRT", "")
                '  Födelsedatum
                If Not födelseDatum = "" Then
                    ExportGedTxtFil("2 DATE", GedDatumExport(födelseDatum))
                End If
                '  Födelseort
                If Not födelseLän = "" Or Not födelseort = "" Then
                    ' Län and ort are joined with a comma even when one is empty; for example,
                    ' only ort "X" gives ",X".
                    ExportGedTxtFil("2 PLAC", födelseLän & "," & födelseort)
                End If
                '  Födelsenoter
                If Not Noter = "" Then
                    ExportGedTxtFil("2 NOTE", Noter)
                End If
                '  Födelsekällor
                If Not källa = "" Then
                    ExportGedTxtFil("2 SOUR", källa)
                End If

            End If
            '  Dopdatum
            dopDatum = Trim(dReader.GetValue(6).ToString)
            If Not dopDatum = "" Then
                ExportGedTxtFil("1 CHR", "")
                ExportGedTxtFil("2 DATE", GedDatumExport(dopDatum))
            End If

            '  Dödsdatum
            födelseDatum = ""
            födelseort = ""
            födelseLän = ""
            död_Orsak = ""
            Noter = ""
            källa = ""
            födelseDatum = Trim(dReader.GetValue(11).ToString)
            födelseort = Trim(dReader.GetValue(13).ToString)
            födelseLän = Trim(dReader.GetValue(14).ToString)
            död_Orsak = Trim(dReader.GetValue(15).ToString)
            Noter = Trim(dReader.GetValue(16).ToString)
            källa = Trim(dReader.GetValue(17).ToString)
            If Not födelseDatum = "" Or Not födelseort = "" Or Not födelseLän = "" Or Not död_Orsak = "" Or Not Noter = "" Or Not källa = "" Then
                ExportGedTxtFil("1 DEAT", "")
                '  Dödsdatum
                If Not födelseDatum = "" Then
                    ExportGedTxtFil("2 DATE", GedDatumExport(födelseDatum))
                End If
                '  Dödsort
                If Not födelseLän = "" Or Not födelseort = "" Then
                    ExportGedTxtFil("2 PLAC", födelseLän & "," & födelseort)
                End If
                '  Dödsorsak
                If Not död_Orsak = "" Then
                    ExportGedTxtFil("2 CAUS", död_Orsak)
                End If
                '  Dödsnoter
                If Not Noter = "" Then
                    ExportGedTxtFil("2 NOTE", Noter)
                End If
                '  Dödskällor
                If Not källa = "" Then
                    ExportGedTxtFil("2 SOUR", källa)
                End If
            End If

            '  Begravningsdatum
            begrDatum = Trim(dReader.GetValue(12).ToString)
            If Not begrDatum = "" Then
                ExportGedTxtFil("1 BURI", "")
                ExportGedTxtFil("2 DATE", GedDatumExport(begrDatum))
            End If

            ' Fadderinformation
            If tb(14) <> "" Then
                Export_Ged_Faddrar(pn, cn)
            End If
        End If

        ' ant_per is incremented on every call, including rows whose number is not positive.
        ' DoEvents lets the status label repaint during long exports.
        ant_per += 1
        If IsFormOpen(Export) Then
            Export.lblAktion.Text = "Person " & ant_per & "  (Personnr: " & pn & ")"
        ElseIf IsFormOpen(FrAnnan) Then
            FrAnnan.lblAktion.Text = "Person " & ant_per & "  (Personnr: " & pn & ")"
        End If
        System.Windows.Forms.Application.DoEvents()
        Export_Ged_Personuppgifter = pn 'Returvärde: person-nr

    End Function

    ''' <summary>
    ''' Appends the person's links and side-table data after the INDI core lines, so it must follow
    ''' Export_Ged_Personuppgifter for the same pn. typ 1, 3 and 4 write FAMC/FAMS through the two
    ''' helpers that apply the Första_Sista rules, typ 5 also rebuilds f_nr, and typ 2 writes no
    ''' family links. Each optional block runs only when its tb slot names a table, while
    ''' Export_Ged_XTab is always called.
    ''' </summary>
    Private Sub Export_Ged_Personer(ByVal pn As Long, ByVal typ As Integer, ByVal cn As OleDbConnection, Optional ByVal Första_Sista As String = "")
        On Error Resume Next

        ' Massor av uppgifter
        If typ = 1 Or typ = 3 Or typ = 4 Then
            '  Fammiljeinformation om man är barn
            Export_Ged_FamUppgFöräld(pn, typ, cn, Första_Sista)
            '  Fammiljeinformation om man har egen familj
            Export_Ged_FamUppgEgnaFam(pn, typ, cn, Första_Sista)
        ElseIf typ = 5 Then
            Export_Ged_Familjeuppgifter5(pn, cn)
        End If

        '  Notisinformation
        If Not tb(3) = "" Then
            Export_Ged_Notis(pn, cn)
        End If

        '  Anteckningar
        If Not tb(4) = "" Then
            Export_Ged_Anteckningar(pn, tb(4), cn)
        End If

        '  Tillgängliga uppgifter
        If Not tb(11) = "" Then
            Export_Ged_Anteckningar(pn, tb(11), cn)
        End If

        '  Bildinformation
        If Not tb(9) = "" Then
            Export_Ged_Bild(pn, cn)
        End If

        '  Taginformation
        Export_Ged_XTab(pn, cn)

    End Sub

    ''' <summary>
    ''' Writes one ASSO block per row of the godparent table for pn. FältnamnTabell fills Pnr with
    ''' the table's field names and must return 4, otherwise nothing is written; Pnr(0) is the key
    ''' column. Column 2 is the godparent's person number and column 3 is free text.
    ''' </summary>
    Private Sub Export_Ged_Faddrar(ByVal pn As Long, ByVal cn As OleDbConnection)
        On Error Resume Next

        Dim dReader As OleDbDataReader
        Dim selStr As String
        Dim FaddrTab As String = tb(14)
        Dim Pnr(0) As String
        Dim pnr_top As Integer = FältnamnTabell(DBName, FaddrTab, Pnr, cn)
        If Not pnr_top = 4 Then Exit Sub

        selStr = "SELECT * FROM [" & FaddrTab & "] WHERE [" & Pnr(0) & "] = " & pn
        Dim myCmd As New OleDbCommand(selStr, cn)
        dReader = myCmd.ExecuteReader()
        Dim fn As Long = 0
        Dim fadd As String = ""
        Dim text As String = ""
        While dReader.Read()
            fn = 0
            fadd = ""
            text = ""
            fn = dReader.GetValue(2)
            fadd = dReader.GetValue(3).ToString
            ' ASSO is written for every row, even when fn is 0, in which case the reference is
            ' @I0@.
            ExportGedTxtFil("1 ASSO", "@I" & fn & "@")
            ExportGedTxtFil("2 TYPE", "INDI")
            ExportGedTxtFil("2 RELA", "Godparent")
            ' For a known godparent, NOTE holds the number followed by PersUppg fields 3, 4, 5 and
            ' 7, and the free text follows as a CONT line. Otherwise the free text alone becomes
            ' the NOTE.
            If fn > 0 Then
                text = fn & " " & PersUppg(fn, 3, cn) & " " & PersUppg(fn, 4, cn) & " " & PersUppg(fn, 5, cn) & " " & PersUppg(fn, 7, cn)
                ExportGedTxtFil("2 NOTE", text)
                If Not fadd = "" Then
                    ExportGedTxtFil("2 CONT", fadd)
                End If
            ElseIf Not fadd = "" Then
                ExportGedTxtFil("2 NOTE", fadd)
            End If
            ' ant_fad counts rows, not distinct godparents.
            ant_fad += 1
        End While
        dReader.Close()
        myCmd.Dispose()

    End Sub

    ''' <summary>
    ''' Writes the FAMC link to the family where pn is a child. No FAMC is written in typ 3 for
    ''' "sista" or in typ 4 for "första". The parameters are Object, so the comparisons are late
    ''' bound.
    ''' </summary>
    Private Sub Export_Ged_FamUppgFöräld(ByVal pn As Object, ByVal typ As Object, ByVal cn As Object, ByVal Första_Sista As Object)
        On Error Resume Next

        Dim fn As Long = GedFamNrFöräldrar(pn, cn)
        If fn > 0 Then ' Man är barn
            If typ = 3 And Första_Sista = "sista" Then
                Exit Sub
            ElseIf typ = 4 And Första_Sista = "första" Then
                Exit Sub
            Else
                ExportGedTxtFil("1 FAMC @F" & fn & "@", "")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Writes FAMS links for the families where pn is a parent, skipped in typ 3 for "första" and
    ''' in typ 4 for "sista". A single family is written directly. With several families, typ 3
    ''' writes only the first one that also appears in f_nr, and other typ values write all of them.
    ''' </summary>
    Private Sub Export_Ged_FamUppgEgnaFam(ByVal pn As Object, ByVal typ As Object, ByVal cn As Object, ByVal Första_Sista As Object)
        On Error Resume Next

        If typ = 3 And Första_Sista = "första" Then
            Exit Sub
        ElseIf typ = 4 And Första_Sista = "sista" Then
            Exit Sub
        End If
        Dim fn As Long = 0
        Dim fn_ok As Long = 0
        Dim Fam(0) As Long
        Dim i, j As Integer
        ' GedFamiljeNr returns the family count and leaves the families packed from Fam(0).
        Dim pos As Integer = GedFamiljeNr(pn, Fam, cn)
        If pos <= 0 Then Exit Sub

        If pos = 1 Then
            fn = Fam(0)
            If fn > 0 Then
                ExportGedTxtFil("1 FAMS @F" & fn & "@", "")
            End If
        Else
            ' f_nr is searched from index 1. fn_ok stays 0 when no family matches, and then no
            ' FAMS line is written.
            If typ = 3 Then ' Spegelbild
                For i = 1 To pos
                    fn = Fam(i - 1)
                    For j = 1 To UBound(f_nr)
                        If fn = f_nr(j) Then
                            fn_ok = fn
                            Exit For
                        End If
                    Next j
                    If fn_ok <> 0 Then Exit For
                Next i
                If fn_ok > 0 Then ' OK fam() har alla familjer och fn_ok den familj som används
                    ExportGedTxtFil("1 FAMS @F" & fn_ok & "@", "")
                End If

            Else ' Diagram

                For i = 1 To pos
                    fn = Fam(i - 1)
                    If fn > 0 Then
                        ExportGedTxtFil("1 FAMS @F" & fn & "@", "")
                    End If
                Next i
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns column 0 of the first tb(7) row whose pf(0) column equals pn, which is the family
    ''' where pn is a child, or 0 when there is none; later rows are ignored.
    ''' </summary>
    Private Function GedFamNrFöräldrar(ByVal pn As Long, ByVal cn As OleDbConnection) As Long
        On Error Resume Next

        Dim selStr As String
        Dim myReader As OleDbDataReader

        ' Hämta familj numret för familjen där en är barn
        '  Hämta första posten i Barnregistret
        selStr = "SELECT * FROM [" & tb(7) & "] WHERE [" & pf(0) & "] = " & pn
        Dim myCmd As New OleDbCommand(selStr, cn)
        Dim fn As Long = 0
        myReader = myCmd.ExecuteReader()
        If myReader Is Nothing Then Exit Function
        If myReader.Read() Then
            fn = myReader.GetValue(0).ToString
        End If
        myReader.Close()
        myCmd.Dispose()
        Return fn

    End Function

    ''' <summary>
    ''' Fills Fam with the families from tb(6) where pn is a parent and returns their count. Column
    ''' 1 is a 1-based position and column 2 the family number, so each family lands at Fam(position
    ''' - 1). Rows with family 0 are ignored, and if two rows share a position the later one
    ''' overwrites the earlier but both are counted.
    ''' </summary>
    Private Function GedFamiljeNr(ByVal pn As Long, ByRef Fam() As Long, ByVal cn As OleDbConnection) As Integer
        On Error Resume Next

        Dim selStr As String
        Dim i As Integer = 0
        Dim antalFam As Integer = 0
        Dim AntalBarnFam As Integer = 0
        Dim trasigtFam As Integer = 0
        Dim pos As Integer = 0
        Dim fn As Long = 0

        '  Hämta familjer där en är pappa eller mamma
        selStr = "SELECT * FROM [" & tb(6) & "] WHERE [" & pf(0) & "] = " & pn
        Dim myCmd As New OleDbCommand(selStr, cn)
        Dim InnerReader As OleDbDataReader
        InnerReader = myCmd.ExecuteReader()
        While InnerReader.Read()
            fn = InnerReader.GetValue(2).ToString
            If fn > 0 Then
                pos = InnerReader.GetValue(1).ToString
                ' The array grows to pos, one slot more than needed, so it can end with an extra
                ' 0.
                If UBound(Fam) < pos - 1 Then
                    ReDim Preserve Fam(pos)
                End If
                Fam(pos - 1) = fn
                antalFam += 1
                If AntalBarnFam < pos Then
                    AntalBarnFam = pos
                End If
            End If
        End While

        ' Gaps in the positions are closed by moving the non-zero entries to the front. For
        ' example, positions 1 and 3 with families 10 and 30 give Fam = 10,0,30,0; since antalFam
        ' 2 is less than the maximum 3, the loop copies 10 and 30 into slots 0 and 1 and Fam is
        ' cut to 10,30. Without gaps any trailing 0 stays, so callers read only the first antalFam
        ' entries.
        If AntalBarnFam > antalFam Then
            For i = 0 To AntalBarnFam
                If UBound(Fam) >= i Then
                    If Fam(i) > 0 Then
                        Fam(trasigtFam) = Fam(i)
                        trasigtFam += 1
                    End If
                End If
            Next i
            ReDim Preserve Fam(trasigtFam - 1)
        End If
        InnerReader.Close()
        myCmd.Dispose()
        Return antalFam

    End Function

    ''' <summary>
    ''' Used for typ 5: writes FAMC and every FAMS for pn and rebuilds the module array f_nr from
    ''' scratch with these family numbers from index 1, with the parent family first. Because f_nr
    ''' is reset on each call, after a typ 5 loop it holds only the last person's families.
    ''' </summary>
    Private Sub Export_Ged_Familjeuppgifter5(ByVal pn As Long, ByVal cn As OleDbConnection)
        On Error Resume Next

        Dim fn As Long = GedFamNrFöräldrar(pn, cn)
        Dim ant_fam As Integer = 0
        Dim Fam() As Long
        ReDim f_nr(0)
        If fn > 0 Then ' Man är barn
            ExportGedTxtFil("1 FAMC @F" & fn & "@", "")
            ant_fam += 1
            If UBound(f_nr) < ant_fam Then
                ReDim Preserve f_nr(ant_fam)
            End If
            f_nr(ant_fam) = fn
        End If
        ReDim Fam(0)
        Dim i As Integer = 0
        Dim ant_fäm As Integer = GedFamiljeNr(pn, Fam, cn)
        For i = 1 To ant_fäm
            fn = Fam(i - 1)
            If fn > 0 Then
                ExportGedTxtFil("1 FAMS @F" & fn & "@", "")
                ant_fam += 1
                If UBound(f_nr) < ant_fam Then
                    ReDim Preserve f_nr(ant_fam)
                End If
                f_nr(ant_fam) = fn
            End If
        Next i

    End Sub

End Module
