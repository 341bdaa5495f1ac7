' Routes toolbar events from several forms to the module's display and entry routines. Each
' handler finds the hosting form by casting the item's Owner to a ToolStrip and that strip's
' Parent to a Form. It then picks a branch either by comparing that form with module-level form
' references or by the suffix of the control's name. Along the way it reads or writes shared
' module state such as AktTavla, anropare, the tBtn_Sokning and Text_Sok arrays and the chart
' settings. Every handler runs under On Error Resume Next, so a failing statement is skipped and
' execution continues with the next one.
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.IO.Directory
Imports System.IO.Path
Imports System.Globalization.CultureInfo
Imports System.Math


Partial Module modFilhant

    ''' <summary>
    ''' Reloads whatever the owning form shows for the newly selected combo item; the form identity,
    ''' not the combo, decides which routine runs.
    ''' </summary>
    Public Sub ToolStripComboBox_SelectedIndexChanged(sender As Object, e As EventArgs)
        On Error Resume Next
        Dim cmBox As ToolStripComboBox
        Dim TSmeny As ToolStrip
        Dim forma As Form
        Dim valtData As String = ""
        Dim j As Integer = 0

        cmBox = DirectCast(sender, ToolStripComboBox)
        TSmeny = DirectCast(cmBox.Owner, ToolStrip)
        forma = DirectCast(TSmeny.Parent, Form)

        ' On Ppd the current board name in AktTavla decides the list type. Names whose second
        ' character is a colon, such as "A:xyz", go to Tavla_listX. Any other name restarts the
        ' board from UtskriftComboBox.
        If forma Is Ppd Then
            If AktTavla = "Födelselista" Or AktTavla = "Dödlista" Then
                Tavla_listFodDod(AktTavla, MouseButtons.Left, True)
            ElseIf AktTavla = "Vigsellista" Then
                Tavla_listVigsel(AktTavla, MouseButtons.Left, True)
            ElseIf Mid(AktTavla, 2, 1) = ":" Then
                Tavla_listX(AktTavla, MouseButtons.Left, True)
            Else
                Tavla_Starta(UtskriftComboBox.SelectedItem, MouseButtons.Left, 0, UtskriftComboBox.Tag)
            End If
        ElseIf forma Is AnKarta Then
            Tavla_Starta(AnorComboBox.SelectedItem, MouseButtons.Left, 0, 0)
        ElseIf forma Is AttlingKarta Then
            Tavla_Starta(AttlComboBox.SelectedItem, MouseButtons.Left, 0, 0)
        ElseIf forma Is Bilder Or forma Is BildFonster Then
            If forma Is BildFonster Then
                BildFonster_Bild(BildFonster.Text, bildCombo.SelectedItem)
            Else
                TogglaLage(0, bildCombo.SelectedIndex)
            End If
        ElseIf forma Is WebFönster Then
            Navigare(WebFönsterBrowser, cmbWebFönster.SelectedItem, False)
        ElseIf forma Is RefWebWindow Then
            Navigare(WebWindowBrowser, cmbRefWeb.SelectedItem, False)
        ElseIf forma Is PersWebBild Then
            Navigare(PersWebBrowser, PersWebCombo.SelectedItem, False)
        ElseIf forma Is ReferensInmat Then
            Referens_DataVisa(forma, cmbReferenser.SelectedItem, "")
        ElseIf forma Is RefTextInmat Then
            Referens_DataVisa(forma, cmbRefText.SelectedItem, "")
        ElseIf forma Is RefWebInmat Then
            Referens_DataVisa(forma, cmbRefWeb.SelectedItem, "")
        ElseIf forma Is RefGardInmat Then
            ' Items here hold two parts separated by the first comma. For "Kyrka, Rad 3", j is 6,
            ' so "Kyrka" and "Rad 3" are passed after trimming. Without a comma j is 0 and Left
            ' gets length -1, which raises an error; On Error Resume Next then skips the call.
            valtData = cmbRefGard.SelectedItem
            j = InStr(1, valtData, ",", CompareMethod.Text)
            Referens_DataVisa(forma, Trim(Left(valtData, j - 1)), Trim(Mid(valtData, j + 1)))
        ElseIf forma Is RefGard Then
            valtData = cmbRefGardLista.SelectedItem
            Referens_Data(forma, tb(17), RefGardListView, valtData)
        ElseIf forma Is Forsamling Then
            ForsKartLeverantör()
        End If

    End Sub

    ''' <summary>
    ''' Sets a toolbar button's image and related search state from its Checked value, choosing the
    ''' behaviour by the suffix of its name.
    ''' </summary>
    Public Sub ToolStripButton_Checked(ByVal tBtn As ToolStripButton, Optional SökvalÖppna As Boolean = False)
        On Error Resume Next
        Dim Namn As String = tBtn.Name

        If Right(Namn, 5) = "Joker" Then
            If tBtn.Checked Then
                tBtn.Image = My.Resources.ResourceAna.jpgJokerInvers
            Else
                tBtn.Image = My.Resources.ResourceAna.jpgJoker
            End If
        ElseIf Right(Namn, 8) = "SortOrdn" Then
            If tBtn.Checked Then
                tBtn.Image = My.Resources.ResourceAna.jpgSortfall
            Else
                tBtn.Image = My.Resources.ResourceAna.jpgSortstig
            End If
        ElseIf Right(Namn, 7) = "Dublett" Or Right(Namn, 6) = "Singel" Then
            ' When SökvalÖppna is False, search buttons 3 and 4 are also unchecked and given their
            ' unchecked images. The Joker and SortOrdn options are therefore cleared whenever a
            ' duplicate or single search is toggled.
            If Not SökvalÖppna Then
                tBtn_Sokning(3).Checked = False
                tBtn_Sokning(3).Image = My.Resources.ResourceAna.jpgJoker
                tBtn_Sokning(4).Checked = False
                tBtn_Sokning(4).Image = My.Resources.ResourceAna.jpgSortstig
            End If
            If Right(Namn, 7) = "Dublett" Then
                tBtn_Sokning(6).Checked = False
                tBtn_Sokning(6).Image = My.Resources.ResourceAna.jpgSingel
                Sokning.Text = Sokning.Tag
                If tBtn.Checked Then
                    tBtn.Image = My.Resources.ResourceAna.jpgDubblettRevers
                    Sokning.Text = Sokning.Text & ": Dubletter"
                Else
                    tBtn.Image = My.Resources.ResourceAna.jpgDubblett
                End If
            ElseIf Right(Namn, 6) = "Singel" Then
                tBtn_Sokning(5).Checked = False
                tBtn_Sokning(5).Image = My.Resources.ResourceAna.jpgDubblett
                Sokning.Text = Sokning.Tag
                If tBtn.Checked Then
                    tBtn.Image = My.Resources.ResourceAna.jpgSingelRevers
                    Sokning.Text = Sokning.Text & ": Singlar"
                Else
                    tBtn.Image = My.Resources.ResourceAna.jpgSingel
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Click handler for toolbar buttons. It first updates images and captions through
    ''' ToolStripButton_Checked with SökvalÖppna False, so search buttons 3 and 4 are reset as well.
    ''' </summary>
    Public Sub ToolStripButton_MouseClick(sender As Object, e As EventArgs)
        On Error Resume Next
        Dim tBtn As ToolStripButton = DirectCast(sender, ToolStripButton)
        Dim Namn As String = tBtn.Name

        ToolStripButton_Checked(tBtn, False)

        ' Toggling Dublett clears all 18 search fields, 0 to 17. When it is now checked, fields 3,
        ' 4, 5 and 7 get "=" while field 6 stays empty.
        If Right(Namn, 7) = "Dublett" Then
            For i = 0 To 17
                Text_Sok(i).Text = ""
            Next i
            If tBtn.Checked Then
                For i = 3 To 7
                    If i = 3 Or i = 4 Or i = 5 Or i = 7 Then
                        Text_Sok(i).Text = "="
                    End If
                Next i
            End If
        End If

    End Sub

    ''' <summary>
    ''' Opens an editor or view for the owning form, chosen by the button name's suffix; the pressed
    ''' mouse button is passed on unchanged.
    ''' </summary>
    Public Sub ToolStripButtonAP_MouseDown(sender As Object, e As MouseEventArgs)
        On Error Resume Next
        Dim TSmeny As ToolStrip
        Dim forma As Form
        Dim tBtn As ToolStripButton = DirectCast(sender, ToolStripButton)
        Dim Namn As String = tBtn.Name

        TSmeny = DirectCast(tBtn.Owner, ToolStrip)
        forma = DirectCast(TSmeny.Parent, Form)

        If Right(Namn, 2) = "Ny" Then
            forma.Focus()
            ' anropare is set to the owning form before each entry dialog opens, so the dialog can
            ' tell which window called it.
            anropare = forma
            Inmatning_Visa_Ny(0, e.Button)

        ElseIf Right(Namn, 5) = "Fader" Then
            forma.Focus()
            anropare = forma
            ' Father and mother come from box 1 and box 2 of pRuta on AktuellPerson, and from the
            ' same boxes of pRutaK on any other form.
            If forma Is AktuellPerson Then
                Inmatning_Visa(pRuta(1), e.Button)
            Else
                Inmatning_Visa(pRutaK(1), e.Button)
            End If

        ElseIf Right(Namn, 5) = "Moder" Then
            forma.Focus()
            anropare = forma
            If forma Is AktuellPerson Then
                Inmatning_Visa(pRuta(2), e.Button)
            Else
                Inmatning_Visa(pRutaK(2), e.Button)
            End If

        ElseIf Right(Namn, 4) = "Make" Then
            forma.Focus()
            anropare = forma
            ' New spouse, son and daughter pass 13, 14 and 15 to Inmatning_Visa_Ny, where the
            ' plain "Ny" button passes 0.
            Inmatning_Visa_Ny(13, e.Button)

        ElseIf Right(Namn, 3) = "Son" Then
            forma.Focus()
            anropare = forma
            Inmatning_Visa_Ny(14, e.Button)

        ElseIf Right(Namn, 6) = "Dotter" Then
            forma.Focus()
            anropare = forma
            Inmatning_Visa_Ny(15, e.Button)

        ElseIf Right(Namn, 5) = "Notis" Then
            Notis_Open(forma, e.Button)
        ElseIf Right(Namn, 4) = "Text" Then
            LopText_Open(forma, e.Button)
        ElseIf Right(Namn, 4) = "Memo" Then
            MemoText_Open(forma, e.Button)
        ElseIf Right(Namn, 6) = "Fadder" Then
            Fadder_Open(forma, e.Button)

        ElseIf Right(Namn, 4) = "Bild" Then
            Bild_Open(forma, e.Button)
        ElseIf Right(Namn, 3) = "Web" Then
            Ladda_PersWeb(forma, e.Button)

        ElseIf Right(Namn, 5) = "Klick" Then
            forma.Focus()
            Ladda_KlicknDrop(e.Button)
        ElseIf Right(Namn, 4) = "Copy" Then
            Dim pers As Long
            Dim persK As Long
            forma.Focus()
            pers = 0
            persK = 0
            ' With Ctrl held and AktuellPersonK open, both ids are read before either window is
            ' reloaded. The two windows then swap persons, since each VisaNyPerson call would
            ' otherwise replace the id the other one needs.
            If My.Computer.Keyboard.CtrlKeyDown AndAlso IsFormOpen(AktuellPersonK) Then
                persK = pRutaK(0).Tag
                pers = pRuta(0).Tag
                If persK <> 0 Then
                    AktuellPerson_Ladda(CInt(e.Button))
                    VisaNyPerson(AktuellPerson, persK, True)
                End If
                If pers <> 0 Then
                    AktuellPersonK_Ladda(e.Button)
                    VisaNyPerson(AktuellPersonK, pers, True)
                End If
            ElseIf forma Is AktuellPersonK Then
                persK = pRutaK(0).Tag
                If persK <> 0 Then
                    AktuellPerson_Ladda(CInt(e.Button))
                    VisaNyPerson(AktuellPerson, persK, True)
                End If
            Else
                pers = pRuta(0).Tag
                If pers <> 0 Then
                    AktuellPersonK_Ladda(e.Button)
                    VisaNyPerson(AktuellPersonK, pers, True)
                End If
            End If
        End If

    End Sub


    ''' <summary>
    ''' Applies a chart setting picked from a split button's drop-down. The chosen item's text
    ''' becomes both the button caption and the matching global value, converted implicitly from the
    ''' string.
    ''' </summary>
    Public Sub ToolStripSplitButton_DropDownItemClicked(sender As Object, e As ToolStripItemClickedEventArgs)
        On Error Resume Next
        Dim tBtnSplit As ToolStripSplitButton = DirectCast(sender, ToolStripSplitButton)
        Dim TSmeny As ToolStrip
        Dim forma As Form
        Dim Val As String = e.ClickedItem.Text

        TSmeny = DirectCast(tBtnSplit.Owner, ToolStrip)
        forma = DirectCast(TSmeny.Parent, Form)
        If forma Is modSlaktKartor.AttlingKarta Then
            If tBtnSplit Is modSlaktKartor.Attling_tSSB1 Then
                ' Choosing "5" here sets the caption to "Antal led" and "5" on two lines, and sets
                ' antalGenAttl to 5.
                modSlaktKartor.Attling_tSSB1.Text = "Antal led" & vbNewLine & Val
                antalGenAttl = Val
            ElseIf tBtnSplit Is modSlaktKartor.Attling_tSSB2 Then
                modSlaktKartor.Attling_tSSB2.Text = "Storlek" & vbNewLine & Val
                ratioAttl = Val
            ElseIf tBtnSplit Is modSlaktKartor.Attling_tSSB3 Then
                modSlaktKartor.Attling_tSSB3.Text = "Rutvidd" & vbNewLine & Val
                rutViddAttl = Val
            ElseIf tBtnSplit Is modSlaktKartor.Attling_tSSB4 Then
                modSlaktKartor.Attling_tSSB4.Text = "Ruthöjd" & vbNewLine & Val
                rutHöjdAttl = Val
            End If
            ' After any setting changes, the form is cleared and redrawn with the new values,
            ' starting from the person held in the Tag of the first label.
            modSlaktKartor.A_RensaForm(forma)
            modSlaktKartor.AttlingRatio(forma, modSlaktKartor.lblAttling(0).Tag)
        ElseIf forma Is modSlaktKartor.AnKarta Then
            If tBtnSplit Is modSlaktKartor.Anor_tSSB1 Then
                modSlaktKartor.Anor_tSSB1.Text = "Antal led" & vbNewLine & Val
                antalGenAnor = Val
            ElseIf tBtnSplit Is modSlaktKartor.Anor_tSSB2 Then
                modSlaktKartor.Anor_tSSB2.Text = "Storlek" & vbNewLine & Val
                ratioAnor = Val
            ElseIf tBtnSplit Is modSlaktKartor.Anor_tSSB3 Then
                modSlaktKartor.Anor_tSSB3.Text = "Rutvidd" & vbNewLine & Val
                rutViddAnor = Val
            ElseIf tBtnSplit Is modSlaktKartor.Anor_tSSB4 Then
                modSlaktKartor.Anor_tSSB4.Text = "Ruthöjd" & vbNewLine & Val
                rutHöjdAnor = Val
            End If
            ' Same clear-and-redraw sequence for the ancestor chart, using the Anor settings and
            ' lblAnor(0).Tag.
            modSlaktKartor.A_RensaForm(forma)
            modSlaktKartor.AnorRatio(forma, modSlaktKartor.lblAnor(0).Tag)
        End If

    End Sub

End Module
