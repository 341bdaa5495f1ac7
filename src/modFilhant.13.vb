' Loads stored program settings into the Installning settings form, applies and saves colour
' choices, and builds toolstrip items for the forms. Values are read through Hamta_Inst and
' written through Spara_Inst, always under the "Program" section. Changing or resetting a colour
' closes the AktuellPerson form while the StangningPågår flag is raised, puts DBName back, reloads
' the person view and reopens the settings. Every toolstrip builder sizes its item from the shared
' tSize, adds it to a strip and returns it as Object. They also attach handlers that depend on the
' item's name.
Imports System.Data.OleDb
Imports System.Drawing.Printing
Imports System.Net.Mail
Imports System.Reflection
Imports QuataFen.DataModuleUtskrifter
Imports io = System.IO

Partial Module modFilhant

#Region "Variabler"

   ''' <summary>
   ''' Help file location used when web help is chosen; it is shown in Installning.tboxWeb when the
   ''' settings form is filled.
   ''' </summary>
   Public HjalpFilWeb As String
   Public HjalpFilLocal As String
   ''' <summary>
   ''' Underscore-separated list of field indices that sets the display order of the input fields,
   ''' parsed in Installningar_Prog_Befolka; empty falls back to visningDefault.
   ''' </summary>
   Public visning As String
   ''' <summary>
   ''' Browser and combo box used by ToolStripComboBox_KeyDown: pressing Enter navigates this
   ''' browser to the combo's text.
   ''' </summary>
   Public WebFönsterBrowser As WebBrowser
   Public cmbWebFönster As ToolStripComboBox
   ' DECLARE CONSTANTS
   'Vid teckensnittsändringar
   Public menyFont, ledtextFont, inmatningsFont As Font
   'FontColors
   Public menyFontColor, ledtextFontColor, inmatningsFontColor As Color


#End Region

#Region "Installningar - Inställningar"

  ''' <summary>
  ''' Fills every control on the settings form from stored values and globals, grouped by
  ''' background, fonts, window size, help, buttons, colours, field names, field order, pictures and
  ''' the template database.
  ''' </summary>
  Private Sub Installningar_Prog_Befolka()

        ' With Resume Next, any statement that fails, such as CInt on an empty or non-numeric
        ' stored value, is skipped and the fill goes on. A missing setting therefore leaves the
        ' control as it was.
        On Error Resume Next
            Dim i As Integer
            Dim tal As Integer
            Dim tal2 As Integer
            Dim x As Integer
            Dim sStr As String = ""
            Dim sData As String = ""
            Dim visdata As String

            '*** Bakgrundsval *************************
            visdata = "Abcdefgh Ijklmnop Qrstuvw Xyz Åäö"

            ' The first five theme colours come from Color_ARGB and are cached in gFarg; index 20
            ' is used only for the background button.
            For i = 0 To 4
                gFarg(i) = Color_ARGB(i)
            Next i

            Installning.btnfarg0.BackColor = gFarg(0)
            Installning.btnfarg1.BackColor = gFarg(1)
            Installning.btnfarg2.BackColor = gFarg(2)
            Installning.btnfarg3.BackColor = gFarg(3)
            Installning.btnfarg4.BackColor = gFarg(4)
            Installning.btnBakgrund.BackColor = Color_ARGB(20)

      ' Only the stored values "branero" and "ingen" check a radio button; any other value leaves
      ' both radio buttons as they are.
      sStr = Hamta_Inst("Program", "bakgrund", "")
      If sStr = "branero" Then
        Installning.rBtnLogo.Checked = True
      End If
      If sStr = "ingen" Then
        Installning.rBtnIngenBild.Checked = True
      End If

            sStr = Hamta_Inst("Program", "layout", "")
            ' The stored layout is an index into comboBildLayout.Items. An empty or out-of-range
            ' value makes this statement fail, and it is skipped.
            Installning.comboBildLayout.Text = CStr(Installning.comboBildLayout.Items(CInt(sStr)))

            ' Initiera variabler
            '*** Teckensnitt **************************
            menyFont = ModUtskrift.Font_Hamta("Program", "menytext")
            ledtextFont = ModUtskrift.Font_Hamta("Program", "ledtext")
            inmatningsFont = ModUtskrift.Font_Hamta("Program", "inmatning")
            menyFontColor = ModUtskrift.FontColor_Hamta("Program", "menytext", "")
            ledtextFontColor = ModUtskrift.FontColor_Hamta("Program", "ledtext", "")
            inmatningsFontColor = ModUtskrift.FontColor_Hamta("Program", "inmatning", "")

            With Installning.btnMenyFont
                .Font = menyFont
            End With

            ' The button shows the font name and size on one line and the sample alphabet below
            ' it, e.g. "Arial 10" followed by the sample line, drawn in that font and colour.
            sData = menyFont.Name & " " & menyFont.Size & vbNewLine
            Installning.btnMenyFont.Text = sData & visdata

            Installning.btnMenyFont.ForeColor = menyFontColor

            With Installning.btnLedTextFont
                .Font = ledtextFont
            End With

            sData = ledtextFont.Name & " " & ledtextFont.Size & vbNewLine
            Installning.btnLedTextFont.Text = sData & visdata

            Installning.btnLedTextFont.ForeColor = ledtextFontColor

            With Installning.btnInmatningsFont
                .Font = inmatningsFont
            End With

            sData = inmatningsFont.Name & " " & inmatningsFont.Size & vbNewLine
            Installning.btnInmatningsFont.Text = sData & visdata

            Installning.btnInmatningsFont.ForeColor = inmatningsFontColor

            '*** Fönsterstorlek ***********************
            sData = CStr(Winsize_Hamta("") * 100) & " %"
            If sData = "" Then
                sData = "100%"
            End If
            Installning.ComboWindowSize.Text = sData

            ' Winsize_Hamta returns a fraction that is shown as a percentage, so 0.8 becomes "80
            ' %". The "AP" variant feeds the second window-size combo.
            sData = CStr(Winsize_Hamta("AP") * 100) & " %"
            If sData = "" Then
                sData = "100%"
            End If
            Installning.ComboWindowSizeAP.Text = sData

            '*** Splash *******************************
            Installning.ChkBoxSplash.Checked = (Hamta_Inst("Program", "splash", "") = "True")
            '******************************************

            '**** Hjälp ********************************
            Installning.tboxWeb.Text = HjalpFilWeb
            Installning.tboxLocal.Text = HjalpFilLocal

      ' The global localhelp decides which help source is shown as selected.
      If localhelp Then
        Installning.rbLocal.Checked = True
      Else
        Installning.rbWeb.Checked = True
      End If

            '*** Ställ in fönsterstorlekar
            For i = 50 To FormDefaultVidd Step 10
                Installning.ComboWindowSize.Items.Add(CStr(i) & " %")
                Installning.ComboWindowSizeAP.Items.Add(CStr(i) & " %")
            Next

      '*** Befolka combobox för knappstorlek
      Installning.chkKnapprad.Checked = (Hamta_Inst("Program", "knapprad", "") = "True") Or (Hamta_Inst("Program", "knapprad", "") = "")
      ' Button sizes 10 to 30 are offered in the combo.
      For i = 10 To 30
        Installning.cmbKnappStorlek.Items.Add(i)
      Next
      ' The default is assigned first, so an empty stored size makes CInt fail; with Resume Next,
      ' tSize then keeps tSizeDefault.
      tSize = tSizeDefault
      tSize = CInt(Hamta_Inst("Program", "knappstorlek", ""))
      Installning.cmbKnappStorlek.Text = CStr(tSize)

      '*** Knappar med diskettsymboler

      Dim btn1 As ToolStripButton = NewToolStripButton(Installning.tStripDemo, "Demo1", My.Resources.ResourceAna.jpgBranero, "Demo1")
      ' Names starting with "Demo" get no click handlers in NewToolStripButton. These buttons only
      ' preview how images look at the current tSize.
      Dim btn2 As ToolStripButton = NewToolStripButton(Installning.tStripDemo, "Demo2", My.Resources.ResourceAna.jpgMemo, "Demo2")
      Dim btn3 As ToolStripButton = NewToolStripButton(Installning.tStripDemo, "Demo3", My.Resources.ResourceAna.jpgRedhand, "Demo3")
      '*** Valfrikanpparna
      For i = 1 To 9
        ' Each of the nine optional buttons has a function key "vfkfunkN" and a caption key
        ' "vfktextN".
        sStr = ""
        sData = ""
        sStr = Hamta_Inst("Program", "vfkfunk" & CStr(i), "")
        sData = Hamta_Inst("Program", "vfktext" & CStr(i), "")

        ' The text boxes are filled only when both the function and the caption are stored;
        ' otherwise both keep their current text.
        If sStr <> "" And sData <> "" Then
          Select Case i
            Case 1
              Installning.txtFunkKnapp1.Text = sStr
              Installning.txtTextKnapp1.Text = sData
            Case 2
              Installning.txtFunkKnapp2.Text = sStr
              Installning.txtTextKnapp2.Text = sData
            Case 3
              Installning.txtFunkKnapp3.Text = sStr
              Installning.txtTextKnapp3.Text = sData
            Case 4
              Installning.txtFunkKnapp4.Text = sStr
              Installning.txtTextKnapp4.Text = sData
            Case 5
              Installning.txtFunkKnapp5.Text = sStr
              Installning.txtTextKnapp5.Text = sData
            Case 6
              Installning.txtFunkKnapp6.Text = sStr
              Installning.txtTextKnapp6.Text = sData
            Case 7
              Installning.txtFunkKnapp7.Text = sStr
              Installning.txtTextKnapp7.Text = sData
            Case 8
              Installning.txtFunkKnapp8.Text = sStr
              Installning.txtTextKnapp8.Text = sData
            Case 9
              Installning.txtFunkKnapp9.Text = sStr
              Installning.txtTextKnapp9.Text = sData
          End Select
        End If
      Next

      ComboFarg_Befolka(Installning.comboForslagFarg)
      ComboFarg_Befolka(Installning.comboMarkFarg)
      ComboFarg_Befolka(Installning.comboFosterFarg)

      ' Suggestion and marking colours are stored by name and turned back into colours with
      ' ColorFromName.
      forslagsFarg = ColorFromName(Hamta_Inst("Program", "Fargforsl", ""))
      markeringsFarg = ColorFromName(Hamta_Inst("Program", "Fargmark", ""))
      ' An empty stored foster-child colour defaults to LightYellow.
      If Hamta_Inst("Program", "FargFoster", "") = "" Then
        fosterbarnFarg = Color.LightYellow
      Else
        fosterbarnFarg = ColorFromName(Hamta_Inst("Program", "FargFoster", ""))
      End If

      Installning.comboForslagFarg.BackColor = Color.FromName(forslagsFarg.Name)
      Installning.comboMarkFarg.BackColor = Color.FromName(markeringsFarg.Name)
      Installning.comboFosterFarg.BackColor = Color.FromName(fosterbarnFarg.Name)

      Installning.txtFosterbarn.BackColor = fosterbarnFarg
      ' The foster-child, auto-text and auto-person check boxes come from globals, not from a
      ' fresh read of the stored settings.
      Installning.chkFosterbarn.Checked = fosterbarn
      Installning.txtFosterbarn.Text = Hamta_Inst("Program", "fostertext", "")
      Installning.chkInmatHjalp.Checked = (Hamta_Inst("Program", "inmathjalp", "") = "True")
      ' Unlike the neighbouring "= True" tests, this box is checked unless the value is exactly
      ' "False", so a missing maxnr setting shows as checked.
      Installning.chkMaxnr.Checked = (Hamta_Inst("Program", "maxnr", "") <> "False")
      Installning.chkNotisrubrik.Checked = (Hamta_Inst("Program", "notisfalt", "") = "True")
      Installning.chkAutoText.Checked = autotext
      Installning.chkAutoPerson.Checked = autoperson
      Installning.chkBackup.Checked = (Hamta_Inst("Program", "autoBackup", "") = "True")

      '*** Ställ in namn på aktuella fält **
      Installning.lblInmat0.Text = pf(0)
      ' Labels show the current names of input fields 0 to 17 from pf.
      Installning.lblInmat1.Text = pf(1)
      Installning.lblInmat2.Text = pf(2)
      Installning.lblInmat3.Text = pf(3)
      Installning.lblInmat4.Text = pf(4)
      Installning.lblInmat5.Text = pf(5)
      Installning.lblInmat6.Text = pf(6)
      Installning.lblInmat7.Text = pf(7)
      Installning.lblInmat8.Text = pf(8)
      Installning.lblInmat9.Text = pf(9)
      Installning.lblInmat10.Text = pf(10)
      Installning.lblInmat11.Text = pf(11)
      Installning.lblInmat12.Text = pf(12)
      Installning.lblInmat13.Text = pf(13)
      Installning.lblInmat14.Text = pf(14)
      Installning.lblInmat15.Text = pf(15)
      Installning.lblInmat16.Text = pf(16)
      Installning.lblInmat17.Text = pf(17)

            '****************************************
            '** Visningar ***************************
            '****************************************
            ' Initiera variabler
            visning = Hamta_Inst("Program", "visning", "")
            ' A missing visning setting falls back to visningDefault before parsing.
            If visning = "" Then
                visning = visningDefault
            End If

      ' Each token's position in the list becomes the order number of the field it names. For
      ' "3_0_5", txtInmat3 gets "1", txtInmat0 gets "2" and txtInmat5 gets "3"; tal starts at 0.
      ' Tokens outside 0 to 17 still use up a position but set no box.
      sStr = visning
      Do
        x = InStr(1, sStr, "_", CompareMethod.Text)
        If x > 0 Then
          tal2 = CInt(Left(sStr, x - 1))
          sStr = Mid(sStr, x + 1)
        Else
          tal2 = CInt(sStr)
          sStr = ""
        End If
        ' The loop ends when the string is used up or after 51 tokens, which bounds it on a long
        ' list.
        tal += 1
        Select Case tal2
          Case 0
            Installning.txtInmat0.Text = CStr(tal)
          Case 1
            Installning.txtInmat1.Text = CStr(tal)
          Case 2
            Installning.txtInmat2.Text = CStr(tal)
          Case 3
            Installning.txtInmat3.Text = CStr(tal)
          Case 4
            Installning.txtInmat4.Text = CStr(tal)
          Case 5
            Installning.txtInmat5.Text = CStr(tal)
          Case 6
            Installning.txtInmat6.Text = CStr(tal)
          Case 7
            Installning.txtInmat7.Text = CStr(tal)
          Case 8
            Installning.txtInmat8.Text = CStr(tal)
          Case 9
            Installning.txtInmat9.Text = CStr(tal)
          Case 10
            Installning.txtInmat10.Text = CStr(tal)
          Case 11
            Installning.txtInmat11.Text = CStr(tal)
          Case 12
            Installning.txtInmat12.Text = CStr(tal)
          Case 13
            Installning.txtInmat13.Text = CStr(tal)
          Case 14
            Installning.txtInmat14.Text = CStr(tal)
          Case 15
            Installning.txtInmat15.Text = CStr(tal)
          Case 16
            Installning.txtInmat16.Text = CStr(tal)
          Case 17
            Installning.txtInmat17.Text = CStr(tal)
        End Select
      Loop Until sStr = "" Or tal > 50

      '****************************************
      '** Extern bildhantering ***************************
      '****************************************
      sStr = Hamta_Inst("Program", "bildarkiv", "")
      ' Each picture setting overwrites its text box only when it is stored as non-empty.
      If sStr <> "" Then
        Installning.txtBildArkiv.Text = sStr
      End If

      sStr = Hamta_Inst("Program", "bildprog", "")
      If sStr <> "" Then
        Installning.txtBildprogram.Text = sStr
      End If

      sStr = Hamta_Inst("Program", "bildstor", "")
      If sStr <> "" Then
        Installning.txtBildStor.Text = sStr
      End If

      sStr = Hamta_Inst("Program", "bildliten", "")
      If sStr <> "" Then
        Installning.txtBildLiten.Text = sStr
      End If

      sStr = Hamta_Inst("Program", "bildkol", "")
      If sStr <> "" Then
        Installning.txtBildKolumner.Text = sStr
      End If


      ' An empty or non-numeric stored length fails the conversion and leaves 0, as does a stored
      ' 0; in both cases the defaults 25 and 100 are used.
      Dim lTal1 As Integer = Hamta_Inst("Program", "flangd1", "")
      If lTal1 = 0 Then
        lTal1 = 25
      End If
      Dim lTal2 As Integer = Hamta_Inst("Program", "flangd2", "")
      If lTal2 = 0 Then
        lTal2 = 100
      End If

      Installning.txtFaltlangd1.Text = lTal1.ToString
      Installning.txtFaltlangd2.Text = lTal2.ToString


      sStr = Hamta_Inst("Program", "databas", "")
      If sStr <> "" Then
        ' Paths longer than 50 characters are shown as "....." followed by their last 50
        ' characters, e.g. a 70-character path loses its first 20.
        If Len(sStr) > 50 Then
          Installning.lblMallDatabas.Text = "....." & Right(sStr, 50)
        Else
          Installning.lblMallDatabas.Text = sStr
        End If

        ' The template check box is checked when the stored template database is the one currently
        ' open.
        If sStr = DBName Then
        Installning.chxBytmall.Checked = True
      End If
    End If
    sStr = Hamta_Inst("Program", "backuparkiv", "")
    If sStr <> "" Then
      Installning.txtBackupArkiv.Text = sStr
    End If

  End Sub



  ''' <summary>
  ''' Shows the colour dialog starting at gColor; Cancel leaves without saving anything. For index 0
  ''' to 4 the matching button is updated. The colour is saved as 8-digit hex ARGB under "Farg" plus
  ''' the index, so opaque red is stored as "FFFF0000".
  ''' </summary>
  Sub ColorDialog_Visa(ByVal Index As Integer, ByVal gColor As Color)

    ' Visa färgpaletten och byt färg
    On Error Resume Next
    Dim aktArkiv As String

    ' DBName is captured before AktuellPerson is closed and written back before
    ' AktuellPerson_Ladda, so the reload opens the same archive.
    aktArkiv = DBName

    MDIBranero.MDIColorDialog.AllowFullOpen = True
    MDIBranero.MDIColorDialog.Color = gColor
    If MDIBranero.MDIColorDialog.ShowDialog(MDIBranero) = Windows.Forms.DialogResult.Cancel Then
      Exit Sub
    End If
    Dim sFarg As Color

    sFarg = MDIBranero.MDIColorDialog.Color

    If Index = 0 Then Installning.btnfarg0.BackColor = sFarg
    If Index = 1 Then Installning.btnfarg1.BackColor = sFarg
    If Index = 2 Then Installning.btnfarg2.BackColor = sFarg
    If Index = 3 Then Installning.btnfarg3.BackColor = sFarg
    If Index = 4 Then Installning.btnfarg4.BackColor = sFarg

    ' This save runs for every index, so index 10 is also stored under "Farg10" besides updating
    ' the foster-child colour.
    Spara_Inst("Program", "Farg" & CStr(Index), sFarg.ToArgb().ToString("X8"), "")

    If Index = 10 Then
      Installning.txtFosterbarn.BackColor = sFarg
      fosterbarnFarg = sFarg
      StangningPågår = True
    End If

    ' The flag is raised only around Close and cleared straight after it, before the reload.
    StangningPågår = True
    AktuellPerson.Close()
    StangningPågår = False

    DBName = aktArkiv
    AktuellPerson_Ladda(0)
    ' Index 10 reopens the settings with argument 3; other indices use 1.
    If Index = 10 Then
      Installningar_Prog_Ladda(MouseButtons.None, 3)
      StangningPågår = False
    Else

      Installningar_Prog_Ladda(MouseButtons.None, 1)
    End If
  End Sub
  ''' <summary>
  ''' Resets colours. fNr 10 sets the foster-child colour to gFarg(2); any other value restores all
  ''' five theme colours from gFargDefault and saves them as hex ARGB. The person view and settings
  ''' are then reloaded in the same way as after ColorDialog_Visa.
  ''' </summary>
  Sub ColorAterstall(Optional ByVal fNr As Integer = 0)
    On Error Resume Next
    Dim aktArkiv As String
    Dim i As Integer
    Dim sFarg As Color

    aktArkiv = DBName

    If fNr = 10 Then
      Installning.txtFosterbarn.BackColor = gFarg(2)
      sFarg = gFarg(2)
      ' Saved by name rather than hex, because the FargFoster value is read back with
      ' ColorFromName.
      Spara_Inst("Program", "FargFoster", sFarg.Name, "")
      fosterbarnFarg = sFarg
    Else
      For i = 0 To 4
        gFarg(i) = gFargDefault(i)
        sFarg = gFarg(i)
        If i = 0 Then Installning.btnfarg0.BackColor = gFarg(i)
        If i = 1 Then Installning.btnfarg1.BackColor = gFarg(i)
        If i = 2 Then Installning.btnfarg2.BackColor = gFarg(i)
        If i = 3 Then Installning.btnfarg3.BackColor = gFarg(i)
        If i = 4 Then Installning.btnfarg4.BackColor = gFarg(i)
        Spara_Inst("Program", "Farg" & CStr(i), sFarg.ToArgb().ToString("X8"), "")
      Next i
    End If

    ' Here StangningPågår stays raised through the reload and is cleared only at the end.
    StangningPågår = True
    AktuellPerson.Close()

    DBName = aktArkiv
    AktuellPerson_Ladda(0)
    If fNr = 10 Then
      Installningar_Prog_Ladda(MouseButtons.None, 3)
    Else
      Installningar_Prog_Ladda(MouseButtons.None, 1)
    End If

    StangningPågår = False
  End Sub

#End Region

#Region "Formulärhantering"

  '*** Funktion för TOOLSTRIP
  Function NewToolStrip(ByVal tForm As Form, ByVal tName As String) As Object

    On Error Resume Next

    ' The strip is added to the form first; images are scaled to 1.3 times tSize, so a tSize of 20
    ' gives 26x26 pixels.
    Dim tStrip As New ToolStrip

    tForm.Controls.Add(tStrip)

    With tStrip
      .ImageScalingSize = New Size(CInt(tSize * 1.3), CInt(tSize * 1.3))
      .Name = tName
    End With

    NewToolStrip = tStrip
  End Function

  '*** Funktion för TOOLSTRIPCOMBOBOX
  Function NewToolStripComboBox(ByVal tStrip As ToolStrip, ByVal tName As String, ByVal lSize As Integer, Optional ByVal sortering As Boolean = True) As Object

    On Error Resume Next

    ' Width comes from lSize and height from tSize. Sorting is set after the box is added to the
    ' strip.
    Dim tbox As New ToolStripComboBox

    With tbox
      .Size = New Size(lSize, tSize)
      .Name = tName
      .BackColor = Color.FromArgb(238, 238, 238)
    End With

    tStrip.Items.Add(tbox)

    NewToolStripComboBox = tbox

    tbox.Sorted = sortering

    ' Every combo made here shares these two handlers; the KeyDown handler works on the global
    ' cmbWebFönster, not on the sender.
    AddHandler tbox.SelectedIndexChanged, AddressOf ToolStripComboBox_SelectedIndexChanged
    AddHandler tbox.KeyDown, AddressOf ToolStripComboBox_KeyDown
  End Function

  '*** Funktion för TOOLSTRIPLABEL
  Function NewToolStripLabel(ByVal tStrip As ToolStrip, ByVal tName As String, ByVal tText As String, ByVal vidd As Integer) As Object

    On Error Resume Next

    ' AutoSize is off, so the label keeps the fixed width vidd; the tooltip repeats the text, so
    ' cut-off text can still be read.
    Dim tLabel As New ToolStripLabel

    With tLabel
      .Size = New Size(vidd, tSize)
      .DisplayStyle = ToolStripItemDisplayStyle.Text
      .AutoSize = False
      .TextAlign = System.Drawing.ContentAlignment.MiddleLeft
      .Name = tName
      .Text = tText
      .ToolTipText = tText
    End With

    tStrip.Items.Add(tLabel)


    NewToolStripLabel = tLabel

  End Function

  '*** Funktion för TOOLSTRIPSPLITBUTTON
  Function NewToolStripSplitButton(ByVal tStrip As ToolStrip, ByVal tName As String, ByVal tImage As Image, ByVal tText As String) As Object

    On Error Resume Next

    ' The drop-down arrow part is 25 pixels wide. A click on a drop-down item goes to
    ' ToolStripSplitButton_DropDownItemClicked.
    Dim tbtn As New ToolStripSplitButton

    With tbtn
      .Size = New Size(tSize, tSize)
      .DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
      .ImageScaling = ToolStripItemImageScaling.SizeToFit
      .DropDownButtonWidth = 25
      .Image = tImage
      .Text = tText
      .ToolTipText = tText
      .Name = tName
    End With
    AddHandler tbtn.DropDownItemClicked, AddressOf ToolStripSplitButton_DropDownItemClicked
    tStrip.Items.Add(tbtn)

    NewToolStripSplitButton = tbtn

  End Function

  '*** Funktion för TOOLSTRIPBUTTON
  Function NewToolStripButton(ByVal tStrip As ToolStrip, ByVal tName As String, ByVal tImage As Image, ByVal tText As String, Optional ByVal chkOnClick As Boolean = False) As Object

    On Error Resume Next
    ' Only the tooltip carries tText; Text is not set, so the button shows just its image.
    Dim tbtn As New ToolStripButton
    With tbtn
      .Size = New Size(tSize, tSize)
      .DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
      .Image = tImage
      .ToolTipText = tText
      .Name = tName
      .CheckOnClick = chkOnClick
    End With

    ' The name prefix picks the wiring: "Valfri" buttons go to ValfriKnapp_Click, "Demo" buttons
    ' get no handlers, and any other button gets both the click and the mouse-down handlers.
    If Left(tName, 6) = "Valfri" Then
      AddHandler tbtn.Click, AddressOf ValfriKnapp_Click
    ElseIf Left(tName, 4) <> "Demo" Then
      AddHandler tbtn.Click, AddressOf ToolStripButton_MouseClick
      AddHandler tbtn.MouseDown, AddressOf ToolStripButton_MouseDown
    End If

    tStrip.Items.Add(tbtn)
    NewToolStripButton = tbtn
  End Function

  ''' <summary>
  ''' Hantera keydown för webbsökning
  ''' </summary>
  Public Sub ToolStripComboBox_KeyDown(sender As Object, e As KeyEventArgs)
    On Error Resume Next
    With e

      Select Case .KeyCode
        Case Keys.Enter
          ' Enter navigates the shared web browser to the global combo's text, whichever combo
          ' raised the key event.
          Navigare(WebFönsterBrowser, CStr(cmbWebFönster.Text), False)
      End Select

    End With
  End Sub

#End Region

End Module
