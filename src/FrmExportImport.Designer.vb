<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmExportImport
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
    Me.gbxBegransningar = New System.Windows.Forms.GroupBox()
    Me.UpDGenerationer = New System.Windows.Forms.NumericUpDown()
    Me.lblGenerationer = New System.Windows.Forms.Label()
    Me.chkAttlingar = New System.Windows.Forms.CheckBox()
    Me.chkAnor = New System.Windows.Forms.CheckBox()
    Me.gbxFilnamn = New System.Windows.Forms.GroupBox()
    Me.chkUTF8 = New System.Windows.Forms.CheckBox()
    Me.chkUnicode = New System.Windows.Forms.CheckBox()
    Me.btnBladdra = New System.Windows.Forms.Button()
    Me.chkAnsel = New System.Windows.Forms.CheckBox()
    Me.txtFilnamn = New System.Windows.Forms.TextBox()
    Me.gbxPersonnr = New System.Windows.Forms.GroupBox()
    Me.txtPersonnr = New System.Windows.Forms.TextBox()
    Me.gbxAktion = New System.Windows.Forms.GroupBox()
    Me.lblAktion = New System.Windows.Forms.Label()
    Me.gbxOmnumrering = New System.Windows.Forms.GroupBox()
    Me.txtOmnumrering = New System.Windows.Forms.TextBox()
    Me.chkOmnumrering = New System.Windows.Forms.CheckBox()
    Me.gbxKontroll = New System.Windows.Forms.GroupBox()
    Me.chbMassImp = New System.Windows.Forms.CheckBox()
    Me.chbAnteck = New System.Windows.Forms.CheckBox()
    Me.chbKontDub = New System.Windows.Forms.CheckBox()
    Me.chbRegForald = New System.Windows.Forms.CheckBox()
    Me.gbxBegransningar.SuspendLayout()
    CType(Me.UpDGenerationer, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.gbxFilnamn.SuspendLayout()
    Me.gbxPersonnr.SuspendLayout()
    Me.gbxAktion.SuspendLayout()
    Me.gbxOmnumrering.SuspendLayout()
    Me.gbxKontroll.SuspendLayout()
    Me.SuspendLayout()
    '
    'gbxBegransningar
    '
    Me.gbxBegransningar.Controls.Add(Me.UpDGenerationer)
    Me.gbxBegransningar.Controls.Add(Me.lblGenerationer)
    Me.gbxBegransningar.Controls.Add(Me.chkAttlingar)
    Me.gbxBegransningar.Controls.Add(Me.chkAnor)
    Me.gbxBegransningar.Location = New System.Drawing.Point(10, 142)
    Me.gbxBegransningar.Name = "gbxBegransningar"
    Me.gbxBegransningar.Size = New System.Drawing.Size(376, 76)
    Me.gbxBegransningar.TabIndex = 4
    Me.gbxBegransningar.TabStop = False
    Me.gbxBegransningar.Text = "Begränsningar"
    '
    'UpDGenerationer
    '
    Me.UpDGenerationer.Enabled = False
    Me.UpDGenerationer.Location = New System.Drawing.Point(186, 42)
    Me.UpDGenerationer.Name = "UpDGenerationer"
    Me.UpDGenerationer.Size = New System.Drawing.Size(120, 20)
    Me.UpDGenerationer.TabIndex = 8
    Me.UpDGenerationer.Value = New Decimal(New Integer() {2, 0, 0, 0})
    '
    'lblGenerationer
    '
    Me.lblGenerationer.AutoSize = True
    Me.lblGenerationer.Enabled = False
    Me.lblGenerationer.Location = New System.Drawing.Point(185, 26)
    Me.lblGenerationer.Name = "lblGenerationer"
    Me.lblGenerationer.Size = New System.Drawing.Size(93, 13)
    Me.lblGenerationer.TabIndex = 3
    Me.lblGenerationer.Text = "Antal generationer"
    '
    'chkAttlingar
    '
    Me.chkAttlingar.AutoSize = True
    Me.chkAttlingar.Location = New System.Drawing.Point(12, 50)
    Me.chkAttlingar.Name = "chkAttlingar"
    Me.chkAttlingar.Size = New System.Drawing.Size(64, 17)
    Me.chkAttlingar.TabIndex = 6
    Me.chkAttlingar.Text = "Ättlingar"
    Me.chkAttlingar.UseVisualStyleBackColor = True
    '
    'chkAnor
    '
    Me.chkAnor.AutoSize = True
    Me.chkAnor.Location = New System.Drawing.Point(12, 26)
    Me.chkAnor.Name = "chkAnor"
    Me.chkAnor.Size = New System.Drawing.Size(48, 17)
    Me.chkAnor.TabIndex = 5
    Me.chkAnor.Text = "Anor"
    Me.chkAnor.UseVisualStyleBackColor = True
    '
    'gbxFilnamn
    '
    Me.gbxFilnamn.Controls.Add(Me.chkUTF8)
    Me.gbxFilnamn.Controls.Add(Me.chkUnicode)
    Me.gbxFilnamn.Controls.Add(Me.btnBladdra)
    Me.gbxFilnamn.Controls.Add(Me.chkAnsel)
    Me.gbxFilnamn.Controls.Add(Me.txtFilnamn)
    Me.gbxFilnamn.Location = New System.Drawing.Point(10, 34)
    Me.gbxFilnamn.Name = "gbxFilnamn"
    Me.gbxFilnamn.Size = New System.Drawing.Size(376, 100)
    Me.gbxFilnamn.TabIndex = 0
    Me.gbxFilnamn.TabStop = False
    Me.gbxFilnamn.Text = "Filnamn"
    '
    'chkUTF8
    '
    Me.chkUTF8.AutoSize = True
    Me.chkUTF8.Checked = True
    Me.chkUTF8.CheckState = System.Windows.Forms.CheckState.Checked
    Me.chkUTF8.Location = New System.Drawing.Point(306, 75)
    Me.chkUTF8.Name = "chkUTF8"
    Me.chkUTF8.Size = New System.Drawing.Size(56, 17)
    Me.chkUTF8.TabIndex = 5
    Me.chkUTF8.Text = "UTF-8"
    Me.chkUTF8.UseVisualStyleBackColor = True
    '
    'chkUnicode
    '
    Me.chkUnicode.AutoSize = True
    Me.chkUnicode.Location = New System.Drawing.Point(234, 75)
    Me.chkUnicode.Name = "chkUnicode"
    Me.chkUnicode.Size = New System.Drawing.Size(66, 17)
    Me.chkUnicode.TabIndex = 4
    Me.chkUnicode.Text = "Unicode"
    Me.chkUnicode.UseVisualStyleBackColor = True
    '
    'btnBladdra
    '
    Me.btnBladdra.Location = New System.Drawing.Point(12, 72)
    Me.btnBladdra.Name = "btnBladdra"
    Me.btnBladdra.Size = New System.Drawing.Size(84, 20)
    Me.btnBladdra.TabIndex = 2
    Me.btnBladdra.Text = "Välj fil"
    Me.btnBladdra.UseVisualStyleBackColor = True
    '
    'chkAnsel
    '
    Me.chkAnsel.AutoSize = True
    Me.chkAnsel.Location = New System.Drawing.Point(111, 75)
    Me.chkAnsel.Name = "chkAnsel"
    Me.chkAnsel.Size = New System.Drawing.Size(52, 17)
    Me.chkAnsel.TabIndex = 3
    Me.chkAnsel.Text = "Ansel"
    Me.chkAnsel.UseVisualStyleBackColor = True
    Me.chkAnsel.Visible = False
    '
    'txtFilnamn
    '
    Me.txtFilnamn.Location = New System.Drawing.Point(12, 24)
    Me.txtFilnamn.Multiline = True
    Me.txtFilnamn.Name = "txtFilnamn"
    Me.txtFilnamn.Size = New System.Drawing.Size(350, 42)
    Me.txtFilnamn.TabIndex = 1
    '
    'gbxPersonnr
    '
    Me.gbxPersonnr.Controls.Add(Me.txtPersonnr)
    Me.gbxPersonnr.Location = New System.Drawing.Point(10, 226)
    Me.gbxPersonnr.Name = "gbxPersonnr"
    Me.gbxPersonnr.Size = New System.Drawing.Size(376, 80)
    Me.gbxPersonnr.TabIndex = 8
    Me.gbxPersonnr.TabStop = False
    Me.gbxPersonnr.Text = "Personer: Nummer"
    '
    'txtPersonnr
    '
    Me.txtPersonnr.Location = New System.Drawing.Point(12, 28)
    Me.txtPersonnr.Multiline = True
    Me.txtPersonnr.Name = "txtPersonnr"
    Me.txtPersonnr.Size = New System.Drawing.Size(350, 42)
    Me.txtPersonnr.TabIndex = 9
    Me.txtPersonnr.Text = "* (alla)"
    '
    'gbxAktion
    '
    Me.gbxAktion.Controls.Add(Me.lblAktion)
    Me.gbxAktion.Location = New System.Drawing.Point(10, 466)
    Me.gbxAktion.Name = "gbxAktion"
    Me.gbxAktion.Size = New System.Drawing.Size(376, 136)
    Me.gbxAktion.TabIndex = 18
    Me.gbxAktion.TabStop = False
    Me.gbxAktion.Text = "Export - Import"
    '
    'lblAktion
    '
    Me.lblAktion.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.lblAktion.Location = New System.Drawing.Point(14, 30)
    Me.lblAktion.Name = "lblAktion"
    Me.lblAktion.Size = New System.Drawing.Size(348, 96)
    Me.lblAktion.TabIndex = 0
    Me.lblAktion.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'gbxOmnumrering
    '
    Me.gbxOmnumrering.Controls.Add(Me.txtOmnumrering)
    Me.gbxOmnumrering.Controls.Add(Me.chkOmnumrering)
    Me.gbxOmnumrering.Location = New System.Drawing.Point(10, 314)
    Me.gbxOmnumrering.Name = "gbxOmnumrering"
    Me.gbxOmnumrering.Size = New System.Drawing.Size(376, 58)
    Me.gbxOmnumrering.TabIndex = 10
    Me.gbxOmnumrering.TabStop = False
    Me.gbxOmnumrering.Text = "Omnumrering"
    '
    'txtOmnumrering
    '
    Me.txtOmnumrering.Location = New System.Drawing.Point(186, 24)
    Me.txtOmnumrering.Name = "txtOmnumrering"
    Me.txtOmnumrering.Size = New System.Drawing.Size(114, 20)
    Me.txtOmnumrering.TabIndex = 12
    '
    'chkOmnumrering
    '
    Me.chkOmnumrering.AutoSize = True
    Me.chkOmnumrering.Location = New System.Drawing.Point(14, 24)
    Me.chkOmnumrering.Name = "chkOmnumrering"
    Me.chkOmnumrering.Size = New System.Drawing.Size(104, 17)
    Me.chkOmnumrering.TabIndex = 11
    Me.chkOmnumrering.Text = "Numrera om från"
    Me.chkOmnumrering.UseVisualStyleBackColor = True
    '
    'gbxKontroll
    '
    Me.gbxKontroll.Controls.Add(Me.chbMassImp)
    Me.gbxKontroll.Controls.Add(Me.chbAnteck)
    Me.gbxKontroll.Controls.Add(Me.chbKontDub)
    Me.gbxKontroll.Controls.Add(Me.chbRegForald)
    Me.gbxKontroll.Location = New System.Drawing.Point(10, 382)
    Me.gbxKontroll.Name = "gbxKontroll"
    Me.gbxKontroll.Size = New System.Drawing.Size(376, 76)
    Me.gbxKontroll.TabIndex = 13
    Me.gbxKontroll.TabStop = False
    Me.gbxKontroll.Text = "Kontroll"
    '
    'chbMassImp
    '
    Me.chbMassImp.AutoSize = True
    Me.chbMassImp.Location = New System.Drawing.Point(188, 50)
    Me.chbMassImp.Name = "chbMassImp"
    Me.chbMassImp.Size = New System.Drawing.Size(79, 17)
    Me.chbMassImp.TabIndex = 17
    Me.chbMassImp.Text = "Massimport"
    Me.chbMassImp.UseVisualStyleBackColor = True
    Me.chbMassImp.Visible = False
    '
    'chbAnteck
    '
    Me.chbAnteck.AutoSize = True
    Me.chbAnteck.Location = New System.Drawing.Point(188, 26)
    Me.chbAnteck.Name = "chbAnteck"
    Me.chbAnteck.Size = New System.Drawing.Size(89, 17)
    Me.chbAnteck.TabIndex = 16
    Me.chbAnteck.Text = "Anteckningar"
    Me.chbAnteck.UseVisualStyleBackColor = True
    '
    'chbKontDub
    '
    Me.chbKontDub.AutoSize = True
    Me.chbKontDub.Location = New System.Drawing.Point(12, 50)
    Me.chbKontDub.Name = "chbKontDub"
    Me.chbKontDub.Size = New System.Drawing.Size(120, 17)
    Me.chbKontDub.TabIndex = 15
    Me.chbKontDub.Text = "Kontrollera dubletter"
    Me.chbKontDub.UseVisualStyleBackColor = True
    '
    'chbRegForald
    '
    Me.chbRegForald.AutoSize = True
    Me.chbRegForald.Location = New System.Drawing.Point(12, 26)
    Me.chbRegForald.Name = "chbRegForald"
    Me.chbRegForald.Size = New System.Drawing.Size(115, 17)
    Me.chbRegForald.TabIndex = 14
    Me.chbRegForald.Text = "Registrera föräldrar"
    Me.chbRegForald.UseVisualStyleBackColor = True
    '
    'FrmExportImport
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(398, 614)
    Me.Controls.Add(Me.gbxKontroll)
    Me.Controls.Add(Me.gbxOmnumrering)
    Me.Controls.Add(Me.gbxAktion)
    Me.Controls.Add(Me.gbxPersonnr)
    Me.Controls.Add(Me.gbxFilnamn)
    Me.Controls.Add(Me.gbxBegransningar)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
    Me.HelpButton = True
    Me.KeyPreview = True
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "FrmExportImport"
    Me.Text = "frmExportImport"
    Me.gbxBegransningar.ResumeLayout(False)
    Me.gbxBegransningar.PerformLayout()
    CType(Me.UpDGenerationer, System.ComponentModel.ISupportInitialize).EndInit()
    Me.gbxFilnamn.ResumeLayout(False)
    Me.gbxFilnamn.PerformLayout()
    Me.gbxPersonnr.ResumeLayout(False)
    Me.gbxPersonnr.PerformLayout()
    Me.gbxAktion.ResumeLayout(False)
    Me.gbxOmnumrering.ResumeLayout(False)
    Me.gbxOmnumrering.PerformLayout()
    Me.gbxKontroll.ResumeLayout(False)
    Me.gbxKontroll.PerformLayout()
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents gbxBegransningar As System.Windows.Forms.GroupBox
  Friend WithEvents chkAttlingar As System.Windows.Forms.CheckBox
  Friend WithEvents chkAnor As System.Windows.Forms.CheckBox
  Friend WithEvents gbxFilnamn As System.Windows.Forms.GroupBox
  Friend WithEvents txtFilnamn As System.Windows.Forms.TextBox
  Friend WithEvents gbxPersonnr As System.Windows.Forms.GroupBox
  Friend WithEvents txtPersonnr As System.Windows.Forms.TextBox
  Friend WithEvents gbxAktion As System.Windows.Forms.GroupBox
  Friend WithEvents chkAnsel As System.Windows.Forms.CheckBox
  Friend WithEvents btnBladdra As System.Windows.Forms.Button
  Friend WithEvents lblAktion As System.Windows.Forms.Label
  Friend WithEvents gbxOmnumrering As System.Windows.Forms.GroupBox
  Friend WithEvents chkOmnumrering As System.Windows.Forms.CheckBox
  Friend WithEvents txtOmnumrering As System.Windows.Forms.TextBox
  Friend WithEvents gbxKontroll As System.Windows.Forms.GroupBox
  Friend WithEvents chbKontDub As System.Windows.Forms.CheckBox
  Friend WithEvents chbRegForald As System.Windows.Forms.CheckBox
  Friend WithEvents chbMassImp As System.Windows.Forms.CheckBox
  Friend WithEvents chbAnteck As System.Windows.Forms.CheckBox
  Friend WithEvents chkUnicode As System.Windows.Forms.CheckBox
  Friend WithEvents chkUTF8 As System.Windows.Forms.CheckBox
	Friend WithEvents lblGenerationer As System.Windows.Forms.Label
	Friend WithEvents UpDGenerationer As System.Windows.Forms.NumericUpDown
End Class
