Partial Class FrmInstallning
    Inherits System.Windows.Forms.Form

    Public WithEvents txtBildStor As TextBox
    Public WithEvents txtBildLiten As TextBox
    Public WithEvents txtBildKolumner As TextBox
    Public WithEvents lblBildviddStor As Label
    Public WithEvents lblBildviddLiten As Label
    Public WithEvents lblBildKolumner As Label
    Public WithEvents btnDrawProg As Button
    Public WithEvents txtBildprogram As TextBox
    Public WithEvents lblMallBas As Label
    Public WithEvents txtFaltlangd1 As TextBox
    Public WithEvents txtFaltlangd2 As TextBox
    Public WithEvents lblFaltlangd1 As Label
    Public WithEvents lblFaltlangd2 As Label
    Public WithEvents btnBildArkiv As Button
    Public WithEvents txtBildArkiv As TextBox
    Public WithEvents grbMenyFont As GroupBox
    Public WithEvents btnMenyFont As Button
    Public WithEvents btnMenyFontAter As Button
    Public WithEvents grbBakgrund As GroupBox
    Public WithEvents btnBakgrund As Button
    Public WithEvents btnBakgrundAter As Button
    Public WithEvents lblKnappStorlek As Label
    Public WithEvents chkKnapprad As CheckBox
    Public WithEvents lblStorlekAP As Label
    Public WithEvents lblStorlekFönster As Label
    Public WithEvents btnKatalog As Button
End Class
