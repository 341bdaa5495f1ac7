Partial Class MDIBranero
    Inherits System.Windows.Forms.Form

    'OBS! Följande rad krävs av Windows Forms-formulärdesignern
    'Den kan ändras med hjälp av formulärdesignern.  
    'Ändra inte med kodredigeraren.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MDIBranero))
        Me.MenuStrip = New System.Windows.Forms.MenuStrip()
        Me.FileMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.NyDatabasMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.OppnaDatabasMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.UtforskarenMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.UnderhallMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.StangDatabasMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExporteraMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImporteraMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImportTextMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.DataFranAnnanMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.TextfonsterMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.VisaBildMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.WebbFönsterMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExitMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.Senast1Menu = New System.Windows.Forms.ToolStripMenuItem()
        Me.Senast2Menu = New System.Windows.Forms.ToolStripMenuItem()
        Me.Senast3Menu = New System.Windows.Forms.ToolStripMenuItem()
        Me.Senast4Menu = New System.Windows.Forms.ToolStripMenuItem()
        Me.Senast5Menu = New System.Windows.Forms.ToolStripMenuItem()
        Me.undUnderhallMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.undPackaDatabasMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.undVerifieraDatabasMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.undSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.undLaggTillTabellMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.undTaBortTabellMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.undSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.undLaggTillFaltMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.undTaBortFaltMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.undSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.undGenerellAndringMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.undSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.undDatabasinfoMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.undSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.undRegistreraDatabasMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.undAnvändareKodMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.UndoMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.RedoMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.CutMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.PasteMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.SelectAllMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.InmatningMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.AktuellPersonMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.NyPersonMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.FaderMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.ModerMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.NyMakeMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.NySonMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.NyDotterMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator()
        Me.VigselMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.NotisMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.TextMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.MemoMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.FaddrarMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator16 = New System.Windows.Forms.ToolStripSeparator()
        Me.BildMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.BildTabellMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator17 = New System.Windows.Forms.ToolStripSeparator()
        Me.MinnesanteckningarMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator18 = New System.Windows.Forms.ToolStripSeparator()
        Me.ReferensMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReftextMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.RefwebMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.InmatXTabSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.DatahantMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.TaBortPersonMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.TaBortFamiljMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.TaBortRelationMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.SättaInRelationMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.SlåSammanMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.SlåSammanParMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator22 = New System.Windows.Forms.ToolStripSeparator()
        Me.FosterbarnMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator20 = New System.Windows.Forms.ToolStripSeparator()
        Me.BytaPersonnummerMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.BytaFamiljenummerMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.BytaKönMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator21 = New System.Windows.Forms.ToolStripSeparator()
        Me.BytaPlatsBarnFamMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.AktpersKopiaMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.KlicknDropMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.SokMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.SokPersonMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.SokFamiljMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.SokForalderMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.SokVigselMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.SokTextMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.SokFadderMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.SokBildMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator23 = New System.Windows.Forms.ToolStripSeparator()
        Me.SorteringMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.MultiSokMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatistikMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.SokRelationMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.SokXTabSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.SokvalMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sokinst1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sokinst2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sokinst3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sokinst4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sokinst5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sokinst6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sokinst7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sokinst8 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sokinst9 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SokInstSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.SokvalSparaMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.SokvalSparaSomMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.TavlorMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.SparaHtmlMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator39 = New System.Windows.Forms.ToolStripSeparator()
        Me.RefGardMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.AttlingKartaMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.AnKartaMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator26 = New System.Windows.Forms.ToolStripSeparator()
        Me.AnlinjeMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator28 = New System.Windows.Forms.ToolStripSeparator()
        Me.AntavlaMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.SolfjaderMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.AntabellMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.AnsedelMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.FamiljeaktMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.AttlingarMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.StamtavlaMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.StamtabellMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.FjarilstavlaMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.KusintavlaMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator29 = New System.Windows.Forms.ToolStripSeparator()
        Me.FodelselistaMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.VigsellistaMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.DodlistaMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.TavXTabSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.InstallMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.InstProgram1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.InstProgram2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.InstProgram3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator38 = New System.Windows.Forms.ToolStripSeparator()
        Me.InstOrtMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.InstGårdMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator31 = New System.Windows.Forms.ToolStripSeparator()
        Me.InstAntavlaMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.InstSolfjaderMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.InstAntabellMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.InstAnsedelMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.InstFamiljeaktMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.InstAttlingarMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.InstStamtavlaMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.InstStamtabellMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.InstFjarilstavlaMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.InstKusintavlaMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator34 = New System.Windows.Forms.ToolStripSeparator()
        Me.InstFodelselistaMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.InstVigsellistaMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.InstDodlistaMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.TavInstXTabSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.HelpMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.HjalpInnehallMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.HjalpIndexMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.HjalpSokMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator32 = New System.Windows.Forms.ToolStripSeparator()
        Me.ForsamlingarMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.KalenderMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.FornamnMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator33 = New System.Windows.Forms.ToolStripSeparator()
        Me.BraneroPaNatetMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.BraneroPaFacebSidaMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.BraneroPaFacebGruppMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.BraneroLokaltMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.OmBraneroMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.OmBraneroProMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip = New System.Windows.Forms.ToolStrip()
        Me.NyDatabasButton = New System.Windows.Forms.ToolStripButton()
        Me.OppnaDatabasButton = New System.Windows.Forms.ToolStripButton()
        Me.StangDatabasButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator35 = New System.Windows.Forms.ToolStripSeparator()
        Me.AvslutaButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator19 = New System.Windows.Forms.ToolStripSeparator()
        Me.TextButton = New System.Windows.Forms.ToolStripButton()
        Me.BildButton = New System.Windows.Forms.ToolStripButton()
        Me.WebButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.OmBraneroButton = New System.Windows.Forms.ToolStripButton()
        Me.HjalpButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator36 = New System.Windows.Forms.ToolStripSeparator()
        Me.SokPersonButton = New System.Windows.Forms.ToolStripButton()
        Me.SokFamiljButton = New System.Windows.Forms.ToolStripButton()
        Me.SokForalderButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator37 = New System.Windows.Forms.ToolStripSeparator()
        Me.ForsamlingButton = New System.Windows.Forms.ToolStripButton()
        Me.KalenderButton = New System.Windows.Forms.ToolStripButton()
        Me.FornamnButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator30 = New System.Windows.Forms.ToolStripSeparator()
        Me.GardButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator27 = New System.Windows.Forms.ToolStripSeparator()
        Me.AttlKartaButton = New System.Windows.Forms.ToolStripButton()
        Me.AnkartaButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.AntavlaButton = New System.Windows.Forms.ToolStripButton()
        Me.SolfjaderButton = New System.Windows.Forms.ToolStripButton()
        Me.AntabellButton = New System.Windows.Forms.ToolStripButton()
        Me.AnsedelButton = New System.Windows.Forms.ToolStripButton()
        Me.FamAktButton = New System.Windows.Forms.ToolStripButton()
        Me.AttlingarButton = New System.Windows.Forms.ToolStripButton()
        Me.StamtavlaButton = New System.Windows.Forms.ToolStripButton()
        Me.StamtabellButton = New System.Windows.Forms.ToolStripButton()
        Me.FjarilButton = New System.Windows.Forms.ToolStripButton()
        Me.KusinButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator()
        Me.FodlistButton = New System.Windows.Forms.ToolStripButton()
        Me.ViglistButton = New System.Windows.Forms.ToolStripButton()
        Me.DodlistButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.DoldaListanOrt = New System.Windows.Forms.ListBox()
        Me.DoldaListanPers = New System.Windows.Forms.ListBox()
        Me.MDIPrintDocument = New System.Drawing.Printing.PrintDocument()
        Me.MDIFontDialog = New System.Windows.Forms.FontDialog()
        Me.MDIPageSetupDialog = New System.Windows.Forms.PageSetupDialog()
        Me.MDIColorDialog = New System.Windows.Forms.ColorDialog()
        Me.MenuStrip.SuspendLayout()
        Me.ToolStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip
        '
        Me.MenuStrip.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuStrip.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.MenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileMenu, Me.undUnderhallMenu, Me.EditMenu, Me.InmatningMenu, Me.DatahantMenu, Me.SokMenu, Me.SokvalMenu, Me.TavlorMenu, Me.InstallMenu, Me.HelpMenu})
        Me.MenuStrip.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip.MdiWindowListItem = Me.EditMenu
        Me.MenuStrip.Name = "MenuStrip"
        Me.MenuStrip.Padding = New System.Windows.Forms.Padding(7, 2, 0, 2)
        Me.MenuStrip.Size = New System.Drawing.Size(849, 25)
        Me.MenuStrip.TabIndex = 0
        Me.MenuStrip.TabStop = True
        '
        'FileMenu
        '
        Me.FileMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NyDatabasMenu, Me.OppnaDatabasMenu, Me.UtforskarenMenu, Me.UnderhallMenu, Me.StangDatabasMenu, Me.ToolStripSeparator3, Me.ExporteraMenu, Me.ImporteraMenu, Me.ImportTextMenu, Me.DataFranAnnanMenu, Me.ToolStripSeparator13, Me.TextfonsterMenu, Me.VisaBildMenu, Me.WebbFönsterMenu, Me.ToolStripSeparator4, Me.ExitMenu, Me.ToolStripSeparator10, Me.Senast1Menu, Me.Senast2Menu, Me.Senast3Menu, Me.Senast4Menu, Me.Senast5Menu})
        Me.FileMenu.ImageTransparentColor = System.Drawing.SystemColors.ActiveBorder
        Me.FileMenu.Name = "FileMenu"
        Me.FileMenu.Size = New System.Drawing.Size(48, 21)
        Me.FileMenu.Text = "&Arkiv"
        '
        'NyDatabasMenu
        '
        Me.NyDatabasMenu.Image = My.Resources.ResourceAna.jpgNyBas
        Me.NyDatabasMenu.ImageTransparentColor = System.Drawing.Color.Black
        Me.NyDatabasMenu.Name = "NyDatabasMenu"
        Me.NyDatabasMenu.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.NyDatabasMenu.Size = New System.Drawing.Size(218, 26)
        Me.NyDatabasMenu.Text = "&Ny databas"
        '
        'OppnaDatabasMenu
        '
        Me.OppnaDatabasMenu.Image = My.Resources.ResourceAna.jpgOppna
        Me.OppnaDatabasMenu.ImageTransparentColor = System.Drawing.Color.Black
        Me.OppnaDatabasMenu.Name = "OppnaDatabasMenu"
        Me.OppnaDatabasMenu.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.OppnaDatabasMenu.Size = New System.Drawing.Size(218, 26)
        Me.OppnaDatabasMenu.Text = "&Öppna databas"
        '
        'UtforskarenMenu
        '
        Me.UtforskarenMenu.Image = My.Resources.ResourceAna.utforskaren
        Me.UtforskarenMenu.Name = "UtforskarenMenu"
        Me.UtforskarenMenu.Size = New System.Drawing.Size(218, 26)
        Me.UtforskarenMenu.Text = "Ut&forskaren"
        '
        'UnderhallMenu
        '
        Me.UnderhallMenu.Image = My.Resources.ResourceAna.jpgUnderhall
        Me.UnderhallMenu.Name = "UnderhallMenu"
        Me.UnderhallMenu.Size = New System.Drawing.Size(218, 26)
        Me.UnderhallMenu.Text = "&Underhåll"
        '
        'StangDatabasMenu
        '
        Me.StangDatabasMenu.Image = My.Resources.ResourceAna.jpgStang
        Me.StangDatabasMenu.Name = "StangDatabasMenu"
        Me.StangDatabasMenu.Size = New System.Drawing.Size(218, 26)
        Me.StangDatabasMenu.Text = "&Stäng databas"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(215, 6)
        '
        'ExporteraMenu
        '
        Me.ExporteraMenu.Image = My.Resources.ResourceAna.jpgExport
        Me.ExporteraMenu.Name = "ExporteraMenu"
        Me.ExporteraMenu.Size = New System.Drawing.Size(218, 26)
        Me.ExporteraMenu.Text = "&Exportera"
        '
        'ImporteraMenu
        '
        Me.ImporteraMenu.Image = My.Resources.ResourceAna.jpgImport
        Me.ImporteraMenu.Name = "ImporteraMenu"
        Me.ImporteraMenu.Size = New System.Drawing.Size(218, 26)
        Me.ImporteraMenu.Text = "&Importera"
        '
        'ImportTextMenu
        '
        Me.ImportTextMenu.Image = My.Resources.ResourceAna.jpgImportText
        Me.ImportTextMenu.Name = "ImportTextMenu"
        Me.ImportTextMenu.Size = New System.Drawing.Size(218, 26)
        Me.ImportTextMenu.Text = "I&mport av Text"
        '
        'DataFranAnnanMenu
        '
        Me.DataFranAnnanMenu.Image = My.Resources.ResourceAna.jpgImportAnnan
        Me.DataFranAnnanMenu.Name = "DataFranAnnanMenu"
        Me.DataFranAnnanMenu.Size = New System.Drawing.Size(218, 26)
        Me.DataFranAnnanMenu.Text = "&Data från annan bas"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(215, 6)
        '
        'TextfonsterMenu
        '
        Me.TextfonsterMenu.Image = My.Resources.ResourceAna.jpgTxtHamta
        Me.TextfonsterMenu.Name = "TextfonsterMenu"
        Me.TextfonsterMenu.Size = New System.Drawing.Size(218, 26)
        Me.TextfonsterMenu.Text = "&Textfönster"
        '
        'VisaBildMenu
        '
        Me.VisaBildMenu.Image = My.Resources.ResourceAna.jpgVisaBild
        Me.VisaBildMenu.Name = "VisaBildMenu"
        Me.VisaBildMenu.Size = New System.Drawing.Size(218, 26)
        Me.VisaBildMenu.Text = "&Bildfönster"
        '
        'WebbFönsterMenu
        '
        Me.WebbFönsterMenu.Image = My.Resources.ResourceAna.jpgWWW
        Me.WebbFönsterMenu.Name = "WebbFönsterMenu"
        Me.WebbFönsterMenu.Size = New System.Drawing.Size(218, 26)
        Me.WebbFönsterMenu.Text = "&Webbfönster"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(215, 6)
        '
        'ExitMenu
        '
        Me.ExitMenu.Image = My.Resources.ResourceAna.jpgRedhand
        Me.ExitMenu.Name = "ExitMenu"
        Me.ExitMenu.Size = New System.Drawing.Size(218, 26)
        Me.ExitMenu.Text = "Sluta - E&xit"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(215, 6)
        '
        'Senast1Menu
        '
        Me.Senast1Menu.Image = My.Resources.ResourceAna.jpgBranero
        Me.Senast1Menu.Name = "Senast1Menu"
        Me.Senast1Menu.Size = New System.Drawing.Size(218, 26)
        Me.Senast1Menu.Text = "Senast1"
        '
        'Senast2Menu
        '
        Me.Senast2Menu.Image = My.Resources.ResourceAna.jpgBranero
        Me.Senast2Menu.Name = "Senast2Menu"
        Me.Senast2Menu.Size = New System.Drawing.Size(218, 26)
        Me.Senast2Menu.Text = "Senast2"
        '
        'Senast3Menu
        '
        Me.Senast3Menu.Image = My.Resources.ResourceAna.jpgBranero
        Me.Senast3Menu.Name = "Senast3Menu"
        Me.Senast3Menu.Size = New System.Drawing.Size(218, 26)
        Me.Senast3Menu.Text = "Senast3"
        '
        'Senast4Menu
        '
        Me.Senast4Menu.Image = My.Resources.ResourceAna.jpgBranero
        Me.Senast4Menu.Name = "Senast4Menu"
        Me.Senast4Menu.Size = New System.Drawing.Size(218, 26)
        Me.Senast4Menu.Text = "Senast4"
        '
        'Senast5Menu
        '
        Me.Senast5Menu.Image = My.Resources.ResourceAna.jpgBranero
        Me.Senast5Menu.Name = "Senast5Menu"
        Me.Senast5Menu.Size = New System.Drawing.Size(218, 26)
        Me.Senast5Menu.Text = "Senast5"
        '
        'undUnderhallMenu
        '
        Me.undUnderhallMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.undPackaDatabasMenu, Me.undVerifieraDatabasMenu, Me.undSeparator1, Me.undLaggTillTabellMenu, Me.undTaBortTabellMenu, Me.undSeparator2, Me.undLaggTillFaltMenu, Me.undTaBortFaltMenu, Me.undSeparator3, Me.undGenerellAndringMenu, Me.undSeparator4, Me.undDatabasinfoMenu, Me.undSeparator5, Me.undRegistreraDatabasMenu, Me.undAnvändareKodMenu})
        Me.undUnderhallMenu.Name = "undUnderhallMenu"
        Me.undUnderhallMenu.Size = New System.Drawing.Size(76, 21)
        Me.undUnderhallMenu.Text = "&Underhåll"
        '
        'undPackaDatabasMenu
        '
        Me.undPackaDatabasMenu.Image = My.Resources.ResourceAna.jpgUnderhall
        Me.undPackaDatabasMenu.Name = "undPackaDatabasMenu"
        Me.undPackaDatabasMenu.Size = New System.Drawing.Size(191, 26)
        Me.undPackaDatabasMenu.Text = "&Packa databas"
        '
        'undVerifieraDatabasMenu
        '
        Me.undVerifieraDatabasMenu.Image = My.Resources.ResourceAna.jpgUnderhall
        Me.undVerifieraDatabasMenu.Name = "undVerifieraDatabasMenu"
        Me.undVerifieraDatabasMenu.Size = New System.Drawing.Size(191, 26)
        Me.undVerifieraDatabasMenu.Text = "&Verifiera databas"
        '
        'undSeparator1
        '
        Me.undSeparator1.Name = "undSeparator1"
        Me.undSeparator1.Size = New System.Drawing.Size(188, 6)
        '
        'undLaggTillTabellMenu
        '
        Me.undLaggTillTabellMenu.Image = My.Resources.ResourceAna.jpgUnderhall
        Me.undLaggTillTabellMenu.Name = "undLaggTillTabellMenu"
        Me.undLaggTillTabellMenu.Size = New System.Drawing.Size(191, 26)
        Me.undLaggTillTabellMenu.Text = "&Lägg till tabell"
        '
        'undTaBortTabellMenu
        '
        Me.undTaBortTabellMenu.Image = My.Resources.ResourceAna.jpgUnderhall
        Me.undTaBortTabellMenu.Name = "undTaBortTabellMenu"
        Me.undTaBortTabellMenu.Size = New System.Drawing.Size(191, 26)
        Me.undTaBortTabellMenu.Text = "&Ta bort tabell"
        '
        'undSeparator2
        '
        Me.undSeparator2.Name = "undSeparator2"
        Me.undSeparator2.Size = New System.Drawing.Size(188, 6)
        Me.undSeparator2.Visible = False
        '
        'undLaggTillFaltMenu
        '
        Me.undLaggTillFaltMenu.Image = My.Resources.ResourceAna.jpgUnderhall
        Me.undLaggTillFaltMenu.Name = "undLaggTillFaltMenu"
        Me.undLaggTillFaltMenu.Size = New System.Drawing.Size(191, 26)
        Me.undLaggTillFaltMenu.Text = "L&ägg till fält"
        Me.undLaggTillFaltMenu.Visible = False
        '
        'undTaBortFaltMenu
        '
        Me.undTaBortFaltMenu.Image = My.Resources.ResourceAna.jpgUnderhall
        Me.undTaBortFaltMenu.Name = "undTaBortFaltMenu"
        Me.undTaBortFaltMenu.Size = New System.Drawing.Size(191, 26)
        Me.undTaBortFaltMenu.Text = "T&a bort fält"
        Me.undTaBortFaltMenu.Visible = False
        '
        'undSeparator3
        '
        Me.undSeparator3.Name = "undSeparator3"
        Me.undSeparator3.Size = New System.Drawing.Size(188, 6)
        Me.undSeparator3.Visible = False
        '
        'undGenerellAndringMenu
        '
        Me.undGenerellAndringMenu.Image = My.Resources.ResourceAna.jpgUnderhall
        Me.undGenerellAndringMenu.Name = "undGenerellAndringMenu"
        Me.undGenerellAndringMenu.Size = New System.Drawing.Size(191, 26)
        Me.undGenerellAndringMenu.Text = "&Generell ändring"
        Me.undGenerellAndringMenu.Visible = False
        '
        'undSeparator4
        '
        Me.undSeparator4.Name = "undSeparator4"
        Me.undSeparator4.Size = New System.Drawing.Size(188, 6)
        '
        'undDatabasinfoMenu
        '
        Me.undDatabasinfoMenu.Image = My.Resources.ResourceAna.jpgUnderhall
        Me.undDatabasinfoMenu.Name = "undDatabasinfoMenu"
        Me.undDatabasinfoMenu.Size = New System.Drawing.Size(191, 26)
        Me.undDatabasinfoMenu.Text = "&Databasinfo"
        '
        'undSeparator5
        '
        Me.undSeparator5.Name = "undSeparator5"
        Me.undSeparator5.Size = New System.Drawing.Size(188, 6)
        '
        'undRegistreraDatabasMenu
        '
        Me.undRegistreraDatabasMenu.Image = My.Resources.ResourceAna.jpgUnderhall
        Me.undRegistreraDatabasMenu.Name = "undRegistreraDatabasMenu"
        Me.undRegistreraDatabasMenu.Size = New System.Drawing.Size(191, 26)
        Me.undRegistreraDatabasMenu.Text = "&Registrera databas"
        '
        'undAnvändareKodMenu
        '
        Me.undAnvändareKodMenu.Image = My.Resources.Resources.jpgUnderhall
        Me.undAnvändareKodMenu.Name = "undAnvändareKodMenu"
        Me.undAnvändareKodMenu.Size = New System.Drawing.Size(191, 26)
        Me.undAnvändareKodMenu.Text = "Användare, &kod"
        Me.undAnvändareKodMenu.Visible = False
        '
        'EditMenu
        '
        Me.EditMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UndoMenu, Me.RedoMenu, Me.ToolStripSeparator6, Me.CutMenu, Me.CopyMenu, Me.PasteMenu, Me.ToolStripSeparator7, Me.SelectAllMenu})
        Me.EditMenu.Name = "EditMenu"
        Me.EditMenu.Size = New System.Drawing.Size(84, 21)
        Me.EditMenu.Text = "&Redigering"
        '
        'UndoMenu
        '
        Me.UndoMenu.Image = CType(resources.GetObject("UndoMenu.Image"), System.Drawing.Image)
        Me.UndoMenu.ImageTransparentColor = System.Drawing.Color.Black
        Me.UndoMenu.Name = "UndoMenu"
        Me.UndoMenu.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Z), System.Windows.Forms.Keys)
        Me.UndoMenu.Size = New System.Drawing.Size(195, 26)
        Me.UndoMenu.Text = "&Ångra"
        '
        'RedoMenu
        '
        Me.RedoMenu.Image = CType(resources.GetObject("RedoMenu.Image"), System.Drawing.Image)
        Me.RedoMenu.ImageTransparentColor = System.Drawing.Color.Black
        Me.RedoMenu.Name = "RedoMenu"
        Me.RedoMenu.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Y), System.Windows.Forms.Keys)
        Me.RedoMenu.Size = New System.Drawing.Size(195, 26)
        Me.RedoMenu.Text = "&Redo"
        Me.RedoMenu.Visible = False
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(192, 6)
        '
        'CutMenu
        '
        Me.CutMenu.Image = CType(resources.GetObject("CutMenu.Image"), System.Drawing.Image)
        Me.CutMenu.ImageTransparentColor = System.Drawing.Color.Black
        Me.CutMenu.Name = "CutMenu"
        Me.CutMenu.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.CutMenu.Size = New System.Drawing.Size(195, 26)
        Me.CutMenu.Text = "&Klipp ut"
        '
        'CopyMenu
        '
        Me.CopyMenu.Image = CType(resources.GetObject("CopyMenu.Image"), System.Drawing.Image)
        Me.CopyMenu.ImageTransparentColor = System.Drawing.Color.Black
        Me.CopyMenu.Name = "CopyMenu"
        Me.CopyMenu.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.CopyMenu.Size = New System.Drawing.Size(195, 26)
        Me.CopyMenu.Text = "K&opiera"
        '
        'PasteMenu
        '
        Me.PasteMenu.Image = CType(resources.GetObject("PasteMenu.Image"), System.Drawing.Image)
        Me.PasteMenu.ImageTransparentColor = System.Drawing.Color.Black
        Me.PasteMenu.Name = "PasteMenu"
        Me.PasteMenu.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.PasteMenu.Size = New System.Drawing.Size(195, 26)
        Me.PasteMenu.Text = "K&listra in"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(192, 6)
        '
        'SelectAllMenu
        '
        Me.SelectAllMenu.Image = My.Resources.ResourceAna.jpgMarkAllt
        Me.SelectAllMenu.Name = "SelectAllMenu"
        Me.SelectAllMenu.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.SelectAllMenu.Size = New System.Drawing.Size(195, 26)
        Me.SelectAllMenu.Text = "&Markera allt"
        '
        'InmatningMenu
        '
        Me.InmatningMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AktuellPersonMenu, Me.NyPersonMenu, Me.FaderMenu, Me.ModerMenu, Me.NyMakeMenu, Me.NySonMenu, Me.NyDotterMenu, Me.ToolStripSeparator15, Me.VigselMenu, Me.NotisMenu, Me.TextMenu, Me.MemoMenu, Me.FaddrarMenu, Me.ToolStripSeparator16, Me.BildMenu, Me.BildTabellMenu, Me.ToolStripSeparator17, Me.MinnesanteckningarMenu, Me.ToolStripSeparator18, Me.ReferensMenu, Me.ReftextMenu, Me.RefwebMenu, Me.InmatXTabSeparator})
        Me.InmatningMenu.Name = "InmatningMenu"
        Me.InmatningMenu.Size = New System.Drawing.Size(77, 21)
        Me.InmatningMenu.Text = "&Inmatning"
        '
        'AktuellPersonMenu
        '
        Me.AktuellPersonMenu.Image = My.Resources.ResourceAna.jpgPerson
        Me.AktuellPersonMenu.Name = "AktuellPersonMenu"
        Me.AktuellPersonMenu.Size = New System.Drawing.Size(196, 26)
        Me.AktuellPersonMenu.Text = "A&ktuell person"
        '
        'NyPersonMenu
        '
        Me.NyPersonMenu.Image = My.Resources.ResourceAna.jpgNyPerson
        Me.NyPersonMenu.Name = "NyPersonMenu"
        Me.NyPersonMenu.Size = New System.Drawing.Size(196, 26)
        Me.NyPersonMenu.Text = "Ny &person"
        '
        'FaderMenu
        '
        Me.FaderMenu.Image = My.Resources.ResourceAna.jpgFader
        Me.FaderMenu.Name = "FaderMenu"
        Me.FaderMenu.Size = New System.Drawing.Size(196, 26)
        Me.FaderMenu.Text = "&Fader"
        '
        'ModerMenu
        '
        Me.ModerMenu.Image = My.Resources.ResourceAna.jpgModer
        Me.ModerMenu.Name = "ModerMenu"
        Me.ModerMenu.Size = New System.Drawing.Size(196, 26)
        Me.ModerMenu.Text = "&Moder"
        '
        'NyMakeMenu
        '
        Me.NyMakeMenu.Image = My.Resources.ResourceAna.jpgNyMake
        Me.NyMakeMenu.Name = "NyMakeMenu"
        Me.NyMakeMenu.Size = New System.Drawing.Size(196, 26)
        Me.NyMakeMenu.Text = "N&y make/maka"
        '
        'NySonMenu
        '
        Me.NySonMenu.Image = My.Resources.ResourceAna.jpgNySon
        Me.NySonMenu.Name = "NySonMenu"
        Me.NySonMenu.Size = New System.Drawing.Size(196, 26)
        Me.NySonMenu.Text = "Ny &son"
        '
        'NyDotterMenu
        '
        Me.NyDotterMenu.Image = My.Resources.ResourceAna.jpgNyDotter
        Me.NyDotterMenu.Name = "NyDotterMenu"
        Me.NyDotterMenu.Size = New System.Drawing.Size(196, 26)
        Me.NyDotterMenu.Text = "Ny &dotter"
        '
        'ToolStripSeparator15
        '
        Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
        Me.ToolStripSeparator15.Size = New System.Drawing.Size(193, 6)
        '
        'VigselMenu
        '
        Me.VigselMenu.Image = My.Resources.ResourceAna.jpgVigsel
        Me.VigselMenu.Name = "VigselMenu"
        Me.VigselMenu.Size = New System.Drawing.Size(196, 26)
        Me.VigselMenu.Text = "&Vigsel"
        '
        'NotisMenu
        '
        Me.NotisMenu.Image = My.Resources.ResourceAna.jpgNotis
        Me.NotisMenu.Name = "NotisMenu"
        Me.NotisMenu.Size = New System.Drawing.Size(196, 26)
        Me.NotisMenu.Text = "&Notis"
        '
        'TextMenu
        '
        Me.TextMenu.Image = My.Resources.ResourceAna.jpgText
        Me.TextMenu.Name = "TextMenu"
        Me.TextMenu.Size = New System.Drawing.Size(196, 26)
        Me.TextMenu.Text = "&Text"
        '
        'MemoMenu
        '
        Me.MemoMenu.Image = My.Resources.ResourceAna.jpgMemo
        Me.MemoMenu.Name = "MemoMenu"
        Me.MemoMenu.Size = New System.Drawing.Size(196, 26)
        Me.MemoMenu.Text = "M&emo"
        '
        'FaddrarMenu
        '
        Me.FaddrarMenu.Image = My.Resources.ResourceAna.jpgFadder
        Me.FaddrarMenu.Name = "FaddrarMenu"
        Me.FaddrarMenu.Size = New System.Drawing.Size(196, 26)
        Me.FaddrarMenu.Text = "F&addrar"
        '
        'ToolStripSeparator16
        '
        Me.ToolStripSeparator16.Name = "ToolStripSeparator16"
        Me.ToolStripSeparator16.Size = New System.Drawing.Size(193, 6)
        '
        'BildMenu
        '
        Me.BildMenu.Image = My.Resources.ResourceAna.jpgBild
        Me.BildMenu.Name = "BildMenu"
        Me.BildMenu.Size = New System.Drawing.Size(196, 26)
        Me.BildMenu.Text = "&Bild"
        '
        'BildTabellMenu
        '
        Me.BildTabellMenu.Image = My.Resources.ResourceAna.jpgTabell
        Me.BildTabellMenu.Name = "BildTabellMenu"
        Me.BildTabellMenu.Size = New System.Drawing.Size(196, 26)
        Me.BildTabellMenu.Text = "Bildtabe&ll"
        '
        'ToolStripSeparator17
        '
        Me.ToolStripSeparator17.Name = "ToolStripSeparator17"
        Me.ToolStripSeparator17.Size = New System.Drawing.Size(193, 6)
        '
        'MinnesanteckningarMenu
        '
        Me.MinnesanteckningarMenu.Image = My.Resources.ResourceAna.jpgMinnesAnt
        Me.MinnesanteckningarMenu.Name = "MinnesanteckningarMenu"
        Me.MinnesanteckningarMenu.Size = New System.Drawing.Size(196, 26)
        Me.MinnesanteckningarMenu.Text = "M&innesanteckningar"
        '
        'ToolStripSeparator18
        '
        Me.ToolStripSeparator18.Name = "ToolStripSeparator18"
        Me.ToolStripSeparator18.Size = New System.Drawing.Size(193, 6)
        '
        'ReferensMenu
        '
        Me.ReferensMenu.Image = My.Resources.ResourceAna.jpgReferens
        Me.ReferensMenu.Name = "ReferensMenu"
        Me.ReferensMenu.Size = New System.Drawing.Size(196, 26)
        Me.ReferensMenu.Text = "&Referens"
        '
        'ReftextMenu
        '
        Me.ReftextMenu.Image = My.Resources.ResourceAna.jpgReftext
        Me.ReftextMenu.Name = "ReftextMenu"
        Me.ReftextMenu.Size = New System.Drawing.Size(196, 26)
        Me.ReftextMenu.Text = "Refte&xt"
        '
        'RefwebMenu
        '
        Me.RefwebMenu.Image = My.Resources.ResourceAna.jpgRefweb
        Me.RefwebMenu.Name = "RefwebMenu"
        Me.RefwebMenu.Size = New System.Drawing.Size(196, 26)
        Me.RefwebMenu.Text = "Ref&web"
        '
        'InmatXTabSeparator
        '
        Me.InmatXTabSeparator.Name = "InmatXTabSeparator"
        Me.InmatXTabSeparator.Size = New System.Drawing.Size(193, 6)
        Me.InmatXTabSeparator.Visible = False
        '
        'DatahantMenu
        '
        Me.DatahantMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TaBortPersonMenu, Me.TaBortFamiljMenu, Me.TaBortRelationMenu, Me.SättaInRelationMenu, Me.SlåSammanMenu, Me.SlåSammanParMenu, Me.ToolStripSeparator22, Me.FosterbarnMenu, Me.ToolStripSeparator20, Me.BytaPersonnummerMenu, Me.BytaFamiljenummerMenu, Me.BytaKönMenu, Me.ToolStripSeparator21, Me.BytaPlatsBarnFamMenu, Me.ToolStripSeparator12, Me.AktpersKopiaMenu, Me.KlicknDropMenu})
        Me.DatahantMenu.Name = "DatahantMenu"
        Me.DatahantMenu.Size = New System.Drawing.Size(102, 21)
        Me.DatahantMenu.Text = "&Datahantering"
        '
        'TaBortPersonMenu
        '
        Me.TaBortPersonMenu.Image = My.Resources.ResourceAna.jpgPerson
        Me.TaBortPersonMenu.Name = "TaBortPersonMenu"
        Me.TaBortPersonMenu.Size = New System.Drawing.Size(215, 26)
        Me.TaBortPersonMenu.Text = "&Ta bort person"
        '
        'TaBortFamiljMenu
        '
        Me.TaBortFamiljMenu.Image = My.Resources.ResourceAna.jpgVigsel
        Me.TaBortFamiljMenu.Name = "TaBortFamiljMenu"
        Me.TaBortFamiljMenu.Size = New System.Drawing.Size(215, 26)
        Me.TaBortFamiljMenu.Text = "Ta &bort familj"
        '
        'TaBortRelationMenu
        '
        Me.TaBortRelationMenu.Image = My.Resources.ResourceAna.jpgRelationSvart
        Me.TaBortRelationMenu.Name = "TaBortRelationMenu"
        Me.TaBortRelationMenu.Size = New System.Drawing.Size(215, 26)
        Me.TaBortRelationMenu.Text = "Ta bort &relation"
        '
        'SättaInRelationMenu
        '
        Me.SättaInRelationMenu.Image = My.Resources.ResourceAna.jpgRelation
        Me.SättaInRelationMenu.Name = "SättaInRelationMenu"
        Me.SättaInRelationMenu.Size = New System.Drawing.Size(215, 26)
        Me.SättaInRelationMenu.Text = "&Sätta in relation"
        '
        'SlåSammanMenu
        '
        Me.SlåSammanMenu.Image = My.Resources.Resources.jpgDubblett_
        Me.SlåSammanMenu.Name = "SlåSammanMenu"
        Me.SlåSammanMenu.Size = New System.Drawing.Size(215, 26)
        Me.SlåSammanMenu.Text = "Sl&å samman personer"
        '
        'SlåSammanParMenu
        '
        Me.SlåSammanParMenu.Image = My.Resources.Resources.jpgDubblett_
        Me.SlåSammanParMenu.Name = "SlåSammanParMenu"
        Me.SlåSammanParMenu.Size = New System.Drawing.Size(215, 26)
        Me.SlåSammanParMenu.Text = "Slå sa&mman par"
        '
        'ToolStripSeparator22
        '
        Me.ToolStripSeparator22.Name = "ToolStripSeparator22"
        Me.ToolStripSeparator22.Size = New System.Drawing.Size(212, 6)
        '
        'FosterbarnMenu
        '
        Me.FosterbarnMenu.Image = My.Resources.ResourceAna.jpgFosterbarn
        Me.FosterbarnMenu.Name = "FosterbarnMenu"
        Me.FosterbarnMenu.Size = New System.Drawing.Size(215, 26)
        Me.FosterbarnMenu.Text = "&Adoptiv/Foster-barn"
        '
        'ToolStripSeparator20
        '
        Me.ToolStripSeparator20.Name = "ToolStripSeparator20"
        Me.ToolStripSeparator20.Size = New System.Drawing.Size(212, 6)
        '
        'BytaPersonnummerMenu
        '
        Me.BytaPersonnummerMenu.Image = My.Resources.ResourceAna.jpgPnr
        Me.BytaPersonnummerMenu.Name = "BytaPersonnummerMenu"
        Me.BytaPersonnummerMenu.Size = New System.Drawing.Size(215, 26)
        Me.BytaPersonnummerMenu.Text = "Byta &personnummer"
        '
        'BytaFamiljenummerMenu
        '
        Me.BytaFamiljenummerMenu.Image = My.Resources.ResourceAna.jpgFnr
        Me.BytaFamiljenummerMenu.Name = "BytaFamiljenummerMenu"
        Me.BytaFamiljenummerMenu.Size = New System.Drawing.Size(215, 26)
        Me.BytaFamiljenummerMenu.Text = "Byta &familjenummer"
        '
        'BytaKönMenu
        '
        Me.BytaKönMenu.Image = My.Resources.ResourceAna.jpgBytaKon
        Me.BytaKönMenu.Name = "BytaKönMenu"
        Me.BytaKönMenu.Size = New System.Drawing.Size(215, 26)
        Me.BytaKönMenu.Text = "Byta &kön"
        Me.BytaKönMenu.Visible = False
        '
        'ToolStripSeparator21
        '
        Me.ToolStripSeparator21.Name = "ToolStripSeparator21"
        Me.ToolStripSeparator21.Size = New System.Drawing.Size(212, 6)
        '
        'BytaPlatsBarnFamMenu
        '
        Me.BytaPlatsBarnFamMenu.Image = My.Resources.ResourceAna.jpgBytaPlats
        Me.BytaPlatsBarnFamMenu.Name = "BytaPlatsBarnFamMenu"
        Me.BytaPlatsBarnFamMenu.Size = New System.Drawing.Size(215, 26)
        Me.BytaPlatsBarnFamMenu.Text = "B&yta plats barn/familjer"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(212, 6)
        '
        'AktpersKopiaMenu
        '
        Me.AktpersKopiaMenu.Image = My.Resources.ResourceAna.jpgBranero
        Me.AktpersKopiaMenu.Name = "AktpersKopiaMenu"
        Me.AktpersKopiaMenu.Size = New System.Drawing.Size(215, 26)
        Me.AktpersKopiaMenu.Text = "Aktuell Person &kopia"
        '
        'KlicknDropMenu
        '
        Me.KlicknDropMenu.Image = My.Resources.ResourceAna.jpgKlick
        Me.KlicknDropMenu.Name = "KlicknDropMenu"
        Me.KlicknDropMenu.Size = New System.Drawing.Size(215, 26)
        Me.KlicknDropMenu.Text = "Klick'n'&Drop"
        '
        'SokMenu
        '
        Me.SokMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SokPersonMenu, Me.SokFamiljMenu, Me.SokForalderMenu, Me.SokVigselMenu, Me.SokTextMenu, Me.SokFadderMenu, Me.SokBildMenu, Me.ToolStripSeparator23, Me.SorteringMenu, Me.MultiSokMenu, Me.StatistikMenu, Me.SokRelationMenu, Me.SokXTabSeparator})
        Me.SokMenu.Name = "SokMenu"
        Me.SokMenu.Size = New System.Drawing.Size(66, 21)
        Me.SokMenu.Text = "&Sökning"
        '
        'SokPersonMenu
        '
        Me.SokPersonMenu.Image = My.Resources.ResourceAna.jpgSokPerson
        Me.SokPersonMenu.Name = "SokPersonMenu"
        Me.SokPersonMenu.Size = New System.Drawing.Size(154, 26)
        Me.SokPersonMenu.Text = "&Personer"
        '
        'SokFamiljMenu
        '
        Me.SokFamiljMenu.Image = My.Resources.ResourceAna.jpgValjPerson
        Me.SokFamiljMenu.Name = "SokFamiljMenu"
        Me.SokFamiljMenu.Size = New System.Drawing.Size(154, 26)
        Me.SokFamiljMenu.Text = "&Familjer"
        '
        'SokForalderMenu
        '
        Me.SokForalderMenu.Image = My.Resources.ResourceAna.jpgForald
        Me.SokForalderMenu.Name = "SokForalderMenu"
        Me.SokForalderMenu.Size = New System.Drawing.Size(154, 26)
        Me.SokForalderMenu.Text = "F&örälder"
        '
        'SokVigselMenu
        '
        Me.SokVigselMenu.Image = My.Resources.ResourceAna.jpgVigsel
        Me.SokVigselMenu.Name = "SokVigselMenu"
        Me.SokVigselMenu.Size = New System.Drawing.Size(154, 26)
        Me.SokVigselMenu.Text = "&Vigslar"
        '
        'SokTextMenu
        '
        Me.SokTextMenu.Image = My.Resources.ResourceAna.jpgsoktext
        Me.SokTextMenu.Name = "SokTextMenu"
        Me.SokTextMenu.Size = New System.Drawing.Size(154, 26)
        Me.SokTextMenu.Text = "&Text"
        '
        'SokFadderMenu
        '
        Me.SokFadderMenu.Image = My.Resources.ResourceAna.jpgFadder
        Me.SokFadderMenu.Name = "SokFadderMenu"
        Me.SokFadderMenu.Size = New System.Drawing.Size(154, 26)
        Me.SokFadderMenu.Text = "F&addrar"
        '
        'SokBildMenu
        '
        Me.SokBildMenu.Image = My.Resources.ResourceAna.jpgBild
        Me.SokBildMenu.Name = "SokBildMenu"
        Me.SokBildMenu.Size = New System.Drawing.Size(154, 26)
        Me.SokBildMenu.Text = "&Bilder"
        '
        'ToolStripSeparator23
        '
        Me.ToolStripSeparator23.Name = "ToolStripSeparator23"
        Me.ToolStripSeparator23.Size = New System.Drawing.Size(151, 6)
        '
        'SorteringMenu
        '
        Me.SorteringMenu.Image = My.Resources.ResourceAna.jpgSortfall
        Me.SorteringMenu.Name = "SorteringMenu"
        Me.SorteringMenu.Size = New System.Drawing.Size(154, 26)
        Me.SorteringMenu.Text = "&Sortering"
        '
        'MultiSokMenu
        '
        Me.MultiSokMenu.Image = My.Resources.ResourceAna.jpgMultiSok
        Me.MultiSokMenu.Name = "MultiSokMenu"
        Me.MultiSokMenu.Size = New System.Drawing.Size(154, 26)
        Me.MultiSokMenu.Text = "&Multisökning"
        '
        'StatistikMenu
        '
        Me.StatistikMenu.Image = My.Resources.ResourceAna.jpgStatistik
        Me.StatistikMenu.Name = "StatistikMenu"
        Me.StatistikMenu.Size = New System.Drawing.Size(154, 26)
        Me.StatistikMenu.Text = "Statisti&k"
        '
        'SokRelationMenu
        '
        Me.SokRelationMenu.Image = My.Resources.ResourceAna.jpgRelation
        Me.SokRelationMenu.Name = "SokRelationMenu"
        Me.SokRelationMenu.Size = New System.Drawing.Size(154, 26)
        Me.SokRelationMenu.Text = "&Relation"
        '
        'SokXTabSeparator
        '
        Me.SokXTabSeparator.Name = "SokXTabSeparator"
        Me.SokXTabSeparator.Size = New System.Drawing.Size(151, 6)
        Me.SokXTabSeparator.Visible = False
        '
        'SokvalMenu
        '
        Me.SokvalMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Sokinst1, Me.Sokinst2, Me.Sokinst3, Me.Sokinst4, Me.Sokinst5, Me.Sokinst6, Me.Sokinst7, Me.Sokinst8, Me.Sokinst9, Me.SokInstSeparator, Me.SokvalSparaMenu, Me.SokvalSparaSomMenu})
        Me.SokvalMenu.Name = "SokvalMenu"
        Me.SokvalMenu.Size = New System.Drawing.Size(57, 21)
        Me.SokvalMenu.Text = "S&ökval"
        '
        'Sokinst1
        '
        Me.Sokinst1.Name = "Sokinst1"
        Me.Sokinst1.Size = New System.Drawing.Size(143, 26)
        Me.Sokinst1.Text = "Sökinst1"
        '
        'Sokinst2
        '
        Me.Sokinst2.Name = "Sokinst2"
        Me.Sokinst2.Size = New System.Drawing.Size(143, 26)
        Me.Sokinst2.Text = "Sökinst2"
        '
        'Sokinst3
        '
        Me.Sokinst3.Name = "Sokinst3"
        Me.Sokinst3.Size = New System.Drawing.Size(143, 26)
        Me.Sokinst3.Text = "Sökinst3"
        '
        'Sokinst4
        '
        Me.Sokinst4.Name = "Sokinst4"
        Me.Sokinst4.Size = New System.Drawing.Size(143, 26)
        Me.Sokinst4.Text = "Sökinst4"
        '
        'Sokinst5
        '
        Me.Sokinst5.Name = "Sokinst5"
        Me.Sokinst5.Size = New System.Drawing.Size(143, 26)
        Me.Sokinst5.Text = "Sökinst5"
        '
        'Sokinst6
        '
        Me.Sokinst6.Name = "Sokinst6"
        Me.Sokinst6.Size = New System.Drawing.Size(143, 26)
        Me.Sokinst6.Text = "Sökinst6"
        '
        'Sokinst7
        '
        Me.Sokinst7.Name = "Sokinst7"
        Me.Sokinst7.Size = New System.Drawing.Size(143, 26)
        Me.Sokinst7.Text = "Sökinst7"
        '
        'Sokinst8
        '
        Me.Sokinst8.Name = "Sokinst8"
        Me.Sokinst8.Size = New System.Drawing.Size(143, 26)
        Me.Sokinst8.Text = "Sökinst8"
        '
        'Sokinst9
        '
        Me.Sokinst9.Name = "Sokinst9"
        Me.Sokinst9.Size = New System.Drawing.Size(143, 26)
        Me.Sokinst9.Text = "Sökinst9"
        '
        'SokInstSeparator
        '
        Me.SokInstSeparator.Name = "SokInstSeparator"
        Me.SokInstSeparator.Size = New System.Drawing.Size(140, 6)
        '
        'SokvalSparaMenu
        '
        Me.SokvalSparaMenu.Image = My.Resources.ResourceAna.jpgspara
        Me.SokvalSparaMenu.Name = "SokvalSparaMenu"
        Me.SokvalSparaMenu.Size = New System.Drawing.Size(143, 26)
        Me.SokvalSparaMenu.Text = "&Spara"
        '
        'SokvalSparaSomMenu
        '
        Me.SokvalSparaSomMenu.Image = My.Resources.ResourceAna.jpgspara
        Me.SokvalSparaSomMenu.Name = "SokvalSparaSomMenu"
        Me.SokvalSparaSomMenu.Size = New System.Drawing.Size(143, 26)
        Me.SokvalSparaSomMenu.Text = "S&para som"
        '
        'TavlorMenu
        '
        Me.TavlorMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SparaHtmlMenu, Me.ToolStripSeparator39, Me.RefGardMenu, Me.ToolStripSeparator9, Me.AttlingKartaMenu, Me.AnKartaMenu, Me.ToolStripSeparator26, Me.AnlinjeMenu, Me.ToolStripSeparator28, Me.AntavlaMenu, Me.SolfjaderMenu, Me.AntabellMenu, Me.AnsedelMenu, Me.FamiljeaktMenu, Me.AttlingarMenu, Me.StamtavlaMenu, Me.StamtabellMenu, Me.FjarilstavlaMenu, Me.KusintavlaMenu, Me.ToolStripSeparator29, Me.FodelselistaMenu, Me.VigsellistaMenu, Me.DodlistaMenu, Me.TavXTabSeparator})
        Me.TavlorMenu.Name = "TavlorMenu"
        Me.TavlorMenu.Size = New System.Drawing.Size(55, 21)
        Me.TavlorMenu.Text = "&Tavlor"
        '
        'SparaHtmlMenu
        '
        Me.SparaHtmlMenu.Image = My.Resources.ResourceAna.jpgHtm2
        Me.SparaHtmlMenu.Name = "SparaHtmlMenu"
        Me.SparaHtmlMenu.Size = New System.Drawing.Size(197, 26)
        Me.SparaHtmlMenu.Text = "S&para Html"
        '
        'ToolStripSeparator39
        '
        Me.ToolStripSeparator39.Name = "ToolStripSeparator39"
        Me.ToolStripSeparator39.Size = New System.Drawing.Size(194, 6)
        '
        'RefGardMenu
        '
        Me.RefGardMenu.Image = My.Resources.ResourceAna.jpgGard
        Me.RefGardMenu.Name = "RefGardMenu"
        Me.RefGardMenu.Size = New System.Drawing.Size(197, 26)
        Me.RefGardMenu.Text = "&Hembygdsforskning"
        Me.RefGardMenu.ToolTipText = "Hembygdsforskning, torp, gods och gårdar"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(194, 6)
        '
        'AttlingKartaMenu
        '
        Me.AttlingKartaMenu.Image = My.Resources.ResourceAna.jpgAttlKarta
        Me.AttlingKartaMenu.Name = "AttlingKartaMenu"
        Me.AttlingKartaMenu.Size = New System.Drawing.Size(197, 26)
        Me.AttlingKartaMenu.Text = "Ättlingskarta"
        '
        'AnKartaMenu
        '
        Me.AnKartaMenu.Image = My.Resources.ResourceAna.jpgAnKarta
        Me.AnKartaMenu.Name = "AnKartaMenu"
        Me.AnKartaMenu.Size = New System.Drawing.Size(197, 26)
        Me.AnKartaMenu.Text = "Ankarta"
        '
        'ToolStripSeparator26
        '
        Me.ToolStripSeparator26.Name = "ToolStripSeparator26"
        Me.ToolStripSeparator26.Size = New System.Drawing.Size(194, 6)
        '
        'AnlinjeMenu
        '
        Me.AnlinjeMenu.Image = My.Resources.ResourceAna.jpgEgenLinje
        Me.AnlinjeMenu.Name = "AnlinjeMenu"
        Me.AnlinjeMenu.Size = New System.Drawing.Size(197, 26)
        Me.AnlinjeMenu.Text = "An&linje"
        '
        'ToolStripSeparator28
        '
        Me.ToolStripSeparator28.Name = "ToolStripSeparator28"
        Me.ToolStripSeparator28.Size = New System.Drawing.Size(194, 6)
        '
        'AntavlaMenu
        '
        Me.AntavlaMenu.Image = My.Resources.ResourceAna.jpgAntavla
        Me.AntavlaMenu.Name = "AntavlaMenu"
        Me.AntavlaMenu.Size = New System.Drawing.Size(197, 26)
        Me.AntavlaMenu.Text = "&Antavla"
        '
        'SolfjaderMenu
        '
        Me.SolfjaderMenu.Image = My.Resources.ResourceAna.jpgSolfjader
        Me.SolfjaderMenu.Name = "SolfjaderMenu"
        Me.SolfjaderMenu.Size = New System.Drawing.Size(197, 26)
        Me.SolfjaderMenu.Text = "S&olfjäder"
        '
        'AntabellMenu
        '
        Me.AntabellMenu.Image = My.Resources.ResourceAna.jpgAntabell
        Me.AntabellMenu.Name = "AntabellMenu"
        Me.AntabellMenu.Size = New System.Drawing.Size(197, 26)
        Me.AntabellMenu.Text = "A&ntabell"
        '
        'AnsedelMenu
        '
        Me.AnsedelMenu.Image = My.Resources.ResourceAna.jpgAnsedel4
        Me.AnsedelMenu.Name = "AnsedelMenu"
        Me.AnsedelMenu.Size = New System.Drawing.Size(197, 26)
        Me.AnsedelMenu.Text = "Ans&edel"
        '
        'FamiljeaktMenu
        '
        Me.FamiljeaktMenu.Image = My.Resources.ResourceAna.jpgFamakt
        Me.FamiljeaktMenu.Name = "FamiljeaktMenu"
        Me.FamiljeaktMenu.Size = New System.Drawing.Size(197, 26)
        Me.FamiljeaktMenu.Text = "&Familjeakt"
        '
        'AttlingarMenu
        '
        Me.AttlingarMenu.Image = My.Resources.ResourceAna.jpgAttling
        Me.AttlingarMenu.Name = "AttlingarMenu"
        Me.AttlingarMenu.Size = New System.Drawing.Size(197, 26)
        Me.AttlingarMenu.Text = "&Ättlingar"
        '
        'StamtavlaMenu
        '
        Me.StamtavlaMenu.Image = My.Resources.ResourceAna.jpgStamtavla
        Me.StamtavlaMenu.Name = "StamtavlaMenu"
        Me.StamtavlaMenu.Size = New System.Drawing.Size(197, 26)
        Me.StamtavlaMenu.Text = "&Stamtavla"
        '
        'StamtabellMenu
        '
        Me.StamtabellMenu.Image = My.Resources.ResourceAna.jpgStamtabell
        Me.StamtabellMenu.Name = "StamtabellMenu"
        Me.StamtabellMenu.Size = New System.Drawing.Size(197, 26)
        Me.StamtabellMenu.Text = "S&tamtabell"
        '
        'FjarilstavlaMenu
        '
        Me.FjarilstavlaMenu.Image = My.Resources.ResourceAna.jpgFjaril
        Me.FjarilstavlaMenu.Name = "FjarilstavlaMenu"
        Me.FjarilstavlaMenu.Size = New System.Drawing.Size(197, 26)
        Me.FjarilstavlaMenu.Text = "F&järilstavla"
        '
        'KusintavlaMenu
        '
        Me.KusintavlaMenu.Image = My.Resources.ResourceAna.jpgKusin
        Me.KusintavlaMenu.Name = "KusintavlaMenu"
        Me.KusintavlaMenu.Size = New System.Drawing.Size(197, 26)
        Me.KusintavlaMenu.Text = "&Kusintavla"
        '
        'ToolStripSeparator29
        '
        Me.ToolStripSeparator29.Name = "ToolStripSeparator29"
        Me.ToolStripSeparator29.Size = New System.Drawing.Size(194, 6)
        '
        'FodelselistaMenu
        '
        Me.FodelselistaMenu.Image = My.Resources.ResourceAna.jpgC1
        Me.FodelselistaMenu.Name = "FodelselistaMenu"
        Me.FodelselistaMenu.Size = New System.Drawing.Size(197, 26)
        Me.FodelselistaMenu.Text = "F&ödelselista"
        '
        'VigsellistaMenu
        '
        Me.VigsellistaMenu.Image = My.Resources.ResourceAna.jpgE1
        Me.VigsellistaMenu.Name = "VigsellistaMenu"
        Me.VigsellistaMenu.Size = New System.Drawing.Size(197, 26)
        Me.VigsellistaMenu.Text = "&Vigsellista"
        '
        'DodlistaMenu
        '
        Me.DodlistaMenu.Image = My.Resources.ResourceAna.jpgF1
        Me.DodlistaMenu.Name = "DodlistaMenu"
        Me.DodlistaMenu.Size = New System.Drawing.Size(197, 26)
        Me.DodlistaMenu.Text = "&Dödlista"
        '
        'TavXTabSeparator
        '
        Me.TavXTabSeparator.Name = "TavXTabSeparator"
        Me.TavXTabSeparator.Size = New System.Drawing.Size(194, 6)
        Me.TavXTabSeparator.Visible = False
        '
        'InstallMenu
        '
        Me.InstallMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.InstProgram1, Me.InstProgram2, Me.InstProgram3, Me.ToolStripSeparator38, Me.InstOrtMenu, Me.InstGårdMenu, Me.ToolStripSeparator31, Me.InstAntavlaMenu, Me.InstSolfjaderMenu, Me.InstAntabellMenu, Me.InstAnsedelMenu, Me.InstFamiljeaktMenu, Me.InstAttlingarMenu, Me.InstStamtavlaMenu, Me.InstStamtabellMenu, Me.InstFjarilstavlaMenu, Me.InstKusintavlaMenu, Me.ToolStripSeparator34, Me.InstFodelselistaMenu, Me.InstVigsellistaMenu, Me.InstDodlistaMenu, Me.TavInstXTabSeparator})
        Me.InstallMenu.Name = "InstallMenu"
        Me.InstallMenu.Size = New System.Drawing.Size(90, 21)
        Me.InstallMenu.Text = "I&nställningar"
        '
        'InstProgram1
        '
        Me.InstProgram1.Image = My.Resources.ResourceAna.jpgFont
        Me.InstProgram1.Name = "InstProgram1"
        Me.InstProgram1.Size = New System.Drawing.Size(178, 26)
        Me.InstProgram1.Text = "&Font o Färg"
        '
        'InstProgram2
        '
        Me.InstProgram2.CheckOnClick = True
        Me.InstProgram2.Image = My.Resources.ResourceAna.jpgKnapprad
        Me.InstProgram2.Name = "InstProgram2"
        Me.InstProgram2.Size = New System.Drawing.Size(178, 26)
        Me.InstProgram2.Text = "&Knappar, fönster"
        '
        'InstProgram3
        '
        Me.InstProgram3.CheckOnClick = True
        Me.InstProgram3.Image = My.Resources.ResourceAna.jpgInmatning
        Me.InstProgram3.Name = "InstProgram3"
        Me.InstProgram3.Size = New System.Drawing.Size(178, 26)
        Me.InstProgram3.Text = "&Inmatning"
        '
        'ToolStripSeparator38
        '
        Me.ToolStripSeparator38.Name = "ToolStripSeparator38"
        Me.ToolStripSeparator38.Size = New System.Drawing.Size(175, 6)
        '
        'InstOrtMenu
        '
        Me.InstOrtMenu.Image = My.Resources.ResourceAna.jpgOrt
        Me.InstOrtMenu.Name = "InstOrtMenu"
        Me.InstOrtMenu.Size = New System.Drawing.Size(178, 26)
        Me.InstOrtMenu.Text = "&Ortstavla"
        '
        'InstGårdMenu
        '
        Me.InstGårdMenu.Image = My.Resources.ResourceAna.jpgGard
        Me.InstGårdMenu.Name = "InstGårdMenu"
        Me.InstGårdMenu.Size = New System.Drawing.Size(178, 26)
        Me.InstGårdMenu.Text = "&Gårdstavla"
        '
        'ToolStripSeparator31
        '
        Me.ToolStripSeparator31.Name = "ToolStripSeparator31"
        Me.ToolStripSeparator31.Size = New System.Drawing.Size(175, 6)
        '
        'InstAntavlaMenu
        '
        Me.InstAntavlaMenu.Image = My.Resources.ResourceAna.jpgAntavla
        Me.InstAntavlaMenu.Name = "InstAntavlaMenu"
        Me.InstAntavlaMenu.Size = New System.Drawing.Size(178, 26)
        Me.InstAntavlaMenu.Text = "&Antavla"
        '
        'InstSolfjaderMenu
        '
        Me.InstSolfjaderMenu.Image = My.Resources.ResourceAna.jpgSolfjader
        Me.InstSolfjaderMenu.Name = "InstSolfjaderMenu"
        Me.InstSolfjaderMenu.Size = New System.Drawing.Size(178, 26)
        Me.InstSolfjaderMenu.Text = "S&olfjäder"
        '
        'InstAntabellMenu
        '
        Me.InstAntabellMenu.Image = My.Resources.ResourceAna.jpgAntabell
        Me.InstAntabellMenu.Name = "InstAntabellMenu"
        Me.InstAntabellMenu.Size = New System.Drawing.Size(178, 26)
        Me.InstAntabellMenu.Text = "A&ntabell"
        '
        'InstAnsedelMenu
        '
        Me.InstAnsedelMenu.Image = My.Resources.ResourceAna.jpgAnsedel3
        Me.InstAnsedelMenu.Name = "InstAnsedelMenu"
        Me.InstAnsedelMenu.Size = New System.Drawing.Size(178, 26)
        Me.InstAnsedelMenu.Text = "Ans&edel"
        '
        'InstFamiljeaktMenu
        '
        Me.InstFamiljeaktMenu.Image = My.Resources.ResourceAna.jpgFamakt
        Me.InstFamiljeaktMenu.Name = "InstFamiljeaktMenu"
        Me.InstFamiljeaktMenu.Size = New System.Drawing.Size(178, 26)
        Me.InstFamiljeaktMenu.Text = "Fa&miljeakt"
        '
        'InstAttlingarMenu
        '
        Me.InstAttlingarMenu.Image = My.Resources.ResourceAna.jpgAttling
        Me.InstAttlingarMenu.Name = "InstAttlingarMenu"
        Me.InstAttlingarMenu.Size = New System.Drawing.Size(178, 26)
        Me.InstAttlingarMenu.Text = "&Ättlingar"
        '
        'InstStamtavlaMenu
        '
        Me.InstStamtavlaMenu.Image = My.Resources.ResourceAna.jpgStamtavla
        Me.InstStamtavlaMenu.Name = "InstStamtavlaMenu"
        Me.InstStamtavlaMenu.Size = New System.Drawing.Size(178, 26)
        Me.InstStamtavlaMenu.Text = "&Stamtavla"
        '
        'InstStamtabellMenu
        '
        Me.InstStamtabellMenu.Image = My.Resources.ResourceAna.jpgStamtabell
        Me.InstStamtabellMenu.Name = "InstStamtabellMenu"
        Me.InstStamtabellMenu.Size = New System.Drawing.Size(178, 26)
        Me.InstStamtabellMenu.Text = "S&tamtabell"
        '
        'InstFjarilstavlaMenu
        '
        Me.InstFjarilstavlaMenu.Image = My.Resources.ResourceAna.jpgFjaril
        Me.InstFjarilstavlaMenu.Name = "InstFjarilstavlaMenu"
        Me.InstFjarilstavlaMenu.Size = New System.Drawing.Size(178, 26)
        Me.InstFjarilstavlaMenu.Text = "F&järilstavla"
        '
        'InstKusintavlaMenu
        '
        Me.InstKusintavlaMenu.Image = My.Resources.ResourceAna.jpgKusin
        Me.InstKusintavlaMenu.Name = "InstKusintavlaMenu"
        Me.InstKusintavlaMenu.Size = New System.Drawing.Size(178, 26)
        Me.InstKusintavlaMenu.Text = "K&usintavla"
        '
        'ToolStripSeparator34
        '
        Me.ToolStripSeparator34.Name = "ToolStripSeparator34"
        Me.ToolStripSeparator34.Size = New System.Drawing.Size(175, 6)
        '
        'InstFodelselistaMenu
        '
        Me.InstFodelselistaMenu.Image = My.Resources.ResourceAna.jpgC1
        Me.InstFodelselistaMenu.Name = "InstFodelselistaMenu"
        Me.InstFodelselistaMenu.Size = New System.Drawing.Size(178, 26)
        Me.InstFodelselistaMenu.Text = "F&ödelselista"
        '
        'InstVigsellistaMenu
        '
        Me.InstVigsellistaMenu.Image = My.Resources.ResourceAna.jpgE1
        Me.InstVigsellistaMenu.Name = "InstVigsellistaMenu"
        Me.InstVigsellistaMenu.Size = New System.Drawing.Size(178, 26)
        Me.InstVigsellistaMenu.Text = "&Vigsellista"
        '
        'InstDodlistaMenu
        '
        Me.InstDodlistaMenu.Image = My.Resources.ResourceAna.jpgF1
        Me.InstDodlistaMenu.Name = "InstDodlistaMenu"
        Me.InstDodlistaMenu.Size = New System.Drawing.Size(178, 26)
        Me.InstDodlistaMenu.Text = "&Dödlista"
        '
        'TavInstXTabSeparator
        '
        Me.TavInstXTabSeparator.Name = "TavInstXTabSeparator"
        Me.TavInstXTabSeparator.Size = New System.Drawing.Size(175, 6)
        Me.TavInstXTabSeparator.Visible = False
        '
        'HelpMenu
        '
        Me.HelpMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HjalpInnehallMenu, Me.HjalpIndexMenu, Me.HjalpSokMenu, Me.ToolStripSeparator32, Me.ForsamlingarMenu, Me.KalenderMenu, Me.FornamnMenu, Me.ToolStripSeparator33, Me.BraneroPaNatetMenu, Me.BraneroPaFacebSidaMenu, Me.BraneroPaFacebGruppMenu, Me.BraneroLokaltMenu, Me.ToolStripSeparator8, Me.OmBraneroMenu, Me.OmBraneroProMenu})
        Me.HelpMenu.Name = "HelpMenu"
        Me.HelpMenu.Size = New System.Drawing.Size(50, 21)
        Me.HelpMenu.Text = "&Hjälp"
        '
        'HjalpInnehallMenu
        '
        Me.HjalpInnehallMenu.Image = My.Resources.ResourceAna.jpgHelpContents
        Me.HjalpInnehallMenu.Name = "HjalpInnehallMenu"
        Me.HjalpInnehallMenu.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F1), System.Windows.Forms.Keys)
        Me.HjalpInnehallMenu.Size = New System.Drawing.Size(208, 26)
        Me.HjalpInnehallMenu.Text = "&Innehåll"
        '
        'HjalpIndexMenu
        '
        Me.HjalpIndexMenu.Enabled = False
        Me.HjalpIndexMenu.Image = My.Resources.ResourceAna.jpgHelpIndex
        Me.HjalpIndexMenu.ImageTransparentColor = System.Drawing.Color.Black
        Me.HjalpIndexMenu.Name = "HjalpIndexMenu"
        Me.HjalpIndexMenu.Size = New System.Drawing.Size(208, 26)
        Me.HjalpIndexMenu.Text = "Inde&x"
        Me.HjalpIndexMenu.Visible = False
        '
        'HjalpSokMenu
        '
        Me.HjalpSokMenu.Enabled = False
        Me.HjalpSokMenu.Image = My.Resources.ResourceAna.jpgHelpSearch
        Me.HjalpSokMenu.ImageTransparentColor = System.Drawing.Color.Black
        Me.HjalpSokMenu.Name = "HjalpSokMenu"
        Me.HjalpSokMenu.Size = New System.Drawing.Size(208, 26)
        Me.HjalpSokMenu.Text = "&Sökning"
        Me.HjalpSokMenu.Visible = False
        '
        'ToolStripSeparator32
        '
        Me.ToolStripSeparator32.Name = "ToolStripSeparator32"
        Me.ToolStripSeparator32.Size = New System.Drawing.Size(205, 6)
        '
        'ForsamlingarMenu
        '
        Me.ForsamlingarMenu.Image = My.Resources.ResourceAna.jpgForsamling
        Me.ForsamlingarMenu.Name = "ForsamlingarMenu"
        Me.ForsamlingarMenu.Size = New System.Drawing.Size(208, 26)
        Me.ForsamlingarMenu.Text = "&Församlingar"
        '
        'KalenderMenu
        '
        Me.KalenderMenu.Image = My.Resources.ResourceAna.jpgKalender
        Me.KalenderMenu.Name = "KalenderMenu"
        Me.KalenderMenu.Size = New System.Drawing.Size(208, 26)
        Me.KalenderMenu.Text = "&Kalender"
        '
        'FornamnMenu
        '
        Me.FornamnMenu.Image = My.Resources.ResourceAna.jpgNamn1
        Me.FornamnMenu.Name = "FornamnMenu"
        Me.FornamnMenu.Size = New System.Drawing.Size(208, 26)
        Me.FornamnMenu.Text = "För&namn"
        '
        'ToolStripSeparator33
        '
        Me.ToolStripSeparator33.Name = "ToolStripSeparator33"
        Me.ToolStripSeparator33.Size = New System.Drawing.Size(205, 6)
        '
        'BraneroPaNatetMenu
        '
        Me.BraneroPaNatetMenu.Image = My.Resources.ResourceAna.jpgBranero
        Me.BraneroPaNatetMenu.Name = "BraneroPaNatetMenu"
        Me.BraneroPaNatetMenu.Size = New System.Drawing.Size(208, 26)
        Me.BraneroPaNatetMenu.Text = "&Braneros webbplats"
        Me.BraneroPaNatetMenu.ToolTipText = "Internet"
        '
        'BraneroPaFacebSidaMenu
        '
        Me.BraneroPaFacebSidaMenu.Image = My.Resources.ResourceAna.jpgFacebook
        Me.BraneroPaFacebSidaMenu.Name = "BraneroPaFacebSidaMenu"
        Me.BraneroPaFacebSidaMenu.Size = New System.Drawing.Size(208, 26)
        Me.BraneroPaFacebSidaMenu.Text = "Branero X"
        Me.BraneroPaFacebSidaMenu.ToolTipText = "Facebook"
        Me.BraneroPaFacebSidaMenu.Visible = False
        '
        'BraneroPaFacebGruppMenu
        '
        Me.BraneroPaFacebGruppMenu.Image = My.Resources.ResourceAna.jpgFacebook
        Me.BraneroPaFacebGruppMenu.Name = "BraneroPaFacebGruppMenu"
        Me.BraneroPaFacebGruppMenu.Size = New System.Drawing.Size(208, 26)
        Me.BraneroPaFacebGruppMenu.Text = "Branero-Släktforskning"
        Me.BraneroPaFacebGruppMenu.ToolTipText = "Facebook"
        '
        'BraneroLokaltMenu
        '
        Me.BraneroLokaltMenu.Image = My.Resources.ResourceAna.jpgBranero
        Me.BraneroLokaltMenu.Name = "BraneroLokaltMenu"
        Me.BraneroLokaltMenu.Size = New System.Drawing.Size(208, 26)
        Me.BraneroLokaltMenu.Text = "Branero &lokalt"
        Me.BraneroLokaltMenu.Visible = False
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(205, 6)
        '
        'OmBraneroMenu
        '
        Me.OmBraneroMenu.Image = My.Resources.ResourceAna.jpgBranero
        Me.OmBraneroMenu.Name = "OmBraneroMenu"
        Me.OmBraneroMenu.Size = New System.Drawing.Size(208, 26)
        Me.OmBraneroMenu.Text = "&Om Branero"
        '
        'OmBraneroProMenu
        '
        Me.OmBraneroProMenu.Image = My.Resources.ResourceAna.jpgBranero
        Me.OmBraneroProMenu.Name = "OmBraneroProMenu"
        Me.OmBraneroProMenu.Size = New System.Drawing.Size(208, 26)
        Me.OmBraneroProMenu.Text = "Om Branero &Pro"
        '
        'ToolStrip
        '
        Me.ToolStrip.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStrip.ImageScalingSize = New System.Drawing.Size(22, 22)
        Me.ToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NyDatabasButton, Me.OppnaDatabasButton, Me.StangDatabasButton, Me.ToolStripSeparator35, Me.AvslutaButton, Me.ToolStripSeparator19, Me.TextButton, Me.BildButton, Me.WebButton, Me.ToolStripSeparator1, Me.OmBraneroButton, Me.HjalpButton, Me.ToolStripSeparator36, Me.SokPersonButton, Me.SokFamiljButton, Me.SokForalderButton, Me.ToolStripSeparator37, Me.ForsamlingButton, Me.KalenderButton, Me.FornamnButton, Me.ToolStripSeparator30, Me.GardButton, Me.ToolStripSeparator27, Me.AttlKartaButton, Me.AnkartaButton, Me.ToolStripSeparator11, Me.AntavlaButton, Me.SolfjaderButton, Me.AntabellButton, Me.AnsedelButton, Me.FamAktButton, Me.AttlingarButton, Me.StamtavlaButton, Me.StamtabellButton, Me.FjarilButton, Me.KusinButton, Me.ToolStripSeparator14, Me.FodlistButton, Me.ViglistButton, Me.DodlistButton, Me.ToolStripSeparator2})
        Me.ToolStrip.Location = New System.Drawing.Point(0, 25)
        Me.ToolStrip.Name = "ToolStrip"
        Me.ToolStrip.Size = New System.Drawing.Size(849, 29)
        Me.ToolStrip.TabIndex = 6
        Me.ToolStrip.Text = "ToolStrip"
        '
        'NyDatabasButton
        '
        Me.NyDatabasButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.NyDatabasButton.Image = My.Resources.ResourceAna.jpgNyBas
        Me.NyDatabasButton.ImageTransparentColor = System.Drawing.Color.Black
        Me.NyDatabasButton.Name = "NyDatabasButton"
        Me.NyDatabasButton.Size = New System.Drawing.Size(26, 26)
        Me.NyDatabasButton.Text = "&Ny databas"
        Me.NyDatabasButton.ToolTipText = "Ny databas"
        '
        'OppnaDatabasButton
        '
        Me.OppnaDatabasButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.OppnaDatabasButton.Image = My.Resources.ResourceAna.jpgOppna
        Me.OppnaDatabasButton.ImageTransparentColor = System.Drawing.Color.Black
        Me.OppnaDatabasButton.Name = "OppnaDatabasButton"
        Me.OppnaDatabasButton.Size = New System.Drawing.Size(26, 26)
        Me.OppnaDatabasButton.Text = "&Öppna databas"
        Me.OppnaDatabasButton.ToolTipText = "Öppna databas"
        '
        'StangDatabasButton
        '
        Me.StangDatabasButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.StangDatabasButton.Image = My.Resources.ResourceAna.jpgStang
        Me.StangDatabasButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.StangDatabasButton.Name = "StangDatabasButton"
        Me.StangDatabasButton.Size = New System.Drawing.Size(26, 26)
        Me.StangDatabasButton.Text = "&Stäng databas"
        Me.StangDatabasButton.ToolTipText = "Stäng databas"
        Me.StangDatabasButton.Visible = False
        '
        'ToolStripSeparator35
        '
        Me.ToolStripSeparator35.Name = "ToolStripSeparator35"
        Me.ToolStripSeparator35.Size = New System.Drawing.Size(6, 29)
        '
        'AvslutaButton
        '
        Me.AvslutaButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.AvslutaButton.Image = My.Resources.ResourceAna.jpgRedhand
        Me.AvslutaButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.AvslutaButton.Name = "AvslutaButton"
        Me.AvslutaButton.Size = New System.Drawing.Size(26, 26)
        Me.AvslutaButton.Text = "Avsluta"
        '
        'ToolStripSeparator19
        '
        Me.ToolStripSeparator19.Name = "ToolStripSeparator19"
        Me.ToolStripSeparator19.Size = New System.Drawing.Size(6, 29)
        '
        'TextButton
        '
        Me.TextButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TextButton.Image = My.Resources.ResourceAna.jpgTxtHamta
        Me.TextButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TextButton.Name = "TextButton"
        Me.TextButton.Size = New System.Drawing.Size(26, 26)
        Me.TextButton.Text = "&Textfönster"
        '
        'BildButton
        '
        Me.BildButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BildButton.Image = My.Resources.ResourceAna.jpgVisaBild
        Me.BildButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BildButton.Name = "BildButton"
        Me.BildButton.Size = New System.Drawing.Size(26, 26)
        Me.BildButton.Text = "&Bildfönster"
        '
        'WebButton
        '
        Me.WebButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.WebButton.Image = My.Resources.ResourceAna.jpgWWW
        Me.WebButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.WebButton.Name = "WebButton"
        Me.WebButton.Size = New System.Drawing.Size(26, 26)
        Me.WebButton.Text = "&Webfönster"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 29)
        '
        'OmBraneroButton
        '
        Me.OmBraneroButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.OmBraneroButton.Image = My.Resources.ResourceAna.jpgBranero
        Me.OmBraneroButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.OmBraneroButton.Name = "OmBraneroButton"
        Me.OmBraneroButton.Size = New System.Drawing.Size(26, 26)
        Me.OmBraneroButton.Text = "Om Branero"
        Me.OmBraneroButton.Visible = False
        '
        'HjalpButton
        '
        Me.HjalpButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.HjalpButton.Image = CType(resources.GetObject("HjalpButton.Image"), System.Drawing.Image)
        Me.HjalpButton.ImageTransparentColor = System.Drawing.Color.Black
        Me.HjalpButton.Name = "HjalpButton"
        Me.HjalpButton.Size = New System.Drawing.Size(26, 26)
        Me.HjalpButton.Text = "Hjälp"
        Me.HjalpButton.Visible = False
        '
        'ToolStripSeparator36
        '
        Me.ToolStripSeparator36.Name = "ToolStripSeparator36"
        Me.ToolStripSeparator36.Size = New System.Drawing.Size(6, 29)
        Me.ToolStripSeparator36.Visible = False
        '
        'SokPersonButton
        '
        Me.SokPersonButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.SokPersonButton.Image = My.Resources.ResourceAna.jpgSokPerson
        Me.SokPersonButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SokPersonButton.Name = "SokPersonButton"
        Me.SokPersonButton.Size = New System.Drawing.Size(26, 26)
        Me.SokPersonButton.ToolTipText = "Sök person"
        '
        'SokFamiljButton
        '
        Me.SokFamiljButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.SokFamiljButton.Image = My.Resources.ResourceAna.jpgValjPerson
        Me.SokFamiljButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SokFamiljButton.Name = "SokFamiljButton"
        Me.SokFamiljButton.Size = New System.Drawing.Size(26, 26)
        Me.SokFamiljButton.ToolTipText = "Sök familj"
        '
        'SokForalderButton
        '
        Me.SokForalderButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.SokForalderButton.Image = My.Resources.ResourceAna.jpgForald
        Me.SokForalderButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SokForalderButton.Name = "SokForalderButton"
        Me.SokForalderButton.Size = New System.Drawing.Size(26, 26)
        Me.SokForalderButton.ToolTipText = "Sök förälder-barn"
        '
        'ToolStripSeparator37
        '
        Me.ToolStripSeparator37.Name = "ToolStripSeparator37"
        Me.ToolStripSeparator37.Size = New System.Drawing.Size(6, 29)
        '
        'ForsamlingButton
        '
        Me.ForsamlingButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ForsamlingButton.Image = My.Resources.ResourceAna.jpgForsamling
        Me.ForsamlingButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ForsamlingButton.Name = "ForsamlingButton"
        Me.ForsamlingButton.Size = New System.Drawing.Size(26, 26)
        Me.ForsamlingButton.ToolTipText = "Församlingar"
        '
        'KalenderButton
        '
        Me.KalenderButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.KalenderButton.Image = My.Resources.ResourceAna.jpgKalender
        Me.KalenderButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.KalenderButton.Name = "KalenderButton"
        Me.KalenderButton.Size = New System.Drawing.Size(26, 26)
        Me.KalenderButton.ToolTipText = "Kalender"
        '
        'FornamnButton
        '
        Me.FornamnButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.FornamnButton.Image = My.Resources.ResourceAna.jpgNamn
        Me.FornamnButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.FornamnButton.Name = "FornamnButton"
        Me.FornamnButton.Size = New System.Drawing.Size(26, 26)
        Me.FornamnButton.ToolTipText = "Förnamn"
        '
        'ToolStripSeparator30
        '
        Me.ToolStripSeparator30.Name = "ToolStripSeparator30"
        Me.ToolStripSeparator30.Size = New System.Drawing.Size(6, 29)
        '
        'GardButton
        '
        Me.GardButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.GardButton.Image = My.Resources.ResourceAna.jpgGard
        Me.GardButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.GardButton.Name = "GardButton"
        Me.GardButton.Size = New System.Drawing.Size(26, 26)
        Me.GardButton.Text = "Hembygdsforskning, torp, gods och gårdar"
        '
        'ToolStripSeparator27
        '
        Me.ToolStripSeparator27.Name = "ToolStripSeparator27"
        Me.ToolStripSeparator27.Size = New System.Drawing.Size(6, 29)
        '
        'AttlKartaButton
        '
        Me.AttlKartaButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.AttlKartaButton.Image = My.Resources.ResourceAna.jpgAttlKarta
        Me.AttlKartaButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.AttlKartaButton.Name = "AttlKartaButton"
        Me.AttlKartaButton.Size = New System.Drawing.Size(26, 26)
        Me.AttlKartaButton.Text = "Ättlingskarta"
        '
        'AnkartaButton
        '
        Me.AnkartaButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.AnkartaButton.Image = My.Resources.ResourceAna.jpgAnKarta
        Me.AnkartaButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.AnkartaButton.Name = "AnkartaButton"
        Me.AnkartaButton.Size = New System.Drawing.Size(26, 26)
        Me.AnkartaButton.Text = "Ankarta"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(6, 29)
        '
        'AntavlaButton
        '
        Me.AntavlaButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.AntavlaButton.Image = My.Resources.ResourceAna.jpgAntavla1
        Me.AntavlaButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.AntavlaButton.Name = "AntavlaButton"
        Me.AntavlaButton.Size = New System.Drawing.Size(26, 26)
        Me.AntavlaButton.ToolTipText = "Antavla"
        '
        'SolfjaderButton
        '
        Me.SolfjaderButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.SolfjaderButton.Image = My.Resources.ResourceAna.jpgSolfjader
        Me.SolfjaderButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SolfjaderButton.Name = "SolfjaderButton"
        Me.SolfjaderButton.Size = New System.Drawing.Size(26, 26)
        Me.SolfjaderButton.ToolTipText = "Solfjäder"
        '
        'AntabellButton
        '
        Me.AntabellButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.AntabellButton.Image = My.Resources.ResourceAna.jpgAntabell1
        Me.AntabellButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.AntabellButton.Name = "AntabellButton"
        Me.AntabellButton.Size = New System.Drawing.Size(26, 26)
        Me.AntabellButton.ToolTipText = "Antabell"
        '
        'AnsedelButton
        '
        Me.AnsedelButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.AnsedelButton.Image = My.Resources.ResourceAna.jpgAnsedel1
        Me.AnsedelButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.AnsedelButton.Name = "AnsedelButton"
        Me.AnsedelButton.Size = New System.Drawing.Size(26, 26)
        Me.AnsedelButton.ToolTipText = "Ansedel"
        '
        'FamAktButton
        '
        Me.FamAktButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.FamAktButton.Image = My.Resources.ResourceAna.jpgFamakt
        Me.FamAktButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.FamAktButton.Name = "FamAktButton"
        Me.FamAktButton.Size = New System.Drawing.Size(26, 26)
        Me.FamAktButton.ToolTipText = "Familjeakt"
        '
        'AttlingarButton
        '
        Me.AttlingarButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.AttlingarButton.Image = My.Resources.ResourceAna.jpgAttling1
        Me.AttlingarButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.AttlingarButton.Name = "AttlingarButton"
        Me.AttlingarButton.Size = New System.Drawing.Size(26, 26)
        Me.AttlingarButton.ToolTipText = "Ättlingar"
        '
        'StamtavlaButton
        '
        Me.StamtavlaButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.StamtavlaButton.Image = My.Resources.ResourceAna.jpgStamtavla1
        Me.StamtavlaButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.StamtavlaButton.Name = "StamtavlaButton"
        Me.StamtavlaButton.Size = New System.Drawing.Size(26, 26)
        Me.StamtavlaButton.ToolTipText = "Stamtavla"
        '
        'StamtabellButton
        '
        Me.StamtabellButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.StamtabellButton.Image = My.Resources.ResourceAna.jpgStamtabell1
        Me.StamtabellButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.StamtabellButton.Name = "StamtabellButton"
        Me.StamtabellButton.Size = New System.Drawing.Size(26, 26)
        Me.StamtabellButton.ToolTipText = "Stamtabell"
        '
        'FjarilButton
        '
        Me.FjarilButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.FjarilButton.Image = My.Resources.ResourceAna.jpgFjaril
        Me.FjarilButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.FjarilButton.Name = "FjarilButton"
        Me.FjarilButton.Size = New System.Drawing.Size(26, 26)
        Me.FjarilButton.ToolTipText = "Fjärilstavla"
        Me.FjarilButton.Visible = False
        '
        'KusinButton
        '
        Me.KusinButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.KusinButton.Image = My.Resources.ResourceAna.jpgKusin
        Me.KusinButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.KusinButton.Name = "KusinButton"
        Me.KusinButton.Size = New System.Drawing.Size(26, 26)
        Me.KusinButton.ToolTipText = "Kusintavla"
        Me.KusinButton.Visible = False
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        Me.ToolStripSeparator14.Size = New System.Drawing.Size(6, 29)
        '
        'FodlistButton
        '
        Me.FodlistButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.FodlistButton.Image = My.Resources.ResourceAna.jpgC12
        Me.FodlistButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.FodlistButton.Name = "FodlistButton"
        Me.FodlistButton.Size = New System.Drawing.Size(26, 26)
        Me.FodlistButton.Text = "&Födelselista"
        '
        'ViglistButton
        '
        Me.ViglistButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ViglistButton.Image = My.Resources.ResourceAna.jpgE12
        Me.ViglistButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ViglistButton.Name = "ViglistButton"
        Me.ViglistButton.Size = New System.Drawing.Size(26, 26)
        Me.ViglistButton.Text = "&Vigsellista"
        '
        'DodlistButton
        '
        Me.DodlistButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.DodlistButton.Image = My.Resources.ResourceAna.jpgF1
        Me.DodlistButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.DodlistButton.Name = "DodlistButton"
        Me.DodlistButton.Size = New System.Drawing.Size(26, 26)
        Me.DodlistButton.Text = "&Dödlista"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 29)
        '
        'DoldaListanOrt
        '
        Me.DoldaListanOrt.FormattingEnabled = True
        Me.DoldaListanOrt.ItemHeight = 15
        Me.DoldaListanOrt.Location = New System.Drawing.Point(115, 65)
        Me.DoldaListanOrt.Margin = New System.Windows.Forms.Padding(4)
        Me.DoldaListanOrt.Name = "DoldaListanOrt"
        Me.DoldaListanOrt.Size = New System.Drawing.Size(105, 94)
        Me.DoldaListanOrt.Sorted = True
        Me.DoldaListanOrt.TabIndex = 10
        Me.DoldaListanOrt.Visible = False
        '
        'DoldaListanPers
        '
        Me.DoldaListanPers.FormattingEnabled = True
        Me.DoldaListanPers.ItemHeight = 15
        Me.DoldaListanPers.Location = New System.Drawing.Point(7, 65)
        Me.DoldaListanPers.Margin = New System.Windows.Forms.Padding(4)
        Me.DoldaListanPers.Name = "DoldaListanPers"
        Me.DoldaListanPers.Size = New System.Drawing.Size(105, 94)
        Me.DoldaListanPers.Sorted = True
        Me.DoldaListanPers.TabIndex = 9
        Me.DoldaListanPers.Visible = False
        '
        'MDIBranero
        '
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightGray
        Me.ClientSize = New System.Drawing.Size(849, 340)
        Me.Controls.Add(Me.DoldaListanOrt)
        Me.Controls.Add(Me.DoldaListanPers)
        Me.Controls.Add(Me.ToolStrip)
        Me.Controls.Add(Me.MenuStrip)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpButton = True
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.MenuStrip
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "MDIBranero"
        Me.Text = "Branero X"
        Me.TransparencyKey = System.Drawing.SystemColors.ControlDark
        Me.MenuStrip.ResumeLayout(False)
        Me.MenuStrip.PerformLayout()
        Me.ToolStrip.ResumeLayout(False)
        Me.ToolStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
