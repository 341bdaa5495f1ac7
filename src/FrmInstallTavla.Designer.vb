<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmInstallTavla
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.grpUtskrift = New System.Windows.Forms.GroupBox()
        Me.GrpHtmlPdf = New System.Windows.Forms.GroupBox()
        Me.btnPdfArkiv = New System.Windows.Forms.Button()
        Me.txtPdfArkiv = New System.Windows.Forms.TextBox()
        Me.btnHtmlArkiv = New System.Windows.Forms.Button()
        Me.txtHtmlArkiv = New System.Windows.Forms.TextBox()
        Me.grpKnappar = New System.Windows.Forms.GroupBox()
        Me.radioMax = New System.Windows.Forms.RadioButton()
        Me.radioHelp = New System.Windows.Forms.RadioButton()
        Me.grpLiggande = New System.Windows.Forms.GroupBox()
        Me.radioLiggande = New System.Windows.Forms.RadioButton()
        Me.radioStaende = New System.Windows.Forms.RadioButton()
        Me.grpFarger = New System.Windows.Forms.GroupBox()
        Me.brpRubrik = New System.Windows.Forms.GroupBox()
        Me.chkRubCentr = New System.Windows.Forms.CheckBox()
        Me.chkRubrik = New System.Windows.Forms.CheckBox()
        Me.btnBild = New System.Windows.Forms.Button()
        Me.chkBakgrund = New System.Windows.Forms.CheckBox()
        Me.txtBakgrund = New System.Windows.Forms.TextBox()
        Me.RutMatt = New System.Windows.Forms.TextBox()
        Me.ComboRutTyp = New System.Windows.Forms.ComboBox()
        Me.labelRuttyp = New System.Windows.Forms.Label()
        Me.txtLinjeTjock = New System.Windows.Forms.TextBox()
        Me.txtRutTjock = New System.Windows.Forms.TextBox()
        Me.comboRamFarg = New System.Windows.Forms.ComboBox()
        Me.comboRutFarg = New System.Windows.Forms.ComboBox()
        Me.comboLinjeFarg = New System.Windows.Forms.ComboBox()
        Me.chkLinje = New System.Windows.Forms.CheckBox()
        Me.ComboRamTyp = New System.Windows.Forms.ComboBox()
        Me.chkRam = New System.Windows.Forms.CheckBox()
        Me.RamAntal = New System.Windows.Forms.TextBox()
        Me.RamMatt = New System.Windows.Forms.TextBox()
        Me.chkRuta = New System.Windows.Forms.CheckBox()
        Me.txtRamTjock = New System.Windows.Forms.TextBox()
        Me.labelRamtyp = New System.Windows.Forms.Label()
        Me.grpMarginaler = New System.Windows.Forms.GroupBox()
        Me.radAvst = New System.Windows.Forms.TextBox()
        Me.labelRadavst = New System.Windows.Forms.Label()
        Me.mrgHog = New System.Windows.Forms.TextBox()
        Me.mrgVan = New System.Windows.Forms.TextBox()
        Me.mrgBot = New System.Windows.Forms.TextBox()
        Me.mrgTop = New System.Windows.Forms.TextBox()
        Me.labelMargHöger = New System.Windows.Forms.Label()
        Me.labelMargVänster = New System.Windows.Forms.Label()
        Me.labelMargBotten = New System.Windows.Forms.Label()
        Me.labelMargTopp = New System.Windows.Forms.Label()
        Me.grpBlankettInfo = New System.Windows.Forms.GroupBox()
        Me.labelSidnr = New System.Windows.Forms.Label()
        Me.ComboSidNr = New System.Windows.Forms.ComboBox()
        Me.chkBranero = New System.Windows.Forms.CheckBox()
        Me.chkDatabas = New System.Windows.Forms.CheckBox()
        Me.chkForskare = New System.Windows.Forms.CheckBox()
        Me.chkKlock = New System.Windows.Forms.CheckBox()
        Me.chkDatum = New System.Windows.Forms.CheckBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.frmText = New System.Windows.Forms.GroupBox()
        Me.btnÅterställTtext = New System.Windows.Forms.Button()
        Me.Rubrik = New System.Windows.Forms.TextBox()
        Me.Uppgifter = New System.Windows.Forms.TextBox()
        Me._Label4_3 = New System.Windows.Forms.Label()
        Me._Label4_1 = New System.Windows.Forms.Label()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.grboxFonter = New System.Windows.Forms.GroupBox()
        Me.btnInmatningsFontAter2 = New System.Windows.Forms.Button()
        Me.btnTextFont2 = New System.Windows.Forms.Button()
        Me.btnInmatningsFontAter = New System.Windows.Forms.Button()
        Me.btnLedTextFontAter = New System.Windows.Forms.Button()
        Me.btnRubrikFont = New System.Windows.Forms.Button()
        Me.btnTextFont = New System.Windows.Forms.Button()
        Me.grboxVarden = New System.Windows.Forms.GroupBox()
        Me.ComboMake = New System.Windows.Forms.ComboBox()
        Me.lblMake = New System.Windows.Forms.Label()
        Me.lblFamilj = New System.Windows.Forms.Label()
        Me.ComboFamilj = New System.Windows.Forms.ComboBox()
        Me.chkSolfjader5 = New System.Windows.Forms.CheckBox()
        Me.chkSolfjader3 = New System.Windows.Forms.CheckBox()
        Me.lblSolfjader = New System.Windows.Forms.Label()
        Me.chkSolfjader1 = New System.Windows.Forms.CheckBox()
        Me.chkSolfjader2 = New System.Windows.Forms.CheckBox()
        Me.chkSolfjader4 = New System.Windows.Forms.CheckBox()
        Me.chkLedord = New System.Windows.Forms.CheckBox()
        Me.txtStartNr = New System.Windows.Forms.TextBox()
        Me.lblStartNr = New System.Windows.Forms.Label()
        Me.chkRegister = New System.Windows.Forms.CheckBox()
        Me.txtLedord = New System.Windows.Forms.TextBox()
        Me.chkAnforlust = New System.Windows.Forms.CheckBox()
        Me.txtAnforlust = New System.Windows.Forms.TextBox()
        Me.txtSidbrytning = New System.Windows.Forms.TextBox()
        Me.txtKolumner = New System.Windows.Forms.TextBox()
        Me.lblSidbrytning = New System.Windows.Forms.Label()
        Me.lblKolumner = New System.Windows.Forms.Label()
        Me.txtRutHojd = New System.Windows.Forms.TextBox()
        Me.txtRelRutvidd = New System.Windows.Forms.TextBox()
        Me.lblRuthojd = New System.Windows.Forms.Label()
        Me.lblRutvidd = New System.Windows.Forms.Label()
        Me.txtBildhojd = New System.Windows.Forms.TextBox()
        Me.lblBildhojd = New System.Windows.Forms.Label()
        Me.chkBild = New System.Windows.Forms.CheckBox()
        Me.ComboNumtyp = New System.Windows.Forms.ComboBox()
        Me.ComboVigsel = New System.Windows.Forms.ComboBox()
        Me.ComboAntalLed = New System.Windows.Forms.ComboBox()
        Me.lblAutonr = New System.Windows.Forms.Label()
        Me.lblVigsel = New System.Windows.Forms.Label()
        Me.lblAntalLed = New System.Windows.Forms.Label()
        Me.ComboDatum = New System.Windows.Forms.ComboBox()
        Me.ComboTilltalsnamn = New System.Windows.Forms.ComboBox()
        Me.lblDatum = New System.Windows.Forms.Label()
        Me.lblTilltalsnamn = New System.Windows.Forms.Label()
        Me.TabContInstTavlor = New System.Windows.Forms.TabControl()
        Me.TabPage3.SuspendLayout()
        Me.grpUtskrift.SuspendLayout()
        Me.GrpHtmlPdf.SuspendLayout()
        Me.grpKnappar.SuspendLayout()
        Me.grpLiggande.SuspendLayout()
        Me.grpFarger.SuspendLayout()
        Me.brpRubrik.SuspendLayout()
        Me.grpMarginaler.SuspendLayout()
        Me.grpBlankettInfo.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.frmText.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.grboxFonter.SuspendLayout()
        Me.grboxVarden.SuspendLayout()
        Me.TabContInstTavlor.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.grpUtskrift)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(434, 468)
        Me.TabPage3.TabIndex = 4
        Me.TabPage3.Text = "Utskrift"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'grpUtskrift
        '
        Me.grpUtskrift.BackColor = System.Drawing.SystemColors.Control
        Me.grpUtskrift.Controls.Add(Me.GrpHtmlPdf)
        Me.grpUtskrift.Controls.Add(Me.grpKnappar)
        Me.grpUtskrift.Controls.Add(Me.grpLiggande)
        Me.grpUtskrift.Controls.Add(Me.grpFarger)
        Me.grpUtskrift.Controls.Add(Me.grpMarginaler)
        Me.grpUtskrift.Controls.Add(Me.grpBlankettInfo)
        Me.grpUtskrift.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grpUtskrift.Location = New System.Drawing.Point(8, 6)
        Me.grpUtskrift.Name = "grpUtskrift"
        Me.grpUtskrift.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.grpUtskrift.Size = New System.Drawing.Size(415, 450)
        Me.grpUtskrift.TabIndex = 25
        Me.grpUtskrift.TabStop = False
        Me.grpUtskrift.Text = "Utskrift"
        '
        'GrpHtmlPdf
        '
        Me.GrpHtmlPdf.Controls.Add(Me.btnPdfArkiv)
        Me.GrpHtmlPdf.Controls.Add(Me.txtPdfArkiv)
        Me.GrpHtmlPdf.Controls.Add(Me.btnHtmlArkiv)
        Me.GrpHtmlPdf.Controls.Add(Me.txtHtmlArkiv)
        Me.GrpHtmlPdf.Location = New System.Drawing.Point(14, 15)
        Me.GrpHtmlPdf.Name = "GrpHtmlPdf"
        Me.GrpHtmlPdf.Size = New System.Drawing.Size(386, 74)
        Me.GrpHtmlPdf.TabIndex = 57
        Me.GrpHtmlPdf.TabStop = False
        Me.GrpHtmlPdf.Text = "Html- och Pdf-arkiv"
        '
        'btnPdfArkiv
        '
        Me.btnPdfArkiv.BackColor = System.Drawing.SystemColors.Control
        Me.btnPdfArkiv.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnPdfArkiv.Enabled = False
        Me.btnPdfArkiv.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPdfArkiv.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnPdfArkiv.Location = New System.Drawing.Point(13, 47)
        Me.btnPdfArkiv.Name = "btnPdfArkiv"
        Me.btnPdfArkiv.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnPdfArkiv.Size = New System.Drawing.Size(55, 21)
        Me.btnPdfArkiv.TabIndex = 81
        Me.btnPdfArkiv.Text = "Pdf"
        Me.btnPdfArkiv.UseVisualStyleBackColor = False
        '
        'txtPdfArkiv
        '
        Me.txtPdfArkiv.AcceptsReturn = True
        Me.txtPdfArkiv.AllowDrop = True
        Me.txtPdfArkiv.BackColor = System.Drawing.SystemColors.Window
        Me.txtPdfArkiv.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPdfArkiv.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPdfArkiv.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPdfArkiv.Location = New System.Drawing.Point(74, 47)
        Me.txtPdfArkiv.MaxLength = 0
        Me.txtPdfArkiv.Name = "txtPdfArkiv"
        Me.txtPdfArkiv.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPdfArkiv.Size = New System.Drawing.Size(306, 21)
        Me.txtPdfArkiv.TabIndex = 82
        '
        'btnHtmlArkiv
        '
        Me.btnHtmlArkiv.BackColor = System.Drawing.SystemColors.Control
        Me.btnHtmlArkiv.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnHtmlArkiv.Enabled = False
        Me.btnHtmlArkiv.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnHtmlArkiv.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnHtmlArkiv.Location = New System.Drawing.Point(13, 20)
        Me.btnHtmlArkiv.Name = "btnHtmlArkiv"
        Me.btnHtmlArkiv.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnHtmlArkiv.Size = New System.Drawing.Size(56, 21)
        Me.btnHtmlArkiv.TabIndex = 79
        Me.btnHtmlArkiv.Text = "Html"
        Me.btnHtmlArkiv.UseVisualStyleBackColor = False
        '
        'txtHtmlArkiv
        '
        Me.txtHtmlArkiv.AcceptsReturn = True
        Me.txtHtmlArkiv.AllowDrop = True
        Me.txtHtmlArkiv.BackColor = System.Drawing.SystemColors.Window
        Me.txtHtmlArkiv.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtHtmlArkiv.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtHtmlArkiv.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtHtmlArkiv.Location = New System.Drawing.Point(75, 20)
        Me.txtHtmlArkiv.MaxLength = 0
        Me.txtHtmlArkiv.Name = "txtHtmlArkiv"
        Me.txtHtmlArkiv.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtHtmlArkiv.Size = New System.Drawing.Size(305, 21)
        Me.txtHtmlArkiv.TabIndex = 80
        '
        'grpKnappar
        '
        Me.grpKnappar.BackColor = System.Drawing.SystemColors.Control
        Me.grpKnappar.Controls.Add(Me.radioMax)
        Me.grpKnappar.Controls.Add(Me.radioHelp)
        Me.grpKnappar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grpKnappar.Location = New System.Drawing.Point(286, 381)
        Me.grpKnappar.Name = "grpKnappar"
        Me.grpKnappar.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.grpKnappar.Size = New System.Drawing.Size(117, 63)
        Me.grpKnappar.TabIndex = 56
        Me.grpKnappar.TabStop = False
        Me.grpKnappar.Text = "Knappar"
        '
        'radioMax
        '
        Me.radioMax.BackColor = System.Drawing.SystemColors.Control
        Me.radioMax.Cursor = System.Windows.Forms.Cursors.Default
        Me.radioMax.ForeColor = System.Drawing.SystemColors.ControlText
        Me.radioMax.Location = New System.Drawing.Point(9, 38)
        Me.radioMax.Name = "radioMax"
        Me.radioMax.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.radioMax.Size = New System.Drawing.Size(101, 20)
        Me.radioMax.TabIndex = 60
        Me.radioMax.TabStop = True
        Me.radioMax.Text = "Max- Min"
        Me.radioMax.UseVisualStyleBackColor = False
        '
        'radioHelp
        '
        Me.radioHelp.BackColor = System.Drawing.SystemColors.Control
        Me.radioHelp.Cursor = System.Windows.Forms.Cursors.Default
        Me.radioHelp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.radioHelp.Location = New System.Drawing.Point(9, 20)
        Me.radioHelp.Name = "radioHelp"
        Me.radioHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.radioHelp.Size = New System.Drawing.Size(101, 20)
        Me.radioHelp.TabIndex = 59
        Me.radioHelp.TabStop = True
        Me.radioHelp.Text = "Hjälp"
        Me.radioHelp.UseVisualStyleBackColor = False
        '
        'grpLiggande
        '
        Me.grpLiggande.BackColor = System.Drawing.SystemColors.Control
        Me.grpLiggande.Controls.Add(Me.radioLiggande)
        Me.grpLiggande.Controls.Add(Me.radioStaende)
        Me.grpLiggande.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grpLiggande.Location = New System.Drawing.Point(286, 301)
        Me.grpLiggande.Name = "grpLiggande"
        Me.grpLiggande.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.grpLiggande.Size = New System.Drawing.Size(117, 63)
        Me.grpLiggande.TabIndex = 54
        Me.grpLiggande.TabStop = False
        Me.grpLiggande.Text = "Utskrift"
        '
        'radioLiggande
        '
        Me.radioLiggande.BackColor = System.Drawing.SystemColors.Control
        Me.radioLiggande.Cursor = System.Windows.Forms.Cursors.Default
        Me.radioLiggande.ForeColor = System.Drawing.SystemColors.ControlText
        Me.radioLiggande.Location = New System.Drawing.Point(9, 39)
        Me.radioLiggande.Name = "radioLiggande"
        Me.radioLiggande.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.radioLiggande.Size = New System.Drawing.Size(99, 20)
        Me.radioLiggande.TabIndex = 56
        Me.radioLiggande.TabStop = True
        Me.radioLiggande.Text = "Liggande"
        Me.radioLiggande.UseVisualStyleBackColor = False
        '
        'radioStaende
        '
        Me.radioStaende.BackColor = System.Drawing.SystemColors.Control
        Me.radioStaende.Cursor = System.Windows.Forms.Cursors.Default
        Me.radioStaende.ForeColor = System.Drawing.SystemColors.ControlText
        Me.radioStaende.Location = New System.Drawing.Point(9, 17)
        Me.radioStaende.Name = "radioStaende"
        Me.radioStaende.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.radioStaende.Size = New System.Drawing.Size(99, 20)
        Me.radioStaende.TabIndex = 55
        Me.radioStaende.TabStop = True
        Me.radioStaende.Text = "Stående"
        Me.radioStaende.UseVisualStyleBackColor = False
        '
        'grpFarger
        '
        Me.grpFarger.BackColor = System.Drawing.SystemColors.Control
        Me.grpFarger.Controls.Add(Me.brpRubrik)
        Me.grpFarger.Controls.Add(Me.btnBild)
        Me.grpFarger.Controls.Add(Me.chkBakgrund)
        Me.grpFarger.Controls.Add(Me.txtBakgrund)
        Me.grpFarger.Controls.Add(Me.RutMatt)
        Me.grpFarger.Controls.Add(Me.ComboRutTyp)
        Me.grpFarger.Controls.Add(Me.labelRuttyp)
        Me.grpFarger.Controls.Add(Me.txtLinjeTjock)
        Me.grpFarger.Controls.Add(Me.txtRutTjock)
        Me.grpFarger.Controls.Add(Me.comboRamFarg)
        Me.grpFarger.Controls.Add(Me.comboRutFarg)
        Me.grpFarger.Controls.Add(Me.comboLinjeFarg)
        Me.grpFarger.Controls.Add(Me.chkLinje)
        Me.grpFarger.Controls.Add(Me.ComboRamTyp)
        Me.grpFarger.Controls.Add(Me.chkRam)
        Me.grpFarger.Controls.Add(Me.RamAntal)
        Me.grpFarger.Controls.Add(Me.RamMatt)
        Me.grpFarger.Controls.Add(Me.chkRuta)
        Me.grpFarger.Controls.Add(Me.txtRamTjock)
        Me.grpFarger.Controls.Add(Me.labelRamtyp)
        Me.grpFarger.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grpFarger.Location = New System.Drawing.Point(14, 95)
        Me.grpFarger.Name = "grpFarger"
        Me.grpFarger.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.grpFarger.Size = New System.Drawing.Size(389, 200)
        Me.grpFarger.TabIndex = 26
        Me.grpFarger.TabStop = False
        Me.grpFarger.Text = "Ramar och Rutor"
        '
        'brpRubrik
        '
        Me.brpRubrik.Controls.Add(Me.chkRubCentr)
        Me.brpRubrik.Controls.Add(Me.chkRubrik)
        Me.brpRubrik.Location = New System.Drawing.Point(272, 108)
        Me.brpRubrik.Name = "brpRubrik"
        Me.brpRubrik.Size = New System.Drawing.Size(110, 56)
        Me.brpRubrik.TabIndex = 162
        Me.brpRubrik.TabStop = False
        Me.brpRubrik.Text = "Rubrik"
        '
        'chkRubCentr
        '
        Me.chkRubCentr.AutoSize = True
        Me.chkRubCentr.Location = New System.Drawing.Point(19, 35)
        Me.chkRubCentr.Name = "chkRubCentr"
        Me.chkRubCentr.Size = New System.Drawing.Size(73, 17)
        Me.chkRubCentr.TabIndex = 162
        Me.chkRubCentr.Text = "centrerad"
        Me.chkRubCentr.UseVisualStyleBackColor = True
        '
        'chkRubrik
        '
        Me.chkRubrik.AutoSize = True
        Me.chkRubrik.Location = New System.Drawing.Point(19, 17)
        Me.chkRubrik.Name = "chkRubrik"
        Me.chkRubrik.Size = New System.Drawing.Size(71, 17)
        Me.chkRubrik.TabIndex = 161
        Me.chkRubrik.Text = "ovan ram"
        Me.chkRubrik.UseVisualStyleBackColor = True
        '
        'btnBild
        '
        Me.btnBild.BackColor = System.Drawing.SystemColors.Control
        Me.btnBild.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnBild.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBild.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnBild.Location = New System.Drawing.Point(13, 172)
        Me.btnBild.Name = "btnBild"
        Me.btnBild.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnBild.Size = New System.Drawing.Size(55, 21)
        Me.btnBild.TabIndex = 161
        Me.btnBild.Text = "Bild"
        Me.btnBild.UseVisualStyleBackColor = False
        '
        'chkBakgrund
        '
        Me.chkBakgrund.AutoSize = True
        Me.chkBakgrund.Location = New System.Drawing.Point(13, 156)
        Me.chkBakgrund.Name = "chkBakgrund"
        Me.chkBakgrund.Size = New System.Drawing.Size(92, 17)
        Me.chkBakgrund.TabIndex = 160
        Me.chkBakgrund.Text = "Bakgrundsbild"
        Me.chkBakgrund.UseVisualStyleBackColor = True
        '
        'txtBakgrund
        '
        Me.txtBakgrund.AllowDrop = True
        Me.txtBakgrund.Location = New System.Drawing.Point(74, 173)
        Me.txtBakgrund.Name = "txtBakgrund"
        Me.txtBakgrund.Size = New System.Drawing.Size(306, 21)
        Me.txtBakgrund.TabIndex = 159
        '
        'RutMatt
        '
        Me.RutMatt.AcceptsReturn = True
        Me.RutMatt.BackColor = System.Drawing.SystemColors.Window
        Me.RutMatt.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.RutMatt.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RutMatt.ForeColor = System.Drawing.SystemColors.WindowText
        Me.RutMatt.Location = New System.Drawing.Point(325, 84)
        Me.RutMatt.MaxLength = 0
        Me.RutMatt.Name = "RutMatt"
        Me.RutMatt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.RutMatt.Size = New System.Drawing.Size(30, 21)
        Me.RutMatt.TabIndex = 37
        Me.RutMatt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ComboRutTyp
        '
        Me.ComboRutTyp.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ComboRutTyp.FormattingEnabled = True
        Me.ComboRutTyp.Location = New System.Drawing.Point(190, 84)
        Me.ComboRutTyp.MaxDropDownItems = 17
        Me.ComboRutTyp.Name = "ComboRutTyp"
        Me.ComboRutTyp.Size = New System.Drawing.Size(132, 21)
        Me.ComboRutTyp.TabIndex = 36
        '
        'labelRuttyp
        '
        Me.labelRuttyp.BackColor = System.Drawing.SystemColors.Control
        Me.labelRuttyp.Cursor = System.Windows.Forms.Cursors.Default
        Me.labelRuttyp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelRuttyp.Location = New System.Drawing.Point(192, 66)
        Me.labelRuttyp.Name = "labelRuttyp"
        Me.labelRuttyp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.labelRuttyp.Size = New System.Drawing.Size(150, 17)
        Me.labelRuttyp.TabIndex = 156
        Me.labelRuttyp.Text = "Ruttyp och antal"
        '
        'txtLinjeTjock
        '
        Me.txtLinjeTjock.AcceptsReturn = True
        Me.txtLinjeTjock.BackColor = System.Drawing.SystemColors.Window
        Me.txtLinjeTjock.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtLinjeTjock.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLinjeTjock.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLinjeTjock.Location = New System.Drawing.Point(148, 128)
        Me.txtLinjeTjock.MaxLength = 0
        Me.txtLinjeTjock.Name = "txtLinjeTjock"
        Me.txtLinjeTjock.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtLinjeTjock.Size = New System.Drawing.Size(30, 21)
        Me.txtLinjeTjock.TabIndex = 40
        Me.txtLinjeTjock.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtRutTjock
        '
        Me.txtRutTjock.AcceptsReturn = True
        Me.txtRutTjock.BackColor = System.Drawing.SystemColors.Window
        Me.txtRutTjock.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtRutTjock.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRutTjock.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtRutTjock.Location = New System.Drawing.Point(148, 84)
        Me.txtRutTjock.MaxLength = 0
        Me.txtRutTjock.Name = "txtRutTjock"
        Me.txtRutTjock.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtRutTjock.Size = New System.Drawing.Size(30, 21)
        Me.txtRutTjock.TabIndex = 35
        Me.txtRutTjock.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'comboRamFarg
        '
        Me.comboRamFarg.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.comboRamFarg.ForeColor = System.Drawing.SystemColors.WindowText
        Me.comboRamFarg.FormattingEnabled = True
        Me.comboRamFarg.Location = New System.Drawing.Point(14, 38)
        Me.comboRamFarg.MaxDropDownItems = 17
        Me.comboRamFarg.Name = "comboRamFarg"
        Me.comboRamFarg.Size = New System.Drawing.Size(132, 22)
        Me.comboRamFarg.TabIndex = 28
        '
        'comboRutFarg
        '
        Me.comboRutFarg.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.comboRutFarg.FormattingEnabled = True
        Me.comboRutFarg.Location = New System.Drawing.Point(14, 84)
        Me.comboRutFarg.MaxDropDownItems = 17
        Me.comboRutFarg.Name = "comboRutFarg"
        Me.comboRutFarg.Size = New System.Drawing.Size(132, 22)
        Me.comboRutFarg.TabIndex = 34
        '
        'comboLinjeFarg
        '
        Me.comboLinjeFarg.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.comboLinjeFarg.FormattingEnabled = True
        Me.comboLinjeFarg.Location = New System.Drawing.Point(14, 128)
        Me.comboLinjeFarg.MaxDropDownItems = 17
        Me.comboLinjeFarg.Name = "comboLinjeFarg"
        Me.comboLinjeFarg.Size = New System.Drawing.Size(132, 22)
        Me.comboLinjeFarg.TabIndex = 39
        '
        'chkLinje
        '
        Me.chkLinje.BackColor = System.Drawing.SystemColors.Control
        Me.chkLinje.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkLinje.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkLinje.Location = New System.Drawing.Point(14, 108)
        Me.chkLinje.Name = "chkLinje"
        Me.chkLinje.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkLinje.Size = New System.Drawing.Size(144, 20)
        Me.chkLinje.TabIndex = 38
        Me.chkLinje.Text = "Linjer, färg och tjocklek"
        Me.chkLinje.UseVisualStyleBackColor = False
        '
        'ComboRamTyp
        '
        Me.ComboRamTyp.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ComboRamTyp.FormattingEnabled = True
        Me.ComboRamTyp.Location = New System.Drawing.Point(190, 38)
        Me.ComboRamTyp.MaxDropDownItems = 17
        Me.ComboRamTyp.Name = "ComboRamTyp"
        Me.ComboRamTyp.Size = New System.Drawing.Size(132, 21)
        Me.ComboRamTyp.TabIndex = 30
        '
        'chkRam
        '
        Me.chkRam.BackColor = System.Drawing.SystemColors.Control
        Me.chkRam.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkRam.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRam.Location = New System.Drawing.Point(14, 20)
        Me.chkRam.Name = "chkRam"
        Me.chkRam.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkRam.Size = New System.Drawing.Size(146, 17)
        Me.chkRam.TabIndex = 27
        Me.chkRam.Text = "Ram, färg och tjocklek"
        Me.chkRam.UseVisualStyleBackColor = False
        '
        'RamAntal
        '
        Me.RamAntal.AcceptsReturn = True
        Me.RamAntal.BackColor = System.Drawing.SystemColors.Window
        Me.RamAntal.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.RamAntal.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RamAntal.ForeColor = System.Drawing.SystemColors.WindowText
        Me.RamAntal.Location = New System.Drawing.Point(325, 38)
        Me.RamAntal.MaxLength = 0
        Me.RamAntal.Name = "RamAntal"
        Me.RamAntal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.RamAntal.Size = New System.Drawing.Size(30, 21)
        Me.RamAntal.TabIndex = 31
        Me.RamAntal.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'RamMatt
        '
        Me.RamMatt.AcceptsReturn = True
        Me.RamMatt.BackColor = System.Drawing.SystemColors.Window
        Me.RamMatt.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.RamMatt.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RamMatt.ForeColor = System.Drawing.SystemColors.WindowText
        Me.RamMatt.Location = New System.Drawing.Point(357, 38)
        Me.RamMatt.MaxLength = 0
        Me.RamMatt.Name = "RamMatt"
        Me.RamMatt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.RamMatt.Size = New System.Drawing.Size(30, 21)
        Me.RamMatt.TabIndex = 32
        Me.RamMatt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'chkRuta
        '
        Me.chkRuta.BackColor = System.Drawing.SystemColors.Control
        Me.chkRuta.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkRuta.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRuta.Location = New System.Drawing.Point(14, 64)
        Me.chkRuta.Name = "chkRuta"
        Me.chkRuta.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkRuta.Size = New System.Drawing.Size(144, 20)
        Me.chkRuta.TabIndex = 33
        Me.chkRuta.Text = "Rutor, färg och tjocklek"
        Me.chkRuta.UseVisualStyleBackColor = False
        '
        'txtRamTjock
        '
        Me.txtRamTjock.AcceptsReturn = True
        Me.txtRamTjock.BackColor = System.Drawing.SystemColors.Window
        Me.txtRamTjock.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtRamTjock.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRamTjock.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtRamTjock.Location = New System.Drawing.Point(148, 38)
        Me.txtRamTjock.MaxLength = 0
        Me.txtRamTjock.Name = "txtRamTjock"
        Me.txtRamTjock.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtRamTjock.Size = New System.Drawing.Size(30, 21)
        Me.txtRamTjock.TabIndex = 29
        Me.txtRamTjock.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'labelRamtyp
        '
        Me.labelRamtyp.BackColor = System.Drawing.SystemColors.Control
        Me.labelRamtyp.Cursor = System.Windows.Forms.Cursors.Default
        Me.labelRamtyp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelRamtyp.Location = New System.Drawing.Point(190, 20)
        Me.labelRamtyp.Name = "labelRamtyp"
        Me.labelRamtyp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.labelRamtyp.Size = New System.Drawing.Size(150, 17)
        Me.labelRamtyp.TabIndex = 118
        Me.labelRamtyp.Text = "Ramtyp, antal och mått"
        '
        'grpMarginaler
        '
        Me.grpMarginaler.BackColor = System.Drawing.SystemColors.Control
        Me.grpMarginaler.Controls.Add(Me.radAvst)
        Me.grpMarginaler.Controls.Add(Me.labelRadavst)
        Me.grpMarginaler.Controls.Add(Me.mrgHog)
        Me.grpMarginaler.Controls.Add(Me.mrgVan)
        Me.grpMarginaler.Controls.Add(Me.mrgBot)
        Me.grpMarginaler.Controls.Add(Me.mrgTop)
        Me.grpMarginaler.Controls.Add(Me.labelMargHöger)
        Me.grpMarginaler.Controls.Add(Me.labelMargVänster)
        Me.grpMarginaler.Controls.Add(Me.labelMargBotten)
        Me.grpMarginaler.Controls.Add(Me.labelMargTopp)
        Me.grpMarginaler.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grpMarginaler.Location = New System.Drawing.Point(151, 302)
        Me.grpMarginaler.Name = "grpMarginaler"
        Me.grpMarginaler.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.grpMarginaler.Size = New System.Drawing.Size(123, 142)
        Me.grpMarginaler.TabIndex = 48
        Me.grpMarginaler.TabStop = False
        Me.grpMarginaler.Text = "Marginaler"
        '
        'radAvst
        '
        Me.radAvst.AcceptsReturn = True
        Me.radAvst.BackColor = System.Drawing.SystemColors.Window
        Me.radAvst.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.radAvst.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radAvst.ForeColor = System.Drawing.SystemColors.WindowText
        Me.radAvst.Location = New System.Drawing.Point(6, 109)
        Me.radAvst.MaxLength = 0
        Me.radAvst.Name = "radAvst"
        Me.radAvst.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.radAvst.Size = New System.Drawing.Size(45, 21)
        Me.radAvst.TabIndex = 53
        Me.radAvst.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'labelRadavst
        '
        Me.labelRadavst.BackColor = System.Drawing.SystemColors.Control
        Me.labelRadavst.Cursor = System.Windows.Forms.Cursors.Default
        Me.labelRadavst.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelRadavst.Location = New System.Drawing.Point(50, 113)
        Me.labelRadavst.Name = "labelRadavst"
        Me.labelRadavst.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.labelRadavst.Size = New System.Drawing.Size(67, 17)
        Me.labelRadavst.TabIndex = 30
        Me.labelRadavst.Text = "Radavstånd"
        '
        'mrgHog
        '
        Me.mrgHog.AcceptsReturn = True
        Me.mrgHog.BackColor = System.Drawing.SystemColors.Window
        Me.mrgHog.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.mrgHog.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mrgHog.ForeColor = System.Drawing.SystemColors.WindowText
        Me.mrgHog.Location = New System.Drawing.Point(6, 85)
        Me.mrgHog.MaxLength = 0
        Me.mrgHog.Name = "mrgHog"
        Me.mrgHog.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.mrgHog.Size = New System.Drawing.Size(45, 21)
        Me.mrgHog.TabIndex = 52
        Me.mrgHog.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'mrgVan
        '
        Me.mrgVan.AcceptsReturn = True
        Me.mrgVan.BackColor = System.Drawing.SystemColors.Window
        Me.mrgVan.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.mrgVan.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mrgVan.ForeColor = System.Drawing.SystemColors.WindowText
        Me.mrgVan.Location = New System.Drawing.Point(6, 63)
        Me.mrgVan.MaxLength = 0
        Me.mrgVan.Name = "mrgVan"
        Me.mrgVan.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.mrgVan.Size = New System.Drawing.Size(45, 21)
        Me.mrgVan.TabIndex = 51
        Me.mrgVan.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'mrgBot
        '
        Me.mrgBot.AcceptsReturn = True
        Me.mrgBot.BackColor = System.Drawing.SystemColors.Window
        Me.mrgBot.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.mrgBot.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mrgBot.ForeColor = System.Drawing.SystemColors.WindowText
        Me.mrgBot.Location = New System.Drawing.Point(6, 41)
        Me.mrgBot.MaxLength = 0
        Me.mrgBot.Name = "mrgBot"
        Me.mrgBot.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.mrgBot.Size = New System.Drawing.Size(45, 21)
        Me.mrgBot.TabIndex = 50
        Me.mrgBot.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'mrgTop
        '
        Me.mrgTop.AcceptsReturn = True
        Me.mrgTop.BackColor = System.Drawing.SystemColors.Window
        Me.mrgTop.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.mrgTop.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mrgTop.ForeColor = System.Drawing.SystemColors.WindowText
        Me.mrgTop.Location = New System.Drawing.Point(6, 19)
        Me.mrgTop.MaxLength = 0
        Me.mrgTop.Name = "mrgTop"
        Me.mrgTop.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.mrgTop.Size = New System.Drawing.Size(45, 21)
        Me.mrgTop.TabIndex = 49
        Me.mrgTop.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'labelMargHöger
        '
        Me.labelMargHöger.BackColor = System.Drawing.SystemColors.Control
        Me.labelMargHöger.Cursor = System.Windows.Forms.Cursors.Default
        Me.labelMargHöger.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelMargHöger.Location = New System.Drawing.Point(50, 89)
        Me.labelMargHöger.Name = "labelMargHöger"
        Me.labelMargHöger.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.labelMargHöger.Size = New System.Drawing.Size(67, 17)
        Me.labelMargHöger.TabIndex = 21
        Me.labelMargHöger.Text = "Höger"
        '
        'labelMargVänster
        '
        Me.labelMargVänster.BackColor = System.Drawing.SystemColors.Control
        Me.labelMargVänster.Cursor = System.Windows.Forms.Cursors.Default
        Me.labelMargVänster.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelMargVänster.Location = New System.Drawing.Point(50, 67)
        Me.labelMargVänster.Name = "labelMargVänster"
        Me.labelMargVänster.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.labelMargVänster.Size = New System.Drawing.Size(67, 17)
        Me.labelMargVänster.TabIndex = 20
        Me.labelMargVänster.Text = "Vänster"
        '
        'labelMargBotten
        '
        Me.labelMargBotten.BackColor = System.Drawing.SystemColors.Control
        Me.labelMargBotten.Cursor = System.Windows.Forms.Cursors.Default
        Me.labelMargBotten.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelMargBotten.Location = New System.Drawing.Point(50, 45)
        Me.labelMargBotten.Name = "labelMargBotten"
        Me.labelMargBotten.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.labelMargBotten.Size = New System.Drawing.Size(67, 17)
        Me.labelMargBotten.TabIndex = 19
        Me.labelMargBotten.Text = "Botten"
        '
        'labelMargTopp
        '
        Me.labelMargTopp.BackColor = System.Drawing.SystemColors.Control
        Me.labelMargTopp.Cursor = System.Windows.Forms.Cursors.Default
        Me.labelMargTopp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelMargTopp.Location = New System.Drawing.Point(50, 23)
        Me.labelMargTopp.Name = "labelMargTopp"
        Me.labelMargTopp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.labelMargTopp.Size = New System.Drawing.Size(67, 17)
        Me.labelMargTopp.TabIndex = 18
        Me.labelMargTopp.Text = "Topp"
        '
        'grpBlankettInfo
        '
        Me.grpBlankettInfo.BackColor = System.Drawing.SystemColors.Control
        Me.grpBlankettInfo.Controls.Add(Me.labelSidnr)
        Me.grpBlankettInfo.Controls.Add(Me.ComboSidNr)
        Me.grpBlankettInfo.Controls.Add(Me.chkBranero)
        Me.grpBlankettInfo.Controls.Add(Me.chkDatabas)
        Me.grpBlankettInfo.Controls.Add(Me.chkForskare)
        Me.grpBlankettInfo.Controls.Add(Me.chkKlock)
        Me.grpBlankettInfo.Controls.Add(Me.chkDatum)
        Me.grpBlankettInfo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grpBlankettInfo.Location = New System.Drawing.Point(14, 302)
        Me.grpBlankettInfo.Name = "grpBlankettInfo"
        Me.grpBlankettInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.grpBlankettInfo.Size = New System.Drawing.Size(123, 142)
        Me.grpBlankettInfo.TabIndex = 41
        Me.grpBlankettInfo.TabStop = False
        Me.grpBlankettInfo.Text = "BlankettInfo"
        '
        'labelSidnr
        '
        Me.labelSidnr.BackColor = System.Drawing.SystemColors.Control
        Me.labelSidnr.Cursor = System.Windows.Forms.Cursors.Default
        Me.labelSidnr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelSidnr.Location = New System.Drawing.Point(89, 113)
        Me.labelSidnr.Name = "labelSidnr"
        Me.labelSidnr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.labelSidnr.Size = New System.Drawing.Size(32, 15)
        Me.labelSidnr.TabIndex = 157
        Me.labelSidnr.Text = "Sidnr"
        '
        'ComboSidNr
        '
        Me.ComboSidNr.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ComboSidNr.FormattingEnabled = True
        Me.ComboSidNr.Location = New System.Drawing.Point(8, 109)
        Me.ComboSidNr.MaxDropDownItems = 17
        Me.ComboSidNr.Name = "ComboSidNr"
        Me.ComboSidNr.Size = New System.Drawing.Size(80, 21)
        Me.ComboSidNr.TabIndex = 48
        '
        'chkBranero
        '
        Me.chkBranero.BackColor = System.Drawing.SystemColors.Control
        Me.chkBranero.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkBranero.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkBranero.Location = New System.Drawing.Point(8, 16)
        Me.chkBranero.Name = "chkBranero"
        Me.chkBranero.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkBranero.Size = New System.Drawing.Size(113, 20)
        Me.chkBranero.TabIndex = 42
        Me.chkBranero.Text = "Branero"
        Me.chkBranero.UseVisualStyleBackColor = False
        '
        'chkDatabas
        '
        Me.chkDatabas.BackColor = System.Drawing.SystemColors.Control
        Me.chkDatabas.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkDatabas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDatabas.Location = New System.Drawing.Point(8, 70)
        Me.chkDatabas.Name = "chkDatabas"
        Me.chkDatabas.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDatabas.Size = New System.Drawing.Size(113, 20)
        Me.chkDatabas.TabIndex = 45
        Me.chkDatabas.Text = "Databas"
        Me.chkDatabas.UseVisualStyleBackColor = False
        '
        'chkForskare
        '
        Me.chkForskare.BackColor = System.Drawing.SystemColors.Control
        Me.chkForskare.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkForskare.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkForskare.Location = New System.Drawing.Point(8, 88)
        Me.chkForskare.Name = "chkForskare"
        Me.chkForskare.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkForskare.Size = New System.Drawing.Size(113, 20)
        Me.chkForskare.TabIndex = 46
        Me.chkForskare.Text = "Forskare"
        Me.chkForskare.UseVisualStyleBackColor = False
        '
        'chkKlock
        '
        Me.chkKlock.BackColor = System.Drawing.SystemColors.Control
        Me.chkKlock.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkKlock.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkKlock.Location = New System.Drawing.Point(8, 52)
        Me.chkKlock.Name = "chkKlock"
        Me.chkKlock.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkKlock.Size = New System.Drawing.Size(113, 20)
        Me.chkKlock.TabIndex = 44
        Me.chkKlock.Text = "Klockslag"
        Me.chkKlock.UseVisualStyleBackColor = False
        '
        'chkDatum
        '
        Me.chkDatum.BackColor = System.Drawing.SystemColors.Control
        Me.chkDatum.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkDatum.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDatum.Location = New System.Drawing.Point(8, 34)
        Me.chkDatum.Name = "chkDatum"
        Me.chkDatum.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDatum.Size = New System.Drawing.Size(113, 20)
        Me.chkDatum.TabIndex = 43
        Me.chkDatum.Text = "Datum"
        Me.chkDatum.UseVisualStyleBackColor = False
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.frmText)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(434, 468)
        Me.TabPage2.TabIndex = 3
        Me.TabPage2.Text = "Text"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'frmText
        '
        Me.frmText.BackColor = System.Drawing.SystemColors.Control
        Me.frmText.Controls.Add(Me.btnÅterställTtext)
        Me.frmText.Controls.Add(Me.Rubrik)
        Me.frmText.Controls.Add(Me.Uppgifter)
        Me.frmText.Controls.Add(Me._Label4_3)
        Me.frmText.Controls.Add(Me._Label4_1)
        Me.frmText.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmText.Location = New System.Drawing.Point(10, 10)
        Me.frmText.Name = "frmText"
        Me.frmText.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frmText.Size = New System.Drawing.Size(412, 446)
        Me.frmText.TabIndex = 22
        Me.frmText.TabStop = False
        Me.frmText.Text = "Text"
        '
        'btnÅterställTtext
        '
        Me.btnÅterställTtext.Location = New System.Drawing.Point(340, 12)
        Me.btnÅterställTtext.Name = "btnÅterställTtext"
        Me.btnÅterställTtext.Size = New System.Drawing.Size(64, 20)
        Me.btnÅterställTtext.TabIndex = 91
        Me.btnÅterställTtext.Text = "Återställ"
        Me.btnÅterställTtext.UseVisualStyleBackColor = True
        '
        'Rubrik
        '
        Me.Rubrik.AcceptsReturn = True
        Me.Rubrik.BackColor = System.Drawing.SystemColors.Window
        Me.Rubrik.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Rubrik.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Rubrik.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Rubrik.Location = New System.Drawing.Point(8, 36)
        Me.Rubrik.MaxLength = 0
        Me.Rubrik.Multiline = True
        Me.Rubrik.Name = "Rubrik"
        Me.Rubrik.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Rubrik.Size = New System.Drawing.Size(396, 40)
        Me.Rubrik.TabIndex = 23
        '
        'Uppgifter
        '
        Me.Uppgifter.AcceptsReturn = True
        Me.Uppgifter.BackColor = System.Drawing.SystemColors.Window
        Me.Uppgifter.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Uppgifter.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Uppgifter.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Uppgifter.Location = New System.Drawing.Point(8, 104)
        Me.Uppgifter.MaxLength = 0
        Me.Uppgifter.Multiline = True
        Me.Uppgifter.Name = "Uppgifter"
        Me.Uppgifter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Uppgifter.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Uppgifter.Size = New System.Drawing.Size(396, 332)
        Me.Uppgifter.TabIndex = 24
        '
        '_Label4_3
        '
        Me._Label4_3.BackColor = System.Drawing.SystemColors.Control
        Me._Label4_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label4_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label4_3.Location = New System.Drawing.Point(10, 88)
        Me._Label4_3.Name = "_Label4_3"
        Me._Label4_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label4_3.Size = New System.Drawing.Size(121, 15)
        Me._Label4_3.TabIndex = 90
        Me._Label4_3.Text = "Uppgifter"
        '
        '_Label4_1
        '
        Me._Label4_1.BackColor = System.Drawing.SystemColors.Control
        Me._Label4_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label4_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label4_1.Location = New System.Drawing.Point(10, 20)
        Me._Label4_1.Name = "_Label4_1"
        Me._Label4_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label4_1.Size = New System.Drawing.Size(70, 15)
        Me._Label4_1.TabIndex = 88
        Me._Label4_1.Text = "Rubrik"
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.grboxFonter)
        Me.TabPage1.Controls.Add(Me.grboxVarden)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(434, 468)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Allmänt"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'grboxFonter
        '
        Me.grboxFonter.Controls.Add(Me.btnInmatningsFontAter2)
        Me.grboxFonter.Controls.Add(Me.btnTextFont2)
        Me.grboxFonter.Controls.Add(Me.btnInmatningsFontAter)
        Me.grboxFonter.Controls.Add(Me.btnLedTextFontAter)
        Me.grboxFonter.Controls.Add(Me.btnRubrikFont)
        Me.grboxFonter.Controls.Add(Me.btnTextFont)
        Me.grboxFonter.Location = New System.Drawing.Point(8, 10)
        Me.grboxFonter.Name = "grboxFonter"
        Me.grboxFonter.Size = New System.Drawing.Size(416, 198)
        Me.grboxFonter.TabIndex = 1
        Me.grboxFonter.TabStop = False
        Me.grboxFonter.Text = "Rubrik- och Textfont"
        '
        'btnInmatningsFontAter2
        '
        Me.btnInmatningsFontAter2.BackColor = System.Drawing.SystemColors.Control
        Me.btnInmatningsFontAter2.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnInmatningsFontAter2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnInmatningsFontAter2.Location = New System.Drawing.Point(344, 144)
        Me.btnInmatningsFontAter2.Name = "btnInmatningsFontAter2"
        Me.btnInmatningsFontAter2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnInmatningsFontAter2.Size = New System.Drawing.Size(64, 44)
        Me.btnInmatningsFontAter2.TabIndex = 7
        Me.btnInmatningsFontAter2.Text = "Återställ"
        Me.btnInmatningsFontAter2.UseVisualStyleBackColor = False
        '
        'btnTextFont2
        '
        Me.btnTextFont2.Location = New System.Drawing.Point(12, 144)
        Me.btnTextFont2.Name = "btnTextFont2"
        Me.btnTextFont2.Size = New System.Drawing.Size(328, 44)
        Me.btnTextFont2.TabIndex = 6
        Me.btnTextFont2.Text = " Text-  Font"
        Me.btnTextFont2.UseVisualStyleBackColor = True
        '
        'btnInmatningsFontAter
        '
        Me.btnInmatningsFontAter.BackColor = System.Drawing.SystemColors.Control
        Me.btnInmatningsFontAter.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnInmatningsFontAter.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnInmatningsFontAter.Location = New System.Drawing.Point(344, 94)
        Me.btnInmatningsFontAter.Name = "btnInmatningsFontAter"
        Me.btnInmatningsFontAter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnInmatningsFontAter.Size = New System.Drawing.Size(64, 44)
        Me.btnInmatningsFontAter.TabIndex = 5
        Me.btnInmatningsFontAter.Text = "Återställ"
        Me.btnInmatningsFontAter.UseVisualStyleBackColor = False
        '
        'btnLedTextFontAter
        '
        Me.btnLedTextFontAter.BackColor = System.Drawing.SystemColors.Control
        Me.btnLedTextFontAter.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnLedTextFontAter.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnLedTextFontAter.Location = New System.Drawing.Point(344, 24)
        Me.btnLedTextFontAter.Name = "btnLedTextFontAter"
        Me.btnLedTextFontAter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnLedTextFontAter.Size = New System.Drawing.Size(64, 58)
        Me.btnLedTextFontAter.TabIndex = 3
        Me.btnLedTextFontAter.Text = "Återställ"
        Me.btnLedTextFontAter.UseVisualStyleBackColor = False
        '
        'btnRubrikFont
        '
        Me.btnRubrikFont.Location = New System.Drawing.Point(12, 24)
        Me.btnRubrikFont.Name = "btnRubrikFont"
        Me.btnRubrikFont.Size = New System.Drawing.Size(328, 58)
        Me.btnRubrikFont.TabIndex = 2
        Me.btnRubrikFont.Text = "Rubrik- font"
        Me.btnRubrikFont.UseVisualStyleBackColor = True
        '
        'btnTextFont
        '
        Me.btnTextFont.Location = New System.Drawing.Point(12, 94)
        Me.btnTextFont.Name = "btnTextFont"
        Me.btnTextFont.Size = New System.Drawing.Size(328, 44)
        Me.btnTextFont.TabIndex = 4
        Me.btnTextFont.Text = " Text-  Font"
        Me.btnTextFont.UseVisualStyleBackColor = True
        '
        'grboxVarden
        '
        Me.grboxVarden.BackColor = System.Drawing.SystemColors.Control
        Me.grboxVarden.Controls.Add(Me.ComboMake)
        Me.grboxVarden.Controls.Add(Me.lblMake)
        Me.grboxVarden.Controls.Add(Me.lblFamilj)
        Me.grboxVarden.Controls.Add(Me.ComboFamilj)
        Me.grboxVarden.Controls.Add(Me.chkSolfjader5)
        Me.grboxVarden.Controls.Add(Me.chkSolfjader3)
        Me.grboxVarden.Controls.Add(Me.lblSolfjader)
        Me.grboxVarden.Controls.Add(Me.chkSolfjader1)
        Me.grboxVarden.Controls.Add(Me.chkSolfjader2)
        Me.grboxVarden.Controls.Add(Me.chkSolfjader4)
        Me.grboxVarden.Controls.Add(Me.chkLedord)
        Me.grboxVarden.Controls.Add(Me.txtStartNr)
        Me.grboxVarden.Controls.Add(Me.lblStartNr)
        Me.grboxVarden.Controls.Add(Me.chkRegister)
        Me.grboxVarden.Controls.Add(Me.txtLedord)
        Me.grboxVarden.Controls.Add(Me.chkAnforlust)
        Me.grboxVarden.Controls.Add(Me.txtAnforlust)
        Me.grboxVarden.Controls.Add(Me.txtSidbrytning)
        Me.grboxVarden.Controls.Add(Me.txtKolumner)
        Me.grboxVarden.Controls.Add(Me.lblSidbrytning)
        Me.grboxVarden.Controls.Add(Me.lblKolumner)
        Me.grboxVarden.Controls.Add(Me.txtRutHojd)
        Me.grboxVarden.Controls.Add(Me.txtRelRutvidd)
        Me.grboxVarden.Controls.Add(Me.lblRuthojd)
        Me.grboxVarden.Controls.Add(Me.lblRutvidd)
        Me.grboxVarden.Controls.Add(Me.txtBildhojd)
        Me.grboxVarden.Controls.Add(Me.lblBildhojd)
        Me.grboxVarden.Controls.Add(Me.chkBild)
        Me.grboxVarden.Controls.Add(Me.ComboNumtyp)
        Me.grboxVarden.Controls.Add(Me.ComboVigsel)
        Me.grboxVarden.Controls.Add(Me.ComboAntalLed)
        Me.grboxVarden.Controls.Add(Me.lblAutonr)
        Me.grboxVarden.Controls.Add(Me.lblVigsel)
        Me.grboxVarden.Controls.Add(Me.lblAntalLed)
        Me.grboxVarden.Controls.Add(Me.ComboDatum)
        Me.grboxVarden.Controls.Add(Me.ComboTilltalsnamn)
        Me.grboxVarden.Controls.Add(Me.lblDatum)
        Me.grboxVarden.Controls.Add(Me.lblTilltalsnamn)
        Me.grboxVarden.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grboxVarden.Location = New System.Drawing.Point(8, 216)
        Me.grboxVarden.Name = "grboxVarden"
        Me.grboxVarden.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.grboxVarden.Size = New System.Drawing.Size(416, 245)
        Me.grboxVarden.TabIndex = 6
        Me.grboxVarden.TabStop = False
        Me.grboxVarden.Text = "Värden"
        '
        'ComboMake
        '
        Me.ComboMake.BackColor = System.Drawing.SystemColors.Window
        Me.ComboMake.Cursor = System.Windows.Forms.Cursors.Default
        Me.ComboMake.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboMake.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ComboMake.Location = New System.Drawing.Point(12, 94)
        Me.ComboMake.Name = "ComboMake"
        Me.ComboMake.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ComboMake.Size = New System.Drawing.Size(120, 23)
        Me.ComboMake.TabIndex = 182
        '
        'lblMake
        '
        Me.lblMake.BackColor = System.Drawing.SystemColors.Control
        Me.lblMake.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMake.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMake.Location = New System.Drawing.Point(134, 100)
        Me.lblMake.Name = "lblMake"
        Me.lblMake.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMake.Size = New System.Drawing.Size(73, 15)
        Me.lblMake.TabIndex = 183
        Me.lblMake.Text = "Make/Maka"
        '
        'lblFamilj
        '
        Me.lblFamilj.BackColor = System.Drawing.SystemColors.Control
        Me.lblFamilj.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFamilj.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFamilj.Location = New System.Drawing.Point(334, 130)
        Me.lblFamilj.Name = "lblFamilj"
        Me.lblFamilj.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFamilj.Size = New System.Drawing.Size(77, 15)
        Me.lblFamilj.TabIndex = 181
        Me.lblFamilj.Text = "Familjer"
        '
        'ComboFamilj
        '
        Me.ComboFamilj.BackColor = System.Drawing.SystemColors.Window
        Me.ComboFamilj.Cursor = System.Windows.Forms.Cursors.Default
        Me.ComboFamilj.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboFamilj.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ComboFamilj.Location = New System.Drawing.Point(214, 126)
        Me.ComboFamilj.Name = "ComboFamilj"
        Me.ComboFamilj.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ComboFamilj.Size = New System.Drawing.Size(120, 23)
        Me.ComboFamilj.TabIndex = 180
        '
        'chkSolfjader5
        '
        Me.chkSolfjader5.BackColor = System.Drawing.SystemColors.Control
        Me.chkSolfjader5.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSolfjader5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSolfjader5.Location = New System.Drawing.Point(356, 154)
        Me.chkSolfjader5.Name = "chkSolfjader5"
        Me.chkSolfjader5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSolfjader5.Size = New System.Drawing.Size(30, 17)
        Me.chkSolfjader5.TabIndex = 179
        Me.chkSolfjader5.Text = "5"
        Me.chkSolfjader5.UseVisualStyleBackColor = False
        '
        'chkSolfjader3
        '
        Me.chkSolfjader3.BackColor = System.Drawing.SystemColors.Control
        Me.chkSolfjader3.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSolfjader3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSolfjader3.Location = New System.Drawing.Point(282, 154)
        Me.chkSolfjader3.Name = "chkSolfjader3"
        Me.chkSolfjader3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSolfjader3.Size = New System.Drawing.Size(30, 17)
        Me.chkSolfjader3.TabIndex = 178
        Me.chkSolfjader3.Text = "3"
        Me.chkSolfjader3.UseVisualStyleBackColor = False
        '
        'lblSolfjader
        '
        Me.lblSolfjader.BackColor = System.Drawing.Color.Transparent
        Me.lblSolfjader.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSolfjader.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSolfjader.Location = New System.Drawing.Point(218, 136)
        Me.lblSolfjader.Name = "lblSolfjader"
        Me.lblSolfjader.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSolfjader.Size = New System.Drawing.Size(60, 17)
        Me.lblSolfjader.TabIndex = 175
        Me.lblSolfjader.Text = "Solfjäder"
        '
        'chkSolfjader1
        '
        Me.chkSolfjader1.BackColor = System.Drawing.SystemColors.Control
        Me.chkSolfjader1.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSolfjader1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSolfjader1.Location = New System.Drawing.Point(218, 154)
        Me.chkSolfjader1.Name = "chkSolfjader1"
        Me.chkSolfjader1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSolfjader1.Size = New System.Drawing.Size(30, 17)
        Me.chkSolfjader1.TabIndex = 176
        Me.chkSolfjader1.Text = "1"
        Me.chkSolfjader1.UseVisualStyleBackColor = False
        '
        'chkSolfjader2
        '
        Me.chkSolfjader2.BackColor = System.Drawing.SystemColors.Control
        Me.chkSolfjader2.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSolfjader2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSolfjader2.Location = New System.Drawing.Point(250, 154)
        Me.chkSolfjader2.Name = "chkSolfjader2"
        Me.chkSolfjader2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSolfjader2.Size = New System.Drawing.Size(30, 17)
        Me.chkSolfjader2.TabIndex = 174
        Me.chkSolfjader2.Text = "2"
        Me.chkSolfjader2.UseVisualStyleBackColor = False
        '
        'chkSolfjader4
        '
        Me.chkSolfjader4.BackColor = System.Drawing.SystemColors.Control
        Me.chkSolfjader4.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSolfjader4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSolfjader4.Location = New System.Drawing.Point(314, 154)
        Me.chkSolfjader4.Name = "chkSolfjader4"
        Me.chkSolfjader4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSolfjader4.Size = New System.Drawing.Size(30, 17)
        Me.chkSolfjader4.TabIndex = 177
        Me.chkSolfjader4.Text = "4"
        Me.chkSolfjader4.UseVisualStyleBackColor = False
        '
        'chkLedord
        '
        Me.chkLedord.BackColor = System.Drawing.SystemColors.Control
        Me.chkLedord.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkLedord.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkLedord.Location = New System.Drawing.Point(337, 213)
        Me.chkLedord.Name = "chkLedord"
        Me.chkLedord.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkLedord.Size = New System.Drawing.Size(74, 17)
        Me.chkLedord.TabIndex = 173
        Me.chkLedord.Text = "Ledord"
        Me.chkLedord.UseVisualStyleBackColor = False
        Me.chkLedord.Visible = False
        '
        'txtStartNr
        '
        Me.txtStartNr.AcceptsReturn = True
        Me.txtStartNr.BackColor = System.Drawing.SystemColors.Window
        Me.txtStartNr.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtStartNr.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtStartNr.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtStartNr.Location = New System.Drawing.Point(64, 171)
        Me.txtStartNr.MaxLength = 0
        Me.txtStartNr.Name = "txtStartNr"
        Me.txtStartNr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtStartNr.Size = New System.Drawing.Size(68, 21)
        Me.txtStartNr.TabIndex = 171
        Me.txtStartNr.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblStartNr
        '
        Me.lblStartNr.BackColor = System.Drawing.Color.Transparent
        Me.lblStartNr.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblStartNr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStartNr.Location = New System.Drawing.Point(134, 175)
        Me.lblStartNr.Name = "lblStartNr"
        Me.lblStartNr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblStartNr.Size = New System.Drawing.Size(73, 15)
        Me.lblStartNr.TabIndex = 172
        Me.lblStartNr.Text = "Startnummer"
        '
        'chkRegister
        '
        Me.chkRegister.BackColor = System.Drawing.SystemColors.Control
        Me.chkRegister.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkRegister.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRegister.Location = New System.Drawing.Point(12, 225)
        Me.chkRegister.Name = "chkRegister"
        Me.chkRegister.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkRegister.Size = New System.Drawing.Size(105, 17)
        Me.chkRegister.TabIndex = 19
        Me.chkRegister.Text = "Register"
        Me.chkRegister.UseVisualStyleBackColor = False
        '
        'txtLedord
        '
        Me.txtLedord.AcceptsReturn = True
        Me.txtLedord.BackColor = System.Drawing.SystemColors.Window
        Me.txtLedord.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtLedord.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLedord.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLedord.Location = New System.Drawing.Point(214, 210)
        Me.txtLedord.MaxLength = 0
        Me.txtLedord.Name = "txtLedord"
        Me.txtLedord.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtLedord.Size = New System.Drawing.Size(120, 21)
        Me.txtLedord.TabIndex = 13
        Me.txtLedord.Visible = False
        '
        'chkAnforlust
        '
        Me.chkAnforlust.BackColor = System.Drawing.SystemColors.Control
        Me.chkAnforlust.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkAnforlust.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAnforlust.Location = New System.Drawing.Point(137, 202)
        Me.chkAnforlust.Name = "chkAnforlust"
        Me.chkAnforlust.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkAnforlust.Size = New System.Drawing.Size(74, 15)
        Me.chkAnforlust.TabIndex = 11
        Me.chkAnforlust.Text = "Anförlust"
        Me.chkAnforlust.UseVisualStyleBackColor = False
        '
        'txtAnforlust
        '
        Me.txtAnforlust.AcceptsReturn = True
        Me.txtAnforlust.BackColor = System.Drawing.SystemColors.Window
        Me.txtAnforlust.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAnforlust.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAnforlust.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAnforlust.Location = New System.Drawing.Point(12, 198)
        Me.txtAnforlust.MaxLength = 0
        Me.txtAnforlust.Name = "txtAnforlust"
        Me.txtAnforlust.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAnforlust.Size = New System.Drawing.Size(120, 21)
        Me.txtAnforlust.TabIndex = 12
        '
        'txtSidbrytning
        '
        Me.txtSidbrytning.AcceptsReturn = True
        Me.txtSidbrytning.BackColor = System.Drawing.SystemColors.Window
        Me.txtSidbrytning.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSidbrytning.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSidbrytning.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSidbrytning.Location = New System.Drawing.Point(214, 186)
        Me.txtSidbrytning.MaxLength = 0
        Me.txtSidbrytning.Name = "txtSidbrytning"
        Me.txtSidbrytning.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSidbrytning.Size = New System.Drawing.Size(120, 21)
        Me.txtSidbrytning.TabIndex = 21
        Me.txtSidbrytning.Visible = False
        '
        'txtKolumner
        '
        Me.txtKolumner.AcceptsReturn = True
        Me.txtKolumner.BackColor = System.Drawing.SystemColors.Window
        Me.txtKolumner.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtKolumner.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtKolumner.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtKolumner.Location = New System.Drawing.Point(214, 94)
        Me.txtKolumner.MaxLength = 0
        Me.txtKolumner.Name = "txtKolumner"
        Me.txtKolumner.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtKolumner.Size = New System.Drawing.Size(120, 21)
        Me.txtKolumner.TabIndex = 18
        '
        'lblSidbrytning
        '
        Me.lblSidbrytning.BackColor = System.Drawing.Color.Transparent
        Me.lblSidbrytning.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSidbrytning.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSidbrytning.Location = New System.Drawing.Point(334, 188)
        Me.lblSidbrytning.Name = "lblSidbrytning"
        Me.lblSidbrytning.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSidbrytning.Size = New System.Drawing.Size(73, 15)
        Me.lblSidbrytning.TabIndex = 166
        Me.lblSidbrytning.Text = "Sidbrytning"
        Me.lblSidbrytning.Visible = False
        '
        'lblKolumner
        '
        Me.lblKolumner.BackColor = System.Drawing.Color.Transparent
        Me.lblKolumner.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblKolumner.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblKolumner.Location = New System.Drawing.Point(334, 98)
        Me.lblKolumner.Name = "lblKolumner"
        Me.lblKolumner.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblKolumner.Size = New System.Drawing.Size(77, 15)
        Me.lblKolumner.TabIndex = 165
        Me.lblKolumner.Text = "Kolumner"
        '
        'txtRutHojd
        '
        Me.txtRutHojd.AcceptsReturn = True
        Me.txtRutHojd.BackColor = System.Drawing.SystemColors.Window
        Me.txtRutHojd.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtRutHojd.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRutHojd.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtRutHojd.Location = New System.Drawing.Point(214, 46)
        Me.txtRutHojd.MaxLength = 0
        Me.txtRutHojd.Name = "txtRutHojd"
        Me.txtRutHojd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtRutHojd.Size = New System.Drawing.Size(120, 21)
        Me.txtRutHojd.TabIndex = 16
        '
        'txtRelRutvidd
        '
        Me.txtRelRutvidd.AcceptsReturn = True
        Me.txtRelRutvidd.BackColor = System.Drawing.SystemColors.Window
        Me.txtRelRutvidd.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtRelRutvidd.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRelRutvidd.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtRelRutvidd.Location = New System.Drawing.Point(214, 70)
        Me.txtRelRutvidd.MaxLength = 0
        Me.txtRelRutvidd.Name = "txtRelRutvidd"
        Me.txtRelRutvidd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtRelRutvidd.Size = New System.Drawing.Size(120, 21)
        Me.txtRelRutvidd.TabIndex = 17
        Me.txtRelRutvidd.Visible = False
        '
        'lblRuthojd
        '
        Me.lblRuthojd.BackColor = System.Drawing.Color.Transparent
        Me.lblRuthojd.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblRuthojd.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRuthojd.Location = New System.Drawing.Point(334, 51)
        Me.lblRuthojd.Name = "lblRuthojd"
        Me.lblRuthojd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblRuthojd.Size = New System.Drawing.Size(80, 15)
        Me.lblRuthojd.TabIndex = 162
        Me.lblRuthojd.Text = "Ruthöjd"
        '
        'lblRutvidd
        '
        Me.lblRutvidd.BackColor = System.Drawing.Color.Transparent
        Me.lblRutvidd.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblRutvidd.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRutvidd.Location = New System.Drawing.Point(334, 74)
        Me.lblRutvidd.Name = "lblRutvidd"
        Me.lblRutvidd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblRutvidd.Size = New System.Drawing.Size(80, 15)
        Me.lblRutvidd.TabIndex = 161
        Me.lblRutvidd.Text = "Rel. rutvidd"
        Me.lblRutvidd.Visible = False
        '
        'txtBildhojd
        '
        Me.txtBildhojd.AcceptsReturn = True
        Me.txtBildhojd.BackColor = System.Drawing.SystemColors.Window
        Me.txtBildhojd.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBildhojd.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBildhojd.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBildhojd.Location = New System.Drawing.Point(274, 22)
        Me.txtBildhojd.MaxLength = 0
        Me.txtBildhojd.Name = "txtBildhojd"
        Me.txtBildhojd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtBildhojd.Size = New System.Drawing.Size(60, 21)
        Me.txtBildhojd.TabIndex = 15
        '
        'lblBildhojd
        '
        Me.lblBildhojd.BackColor = System.Drawing.Color.Transparent
        Me.lblBildhojd.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblBildhojd.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBildhojd.Location = New System.Drawing.Point(334, 26)
        Me.lblBildhojd.Name = "lblBildhojd"
        Me.lblBildhojd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblBildhojd.Size = New System.Drawing.Size(80, 15)
        Me.lblBildhojd.TabIndex = 158
        Me.lblBildhojd.Text = "Bildhöjd"
        '
        'chkBild
        '
        Me.chkBild.BackColor = System.Drawing.SystemColors.Control
        Me.chkBild.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkBild.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkBild.Location = New System.Drawing.Point(214, 24)
        Me.chkBild.Name = "chkBild"
        Me.chkBild.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkBild.Size = New System.Drawing.Size(60, 17)
        Me.chkBild.TabIndex = 14
        Me.chkBild.Text = "Bild"
        Me.chkBild.UseVisualStyleBackColor = False
        '
        'ComboNumtyp
        '
        Me.ComboNumtyp.BackColor = System.Drawing.SystemColors.Window
        Me.ComboNumtyp.Cursor = System.Windows.Forms.Cursors.Default
        Me.ComboNumtyp.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboNumtyp.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ComboNumtyp.Location = New System.Drawing.Point(12, 144)
        Me.ComboNumtyp.Name = "ComboNumtyp"
        Me.ComboNumtyp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ComboNumtyp.Size = New System.Drawing.Size(120, 23)
        Me.ComboNumtyp.TabIndex = 8
        '
        'ComboVigsel
        '
        Me.ComboVigsel.BackColor = System.Drawing.SystemColors.Window
        Me.ComboVigsel.Cursor = System.Windows.Forms.Cursors.Default
        Me.ComboVigsel.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboVigsel.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ComboVigsel.Location = New System.Drawing.Point(12, 68)
        Me.ComboVigsel.Name = "ComboVigsel"
        Me.ComboVigsel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ComboVigsel.Size = New System.Drawing.Size(120, 23)
        Me.ComboVigsel.TabIndex = 10
        '
        'ComboAntalLed
        '
        Me.ComboAntalLed.BackColor = System.Drawing.SystemColors.Window
        Me.ComboAntalLed.Cursor = System.Windows.Forms.Cursors.Default
        Me.ComboAntalLed.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboAntalLed.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ComboAntalLed.Location = New System.Drawing.Point(12, 43)
        Me.ComboAntalLed.Name = "ComboAntalLed"
        Me.ComboAntalLed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ComboAntalLed.Size = New System.Drawing.Size(120, 23)
        Me.ComboAntalLed.TabIndex = 7
        '
        'lblAutonr
        '
        Me.lblAutonr.BackColor = System.Drawing.SystemColors.Control
        Me.lblAutonr.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAutonr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAutonr.Location = New System.Drawing.Point(134, 148)
        Me.lblAutonr.Name = "lblAutonr"
        Me.lblAutonr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAutonr.Size = New System.Drawing.Size(73, 15)
        Me.lblAutonr.TabIndex = 134
        Me.lblAutonr.Text = "Autonummer"
        '
        'lblVigsel
        '
        Me.lblVigsel.BackColor = System.Drawing.SystemColors.Control
        Me.lblVigsel.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblVigsel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVigsel.Location = New System.Drawing.Point(134, 74)
        Me.lblVigsel.Name = "lblVigsel"
        Me.lblVigsel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblVigsel.Size = New System.Drawing.Size(73, 15)
        Me.lblVigsel.TabIndex = 133
        Me.lblVigsel.Text = "Vigsel"
        '
        'lblAntalLed
        '
        Me.lblAntalLed.BackColor = System.Drawing.SystemColors.Control
        Me.lblAntalLed.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAntalLed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAntalLed.Location = New System.Drawing.Point(134, 52)
        Me.lblAntalLed.Name = "lblAntalLed"
        Me.lblAntalLed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAntalLed.Size = New System.Drawing.Size(73, 15)
        Me.lblAntalLed.TabIndex = 132
        Me.lblAntalLed.Text = "Antal led"
        '
        'ComboDatum
        '
        Me.ComboDatum.BackColor = System.Drawing.SystemColors.Window
        Me.ComboDatum.Cursor = System.Windows.Forms.Cursors.Default
        Me.ComboDatum.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboDatum.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ComboDatum.Location = New System.Drawing.Point(12, 17)
        Me.ComboDatum.Name = "ComboDatum"
        Me.ComboDatum.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ComboDatum.Size = New System.Drawing.Size(120, 23)
        Me.ComboDatum.TabIndex = 9
        '
        'ComboTilltalsnamn
        '
        Me.ComboTilltalsnamn.BackColor = System.Drawing.SystemColors.Window
        Me.ComboTilltalsnamn.Cursor = System.Windows.Forms.Cursors.Default
        Me.ComboTilltalsnamn.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboTilltalsnamn.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ComboTilltalsnamn.Location = New System.Drawing.Point(12, 119)
        Me.ComboTilltalsnamn.Name = "ComboTilltalsnamn"
        Me.ComboTilltalsnamn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ComboTilltalsnamn.Size = New System.Drawing.Size(120, 23)
        Me.ComboTilltalsnamn.TabIndex = 20
        '
        'lblDatum
        '
        Me.lblDatum.BackColor = System.Drawing.Color.Transparent
        Me.lblDatum.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDatum.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDatum.Location = New System.Drawing.Point(134, 24)
        Me.lblDatum.Name = "lblDatum"
        Me.lblDatum.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDatum.Size = New System.Drawing.Size(73, 16)
        Me.lblDatum.TabIndex = 58
        Me.lblDatum.Text = "Datum"
        '
        'lblTilltalsnamn
        '
        Me.lblTilltalsnamn.BackColor = System.Drawing.Color.Transparent
        Me.lblTilltalsnamn.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTilltalsnamn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTilltalsnamn.Location = New System.Drawing.Point(134, 126)
        Me.lblTilltalsnamn.Name = "lblTilltalsnamn"
        Me.lblTilltalsnamn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTilltalsnamn.Size = New System.Drawing.Size(73, 16)
        Me.lblTilltalsnamn.TabIndex = 55
        Me.lblTilltalsnamn.Text = "Tilltalsnamn"
        '
        'TabContInstTavlor
        '
        Me.TabContInstTavlor.Controls.Add(Me.TabPage1)
        Me.TabContInstTavlor.Controls.Add(Me.TabPage2)
        Me.TabContInstTavlor.Controls.Add(Me.TabPage3)
        Me.TabContInstTavlor.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabContInstTavlor.Location = New System.Drawing.Point(0, 28)
        Me.TabContInstTavlor.Name = "TabContInstTavlor"
        Me.TabContInstTavlor.SelectedIndex = 0
        Me.TabContInstTavlor.Size = New System.Drawing.Size(442, 494)
        Me.TabContInstTavlor.TabIndex = 0
        '
        'FrmInstallTavla
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(443, 523)
        Me.Controls.Add(Me.TabContInstTavlor)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.HelpButton = True
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmInstallTavla"
        Me.Text = "Inställningar"
        Me.TabPage3.ResumeLayout(False)
        Me.grpUtskrift.ResumeLayout(False)
        Me.GrpHtmlPdf.ResumeLayout(False)
        Me.GrpHtmlPdf.PerformLayout()
        Me.grpKnappar.ResumeLayout(False)
        Me.grpLiggande.ResumeLayout(False)
        Me.grpFarger.ResumeLayout(False)
        Me.grpFarger.PerformLayout()
        Me.brpRubrik.ResumeLayout(False)
        Me.brpRubrik.PerformLayout()
        Me.grpMarginaler.ResumeLayout(False)
        Me.grpMarginaler.PerformLayout()
        Me.grpBlankettInfo.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.frmText.ResumeLayout(False)
        Me.frmText.PerformLayout()
        Me.TabPage1.ResumeLayout(False)
        Me.grboxFonter.ResumeLayout(False)
        Me.grboxVarden.ResumeLayout(False)
        Me.grboxVarden.PerformLayout()
        Me.TabContInstTavlor.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Public WithEvents grpUtskrift As System.Windows.Forms.GroupBox
    Public WithEvents grpLiggande As System.Windows.Forms.GroupBox
    Public WithEvents radioLiggande As System.Windows.Forms.RadioButton
    Public WithEvents radioStaende As System.Windows.Forms.RadioButton
    Public WithEvents grpFarger As System.Windows.Forms.GroupBox
    Public WithEvents RutMatt As System.Windows.Forms.TextBox
    Friend WithEvents ComboRutTyp As System.Windows.Forms.ComboBox
    Public WithEvents labelRuttyp As System.Windows.Forms.Label
    Public WithEvents txtLinjeTjock As System.Windows.Forms.TextBox
    Public WithEvents txtRutTjock As System.Windows.Forms.TextBox
    Friend WithEvents comboRamFarg As System.Windows.Forms.ComboBox
    Friend WithEvents comboRutFarg As System.Windows.Forms.ComboBox
    Friend WithEvents comboLinjeFarg As System.Windows.Forms.ComboBox
    Public WithEvents chkLinje As System.Windows.Forms.CheckBox
    Friend WithEvents ComboRamTyp As System.Windows.Forms.ComboBox
    Public WithEvents chkRam As System.Windows.Forms.CheckBox
    Public WithEvents RamAntal As System.Windows.Forms.TextBox
    Public WithEvents RamMatt As System.Windows.Forms.TextBox
    Public WithEvents chkRuta As System.Windows.Forms.CheckBox
    Public WithEvents txtRamTjock As System.Windows.Forms.TextBox
    Public WithEvents labelRamtyp As System.Windows.Forms.Label
    Public WithEvents grpMarginaler As System.Windows.Forms.GroupBox
    Public WithEvents radAvst As System.Windows.Forms.TextBox
    Public WithEvents labelRadavst As System.Windows.Forms.Label
    Public WithEvents mrgHog As System.Windows.Forms.TextBox
    Public WithEvents mrgVan As System.Windows.Forms.TextBox
    Public WithEvents mrgBot As System.Windows.Forms.TextBox
    Public WithEvents mrgTop As System.Windows.Forms.TextBox
    Public WithEvents labelMargHöger As System.Windows.Forms.Label
    Public WithEvents labelMargVänster As System.Windows.Forms.Label
    Public WithEvents labelMargBotten As System.Windows.Forms.Label
    Public WithEvents labelMargTopp As System.Windows.Forms.Label
    Public WithEvents grpBlankettInfo As System.Windows.Forms.GroupBox
    Public WithEvents chkBranero As System.Windows.Forms.CheckBox
    Public WithEvents chkDatabas As System.Windows.Forms.CheckBox
    Public WithEvents chkForskare As System.Windows.Forms.CheckBox
    Public WithEvents chkKlock As System.Windows.Forms.CheckBox
    Public WithEvents chkDatum As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents frmText As System.Windows.Forms.GroupBox
    Public WithEvents Rubrik As System.Windows.Forms.TextBox
    Public WithEvents Uppgifter As System.Windows.Forms.TextBox
    Public WithEvents _Label4_3 As System.Windows.Forms.Label
    Public WithEvents _Label4_1 As System.Windows.Forms.Label
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents grboxVarden As System.Windows.Forms.GroupBox
    Public WithEvents ComboNumtyp As System.Windows.Forms.ComboBox
    Public WithEvents ComboVigsel As System.Windows.Forms.ComboBox
    Public WithEvents ComboAntalLed As System.Windows.Forms.ComboBox
    Public WithEvents lblAutonr As System.Windows.Forms.Label
    Public WithEvents lblVigsel As System.Windows.Forms.Label
    Public WithEvents lblAntalLed As System.Windows.Forms.Label
    Public WithEvents ComboDatum As System.Windows.Forms.ComboBox
    Public WithEvents ComboTilltalsnamn As System.Windows.Forms.ComboBox
    Public WithEvents lblDatum As System.Windows.Forms.Label
    Public WithEvents lblTilltalsnamn As System.Windows.Forms.Label
    Friend WithEvents TabContInstTavlor As System.Windows.Forms.TabControl
    Public WithEvents txtSidbrytning As System.Windows.Forms.TextBox
    Public WithEvents txtKolumner As System.Windows.Forms.TextBox
    Public WithEvents lblSidbrytning As System.Windows.Forms.Label
    Public WithEvents lblKolumner As System.Windows.Forms.Label
    Public WithEvents txtRutHojd As System.Windows.Forms.TextBox
    Public WithEvents txtRelRutvidd As System.Windows.Forms.TextBox
    Public WithEvents lblRuthojd As System.Windows.Forms.Label
    Public WithEvents lblRutvidd As System.Windows.Forms.Label
    Public WithEvents txtBildhojd As System.Windows.Forms.TextBox
    Public WithEvents lblBildhojd As System.Windows.Forms.Label
    Public WithEvents chkBild As System.Windows.Forms.CheckBox
    Friend WithEvents grboxFonter As System.Windows.Forms.GroupBox
    Friend WithEvents btnRubrikFont As System.Windows.Forms.Button
    Friend WithEvents btnTextFont As System.Windows.Forms.Button
    Public WithEvents btnLedTextFontAter As System.Windows.Forms.Button
    Public WithEvents btnInmatningsFontAter As System.Windows.Forms.Button
    Public WithEvents chkRegister As System.Windows.Forms.CheckBox
    Public WithEvents txtLedord As System.Windows.Forms.TextBox
    Public WithEvents chkAnforlust As System.Windows.Forms.CheckBox
    Public WithEvents txtAnforlust As System.Windows.Forms.TextBox
    Public WithEvents txtStartNr As System.Windows.Forms.TextBox
    Public WithEvents lblStartNr As System.Windows.Forms.Label
    Public WithEvents btnInmatningsFontAter2 As System.Windows.Forms.Button
    Friend WithEvents btnTextFont2 As System.Windows.Forms.Button
    Public WithEvents chkLedord As System.Windows.Forms.CheckBox
    Friend WithEvents ComboSidNr As System.Windows.Forms.ComboBox
    Public WithEvents labelSidnr As System.Windows.Forms.Label
    Public WithEvents lblSolfjader As System.Windows.Forms.Label
    Public WithEvents chkSolfjader1 As System.Windows.Forms.CheckBox
    Public WithEvents chkSolfjader2 As System.Windows.Forms.CheckBox
    Public WithEvents chkSolfjader4 As System.Windows.Forms.CheckBox
    Public WithEvents chkSolfjader3 As System.Windows.Forms.CheckBox
    Public WithEvents chkSolfjader5 As System.Windows.Forms.CheckBox
    Public WithEvents grpKnappar As System.Windows.Forms.GroupBox
    Public WithEvents radioMax As System.Windows.Forms.RadioButton
    Public WithEvents radioHelp As System.Windows.Forms.RadioButton
    Friend WithEvents btnÅterställTtext As Button
    Public WithEvents lblFamilj As Label
    Public WithEvents ComboFamilj As ComboBox
    Public WithEvents ComboMake As ComboBox
    Public WithEvents lblMake As Label
    Friend WithEvents GrpHtmlPdf As GroupBox
    Public WithEvents btnPdfArkiv As Button
    Public WithEvents txtPdfArkiv As TextBox
    Public WithEvents btnHtmlArkiv As Button
    Public WithEvents txtHtmlArkiv As TextBox
    Friend WithEvents chkBakgrund As CheckBox
    Friend WithEvents txtBakgrund As TextBox
    Public WithEvents btnBild As Button
    Friend WithEvents brpRubrik As GroupBox
    Friend WithEvents chkRubCentr As CheckBox
    Friend WithEvents chkRubrik As CheckBox
End Class
