Partial Class FrmInstallning
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.TabContInstall = New System.Windows.Forms.TabControl()
        Me.TabPageFontfarg = New System.Windows.Forms.TabPage()
        Me.grbBakgrund = New System.Windows.Forms.GroupBox()
        Me.btnVäljBild = New System.Windows.Forms.Button()
        Me.comboBildLayout = New System.Windows.Forms.ComboBox()
        Me.lblBildLayout = New System.Windows.Forms.Label()
        Me.rBtnIngenBild = New System.Windows.Forms.RadioButton()
        Me.rBtnLogo = New System.Windows.Forms.RadioButton()
        Me.btnBakgrund = New System.Windows.Forms.Button()
        Me.btnBakgrundAter = New System.Windows.Forms.Button()
        Me.grbMenyFont = New System.Windows.Forms.GroupBox()
        Me.btnMenyFont = New System.Windows.Forms.Button()
        Me.btnMenyFontAter = New System.Windows.Forms.Button()
        Me.grbFarg = New System.Windows.Forms.GroupBox()
        Me.btnfarg4 = New System.Windows.Forms.Button()
        Me.btnfarg3 = New System.Windows.Forms.Button()
        Me.btnfarg2 = New System.Windows.Forms.Button()
        Me.btnfarg1 = New System.Windows.Forms.Button()
        Me.btnfarg0 = New System.Windows.Forms.Button()
        Me.btnFargAter = New System.Windows.Forms.Button()
        Me.grbInmatningsFont = New System.Windows.Forms.GroupBox()
        Me.btnInmatningsFontAter = New System.Windows.Forms.Button()
        Me.btnInmatningsFont = New System.Windows.Forms.Button()
        Me.grbLedTextFont = New System.Windows.Forms.GroupBox()
        Me.btnLedTextFont = New System.Windows.Forms.Button()
        Me.btnLedTextFontAter = New System.Windows.Forms.Button()
        Me.TabPageKnappar = New System.Windows.Forms.TabPage()
        Me.grbHjalpfil = New System.Windows.Forms.GroupBox()
        Me.tboxLocal = New System.Windows.Forms.TextBox()
        Me.tboxWeb = New System.Windows.Forms.TextBox()
        Me.rbLocal = New System.Windows.Forms.RadioButton()
        Me.rbWeb = New System.Windows.Forms.RadioButton()
        Me.grpFönster = New System.Windows.Forms.GroupBox()
        Me.ChkBoxSplash = New System.Windows.Forms.CheckBox()
        Me.ComboWindowSizeAP = New System.Windows.Forms.ComboBox()
        Me.lblStorlekAP = New System.Windows.Forms.Label()
        Me.ComboWindowSize = New System.Windows.Forms.ComboBox()
        Me.lblStorlekFönster = New System.Windows.Forms.Label()
        Me.grbKnappar = New System.Windows.Forms.GroupBox()
        Me.tStripDemo = New System.Windows.Forms.ToolStrip()
        Me.cmbKnappStorlek = New System.Windows.Forms.ComboBox()
        Me.lblKnappStorlek = New System.Windows.Forms.Label()
        Me.chkKnapprad = New System.Windows.Forms.CheckBox()
        Me.grbValfria = New System.Windows.Forms.GroupBox()
        Me.btnKnapp9 = New System.Windows.Forms.Button()
        Me.txtTextKnapp9 = New System.Windows.Forms.TextBox()
        Me.txtFunkKnapp9 = New System.Windows.Forms.TextBox()
        Me.btnKnapp8 = New System.Windows.Forms.Button()
        Me.txtTextKnapp8 = New System.Windows.Forms.TextBox()
        Me.txtFunkKnapp8 = New System.Windows.Forms.TextBox()
        Me.btnKnapp7 = New System.Windows.Forms.Button()
        Me.txtTextKnapp7 = New System.Windows.Forms.TextBox()
        Me.txtFunkKnapp7 = New System.Windows.Forms.TextBox()
        Me.btnKnapp6 = New System.Windows.Forms.Button()
        Me.txtTextKnapp6 = New System.Windows.Forms.TextBox()
        Me.txtFunkKnapp6 = New System.Windows.Forms.TextBox()
        Me.btnKnapp5 = New System.Windows.Forms.Button()
        Me.txtTextKnapp5 = New System.Windows.Forms.TextBox()
        Me.txtFunkKnapp5 = New System.Windows.Forms.TextBox()
        Me.btnKnapp4 = New System.Windows.Forms.Button()
        Me.txtTextKnapp4 = New System.Windows.Forms.TextBox()
        Me.txtFunkKnapp4 = New System.Windows.Forms.TextBox()
        Me.btnKnapp3 = New System.Windows.Forms.Button()
        Me.txtTextKnapp3 = New System.Windows.Forms.TextBox()
        Me.txtFunkKnapp3 = New System.Windows.Forms.TextBox()
        Me.btnKnapp2 = New System.Windows.Forms.Button()
        Me.txtTextKnapp2 = New System.Windows.Forms.TextBox()
        Me.txtFunkKnapp2 = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.btnKnapp1 = New System.Windows.Forms.Button()
        Me.txtTextKnapp1 = New System.Windows.Forms.TextBox()
        Me.txtFunkKnapp1 = New System.Windows.Forms.TextBox()
        Me.TabPageInmatning = New System.Windows.Forms.TabPage()
        Me.grbAdoptiv = New System.Windows.Forms.GroupBox()
        Me.comboFosterFarg = New System.Windows.Forms.ComboBox()
        Me.chkFosterbarn = New System.Windows.Forms.CheckBox()
        Me.txtFosterbarn = New System.Windows.Forms.TextBox()
        Me.gbxVisning = New System.Windows.Forms.GroupBox()
        Me.comboForslagFarg = New System.Windows.Forms.ComboBox()
        Me.comboMarkFarg = New System.Windows.Forms.ComboBox()
        Me.lblFörslagsfärg = New System.Windows.Forms.Label()
        Me.lblMarkeringsfärg = New System.Windows.Forms.Label()
        Me.lblInmat17 = New System.Windows.Forms.Label()
        Me.lblInmat16 = New System.Windows.Forms.Label()
        Me.txtInmat11 = New System.Windows.Forms.TextBox()
        Me.lblInmat11 = New System.Windows.Forms.Label()
        Me.txtInmat10 = New System.Windows.Forms.TextBox()
        Me.lblInmat10 = New System.Windows.Forms.Label()
        Me.txtInmat5 = New System.Windows.Forms.TextBox()
        Me.lblInmat5 = New System.Windows.Forms.Label()
        Me.txtInmat4 = New System.Windows.Forms.TextBox()
        Me.lblInmat4 = New System.Windows.Forms.Label()
        Me.btnAterstall = New System.Windows.Forms.Button()
        Me.txtInmat17 = New System.Windows.Forms.TextBox()
        Me.txtInmat16 = New System.Windows.Forms.TextBox()
        Me.txtInmat15 = New System.Windows.Forms.TextBox()
        Me.lblInmat15 = New System.Windows.Forms.Label()
        Me.txtInmat14 = New System.Windows.Forms.TextBox()
        Me.lblInmat14 = New System.Windows.Forms.Label()
        Me.txtInmat13 = New System.Windows.Forms.TextBox()
        Me.lblInmat13 = New System.Windows.Forms.Label()
        Me.txtInmat12 = New System.Windows.Forms.TextBox()
        Me.lblInmat12 = New System.Windows.Forms.Label()
        Me.txtInmat9 = New System.Windows.Forms.TextBox()
        Me.lblInmat9 = New System.Windows.Forms.Label()
        Me.txtInmat8 = New System.Windows.Forms.TextBox()
        Me.lblInmat8 = New System.Windows.Forms.Label()
        Me.txtInmat7 = New System.Windows.Forms.TextBox()
        Me.lblInmat7 = New System.Windows.Forms.Label()
        Me.txtInmat6 = New System.Windows.Forms.TextBox()
        Me.lblInmat6 = New System.Windows.Forms.Label()
        Me.txtInmat3 = New System.Windows.Forms.TextBox()
        Me.lblInmat3 = New System.Windows.Forms.Label()
        Me.txtInmat2 = New System.Windows.Forms.TextBox()
        Me.lblInmat2 = New System.Windows.Forms.Label()
        Me.txtInmat1 = New System.Windows.Forms.TextBox()
        Me.lblInmat1 = New System.Windows.Forms.Label()
        Me.txtInmat0 = New System.Windows.Forms.TextBox()
        Me.lblInmat0 = New System.Windows.Forms.Label()
        Me.gbxBackup = New System.Windows.Forms.GroupBox()
        Me.btnKatalog = New System.Windows.Forms.Button()
        Me.txtBackupArkiv = New System.Windows.Forms.TextBox()
        Me.btnKopieraNu = New System.Windows.Forms.Button()
        Me.chkBackup = New System.Windows.Forms.CheckBox()
        Me.gbxBilder = New System.Windows.Forms.GroupBox()
        Me.btnBildArkiv = New System.Windows.Forms.Button()
        Me.txtBildArkiv = New System.Windows.Forms.TextBox()
        Me.txtBildStor = New System.Windows.Forms.TextBox()
        Me.txtBildLiten = New System.Windows.Forms.TextBox()
        Me.txtBildKolumner = New System.Windows.Forms.TextBox()
        Me.lblBildviddStor = New System.Windows.Forms.Label()
        Me.lblBildviddLiten = New System.Windows.Forms.Label()
        Me.lblBildKolumner = New System.Windows.Forms.Label()
        Me.btnDrawProg = New System.Windows.Forms.Button()
        Me.txtBildprogram = New System.Windows.Forms.TextBox()
        Me.gbxInmatningshjälp = New System.Windows.Forms.GroupBox()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.chkAutoText = New System.Windows.Forms.CheckBox()
        Me.chkAutoPerson = New System.Windows.Forms.CheckBox()
        Me.chkNotisrubrik = New System.Windows.Forms.CheckBox()
        Me.chkInmatHjalp = New System.Windows.Forms.CheckBox()
        Me.chkMaxnr = New System.Windows.Forms.CheckBox()
        Me.gbxNyDatabas = New System.Windows.Forms.GroupBox()
        Me.lblMallDatabas = New System.Windows.Forms.Label()
        Me.chxBytmall = New System.Windows.Forms.CheckBox()
        Me.lblMallBas = New System.Windows.Forms.Label()
        Me.txtFaltlangd1 = New System.Windows.Forms.TextBox()
        Me.txtFaltlangd2 = New System.Windows.Forms.TextBox()
        Me.lblFaltlangd1 = New System.Windows.Forms.Label()
        Me.lblFaltlangd2 = New System.Windows.Forms.Label()
        Me.TextBox13 = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.TextBox14 = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.TextBox15 = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.TextBox16 = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.TextBox17 = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.TextBox18 = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.TextBox19 = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.TextBox20 = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.TextBox21 = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.TextBox22 = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.TextBox23 = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.TextBox24 = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.CheckBox4 = New System.Windows.Forms.CheckBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.CheckBox5 = New System.Windows.Forms.CheckBox()
        Me.CheckBox6 = New System.Windows.Forms.CheckBox()
        Me.CheckBox7 = New System.Windows.Forms.CheckBox()
        Me.CheckBox8 = New System.Windows.Forms.CheckBox()
        Me.CheckBox9 = New System.Windows.Forms.CheckBox()
        Me.CheckBox10 = New System.Windows.Forms.CheckBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.TextBox25 = New System.Windows.Forms.TextBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.TextBox26 = New System.Windows.Forms.TextBox()
        Me.TextBox27 = New System.Windows.Forms.TextBox()
        Me.TextBox28 = New System.Windows.Forms.TextBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.TextBox29 = New System.Windows.Forms.TextBox()
        Me.TextBox30 = New System.Windows.Forms.TextBox()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.TextBox31 = New System.Windows.Forms.TextBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.TextBox32 = New System.Windows.Forms.TextBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.TextBox33 = New System.Windows.Forms.TextBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.TextBox34 = New System.Windows.Forms.TextBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.TextBox35 = New System.Windows.Forms.TextBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.TextBox36 = New System.Windows.Forms.TextBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.TextBox37 = New System.Windows.Forms.TextBox()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.TextBox38 = New System.Windows.Forms.TextBox()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.TextBox39 = New System.Windows.Forms.TextBox()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.TextBox40 = New System.Windows.Forms.TextBox()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.TextBox41 = New System.Windows.Forms.TextBox()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.TextBox42 = New System.Windows.Forms.TextBox()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.CheckBox11 = New System.Windows.Forms.CheckBox()
        Me.CheckBox12 = New System.Windows.Forms.CheckBox()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.CheckBox13 = New System.Windows.Forms.CheckBox()
        Me.CheckBox14 = New System.Windows.Forms.CheckBox()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.CheckBox15 = New System.Windows.Forms.CheckBox()
        Me.CheckBox16 = New System.Windows.Forms.CheckBox()
        Me.CheckBox17 = New System.Windows.Forms.CheckBox()
        Me.CheckBox18 = New System.Windows.Forms.CheckBox()
        Me.CheckBox19 = New System.Windows.Forms.CheckBox()
        Me.CheckBox20 = New System.Windows.Forms.CheckBox()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.TextBox43 = New System.Windows.Forms.TextBox()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.TextBox44 = New System.Windows.Forms.TextBox()
        Me.TextBox45 = New System.Windows.Forms.TextBox()
        Me.TextBox46 = New System.Windows.Forms.TextBox()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.TextBox47 = New System.Windows.Forms.TextBox()
        Me.TextBox48 = New System.Windows.Forms.TextBox()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.TabContInstall.SuspendLayout()
        Me.TabPageFontfarg.SuspendLayout()
        Me.grbBakgrund.SuspendLayout()
        Me.grbMenyFont.SuspendLayout()
        Me.grbFarg.SuspendLayout()
        Me.grbInmatningsFont.SuspendLayout()
        Me.grbLedTextFont.SuspendLayout()
        Me.TabPageKnappar.SuspendLayout()
        Me.grbHjalpfil.SuspendLayout()
        Me.grpFönster.SuspendLayout()
        Me.grbKnappar.SuspendLayout()
        Me.grbValfria.SuspendLayout()
        Me.TabPageInmatning.SuspendLayout()
        Me.grbAdoptiv.SuspendLayout()
        Me.gbxVisning.SuspendLayout()
        Me.gbxBackup.SuspendLayout()
        Me.gbxBilder.SuspendLayout()
        Me.gbxInmatningshjälp.SuspendLayout()
        Me.gbxNyDatabas.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabContInstall
        '
        Me.TabContInstall.Controls.Add(Me.TabPageFontfarg)
        Me.TabContInstall.Controls.Add(Me.TabPageKnappar)
        Me.TabContInstall.Controls.Add(Me.TabPageInmatning)
        Me.TabContInstall.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabContInstall.Location = New System.Drawing.Point(0, 24)
        Me.TabContInstall.Name = "TabContInstall"
        Me.TabContInstall.SelectedIndex = 0
        Me.TabContInstall.Size = New System.Drawing.Size(442, 489)
        Me.TabContInstall.TabIndex = 0
        '
        'TabPageFontfarg
        '
        Me.TabPageFontfarg.Controls.Add(Me.grbBakgrund)
        Me.TabPageFontfarg.Controls.Add(Me.grbMenyFont)
        Me.TabPageFontfarg.Controls.Add(Me.grbFarg)
        Me.TabPageFontfarg.Controls.Add(Me.grbInmatningsFont)
        Me.TabPageFontfarg.Controls.Add(Me.grbLedTextFont)
        Me.TabPageFontfarg.Location = New System.Drawing.Point(4, 22)
        Me.TabPageFontfarg.Name = "TabPageFontfarg"
        Me.TabPageFontfarg.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageFontfarg.Size = New System.Drawing.Size(434, 463)
        Me.TabPageFontfarg.TabIndex = 0
        Me.TabPageFontfarg.Text = "Font och Färg"
        Me.TabPageFontfarg.UseVisualStyleBackColor = True
        '
        'grbBakgrund
        '
        Me.grbBakgrund.BackColor = System.Drawing.SystemColors.Control
        Me.grbBakgrund.Controls.Add(Me.btnVäljBild)
        Me.grbBakgrund.Controls.Add(Me.comboBildLayout)
        Me.grbBakgrund.Controls.Add(Me.lblBildLayout)
        Me.grbBakgrund.Controls.Add(Me.rBtnIngenBild)
        Me.grbBakgrund.Controls.Add(Me.rBtnLogo)
        Me.grbBakgrund.Controls.Add(Me.btnBakgrund)
        Me.grbBakgrund.Controls.Add(Me.btnBakgrundAter)
        Me.grbBakgrund.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grbBakgrund.Location = New System.Drawing.Point(6, 364)
        Me.grbBakgrund.Name = "grbBakgrund"
        Me.grbBakgrund.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.grbBakgrund.Size = New System.Drawing.Size(416, 88)
        Me.grbBakgrund.TabIndex = 84
        Me.grbBakgrund.TabStop = False
        Me.grbBakgrund.Text = "Bakgrund"
        '
        'btnVäljBild
        '
        Me.btnVäljBild.BackColor = System.Drawing.SystemColors.Desktop
        Me.btnVäljBild.Location = New System.Drawing.Point(6, 55)
        Me.btnVäljBild.Name = "btnVäljBild"
        Me.btnVäljBild.Size = New System.Drawing.Size(85, 20)
        Me.btnVäljBild.TabIndex = 10
        Me.btnVäljBild.Text = "Välj bild"
        Me.btnVäljBild.UseVisualStyleBackColor = False
        '
        'comboBildLayout
        '
        Me.comboBildLayout.FormattingEnabled = True
        Me.comboBildLayout.Items.AddRange(New Object() {"Sida vid sida", "Enkel bild", "Zoom", "Utsträckt"})
        Me.comboBildLayout.Location = New System.Drawing.Point(96, 32)
        Me.comboBildLayout.Name = "comboBildLayout"
        Me.comboBildLayout.Size = New System.Drawing.Size(84, 21)
        Me.comboBildLayout.TabIndex = 9
        '
        'lblBildLayout
        '
        Me.lblBildLayout.AutoSize = True
        Me.lblBildLayout.Location = New System.Drawing.Point(93, 16)
        Me.lblBildLayout.Name = "lblBildLayout"
        Me.lblBildLayout.Size = New System.Drawing.Size(53, 13)
        Me.lblBildLayout.TabIndex = 8
        Me.lblBildLayout.Text = "Bildlayout"
        '
        'rBtnIngenBild
        '
        Me.rBtnIngenBild.AutoSize = True
        Me.rBtnIngenBild.Location = New System.Drawing.Point(7, 16)
        Me.rBtnIngenBild.Name = "rBtnIngenBild"
        Me.rBtnIngenBild.Size = New System.Drawing.Size(72, 17)
        Me.rBtnIngenBild.TabIndex = 6
        Me.rBtnIngenBild.TabStop = True
        Me.rBtnIngenBild.Text = "Ingen bild"
        Me.rBtnIngenBild.UseVisualStyleBackColor = True
        '
        'rBtnLogo
        '
        Me.rBtnLogo.AutoSize = True
        Me.rBtnLogo.Location = New System.Drawing.Point(7, 36)
        Me.rBtnLogo.Name = "rBtnLogo"
        Me.rBtnLogo.Size = New System.Drawing.Size(84, 17)
        Me.rBtnLogo.TabIndex = 5
        Me.rBtnLogo.TabStop = True
        Me.rBtnLogo.Text = "Branero logo"
        Me.rBtnLogo.UseVisualStyleBackColor = True
        '
        'btnBakgrund
        '
        Me.btnBakgrund.BackColor = System.Drawing.SystemColors.Control
        Me.btnBakgrund.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnBakgrund.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnBakgrund.Location = New System.Drawing.Point(204, 16)
        Me.btnBakgrund.Name = "btnBakgrund"
        Me.btnBakgrund.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnBakgrund.Size = New System.Drawing.Size(130, 56)
        Me.btnBakgrund.TabIndex = 3
        Me.btnBakgrund.Text = "Färg Bakgrund"
        Me.btnBakgrund.UseVisualStyleBackColor = False
        '
        'btnBakgrundAter
        '
        Me.btnBakgrundAter.BackColor = System.Drawing.SystemColors.Control
        Me.btnBakgrundAter.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnBakgrundAter.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnBakgrundAter.Location = New System.Drawing.Point(343, 16)
        Me.btnBakgrundAter.Name = "btnBakgrundAter"
        Me.btnBakgrundAter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnBakgrundAter.Size = New System.Drawing.Size(64, 56)
        Me.btnBakgrundAter.TabIndex = 4
        Me.btnBakgrundAter.Text = "Återställ"
        Me.btnBakgrundAter.UseVisualStyleBackColor = False
        '
        'grbMenyFont
        '
        Me.grbMenyFont.BackColor = System.Drawing.SystemColors.Control
        Me.grbMenyFont.Controls.Add(Me.btnMenyFont)
        Me.grbMenyFont.Controls.Add(Me.btnMenyFontAter)
        Me.grbMenyFont.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grbMenyFont.Location = New System.Drawing.Point(8, 9)
        Me.grbMenyFont.Name = "grbMenyFont"
        Me.grbMenyFont.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.grbMenyFont.Size = New System.Drawing.Size(416, 80)
        Me.grbMenyFont.TabIndex = 62
        Me.grbMenyFont.TabStop = False
        Me.grbMenyFont.Text = "Menyfont"
        '
        'btnMenyFont
        '
        Me.btnMenyFont.BackColor = System.Drawing.SystemColors.Control
        Me.btnMenyFont.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnMenyFont.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnMenyFont.Location = New System.Drawing.Point(6, 16)
        Me.btnMenyFont.Name = "btnMenyFont"
        Me.btnMenyFont.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnMenyFont.Size = New System.Drawing.Size(328, 56)
        Me.btnMenyFont.TabIndex = 3
        Me.btnMenyFont.Text = "Ändra font"
        Me.btnMenyFont.UseVisualStyleBackColor = False
        '
        'btnMenyFontAter
        '
        Me.btnMenyFontAter.BackColor = System.Drawing.SystemColors.Control
        Me.btnMenyFontAter.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnMenyFontAter.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnMenyFontAter.Location = New System.Drawing.Point(344, 16)
        Me.btnMenyFontAter.Name = "btnMenyFontAter"
        Me.btnMenyFontAter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnMenyFontAter.Size = New System.Drawing.Size(64, 56)
        Me.btnMenyFontAter.TabIndex = 4
        Me.btnMenyFontAter.Text = "Återställ"
        Me.btnMenyFontAter.UseVisualStyleBackColor = False
        '
        'grbFarg
        '
        Me.grbFarg.BackColor = System.Drawing.SystemColors.Control
        Me.grbFarg.Controls.Add(Me.btnfarg4)
        Me.grbFarg.Controls.Add(Me.btnfarg3)
        Me.grbFarg.Controls.Add(Me.btnfarg2)
        Me.grbFarg.Controls.Add(Me.btnfarg1)
        Me.grbFarg.Controls.Add(Me.btnfarg0)
        Me.grbFarg.Controls.Add(Me.btnFargAter)
        Me.grbFarg.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grbFarg.Location = New System.Drawing.Point(8, 267)
        Me.grbFarg.Name = "grbFarg"
        Me.grbFarg.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.grbFarg.Size = New System.Drawing.Size(416, 80)
        Me.grbFarg.TabIndex = 61
        Me.grbFarg.TabStop = False
        Me.grbFarg.Text = "Färger"
        '
        'btnfarg4
        '
        Me.btnfarg4.BackColor = System.Drawing.Color.White
        Me.btnfarg4.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnfarg4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnfarg4.Location = New System.Drawing.Point(270, 16)
        Me.btnfarg4.Name = "btnfarg4"
        Me.btnfarg4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnfarg4.Size = New System.Drawing.Size(64, 56)
        Me.btnfarg4.TabIndex = 11
        Me.btnfarg4.Text = "5"
        Me.btnfarg4.UseVisualStyleBackColor = False
        '
        'btnfarg3
        '
        Me.btnfarg3.BackColor = System.Drawing.Color.LightGray
        Me.btnfarg3.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnfarg3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnfarg3.Location = New System.Drawing.Point(204, 16)
        Me.btnfarg3.Name = "btnfarg3"
        Me.btnfarg3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnfarg3.Size = New System.Drawing.Size(64, 56)
        Me.btnfarg3.TabIndex = 10
        Me.btnfarg3.Text = "4"
        Me.btnfarg3.UseVisualStyleBackColor = False
        '
        'btnfarg2
        '
        Me.btnfarg2.BackColor = System.Drawing.Color.LightYellow
        Me.btnfarg2.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnfarg2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnfarg2.Location = New System.Drawing.Point(138, 16)
        Me.btnfarg2.Name = "btnfarg2"
        Me.btnfarg2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnfarg2.Size = New System.Drawing.Size(64, 56)
        Me.btnfarg2.TabIndex = 9
        Me.btnfarg2.Text = "3"
        Me.btnfarg2.UseVisualStyleBackColor = False
        '
        'btnfarg1
        '
        Me.btnfarg1.BackColor = System.Drawing.Color.Honeydew
        Me.btnfarg1.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnfarg1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnfarg1.Location = New System.Drawing.Point(72, 16)
        Me.btnfarg1.Name = "btnfarg1"
        Me.btnfarg1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnfarg1.Size = New System.Drawing.Size(64, 56)
        Me.btnfarg1.TabIndex = 8
        Me.btnfarg1.Text = "2"
        Me.btnfarg1.UseVisualStyleBackColor = False
        '
        'btnfarg0
        '
        Me.btnfarg0.BackColor = System.Drawing.Color.LightCyan
        Me.btnfarg0.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnfarg0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnfarg0.Location = New System.Drawing.Point(7, 16)
        Me.btnfarg0.Name = "btnfarg0"
        Me.btnfarg0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnfarg0.Size = New System.Drawing.Size(64, 56)
        Me.btnfarg0.TabIndex = 7
        Me.btnfarg0.Text = "1"
        Me.btnfarg0.UseVisualStyleBackColor = False
        '
        'btnFargAter
        '
        Me.btnFargAter.BackColor = System.Drawing.SystemColors.Control
        Me.btnFargAter.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnFargAter.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnFargAter.Location = New System.Drawing.Point(342, 16)
        Me.btnFargAter.Name = "btnFargAter"
        Me.btnFargAter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnFargAter.Size = New System.Drawing.Size(64, 56)
        Me.btnFargAter.TabIndex = 12
        Me.btnFargAter.Text = "Återställ"
        Me.btnFargAter.UseVisualStyleBackColor = False
        '
        'grbInmatningsFont
        '
        Me.grbInmatningsFont.BackColor = System.Drawing.SystemColors.Control
        Me.grbInmatningsFont.Controls.Add(Me.btnInmatningsFontAter)
        Me.grbInmatningsFont.Controls.Add(Me.btnInmatningsFont)
        Me.grbInmatningsFont.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grbInmatningsFont.Location = New System.Drawing.Point(8, 181)
        Me.grbInmatningsFont.Name = "grbInmatningsFont"
        Me.grbInmatningsFont.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.grbInmatningsFont.Size = New System.Drawing.Size(416, 80)
        Me.grbInmatningsFont.TabIndex = 60
        Me.grbInmatningsFont.TabStop = False
        Me.grbInmatningsFont.Text = "Inmatningsfont"
        '
        'btnInmatningsFontAter
        '
        Me.btnInmatningsFontAter.BackColor = System.Drawing.SystemColors.Control
        Me.btnInmatningsFontAter.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnInmatningsFontAter.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnInmatningsFontAter.Location = New System.Drawing.Point(342, 16)
        Me.btnInmatningsFontAter.Name = "btnInmatningsFontAter"
        Me.btnInmatningsFontAter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnInmatningsFontAter.Size = New System.Drawing.Size(64, 56)
        Me.btnInmatningsFontAter.TabIndex = 6
        Me.btnInmatningsFontAter.Text = "Återställ"
        Me.btnInmatningsFontAter.UseVisualStyleBackColor = False
        '
        'btnInmatningsFont
        '
        Me.btnInmatningsFont.BackColor = System.Drawing.SystemColors.Control
        Me.btnInmatningsFont.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnInmatningsFont.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnInmatningsFont.Location = New System.Drawing.Point(7, 16)
        Me.btnInmatningsFont.Name = "btnInmatningsFont"
        Me.btnInmatningsFont.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnInmatningsFont.Size = New System.Drawing.Size(328, 56)
        Me.btnInmatningsFont.TabIndex = 5
        Me.btnInmatningsFont.Text = "Ändra font"
        Me.btnInmatningsFont.UseVisualStyleBackColor = False
        '
        'grbLedTextFont
        '
        Me.grbLedTextFont.BackColor = System.Drawing.SystemColors.Control
        Me.grbLedTextFont.Controls.Add(Me.btnLedTextFont)
        Me.grbLedTextFont.Controls.Add(Me.btnLedTextFontAter)
        Me.grbLedTextFont.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grbLedTextFont.Location = New System.Drawing.Point(3, 95)
        Me.grbLedTextFont.Name = "grbLedTextFont"
        Me.grbLedTextFont.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.grbLedTextFont.Size = New System.Drawing.Size(416, 80)
        Me.grbLedTextFont.TabIndex = 59
        Me.grbLedTextFont.TabStop = False
        Me.grbLedTextFont.Text = "Ledtextfont"
        '
        'btnLedTextFont
        '
        Me.btnLedTextFont.BackColor = System.Drawing.SystemColors.Control
        Me.btnLedTextFont.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnLedTextFont.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnLedTextFont.Location = New System.Drawing.Point(6, 16)
        Me.btnLedTextFont.Name = "btnLedTextFont"
        Me.btnLedTextFont.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnLedTextFont.Size = New System.Drawing.Size(328, 56)
        Me.btnLedTextFont.TabIndex = 3
        Me.btnLedTextFont.Text = "Ändra font"
        Me.btnLedTextFont.UseVisualStyleBackColor = False
        '
        'btnLedTextFontAter
        '
        Me.btnLedTextFontAter.BackColor = System.Drawing.SystemColors.Control
        Me.btnLedTextFontAter.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnLedTextFontAter.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnLedTextFontAter.Location = New System.Drawing.Point(344, 16)
        Me.btnLedTextFontAter.Name = "btnLedTextFontAter"
        Me.btnLedTextFontAter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnLedTextFontAter.Size = New System.Drawing.Size(64, 56)
        Me.btnLedTextFontAter.TabIndex = 4
        Me.btnLedTextFontAter.Text = "Återställ"
        Me.btnLedTextFontAter.UseVisualStyleBackColor = False
        '
        'TabPageKnappar
        '
        Me.TabPageKnappar.Controls.Add(Me.grbHjalpfil)
        Me.TabPageKnappar.Controls.Add(Me.grpFönster)
        Me.TabPageKnappar.Controls.Add(Me.grbKnappar)
        Me.TabPageKnappar.Controls.Add(Me.grbValfria)
        Me.TabPageKnappar.Location = New System.Drawing.Point(4, 22)
        Me.TabPageKnappar.Name = "TabPageKnappar"
        Me.TabPageKnappar.Size = New System.Drawing.Size(434, 463)
        Me.TabPageKnappar.TabIndex = 3
        Me.TabPageKnappar.Text = "Fönster och Knappar "
        Me.TabPageKnappar.UseVisualStyleBackColor = True
        '
        'grbHjalpfil
        '
        Me.grbHjalpfil.Controls.Add(Me.tboxLocal)
        Me.grbHjalpfil.Controls.Add(Me.tboxWeb)
        Me.grbHjalpfil.Controls.Add(Me.rbLocal)
        Me.grbHjalpfil.Controls.Add(Me.rbWeb)
        Me.grbHjalpfil.Location = New System.Drawing.Point(9, 70)
        Me.grbHjalpfil.Name = "grbHjalpfil"
        Me.grbHjalpfil.Size = New System.Drawing.Size(417, 72)
        Me.grbHjalpfil.TabIndex = 172
        Me.grbHjalpfil.TabStop = False
        Me.grbHjalpfil.Text = "Hjälpfil"
        '
        'tboxLocal
        '
        Me.tboxLocal.Location = New System.Drawing.Point(70, 46)
        Me.tboxLocal.Name = "tboxLocal"
        Me.tboxLocal.Size = New System.Drawing.Size(341, 21)
        Me.tboxLocal.TabIndex = 3
        '
        'tboxWeb
        '
        Me.tboxWeb.Location = New System.Drawing.Point(70, 21)
        Me.tboxWeb.Name = "tboxWeb"
        Me.tboxWeb.Size = New System.Drawing.Size(341, 21)
        Me.tboxWeb.TabIndex = 2
        '
        'rbLocal
        '
        Me.rbLocal.AutoSize = True
        Me.rbLocal.Location = New System.Drawing.Point(11, 45)
        Me.rbLocal.Name = "rbLocal"
        Me.rbLocal.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.rbLocal.Size = New System.Drawing.Size(53, 17)
        Me.rbLocal.TabIndex = 1
        Me.rbLocal.TabStop = True
        Me.rbLocal.Text = "Lokalt"
        Me.rbLocal.UseVisualStyleBackColor = True
        '
        'rbWeb
        '
        Me.rbWeb.AutoSize = True
        Me.rbWeb.Location = New System.Drawing.Point(17, 21)
        Me.rbWeb.Name = "rbWeb"
        Me.rbWeb.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.rbWeb.Size = New System.Drawing.Size(47, 17)
        Me.rbWeb.TabIndex = 0
        Me.rbWeb.TabStop = True
        Me.rbWeb.Text = "Web"
        Me.rbWeb.UseVisualStyleBackColor = True
        '
        'grpFönster
        '
        Me.grpFönster.Controls.Add(Me.ChkBoxSplash)
        Me.grpFönster.Controls.Add(Me.ComboWindowSizeAP)
        Me.grpFönster.Controls.Add(Me.lblStorlekAP)
        Me.grpFönster.Controls.Add(Me.ComboWindowSize)
        Me.grpFönster.Controls.Add(Me.lblStorlekFönster)
        Me.grpFönster.Location = New System.Drawing.Point(8, 3)
        Me.grpFönster.Name = "grpFönster"
        Me.grpFönster.Size = New System.Drawing.Size(418, 67)
        Me.grpFönster.TabIndex = 171
        Me.grpFönster.TabStop = False
        Me.grpFönster.Text = "Fönster - Storlek"
        '
        'ChkBoxSplash
        '
        Me.ChkBoxSplash.AutoSize = True
        Me.ChkBoxSplash.Location = New System.Drawing.Point(11, 47)
        Me.ChkBoxSplash.Name = "ChkBoxSplash"
        Me.ChkBoxSplash.Size = New System.Drawing.Size(106, 17)
        Me.ChkBoxSplash.TabIndex = 163
        Me.ChkBoxSplash.Text = "Visa startfönster"
        Me.ChkBoxSplash.UseVisualStyleBackColor = True
        '
        'ComboWindowSizeAP
        '
        Me.ComboWindowSizeAP.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ComboWindowSizeAP.FormattingEnabled = True
        Me.ComboWindowSizeAP.Location = New System.Drawing.Point(10, 20)
        Me.ComboWindowSizeAP.MaxDropDownItems = 17
        Me.ComboWindowSizeAP.Name = "ComboWindowSizeAP"
        Me.ComboWindowSizeAP.Size = New System.Drawing.Size(120, 21)
        Me.ComboWindowSizeAP.TabIndex = 161
        '
        'lblStorlekAP
        '
        Me.lblStorlekAP.BackColor = System.Drawing.SystemColors.Control
        Me.lblStorlekAP.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblStorlekAP.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblStorlekAP.Location = New System.Drawing.Point(130, 23)
        Me.lblStorlekAP.Name = "lblStorlekAP"
        Me.lblStorlekAP.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblStorlekAP.Size = New System.Drawing.Size(87, 16)
        Me.lblStorlekAP.TabIndex = 162
        Me.lblStorlekAP.Text = "Aktuell Person"
        Me.lblStorlekAP.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ComboWindowSize
        '
        Me.ComboWindowSize.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ComboWindowSize.FormattingEnabled = True
        Me.ComboWindowSize.Location = New System.Drawing.Point(234, 20)
        Me.ComboWindowSize.MaxDropDownItems = 17
        Me.ComboWindowSize.Name = "ComboWindowSize"
        Me.ComboWindowSize.Size = New System.Drawing.Size(120, 21)
        Me.ComboWindowSize.TabIndex = 95
        '
        'lblStorlekFönster
        '
        Me.lblStorlekFönster.BackColor = System.Drawing.SystemColors.Control
        Me.lblStorlekFönster.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblStorlekFönster.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblStorlekFönster.Location = New System.Drawing.Point(353, 21)
        Me.lblStorlekFönster.Name = "lblStorlekFönster"
        Me.lblStorlekFönster.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblStorlekFönster.Size = New System.Drawing.Size(46, 16)
        Me.lblStorlekFönster.TabIndex = 96
        Me.lblStorlekFönster.Text = "Övriga"
        Me.lblStorlekFönster.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'grbKnappar
        '
        Me.grbKnappar.Controls.Add(Me.tStripDemo)
        Me.grbKnappar.Controls.Add(Me.cmbKnappStorlek)
        Me.grbKnappar.Controls.Add(Me.lblKnappStorlek)
        Me.grbKnappar.Controls.Add(Me.chkKnapprad)
        Me.grbKnappar.Location = New System.Drawing.Point(9, 142)
        Me.grbKnappar.Name = "grbKnappar"
        Me.grbKnappar.Size = New System.Drawing.Size(416, 68)
        Me.grbKnappar.TabIndex = 170
        Me.grbKnappar.TabStop = False
        Me.grbKnappar.Text = "Knappar"
        '
        'tStripDemo
        '
        Me.tStripDemo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tStripDemo.AutoSize = False
        Me.tStripDemo.Dock = System.Windows.Forms.DockStyle.None
        Me.tStripDemo.Location = New System.Drawing.Point(275, 17)
        Me.tStripDemo.Name = "tStripDemo"
        Me.tStripDemo.Size = New System.Drawing.Size(132, 38)
        Me.tStripDemo.TabIndex = 171
        Me.tStripDemo.Text = "ToolStrip1"
        '
        'cmbKnappStorlek
        '
        Me.cmbKnappStorlek.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbKnappStorlek.FormattingEnabled = True
        Me.cmbKnappStorlek.Location = New System.Drawing.Point(184, 40)
        Me.cmbKnappStorlek.MaxDropDownItems = 17
        Me.cmbKnappStorlek.Name = "cmbKnappStorlek"
        Me.cmbKnappStorlek.Size = New System.Drawing.Size(70, 21)
        Me.cmbKnappStorlek.TabIndex = 169
        '
        'lblKnappStorlek
        '
        Me.lblKnappStorlek.BackColor = System.Drawing.SystemColors.Control
        Me.lblKnappStorlek.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblKnappStorlek.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblKnappStorlek.Location = New System.Drawing.Point(181, 17)
        Me.lblKnappStorlek.Name = "lblKnappStorlek"
        Me.lblKnappStorlek.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblKnappStorlek.Size = New System.Drawing.Size(82, 20)
        Me.lblKnappStorlek.TabIndex = 170
        Me.lblKnappStorlek.Text = "Knappstorlek"
        Me.lblKnappStorlek.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkKnapprad
        '
        Me.chkKnapprad.BackColor = System.Drawing.SystemColors.Control
        Me.chkKnapprad.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkKnapprad.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkKnapprad.Location = New System.Drawing.Point(11, 18)
        Me.chkKnapprad.Name = "chkKnapprad"
        Me.chkKnapprad.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkKnapprad.Size = New System.Drawing.Size(120, 20)
        Me.chkKnapprad.TabIndex = 168
        Me.chkKnapprad.Text = "Knapprad"
        Me.chkKnapprad.UseVisualStyleBackColor = False
        '
        'grbValfria
        '
        Me.grbValfria.Controls.Add(Me.btnKnapp9)
        Me.grbValfria.Controls.Add(Me.txtTextKnapp9)
        Me.grbValfria.Controls.Add(Me.txtFunkKnapp9)
        Me.grbValfria.Controls.Add(Me.btnKnapp8)
        Me.grbValfria.Controls.Add(Me.txtTextKnapp8)
        Me.grbValfria.Controls.Add(Me.txtFunkKnapp8)
        Me.grbValfria.Controls.Add(Me.btnKnapp7)
        Me.grbValfria.Controls.Add(Me.txtTextKnapp7)
        Me.grbValfria.Controls.Add(Me.txtFunkKnapp7)
        Me.grbValfria.Controls.Add(Me.btnKnapp6)
        Me.grbValfria.Controls.Add(Me.txtTextKnapp6)
        Me.grbValfria.Controls.Add(Me.txtFunkKnapp6)
        Me.grbValfria.Controls.Add(Me.btnKnapp5)
        Me.grbValfria.Controls.Add(Me.txtTextKnapp5)
        Me.grbValfria.Controls.Add(Me.txtFunkKnapp5)
        Me.grbValfria.Controls.Add(Me.btnKnapp4)
        Me.grbValfria.Controls.Add(Me.txtTextKnapp4)
        Me.grbValfria.Controls.Add(Me.txtFunkKnapp4)
        Me.grbValfria.Controls.Add(Me.btnKnapp3)
        Me.grbValfria.Controls.Add(Me.txtTextKnapp3)
        Me.grbValfria.Controls.Add(Me.txtFunkKnapp3)
        Me.grbValfria.Controls.Add(Me.btnKnapp2)
        Me.grbValfria.Controls.Add(Me.txtTextKnapp2)
        Me.grbValfria.Controls.Add(Me.txtFunkKnapp2)
        Me.grbValfria.Controls.Add(Me.Label8)
        Me.grbValfria.Controls.Add(Me.Label7)
        Me.grbValfria.Controls.Add(Me.btnKnapp1)
        Me.grbValfria.Controls.Add(Me.txtTextKnapp1)
        Me.grbValfria.Controls.Add(Me.txtFunkKnapp1)
        Me.grbValfria.Location = New System.Drawing.Point(8, 211)
        Me.grbValfria.Name = "grbValfria"
        Me.grbValfria.Size = New System.Drawing.Size(418, 249)
        Me.grbValfria.TabIndex = 165
        Me.grbValfria.TabStop = False
        Me.grbValfria.Text = "Valfria knappar"
        '
        'btnKnapp9
        '
        Me.btnKnapp9.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.btnKnapp9.Image = My.Resources.ResourceAna.jpgA9
        Me.btnKnapp9.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnKnapp9.Location = New System.Drawing.Point(7, 224)
        Me.btnKnapp9.Name = "btnKnapp9"
        Me.btnKnapp9.Size = New System.Drawing.Size(22, 22)
        Me.btnKnapp9.TabIndex = 38
        Me.btnKnapp9.Text = "9"
        Me.btnKnapp9.UseVisualStyleBackColor = True
        '
        'txtTextKnapp9
        '
        Me.txtTextKnapp9.Location = New System.Drawing.Point(317, 224)
        Me.txtTextKnapp9.Name = "txtTextKnapp9"
        Me.txtTextKnapp9.Size = New System.Drawing.Size(90, 21)
        Me.txtTextKnapp9.TabIndex = 40
        '
        'txtFunkKnapp9
        '
        Me.txtFunkKnapp9.AllowDrop = True
        Me.txtFunkKnapp9.Location = New System.Drawing.Point(29, 224)
        Me.txtFunkKnapp9.Name = "txtFunkKnapp9"
        Me.txtFunkKnapp9.Size = New System.Drawing.Size(288, 21)
        Me.txtFunkKnapp9.TabIndex = 39
        '
        'btnKnapp8
        '
        Me.btnKnapp8.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.btnKnapp8.Image = My.Resources.ResourceAna.jpgA8
        Me.btnKnapp8.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnKnapp8.Location = New System.Drawing.Point(7, 200)
        Me.btnKnapp8.Name = "btnKnapp8"
        Me.btnKnapp8.Size = New System.Drawing.Size(22, 22)
        Me.btnKnapp8.TabIndex = 35
        Me.btnKnapp8.Text = "8"
        Me.btnKnapp8.UseVisualStyleBackColor = True
        '
        'txtTextKnapp8
        '
        Me.txtTextKnapp8.Location = New System.Drawing.Point(317, 200)
        Me.txtTextKnapp8.Name = "txtTextKnapp8"
        Me.txtTextKnapp8.Size = New System.Drawing.Size(90, 21)
        Me.txtTextKnapp8.TabIndex = 37
        '
        'txtFunkKnapp8
        '
        Me.txtFunkKnapp8.AllowDrop = True
        Me.txtFunkKnapp8.Location = New System.Drawing.Point(29, 200)
        Me.txtFunkKnapp8.Name = "txtFunkKnapp8"
        Me.txtFunkKnapp8.Size = New System.Drawing.Size(288, 21)
        Me.txtFunkKnapp8.TabIndex = 36
        '
        'btnKnapp7
        '
        Me.btnKnapp7.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.btnKnapp7.Image = My.Resources.ResourceAna.jpgA7
        Me.btnKnapp7.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnKnapp7.Location = New System.Drawing.Point(7, 176)
        Me.btnKnapp7.Name = "btnKnapp7"
        Me.btnKnapp7.Size = New System.Drawing.Size(22, 22)
        Me.btnKnapp7.TabIndex = 32
        Me.btnKnapp7.Text = "7"
        Me.btnKnapp7.UseVisualStyleBackColor = True
        '
        'txtTextKnapp7
        '
        Me.txtTextKnapp7.Location = New System.Drawing.Point(317, 176)
        Me.txtTextKnapp7.Name = "txtTextKnapp7"
        Me.txtTextKnapp7.Size = New System.Drawing.Size(90, 21)
        Me.txtTextKnapp7.TabIndex = 34
        '
        'txtFunkKnapp7
        '
        Me.txtFunkKnapp7.AllowDrop = True
        Me.txtFunkKnapp7.Location = New System.Drawing.Point(29, 176)
        Me.txtFunkKnapp7.Name = "txtFunkKnapp7"
        Me.txtFunkKnapp7.Size = New System.Drawing.Size(288, 21)
        Me.txtFunkKnapp7.TabIndex = 33
        '
        'btnKnapp6
        '
        Me.btnKnapp6.Image = My.Resources.ResourceAna.jpgA6
        Me.btnKnapp6.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnKnapp6.Location = New System.Drawing.Point(7, 152)
        Me.btnKnapp6.Name = "btnKnapp6"
        Me.btnKnapp6.Size = New System.Drawing.Size(22, 22)
        Me.btnKnapp6.TabIndex = 29
        Me.btnKnapp6.Text = "6"
        Me.btnKnapp6.UseVisualStyleBackColor = True
        '
        'txtTextKnapp6
        '
        Me.txtTextKnapp6.Location = New System.Drawing.Point(317, 152)
        Me.txtTextKnapp6.Name = "txtTextKnapp6"
        Me.txtTextKnapp6.Size = New System.Drawing.Size(90, 21)
        Me.txtTextKnapp6.TabIndex = 31
        '
        'txtFunkKnapp6
        '
        Me.txtFunkKnapp6.AllowDrop = True
        Me.txtFunkKnapp6.Location = New System.Drawing.Point(29, 152)
        Me.txtFunkKnapp6.Name = "txtFunkKnapp6"
        Me.txtFunkKnapp6.Size = New System.Drawing.Size(288, 21)
        Me.txtFunkKnapp6.TabIndex = 30
        '
        'btnKnapp5
        '
        Me.btnKnapp5.Image = My.Resources.ResourceAna.jpgA5
        Me.btnKnapp5.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnKnapp5.Location = New System.Drawing.Point(7, 128)
        Me.btnKnapp5.Name = "btnKnapp5"
        Me.btnKnapp5.Size = New System.Drawing.Size(22, 22)
        Me.btnKnapp5.TabIndex = 26
        Me.btnKnapp5.Text = "5"
        Me.btnKnapp5.UseVisualStyleBackColor = True
        '
        'txtTextKnapp5
        '
        Me.txtTextKnapp5.Location = New System.Drawing.Point(317, 128)
        Me.txtTextKnapp5.Name = "txtTextKnapp5"
        Me.txtTextKnapp5.Size = New System.Drawing.Size(90, 21)
        Me.txtTextKnapp5.TabIndex = 28
        '
        'txtFunkKnapp5
        '
        Me.txtFunkKnapp5.AllowDrop = True
        Me.txtFunkKnapp5.Location = New System.Drawing.Point(29, 128)
        Me.txtFunkKnapp5.Name = "txtFunkKnapp5"
        Me.txtFunkKnapp5.Size = New System.Drawing.Size(288, 21)
        Me.txtFunkKnapp5.TabIndex = 27
        '
        'btnKnapp4
        '
        Me.btnKnapp4.Image = My.Resources.ResourceAna.jpgA4
        Me.btnKnapp4.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnKnapp4.Location = New System.Drawing.Point(7, 104)
        Me.btnKnapp4.Name = "btnKnapp4"
        Me.btnKnapp4.Size = New System.Drawing.Size(22, 22)
        Me.btnKnapp4.TabIndex = 23
        Me.btnKnapp4.Text = "4"
        Me.btnKnapp4.UseVisualStyleBackColor = True
        '
        'txtTextKnapp4
        '
        Me.txtTextKnapp4.Location = New System.Drawing.Point(317, 104)
        Me.txtTextKnapp4.Name = "txtTextKnapp4"
        Me.txtTextKnapp4.Size = New System.Drawing.Size(90, 21)
        Me.txtTextKnapp4.TabIndex = 25
        '
        'txtFunkKnapp4
        '
        Me.txtFunkKnapp4.AllowDrop = True
        Me.txtFunkKnapp4.Location = New System.Drawing.Point(29, 104)
        Me.txtFunkKnapp4.Name = "txtFunkKnapp4"
        Me.txtFunkKnapp4.Size = New System.Drawing.Size(288, 21)
        Me.txtFunkKnapp4.TabIndex = 24
        '
        'btnKnapp3
        '
        Me.btnKnapp3.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.btnKnapp3.Image = My.Resources.ResourceAna.jpgA3
        Me.btnKnapp3.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnKnapp3.Location = New System.Drawing.Point(7, 80)
        Me.btnKnapp3.Name = "btnKnapp3"
        Me.btnKnapp3.Size = New System.Drawing.Size(22, 22)
        Me.btnKnapp3.TabIndex = 20
        Me.btnKnapp3.Text = "3"
        Me.btnKnapp3.UseVisualStyleBackColor = True
        '
        'txtTextKnapp3
        '
        Me.txtTextKnapp3.Location = New System.Drawing.Point(317, 80)
        Me.txtTextKnapp3.Name = "txtTextKnapp3"
        Me.txtTextKnapp3.Size = New System.Drawing.Size(90, 21)
        Me.txtTextKnapp3.TabIndex = 22
        '
        'txtFunkKnapp3
        '
        Me.txtFunkKnapp3.AllowDrop = True
        Me.txtFunkKnapp3.Location = New System.Drawing.Point(29, 80)
        Me.txtFunkKnapp3.Name = "txtFunkKnapp3"
        Me.txtFunkKnapp3.Size = New System.Drawing.Size(288, 21)
        Me.txtFunkKnapp3.TabIndex = 21
        '
        'btnKnapp2
        '
        Me.btnKnapp2.Image = My.Resources.ResourceAna.jpgA2
        Me.btnKnapp2.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnKnapp2.Location = New System.Drawing.Point(7, 56)
        Me.btnKnapp2.Name = "btnKnapp2"
        Me.btnKnapp2.Size = New System.Drawing.Size(22, 22)
        Me.btnKnapp2.TabIndex = 17
        Me.btnKnapp2.Text = "2"
        Me.btnKnapp2.UseVisualStyleBackColor = True
        '
        'txtTextKnapp2
        '
        Me.txtTextKnapp2.Location = New System.Drawing.Point(317, 56)
        Me.txtTextKnapp2.Name = "txtTextKnapp2"
        Me.txtTextKnapp2.Size = New System.Drawing.Size(90, 21)
        Me.txtTextKnapp2.TabIndex = 19
        '
        'txtFunkKnapp2
        '
        Me.txtFunkKnapp2.AllowDrop = True
        Me.txtFunkKnapp2.Location = New System.Drawing.Point(29, 56)
        Me.txtFunkKnapp2.Name = "txtFunkKnapp2"
        Me.txtFunkKnapp2.Size = New System.Drawing.Size(288, 21)
        Me.txtFunkKnapp2.TabIndex = 18
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(321, 16)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(29, 13)
        Me.Label8.TabIndex = 169
        Me.Label8.Text = "Text"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(33, 16)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(48, 13)
        Me.Label7.TabIndex = 168
        Me.Label7.Text = "Funktion"
        '
        'btnKnapp1
        '
        Me.btnKnapp1.Image = My.Resources.ResourceAna.jpgA1
        Me.btnKnapp1.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnKnapp1.Location = New System.Drawing.Point(6, 32)
        Me.btnKnapp1.Name = "btnKnapp1"
        Me.btnKnapp1.Size = New System.Drawing.Size(22, 22)
        Me.btnKnapp1.TabIndex = 14
        Me.btnKnapp1.Text = "1"
        Me.btnKnapp1.UseVisualStyleBackColor = True
        '
        'txtTextKnapp1
        '
        Me.txtTextKnapp1.Location = New System.Drawing.Point(317, 32)
        Me.txtTextKnapp1.Name = "txtTextKnapp1"
        Me.txtTextKnapp1.Size = New System.Drawing.Size(90, 21)
        Me.txtTextKnapp1.TabIndex = 16
        '
        'txtFunkKnapp1
        '
        Me.txtFunkKnapp1.AllowDrop = True
        Me.txtFunkKnapp1.Location = New System.Drawing.Point(29, 32)
        Me.txtFunkKnapp1.Name = "txtFunkKnapp1"
        Me.txtFunkKnapp1.Size = New System.Drawing.Size(288, 21)
        Me.txtFunkKnapp1.TabIndex = 15
        '
        'TabPageInmatning
        '
        Me.TabPageInmatning.Controls.Add(Me.grbAdoptiv)
        Me.TabPageInmatning.Controls.Add(Me.gbxVisning)
        Me.TabPageInmatning.Controls.Add(Me.gbxBackup)
        Me.TabPageInmatning.Controls.Add(Me.gbxBilder)
        Me.TabPageInmatning.Controls.Add(Me.gbxInmatningshjälp)
        Me.TabPageInmatning.Controls.Add(Me.gbxNyDatabas)
        Me.TabPageInmatning.Location = New System.Drawing.Point(4, 22)
        Me.TabPageInmatning.Name = "TabPageInmatning"
        Me.TabPageInmatning.Size = New System.Drawing.Size(434, 463)
        Me.TabPageInmatning.TabIndex = 2
        Me.TabPageInmatning.Text = "Inmatning"
        Me.TabPageInmatning.UseVisualStyleBackColor = True
        '
        'grbAdoptiv
        '
        Me.grbAdoptiv.Controls.Add(Me.comboFosterFarg)
        Me.grbAdoptiv.Controls.Add(Me.chkFosterbarn)
        Me.grbAdoptiv.Controls.Add(Me.txtFosterbarn)
        Me.grbAdoptiv.Location = New System.Drawing.Point(9, 207)
        Me.grbAdoptiv.Name = "grbAdoptiv"
        Me.grbAdoptiv.Size = New System.Drawing.Size(412, 40)
        Me.grbAdoptiv.TabIndex = 183
        Me.grbAdoptiv.TabStop = False
        Me.grbAdoptiv.Text = "Adoptivbarn"
        '
        'comboFosterFarg
        '
        Me.comboFosterFarg.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.comboFosterFarg.FormattingEnabled = True
        Me.comboFosterFarg.ItemHeight = 18
        Me.comboFosterFarg.Location = New System.Drawing.Point(291, 12)
        Me.comboFosterFarg.MaxDropDownItems = 18
        Me.comboFosterFarg.Name = "comboFosterFarg"
        Me.comboFosterFarg.Size = New System.Drawing.Size(113, 24)
        Me.comboFosterFarg.TabIndex = 177
        '
        'chkFosterbarn
        '
        Me.chkFosterbarn.BackColor = System.Drawing.SystemColors.Control
        Me.chkFosterbarn.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkFosterbarn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkFosterbarn.Location = New System.Drawing.Point(8, 16)
        Me.chkFosterbarn.Name = "chkFosterbarn"
        Me.chkFosterbarn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkFosterbarn.Size = New System.Drawing.Size(142, 18)
        Me.chkFosterbarn.TabIndex = 172
        Me.chkFosterbarn.Text = "Adoptiv/Foster-barn"
        Me.chkFosterbarn.UseVisualStyleBackColor = False
        '
        'txtFosterbarn
        '
        Me.txtFosterbarn.AcceptsReturn = True
        Me.txtFosterbarn.BackColor = System.Drawing.Color.LightYellow
        Me.txtFosterbarn.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFosterbarn.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFosterbarn.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFosterbarn.Location = New System.Drawing.Point(160, 16)
        Me.txtFosterbarn.MaxLength = 0
        Me.txtFosterbarn.Name = "txtFosterbarn"
        Me.txtFosterbarn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFosterbarn.Size = New System.Drawing.Size(113, 20)
        Me.txtFosterbarn.TabIndex = 173
        Me.txtFosterbarn.Text = "(Adoptivbarn)"
        '
        'gbxVisning
        '
        Me.gbxVisning.Controls.Add(Me.comboForslagFarg)
        Me.gbxVisning.Controls.Add(Me.comboMarkFarg)
        Me.gbxVisning.Controls.Add(Me.lblFörslagsfärg)
        Me.gbxVisning.Controls.Add(Me.lblMarkeringsfärg)
        Me.gbxVisning.Controls.Add(Me.lblInmat17)
        Me.gbxVisning.Controls.Add(Me.lblInmat16)
        Me.gbxVisning.Controls.Add(Me.txtInmat11)
        Me.gbxVisning.Controls.Add(Me.lblInmat11)
        Me.gbxVisning.Controls.Add(Me.txtInmat10)
        Me.gbxVisning.Controls.Add(Me.lblInmat10)
        Me.gbxVisning.Controls.Add(Me.txtInmat5)
        Me.gbxVisning.Controls.Add(Me.lblInmat5)
        Me.gbxVisning.Controls.Add(Me.txtInmat4)
        Me.gbxVisning.Controls.Add(Me.lblInmat4)
        Me.gbxVisning.Controls.Add(Me.btnAterstall)
        Me.gbxVisning.Controls.Add(Me.txtInmat17)
        Me.gbxVisning.Controls.Add(Me.txtInmat16)
        Me.gbxVisning.Controls.Add(Me.txtInmat15)
        Me.gbxVisning.Controls.Add(Me.lblInmat15)
        Me.gbxVisning.Controls.Add(Me.txtInmat14)
        Me.gbxVisning.Controls.Add(Me.lblInmat14)
        Me.gbxVisning.Controls.Add(Me.txtInmat13)
        Me.gbxVisning.Controls.Add(Me.lblInmat13)
        Me.gbxVisning.Controls.Add(Me.txtInmat12)
        Me.gbxVisning.Controls.Add(Me.lblInmat12)
        Me.gbxVisning.Controls.Add(Me.txtInmat9)
        Me.gbxVisning.Controls.Add(Me.lblInmat9)
        Me.gbxVisning.Controls.Add(Me.txtInmat8)
        Me.gbxVisning.Controls.Add(Me.lblInmat8)
        Me.gbxVisning.Controls.Add(Me.txtInmat7)
        Me.gbxVisning.Controls.Add(Me.lblInmat7)
        Me.gbxVisning.Controls.Add(Me.txtInmat6)
        Me.gbxVisning.Controls.Add(Me.lblInmat6)
        Me.gbxVisning.Controls.Add(Me.txtInmat3)
        Me.gbxVisning.Controls.Add(Me.lblInmat3)
        Me.gbxVisning.Controls.Add(Me.txtInmat2)
        Me.gbxVisning.Controls.Add(Me.lblInmat2)
        Me.gbxVisning.Controls.Add(Me.txtInmat1)
        Me.gbxVisning.Controls.Add(Me.lblInmat1)
        Me.gbxVisning.Controls.Add(Me.txtInmat0)
        Me.gbxVisning.Controls.Add(Me.lblInmat0)
        Me.gbxVisning.Location = New System.Drawing.Point(8, 5)
        Me.gbxVisning.Name = "gbxVisning"
        Me.gbxVisning.Size = New System.Drawing.Size(419, 140)
        Me.gbxVisning.TabIndex = 182
        Me.gbxVisning.TabStop = False
        Me.gbxVisning.Text = "Visning"
        '
        'comboForslagFarg
        '
        Me.comboForslagFarg.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.comboForslagFarg.ForeColor = System.Drawing.SystemColors.WindowText
        Me.comboForslagFarg.FormattingEnabled = True
        Me.comboForslagFarg.ItemHeight = 18
        Me.comboForslagFarg.Location = New System.Drawing.Point(300, 35)
        Me.comboForslagFarg.MaxDropDownItems = 18
        Me.comboForslagFarg.Name = "comboForslagFarg"
        Me.comboForslagFarg.Size = New System.Drawing.Size(113, 24)
        Me.comboForslagFarg.TabIndex = 218
        '
        'comboMarkFarg
        '
        Me.comboMarkFarg.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.comboMarkFarg.FormattingEnabled = True
        Me.comboMarkFarg.ItemHeight = 18
        Me.comboMarkFarg.Location = New System.Drawing.Point(300, 75)
        Me.comboMarkFarg.MaxDropDownItems = 18
        Me.comboMarkFarg.Name = "comboMarkFarg"
        Me.comboMarkFarg.Size = New System.Drawing.Size(113, 24)
        Me.comboMarkFarg.TabIndex = 219
        '
        'lblFörslagsfärg
        '
        Me.lblFörslagsfärg.BackColor = System.Drawing.SystemColors.Control
        Me.lblFörslagsfärg.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFörslagsfärg.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblFörslagsfärg.Location = New System.Drawing.Point(300, 18)
        Me.lblFörslagsfärg.Name = "lblFörslagsfärg"
        Me.lblFörslagsfärg.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFörslagsfärg.Size = New System.Drawing.Size(115, 16)
        Me.lblFörslagsfärg.TabIndex = 221
        Me.lblFörslagsfärg.Text = "Förslagsfärg"
        Me.lblFörslagsfärg.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblMarkeringsfärg
        '
        Me.lblMarkeringsfärg.BackColor = System.Drawing.SystemColors.Control
        Me.lblMarkeringsfärg.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMarkeringsfärg.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblMarkeringsfärg.Location = New System.Drawing.Point(301, 59)
        Me.lblMarkeringsfärg.Name = "lblMarkeringsfärg"
        Me.lblMarkeringsfärg.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMarkeringsfärg.Size = New System.Drawing.Size(112, 16)
        Me.lblMarkeringsfärg.TabIndex = 220
        Me.lblMarkeringsfärg.Text = "Markeringsfärg"
        Me.lblMarkeringsfärg.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblInmat17
        '
        Me.lblInmat17.BackColor = System.Drawing.Color.LightCyan
        Me.lblInmat17.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblInmat17.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInmat17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInmat17.Location = New System.Drawing.Point(202, 116)
        Me.lblInmat17.Name = "lblInmat17"
        Me.lblInmat17.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInmat17.Size = New System.Drawing.Size(69, 20)
        Me.lblInmat17.TabIndex = 217
        '
        'lblInmat16
        '
        Me.lblInmat16.BackColor = System.Drawing.Color.LightCyan
        Me.lblInmat16.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblInmat16.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInmat16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInmat16.Location = New System.Drawing.Point(202, 97)
        Me.lblInmat16.Name = "lblInmat16"
        Me.lblInmat16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInmat16.Size = New System.Drawing.Size(69, 19)
        Me.lblInmat16.TabIndex = 216
        '
        'txtInmat11
        '
        Me.txtInmat11.AcceptsReturn = True
        Me.txtInmat11.BackColor = System.Drawing.SystemColors.Window
        Me.txtInmat11.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtInmat11.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtInmat11.Location = New System.Drawing.Point(174, 116)
        Me.txtInmat11.MaxLength = 0
        Me.txtInmat11.Multiline = True
        Me.txtInmat11.Name = "txtInmat11"
        Me.txtInmat11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtInmat11.Size = New System.Drawing.Size(24, 20)
        Me.txtInmat11.TabIndex = 211
        Me.txtInmat11.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblInmat11
        '
        Me.lblInmat11.BackColor = System.Drawing.Color.LightCyan
        Me.lblInmat11.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblInmat11.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInmat11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInmat11.Location = New System.Drawing.Point(104, 116)
        Me.lblInmat11.Name = "lblInmat11"
        Me.lblInmat11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInmat11.Size = New System.Drawing.Size(69, 20)
        Me.lblInmat11.TabIndex = 215
        '
        'txtInmat10
        '
        Me.txtInmat10.AcceptsReturn = True
        Me.txtInmat10.BackColor = System.Drawing.SystemColors.Window
        Me.txtInmat10.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtInmat10.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtInmat10.Location = New System.Drawing.Point(174, 97)
        Me.txtInmat10.MaxLength = 0
        Me.txtInmat10.Multiline = True
        Me.txtInmat10.Name = "txtInmat10"
        Me.txtInmat10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtInmat10.Size = New System.Drawing.Size(24, 19)
        Me.txtInmat10.TabIndex = 210
        Me.txtInmat10.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblInmat10
        '
        Me.lblInmat10.BackColor = System.Drawing.Color.LightCyan
        Me.lblInmat10.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblInmat10.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInmat10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInmat10.Location = New System.Drawing.Point(104, 97)
        Me.lblInmat10.Name = "lblInmat10"
        Me.lblInmat10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInmat10.Size = New System.Drawing.Size(69, 19)
        Me.lblInmat10.TabIndex = 214
        '
        'txtInmat5
        '
        Me.txtInmat5.AcceptsReturn = True
        Me.txtInmat5.BackColor = System.Drawing.SystemColors.Window
        Me.txtInmat5.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtInmat5.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtInmat5.Location = New System.Drawing.Point(76, 116)
        Me.txtInmat5.MaxLength = 0
        Me.txtInmat5.Multiline = True
        Me.txtInmat5.Name = "txtInmat5"
        Me.txtInmat5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtInmat5.Size = New System.Drawing.Size(24, 20)
        Me.txtInmat5.TabIndex = 209
        Me.txtInmat5.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblInmat5
        '
        Me.lblInmat5.BackColor = System.Drawing.Color.LightCyan
        Me.lblInmat5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblInmat5.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInmat5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInmat5.Location = New System.Drawing.Point(6, 116)
        Me.lblInmat5.Name = "lblInmat5"
        Me.lblInmat5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInmat5.Size = New System.Drawing.Size(69, 20)
        Me.lblInmat5.TabIndex = 213
        '
        'txtInmat4
        '
        Me.txtInmat4.AcceptsReturn = True
        Me.txtInmat4.BackColor = System.Drawing.SystemColors.Window
        Me.txtInmat4.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtInmat4.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtInmat4.Location = New System.Drawing.Point(76, 97)
        Me.txtInmat4.MaxLength = 0
        Me.txtInmat4.Multiline = True
        Me.txtInmat4.Name = "txtInmat4"
        Me.txtInmat4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtInmat4.Size = New System.Drawing.Size(24, 19)
        Me.txtInmat4.TabIndex = 208
        Me.txtInmat4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblInmat4
        '
        Me.lblInmat4.BackColor = System.Drawing.Color.LightCyan
        Me.lblInmat4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblInmat4.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInmat4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInmat4.Location = New System.Drawing.Point(6, 97)
        Me.lblInmat4.Name = "lblInmat4"
        Me.lblInmat4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInmat4.Size = New System.Drawing.Size(69, 19)
        Me.lblInmat4.TabIndex = 212
        '
        'btnAterstall
        '
        Me.btnAterstall.BackColor = System.Drawing.Color.Silver
        Me.btnAterstall.Location = New System.Drawing.Point(300, 115)
        Me.btnAterstall.Name = "btnAterstall"
        Me.btnAterstall.Size = New System.Drawing.Size(94, 22)
        Me.btnAterstall.TabIndex = 207
        Me.btnAterstall.Text = "&Återställ"
        Me.btnAterstall.UseVisualStyleBackColor = False
        '
        'txtInmat17
        '
        Me.txtInmat17.AcceptsReturn = True
        Me.txtInmat17.BackColor = System.Drawing.SystemColors.Window
        Me.txtInmat17.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtInmat17.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtInmat17.Location = New System.Drawing.Point(272, 117)
        Me.txtInmat17.MaxLength = 0
        Me.txtInmat17.Multiline = True
        Me.txtInmat17.Name = "txtInmat17"
        Me.txtInmat17.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtInmat17.Size = New System.Drawing.Size(24, 20)
        Me.txtInmat17.TabIndex = 194
        Me.txtInmat17.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtInmat16
        '
        Me.txtInmat16.AcceptsReturn = True
        Me.txtInmat16.BackColor = System.Drawing.SystemColors.Window
        Me.txtInmat16.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtInmat16.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtInmat16.Location = New System.Drawing.Point(272, 97)
        Me.txtInmat16.MaxLength = 0
        Me.txtInmat16.Multiline = True
        Me.txtInmat16.Name = "txtInmat16"
        Me.txtInmat16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtInmat16.Size = New System.Drawing.Size(24, 20)
        Me.txtInmat16.TabIndex = 193
        Me.txtInmat16.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtInmat15
        '
        Me.txtInmat15.AcceptsReturn = True
        Me.txtInmat15.BackColor = System.Drawing.SystemColors.Window
        Me.txtInmat15.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtInmat15.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtInmat15.Location = New System.Drawing.Point(272, 77)
        Me.txtInmat15.MaxLength = 0
        Me.txtInmat15.Multiline = True
        Me.txtInmat15.Name = "txtInmat15"
        Me.txtInmat15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtInmat15.Size = New System.Drawing.Size(24, 20)
        Me.txtInmat15.TabIndex = 192
        Me.txtInmat15.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblInmat15
        '
        Me.lblInmat15.BackColor = System.Drawing.Color.LightCyan
        Me.lblInmat15.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblInmat15.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInmat15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInmat15.Location = New System.Drawing.Point(202, 77)
        Me.lblInmat15.Name = "lblInmat15"
        Me.lblInmat15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInmat15.Size = New System.Drawing.Size(69, 20)
        Me.lblInmat15.TabIndex = 206
        '
        'txtInmat14
        '
        Me.txtInmat14.AcceptsReturn = True
        Me.txtInmat14.BackColor = System.Drawing.SystemColors.Window
        Me.txtInmat14.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtInmat14.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtInmat14.Location = New System.Drawing.Point(272, 57)
        Me.txtInmat14.MaxLength = 0
        Me.txtInmat14.Multiline = True
        Me.txtInmat14.Name = "txtInmat14"
        Me.txtInmat14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtInmat14.Size = New System.Drawing.Size(24, 20)
        Me.txtInmat14.TabIndex = 191
        Me.txtInmat14.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblInmat14
        '
        Me.lblInmat14.BackColor = System.Drawing.Color.LightCyan
        Me.lblInmat14.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblInmat14.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInmat14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInmat14.Location = New System.Drawing.Point(202, 57)
        Me.lblInmat14.Name = "lblInmat14"
        Me.lblInmat14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInmat14.Size = New System.Drawing.Size(69, 20)
        Me.lblInmat14.TabIndex = 205
        '
        'txtInmat13
        '
        Me.txtInmat13.AcceptsReturn = True
        Me.txtInmat13.BackColor = System.Drawing.SystemColors.Window
        Me.txtInmat13.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtInmat13.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtInmat13.Location = New System.Drawing.Point(272, 37)
        Me.txtInmat13.MaxLength = 0
        Me.txtInmat13.Multiline = True
        Me.txtInmat13.Name = "txtInmat13"
        Me.txtInmat13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtInmat13.Size = New System.Drawing.Size(24, 20)
        Me.txtInmat13.TabIndex = 190
        Me.txtInmat13.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblInmat13
        '
        Me.lblInmat13.BackColor = System.Drawing.Color.LightCyan
        Me.lblInmat13.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblInmat13.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInmat13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInmat13.Location = New System.Drawing.Point(202, 37)
        Me.lblInmat13.Name = "lblInmat13"
        Me.lblInmat13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInmat13.Size = New System.Drawing.Size(69, 20)
        Me.lblInmat13.TabIndex = 204
        '
        'txtInmat12
        '
        Me.txtInmat12.AcceptsReturn = True
        Me.txtInmat12.BackColor = System.Drawing.SystemColors.Window
        Me.txtInmat12.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtInmat12.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtInmat12.Location = New System.Drawing.Point(272, 17)
        Me.txtInmat12.MaxLength = 0
        Me.txtInmat12.Multiline = True
        Me.txtInmat12.Name = "txtInmat12"
        Me.txtInmat12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtInmat12.Size = New System.Drawing.Size(24, 20)
        Me.txtInmat12.TabIndex = 189
        Me.txtInmat12.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblInmat12
        '
        Me.lblInmat12.BackColor = System.Drawing.Color.LightCyan
        Me.lblInmat12.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblInmat12.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInmat12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInmat12.Location = New System.Drawing.Point(202, 17)
        Me.lblInmat12.Name = "lblInmat12"
        Me.lblInmat12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInmat12.Size = New System.Drawing.Size(69, 20)
        Me.lblInmat12.TabIndex = 203
        '
        'txtInmat9
        '
        Me.txtInmat9.AcceptsReturn = True
        Me.txtInmat9.BackColor = System.Drawing.SystemColors.Window
        Me.txtInmat9.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtInmat9.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtInmat9.Location = New System.Drawing.Point(174, 77)
        Me.txtInmat9.MaxLength = 0
        Me.txtInmat9.Multiline = True
        Me.txtInmat9.Name = "txtInmat9"
        Me.txtInmat9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtInmat9.Size = New System.Drawing.Size(24, 20)
        Me.txtInmat9.TabIndex = 188
        Me.txtInmat9.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblInmat9
        '
        Me.lblInmat9.BackColor = System.Drawing.Color.LightCyan
        Me.lblInmat9.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblInmat9.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInmat9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInmat9.Location = New System.Drawing.Point(104, 77)
        Me.lblInmat9.Name = "lblInmat9"
        Me.lblInmat9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInmat9.Size = New System.Drawing.Size(69, 20)
        Me.lblInmat9.TabIndex = 202
        '
        'txtInmat8
        '
        Me.txtInmat8.AcceptsReturn = True
        Me.txtInmat8.BackColor = System.Drawing.SystemColors.Window
        Me.txtInmat8.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtInmat8.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtInmat8.Location = New System.Drawing.Point(174, 57)
        Me.txtInmat8.MaxLength = 0
        Me.txtInmat8.Multiline = True
        Me.txtInmat8.Name = "txtInmat8"
        Me.txtInmat8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtInmat8.Size = New System.Drawing.Size(24, 20)
        Me.txtInmat8.TabIndex = 187
        Me.txtInmat8.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblInmat8
        '
        Me.lblInmat8.BackColor = System.Drawing.Color.LightCyan
        Me.lblInmat8.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblInmat8.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInmat8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInmat8.Location = New System.Drawing.Point(104, 57)
        Me.lblInmat8.Name = "lblInmat8"
        Me.lblInmat8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInmat8.Size = New System.Drawing.Size(69, 20)
        Me.lblInmat8.TabIndex = 201
        '
        'txtInmat7
        '
        Me.txtInmat7.AcceptsReturn = True
        Me.txtInmat7.BackColor = System.Drawing.SystemColors.Window
        Me.txtInmat7.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtInmat7.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtInmat7.Location = New System.Drawing.Point(174, 37)
        Me.txtInmat7.MaxLength = 0
        Me.txtInmat7.Multiline = True
        Me.txtInmat7.Name = "txtInmat7"
        Me.txtInmat7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtInmat7.Size = New System.Drawing.Size(24, 20)
        Me.txtInmat7.TabIndex = 186
        Me.txtInmat7.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblInmat7
        '
        Me.lblInmat7.BackColor = System.Drawing.Color.LightCyan
        Me.lblInmat7.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblInmat7.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInmat7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInmat7.Location = New System.Drawing.Point(104, 37)
        Me.lblInmat7.Name = "lblInmat7"
        Me.lblInmat7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInmat7.Size = New System.Drawing.Size(69, 20)
        Me.lblInmat7.TabIndex = 200
        '
        'txtInmat6
        '
        Me.txtInmat6.AcceptsReturn = True
        Me.txtInmat6.BackColor = System.Drawing.SystemColors.Window
        Me.txtInmat6.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtInmat6.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtInmat6.Location = New System.Drawing.Point(174, 17)
        Me.txtInmat6.MaxLength = 0
        Me.txtInmat6.Multiline = True
        Me.txtInmat6.Name = "txtInmat6"
        Me.txtInmat6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtInmat6.Size = New System.Drawing.Size(24, 20)
        Me.txtInmat6.TabIndex = 185
        Me.txtInmat6.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblInmat6
        '
        Me.lblInmat6.BackColor = System.Drawing.Color.LightCyan
        Me.lblInmat6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblInmat6.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInmat6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInmat6.Location = New System.Drawing.Point(104, 17)
        Me.lblInmat6.Name = "lblInmat6"
        Me.lblInmat6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInmat6.Size = New System.Drawing.Size(69, 20)
        Me.lblInmat6.TabIndex = 199
        '
        'txtInmat3
        '
        Me.txtInmat3.AcceptsReturn = True
        Me.txtInmat3.BackColor = System.Drawing.SystemColors.Window
        Me.txtInmat3.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtInmat3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtInmat3.Location = New System.Drawing.Point(76, 77)
        Me.txtInmat3.MaxLength = 0
        Me.txtInmat3.Multiline = True
        Me.txtInmat3.Name = "txtInmat3"
        Me.txtInmat3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtInmat3.Size = New System.Drawing.Size(24, 20)
        Me.txtInmat3.TabIndex = 184
        Me.txtInmat3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblInmat3
        '
        Me.lblInmat3.BackColor = System.Drawing.Color.LightCyan
        Me.lblInmat3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblInmat3.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInmat3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInmat3.Location = New System.Drawing.Point(6, 77)
        Me.lblInmat3.Name = "lblInmat3"
        Me.lblInmat3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInmat3.Size = New System.Drawing.Size(69, 20)
        Me.lblInmat3.TabIndex = 198
        '
        'txtInmat2
        '
        Me.txtInmat2.AcceptsReturn = True
        Me.txtInmat2.BackColor = System.Drawing.SystemColors.Window
        Me.txtInmat2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtInmat2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtInmat2.Location = New System.Drawing.Point(76, 57)
        Me.txtInmat2.MaxLength = 0
        Me.txtInmat2.Multiline = True
        Me.txtInmat2.Name = "txtInmat2"
        Me.txtInmat2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtInmat2.Size = New System.Drawing.Size(24, 20)
        Me.txtInmat2.TabIndex = 183
        Me.txtInmat2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblInmat2
        '
        Me.lblInmat2.BackColor = System.Drawing.Color.LightCyan
        Me.lblInmat2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblInmat2.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInmat2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInmat2.Location = New System.Drawing.Point(6, 57)
        Me.lblInmat2.Name = "lblInmat2"
        Me.lblInmat2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInmat2.Size = New System.Drawing.Size(69, 20)
        Me.lblInmat2.TabIndex = 197
        '
        'txtInmat1
        '
        Me.txtInmat1.AcceptsReturn = True
        Me.txtInmat1.BackColor = System.Drawing.SystemColors.Window
        Me.txtInmat1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtInmat1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtInmat1.Location = New System.Drawing.Point(76, 37)
        Me.txtInmat1.MaxLength = 0
        Me.txtInmat1.Multiline = True
        Me.txtInmat1.Name = "txtInmat1"
        Me.txtInmat1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtInmat1.Size = New System.Drawing.Size(24, 20)
        Me.txtInmat1.TabIndex = 182
        Me.txtInmat1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblInmat1
        '
        Me.lblInmat1.BackColor = System.Drawing.Color.LightCyan
        Me.lblInmat1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblInmat1.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInmat1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInmat1.Location = New System.Drawing.Point(6, 37)
        Me.lblInmat1.Name = "lblInmat1"
        Me.lblInmat1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInmat1.Size = New System.Drawing.Size(69, 20)
        Me.lblInmat1.TabIndex = 196
        '
        'txtInmat0
        '
        Me.txtInmat0.AcceptsReturn = True
        Me.txtInmat0.BackColor = System.Drawing.SystemColors.Window
        Me.txtInmat0.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtInmat0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtInmat0.Location = New System.Drawing.Point(76, 17)
        Me.txtInmat0.MaxLength = 0
        Me.txtInmat0.Multiline = True
        Me.txtInmat0.Name = "txtInmat0"
        Me.txtInmat0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtInmat0.Size = New System.Drawing.Size(24, 20)
        Me.txtInmat0.TabIndex = 181
        Me.txtInmat0.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblInmat0
        '
        Me.lblInmat0.BackColor = System.Drawing.Color.LightCyan
        Me.lblInmat0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblInmat0.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInmat0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInmat0.Location = New System.Drawing.Point(6, 17)
        Me.lblInmat0.Name = "lblInmat0"
        Me.lblInmat0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInmat0.Size = New System.Drawing.Size(69, 20)
        Me.lblInmat0.TabIndex = 195
        '
        'gbxBackup
        '
        Me.gbxBackup.Controls.Add(Me.btnKatalog)
        Me.gbxBackup.Controls.Add(Me.txtBackupArkiv)
        Me.gbxBackup.Controls.Add(Me.btnKopieraNu)
        Me.gbxBackup.Controls.Add(Me.chkBackup)
        Me.gbxBackup.Location = New System.Drawing.Point(5, 406)
        Me.gbxBackup.Name = "gbxBackup"
        Me.gbxBackup.Size = New System.Drawing.Size(416, 57)
        Me.gbxBackup.TabIndex = 181
        Me.gbxBackup.TabStop = False
        Me.gbxBackup.Text = "Säkerhetskopiering"
        '
        'btnKatalog
        '
        Me.btnKatalog.BackColor = System.Drawing.Color.Silver
        Me.btnKatalog.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnKatalog.Enabled = False
        Me.btnKatalog.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnKatalog.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnKatalog.Location = New System.Drawing.Point(11, 34)
        Me.btnKatalog.Name = "btnKatalog"
        Me.btnKatalog.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnKatalog.Size = New System.Drawing.Size(76, 21)
        Me.btnKatalog.TabIndex = 74
        Me.btnKatalog.Text = "&Katalog"
        Me.btnKatalog.UseVisualStyleBackColor = False
        '
        'txtBackupArkiv
        '
        Me.txtBackupArkiv.AcceptsReturn = True
        Me.txtBackupArkiv.AllowDrop = True
        Me.txtBackupArkiv.BackColor = System.Drawing.SystemColors.Window
        Me.txtBackupArkiv.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBackupArkiv.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBackupArkiv.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBackupArkiv.Location = New System.Drawing.Point(91, 34)
        Me.txtBackupArkiv.MaxLength = 0
        Me.txtBackupArkiv.Name = "txtBackupArkiv"
        Me.txtBackupArkiv.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtBackupArkiv.Size = New System.Drawing.Size(318, 21)
        Me.txtBackupArkiv.TabIndex = 75
        '
        'btnKopieraNu
        '
        Me.btnKopieraNu.BackColor = System.Drawing.Color.Silver
        Me.btnKopieraNu.Location = New System.Drawing.Point(301, 10)
        Me.btnKopieraNu.Name = "btnKopieraNu"
        Me.btnKopieraNu.Size = New System.Drawing.Size(93, 23)
        Me.btnKopieraNu.TabIndex = 1
        Me.btnKopieraNu.Text = "Kopiera &Nu"
        Me.btnKopieraNu.UseVisualStyleBackColor = False
        '
        'chkBackup
        '
        Me.chkBackup.AutoSize = True
        Me.chkBackup.Location = New System.Drawing.Point(8, 16)
        Me.chkBackup.Name = "chkBackup"
        Me.chkBackup.Size = New System.Drawing.Size(111, 17)
        Me.chkBackup.TabIndex = 0
        Me.chkBackup.Text = "Kopiera vid avslut"
        Me.chkBackup.UseVisualStyleBackColor = True
        '
        'gbxBilder
        '
        Me.gbxBilder.Controls.Add(Me.btnBildArkiv)
        Me.gbxBilder.Controls.Add(Me.txtBildArkiv)
        Me.gbxBilder.Controls.Add(Me.txtBildStor)
        Me.gbxBilder.Controls.Add(Me.txtBildLiten)
        Me.gbxBilder.Controls.Add(Me.txtBildKolumner)
        Me.gbxBilder.Controls.Add(Me.lblBildviddStor)
        Me.gbxBilder.Controls.Add(Me.lblBildviddLiten)
        Me.gbxBilder.Controls.Add(Me.lblBildKolumner)
        Me.gbxBilder.Controls.Add(Me.btnDrawProg)
        Me.gbxBilder.Controls.Add(Me.txtBildprogram)
        Me.gbxBilder.Location = New System.Drawing.Point(8, 247)
        Me.gbxBilder.Name = "gbxBilder"
        Me.gbxBilder.Size = New System.Drawing.Size(420, 87)
        Me.gbxBilder.TabIndex = 162
        Me.gbxBilder.TabStop = False
        Me.gbxBilder.Text = "Bilder"
        '
        'btnBildArkiv
        '
        Me.btnBildArkiv.BackColor = System.Drawing.Color.Silver
        Me.btnBildArkiv.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnBildArkiv.Enabled = False
        Me.btnBildArkiv.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBildArkiv.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnBildArkiv.Location = New System.Drawing.Point(11, 38)
        Me.btnBildArkiv.Name = "btnBildArkiv"
        Me.btnBildArkiv.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnBildArkiv.Size = New System.Drawing.Size(76, 21)
        Me.btnBildArkiv.TabIndex = 77
        Me.btnBildArkiv.Text = "Bild&Arkiv"
        Me.btnBildArkiv.UseVisualStyleBackColor = False
        '
        'txtBildArkiv
        '
        Me.txtBildArkiv.AcceptsReturn = True
        Me.txtBildArkiv.AllowDrop = True
        Me.txtBildArkiv.BackColor = System.Drawing.SystemColors.Window
        Me.txtBildArkiv.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBildArkiv.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBildArkiv.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBildArkiv.Location = New System.Drawing.Point(92, 38)
        Me.txtBildArkiv.MaxLength = 0
        Me.txtBildArkiv.Name = "txtBildArkiv"
        Me.txtBildArkiv.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtBildArkiv.Size = New System.Drawing.Size(318, 21)
        Me.txtBildArkiv.TabIndex = 78
        '
        'txtBildStor
        '
        Me.txtBildStor.AcceptsReturn = True
        Me.txtBildStor.BackColor = System.Drawing.SystemColors.Window
        Me.txtBildStor.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBildStor.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBildStor.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBildStor.Location = New System.Drawing.Point(91, 13)
        Me.txtBildStor.MaxLength = 0
        Me.txtBildStor.Name = "txtBildStor"
        Me.txtBildStor.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtBildStor.Size = New System.Drawing.Size(27, 21)
        Me.txtBildStor.TabIndex = 74
        '
        'txtBildLiten
        '
        Me.txtBildLiten.AcceptsReturn = True
        Me.txtBildLiten.BackColor = System.Drawing.SystemColors.Window
        Me.txtBildLiten.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBildLiten.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBildLiten.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBildLiten.Location = New System.Drawing.Point(199, 13)
        Me.txtBildLiten.MaxLength = 0
        Me.txtBildLiten.Name = "txtBildLiten"
        Me.txtBildLiten.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtBildLiten.Size = New System.Drawing.Size(27, 21)
        Me.txtBildLiten.TabIndex = 75
        '
        'txtBildKolumner
        '
        Me.txtBildKolumner.AcceptsReturn = True
        Me.txtBildKolumner.BackColor = System.Drawing.SystemColors.Window
        Me.txtBildKolumner.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBildKolumner.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBildKolumner.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBildKolumner.Location = New System.Drawing.Point(307, 13)
        Me.txtBildKolumner.MaxLength = 0
        Me.txtBildKolumner.Name = "txtBildKolumner"
        Me.txtBildKolumner.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtBildKolumner.Size = New System.Drawing.Size(27, 21)
        Me.txtBildKolumner.TabIndex = 76
        '
        'lblBildviddStor
        '
        Me.lblBildviddStor.BackColor = System.Drawing.SystemColors.Control
        Me.lblBildviddStor.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblBildviddStor.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblBildviddStor.Location = New System.Drawing.Point(15, 17)
        Me.lblBildviddStor.Name = "lblBildviddStor"
        Me.lblBildviddStor.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblBildviddStor.Size = New System.Drawing.Size(76, 16)
        Me.lblBildviddStor.TabIndex = 71
        Me.lblBildviddStor.Text = "Bildvidd stor"
        Me.lblBildviddStor.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblBildviddLiten
        '
        Me.lblBildviddLiten.BackColor = System.Drawing.SystemColors.Control
        Me.lblBildviddLiten.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblBildviddLiten.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblBildviddLiten.Location = New System.Drawing.Point(123, 17)
        Me.lblBildviddLiten.Name = "lblBildviddLiten"
        Me.lblBildviddLiten.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblBildviddLiten.Size = New System.Drawing.Size(76, 16)
        Me.lblBildviddLiten.TabIndex = 70
        Me.lblBildviddLiten.Text = "Bildvidd liten"
        Me.lblBildviddLiten.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblBildKolumner
        '
        Me.lblBildKolumner.BackColor = System.Drawing.SystemColors.Control
        Me.lblBildKolumner.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblBildKolumner.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblBildKolumner.Location = New System.Drawing.Point(232, 15)
        Me.lblBildKolumner.Name = "lblBildKolumner"
        Me.lblBildKolumner.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblBildKolumner.Size = New System.Drawing.Size(76, 16)
        Me.lblBildKolumner.TabIndex = 69
        Me.lblBildKolumner.Text = "Bildkolumner"
        Me.lblBildKolumner.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnDrawProg
        '
        Me.btnDrawProg.BackColor = System.Drawing.Color.Silver
        Me.btnDrawProg.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnDrawProg.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDrawProg.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnDrawProg.Location = New System.Drawing.Point(11, 62)
        Me.btnDrawProg.Name = "btnDrawProg"
        Me.btnDrawProg.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnDrawProg.Size = New System.Drawing.Size(76, 21)
        Me.btnDrawProg.TabIndex = 72
        Me.btnDrawProg.Text = "Bild&Program"
        Me.btnDrawProg.UseVisualStyleBackColor = False
        '
        'txtBildprogram
        '
        Me.txtBildprogram.AcceptsReturn = True
        Me.txtBildprogram.AllowDrop = True
        Me.txtBildprogram.BackColor = System.Drawing.SystemColors.Window
        Me.txtBildprogram.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBildprogram.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBildprogram.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBildprogram.Location = New System.Drawing.Point(92, 62)
        Me.txtBildprogram.MaxLength = 0
        Me.txtBildprogram.Name = "txtBildprogram"
        Me.txtBildprogram.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtBildprogram.Size = New System.Drawing.Size(318, 21)
        Me.txtBildprogram.TabIndex = 73
        '
        'gbxInmatningshjälp
        '
        Me.gbxInmatningshjälp.Controls.Add(Me.ComboBox2)
        Me.gbxInmatningshjälp.Controls.Add(Me.chkAutoText)
        Me.gbxInmatningshjälp.Controls.Add(Me.chkAutoPerson)
        Me.gbxInmatningshjälp.Controls.Add(Me.chkNotisrubrik)
        Me.gbxInmatningshjälp.Controls.Add(Me.chkInmatHjalp)
        Me.gbxInmatningshjälp.Controls.Add(Me.chkMaxnr)
        Me.gbxInmatningshjälp.Location = New System.Drawing.Point(8, 147)
        Me.gbxInmatningshjälp.Name = "gbxInmatningshjälp"
        Me.gbxInmatningshjälp.Size = New System.Drawing.Size(420, 59)
        Me.gbxInmatningshjälp.TabIndex = 170
        Me.gbxInmatningshjälp.TabStop = False
        Me.gbxInmatningshjälp.Text = "Inmatningshjälp"
        '
        'ComboBox2
        '
        Me.ComboBox2.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.ComboBox2.FormattingEnabled = True
        Me.ComboBox2.ItemHeight = 18
        Me.ComboBox2.Location = New System.Drawing.Point(302, 95)
        Me.ComboBox2.MaxDropDownItems = 18
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(113, 24)
        Me.ComboBox2.TabIndex = 177
        '
        'chkAutoText
        '
        Me.chkAutoText.BackColor = System.Drawing.SystemColors.Control
        Me.chkAutoText.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkAutoText.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAutoText.Location = New System.Drawing.Point(146, 20)
        Me.chkAutoText.Name = "chkAutoText"
        Me.chkAutoText.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkAutoText.Size = New System.Drawing.Size(110, 16)
        Me.chkAutoText.TabIndex = 174
        Me.chkAutoText.Text = "Autospar text"
        Me.chkAutoText.UseVisualStyleBackColor = False
        '
        'chkAutoPerson
        '
        Me.chkAutoPerson.BackColor = System.Drawing.SystemColors.Control
        Me.chkAutoPerson.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkAutoPerson.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAutoPerson.Location = New System.Drawing.Point(146, 38)
        Me.chkAutoPerson.Name = "chkAutoPerson"
        Me.chkAutoPerson.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkAutoPerson.Size = New System.Drawing.Size(110, 16)
        Me.chkAutoPerson.TabIndex = 175
        Me.chkAutoPerson.Text = "Autospar person"
        Me.chkAutoPerson.UseVisualStyleBackColor = False
        '
        'chkNotisrubrik
        '
        Me.chkNotisrubrik.BackColor = System.Drawing.SystemColors.Control
        Me.chkNotisrubrik.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkNotisrubrik.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkNotisrubrik.Location = New System.Drawing.Point(286, 20)
        Me.chkNotisrubrik.Name = "chkNotisrubrik"
        Me.chkNotisrubrik.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkNotisrubrik.Size = New System.Drawing.Size(108, 16)
        Me.chkNotisrubrik.TabIndex = 171
        Me.chkNotisrubrik.Text = "Notisrubrik"
        Me.chkNotisrubrik.UseVisualStyleBackColor = False
        '
        'chkInmatHjalp
        '
        Me.chkInmatHjalp.BackColor = System.Drawing.SystemColors.Control
        Me.chkInmatHjalp.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkInmatHjalp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInmatHjalp.Location = New System.Drawing.Point(8, 18)
        Me.chkInmatHjalp.Name = "chkInmatHjalp"
        Me.chkInmatHjalp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkInmatHjalp.Size = New System.Drawing.Size(110, 16)
        Me.chkInmatHjalp.TabIndex = 169
        Me.chkInmatHjalp.Text = "Inmatningshjälp"
        Me.chkInmatHjalp.UseVisualStyleBackColor = False
        '
        'chkMaxnr
        '
        Me.chkMaxnr.BackColor = System.Drawing.SystemColors.Control
        Me.chkMaxnr.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkMaxnr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkMaxnr.Location = New System.Drawing.Point(6, 38)
        Me.chkMaxnr.Name = "chkMaxnr"
        Me.chkMaxnr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkMaxnr.Size = New System.Drawing.Size(108, 16)
        Me.chkMaxnr.TabIndex = 170
        Me.chkMaxnr.Text = "Välj maxnr"
        Me.chkMaxnr.UseVisualStyleBackColor = False
        '
        'gbxNyDatabas
        '
        Me.gbxNyDatabas.Controls.Add(Me.lblMallDatabas)
        Me.gbxNyDatabas.Controls.Add(Me.chxBytmall)
        Me.gbxNyDatabas.Controls.Add(Me.lblMallBas)
        Me.gbxNyDatabas.Controls.Add(Me.txtFaltlangd1)
        Me.gbxNyDatabas.Controls.Add(Me.txtFaltlangd2)
        Me.gbxNyDatabas.Controls.Add(Me.lblFaltlangd1)
        Me.gbxNyDatabas.Controls.Add(Me.lblFaltlangd2)
        Me.gbxNyDatabas.Location = New System.Drawing.Point(5, 336)
        Me.gbxNyDatabas.Name = "gbxNyDatabas"
        Me.gbxNyDatabas.Size = New System.Drawing.Size(418, 66)
        Me.gbxNyDatabas.TabIndex = 163
        Me.gbxNyDatabas.TabStop = False
        Me.gbxNyDatabas.Text = "Ny databas"
        '
        'lblMallDatabas
        '
        Me.lblMallDatabas.BackColor = System.Drawing.SystemColors.Window
        Me.lblMallDatabas.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblMallDatabas.Location = New System.Drawing.Point(92, 15)
        Me.lblMallDatabas.Name = "lblMallDatabas"
        Me.lblMallDatabas.Size = New System.Drawing.Size(318, 21)
        Me.lblMallDatabas.TabIndex = 77
        '
        'chxBytmall
        '
        Me.chxBytmall.AutoSize = True
        Me.chxBytmall.Location = New System.Drawing.Point(7, 45)
        Me.chxBytmall.Name = "chxBytmall"
        Me.chxBytmall.Size = New System.Drawing.Size(100, 17)
        Me.chxBytmall.TabIndex = 78
        Me.chxBytmall.Text = "Aktuell databas"
        Me.chxBytmall.UseVisualStyleBackColor = True
        '
        'lblMallBas
        '
        Me.lblMallBas.BackColor = System.Drawing.SystemColors.Control
        Me.lblMallBas.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMallBas.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblMallBas.Location = New System.Drawing.Point(9, 19)
        Me.lblMallBas.Name = "lblMallBas"
        Me.lblMallBas.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMallBas.Size = New System.Drawing.Size(78, 16)
        Me.lblMallBas.TabIndex = 77
        Me.lblMallBas.Text = "Malldatabas"
        Me.lblMallBas.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtFaltlangd1
        '
        Me.txtFaltlangd1.AcceptsReturn = True
        Me.txtFaltlangd1.BackColor = System.Drawing.SystemColors.Window
        Me.txtFaltlangd1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFaltlangd1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFaltlangd1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFaltlangd1.Location = New System.Drawing.Point(271, 43)
        Me.txtFaltlangd1.MaxLength = 0
        Me.txtFaltlangd1.Name = "txtFaltlangd1"
        Me.txtFaltlangd1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFaltlangd1.Size = New System.Drawing.Size(27, 21)
        Me.txtFaltlangd1.TabIndex = 79
        '
        'txtFaltlangd2
        '
        Me.txtFaltlangd2.AcceptsReturn = True
        Me.txtFaltlangd2.BackColor = System.Drawing.SystemColors.Window
        Me.txtFaltlangd2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFaltlangd2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFaltlangd2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFaltlangd2.Location = New System.Drawing.Point(377, 43)
        Me.txtFaltlangd2.MaxLength = 0
        Me.txtFaltlangd2.Name = "txtFaltlangd2"
        Me.txtFaltlangd2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFaltlangd2.Size = New System.Drawing.Size(27, 21)
        Me.txtFaltlangd2.TabIndex = 80
        '
        'lblFaltlangd1
        '
        Me.lblFaltlangd1.BackColor = System.Drawing.SystemColors.Control
        Me.lblFaltlangd1.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFaltlangd1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblFaltlangd1.Location = New System.Drawing.Point(197, 45)
        Me.lblFaltlangd1.Name = "lblFaltlangd1"
        Me.lblFaltlangd1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFaltlangd1.Size = New System.Drawing.Size(76, 16)
        Me.lblFaltlangd1.TabIndex = 73
        Me.lblFaltlangd1.Text = "Fältlängd 1"
        Me.lblFaltlangd1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblFaltlangd2
        '
        Me.lblFaltlangd2.BackColor = System.Drawing.SystemColors.Control
        Me.lblFaltlangd2.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFaltlangd2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblFaltlangd2.Location = New System.Drawing.Point(303, 46)
        Me.lblFaltlangd2.Name = "lblFaltlangd2"
        Me.lblFaltlangd2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFaltlangd2.Size = New System.Drawing.Size(76, 16)
        Me.lblFaltlangd2.TabIndex = 72
        Me.lblFaltlangd2.Text = "Fältlängd 2"
        Me.lblFaltlangd2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox13
        '
        Me.TextBox13.AcceptsReturn = True
        Me.TextBox13.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox13.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox13.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBox13.Location = New System.Drawing.Point(80, 251)
        Me.TextBox13.MaxLength = 0
        Me.TextBox13.Name = "TextBox13"
        Me.TextBox13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBox13.Size = New System.Drawing.Size(27, 20)
        Me.TextBox13.TabIndex = 116
        Me.TextBox13.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.Color.FromArgb(192, 255, 255)
        Me.Label16.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label16.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label16.Location = New System.Drawing.Point(10, 250)
        Me.Label16.Name = "Label16"
        Me.Label16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label16.Size = New System.Drawing.Size(69, 20)
        Me.Label16.TabIndex = 117
        '
        'TextBox14
        '
        Me.TextBox14.AcceptsReturn = True
        Me.TextBox14.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox14.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox14.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBox14.Location = New System.Drawing.Point(80, 229)
        Me.TextBox14.MaxLength = 0
        Me.TextBox14.Name = "TextBox14"
        Me.TextBox14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBox14.Size = New System.Drawing.Size(27, 20)
        Me.TextBox14.TabIndex = 114
        Me.TextBox14.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label17
        '
        Me.Label17.BackColor = System.Drawing.Color.FromArgb(192, 255, 255)
        Me.Label17.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label17.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label17.Location = New System.Drawing.Point(10, 228)
        Me.Label17.Name = "Label17"
        Me.Label17.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label17.Size = New System.Drawing.Size(69, 20)
        Me.Label17.TabIndex = 115
        '
        'TextBox15
        '
        Me.TextBox15.AcceptsReturn = True
        Me.TextBox15.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox15.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox15.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBox15.Location = New System.Drawing.Point(80, 206)
        Me.TextBox15.MaxLength = 0
        Me.TextBox15.Name = "TextBox15"
        Me.TextBox15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBox15.Size = New System.Drawing.Size(27, 20)
        Me.TextBox15.TabIndex = 112
        Me.TextBox15.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.Color.FromArgb(192, 255, 255)
        Me.Label18.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label18.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label18.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label18.Location = New System.Drawing.Point(10, 206)
        Me.Label18.Name = "Label18"
        Me.Label18.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label18.Size = New System.Drawing.Size(69, 20)
        Me.Label18.TabIndex = 113
        '
        'TextBox16
        '
        Me.TextBox16.AcceptsReturn = True
        Me.TextBox16.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox16.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox16.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBox16.Location = New System.Drawing.Point(80, 184)
        Me.TextBox16.MaxLength = 0
        Me.TextBox16.Name = "TextBox16"
        Me.TextBox16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBox16.Size = New System.Drawing.Size(27, 20)
        Me.TextBox16.TabIndex = 110
        Me.TextBox16.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.Color.FromArgb(192, 255, 255)
        Me.Label19.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label19.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label19.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label19.Location = New System.Drawing.Point(10, 184)
        Me.Label19.Name = "Label19"
        Me.Label19.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label19.Size = New System.Drawing.Size(69, 20)
        Me.Label19.TabIndex = 111
        '
        'TextBox17
        '
        Me.TextBox17.AcceptsReturn = True
        Me.TextBox17.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox17.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox17.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBox17.Location = New System.Drawing.Point(80, 163)
        Me.TextBox17.MaxLength = 0
        Me.TextBox17.Name = "TextBox17"
        Me.TextBox17.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBox17.Size = New System.Drawing.Size(27, 20)
        Me.TextBox17.TabIndex = 108
        Me.TextBox17.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.Color.FromArgb(192, 255, 255)
        Me.Label20.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label20.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label20.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label20.Location = New System.Drawing.Point(10, 162)
        Me.Label20.Name = "Label20"
        Me.Label20.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label20.Size = New System.Drawing.Size(69, 20)
        Me.Label20.TabIndex = 109
        '
        'TextBox18
        '
        Me.TextBox18.AcceptsReturn = True
        Me.TextBox18.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox18.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox18.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBox18.Location = New System.Drawing.Point(80, 141)
        Me.TextBox18.MaxLength = 0
        Me.TextBox18.Name = "TextBox18"
        Me.TextBox18.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBox18.Size = New System.Drawing.Size(27, 20)
        Me.TextBox18.TabIndex = 106
        Me.TextBox18.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.Color.FromArgb(192, 255, 255)
        Me.Label21.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label21.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label21.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label21.Location = New System.Drawing.Point(10, 140)
        Me.Label21.Name = "Label21"
        Me.Label21.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label21.Size = New System.Drawing.Size(69, 20)
        Me.Label21.TabIndex = 107
        '
        'TextBox19
        '
        Me.TextBox19.AcceptsReturn = True
        Me.TextBox19.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox19.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox19.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBox19.Location = New System.Drawing.Point(80, 118)
        Me.TextBox19.MaxLength = 0
        Me.TextBox19.Name = "TextBox19"
        Me.TextBox19.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBox19.Size = New System.Drawing.Size(27, 20)
        Me.TextBox19.TabIndex = 104
        Me.TextBox19.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label22
        '
        Me.Label22.BackColor = System.Drawing.Color.FromArgb(192, 255, 255)
        Me.Label22.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label22.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label22.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label22.Location = New System.Drawing.Point(10, 118)
        Me.Label22.Name = "Label22"
        Me.Label22.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label22.Size = New System.Drawing.Size(69, 20)
        Me.Label22.TabIndex = 105
        '
        'TextBox20
        '
        Me.TextBox20.AcceptsReturn = True
        Me.TextBox20.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox20.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox20.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBox20.Location = New System.Drawing.Point(80, 96)
        Me.TextBox20.MaxLength = 0
        Me.TextBox20.Name = "TextBox20"
        Me.TextBox20.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBox20.Size = New System.Drawing.Size(27, 20)
        Me.TextBox20.TabIndex = 102
        Me.TextBox20.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label23
        '
        Me.Label23.BackColor = System.Drawing.Color.FromArgb(192, 255, 255)
        Me.Label23.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label23.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label23.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label23.Location = New System.Drawing.Point(10, 96)
        Me.Label23.Name = "Label23"
        Me.Label23.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label23.Size = New System.Drawing.Size(69, 20)
        Me.Label23.TabIndex = 103
        '
        'TextBox21
        '
        Me.TextBox21.AcceptsReturn = True
        Me.TextBox21.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox21.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox21.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBox21.Location = New System.Drawing.Point(80, 75)
        Me.TextBox21.MaxLength = 0
        Me.TextBox21.Name = "TextBox21"
        Me.TextBox21.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBox21.Size = New System.Drawing.Size(27, 20)
        Me.TextBox21.TabIndex = 100
        Me.TextBox21.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label24
        '
        Me.Label24.BackColor = System.Drawing.Color.FromArgb(192, 255, 255)
        Me.Label24.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label24.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label24.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label24.Location = New System.Drawing.Point(10, 74)
        Me.Label24.Name = "Label24"
        Me.Label24.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label24.Size = New System.Drawing.Size(69, 20)
        Me.Label24.TabIndex = 101
        '
        'TextBox22
        '
        Me.TextBox22.AcceptsReturn = True
        Me.TextBox22.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox22.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox22.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBox22.Location = New System.Drawing.Point(80, 53)
        Me.TextBox22.MaxLength = 0
        Me.TextBox22.Name = "TextBox22"
        Me.TextBox22.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBox22.Size = New System.Drawing.Size(27, 20)
        Me.TextBox22.TabIndex = 98
        Me.TextBox22.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label25
        '
        Me.Label25.BackColor = System.Drawing.Color.FromArgb(192, 255, 255)
        Me.Label25.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label25.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label25.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label25.Location = New System.Drawing.Point(10, 52)
        Me.Label25.Name = "Label25"
        Me.Label25.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label25.Size = New System.Drawing.Size(69, 20)
        Me.Label25.TabIndex = 99
        '
        'TextBox23
        '
        Me.TextBox23.AcceptsReturn = True
        Me.TextBox23.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox23.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox23.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBox23.Location = New System.Drawing.Point(80, 30)
        Me.TextBox23.MaxLength = 0
        Me.TextBox23.Name = "TextBox23"
        Me.TextBox23.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBox23.Size = New System.Drawing.Size(27, 20)
        Me.TextBox23.TabIndex = 96
        Me.TextBox23.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label26
        '
        Me.Label26.BackColor = System.Drawing.Color.FromArgb(192, 255, 255)
        Me.Label26.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label26.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label26.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label26.Location = New System.Drawing.Point(10, 30)
        Me.Label26.Name = "Label26"
        Me.Label26.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label26.Size = New System.Drawing.Size(69, 20)
        Me.Label26.TabIndex = 97
        '
        'TextBox24
        '
        Me.TextBox24.AcceptsReturn = True
        Me.TextBox24.BackColor = System.Drawing.Color.White
        Me.TextBox24.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox24.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox24.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBox24.Location = New System.Drawing.Point(330, 360)
        Me.TextBox24.MaxLength = 0
        Me.TextBox24.Name = "TextBox24"
        Me.TextBox24.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBox24.Size = New System.Drawing.Size(96, 21)
        Me.TextBox24.TabIndex = 95
        Me.TextBox24.Text = "100%"
        '
        'Label27
        '
        Me.Label27.BackColor = System.Drawing.SystemColors.Control
        Me.Label27.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label27.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label27.Location = New System.Drawing.Point(232, 360)
        Me.Label27.Name = "Label27"
        Me.Label27.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label27.Size = New System.Drawing.Size(93, 20)
        Me.Label27.TabIndex = 94
        Me.Label27.Text = "Fönsterstorlek"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'CheckBox1
        '
        Me.CheckBox1.BackColor = System.Drawing.SystemColors.Control
        Me.CheckBox1.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckBox1.Location = New System.Drawing.Point(164, 278)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckBox1.Size = New System.Drawing.Size(109, 17)
        Me.CheckBox1.TabIndex = 93
        Me.CheckBox1.Text = "Klocka"
        Me.CheckBox1.UseVisualStyleBackColor = False
        '
        'CheckBox2
        '
        Me.CheckBox2.BackColor = System.Drawing.SystemColors.Control
        Me.CheckBox2.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckBox2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckBox2.Location = New System.Drawing.Point(164, 258)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckBox2.Size = New System.Drawing.Size(113, 15)
        Me.CheckBox2.TabIndex = 92
        Me.CheckBox2.Text = "Skärmsläckare"
        Me.CheckBox2.UseVisualStyleBackColor = False
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.SystemColors.Control
        Me.Button1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Button1.Font = New System.Drawing.Font("Wingdings", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Button1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Button1.Location = New System.Drawing.Point(135, 192)
        Me.Button1.Name = "Button1"
        Me.Button1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Button1.Size = New System.Drawing.Size(25, 25)
        Me.Button1.TabIndex = 90
        Me.Button1.UseVisualStyleBackColor = False
        '
        'CheckBox3
        '
        Me.CheckBox3.BackColor = System.Drawing.SystemColors.Control
        Me.CheckBox3.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckBox3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckBox3.Location = New System.Drawing.Point(334, 278)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckBox3.Size = New System.Drawing.Size(44, 20)
        Me.CheckBox3.TabIndex = 87
        Me.CheckBox3.Text = "Vig"
        Me.CheckBox3.UseVisualStyleBackColor = False
        '
        'CheckBox4
        '
        Me.CheckBox4.BackColor = System.Drawing.SystemColors.Control
        Me.CheckBox4.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckBox4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckBox4.Location = New System.Drawing.Point(380, 280)
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckBox4.Size = New System.Drawing.Size(46, 16)
        Me.CheckBox4.TabIndex = 86
        Me.CheckBox4.Text = "Död"
        Me.CheckBox4.UseVisualStyleBackColor = False
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.SystemColors.Control
        Me.Button2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Button2.Font = New System.Drawing.Font("Wingdings", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Button2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Button2.Location = New System.Drawing.Point(135, 218)
        Me.Button2.Name = "Button2"
        Me.Button2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Button2.Size = New System.Drawing.Size(25, 25)
        Me.Button2.TabIndex = 84
        Me.Button2.UseVisualStyleBackColor = False
        '
        'CheckBox5
        '
        Me.CheckBox5.BackColor = System.Drawing.SystemColors.Control
        Me.CheckBox5.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckBox5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckBox5.Location = New System.Drawing.Point(290, 300)
        Me.CheckBox5.Name = "CheckBox5"
        Me.CheckBox5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckBox5.Size = New System.Drawing.Size(137, 16)
        Me.CheckBox5.TabIndex = 83
        Me.CheckBox5.Text = "Ctrl: Drag o släpp"
        Me.CheckBox5.UseVisualStyleBackColor = False
        '
        'CheckBox6
        '
        Me.CheckBox6.BackColor = System.Drawing.SystemColors.Control
        Me.CheckBox6.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckBox6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckBox6.Location = New System.Drawing.Point(290, 280)
        Me.CheckBox6.Name = "CheckBox6"
        Me.CheckBox6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckBox6.Size = New System.Drawing.Size(48, 16)
        Me.CheckBox6.TabIndex = 82
        Me.CheckBox6.Text = "Föd"
        Me.CheckBox6.UseVisualStyleBackColor = False
        '
        'CheckBox7
        '
        Me.CheckBox7.BackColor = System.Drawing.SystemColors.Control
        Me.CheckBox7.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckBox7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckBox7.Location = New System.Drawing.Point(290, 236)
        Me.CheckBox7.Name = "CheckBox7"
        Me.CheckBox7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckBox7.Size = New System.Drawing.Size(137, 22)
        Me.CheckBox7.TabIndex = 81
        Me.CheckBox7.Text = "Inmatningshjälp"
        Me.CheckBox7.UseVisualStyleBackColor = False
        '
        'CheckBox8
        '
        Me.CheckBox8.BackColor = System.Drawing.SystemColors.Control
        Me.CheckBox8.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckBox8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckBox8.Location = New System.Drawing.Point(290, 260)
        Me.CheckBox8.Name = "CheckBox8"
        Me.CheckBox8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckBox8.Size = New System.Drawing.Size(137, 16)
        Me.CheckBox8.TabIndex = 80
        Me.CheckBox8.Text = "Datumkontroll"
        Me.CheckBox8.UseVisualStyleBackColor = False
        '
        'CheckBox9
        '
        Me.CheckBox9.BackColor = System.Drawing.SystemColors.Control
        Me.CheckBox9.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckBox9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckBox9.Location = New System.Drawing.Point(288, 198)
        Me.CheckBox9.Name = "CheckBox9"
        Me.CheckBox9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckBox9.Size = New System.Drawing.Size(137, 16)
        Me.CheckBox9.TabIndex = 79
        Me.CheckBox9.Text = "Välj maxnr"
        Me.CheckBox9.UseVisualStyleBackColor = False
        '
        'CheckBox10
        '
        Me.CheckBox10.BackColor = System.Drawing.SystemColors.Control
        Me.CheckBox10.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckBox10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckBox10.Location = New System.Drawing.Point(288, 216)
        Me.CheckBox10.Name = "CheckBox10"
        Me.CheckBox10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckBox10.Size = New System.Drawing.Size(137, 16)
        Me.CheckBox10.TabIndex = 74
        Me.CheckBox10.Text = "PopUp"
        Me.CheckBox10.UseVisualStyleBackColor = False
        '
        'Label28
        '
        Me.Label28.BackColor = System.Drawing.SystemColors.Control
        Me.Label28.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label28.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label28.Location = New System.Drawing.Point(161, 196)
        Me.Label28.Name = "Label28"
        Me.Label28.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label28.Size = New System.Drawing.Size(117, 20)
        Me.Label28.TabIndex = 91
        Me.Label28.Text = "Förslagsfärg"
        '
        'Label29
        '
        Me.Label29.BackColor = System.Drawing.SystemColors.Control
        Me.Label29.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label29.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label29.Location = New System.Drawing.Point(162, 220)
        Me.Label29.Name = "Label29"
        Me.Label29.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label29.Size = New System.Drawing.Size(117, 19)
        Me.Label29.TabIndex = 85
        Me.Label29.Text = "Markeringsfärg"
        '
        'TextBox25
        '
        Me.TextBox25.AcceptsReturn = True
        Me.TextBox25.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox25.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox25.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBox25.Location = New System.Drawing.Point(80, 8)
        Me.TextBox25.MaxLength = 0
        Me.TextBox25.Name = "TextBox25"
        Me.TextBox25.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBox25.Size = New System.Drawing.Size(27, 20)
        Me.TextBox25.TabIndex = 62
        Me.TextBox25.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label30
        '
        Me.Label30.BackColor = System.Drawing.Color.FromArgb(192, 255, 255)
        Me.Label30.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label30.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label30.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label30.Location = New System.Drawing.Point(10, 8)
        Me.Label30.Name = "Label30"
        Me.Label30.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label30.Size = New System.Drawing.Size(69, 20)
        Me.Label30.TabIndex = 63
        '
        'TextBox26
        '
        Me.TextBox26.AcceptsReturn = True
        Me.TextBox26.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox26.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox26.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox26.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBox26.Location = New System.Drawing.Point(192, 98)
        Me.TextBox26.MaxLength = 0
        Me.TextBox26.Name = "TextBox26"
        Me.TextBox26.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBox26.Size = New System.Drawing.Size(27, 21)
        Me.TextBox26.TabIndex = 57
        '
        'TextBox27
        '
        Me.TextBox27.AcceptsReturn = True
        Me.TextBox27.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox27.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox27.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox27.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBox27.Location = New System.Drawing.Point(300, 100)
        Me.TextBox27.MaxLength = 0
        Me.TextBox27.Name = "TextBox27"
        Me.TextBox27.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBox27.Size = New System.Drawing.Size(27, 21)
        Me.TextBox27.TabIndex = 56
        '
        'TextBox28
        '
        Me.TextBox28.AcceptsReturn = True
        Me.TextBox28.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox28.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox28.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox28.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBox28.Location = New System.Drawing.Point(402, 100)
        Me.TextBox28.MaxLength = 0
        Me.TextBox28.Name = "TextBox28"
        Me.TextBox28.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBox28.Size = New System.Drawing.Size(27, 21)
        Me.TextBox28.TabIndex = 58
        '
        'Label31
        '
        Me.Label31.BackColor = System.Drawing.SystemColors.Control
        Me.Label31.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label31.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label31.Location = New System.Drawing.Point(118, 102)
        Me.Label31.Name = "Label31"
        Me.Label31.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label31.Size = New System.Drawing.Size(69, 20)
        Me.Label31.TabIndex = 61
        Me.Label31.Text = "Bildvidd stor"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label32
        '
        Me.Label32.BackColor = System.Drawing.SystemColors.Control
        Me.Label32.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label32.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label32.Location = New System.Drawing.Point(224, 104)
        Me.Label32.Name = "Label32"
        Me.Label32.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label32.Size = New System.Drawing.Size(69, 20)
        Me.Label32.TabIndex = 60
        Me.Label32.Text = "Bildvidd liten"
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label33
        '
        Me.Label33.BackColor = System.Drawing.SystemColors.Control
        Me.Label33.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label33.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label33.Location = New System.Drawing.Point(330, 104)
        Me.Label33.Name = "Label33"
        Me.Label33.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label33.Size = New System.Drawing.Size(69, 22)
        Me.Label33.TabIndex = 59
        Me.Label33.Text = "Bildkolumner"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Button3
        '
        Me.Button3.BackColor = System.Drawing.SystemColors.Control
        Me.Button3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Button3.Font = New System.Drawing.Font("Wingdings", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Button3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Button3.Location = New System.Drawing.Point(190, 51)
        Me.Button3.Name = "Button3"
        Me.Button3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Button3.Size = New System.Drawing.Size(27, 21)
        Me.Button3.TabIndex = 54
        Me.Button3.UseVisualStyleBackColor = False
        '
        'TextBox29
        '
        Me.TextBox29.AcceptsReturn = True
        Me.TextBox29.BackColor = System.Drawing.Color.White
        Me.TextBox29.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox29.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox29.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBox29.Location = New System.Drawing.Point(116, 74)
        Me.TextBox29.MaxLength = 0
        Me.TextBox29.Name = "TextBox29"
        Me.TextBox29.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBox29.Size = New System.Drawing.Size(312, 21)
        Me.TextBox29.TabIndex = 55
        '
        'TextBox30
        '
        Me.TextBox30.AcceptsReturn = True
        Me.TextBox30.BackColor = System.Drawing.Color.White
        Me.TextBox30.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox30.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox30.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBox30.Location = New System.Drawing.Point(114, 28)
        Me.TextBox30.MaxLength = 0
        Me.TextBox30.Name = "TextBox30"
        Me.TextBox30.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBox30.Size = New System.Drawing.Size(312, 21)
        Me.TextBox30.TabIndex = 53
        '
        'Button4
        '
        Me.Button4.BackColor = System.Drawing.SystemColors.Control
        Me.Button4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Button4.Font = New System.Drawing.Font("Wingdings", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Button4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Button4.Location = New System.Drawing.Point(187, 4)
        Me.Button4.Name = "Button4"
        Me.Button4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Button4.Size = New System.Drawing.Size(27, 22)
        Me.Button4.TabIndex = 52
        Me.Button4.UseVisualStyleBackColor = False
        '
        'Label34
        '
        Me.Label34.BackColor = System.Drawing.SystemColors.Control
        Me.Label34.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label34.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label34.Location = New System.Drawing.Point(116, 52)
        Me.Label34.Name = "Label34"
        Me.Label34.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label34.Size = New System.Drawing.Size(69, 19)
        Me.Label34.TabIndex = 50
        Me.Label34.Text = "Bildprogram"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label35
        '
        Me.Label35.BackColor = System.Drawing.SystemColors.Control
        Me.Label35.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label35.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label35.Location = New System.Drawing.Point(114, 6)
        Me.Label35.Name = "Label35"
        Me.Label35.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label35.Size = New System.Drawing.Size(69, 20)
        Me.Label35.TabIndex = 51
        Me.Label35.Text = "Bildarkiv"
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TextBox31
        '
        Me.TextBox31.AcceptsReturn = True
        Me.TextBox31.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox31.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox31.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBox31.Location = New System.Drawing.Point(80, 251)
        Me.TextBox31.MaxLength = 0
        Me.TextBox31.Name = "TextBox31"
        Me.TextBox31.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBox31.Size = New System.Drawing.Size(27, 20)
        Me.TextBox31.TabIndex = 116
        Me.TextBox31.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label36
        '
        Me.Label36.BackColor = System.Drawing.Color.FromArgb(192, 255, 255)
        Me.Label36.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label36.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label36.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label36.Location = New System.Drawing.Point(10, 250)
        Me.Label36.Name = "Label36"
        Me.Label36.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label36.Size = New System.Drawing.Size(69, 20)
        Me.Label36.TabIndex = 117
        '
        'TextBox32
        '
        Me.TextBox32.AcceptsReturn = True
        Me.TextBox32.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox32.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox32.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBox32.Location = New System.Drawing.Point(80, 229)
        Me.TextBox32.MaxLength = 0
        Me.TextBox32.Name = "TextBox32"
        Me.TextBox32.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBox32.Size = New System.Drawing.Size(27, 20)
        Me.TextBox32.TabIndex = 114
        Me.TextBox32.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label37
        '
        Me.Label37.BackColor = System.Drawing.Color.FromArgb(192, 255, 255)
        Me.Label37.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label37.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label37.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label37.Location = New System.Drawing.Point(10, 228)
        Me.Label37.Name = "Label37"
        Me.Label37.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label37.Size = New System.Drawing.Size(69, 20)
        Me.Label37.TabIndex = 115
        '
        'TextBox33
        '
        Me.TextBox33.AcceptsReturn = True
        Me.TextBox33.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox33.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox33.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBox33.Location = New System.Drawing.Point(80, 206)
        Me.TextBox33.MaxLength = 0
        Me.TextBox33.Name = "TextBox33"
        Me.TextBox33.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBox33.Size = New System.Drawing.Size(27, 20)
        Me.TextBox33.TabIndex = 112
        Me.TextBox33.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label38
        '
        Me.Label38.BackColor = System.Drawing.Color.FromArgb(192, 255, 255)
        Me.Label38.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label38.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label38.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label38.Location = New System.Drawing.Point(10, 206)
        Me.Label38.Name = "Label38"
        Me.Label38.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label38.Size = New System.Drawing.Size(69, 20)
        Me.Label38.TabIndex = 113
        '
        'TextBox34
        '
        Me.TextBox34.AcceptsReturn = True
        Me.TextBox34.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox34.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox34.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBox34.Location = New System.Drawing.Point(80, 184)
        Me.TextBox34.MaxLength = 0
        Me.TextBox34.Name = "TextBox34"
        Me.TextBox34.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBox34.Size = New System.Drawing.Size(27, 20)
        Me.TextBox34.TabIndex = 110
        Me.TextBox34.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label39
        '
        Me.Label39.BackColor = System.Drawing.Color.FromArgb(192, 255, 255)
        Me.Label39.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label39.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label39.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label39.Location = New System.Drawing.Point(10, 184)
        Me.Label39.Name = "Label39"
        Me.Label39.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label39.Size = New System.Drawing.Size(69, 20)
        Me.Label39.TabIndex = 111
        '
        'TextBox35
        '
        Me.TextBox35.AcceptsReturn = True
        Me.TextBox35.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox35.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox35.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBox35.Location = New System.Drawing.Point(80, 163)
        Me.TextBox35.MaxLength = 0
        Me.TextBox35.Name = "TextBox35"
        Me.TextBox35.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBox35.Size = New System.Drawing.Size(27, 20)
        Me.TextBox35.TabIndex = 108
        Me.TextBox35.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label40
        '
        Me.Label40.BackColor = System.Drawing.Color.FromArgb(192, 255, 255)
        Me.Label40.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label40.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label40.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label40.Location = New System.Drawing.Point(10, 162)
        Me.Label40.Name = "Label40"
        Me.Label40.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label40.Size = New System.Drawing.Size(69, 20)
        Me.Label40.TabIndex = 109
        '
        'TextBox36
        '
        Me.TextBox36.AcceptsReturn = True
        Me.TextBox36.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox36.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox36.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBox36.Location = New System.Drawing.Point(80, 141)
        Me.TextBox36.MaxLength = 0
        Me.TextBox36.Name = "TextBox36"
        Me.TextBox36.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBox36.Size = New System.Drawing.Size(27, 20)
        Me.TextBox36.TabIndex = 106
        Me.TextBox36.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label41
        '
        Me.Label41.BackColor = System.Drawing.Color.FromArgb(192, 255, 255)
        Me.Label41.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label41.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label41.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label41.Location = New System.Drawing.Point(10, 140)
        Me.Label41.Name = "Label41"
        Me.Label41.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label41.Size = New System.Drawing.Size(69, 20)
        Me.Label41.TabIndex = 107
        '
        'TextBox37
        '
        Me.TextBox37.AcceptsReturn = True
        Me.TextBox37.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox37.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox37.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBox37.Location = New System.Drawing.Point(80, 118)
        Me.TextBox37.MaxLength = 0
        Me.TextBox37.Name = "TextBox37"
        Me.TextBox37.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBox37.Size = New System.Drawing.Size(27, 20)
        Me.TextBox37.TabIndex = 104
        Me.TextBox37.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label42
        '
        Me.Label42.BackColor = System.Drawing.Color.FromArgb(192, 255, 255)
        Me.Label42.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label42.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label42.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label42.Location = New System.Drawing.Point(10, 118)
        Me.Label42.Name = "Label42"
        Me.Label42.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label42.Size = New System.Drawing.Size(69, 20)
        Me.Label42.TabIndex = 105
        '
        'TextBox38
        '
        Me.TextBox38.AcceptsReturn = True
        Me.TextBox38.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox38.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox38.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBox38.Location = New System.Drawing.Point(80, 96)
        Me.TextBox38.MaxLength = 0
        Me.TextBox38.Name = "TextBox38"
        Me.TextBox38.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBox38.Size = New System.Drawing.Size(27, 20)
        Me.TextBox38.TabIndex = 102
        Me.TextBox38.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label43
        '
        Me.Label43.BackColor = System.Drawing.Color.FromArgb(192, 255, 255)
        Me.Label43.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label43.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label43.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label43.Location = New System.Drawing.Point(10, 96)
        Me.Label43.Name = "Label43"
        Me.Label43.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label43.Size = New System.Drawing.Size(69, 20)
        Me.Label43.TabIndex = 103
        '
        'TextBox39
        '
        Me.TextBox39.AcceptsReturn = True
        Me.TextBox39.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox39.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox39.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBox39.Location = New System.Drawing.Point(80, 75)
        Me.TextBox39.MaxLength = 0
        Me.TextBox39.Name = "TextBox39"
        Me.TextBox39.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBox39.Size = New System.Drawing.Size(27, 20)
        Me.TextBox39.TabIndex = 100
        Me.TextBox39.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label44
        '
        Me.Label44.BackColor = System.Drawing.Color.FromArgb(192, 255, 255)
        Me.Label44.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label44.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label44.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label44.Location = New System.Drawing.Point(10, 74)
        Me.Label44.Name = "Label44"
        Me.Label44.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label44.Size = New System.Drawing.Size(69, 20)
        Me.Label44.TabIndex = 101
        '
        'TextBox40
        '
        Me.TextBox40.AcceptsReturn = True
        Me.TextBox40.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox40.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox40.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBox40.Location = New System.Drawing.Point(80, 53)
        Me.TextBox40.MaxLength = 0
        Me.TextBox40.Name = "TextBox40"
        Me.TextBox40.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBox40.Size = New System.Drawing.Size(27, 20)
        Me.TextBox40.TabIndex = 98
        Me.TextBox40.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label45
        '
        Me.Label45.BackColor = System.Drawing.Color.FromArgb(192, 255, 255)
        Me.Label45.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label45.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label45.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label45.Location = New System.Drawing.Point(10, 52)
        Me.Label45.Name = "Label45"
        Me.Label45.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label45.Size = New System.Drawing.Size(69, 20)
        Me.Label45.TabIndex = 99
        '
        'TextBox41
        '
        Me.TextBox41.AcceptsReturn = True
        Me.TextBox41.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox41.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox41.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBox41.Location = New System.Drawing.Point(80, 30)
        Me.TextBox41.MaxLength = 0
        Me.TextBox41.Name = "TextBox41"
        Me.TextBox41.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBox41.Size = New System.Drawing.Size(27, 20)
        Me.TextBox41.TabIndex = 96
        Me.TextBox41.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label46
        '
        Me.Label46.BackColor = System.Drawing.Color.FromArgb(192, 255, 255)
        Me.Label46.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label46.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label46.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label46.Location = New System.Drawing.Point(10, 30)
        Me.Label46.Name = "Label46"
        Me.Label46.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label46.Size = New System.Drawing.Size(69, 20)
        Me.Label46.TabIndex = 97
        '
        'TextBox42
        '
        Me.TextBox42.AcceptsReturn = True
        Me.TextBox42.BackColor = System.Drawing.Color.White
        Me.TextBox42.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox42.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox42.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBox42.Location = New System.Drawing.Point(330, 360)
        Me.TextBox42.MaxLength = 0
        Me.TextBox42.Name = "TextBox42"
        Me.TextBox42.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBox42.Size = New System.Drawing.Size(96, 21)
        Me.TextBox42.TabIndex = 95
        Me.TextBox42.Text = "100%"
        '
        'Label47
        '
        Me.Label47.BackColor = System.Drawing.SystemColors.Control
        Me.Label47.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label47.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label47.Location = New System.Drawing.Point(232, 360)
        Me.Label47.Name = "Label47"
        Me.Label47.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label47.Size = New System.Drawing.Size(93, 20)
        Me.Label47.TabIndex = 94
        Me.Label47.Text = "Fönsterstorlek"
        Me.Label47.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'CheckBox11
        '
        Me.CheckBox11.BackColor = System.Drawing.SystemColors.Control
        Me.CheckBox11.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckBox11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckBox11.Location = New System.Drawing.Point(164, 278)
        Me.CheckBox11.Name = "CheckBox11"
        Me.CheckBox11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckBox11.Size = New System.Drawing.Size(109, 17)
        Me.CheckBox11.TabIndex = 93
        Me.CheckBox11.Text = "Klocka"
        Me.CheckBox11.UseVisualStyleBackColor = False
        '
        'CheckBox12
        '
        Me.CheckBox12.BackColor = System.Drawing.SystemColors.Control
        Me.CheckBox12.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckBox12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckBox12.Location = New System.Drawing.Point(164, 258)
        Me.CheckBox12.Name = "CheckBox12"
        Me.CheckBox12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckBox12.Size = New System.Drawing.Size(113, 15)
        Me.CheckBox12.TabIndex = 92
        Me.CheckBox12.Text = "Skärmsläckare"
        Me.CheckBox12.UseVisualStyleBackColor = False
        '
        'Button5
        '
        Me.Button5.BackColor = System.Drawing.SystemColors.Control
        Me.Button5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Button5.Font = New System.Drawing.Font("Wingdings", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Button5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Button5.Location = New System.Drawing.Point(135, 192)
        Me.Button5.Name = "Button5"
        Me.Button5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Button5.Size = New System.Drawing.Size(25, 25)
        Me.Button5.TabIndex = 90
        Me.Button5.UseVisualStyleBackColor = False
        '
        'CheckBox13
        '
        Me.CheckBox13.BackColor = System.Drawing.SystemColors.Control
        Me.CheckBox13.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckBox13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckBox13.Location = New System.Drawing.Point(334, 278)
        Me.CheckBox13.Name = "CheckBox13"
        Me.CheckBox13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckBox13.Size = New System.Drawing.Size(44, 20)
        Me.CheckBox13.TabIndex = 87
        Me.CheckBox13.Text = "Vig"
        Me.CheckBox13.UseVisualStyleBackColor = False
        '
        'CheckBox14
        '
        Me.CheckBox14.BackColor = System.Drawing.SystemColors.Control
        Me.CheckBox14.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckBox14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckBox14.Location = New System.Drawing.Point(380, 280)
        Me.CheckBox14.Name = "CheckBox14"
        Me.CheckBox14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckBox14.Size = New System.Drawing.Size(46, 16)
        Me.CheckBox14.TabIndex = 86
        Me.CheckBox14.Text = "Död"
        Me.CheckBox14.UseVisualStyleBackColor = False
        '
        'Button6
        '
        Me.Button6.BackColor = System.Drawing.SystemColors.Control
        Me.Button6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Button6.Font = New System.Drawing.Font("Wingdings", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Button6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Button6.Location = New System.Drawing.Point(135, 218)
        Me.Button6.Name = "Button6"
        Me.Button6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Button6.Size = New System.Drawing.Size(25, 25)
        Me.Button6.TabIndex = 84
        Me.Button6.UseVisualStyleBackColor = False
        '
        'CheckBox15
        '
        Me.CheckBox15.BackColor = System.Drawing.SystemColors.Control
        Me.CheckBox15.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckBox15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckBox15.Location = New System.Drawing.Point(290, 300)
        Me.CheckBox15.Name = "CheckBox15"
        Me.CheckBox15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckBox15.Size = New System.Drawing.Size(137, 16)
        Me.CheckBox15.TabIndex = 83
        Me.CheckBox15.Text = "Ctrl: Drag o släpp"
        Me.CheckBox15.UseVisualStyleBackColor = False
        '
        'CheckBox16
        '
        Me.CheckBox16.BackColor = System.Drawing.SystemColors.Control
        Me.CheckBox16.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckBox16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckBox16.Location = New System.Drawing.Point(290, 280)
        Me.CheckBox16.Name = "CheckBox16"
        Me.CheckBox16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckBox16.Size = New System.Drawing.Size(48, 16)
        Me.CheckBox16.TabIndex = 82
        Me.CheckBox16.Text = "Föd"
        Me.CheckBox16.UseVisualStyleBackColor = False
        '
        'CheckBox17
        '
        Me.CheckBox17.BackColor = System.Drawing.SystemColors.Control
        Me.CheckBox17.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckBox17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckBox17.Location = New System.Drawing.Point(290, 236)
        Me.CheckBox17.Name = "CheckBox17"
        Me.CheckBox17.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckBox17.Size = New System.Drawing.Size(137, 22)
        Me.CheckBox17.TabIndex = 81
        Me.CheckBox17.Text = "Inmatningshjälp"
        Me.CheckBox17.UseVisualStyleBackColor = False
        '
        'CheckBox18
        '
        Me.CheckBox18.BackColor = System.Drawing.SystemColors.Control
        Me.CheckBox18.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckBox18.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckBox18.Location = New System.Drawing.Point(290, 260)
        Me.CheckBox18.Name = "CheckBox18"
        Me.CheckBox18.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckBox18.Size = New System.Drawing.Size(137, 16)
        Me.CheckBox18.TabIndex = 80
        Me.CheckBox18.Text = "Datumkontroll"
        Me.CheckBox18.UseVisualStyleBackColor = False
        '
        'CheckBox19
        '
        Me.CheckBox19.BackColor = System.Drawing.SystemColors.Control
        Me.CheckBox19.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckBox19.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckBox19.Location = New System.Drawing.Point(288, 198)
        Me.CheckBox19.Name = "CheckBox19"
        Me.CheckBox19.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckBox19.Size = New System.Drawing.Size(137, 16)
        Me.CheckBox19.TabIndex = 79
        Me.CheckBox19.Text = "Välj maxnr"
        Me.CheckBox19.UseVisualStyleBackColor = False
        '
        'CheckBox20
        '
        Me.CheckBox20.BackColor = System.Drawing.SystemColors.Control
        Me.CheckBox20.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckBox20.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckBox20.Location = New System.Drawing.Point(288, 216)
        Me.CheckBox20.Name = "CheckBox20"
        Me.CheckBox20.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckBox20.Size = New System.Drawing.Size(137, 16)
        Me.CheckBox20.TabIndex = 74
        Me.CheckBox20.Text = "PopUp"
        Me.CheckBox20.UseVisualStyleBackColor = False
        '
        'Label48
        '
        Me.Label48.BackColor = System.Drawing.SystemColors.Control
        Me.Label48.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label48.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label48.Location = New System.Drawing.Point(161, 196)
        Me.Label48.Name = "Label48"
        Me.Label48.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label48.Size = New System.Drawing.Size(117, 20)
        Me.Label48.TabIndex = 91
        Me.Label48.Text = "Förslagsfärg"
        '
        'Label49
        '
        Me.Label49.BackColor = System.Drawing.SystemColors.Control
        Me.Label49.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label49.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label49.Location = New System.Drawing.Point(162, 220)
        Me.Label49.Name = "Label49"
        Me.Label49.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label49.Size = New System.Drawing.Size(117, 19)
        Me.Label49.TabIndex = 85
        Me.Label49.Text = "Markeringsfärg"
        '
        'TextBox43
        '
        Me.TextBox43.AcceptsReturn = True
        Me.TextBox43.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox43.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox43.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBox43.Location = New System.Drawing.Point(80, 8)
        Me.TextBox43.MaxLength = 0
        Me.TextBox43.Name = "TextBox43"
        Me.TextBox43.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBox43.Size = New System.Drawing.Size(27, 20)
        Me.TextBox43.TabIndex = 62
        Me.TextBox43.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label50
        '
        Me.Label50.BackColor = System.Drawing.Color.FromArgb(192, 255, 255)
        Me.Label50.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label50.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label50.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label50.Location = New System.Drawing.Point(10, 8)
        Me.Label50.Name = "Label50"
        Me.Label50.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label50.Size = New System.Drawing.Size(69, 20)
        Me.Label50.TabIndex = 63
        '
        'TextBox44
        '
        Me.TextBox44.AcceptsReturn = True
        Me.TextBox44.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox44.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox44.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox44.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBox44.Location = New System.Drawing.Point(192, 98)
        Me.TextBox44.MaxLength = 0
        Me.TextBox44.Name = "TextBox44"
        Me.TextBox44.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBox44.Size = New System.Drawing.Size(27, 21)
        Me.TextBox44.TabIndex = 57
        '
        'TextBox45
        '
        Me.TextBox45.AcceptsReturn = True
        Me.TextBox45.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox45.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox45.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox45.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBox45.Location = New System.Drawing.Point(300, 100)
        Me.TextBox45.MaxLength = 0
        Me.TextBox45.Name = "TextBox45"
        Me.TextBox45.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBox45.Size = New System.Drawing.Size(27, 21)
        Me.TextBox45.TabIndex = 56
        '
        'TextBox46
        '
        Me.TextBox46.AcceptsReturn = True
        Me.TextBox46.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox46.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox46.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox46.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBox46.Location = New System.Drawing.Point(402, 100)
        Me.TextBox46.MaxLength = 0
        Me.TextBox46.Name = "TextBox46"
        Me.TextBox46.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBox46.Size = New System.Drawing.Size(27, 21)
        Me.TextBox46.TabIndex = 58
        '
        'Label51
        '
        Me.Label51.BackColor = System.Drawing.SystemColors.Control
        Me.Label51.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label51.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label51.Location = New System.Drawing.Point(118, 102)
        Me.Label51.Name = "Label51"
        Me.Label51.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label51.Size = New System.Drawing.Size(69, 20)
        Me.Label51.TabIndex = 61
        Me.Label51.Text = "Bildvidd stor"
        Me.Label51.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label52
        '
        Me.Label52.BackColor = System.Drawing.SystemColors.Control
        Me.Label52.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label52.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label52.Location = New System.Drawing.Point(224, 104)
        Me.Label52.Name = "Label52"
        Me.Label52.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label52.Size = New System.Drawing.Size(69, 20)
        Me.Label52.TabIndex = 60
        Me.Label52.Text = "Bildvidd liten"
        Me.Label52.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label53
        '
        Me.Label53.BackColor = System.Drawing.SystemColors.Control
        Me.Label53.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label53.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label53.Location = New System.Drawing.Point(330, 104)
        Me.Label53.Name = "Label53"
        Me.Label53.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label53.Size = New System.Drawing.Size(69, 22)
        Me.Label53.TabIndex = 59
        Me.Label53.Text = "Bildkolumner"
        Me.Label53.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Button7
        '
        Me.Button7.BackColor = System.Drawing.SystemColors.Control
        Me.Button7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Button7.Font = New System.Drawing.Font("Wingdings", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Button7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Button7.Location = New System.Drawing.Point(190, 51)
        Me.Button7.Name = "Button7"
        Me.Button7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Button7.Size = New System.Drawing.Size(27, 21)
        Me.Button7.TabIndex = 54
        Me.Button7.UseVisualStyleBackColor = False
        '
        'TextBox47
        '
        Me.TextBox47.AcceptsReturn = True
        Me.TextBox47.BackColor = System.Drawing.Color.White
        Me.TextBox47.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox47.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox47.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBox47.Location = New System.Drawing.Point(116, 74)
        Me.TextBox47.MaxLength = 0
        Me.TextBox47.Name = "TextBox47"
        Me.TextBox47.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBox47.Size = New System.Drawing.Size(312, 21)
        Me.TextBox47.TabIndex = 55
        '
        'TextBox48
        '
        Me.TextBox48.AcceptsReturn = True
        Me.TextBox48.BackColor = System.Drawing.Color.White
        Me.TextBox48.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox48.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox48.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBox48.Location = New System.Drawing.Point(114, 28)
        Me.TextBox48.MaxLength = 0
        Me.TextBox48.Name = "TextBox48"
        Me.TextBox48.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBox48.Size = New System.Drawing.Size(312, 21)
        Me.TextBox48.TabIndex = 53
        '
        'Button8
        '
        Me.Button8.BackColor = System.Drawing.SystemColors.Control
        Me.Button8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Button8.Font = New System.Drawing.Font("Wingdings", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Button8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Button8.Location = New System.Drawing.Point(187, 4)
        Me.Button8.Name = "Button8"
        Me.Button8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Button8.Size = New System.Drawing.Size(27, 22)
        Me.Button8.TabIndex = 52
        Me.Button8.UseVisualStyleBackColor = False
        '
        'Label54
        '
        Me.Label54.BackColor = System.Drawing.SystemColors.Control
        Me.Label54.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label54.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label54.Location = New System.Drawing.Point(116, 52)
        Me.Label54.Name = "Label54"
        Me.Label54.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label54.Size = New System.Drawing.Size(69, 19)
        Me.Label54.TabIndex = 50
        Me.Label54.Text = "Bildprogram"
        Me.Label54.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label55
        '
        Me.Label55.BackColor = System.Drawing.SystemColors.Control
        Me.Label55.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label55.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label55.Location = New System.Drawing.Point(114, 6)
        Me.Label55.Name = "Label55"
        Me.Label55.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label55.Size = New System.Drawing.Size(69, 20)
        Me.Label55.TabIndex = 51
        Me.Label55.Text = "Bildarkiv"
        Me.Label55.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.ShowCheckMargin = True
        Me.ContextMenuStrip1.ShowImageMargin = False
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(61, 4)
        '
        'FrmInstallning
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(442, 510)
        Me.Controls.Add(Me.TabContInstall)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.HelpButton = True
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmInstallning"
        Me.Text = "Installningar"
        Me.TabContInstall.ResumeLayout(False)
        Me.TabPageFontfarg.ResumeLayout(False)
        Me.grbBakgrund.ResumeLayout(False)
        Me.grbBakgrund.PerformLayout()
        Me.grbMenyFont.ResumeLayout(False)
        Me.grbFarg.ResumeLayout(False)
        Me.grbInmatningsFont.ResumeLayout(False)
        Me.grbLedTextFont.ResumeLayout(False)
        Me.TabPageKnappar.ResumeLayout(False)
        Me.grbHjalpfil.ResumeLayout(False)
        Me.grbHjalpfil.PerformLayout()
        Me.grpFönster.ResumeLayout(False)
        Me.grpFönster.PerformLayout()
        Me.grbKnappar.ResumeLayout(False)
        Me.grbValfria.ResumeLayout(False)
        Me.grbValfria.PerformLayout()
        Me.TabPageInmatning.ResumeLayout(False)
        Me.grbAdoptiv.ResumeLayout(False)
        Me.grbAdoptiv.PerformLayout()
        Me.gbxVisning.ResumeLayout(False)
        Me.gbxVisning.PerformLayout()
        Me.gbxBackup.ResumeLayout(False)
        Me.gbxBackup.PerformLayout()
        Me.gbxBilder.ResumeLayout(False)
        Me.gbxBilder.PerformLayout()
        Me.gbxInmatningshjälp.ResumeLayout(False)
        Me.gbxNyDatabas.ResumeLayout(False)
        Me.gbxNyDatabas.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
