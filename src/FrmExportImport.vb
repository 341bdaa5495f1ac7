' One form class serves as four dialogs: export, import, import from another database file, and
' text import. Each handler tells them apart by comparing Me by reference with the instances held
' in modExportImport and modImportText. Enter runs the matching OK routine and the browse button
' picks a save or open dialog with a matching filter. The checkbox handlers keep the ancestor and
' descendant choices, and the Unicode and UTF-8 choices, from both being on at once.
Option Strict Off
Option Explicit On

Imports System.ComponentModel

Public Class FrmExportImport

  Private Sub FrmExportImport_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

    modFilhant.Form_Stang(Me)

  End Sub

  Private Sub FrmExportImport_HelpButtonClicked(sender As Object, e As CancelEventArgs) Handles Me.HelpButtonClicked

    modFilhant.VisaHjalp(Me, MouseButtons.None, "")

  End Sub

  Private Sub FrmExportImport_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

    With e

      If .KeyCode = Keys.F1 Then ' VISA HJALP 
        modFilhant.VisaHjalp(Me, MouseButtons.None, "")

      ElseIf .KeyCode = Keys.Escape Then ' STAENG  
        Me.Close()

      ElseIf .KeyCode = Keys.Enter Then
        ' Each test is a reference comparison; an instance matching none of the four ignores
        ' Enter.
        If Me Is modExportImport.Export Then modExportImport.Export_OK()
        If Me Is modExportImport.Import Then modExportImport.Import_OK()
        If Me Is modExportImport.FrAnnan Then modExportImport.FranAnnanBas_OK()
        If Me Is modImportText.ImportText Then modImportText.ImportText_OK()
      End If

    End With

  End Sub

  Private Sub BtnBladdra_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBladdra.Click
    'Visar dialogrutan WINDOWS: Bladdra sa att anvandaren kan valja ett filnamn

    Dim DialogVal As DialogResult

    ' Any error while setting up or showing the dialog is skipped, so the textbox may simply stay
    ' empty.
    On Error Resume Next

    ' Cleared first, so a cancelled dialog leaves no stale file name behind.
    txtFilnamn.Text = ""

    If Me Is modExportImport.Export Then
      Dim Fildialogruta As New SaveFileDialog
      Dim Mapp As String = My.Computer.FileSystem.SpecialDirectories.MyDocuments

      ' Starts in the folder named by DBName when it is non-empty, otherwise in My Documents.
      If modAktuellPerson.DBName <> "" Then Mapp = modAktuellPerson.DBName
      Fildialogruta.InitialDirectory = Mapp
      Fildialogruta.Filter = "Gedcom (*.ged)|*.ged|" + "Alla filer (*.*)|*.*"
      Fildialogruta.AddExtension = True

      DialogVal = Fildialogruta.ShowDialog(Me)

      If DialogVal = Windows.Forms.DialogResult.OK Then

        Dim Fil As String = Fildialogruta.FileName

        txtFilnamn.Text = Fil

      End If

    Else
      Dim Fildialogruta As New OpenFileDialog
      Dim Mapp As String = My.Computer.FileSystem.SpecialDirectories.MyDocuments

      If modAktuellPerson.DBName <> "" Then Mapp = modAktuellPerson.DBName
      Fildialogruta.InitialDirectory = Mapp

      ' If the instance matches none of these, Filter stays unset and the dialog shows every file.
      If Me Is modExportImport.Import Then
        Fildialogruta.Filter = "Gedcom (*.ged)|*.ged|" + "Alla filer (*.*)|*.*"
      ElseIf Me Is modExportImport.FrAnnan Then
        Fildialogruta.Filter = "Databas (*.ddb)|*.ddb|" + "Alla filer (*.*)|*.*"
      ElseIf Me Is modImportText.ImportText Then
        Fildialogruta.Filter = "Text (*.txt)|*.txt|" + "Alla filer (*.*)|*.*"
      End If
      Fildialogruta.AddExtension = True

      DialogVal = Fildialogruta.ShowDialog(Me)

      If DialogVal = Windows.Forms.DialogResult.OK Then

        Dim Fil As String = Fildialogruta.FileName

        txtFilnamn.Text = Fil

      End If

    End If

  End Sub
  Private Sub ChkAnor_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAnor.CheckedChanged
    'Om anor ska tas med skall antal generationer aktiveras, annars spärras de
    UpDGenerationer.Enabled = False
    lblGenerationer.Enabled = False
    txtPersonnr.Text = "* (alla)"
    ' Checking this box unchecks the descendant box, whose handler then disables the generation
    ' controls and writes "* (alla)". Enabling and filling the person number come after that
    ' uncheck, so they win. Unchecking resets the dialog to all persons.
    If chkAnor.Checked Then
      chkAttlingar.Checked = False
      UpDGenerationer.Enabled = True
      lblGenerationer.Enabled = True
      txtPersonnr.Text = modAktuellPerson.pRuta(0).Tag
    End If
  End Sub
  Private Sub ChkAttlingar_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAttlingar.CheckedChanged
    'Om ättlingarna ska tas med skall antal generationer aktiveras, annars spärras de
    UpDGenerationer.Enabled = False
    lblGenerationer.Enabled = False
    txtPersonnr.Text = "* (alla)"
    ' Mirrors the ancestor handler: the other box is unchecked before the controls are enabled
    ' again.
    If chkAttlingar.Checked Then
      chkAnor.Checked = False
      UpDGenerationer.Enabled = True
      lblGenerationer.Enabled = True
      txtPersonnr.Text = modAktuellPerson.pRuta(0).Tag
    End If
  End Sub

  Private Sub ChbOmnumrering_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkOmnumrering.CheckedChanged
    If chkOmnumrering.Checked = True Then
      ' Proposes one more than the value MaxNrITabell returns, e.g. 250 gives "251".
      txtOmnumrering.Text = (modDatahant.MaxNrITabell(ModCreateDbase.tb(1), ModCreateDbase.pf(0), Nothing) + 1L).ToString
    Else
      txtOmnumrering.Text = ""
    End If

  End Sub

  Private Sub ChkUnicode_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkUnicode.CheckedChanged
    If chkUnicode.Checked Then
      ' Unchecking either box leaves the other alone, so both may end up off.
      chkUTF8.Checked = False
    End If
  End Sub

  Private Sub ChkUTF8_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkUTF8.CheckedChanged
    If chkUTF8.Checked Then
      chkUnicode.Checked = False
    End If
  End Sub

  Private Sub FrmExportImport_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    ' Sets the window icon from the resource ResourceAna.X when the form loads.
    Me.Icon = My.Resources.ResourceAna.X

  End Sub

End Class
