' Converts dates between the program's year-month-day text with trailing Swedish qualifiers and
' GEDCOM-style text made of day, month abbreviation and year with ABT, BEF or AFT prefixes, and
' keeps the counters behind a summary report. Both date converters read month abbreviations from
' the shared mon array, which GedMonths fills at indexes 1 to 12. GedRäknare_Nollställ zeroes the
' shared ant_ counters. GedSummering turns their current values into a multi-line report, so its
' counts reflect whatever was tallied since the last reset.
Partial Module modExportImport
    Private Function GedDatumExport(ByVal txt As String) As String
        On Error Resume Next

        Dim txtd As String = ""
        Dim txtdag As String = ""
        Dim txtm As String = ""
        Dim txty As String = ""
        Dim s As String = ""
        Dim r As String = ""
        Dim t As Integer = 0

        txtd = Trim(txt)

        'kolla första ordets början OM kvalificerare
        If InStr(1, txtd, "cirka", CompareMethod.Text) Or
            InStr(1, txtd, "omkr", CompareMethod.Text) Or
            InStr(1, txtd, "före", CompareMethod.Text) Or
            InStr(1, txtd, "efter", CompareMethod.Text) Then
            ' The first qualifier found wins, checked in the order cirka, omkr, före, efter. Only
            ' the text before it is kept as the date, so "1850-03-07 cirka" leaves "1850-03-07 "
            ' with r = "ABT".
            t = InStr(1, txtd, "cirka", CompareMethod.Text)
            If t > 0 Then
                r = Mid(txtd, t)
                txtd = Left(txtd, t - 1)
                r = "ABT"
            Else
                t = InStr(1, txtd, "omkr", CompareMethod.Text)
                If t > 0 Then
                    r = Mid(txtd, t)
                    txtd = Left(txtd, t - 1)
                    r = "ABT"
                Else
                    t = InStr(1, txtd, "före", CompareMethod.Text)
                    If t > 0 Then
                        r = Mid(txtd, t)
                        txtd = Left(txtd, t - 1)
                        r = "BEF"
                    Else
                        t = InStr(1, txtd, "efter", CompareMethod.Text)
                        If t > 0 Then
                            r = Mid(txtd, t)
                            txtd = Left(txtd, t - 1)
                            r = "AFT"
                        End If
                    End If
                End If
            End If
        End If
        txtd = Trim(txtd)

        ' Without a slash, the year is the text before the first hyphen, or before the first space
        ' if there is no hyphen. The rest splits at the next hyphen into month and day. With
        ' neither separator, fixed positions are used, so "18500307" gives year 1850, month 03 and
        ' day 07.
        If InStr(txtd, "/", CompareMethod.Binary) = 0 Then ' vanligt datum
            t = InStr(txtd, "-", CompareMethod.Binary)
            If t = 0 Then t = InStr(txtd, " ", CompareMethod.Binary)
            If t = 0 Then
                txty = Left(txtd, 4)
                txtm = Mid(txtd, 5, 2)
                txtdag = Mid(txtd, 7, 2)
            Else
                txty = Left(txtd, t - 1)
                txtd = Mid(txtd, t + 1)
                t = InStr(txtd, "-", CompareMethod.Binary)
                If t = 0 Then
                    txtm = txtd
                Else
                    txtm = Left(txtd, t - 1)
                    txtdag = Mid(txtd, t + 1)
                End If
            End If
        ElseIf InStr(txtd, "/", CompareMethod.Binary) > 0 Then ' dubbeldatum
            txty = txtd
        End If

        ' A numeric month becomes its abbreviation, so "03" becomes mon(3) = "MAR". A month
        ' containing a question mark is kept as written, and any other non-numeric month is
        ' dropped.
        If IsNumeric(txtm) Then
            txtm = mon(CInt(txtm))
        Else
            If txtm = "??" Or txtm = "?" Or InStr(1, txtm, "?", CompareMethod.Text) > 0 Then
            ElseIf Not txtm = "" Then
                txtm = ""
            End If
        End If

        ' Parts are prefixed in reverse so the result reads qualifier, day, month, year, as in
        ' "ABT 07 MAR 1850". Empty parts add no extra space.
        s = txty
        If Not txtm = "" Then s = txtm & " " & s
        If Not txtdag = "" Then s = txtdag & " " & s
        If Not r = "" Then s = r & " " & s

        GedDatumExport = s

    End Function

    Private Function GedDatumImport(ByVal txt As String) As String
        On Error Resume Next

        Dim t As Integer = 0
        Dim r As String = ""
        Dim q As String = ""
        Dim s As String = ""
        Dim dag As String = ""
        Dim datum As String = ""

        Dim txtd As String = ""
        Dim txtm As String = ""
        Dim txty As String = ""

        If txt = "" Then
            datum = ""
        Else
            ' Each prefix check runs in turn on the trimmed remainder. The qualifier is remembered
            ' in Swedish and appended after the date at the end.
            If Left(txt, 3) = "ABT" Then
                q = "cirka"
                txt = Trim(Mid(txt, 4))
            End If
            If Left(txt, 3) = "BEF" Then
                q = "före"
                txt = Trim(Mid(txt, 4))
            End If
            If Left(txt, 3) = "AFT" Then
                q = "efter"
                txt = Trim(Mid(txt, 4))
            End If
            ' Up to two spaces split the text into at most three tokens. "7 MAR 1850" gives txtd
            ' "7", txtm "MAR" and txty "1850", and anything after the second space stays in the
            ' year.
            t = InStr(1, txt, " ", CompareMethod.Text)
            If t > 0 Then
                txtd = Left(txt, t - 1)
                txt = Trim(Mid(txt, t + 1))
            End If
            If Not txt = "" Then
                t = InStr(1, txt, " ", CompareMethod.Text)
                If t > 0 Then
                    txtm = Left(txt, t - 1)
                    txt = Trim(Mid(txt, t + 1))
                End If
            End If

            If Not txt = "" Then txty = txt

            ' When fewer tokens are present, they are shifted right so the last one becomes the
            ' year. "MAR 1850" ends as month MAR and year 1850, and "1850" alone is a year only.
            If txty = "" Then
                If txtm = "" Then
                    txty = txtd
                    txtm = ""
                    txtd = ""
                Else
                    txty = txtm
                    txtm = txtd
                    txtd = ""
                End If
            Else
                If txtm = "" Then
                    txtm = txtd
                    txtd = ""
                End If
            End If

            r = txty
            ' The month abbreviation is matched case-insensitively against mon(1) to mon(12) and
            ' written as a two-digit number. An unmatched name leaves s empty, so the month is
            ' omitted.
            If Not txtm = "" Then
                t = 1
                Do
                    If mon(t) = UCase(txtm) Then
                        s = CStr(t)
                        Exit Do
                    End If
                    t = t + 1
                Loop Until t > 12
                If Len(s) = 1 Then s = "0" & s
            End If
            ' A one-digit day is zero-padded, so "7" becomes "07".
            If Not txtd = "" Then
                dag = txtd
                If Len(dag) = 1 Then dag = "0" & dag
            End If

            ' Joins year, month and day with hyphens and puts the qualifier after a space, as in
            ' "1850-03-07 cirka".
            datum = r
            If Not s = "" Then datum = datum & "-" & s
            If Not dag = "" Then datum = datum & "-" & dag
            If Not q = "" Then datum = datum & " " & q
        End If

        GedDatumImport = datum

    End Function

    ''' <summary>
    ''' Fills the month abbreviations that both date converters look up by index 1 to 12.
    ''' </summary>
    Private Sub GedMonths()
        On Error Resume Next
        mon(1) = "JAN"
        mon(2) = "FEB"
        mon(3) = "MAR"
        mon(4) = "APR"
        mon(5) = "MAY"
        mon(6) = "JUN"
        mon(7) = "JUL"
        mon(8) = "AUG"
        mon(9) = "SEP"
        mon(10) = "OCT"
        mon(11) = "NOV"
        mon(12) = "DEC"
    End Sub

    ''' <summary>
    ''' Zeroes every counter that GedSummering reports.
    ''' </summary>
    Private Sub GedRäknare_Nollställ()
        On Error Resume Next
        ant_per = 0
        ant_fad = 0
        ant_fam = 0
        ant_not = 0
        ant_txt = 0
        ant_mem = 0
        ant_bld = 0
        ant_web = 0
        ant_xtb = 0
        ant_ref = 0
        ant_rfx = 0
        ant_rfw = 0
        ant_rfg = 0
        ant_rfo = 0
    End Sub

    ''' <summary>
    ''' Builds the report line by line. The Personer line and the Faddrar line always end in a line
    ''' break, even when ant_fad is zero. Later groups share one line separated by four spaces and
    ''' get a break only if some count in the group is above zero.
    ''' </summary>
    Private Function GedSummering(Optional ByVal tid As Double = 0) As String
        On Error Resume Next

        Dim s As String = ""

        s = "Personer: " & ant_per
        s = s & vbCrLf

        If ant_fad > 0 Then s = s & "Faddrar: " & ant_fad
        s = s & vbCrLf

        If ant_not > 0 Then s = s & "Notiser: " & ant_not
        If ant_txt > 0 Then s = s & "    Texter: " & ant_txt
        If ant_mem > 0 Then s = s & "    Memo: " & ant_mem
        If ant_not + ant_txt + ant_mem > 0 Then s = s & vbCrLf

        If ant_bld > 0 Then s = s & "Bilder: " & ant_bld
        If ant_web > 0 Then s = s & "    Webadr: " & ant_web
        If ant_xtb > 0 Then s = s & "    X-uppgifter: " & ant_xtb
        If ant_bld + ant_web + ant_xtb > 0 Then s = s & vbCrLf

        If ant_ref > 0 Then s = s & "Referenser: " & ant_ref
        If ant_rfx > 0 Then s = s & "    Reftexter: " & ant_rfx
        If ant_rfw > 0 Then s = s & "    Refwebadr: " & ant_rfw
        If ant_ref + ant_rfx + ant_rfw > 0 Then s = s & vbCrLf

        If ant_rfg > 0 Then s = s & "    Gårdar: " & ant_rfg
        If ant_rfo > 0 Then s = s & "    Orter: " & ant_rfo
        If ant_rfg + ant_rfo > 0 Then s = s & vbCrLf

        s = s & "Familjer: " & ant_fam

        ' Elapsed time is shown only when tid is positive and VBLäge is set. "#.##" rounds to two
        ' decimals and drops a leading zero, so 3.456 gives "3.46" and 0.5 gives ".5".
        If tid > 0 And VBLäge Then
            s = s & vbCrLf
            s = s & "Tid: " & Format(tid, "#.##") & " sek"
        End If

        GedSummering = s

    End Function

End Module
