' Builds a plain-text statistics report from the database for the statistics form, and opens the
' quick-search list windows. Statistik_Visa checks each StatChBox in turn. For every ticked box it
' runs COUNT or GROUP BY queries and appends a tab-separated section to one string, which is
' written to StatTextRuta only at the end. Several sections draw bar charts made of "|"
' characters. Statistik_Visa_Falt produces the top-twenty list for one field on the connection it
' is handed. Ladda_SokSnabb claims the first free slot of nine quick-list windows, builds a child
' form with two list boxes for that slot, and then calls one of the fill routines below depending
' on which form the clicked label sits on.
Imports System.Data.OleDb
Imports VB = Microsoft.VisualBasic

Partial Module modSokning
    'Snabbsökrutinerna
	'Statistiksökrutinerna
	'Applikationsglobala fält med snabbsök och text för fält på forms
    '
#Region "Statistiska funktioner"
	''' <summary>
	''' Each query opens the shared connection cn and closes it again, so cn is closed whenever a
	''' section or Statistik_Visa_Falt begins. The report grows in Statsträng, and the text box is
	''' replaced once, at the very end.
	''' </summary>
	Public Sub Statistik_Visa()
		' With Resume Next, a failing query or conversion does not stop the report. The affected
		' section simply keeps whatever value its variables already held and the code moves on.
		On Error Resume Next
		
		'Ta fram och skriv statistiken på Statistik-formuläret
		
		Dim Tot_Antal_Pers As Integer
		Dim Ants As Integer
		Dim Ants2 As Integer
		Dim vPosts As Integer
		Dim Sträng As String
		Dim Statsträng As String
		Dim Max_Ants As Integer
		Dim Max_Frekv As Integer
		Dim Sektionsbredd As Integer
        '
		Dim loopvar As Integer
		Dim Ants_Tillägg As Integer
		Dim Sektioner() As Integer
		Dim CBFrekv() As Integer
		Dim Max_Frekv2 As Integer
		Dim Nr As Integer
		Dim CBAnts As Integer
		Dim Namnstr As String
        Dim vDat_Från As Integer
        Dim vDat_Till As Integer
        Dim vIntervall_Mellanrum As Integer
		Dim vMan As Long
		Dim vHustru As Long
		Dim ANTAL_MÄN As Integer
		Dim ANTAL_KVINNOR As Integer
        Dim Tbl As String
        Dim vSQL As String
        '
		Dim CBox_Sats As Boolean
		Dim cn As OleDbConnection '
		Dim cm As OleDbCommand
		Dim dr As OleDbDataReader
		'
		StatTextRuta.Text = ""
		Statsträng = "Branero: Statistik"
		'
		'== Anslut till databasen =========================
		cn = New OleDbConnection(ConnString(""))
		cm = New OleDbCommand
		'===============
		cn.Open()
		'== Hitta antal personer i databasen
		vSQL = "SELECT Count(*) FROM "
		' The inner SELECT DISTINCT plus the outer Count(*) counts distinct vf(0) values in tb(6).
		' The result, Tot_Antal_Pers, is reused later as the "Familjer" figure and as the total
		' behind the zero-children row.
		vSQL = vSQL & "(SELECT DISTINCT(" & vf(0) & ") FROM " & tb(6) & ")"
        cm = New OleDbCommand(vSQL, cn)
        Tot_Antal_Pers = CLng(cm.ExecuteScalar.ToString)
        cm.Dispose()
        cn.Close()
        '
        Ants = Tot_Antal_Pers
        ' General section: row totals, a gender split, death data and the sizes of the other
        ' tables, each fetched by its own open/execute/close round trip.
        If StatChBox(0).Checked = True Then
            Statsträng = Statsträng & vbCrLf & vbCrLf & "Allmänt" & vbCrLf
            Statsträng = Statsträng & "Personer" & vbTab & "Män" & vbTab & "Kvinnor" & vbTab & "Utan kön" & vbCrLf
            '== Hitta antal personer i tabellen ======================================
            Tbl = tb(1)
            vSQL = "SELECT COUNT(*) FROM [" & Tbl & "]"
            cm = New OleDbCommand(vSQL, cn)
            cn.Open()
            Ants = cm.ExecuteScalar.ToString
            cm.Dispose()
            cn.Close()
            '== Män
            vSQL = "SELECT COUNT(*) FROM [" & Tbl & "] WHERE [" & pf(1) & "] = 'M'"
            cm = New OleDbCommand(vSQL, cn)
            cn.Open()
            ANTAL_MÄN = cm.ExecuteScalar.ToString
            cm.Dispose()
            cn.Close()
            '== Kvinnor
            vSQL = "SELECT COUNT(*) FROM [" & Tbl & "] WHERE [" & pf(1) & "] = 'Q'"
            ' Only 'M' and 'Q' are counted. The "Utan kön" column is the remainder: for example
            ' 100 rows with 40 M and 45 Q print 15.
            cm = New OleDbCommand(vSQL, cn)
            cn.Open()
            ANTAL_KVINNOR = cm.ExecuteScalar.ToString
            cm.Dispose()
            cn.Close()
            '== Spara statistikdata
            Statsträng = Statsträng & Ants & vbTab & ANTAL_MÄN & vbTab & ANTAL_KVINNOR & vbTab & Ants - ANTAL_MÄN - ANTAL_KVINNOR _
                    & vbCrLf & vbCrLf
            '== Antal döda, avlidit/uppgivna dödsorsaker
            Statsträng = Statsträng & "Döddatum" & vbTab & "Dödsorsak" & vbCrLf
            ' Comparing with <> '' also leaves out NULL values, because such a comparison is never
            ' true for NULL in SQL. Only rows with a non-empty pf(11) are counted.
            vSQL = "SELECT COUNT(*) FROM [" & Tbl & "] WHERE [" & pf(11) & "] <> '' "
            cm = New OleDbCommand(vSQL, cn)
            cn.Open()
            Ants = cm.ExecuteScalar.ToString
            cm.Dispose()
            cn.Close()
            Statsträng = Statsträng & Ants
            '
            vSQL = "SELECT COUNT(*) FROM [" & Tbl & "] WHERE [" & pf(15) & "] <> '' "
            cm = New OleDbCommand(vSQL, cn)
            cn.Open()
            Ants = cm.ExecuteScalar.ToString
            cm.Dispose()
            cn.Close()
            ' The two tabs move the cause-of-death count under its own heading, next to the
            ' death-date count.
            Statsträng = Statsträng & vbTab & vbTab & Ants & vbCrLf & vbCrLf
            '==========================================================================
            '== Familjer
            Statsträng = Statsträng & "Familjer" & vbTab & "Vigslar" & vbTab & "Barn" & vbCrLf
            '== Antal familjer
            Statsträng = Statsträng & Tot_Antal_Pers
            '== Antal vigslar ========================================================
            vSQL = "SELECT Count(*) FROM [" & tb(2) & "]"
            cm = New OleDbCommand(vSQL, cn)
            cn.Open()
            Ants = cm.ExecuteScalar.ToString
            cm.Dispose()
            cn.Close()
            Statsträng = Statsträng & vbTab & Ants
            '
            vSQL = "SELECT Count(" & pf(0) & ") FROM [" & tb(7) & "]"
            ' Count of a named column counts only its non-NULL values in tb(7), unlike Count(*)
            ' elsewhere.
            cm = New OleDbCommand(vSQL, cn)
            cn.Open()
            Ants = cm.ExecuteScalar.ToString
            cm.Dispose()
            cn.Close()
            Statsträng = Statsträng & vbTab & Ants & vbCrLf & vbCrLf
            '== Antal notiser, texter, vigtexter, bilder, memo's ===========================================
            Statsträng = Statsträng & "Notiser" & vbTab & "Texter" & vbTab & "Memo" & vbTab & "Vigtexter" & vbTab & "Bilder" & vbCrLf
            '== Antal notiser
            vSQL = "SELECT Count(*) FROM [" & tb(3) & "]"
            cm = New OleDbCommand(vSQL, cn)
            cn.Open()
            Ants = cm.ExecuteScalar.ToString
            cm.Dispose()
            cn.Close()
            Statsträng = Statsträng & Ants
            '== Antal texter
            vSQL = "SELECT Count(*) FROM [" & tb(4) & "]"
            cm = New OleDbCommand(vSQL, cn)
            cn.Open()
            Ants = cm.ExecuteScalar.ToString
            cm.Dispose()
            cn.Close()
            Statsträng = Statsträng & vbTab & Ants
            '== Antal vigtexter
            If tb(11) <> "" Then
                vSQL = "SELECT Count(*) FROM [" & tb(11) & "]"
                cm = New OleDbCommand(vSQL, cn)
                cn.Open()
                Ants = cm.ExecuteScalar.ToString
                cm.Dispose()
                cn.Close()
                Statsträng = Statsträng & vbTab & Ants
            Else
                Statsträng = Statsträng & vbTab & 0
            End If
            '== Antal bilder
            If tb(5) <> "" Then
                vSQL = "SELECT Count(*) FROM [" & tb(5) & "]"
                cm = New OleDbCommand(vSQL, cn)
                cn.Open()
                Ants = cm.ExecuteScalar.ToString
                cm.Dispose()
                cn.Close()
                Statsträng = Statsträng & vbTab & Ants
            Else
                Statsträng = Statsträng & vbTab & 0
            End If
            '== Antal memo's
            If tb(9) <> "" Then
                vSQL = "SELECT Count(*) FROM [" & tb(9) & "]"
                cm = New OleDbCommand(vSQL, cn)
                cn.Open()
                Ants = cm.ExecuteScalar.ToString
                cm.Dispose()
                cn.Close()
                Statsträng = Statsträng & vbTab & Ants & vbCrLf
            Else
                Statsträng = Statsträng & vbTab & 0 & vbCrLf
            End If
            '== X-tabeller ======================================================
            'x-tabellnr får ej vara 0!
            CBox_Sats = False
            ' The first pass only decides whether any tbX slot from 1 to 9 is set. The heading is
            ' printed only if at least one is.
            For Nr = 1 To 9
                If tbX(Nr) <> "" Then
                    CBox_Sats = True
                    Exit For
                End If
            Next
            If CBox_Sats Then
                Statsträng = Statsträng & vbCrLf & "X-tabeller" & vbCrLf
                ' The first loop writes a row of table names and the next loop writes a row of
                ' counts in the same order, so each count sits under its name.
                For Nr = 1 To 9
                    If tbX(Nr) <> "" Then
                        Statsträng = Statsträng & tbX(Nr) & vbTab
                    End If
                Next
                Statsträng = Statsträng & vbCrLf
                For Nr = 1 To 9
                    If tbX(Nr) <> "" Then
                        vSQL = "SELECT Count(*) FROM [" & tbX(Nr) & "]"
                        cm = New OleDbCommand(vSQL, cn)
                        cn.Open()
                        CBAnts = cm.ExecuteScalar.ToString
                        cm.Dispose()
                        cn.Close()
                        Statsträng = Statsträng & CBAnts & vbTab
                        ' Names longer than seven characters get an extra tab so the following
                        ' counts stay aligned with their headers.
                        If Len(tbX(Nr)) > 7 Then Statsträng = Statsträng & vbTab
                    End If
                Next
            End If
        End If
        If StatChBox(1).Checked = True Then
            ' These arrays keep the first ten grouped rows, indexes 0 to 9: the family number and
            ' its child count.
            Dim Personnr(9) As Long
            Dim AntalPersoner(9) As Integer
            Statsträng = Statsträng & vbCrLf & vbCrLf & "Familjestorlek, antal barn" & vbCrLf
            Statsträng = Statsträng & "Antal" & vbTab & "Frekvens" & vbCrLf
            'Hitta den fam som har flest barn
            Nr = 0
            Sträng = ""
            ReDim CBFrekv(0)
            '
            vSQL = "SELECT Familjenr, Count(*) FROM Barn GROUP BY Familjenr ORDER BY Count(*) DESC"
            cm = New OleDbCommand(vSQL, cn)
            cn.Open()
            dr = cm.ExecuteReader()
            Do While dr.Read = True
                Nr = Nr + 1
                If Nr = 1 Then
                    Max_Ants = dr.GetValue(1)
                    ' Because rows arrive in descending count order, no later count exceeds
                    ' Max_Ants, so CBFrekv(Ants2) stays within range.
                    ReDim CBFrekv(Max_Ants)
                End If
                Ants2 = dr.GetValue(1)
                ' CBFrekv(k) ends up as the number of families with k children. For example,
                ' counts 3, 2, 2 give CBFrekv(3)=1 and CBFrekv(2)=2.
                CBFrekv(Ants2) = CBFrekv(Ants2) + 1
                If Nr < 11 Then
                    Personnr(Nr - 1) = dr.GetValue(0)
                    AntalPersoner(Nr - 1) = dr.GetValue(1)
                End If
            Loop
            cm.Dispose()
            For loopvar = Max_Ants To 1 Step -1
                If CBFrekv(loopvar) > Max_Frekv Then Max_Frekv = CBFrekv(loopvar)
            Next
            ' Each "|" stands for Max_Frekv2 families, which keeps the longest bar at 100 marks or
            ' fewer. For example, Max_Frekv 250 gives a step of 3 and 84 marks, while 99 gives a
            ' step of 1 and 99 marks.
            Max_Frekv2 = Max_Frekv \ 100 + 1
            'Loopa rutor och fyll i
            For loopvar = Max_Ants To 1 Step -1
                Sträng = Sträng & loopvar & vbTab & CBFrekv(loopvar) & vbTab
                ' Ants_Tillägg sums every family that has at least one child, which feeds the
                ' zero-children row.
                Ants_Tillägg = Ants_Tillägg + CBFrekv(loopvar)
                For Ants = 1 To VB.Int(CBFrekv(loopvar)) Step Max_Frekv2
                    Sträng = Sträng & "|"
                Next
                Sträng = Sträng & vbCrLf
            Next
            '
            Sträng = Sträng & 0 & vbTab & Tot_Antal_Pers - Ants_Tillägg & vbTab
            ' The zero-children row is Tot_Antal_Pers minus the families that have children. For
            ' example, 500 minus 320 gives 180, drawn on the same scale.
            For Ants = 1 To Tot_Antal_Pers - Ants_Tillägg Step Max_Frekv2
                Sträng = Sträng & "|"
            Next
            Statsträng = Statsträng & Sträng & vbCrLf & vbCrLf
            '
            Statsträng = Statsträng & "De tio största familjerna" & vbCrLf
            Statsträng = Statsträng & "Antal" & vbTab & "Nr" & vbTab & "Familj" & vbCrLf
            ' All ten slots are printed. If fewer than ten families were read, the remaining slots
            ' still hold 0.
            For Nr = 0 To 9
                ' vMan and vHustru are read back after Föräldrar returns and then used as the
                ' person numbers passed to PersUppg for the couple's line.
                Föräldrar(Personnr(Nr), vMan, vHustru, cn)
                Statsträng = Statsträng & AntalPersoner(Nr) & vbTab & Personnr(Nr) & vbTab
                Statsträng = Statsträng & PersUppg(vMan, 0, cn) & " " & PersUppg(vMan, 3, cn) & " " & PersUppg(vMan, 4, cn) & " - " & PersUppg(vHustru, 0, cn) & " " & PersUppg(vHustru, 3, cn) & " " & PersUppg(vHustru, 4, cn) & vbCrLf
            Next Nr
            ' cn has stayed open since the grouped query was opened, through all the top-ten
            ' lookups, and is closed only here.
            cn.Close()
        End If '== Slut på Famljestorlek, antal barn per familj
        '===========================================================
        If StatChBox(2).Checked Then
            '== Medellivslängd
            Statsträng = Statsträng & vbCrLf & vbCrLf & "Medellivslängd" & vbCrLf
            Statsträng = Statsträng & "Totalt: "
            '== Hämta livslängden, dvs avlidna - födda ändå =========
            Tbl = tb(1)
            ' Lifespan is taken as whole years: Val of the first four characters of pf(11) minus
            ' that of pf(5). For example, '1850…' and '1790…' give 60. Rows with either field NULL
            ' are excluded.
            vSQL = "SELECT AVG(Val(Left(" & pf(11) & ",4)) - Val(Left(" & pf(5) & ",4))) FROM [" & tb(1) & "]"
            vSQL = vSQL & " WHERE Not IsNull(" & pf(5) & ") AND Not IsNull(" & pf(11) & ")"
            cm = New OleDbCommand(vSQL, cn)
            cn.Open()
            Dim vMedel As String = Format(cm.ExecuteScalar, "####.0")
            cn.Close()
            Statsträng = Statsträng & vMedel & vbTab
            '== Lägg till stjärnor på Txt ==========================================================
            Dim Ants_Stjärnor As Integer
            Sträng = ""
            ' Assigning the formatted string to an Integer rounds it. For example, "61.7" becomes
            ' 62, so the bar gets 62 marks, one per year.
            Ants_Stjärnor = vMedel
            For Ants = 1 To Ants_Stjärnor
                Sträng = Sträng & "|"
            Next
            Statsträng = Statsträng & Sträng & vbCrLf & vbCrLf
            '== Visa också för 20-årsintervall
            '== Hämta livslängden om livslängden är angiven, dvs avlidna - födda ändå =========
            vDat_Från = 1000
            vDat_Till = Year(Now)
            Sektionsbredd = 20
            ' Twenty-year buckets start at 1000 and step up to the last start that is not above
            ' the current year minus 20.
            For vIntervall_Mellanrum = vDat_Från To vDat_Till - Sektionsbredd Step Sektionsbredd 'Ska ligga en indikation på vilket tidsintervall man vill ha!
                vSQL = "SELECT AVG(Val(Left(" & pf(11) & ",4)) - Val(Left(" & pf(5) & ",4))) FROM [" & tb(1) & "]"
                vSQL = vSQL & " WHERE Not IsNull(" & pf(5) & ") AND Not IsNull(" & pf(11) & ")"
                ' These are text comparisons of pf(5) against the year. For example, '1852-03-01'
                ' falls in the 1840 bucket because it is >= '1840' and < '1860'.
                vSQL = vSQL & " AND " & pf(5) & " >= '" & vIntervall_Mellanrum & "'"
                vSQL = vSQL & " AND " & pf(5) & " < '" & vIntervall_Mellanrum + Sektionsbredd & "'"
                Sträng = ""
                cm = New OleDbCommand(vSQL, cn)
                cn.Open()
                ' An empty average (no matching rows) or a zero average skips the line. The jump
                ' target still disposes the command and closes cn.
                If cm.ExecuteScalar.ToString = "" Then GoTo AvslutaÅldrar
                If cm.ExecuteScalar.ToString = "0" Then GoTo AvslutaÅldrar
                vMedel = Format(cm.ExecuteScalar, "####.0")
                ' Prints a label such as "1840-1859: 58.3", followed by a bar with one mark per
                ' year.
                Statsträng = Statsträng & vIntervall_Mellanrum & "-" & vIntervall_Mellanrum + Sektionsbredd - 1 & ": " & vMedel
                Sträng = Sträng & vbTab
                Ants_Stjärnor = vMedel
                For Ants = 1 To Ants_Stjärnor
                    Sträng = Sträng & "|"
                Next
                Statsträng = Statsträng & Sträng & vbCrLf
AvslutaÅldrar:
                cm.Dispose()
                cn.Close()
            Next vIntervall_Mellanrum
        End If
        '===========================================================
        If StatChBox(3).Checked Then
            '== Livslängd
            '== Spara en lista med de som vart äldst
            Dim Sektioner2() As Integer
            Dim FamNr As Long
            Dim Sektion_Nr As Integer
            Dim Max_Sektion As Integer
            ReDim Sektioner(0)
            ReDim Sektioner2(0)
            Statsträng = Statsträng & vbCrLf & vbCrLf & "Livslängd" & vbCrLf
            Namnstr = "De tio äldsta" & vbCrLf
            ' Sorting by lifespan descending makes the first row the oldest person, so Sektioner2
            ' can be sized from that row alone.
            vSQL = "SELECT * FROM " & tb(1) & " WHERE "
            vSQL = vSQL & "Not IsNull(" & pf(5) & ") AND Not IsNull(" & pf(11) & ") ORDER BY "
            vSQL = vSQL & "Val(Left(" & pf(11) & ", 4 )) - Val(Left(" & pf(5) & ", 4)) DESC"
            cm = New OleDbCommand(vSQL, cn)
            cn.Open()
            dr = cm.ExecuteReader
            Nr = 0
            Do While dr.Read = True
                ' The reader uses column ordinals 11, 5 and 0 of the SELECT * row directly, so
                ' this relies on the table's column order.
                vPosts = CInt(Left(dr.GetValue(11).ToString, 4)) - CInt(Left(dr.GetValue(5).ToString, 4))
                Nr = Nr + 1
                If Nr = 1 Then
                    ReDim Sektioner2(vPosts)
                End If
                ' Sektioner2(n) counts the people who lived n years. Lifespans of zero or less are
                ' not counted.
                If vPosts > 0 Then Sektioner2(vPosts) = Sektioner2(vPosts) + 1
                ' Only the first ten rows, the ten longest lives, are added to the name list.
                If Nr < 11 Then
                    FamNr = dr.GetValue(0)
                    vPosts = CInt(Left(dr.GetValue(11).ToString, 4)) - CInt(Left(dr.GetValue(5).ToString, 4))
                    Namnstr = Namnstr & Nr & vbTab & vPosts & " år" & vbTab
                    Namnstr = Namnstr & FamNr & " " _
                            & PersUppg(FamNr, 3, cn) & " " _
                            & PersUppg(FamNr, 4, cn) & " " _
                            & PersUppg(FamNr, 5, cn) & " - " _
                            & PersUppg(FamNr, 11, cn) & vbCrLf
                End If
            Loop
            cm.Dispose()
            cn.Close()
            'En tabell med 5-årsintervall
            Statsträng = Statsträng & "Ålder" & vbTab & "Frekvens" & vbCrLf
            Sektionsbredd = 5
            ' Folds the per-year counts into five-year sections: index 1 covers ages 0-4, index 2
            ' covers 5-9, and so on. With a maximum age of 12, section 3 sums only ages 10-12.
            For vIntervall_Mellanrum = 0 To UBound(Sektioner2) Step Sektionsbredd
                Sektion_Nr = Sektion_Nr + 1
                For Ants = 0 To Sektionsbredd - 1
                    If vIntervall_Mellanrum + Ants <= UBound(Sektioner2) Then
                        ' Sektioner grows one section at a time, and ReDim Preserve keeps the sums
                        ' already collected.
                        If Sektion_Nr > UBound(Sektioner) Then
                            ReDim Preserve Sektioner(Sektion_Nr)
                        End If
                        Sektioner(Sektion_Nr) = Sektioner(Sektion_Nr) + Sektioner2(vIntervall_Mellanrum + Ants)
                    End If
                Next
                If Sektioner(Sektion_Nr) > Max_Sektion Then Max_Sektion = Sektioner(Sektion_Nr)
            Next
            '
            Max_Frekv2 = Max_Sektion \ 100 + 1
            Sträng = ""
            For Nr = 1 To UBound(Sektioner)
                ' Labels section Nr as (Nr-1)*5 to Nr*5-1. For example, Nr=3 prints "10-14".
                Sträng = Sträng & (Nr - 1) * Sektionsbredd & "-" & Nr * Sektionsbredd - 1 & vbTab & Sektioner(Nr)
                Sträng = Sträng & vbTab
                For Ants = 1 To VB.Int(Sektioner(Nr)) Step Max_Frekv2
                    Sträng = Sträng & "|"
                Next
                Sträng = Sträng & vbCrLf
            Next Nr
            Statsträng = Statsträng & Sträng & vbCrLf & Namnstr
        End If
        '===========================================================
        If StatChBox(4).Checked Then
            '== Dödsorsaker
            Statsträng = Statsträng & Statistik_Visa_Falt("Dödsorsaker", pf(15), cn)
        End If
        '===========================================================
        If StatChBox(5).Checked Then
            '== Födelseorter
            Statsträng = Statsträng & Statistik_Visa_Falt("Födelseorter", pf(7), cn)
        End If
        '===========================================================
        If StatChBox(6).Checked Then
            '== Dödorter
            Statsträng = Statsträng & Statistik_Visa_Falt("Dödorter", pf(13), cn)
        End If
        '===========================================================
        If StatChBox(7).Checked Then
            '== Efternamn
            Statsträng = Statsträng & Statistik_Visa_Falt("Efternamn", pf(4), cn)
        End If
        '===========================================================
        If StatChBox(8).Checked Then
            '== Förnamn
            Statsträng = Statsträng & Statistik_Visa_Falt("Enkla förnamn", pf(3), cn)
            Statsträng = Statsträng & Statistik_Visa_Falt("Dubbla förnamn", pf(3), cn)
        End If
        '===========================================================
        StatTextRuta.Text = Statsträng
    End Sub
	''' <summary>
	''' Returns a heading plus up to twenty rows of rank, count and value: the most frequent values
	''' of one field in tb(1). It opens the passed connection itself and closes it before returning.
	''' </summary>
	Private Function Statistik_Visa_Falt(ByVal rubrik As String, ByVal falt As String, ByVal cn As OleDbConnection) As String
		On Error Resume Next
		
		'Tar fram statistik på ett angivet fält i Personer-tabellen
        Dim Raderräknare As Integer
		Dim Tbl As String
		Dim Max_Poster As Integer
		Dim vSQL As String
		Dim Rad As String
		Dim cm As OleDbCommand
		Dim dr As OleDbDataReader
        Dim rpt As String
		
        rpt = vbCrLf & vbCrLf & rubrik & vbCrLf
		'== Sätter ihop postens data
		Tbl = tb(1)
		'== Hämta in varje unikt postvärde för fältet ==========================================
		Raderräknare = 0
		Rad = ""
		Max_Poster = 20
		'Bara förnamn med mellanslag räknas som dubbla förnamn.
		vSQL = "SELECT [" & falt & "], Count(*) FROM [" & Tbl & "]"
		vSQL = vSQL & " WHERE NOT IsNull(" & falt & ")"
		' Only the "Dubbla förnamn" heading adds the space filter. "Enkla förnamn" runs
		' unfiltered, so double names appear there too.
		If rubrik = "Dubbla förnamn" Then vSQL = vSQL & " AND Instr(1," & falt & ",' ') > " & 0
		vSQL = vSQL & " GROUP BY [" & falt & "] ORDER BY Count(*) DESC"
		cm = New OleDbCommand(vSQL, cn)
		cn.Open()
		dr = cm.ExecuteReader()
		Do While dr.Read = True
			Raderräknare = Raderräknare + 1
			' Reading stops at the 21st row. Rows are already sorted by frequency, so the first
			' twenty are the most common.
			If Raderräknare <= Max_Poster Then
                Rad = Rad & Raderräknare & vbTab & dr.GetValue(1).ToString & vbTab & dr.GetValue(0).ToString & vbCrLf
			Else
				Exit Do
			End If
		Loop
		cn.Close()
        rpt = rpt & Rad
		Statistik_Visa_Falt = rpt
	End Function
#End Region
    '
    Public Sub Ladda_SokSnabb(ByVal falt As System.Windows.Forms.Label, ByVal kön As String)
        On Error Resume Next
        Dim Nr As Integer
        Dim Formtext As String
        Dim Fri As Integer
        Dim FNr As Integer
        Dim PLabel As Label
        '
        If DBName = "" Then Exit Sub
        If pRuta(0).Tag Is Nothing Or pRuta(0).Tag Is "" Then Exit Sub
        'Hitta en ledig snabblist-slackare!
        For Nr = 1 To 9
            If Nr = 1 And Not IsFormOpen(SokSnabb1) Then Fri = Nr : Exit For
            If Nr = 2 And Not IsFormOpen(SokSnabb2) Then Fri = Nr : Exit For
            If Nr = 3 And Not IsFormOpen(SokSnabb3) Then Fri = Nr : Exit For
            If Nr = 4 And Not IsFormOpen(SokSnabb4) Then Fri = Nr : Exit For
            If Nr = 5 And Not IsFormOpen(SokSnabb5) Then Fri = Nr : Exit For
            If Nr = 6 And Not IsFormOpen(SokSnabb6) Then Fri = Nr : Exit For
            If Nr = 7 And Not IsFormOpen(SokSnabb7) Then Fri = Nr : Exit For
            If Nr = 8 And Not IsFormOpen(SokSnabb8) Then Fri = Nr : Exit For
            If Nr = 9 And Not IsFormOpen(SokSnabb9) Then Fri = Nr : Exit For
        Next Nr
        If Fri = 0 Then Exit Sub
        'Skapa en dialogruta och rita upp en snabblista
        Dim dialog As New Form()
        dialog.Icon = My.Resources.ResourceAna.sok
        AddHandler dialog.Resize, AddressOf SokSnabb_Resize
        '
        PLabel = falt
        ' The label's Tag is used as a field index. It selects the pf name shown in the title and
        ' the field searched.
        FNr = PLabel.Tag
        Formtext = "Snabblista " & Fri & ": " & pf(FNr)
		' Storing the new form in its slot variable makes IsFormOpen report the slot as taken on
		' the next call.
		Select Case Fri
			Case 1
                SokSnabb1 = dialog
			Case 2
                SokSnabb2 = dialog
			Case 3
                SokSnabb3 = dialog
			Case 4
                SokSnabb4 = dialog
			Case 5
                SokSnabb5 = dialog
			Case 6
                SokSnabb6 = dialog
			Case 7
                SokSnabb7 = dialog
			Case 8
                SokSnabb8 = dialog
			Case 9
                SokSnabb9 = dialog
		End Select
        dialog.MdiParent = MDIBranero
        dialog.Text = Formtext
        dialog.Name = "SokSnabb" & Fri
        dialog.Tag = Fri
        '
        'Rita upp snabblistan och fyll i texten
        SokSnabbLista = New ClsListBox(dialog)
        SokSnabbLista(0).Name = "SokSnabbResultat"
        snabblist(Fri) = SokSnabbLista(0)
        SokSnabbLista.AddNewListbox()
        reslist(Fri) = SokSnabbLista(1)
        dialog.Show()
        dialog.Height = 500
        dialog.Width = 200
        ' Windows are staggered 50 pixels per slot. For example, slot 3 gets Left 120 and sits 150
        ' pixels higher than the base position of 500 plus 50 from the parent's bottom.
        dialog.Left = 20 + (Fri - 1) * 50
        dialog.Top = MDIBranero.ClientRectangle.Height - dialog.Height - 50 - (Fri * 50)
        'Sök-listan fyller hela namnlistan
        snabblist(Fri).Left = 0
        snabblist(Fri).Top = 0
        snabblist(Fri).Width = dialog.ClientRectangle.Width
        snabblist(Fri).Height = dialog.ClientRectangle.Height
        'Resultatet finns i en annan lista
        reslist(Fri).Left = snabblist(Fri).Width + 1
        reslist(Fri).Top = 0
        reslist(Fri).Width = 500
        reslist(Fri).Height = snabblist(Fri).Height
        reslist(Fri).Visible = False
        reslist(Fri).Tag = FNr
        'Det är olika typer av sökningar som görs. Spara typen i tag;
        If falt.Parent Is Sokning Then
            snabblist(Fri).Tag = "DIST"
            SokSnabb_Dist(snabblist(Fri), FNr)
        ElseIf falt.Parent Is Vigsel Then
            snabblist(Fri).Tag = "Vigsel"
            SokSnabb_Data_Vigsel(snabblist(Fri), FNr)
        Else
            snabblist(Fri).Tag = "Person"
            SokSnabb_Data(snabblist(Fri), FNr, kön)
        End If
    End Sub
    '
    Private Sub SokSnabb_Data_Vigsel(ByVal SokSnabb As System.Windows.Forms.ListBox, ByVal faltNr As Integer)
        On Error Resume Next
        Dim vSQL As String
        Dim cn As OleDbConnection '
        Dim cm As OleDbCommand
        Dim dr As OleDbDataReader
        Dim Raderräknare As Integer
        '
        SokSnabb.Items.Clear()
        cn = New OleDbConnection(ConnString(""))
        cn.Open()
        vSQL = "SELECT DISTINCT [" & vf(faltNr) & "] FROM [" & tb(2) & "]"
        vSQL = vSQL & " ORDER BY [" & vf(faltNr) & "]"
        cm = New OleDbCommand(vSQL, cn)
        '
        Raderräknare = 0
        dr = cm.ExecuteReader
        Do While dr.Read = True
            ' Empty values jump past the counter, so they neither appear in the list nor count
            ' toward the 5000 limit.
            If dr.GetValue(0) Is "" Then GoTo NextVarv
            If dr.GetValue(0).ToString = "" Then GoTo NextVarv
            SokSnabb.Items.Add(dr.GetValue(0).ToString)
            Raderräknare = Raderräknare + 1
            If Raderräknare >= 5000 Then Exit Do
NextVarv:
        Loop
        dr.Close()
        '
        cn.Close()
    End Sub
    ''' <summary>
    ''' Fills the list with the distinct pf(faltNr) values from tb(1) that start with the typed
    ''' search text, capped at 5000.
    ''' </summary>
    Private Sub SokSnabb_Dist(ByVal SokSnabb As System.Windows.Forms.ListBox, ByVal faltNr As Integer)
        On Error Resume Next
        Dim vSQL As String
        Dim SokSträng As String
        Dim cn As OleDbConnection '
        Dim cm As OleDbCommand
        Dim dr As OleDbDataReader
        Dim Raderräknare As Integer
        '
        SokSnabb.Items.Clear()
        ' Drops the first four characters of the search box, trims the rest and appends %. For
        ' example, "xxxxAnd" becomes "And%". The result is never empty, so the WHERE clause is
        ' always added, and empty input gives "%", which matches every non-NULL value.
        SokSträng = Trim(Mid(Text_Sok(faltNr).Text, 5)) & "%"
        'Söker med stöd av LIKE xyz%
        cn = New OleDbConnection(ConnString(""))
        cn.Open()
        vSQL = "SELECT DISTINCT [" & pf(faltNr) & "] FROM [" & tb(1) & "]"
        If SokSträng <> "" Then
            vSQL = vSQL & " WHERE [" & pf(faltNr) & "] LIKE ?"
        End If
        vSQL = vSQL & " ORDER BY [" & pf(faltNr) & "]"
        cm = New OleDbCommand(vSQL, cn)
        ' The pattern is bound as a positional OleDb parameter rather than concatenated into the
        ' SQL text.
        If SokSträng <> "" Then cm.Parameters.AddWithValue("?", SokSträng)
        '
        Raderräknare = 0
        dr = cm.ExecuteReader
        Do While dr.Read = True
            If dr.GetValue(0) Is "" Then GoTo NextVarv
            If dr.GetValue(0).ToString = "" Then GoTo NextVarv
            SokSnabb.Items.Add(dr.GetValue(0).ToString)
            Raderräknare = Raderräknare + 1
            If Raderräknare >= 5000 Then Exit Do
NextVarv:
        Loop
        dr.Close()
        '
        cn.Close()
        ' Resets the MDI parent's cursor once the list is filled.
        MDIBranero.Cursor = System.Windows.Forms.Cursors.Default
    End Sub
    '
End Module
