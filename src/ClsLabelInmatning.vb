' Creates bordered labels on one host form, styled from shared font, color and scale settings.
' MouseDownHandler compares the parent form with a set of known forms. Within each form it picks
' an action from the mouse button, Ctrl and Alt, and the label's Name, Text, Tag and back color,
' and the first matching branch runs and returns. Hover and double-click go to routines elsewhere.
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Math

Public Class ClsLabelInmatning
    Inherits CollectionBase

    Private ReadOnly Hosme As Form

    Public Function AddNewLabel() As Label
        ' With On Error Resume Next, a step that throws is skipped and the label is still
        ' returned.
        On Error Resume Next
        Dim LbleO As New Label()
        List.Add(LbleO)
        Hosme.Controls.Add(LbleO)
        AddHandler LbleO.MouseDown, AddressOf MouseDownHandler
        AddHandler LbleO.MouseDoubleClick, AddressOf MouseDoubleClickHandler
        AddHandler LbleO.MouseHover, AddressOf MouseHover
        If ledtextFont Is Nothing Then
            LbleO.Font = defaultFont
        Else
            LbleO.Font = ledtextFont
        End If
        ' This parses as (ledtextFontColor = Nothing) = False, so the fore color is set only when
        ' the shared color differs from the default Color value.
        If ledtextFontColor = Nothing = False Then LbleO.ForeColor = ledtextFontColor
        LbleO.BorderStyle = BorderStyle.FixedSingle
        LbleO.BackColor = gFarg(3)
        LbleO.TextAlign = ContentAlignment.MiddleLeft
        ' Size scales with winSize. For example, 1.5 gives a height of 30 and a width of 128,
        ' because CInt rounds 127.5 to the even 128.
        LbleO.Height = CInt(20.0F * winSize)
        LbleO.Width = CInt(85.0F * winSize)
        Return LbleO
    End Function

    Public Sub New(host As Form)
        Hosme = host
        AddNewLabel()
    End Sub

    Default Public ReadOnly Property Item(index As Integer) As Label
        Get
            Return DirectCast(List(index), Label)
        End Get
    End Property

    Public Sub MouseHover(sender As Object, e As EventArgs)
        ' Tooltips appear only when VBLäge is set and the label sits on UnderHTabell.
        If VBLäge Then
            Dim label As Label = DirectCast(sender, Label)
            If DirectCast(label.Parent, Form) Is UnderHTabell Then UnderHTabell_ToolTip(label)
        End If
    End Sub

    Public Sub MouseDownHandler(sender As Object, e As MouseEventArgs)

        Dim label As Label = DirectCast(sender, Label)
        Dim art As Form = DirectCast(label.Parent, Form)
        Dim Rutinnamn As String = ""
        Dim Falt As String = ""
        ' If the label is on UnderHTabell but has another back color, this branch is skipped and
        ' the later ElseIf tests are tried.
        If art Is UnderHTabell And label.BackColor = gFarg(4) Then
            UnderHFalt_Visa(label.Text, e.Button)
            Exit Sub
        ElseIf art Is UnderHFalt Then
            Falt = label.Text
            Rutinnamn = art.Text
            ' The routine name is the caption text after the first hyphen. A caption "Fält -
            ' Personer" gives index 6 and then "Personer", and a caption with no hyphen is used
            ' whole.
            Dim index As Integer = InStr(1, Rutinnamn, "-", CompareMethod.Text)
            If index > 0 Then Rutinnamn = Trim(Mid(Rutinnamn, index + 1))
            If label.Name = "Faltstorlek" And label.BackColor = gFarg(4) Then
                FaltLangd_Ladda(label.Tag.ToString(), label.Text, e.Button)
                Exit Sub
            ElseIf label.Name = "Faltnamn" AndAlso label.BackColor = gFarg(4) Then
                If e.Button = MouseButtons.Right Then
                    FaltGenerellAndring_Ladda(label.Text, e.Button)
                    Exit Sub
                ElseIf e.Button = MouseButtons.Left And Rutinnamn = "Vigslar" Then
                    If My.Computer.Keyboard.CtrlKeyDown AndAlso antalVigFält = 5 Then
                        FaltSattIn2NyaFaltIVigseltabell()
                        Exit Sub
                    End If
                ElseIf e.Button = MouseButtons.Left And Mid(Rutinnamn, 2, 1) = ":" Or
                            label.BackColor = gFarg(3) And IsNumeric(Left(Falt, 1)) _
                            And Mid(Falt, 2, 1) = ":" Or
                            Falt = "Ordningsnr" Then
                    ' The condition above groups And before Or. It holds for a left click on a
                    ' routine whose second character is a colon, for the back-color and
                    ' digit-colon text test, or for the field Ordningsnr with any button. Ctrl
                    ' then goes to FaltSattIn_Ladda, Alt to FaltTabort_Ladda, and otherwise
                    ' FaltNamnAndring_Ladda runs.
                    If My.Computer.Keyboard.CtrlKeyDown Then
                        FaltSattIn_Ladda(Rutinnamn, Falt)
                        Exit Sub
                    ElseIf My.Computer.Keyboard.AltKeyDown Then
                        FaltTabort_Ladda(Rutinnamn, Falt)
                        Exit Sub
                    End If
                    FaltNamnAndring_Ladda(Rutinnamn, Falt)
                    Exit Sub
                End If
            End If
        ElseIf art Is AttlingKarta Then
            ' The label's Tag is converted to the person value, and zero or less ignores the
            ' click. On AttlingKarta, Ctrl closes AnKarta before calling Anor; the AnKarta branch
            ' below does the same with the forms swapped.
            Dim person As Long = CLng(label.Tag)
            If person > 0 Then
                If My.Computer.Keyboard.CtrlKeyDown Then
                    AnKarta.Close()
                    Anor(person, e.Button)
                    Exit Sub
                ElseIf My.Computer.Keyboard.AltKeyDown Then
                    VisaPerson_Utan_cn(person)
                    Exit Sub
                ElseIf e.Button = MouseButtons.Left Then
                    AttlingMouseDown(person, e.Button)
                    Exit Sub
                ElseIf e.Button = MouseButtons.Right Then
                    AttlingPopUpMenu(art, label)
                End If
            End If
        ElseIf art Is AnKarta Then
            Dim person As Long = CLng(label.Tag)
            If person > 0 Then
                If My.Computer.Keyboard.CtrlKeyDown Then
                    AttlingKarta.Close()
                    Attling(person, e.Button)
                    Exit Sub
                ElseIf My.Computer.Keyboard.AltKeyDown Then
                    VisaPerson_Utan_cn(person)
                    Exit Sub
                ElseIf e.Button = MouseButtons.Left Then
                    AnMouseDown(person, e.Button)
                    Exit Sub
                ElseIf e.Button = MouseButtons.Right Then
                    AnorPopUpMenu(art, label)
                End If
            End If
        ElseIf Hamta_Inst("Program", "inmathjalp", "") = "True" Then
            ' This block runs only when Hamta_Inst returns "True" for Program/inmathjalp. Tag is
            ' converted to Integer implicitly.
            Dim tag As Integer = label.Tag
            ' AndAlso and And share one precedence level above Or. So this matches tags 18 to 20
            ' on Inmatning, or on Vigsel the tag one past antalVigFält (6 when antalVigFält is 5).
            ' With neither Ctrl nor Alt, nothing else in this block runs.
            If art Is Inmatning AndAlso tag >= 18 And tag <= 20 Or
                art Is Vigsel AndAlso tag = antalVigFält + 1 Then
                If My.Computer.Keyboard.CtrlKeyDown Then
                    Inmatning_CopyPaste(art, tag, True)
                    Exit Sub
                ElseIf My.Computer.Keyboard.AltKeyDown Then
                    Inmatning_CopyPaste(art, tag, False)
                    Exit Sub
                End If
            ElseIf My.Computer.Keyboard.AltKeyDown AndAlso e.Button = MouseButtons.Left Then
                If art Is Inmatning Then
                    ' Only Inmatning passes the text of Text_Inmat(1); Sokning and Vigsel pass an
                    ' empty string.
                    Ladda_SokSnabb(label, Text_Inmat(1).Text)
                    Exit Sub
                ElseIf art Is Sokning Then
                    Ladda_SokSnabb(label, "")
                    Exit Sub
                ElseIf art Is Vigsel Then
                    Ladda_SokSnabb(label, "")
                    Exit Sub
                End If
            ElseIf e.Button = MouseButtons.Left Then
                ' Left clicks open the popup only on Inmatning and Vigsel, while right clicks also
                ' cover the search forms and the nine XTab forms.
                If art Is Inmatning Or art Is Vigsel Then
                    Inmatning_PopUp(art, label, MouseButtons.Left, My.Computer.Keyboard.CtrlKeyDown)
                    Exit Sub
                End If
            ElseIf e.Button = MouseButtons.Right Then
                If art Is Inmatning Or art Is Vigsel Or
                        art Is Sokning Or art Is SokningK Or
                        art Is Sortering Or art Is MultiSok Or
                        art Is SokVigsel Or art Is SokFamilj Then
                    Inmatning_PopUp(art, label, MouseButtons.Right, My.Computer.Keyboard.CtrlKeyDown)
                    Exit Sub
                ElseIf art Is XTab1 Or art Is XTab2 Or art Is XTab3 Or
                        art Is XTab4 Or art Is XTab5 Or art Is XTab6 Or
                        art Is XTab7 Or art Is XTab8 Or art Is XTab9 Then
                    Inmatning_PopUp(art, label, MouseButtons.Right, My.Computer.Keyboard.CtrlKeyDown)
                    Exit Sub
                End If
            End If
        End If
    End Sub

    Public Sub MouseDoubleClickHandler(sender As Object, e As MouseEventArgs)
        Dim label As Label = DirectCast(sender, Label)
        ' Every double click is forwarded with the parent form, which is the host form the label
        ' was added to.
        SokLabelDoubleClick(DirectCast(label.Parent, Form), label)
    End Sub

End Class
