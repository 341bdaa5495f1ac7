Imports System.Math
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices


Partial Module modFilhant


    ''' <summary>
    ''' Completes a first name that was cut off before its final "s", or expands two abbreviations.
    ''' For example, "Lar" becomes "Lars" because "Lars" is in the list, and "Er" becomes "Erik".
    ''' Any other input comes back unchanged, so "Lars" gives "Larss", which is not listed, and
    ''' "Lars" is returned.
    ''' </summary>
    Private Function InmatningSnamn(fnamn As String) As String

        On Error Resume Next

        Dim snamn As String
        ' The candidate is always the input plus "s". Only exact matches against the listed names
        ' are returned in this form, and the order of the cases makes no difference.
        snamn = fnamn & "s"

        Select Case snamn
            Case "Anders"
                Return snamn
            Case "Andreas"
                Return snamn
            Case "Bartolomues"
                Return snamn
            Case "Elis"
                Return snamn
            Case "Elias"
                Return snamn
            Case "Esaias"
                Return snamn
            Case "Frans"
                Return snamn
            Case "Grels"
                Return snamn
            Case "Hans"
                Return snamn
            Case "Klas"
                Return snamn
            Case "Claes"
                Return snamn
            Case "Klemens"
                Return snamn
            Case "Jöns"
                Return snamn
            Case "Jonas"
                Return snamn
            Case "Johannes"
                Return snamn
            Case "Lars"
                Return snamn
            Case "Magnus"
                Return snamn
            Case "Marcus"
                Return snamn
            Case "Markus"
                Return snamn
            Case "Matteus"
                Return snamn
            Case "Mattias"
                Return snamn
            Case "Mats"
                Return snamn
            Case "Maurits"
                Return snamn
            Case "Moses"
                Return snamn
            Case "Måns"
                Return snamn
            Case "Nils"
                Return snamn
            Case "Niels"
                Return snamn
            Case "Niklas"
                Return snamn
            Case "Nikolaus"
                Return snamn
            Case "Olaus"
                Return snamn
            Case "Petrus"
                Return snamn
            Case "Rasmus"
                Return snamn
            Case "Sakarias"
                Return snamn
            Case "Tomas"
                Return snamn
            Case "Tobias"
                Return snamn
            Case "Truls"
                Return snamn
            Case "Tyris"
                Return snamn
            Case "Zackarias"
                Return snamn
            Case "Zackris"
                Return snamn

            Case "Alfons"
                Return snamn
            Case "Boris"
                Return snamn
            Case "Dennis"
                Return snamn
            Case "Gillis"
                Return snamn
            Case "Jens"
                Return snamn
            Case "Justus"
                Return snamn
            Case "Lukas"
                Return snamn
            Case "Linus"
                Return snamn
            Case "Pontus"
                Return snamn
        End Select

        ' Only these exact two-letter inputs are expanded. Longer forms such as "Eri" fall through
        ' unchanged.
        If fnamn = "Er" Then
            fnamn = "Erik"
        End If
        If fnamn = "Ol" Then
            fnamn = "Olof"
        End If

        ' Reached when nothing matched, returning the input as it came in.
        Return fnamn

    End Function

    ''' <summary>
    ''' Dispatches on which form and which text box was clicked. The specific boxes are tested
    ''' first, so their own branches win even when their text contains "&gt;" or "&gt;&gt;". The
    ''' "&gt;&gt;" branch must come before the "&gt;" branch because any text containing "&gt;&gt;"
    ''' also contains "&gt;".
    ''' </summary>
    Public Sub Inmatning_DoubleClick(f As Form, tBox As TextBox)
        'Allman rutin for "single"-klick pa vissa rutor i Inmatning- och Vigsel-formen.

        On Error Resume Next

        Dim aText As String = ""
        Dim aText2 As String = ""
        Dim forsText As String = ""
        Dim posText As Integer = 0

        ' Shift opens the parish web address and Alt opens the map. A plain click opens the parish
        ' form and searches by the clicked text.
        If (f Is Inmatning AndAlso (tBox Is Text_Inmat(7) Or tBox Is Text_Inmat(13))) Or
           (f Is Vigsel AndAlso tBox Is Text_Vigsel(2)) Then
            'Forsamlings skrev br, Fors1 txt, Fors2 txt

            aText = tBox.Text
            If aText <> "" Then
                If My.Computer.Keyboard.ShiftKeyDown Then
                    Dim wAdr As String = ForsWebbAdress(aText, forsText)
                    If wAdr <> "" Then
                        HyperJump(wAdr)
                    End If
                ElseIf My.Computer.Keyboard.AltKeyDown Then
                    HyperJumpKarta(Forsamling, "")
                Else
                    ' County, municipality and place are cleared before the parish name is set, so
                    ' that ForsLista filters on the parish name alone.
                    Ladda_Forsamling(MouseButtons.Left)
                    Forsamling.Text_Lan.Text = ""
                    Forsamling.Text_Kommun.Text = ""
                    Forsamling.Text_Ort.Text = ""
                    Forsamling.Option_Forsamling.Checked = True
                    Forsamling.Text_Forsamling.Text = aText
                    ForsLista(Forsamling)
                End If
            End If
        ElseIf (f Is Inmatning AndAlso (tBox Is Text_Inmat(8) Or tBox Is Text_Inmat(14))) Then

            'Vigselort skrev br,Vig1 txt,Vig2 txt,Socken txt, Ort txt

            aText = tBox.Text
            If aText <> "" Then
                ' Each place box is paired with the parish box filled in before it: 8 with 7, and
                ' 14 with 13. The partner's text goes into aText2.
                If tBox Is Text_Inmat(8) Then
                    aText2 = Text_Inmat(7).Text
                End If

                If tBox Is Text_Inmat(14) Then
                    aText2 = Text_Inmat(13).Text
                End If

                ' A box with the background colour gFarg(2) goes to the reference lookup.
                ' Otherwise the place search runs only if Ladda_Fors_KollaTbBas("Orter") returns
                ' True.
                If tBox.BackColor = gFarg(2) Then
                    Ladda_RefGardText(aText, aText2, MouseButtons.Left)
                ElseIf Ladda_Fors_KollaTbBas("Orter") Then
                    Ladda_Forsamling(MouseButtons.Left)
                    Forsamling.Text_Lan.Text = ""
                    Forsamling.Text_Kommun.Text = ""
                    Forsamling.Option_Ort.Checked = True
                    Forsamling.Text_Forsamling.Text = aText2
                    Forsamling.Text_Ort.Text = aText
                    ForsLista(Forsamling)
                End If
            End If

        ElseIf (f Is Inmatning AndAlso (tBox Is Text_Inmat(5) Or tBox Is Text_Inmat(6) Or tBox Is Text_Inmat(11) Or tBox Is Text_Inmat(12))) Or
            (f Is Vigsel AndAlso tBox Is Text_Vigsel(1)) Then
            'Bsv,Dsv datum skrev br TextMask

            aText = tBox.Text
            If aText <> "" Then
                ' Only the first four characters are passed on. For example, "1845-03-12" opens
                ' the calendar with "1845".
                Ladda_Kalender(MouseButtons.Left, Left$(aText, 4))
            End If
        ElseIf (f Is Inmatning AndAlso tBox Is Text_Inmat(3)) Then
            'Fornamn skrev br TextF, Tfnamn

            aText = tBox.Text
            If aText <> "" Then
                Ladda_Fornamn(MouseButtons.Left)
                NmnVisaEnlNamn(Fornamn, aText)
            End If
        ElseIf (InStr(1, tBox.Text, ">>", CompareMethod.Text) > 0) AndAlso (tBox.BackColor = gFarg(2)) Then
            ' Keeps the text after ">>" and before the first comma. For example, "Se >> Kapitel 3,
            ' sid 4" becomes "Kapitel 3".
            aText = Trim(tBox.Text)
            posText = InStr(1, aText, ">>", CompareMethod.Text)
            If posText > 0 Then
                aText = Trim(Mid(aText, posText + 2))
            End If
            posText = InStr(1, aText, ",", CompareMethod.Text)
            If posText > 0 Then
                aText = Trim(Left$(aText, posText - 1))
            End If
            Ladda_RefTextText(aText, MouseButtons.Left)
        ElseIf InStr(1, tBox.Text, ">", CompareMethod.Text) > 0 AndAlso (tBox.BackColor = gFarg(2)) Then
            ' The same extraction as above, using a single ">" and also cutting at "(". For
            ' example, "x > Name (1850), note" becomes "Name (1850)" after the comma cut, then
            ' "Name".
            aText = Trim(tBox.Text)
            posText = InStr(1, aText, ">", CompareMethod.Text)
            If posText > 0 Then
                aText = Trim(Mid(aText, posText + 1))
            End If
            posText = InStr(1, aText, ",", CompareMethod.Text)
            If posText > 0 Then
                aText = Trim(Left$(aText, posText - 1))
            End If
            posText = InStr(1, aText, "(", CompareMethod.Text)
            If posText > 0 Then
                aText = Trim(Left$(aText, posText - 1))
            End If
            Ladda_ReferensText(aText, MouseButtons.Left)
        ElseIf tBox.BackColor = gFarg(2) Then
            ' Any other box with the colour gFarg(2) has its whole text treated as a link.
            Dim Wjump As String = tBox.Text
            HyperJump(Wjump)
        End If
    End Sub

    ''' <summary>
    ''' Copies the database file into every destination listed, comma separated, in the
    ''' "backuparkiv" setting, overwriting existing copies. A failed copy shows a message and the
    ''' loop moves on to the next destination.
    ''' </summary>
    Public Sub AutoBackup(DBase As String)
        On Error Resume Next

        MDIBranero.Cursor = Cursors.WaitCursor

        Dim BackupString As String = Hamta_Inst("Program", "backuparkiv", "")
        Dim bString As String = BackupString
        Dim bText As String = ""
        Dim DBName As String = DBase

        Dim pos As Integer
        Do
            ' Strips everything up to each backslash or slash, leaving the bare file name. The
            ' replaced string has the same length as DBName, so the position found in it also fits
            ' DBName. For example, "C:/data\db.mdb" becomes "data\db.mdb", then "db.mdb".
            pos = InStr(1, Replace(DBName, "/", "\"), "\", CompareMethod.Text)
            If pos > 0 Then DBName = Mid(DBName, pos + 1)
        Loop Until pos = 0

        ' Nothing is copied when the file name or the setting is empty.
        If DBName <> "" And bString <> "" Then
            Do
                pos = InStr(1, bString, ",", CompareMethod.Text)
                If pos > 0 Then
                    ' Takes one destination per pass, and the last one when no comma remains. The
                    ' destination is joined directly to the file name, so "C:\Backup" would give
                    ' "C:\Backupdb.mdb", and each entry needs its trailing backslash.
                    bText = Left$(bString, pos - 1)
                    bString = Mid(bString, pos + 1)
                Else
                    bText = bString
                End If
                ' The error state is cleared before each copy so that Err.Number reflects only
                ' this copy under On Error Resume Next.
                Err.Clear()
                My.Computer.FileSystem.CopyFile(DBase, bText + DBName, True)
                If Err.Number <> 0 Then
                    MsgBox("Säkerhetskopiering till " & bText & " misslyckades." & vbCrLf & Err.Description, MsgBoxStyle.Exclamation, ProgTitle)
                    Err.Clear()
                End If
            Loop Until pos = 0
        End If

        ' Because of Resume Next, this line is reached even when copies fail, so the wait cursor
        ' is always restored.
        MDIBranero.Cursor = Cursors.Default
    End Sub

    Public Sub HyperJump(hJump As String)

        On Error Resume Next

        Dim lank As String = ""
        Dim pos As Integer = 0
        Dim pSignatur As Long = 0
        Dim programm As String = ""
        Dim filnamn As String = ""

        ' Any text containing ".exe" is run as a program plus arguments. Left$ keeps one character
        ' past ".exe", and Trim removes it when it is a space. For example, "C:\p\x.exe a.txt"
        ' runs "C:\p\x.exe" with "a.txt".
        If InStr(1, hJump, ".exe", CompareMethod.Text) Then
            pos = InStr(1, hJump, ".exe", CompareMethod.Text)
            programm = Trim(Left$(hJump, pos + 4))
            filnamn = Trim(Mid(hJump, pos + 5))
            Process.Start(programm, filnamn)
        Else

            ' Nothing happens unless HyperJump_LinkText recognises a link.
            If HyperJump_LinkText(hJump, lank) Then

                If (InStr(lank, "@", CompareMethod.Binary) > 0) And (InStr(lank, ".", CompareMethod.Binary) > 0) Then
                    ' A mail client is opened only when the first "@" comes before the first ".".
                    ' The program title is used as the subject.
                    If InStr(lank, "@", CompareMethod.Binary) < InStr(lank, ".", CompareMethod.Binary) Then
                        HyperJump_Email(lank, ProgTitle)
                    End If

                Else
                    ' Web links are left unchanged, and the empty Then branch skips the file
                    ' handling.
                    If (Left$(lank, 7) = "http://") Or (Left$(lank, 8) = "https://") Or (InStr(1, lank, "www.", CompareMethod.Text) > 0) Then
                    Else
                        pos = InStr(1, lank, "#", CompareMethod.Text)
                        If pos > 0 Then
                            ' The first "#" in a local path is replaced by the number stored in
                            ' pRuta(0).Tag, when that number is positive. For example,
                            ' "C:\bilder\#.jpg" with Tag 42 becomes "C:\bilder\42.jpg".
                            pSignatur = pRuta(0).Tag
                            If pSignatur > 0 Then
                                lank = Left$(lank, pos - 1) & CStr(pSignatur) & Mid(lank, pos + 1)
                            End If
                        End If
                        ' Dir returns "" for a file that does not exist, which clears the link so
                        ' nothing is started.
                        If Dir(lank) = "" Then lank = ""
                    End If

                    If lank <> "" Then
                        Dim Proc As Process = New Process
                        Proc.StartInfo.FileName = lank
                        Proc.Start()
                    End If

                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' Finds a link in text of the form "first, rest". The part before the first comma is tested,
    ''' then the remainder, so at most two candidates are tried. Returns True and sets lank to the
    ''' first recognised candidate. Otherwise it returns False and lank stays "".
    ''' </summary>
    Public Function HyperJump_LinkText(txtIn As String, ByRef lank As String) As Boolean

        On Error Resume Next

        Dim pos As Integer
        Dim rest As String
        Dim mal1 As String
        Dim res1 = txtIn
        pos = InStr(res1, ",", CompareMethod.Binary)
        If pos > 0 Then
            mal1 = Trim(Left$(res1, pos - 1))
            rest = Trim(Mid(res1, pos + 1))
        Else
            mal1 = Trim(res1)
            rest = ""
        End If
        lank = ""
        res1 = mal1

        Dim retVal As Boolean = False
        Do
            If InStr(1, res1, ">", CompareMethod.Text) > 0 Or
               InStr(1, res1, ">>", CompareMethod.Text) > 0 Then
                retVal = True
            ElseIf InStr(1, res1, "http://", CompareMethod.Text) > 0 Then
                retVal = True
            ElseIf InStr(1, res1, "https://", CompareMethod.Text) > 0 Then
                retVal = True
            ElseIf InStr(1, res1, "www.", CompareMethod.Text) > 0 Then
                retVal = True
                res1 = "http://" + res1

            ElseIf (InStr(res1, "@", CompareMethod.Binary) > 0) And (InStr(res1, ".", CompareMethod.Binary) > 0) Then
                If InStr(res1, "@", CompareMethod.Binary) < InStr(res1, ".", CompareMethod.Binary) Then
                    retVal = True
                End If

            ElseIf Mid(res1, 2, 2) = ":\" Then
                retVal = True
            ElseIf Right$(res1, 4) = ".asp" Or Right$(res1, 4) = ".php" Or Right$(res1, 4) = ".pdf" Then
                retVal = True
            ElseIf Right$(res1, 4) = ".htm" Or Right$(res1, 5) = ".html" Then
                retVal = True
            ElseIf Right$(res1, 4) = ".doc" Or Right$(res1, 4) = ".txt" Then
                retVal = True
            ElseIf Right$(res1, 4) = ".bmp" Or Right$(res1, 4) = ".gif" Or Right$(res1, 4) = ".jpg" Or Right$(res1, 5) = ".jpeg" Or Right$(res1, 4) = ".png" Then
                retVal = True
            ElseIf Right$(res1, 4) = ".exe" Then
                retVal = True
            ElseIf InStr(1, res1, ".exe", CompareMethod.Text) > 0 Then
                retVal = True
            ElseIf Right$(res1, 4) = ".mp3" Or Right$(res1, 4) = ".avi" Then
                retVal = True
            End If

            ' On a match the loop ends. Otherwise the remainder is tried once, and clearing rest
            ' guarantees the next failure ends the loop.
            If retVal Then
                lank = res1
                res1 = ""
            Else
                res1 = rest
                rest = ""
            End If
        Loop Until res1 = ""

        Return retVal

    End Function

    ''' <summary>
    ''' Builds a mailto URI and hands it to the system. For example, subject "Titel" and body "Text"
    ''' give "mailto:" plus the address plus "?subject=Titel&amp;body=Text".
    ''' </summary>
    Public Function HyperJump_Email(EmailAddress As String, Optional Subject As String = "", Optional Body As String = "") As Boolean

        Dim retValue As Boolean = True

        'Start with set Address.
        Dim mailString As String = EmailAddress

        ' The check ignores case, so an address already starting with "MAILTO:" is not prefixed
        ' twice.
        If LCase(Left$(mailString, 7)) <> "mailto:" Then mailString = "mailto:" & EmailAddress

        'Add Subject if entered.
        If Subject <> "" Then mailString = mailString & "?subject=" & Subject

        'Add Body if entered.
        If Body <> "" Then
            ' The body is joined with "?" when it is the first parameter, and with "&" after a
            ' subject.
            mailString = mailString & IIf(Subject = "", "?", "&").ToString()
            mailString = mailString & "body=" & Body
        End If

        ' Any failure to start the mail handler is caught and reported as False.
        Try
            'Open the default email client to a New message.
            Process.Start(mailString)
        Catch
            retValue = False
        End Try

        Return retValue

    End Function

End Module
