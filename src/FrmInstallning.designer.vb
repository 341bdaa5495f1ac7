<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmInstallning
	Inherits System.Windows.Forms.Form

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	Friend WithEvents TabContInstall As System.Windows.Forms.TabControl
	Friend WithEvents TabPageFontfarg As System.Windows.Forms.TabPage
	Friend WithEvents TabPageInmatning As System.Windows.Forms.TabPage
	Friend WithEvents TabPageKnappar As System.Windows.Forms.TabPage
	Friend WithEvents grbValfria As System.Windows.Forms.GroupBox
	Friend WithEvents Label8 As System.Windows.Forms.Label
	Friend WithEvents Label7 As System.Windows.Forms.Label
	Friend WithEvents btnKnapp1 As System.Windows.Forms.Button
	Friend WithEvents txtTextKnapp1 As System.Windows.Forms.TextBox
	Friend WithEvents txtFunkKnapp1 As System.Windows.Forms.TextBox
	Friend WithEvents btnKnapp5 As System.Windows.Forms.Button
	Friend WithEvents txtTextKnapp5 As System.Windows.Forms.TextBox
	Friend WithEvents txtFunkKnapp5 As System.Windows.Forms.TextBox
	Friend WithEvents btnKnapp4 As System.Windows.Forms.Button
	Friend WithEvents txtTextKnapp4 As System.Windows.Forms.TextBox
	Friend WithEvents txtFunkKnapp4 As System.Windows.Forms.TextBox
	Friend WithEvents btnKnapp3 As System.Windows.Forms.Button
	Friend WithEvents txtTextKnapp3 As System.Windows.Forms.TextBox
	Friend WithEvents txtFunkKnapp3 As System.Windows.Forms.TextBox
	Friend WithEvents btnKnapp2 As System.Windows.Forms.Button
	Friend WithEvents txtTextKnapp2 As System.Windows.Forms.TextBox
	Friend WithEvents txtFunkKnapp2 As System.Windows.Forms.TextBox
	Friend WithEvents btnKnapp9 As System.Windows.Forms.Button
	Friend WithEvents txtTextKnapp9 As System.Windows.Forms.TextBox
	Friend WithEvents txtFunkKnapp9 As System.Windows.Forms.TextBox
	Friend WithEvents btnKnapp8 As System.Windows.Forms.Button
	Friend WithEvents txtTextKnapp8 As System.Windows.Forms.TextBox
	Friend WithEvents txtFunkKnapp8 As System.Windows.Forms.TextBox
	Friend WithEvents btnKnapp7 As System.Windows.Forms.Button
	Friend WithEvents txtTextKnapp7 As System.Windows.Forms.TextBox
	Friend WithEvents txtFunkKnapp7 As System.Windows.Forms.TextBox
	Friend WithEvents btnKnapp6 As System.Windows.Forms.Button
	Friend WithEvents txtTextKnapp6 As System.Windows.Forms.TextBox
	Friend WithEvents txtFunkKnapp6 As System.Windows.Forms.TextBox
	Friend WithEvents gbxBilder As System.Windows.Forms.GroupBox
	Friend WithEvents gbxNyDatabas As System.Windows.Forms.GroupBox
	Friend WithEvents chxBytmall As System.Windows.Forms.CheckBox
	Friend WithEvents lblMallDatabas As System.Windows.Forms.Label
	Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
	Friend WithEvents rBtnIngenBild As System.Windows.Forms.RadioButton
	Friend WithEvents rBtnLogo As System.Windows.Forms.RadioButton
    Friend WithEvents grbKnappar As GroupBox
    Friend WithEvents tStripDemo As ToolStrip
    Friend WithEvents cmbKnappStorlek As ComboBox
    Friend WithEvents grpFönster As GroupBox
    Friend WithEvents ComboWindowSizeAP As ComboBox
    Friend WithEvents ComboWindowSize As ComboBox
    Friend WithEvents gbxBackup As GroupBox
    Friend WithEvents btnKopieraNu As Button
    Friend WithEvents chkBackup As CheckBox
    Friend WithEvents gbxInmatningshjälp As GroupBox
    Friend WithEvents gbxVisning As GroupBox
    Friend WithEvents comboForslagFarg As ComboBox
    Friend WithEvents comboMarkFarg As ComboBox
    Friend WithEvents btnAterstall As Button
    Friend WithEvents comboBildLayout As ComboBox
    Friend WithEvents lblBildLayout As Label
    Friend WithEvents btnVäljBild As Button
    Friend WithEvents ChkBoxSplash As CheckBox
    Friend WithEvents grbAdoptiv As GroupBox
    Friend WithEvents comboFosterFarg As ComboBox
    Friend WithEvents ComboBox2 As ComboBox
    Friend WithEvents grbHjalpfil As GroupBox
    Friend WithEvents tboxLocal As TextBox
    Friend WithEvents tboxWeb As TextBox
    Friend WithEvents rbLocal As RadioButton
    Friend WithEvents rbWeb As RadioButton
End Class
