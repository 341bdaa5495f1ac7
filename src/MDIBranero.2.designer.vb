Partial Class MDIBranero
    Inherits System.Windows.Forms.Form

    Friend WithEvents Senast4Menu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Senast5Menu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents undPackaDatabasMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents undVerifieraDatabasMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents undSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents undLaggTillTabellMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents undTaBortTabellMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents undSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents undLaggTillFaltMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents undTaBortFaltMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents undGenerellAndringMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents undSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents undDatabasinfoMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents undSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents undRegistreraDatabasMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NyPersonMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AktuellPersonMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FaderMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ModerMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NyMakeMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NySonMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NyDotterMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator15 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents VigselMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NotisMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TextMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MemoMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FaddrarMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator16 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BildMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator17 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MinnesanteckningarMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator18 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ReferensMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReftextMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InmatXTabSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TaBortPersonMenu As ToolStripMenuItem
    Friend WithEvents TaBortFamiljMenu As ToolStripMenuItem
    Friend WithEvents TaBortRelationMenu As ToolStripMenuItem
    Friend WithEvents SättaInRelationMenu As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator20 As ToolStripSeparator
End Class
