Partial Class FrmInstallning
    Inherits System.Windows.Forms.Form

    Public WithEvents txtBackupArkiv As System.Windows.Forms.TextBox
    Public WithEvents chkAutoText As System.Windows.Forms.CheckBox
    Public WithEvents chkAutoPerson As System.Windows.Forms.CheckBox
    Public WithEvents chkNotisrubrik As System.Windows.Forms.CheckBox
    Public WithEvents chkInmatHjalp As System.Windows.Forms.CheckBox
    Public WithEvents chkMaxnr As System.Windows.Forms.CheckBox
    Public WithEvents lblFörslagsfärg As System.Windows.Forms.Label
    Public WithEvents lblMarkeringsfärg As System.Windows.Forms.Label
    Public WithEvents lblInmat17 As System.Windows.Forms.Label
    Public WithEvents lblInmat16 As System.Windows.Forms.Label
    Public WithEvents txtInmat11 As System.Windows.Forms.TextBox
    Public WithEvents lblInmat11 As System.Windows.Forms.Label
    Public WithEvents txtInmat10 As System.Windows.Forms.TextBox
    Public WithEvents lblInmat10 As System.Windows.Forms.Label
    Public WithEvents txtInmat5 As System.Windows.Forms.TextBox
    Public WithEvents lblInmat5 As System.Windows.Forms.Label
    Public WithEvents txtInmat4 As System.Windows.Forms.TextBox
    Public WithEvents lblInmat4 As System.Windows.Forms.Label

    Public WithEvents txtInmat17 As System.Windows.Forms.TextBox
    Public WithEvents txtInmat16 As System.Windows.Forms.TextBox
    Public WithEvents txtInmat15 As System.Windows.Forms.TextBox
    Public WithEvents lblInmat15 As System.Windows.Forms.Label
    Public WithEvents txtInmat14 As System.Windows.Forms.TextBox
    Public WithEvents lblInmat14 As System.Windows.Forms.Label
    Public WithEvents txtInmat13 As System.Windows.Forms.TextBox
    Public WithEvents lblInmat13 As System.Windows.Forms.Label
    Public WithEvents txtInmat12 As System.Windows.Forms.TextBox
    Public WithEvents lblInmat12 As System.Windows.Forms.Label
    Public WithEvents txtInmat9 As System.Windows.Forms.TextBox
    Public WithEvents lblInmat9 As System.Windows.Forms.Label
    Public WithEvents txtInmat8 As System.Windows.Forms.TextBox
    Public WithEvents lblInmat8 As System.Windows.Forms.Label
    Public WithEvents txtInmat7 As System.Windows.Forms.TextBox
    Public WithEvents lblInmat7 As System.Windows.Forms.Label
    Public WithEvents txtInmat6 As System.Windows.Forms.TextBox
    Public WithEvents lblInmat6 As System.Windows.Forms.Label
    Public WithEvents txtInmat3 As System.Windows.Forms.TextBox
    Public WithEvents lblInmat3 As System.Windows.Forms.Label
    Public WithEvents txtInmat2 As System.Windows.Forms.TextBox
    Public WithEvents lblInmat2 As System.Windows.Forms.Label
    Public WithEvents txtInmat1 As System.Windows.Forms.TextBox
    Public WithEvents lblInmat1 As System.Windows.Forms.Label
    Public WithEvents txtInmat0 As System.Windows.Forms.TextBox
    Public WithEvents lblInmat0 As System.Windows.Forms.Label
End Class
