Partial Class MDIBranero
    Inherits System.Windows.Forms.Form

    Friend WithEvents SokPersonButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator36 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SokFamiljButton As System.Windows.Forms.ToolStripButton

    Friend WithEvents ToolStripSeparator37 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AntavlaButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents AntabellButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents AnsedelButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents FamAktButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents AttlingarButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents StamtavlaButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents StamtabellButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents FjarilButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents KusinButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ForsamlingButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents KalenderButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents FornamnButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents StangDatabasButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents BildTabellMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents undSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ImportTextMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AnlinjeMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BraneroPaFacebGruppMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AktpersKopiaMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents KlicknDropMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BildButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents TextButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents FodlistButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ViglistButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents DodlistButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator14 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DoldaListanOrt As System.Windows.Forms.ListBox
    Friend WithEvents DoldaListanPers As System.Windows.Forms.ListBox
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SokForalderMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator19 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BraneroPaFacebSidaMenu As System.Windows.Forms.ToolStripMenuItem
End Class
