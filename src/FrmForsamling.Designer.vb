<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmForsamling
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents SortLista As System.Windows.Forms.ListBox
	Public WithEvents CheckUpphFörs As System.Windows.Forms.CheckBox
	Public WithEvents Option_Forsamling As System.Windows.Forms.RadioButton
	Public WithEvents Option_Kommun As System.Windows.Forms.RadioButton
	Public WithEvents Option_Lan As System.Windows.Forms.RadioButton
	Public WithEvents Text_Forsamling As System.Windows.Forms.TextBox
	Public WithEvents Text_Kommun As System.Windows.Forms.TextBox
	Public WithEvents Text_Lan As System.Windows.Forms.TextBox
	Public WithEvents LabelNummer As System.Windows.Forms.Label
	Public WithEvents Label_Församling As System.Windows.Forms.Label
	Public WithEvents Label_Kommun As System.Windows.Forms.Label
	Public WithEvents Label_Län As System.Windows.Forms.Label
	Public WithEvents Label_Fnr As System.Windows.Forms.Label
	Public WithEvents Label_Antal As System.Windows.Forms.Label
	Public WithEvents LabelAntal As System.Windows.Forms.Label
	Public WithEvents Label_Lan As System.Windows.Forms.Label
	Public WithEvents FrameForsamling As System.Windows.Forms.GroupBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.SortLista = New System.Windows.Forms.ListBox
		Me.FrameForsamling = New System.Windows.Forms.GroupBox
		Me.Option_Ort = New System.Windows.Forms.RadioButton
		Me.Text_Ort = New System.Windows.Forms.TextBox
		Me.Label_Ort = New System.Windows.Forms.Label
		Me.CheckUpphFörs = New System.Windows.Forms.CheckBox
		Me.Option_Forsamling = New System.Windows.Forms.RadioButton
		Me.Option_Kommun = New System.Windows.Forms.RadioButton
		Me.Option_Lan = New System.Windows.Forms.RadioButton
		Me.Text_Forsamling = New System.Windows.Forms.TextBox
		Me.Text_Kommun = New System.Windows.Forms.TextBox
		Me.Text_Lan = New System.Windows.Forms.TextBox
		Me.LabelNummer = New System.Windows.Forms.Label
		Me.Label_Församling = New System.Windows.Forms.Label
		Me.Label_Kommun = New System.Windows.Forms.Label
		Me.Label_Län = New System.Windows.Forms.Label
		Me.Label_Fnr = New System.Windows.Forms.Label
		Me.Label_Antal = New System.Windows.Forms.Label
		Me.LabelAntal = New System.Windows.Forms.Label
		Me.Label_Lan = New System.Windows.Forms.Label
		Me.FrameForsamling.SuspendLayout()
		Me.SuspendLayout()
		Me.SortLista.BackColor = System.Drawing.SystemColors.Window
		Me.SortLista.Cursor = System.Windows.Forms.Cursors.Default
		Me.SortLista.Font = New System.Drawing.Font("Arial", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SortLista.ForeColor = System.Drawing.SystemColors.WindowText
		Me.SortLista.ItemHeight = 15
		Me.SortLista.Location = New System.Drawing.Point(0, 146)
		Me.SortLista.Name = "SortLista"
		Me.SortLista.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.SortLista.Size = New System.Drawing.Size(427, 304)
		Me.SortLista.TabIndex = 11
		Me.FrameForsamling.BackColor = System.Drawing.SystemColors.Control
		Me.FrameForsamling.Controls.Add(Me.Option_Ort)
		Me.FrameForsamling.Controls.Add(Me.Text_Ort)
		Me.FrameForsamling.Controls.Add(Me.Label_Ort)
		Me.FrameForsamling.Controls.Add(Me.CheckUpphFörs)
		Me.FrameForsamling.Controls.Add(Me.Option_Forsamling)
		Me.FrameForsamling.Controls.Add(Me.Option_Kommun)
		Me.FrameForsamling.Controls.Add(Me.Option_Lan)
		Me.FrameForsamling.Controls.Add(Me.Text_Forsamling)
		Me.FrameForsamling.Controls.Add(Me.Text_Kommun)
		Me.FrameForsamling.Controls.Add(Me.Text_Lan)
		Me.FrameForsamling.Controls.Add(Me.LabelNummer)
		Me.FrameForsamling.Controls.Add(Me.Label_Församling)
		Me.FrameForsamling.Controls.Add(Me.Label_Kommun)
		Me.FrameForsamling.Controls.Add(Me.Label_Län)
		Me.FrameForsamling.Controls.Add(Me.Label_Fnr)
		Me.FrameForsamling.Controls.Add(Me.Label_Antal)
		Me.FrameForsamling.Controls.Add(Me.LabelAntal)
		Me.FrameForsamling.Controls.Add(Me.Label_Lan)
		Me.FrameForsamling.ForeColor = System.Drawing.SystemColors.ControlText
		Me.FrameForsamling.Location = New System.Drawing.Point(0, 30)
		Me.FrameForsamling.Name = "FrameForsamling"
		Me.FrameForsamling.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FrameForsamling.Size = New System.Drawing.Size(427, 110)
		Me.FrameForsamling.TabIndex = 1
		Me.FrameForsamling.TabStop = False
		Me.Option_Ort.BackColor = System.Drawing.SystemColors.Control
		Me.Option_Ort.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
		Me.Option_Ort.Cursor = System.Windows.Forms.Cursors.Default
		Me.Option_Ort.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Option_Ort.Location = New System.Drawing.Point(70, 86)
		Me.Option_Ort.Name = "Option_Ort"
		Me.Option_Ort.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Option_Ort.Size = New System.Drawing.Size(14, 17)
		Me.Option_Ort.TabIndex = 19
		Me.Option_Ort.TabStop = True
		Me.Option_Ort.UseVisualStyleBackColor = False
		Me.Option_Ort.Visible = False
		Me.Text_Ort.AcceptsReturn = True
		Me.Text_Ort.AllowDrop = True
		Me.Text_Ort.BackColor = System.Drawing.Color.White
		Me.Text_Ort.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.Text_Ort.Font = New System.Drawing.Font("Arial", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Text_Ort.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Text_Ort.Location = New System.Drawing.Point(86, 84)
		Me.Text_Ort.MaxLength = 0
		Me.Text_Ort.Name = "Text_Ort"
		Me.Text_Ort.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Text_Ort.Size = New System.Drawing.Size(208, 21)
		Me.Text_Ort.TabIndex = 18
		Me.Text_Ort.Visible = False
		Me.Label_Ort.BackColor = System.Drawing.Color.Transparent
		Me.Label_Ort.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label_Ort.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Label_Ort.Location = New System.Drawing.Point(-6, 86)
		Me.Label_Ort.Name = "Label_Ort"
		Me.Label_Ort.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label_Ort.Size = New System.Drawing.Size(74, 15)
		Me.Label_Ort.TabIndex = 20
		Me.Label_Ort.Text = "Adress"
		Me.Label_Ort.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.Label_Ort.Visible = False
		Me.CheckUpphFörs.BackColor = System.Drawing.SystemColors.Control
		Me.CheckUpphFörs.Cursor = System.Windows.Forms.Cursors.Default
		Me.CheckUpphFörs.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CheckUpphFörs.Location = New System.Drawing.Point(300, 65)
		Me.CheckUpphFörs.Name = "CheckUpphFörs"
		Me.CheckUpphFörs.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CheckUpphFörs.Size = New System.Drawing.Size(77, 17)
		Me.CheckUpphFörs.TabIndex = 16
		Me.CheckUpphFörs.Text = "Upphörda"
		Me.CheckUpphFörs.UseVisualStyleBackColor = False
		Me.Option_Forsamling.BackColor = System.Drawing.SystemColors.Control
		Me.Option_Forsamling.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
		Me.Option_Forsamling.Cursor = System.Windows.Forms.Cursors.Default
		Me.Option_Forsamling.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Option_Forsamling.Location = New System.Drawing.Point(70, 64)
		Me.Option_Forsamling.Name = "Option_Forsamling"
		Me.Option_Forsamling.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Option_Forsamling.Size = New System.Drawing.Size(14, 17)
		Me.Option_Forsamling.TabIndex = 7
		Me.Option_Forsamling.TabStop = True
		Me.Option_Forsamling.UseVisualStyleBackColor = False
		Me.Option_Kommun.BackColor = System.Drawing.SystemColors.Control
		Me.Option_Kommun.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
		Me.Option_Kommun.Cursor = System.Windows.Forms.Cursors.Default
		Me.Option_Kommun.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Option_Kommun.Location = New System.Drawing.Point(70, 42)
		Me.Option_Kommun.Name = "Option_Kommun"
		Me.Option_Kommun.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Option_Kommun.Size = New System.Drawing.Size(14, 17)
		Me.Option_Kommun.TabIndex = 6
		Me.Option_Kommun.TabStop = True
		Me.Option_Kommun.UseVisualStyleBackColor = False
		Me.Option_Lan.BackColor = System.Drawing.SystemColors.Control
		Me.Option_Lan.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
		Me.Option_Lan.Checked = True
		Me.Option_Lan.Cursor = System.Windows.Forms.Cursors.Default
		Me.Option_Lan.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Option_Lan.Location = New System.Drawing.Point(69, 20)
		Me.Option_Lan.Name = "Option_Lan"
		Me.Option_Lan.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Option_Lan.Size = New System.Drawing.Size(14, 17)
		Me.Option_Lan.TabIndex = 0
		Me.Option_Lan.TabStop = True
		Me.Option_Lan.UseVisualStyleBackColor = False
		Me.Text_Forsamling.AcceptsReturn = True
		Me.Text_Forsamling.AllowDrop = True
		Me.Text_Forsamling.BackColor = System.Drawing.Color.White
		Me.Text_Forsamling.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.Text_Forsamling.Font = New System.Drawing.Font("Arial", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Text_Forsamling.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Text_Forsamling.Location = New System.Drawing.Point(86, 62)
		Me.Text_Forsamling.MaxLength = 0
		Me.Text_Forsamling.Name = "Text_Forsamling"
		Me.Text_Forsamling.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Text_Forsamling.Size = New System.Drawing.Size(208, 21)
		Me.Text_Forsamling.TabIndex = 4
		Me.Text_Kommun.AcceptsReturn = True
		Me.Text_Kommun.AllowDrop = True
		Me.Text_Kommun.BackColor = System.Drawing.Color.White
		Me.Text_Kommun.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.Text_Kommun.Font = New System.Drawing.Font("Arial", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Text_Kommun.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Text_Kommun.Location = New System.Drawing.Point(86, 40)
		Me.Text_Kommun.MaxLength = 0
		Me.Text_Kommun.Name = "Text_Kommun"
		Me.Text_Kommun.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Text_Kommun.Size = New System.Drawing.Size(208, 21)
		Me.Text_Kommun.TabIndex = 3
		Me.Text_Lan.AcceptsReturn = True
		Me.Text_Lan.BackColor = System.Drawing.Color.White
		Me.Text_Lan.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.Text_Lan.Font = New System.Drawing.Font("Arial", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Text_Lan.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Text_Lan.Location = New System.Drawing.Point(86, 18)
		Me.Text_Lan.MaxLength = 0
		Me.Text_Lan.Name = "Text_Lan"
		Me.Text_Lan.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Text_Lan.Size = New System.Drawing.Size(31, 21)
		Me.Text_Lan.TabIndex = 2
		Me.LabelNummer.BackColor = System.Drawing.Color.Transparent
		Me.LabelNummer.Cursor = System.Windows.Forms.Cursors.Default
		Me.LabelNummer.ForeColor = System.Drawing.SystemColors.WindowText
		Me.LabelNummer.Location = New System.Drawing.Point(364, 42)
		Me.LabelNummer.Name = "LabelNummer"
		Me.LabelNummer.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LabelNummer.Size = New System.Drawing.Size(73, 15)
		Me.LabelNummer.TabIndex = 17
		Me.LabelNummer.Text = "Nummer"
		Me.Label_Församling.BackColor = System.Drawing.Color.Transparent
		Me.Label_Församling.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label_Församling.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Label_Församling.Location = New System.Drawing.Point(-6, 64)
		Me.Label_Församling.Name = "Label_Församling"
		Me.Label_Församling.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label_Församling.Size = New System.Drawing.Size(74, 15)
		Me.Label_Församling.TabIndex = 15
		Me.Label_Församling.Text = "Församling"
		Me.Label_Församling.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.Label_Kommun.BackColor = System.Drawing.Color.Transparent
		Me.Label_Kommun.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label_Kommun.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Label_Kommun.Location = New System.Drawing.Point(-6, 42)
		Me.Label_Kommun.Name = "Label_Kommun"
		Me.Label_Kommun.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label_Kommun.Size = New System.Drawing.Size(74, 15)
		Me.Label_Kommun.TabIndex = 14
		Me.Label_Kommun.Text = "Kommun"
		Me.Label_Kommun.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.Label_Län.BackColor = System.Drawing.Color.Transparent
		Me.Label_Län.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label_Län.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Label_Län.Location = New System.Drawing.Point(-8, 20)
		Me.Label_Län.Name = "Label_Län"
		Me.Label_Län.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label_Län.Size = New System.Drawing.Size(74, 15)
		Me.Label_Län.TabIndex = 13
		Me.Label_Län.Text = "Län"
		Me.Label_Län.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.Label_Fnr.BackColor = System.Drawing.SystemColors.Control
		Me.Label_Fnr.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.Label_Fnr.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label_Fnr.Font = New System.Drawing.Font("Arial", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label_Fnr.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label_Fnr.Location = New System.Drawing.Point(300, 40)
		Me.Label_Fnr.Name = "Label_Fnr"
		Me.Label_Fnr.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label_Fnr.Size = New System.Drawing.Size(62, 19)
		Me.Label_Fnr.TabIndex = 12
		Me.Label_Fnr.TextAlign = System.Drawing.ContentAlignment.TopCenter
		Me.Label_Antal.BackColor = System.Drawing.SystemColors.Control
		Me.Label_Antal.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.Label_Antal.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label_Antal.Font = New System.Drawing.Font("Arial", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label_Antal.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label_Antal.Location = New System.Drawing.Point(300, 18)
		Me.Label_Antal.Name = "Label_Antal"
		Me.Label_Antal.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label_Antal.Size = New System.Drawing.Size(62, 19)
		Me.Label_Antal.TabIndex = 10
		Me.Label_Antal.TextAlign = System.Drawing.ContentAlignment.TopCenter
		Me.LabelAntal.BackColor = System.Drawing.Color.Transparent
		Me.LabelAntal.Cursor = System.Windows.Forms.Cursors.Default
		Me.LabelAntal.ForeColor = System.Drawing.SystemColors.WindowText
		Me.LabelAntal.Location = New System.Drawing.Point(364, 20)
		Me.LabelAntal.Name = "LabelAntal"
		Me.LabelAntal.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LabelAntal.Size = New System.Drawing.Size(73, 15)
		Me.LabelAntal.TabIndex = 9
		Me.LabelAntal.Text = "Antal"
		Me.Label_Lan.BackColor = System.Drawing.SystemColors.Control
		Me.Label_Lan.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.Label_Lan.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label_Lan.Font = New System.Drawing.Font("Arial", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label_Lan.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label_Lan.Location = New System.Drawing.Point(118, 18)
		Me.Label_Lan.Name = "Label_Lan"
		Me.Label_Lan.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label_Lan.Size = New System.Drawing.Size(176, 21)
		Me.Label_Lan.TabIndex = 5
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.AppWorkspace
		Me.ClientSize = New System.Drawing.Size(428, 462)
		Me.Controls.Add(Me.SortLista)
		Me.Controls.Add(Me.FrameForsamling)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.ForeColor = System.Drawing.SystemColors.WindowText
		Me.HelpButton = True
		Me.KeyPreview = True
		Me.Location = New System.Drawing.Point(147, 37)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "FrmForsamling"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.StartPosition = System.Windows.Forms.FormStartPosition.WindowsDefaultBounds
		Me.Tag = "Församling"
		Me.Text = "Branero - Församlingar"
		Me.FrameForsamling.ResumeLayout(False)
		Me.FrameForsamling.PerformLayout()
		Me.ResumeLayout(False)

	End Sub
#End Region
	Public WithEvents Option_Ort As System.Windows.Forms.RadioButton
	Public WithEvents Text_Ort As System.Windows.Forms.TextBox
	Public WithEvents Label_Ort As System.Windows.Forms.Label
End Class
