Partial Class MDIBranero
    Inherits System.Windows.Forms.Form

    Friend WithEvents AttlingarMenu As ToolStripMenuItem
    Friend WithEvents StamtavlaMenu As ToolStripMenuItem
    Friend WithEvents StamtabellMenu As ToolStripMenuItem
    Friend WithEvents FjarilstavlaMenu As ToolStripMenuItem
    Friend WithEvents KusintavlaMenu As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator29 As ToolStripSeparator
    Friend WithEvents FodelselistaMenu As ToolStripMenuItem
    Friend WithEvents VigsellistaMenu As ToolStripMenuItem
    Friend WithEvents DodlistaMenu As ToolStripMenuItem
    Friend WithEvents TavXTabSeparator As ToolStripSeparator
    Friend WithEvents ToolStripSeparator31 As ToolStripSeparator
    Friend WithEvents InstProgram1 As ToolStripMenuItem
    Friend WithEvents InstAntavlaMenu As ToolStripMenuItem
    Friend WithEvents InstAntabellMenu As ToolStripMenuItem
    Friend WithEvents InstAnsedelMenu As ToolStripMenuItem
    Friend WithEvents InstFamiljeaktMenu As ToolStripMenuItem
    Friend WithEvents InstAttlingarMenu As ToolStripMenuItem
    Friend WithEvents InstStamtavlaMenu As ToolStripMenuItem
    Friend WithEvents InstStamtabellMenu As ToolStripMenuItem
    Friend WithEvents InstFjarilstavlaMenu As ToolStripMenuItem
    Friend WithEvents InstKusintavlaMenu As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator34 As ToolStripSeparator
    Friend WithEvents InstFodelselistaMenu As ToolStripMenuItem
    Friend WithEvents InstVigsellistaMenu As ToolStripMenuItem
    Friend WithEvents InstDodlistaMenu As ToolStripMenuItem
    Friend WithEvents TavInstXTabSeparator As ToolStripSeparator
    Friend WithEvents ToolStripSeparator33 As ToolStripSeparator
    Friend WithEvents BraneroPaNatetMenu As ToolStripMenuItem
    Friend WithEvents BraneroLokaltMenu As ToolStripMenuItem
    Friend WithEvents OmBraneroProMenu As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator32 As ToolStripSeparator
    Friend WithEvents ForsamlingarMenu As ToolStripMenuItem
    Friend WithEvents KalenderMenu As ToolStripMenuItem
    Friend WithEvents FornamnMenu As ToolStripMenuItem
    Friend WithEvents AvslutaButton As ToolStripButton
    Friend WithEvents OmBraneroButton As ToolStripButton
End Class
