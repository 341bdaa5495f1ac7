' Declares the designer-managed controls of an MDI parent form: one menu strip and one tool strip,
' their menu items, buttons and separators, plus a print document and font, page setup and colour
' dialogs. Every control field is declared WithEvents and Friend, so handlers elsewhere in the
' class can bind to them with Handles clauses, and other code in the same assembly can reach the
' controls directly. The components container holds designer-created components so they can be
' disposed with the form. A private Boolean, MaxSize, is the only field here that is not a
' component.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class MDIBranero
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' The order of these declarations does not decide where items appear on screen; WinForms shows
    ''' items in the order they are added to a strip's or parent item's Items collection.
    ''' </summary>
    Friend WithEvents HjalpInnehallMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HjalpIndexMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HjalpSokMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents OmBraneroMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HjalpButton As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' Buttons on the tool strip raise their own Click events, separate from the menu items, so a
    ''' button and a menu item for the same action need either one handler listing both in its
    ''' Handles clause or two handlers.
    ''' </summary>
    Friend WithEvents NyDatabasButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents OppnaDatabasButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' Because these fields are WithEvents, assigning a new object to one of them detaches its
    ''' Handles-bound handlers from the old object and attaches them to the new one; while a field
    ''' holds Nothing, no handler for it runs.
    ''' </summary>
    Friend WithEvents ExitMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NyDatabasMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FileMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OppnaDatabasMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStrip As System.Windows.Forms.MenuStrip
    ''' <summary>
    ''' The edit items are plain ToolStripMenuItems, so undo, cut, copy, paste and select-all do
    ''' nothing unless a Click handler acts on the active control or child form.
    ''' </summary>
    Friend WithEvents EditMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UndoMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RedoMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CutMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PasteMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SelectAllMenu As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Items nested under a submenu are declared at the same level as top-level menus; their
    ''' nesting comes only from which DropDownItems collection they are added to.
    ''' </summary>
    Friend WithEvents InstallMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InstProgram2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InstProgram3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents undUnderhallMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UnderhallMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InmatningMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DatahantMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SokMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SokvalMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TavlorMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StangDatabasMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExporteraMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImporteraMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DataFranAnnanMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TextfonsterMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VisaBildMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' Three separate item fields rather than a list, so any code that fills them must set each
    ''' one's Text and Visible individually.
    ''' </summary>
    Friend WithEvents Senast1Menu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Senast2Menu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Senast3Menu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FosterbarnMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator22 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SolfjaderMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SolfjaderButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents InstSolfjaderMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SokForalderButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents WebbFönsterMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RefwebMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AttlingKartaMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator26 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents WebButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator27 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AttlKartaButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents AnkartaButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator35 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator30 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents GardButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents InstGårdMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InstOrtMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator38 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SparaHtmlMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator39 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RefGardMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' The print document raises PrintPage once per page; a handler must set HasMorePages to True
    ''' to get another page, and the run stops when it is left False.
    ''' </summary>
    Friend WithEvents MDIPrintDocument As System.Drawing.Printing.PrintDocument
    ''' <summary>
    ''' Dialogs are held as fields, so settings the user picks stay on the same instance between
    ''' ShowDialog calls.
    ''' </summary>
    Friend WithEvents MDIFontDialog As System.Windows.Forms.FontDialog
    Friend WithEvents MDIPageSetupDialog As System.Windows.Forms.PageSetupDialog
    Friend WithEvents MDIColorDialog As System.Windows.Forms.ColorDialog
    Friend WithEvents UtforskarenMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SlåSammanMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents undAnvändareKodMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SlåSammanParMenu As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' Starts as False, like any Boolean field, until code in the class assigns it.
    ''' </summary>
    Private MaxSize As Boolean
End Class
