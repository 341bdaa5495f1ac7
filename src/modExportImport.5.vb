' Imports one GEDCOM reference record: rad(0) is skipped, a TITL line becomes the heading, and
' NOTE, CONC, CONT and other lines build the body text. The heading is made unique if needed, then
' saved with SättIn_RefData. Whether the table equals tb(13) or tb(18) picks the lookup column and
' the counter raised.
Imports VB = Microsoft.VisualBasic
Imports System.Data.OleDb

Partial Module modExportImport


    Private Sub Import_Ged_REFN(antRad As Integer, rad() As String, cn As OleDbConnection, tabell As String)

        ''
        ''   Importerar data för REFN.
        ''

        On Error Resume Next

        If tabell = "" Then Exit Sub

        Dim rubrik, data, annanrad As String
        Dim i As Integer
        Dim taggNamn As String = ""

        rubrik = ""
        data = ""
        annanrad = ""

        ' Starting at 1 skips the record's header line in rad(0).
        For i = 1 To antRad - 1
            If antRad > i Then
                annanrad = rad(i)
                ' NAME lines are ignored.
                If VB.Left(annanrad, 6) = "1 NAME" Then
                ElseIf VB.Left(annanrad, 6) = "1 TITL" Then
                    rubrik = VB.Mid(annanrad, 8)
                ElseIf VB.Left(annanrad, 6) = "1 NOTE" Then
                    If data <> "" Then data &= vbCrLf
                    ' Mid from position 8 drops the six-character tag and its following space.
                    data &= VB.Mid(annanrad, 8)
                ElseIf VB.Left(annanrad, 6) = "2 CONC" Then
                    data &= VB.Mid(annanrad, 8)
                ElseIf VB.Left(annanrad, 6) = "2 CONT" Then
                    data &= vbCrLf & VB.Mid(annanrad, 8)
                Else
                    ' Unrecognised lines are kept whole, tag included.
                    data &= vbCrLf & annanrad
                End If
            End If
        Next

        If tb(13) = tabell Then
            taggNamn = "ID"
        ElseIf tb(18) = tabell Then
            taggNamn = "Ort"
        End If

        ' An existing heading gets the current date-time appended, trimmed to fit 100 characters.
        If FinnsITabellBegrepp(tabell, taggNamn, rubrik, cn) = True Then
            Dim tillägg As String = " " & Now
            rubrik = VB.Left(rubrik, Math.Max(0, 100 - Len(tillägg))) & tillägg
        End If

        If tabell <> "" And rubrik <> "" And data <> "" Then

            If Len(rubrik) > 100 Then rubrik = VB.Left(rubrik, 100)
            SättIn_RefData(DBName, tabell, rubrik, data, cn, False)
            If tb(13) = tabell Then ant_rfx = ant_rfx + 1
            If tb(18) = tabell Then ant_rfo = ant_rfo + 1

        End If

    End Sub


End Module
