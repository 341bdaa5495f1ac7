Partial Class MDIBranero
    Inherits System.Windows.Forms.Form

    Friend WithEvents BytaPersonnummerMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BytaFamiljenummerMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BytaKönMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator21 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BytaPlatsBarnFamMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SokFamiljMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SokPersonMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SokVigselMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SokTextMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SokFadderMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SokBildMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator23 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SorteringMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MultiSokMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatistikMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SokRelationMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SokXTabSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Sokinst1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sokinst2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sokinst3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sokinst4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sokinst5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sokinst6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sokinst7 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sokinst8 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sokinst9 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SokInstSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SokvalSparaMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SokvalSparaSomMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AnKartaMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator28 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AntavlaMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AntabellMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AnsedelMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FamiljeaktMenu As System.Windows.Forms.ToolStripMenuItem
End Class
