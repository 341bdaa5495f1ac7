<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmKalender
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()>
	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()>
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public WithEvents scrollArtal As System.Windows.Forms.HScrollBar
	Public WithEvents txtArtal As System.Windows.Forms.TextBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()>
	Private Sub InitializeComponent()
		Me.scrollArtal = New System.Windows.Forms.HScrollBar()
		Me.txtArtal = New System.Windows.Forms.TextBox()
		Me.panelAr = New System.Windows.Forms.Panel()
		Me.panelMan = New System.Windows.Forms.Panel()
		Me.SuspendLayout()
		'
		'scrollArtal
		'
		Me.scrollArtal.Cursor = System.Windows.Forms.Cursors.Default
		Me.scrollArtal.LargeChange = 20
		Me.scrollArtal.Location = New System.Drawing.Point(282, 0)
		Me.scrollArtal.Maximum = 2519
		Me.scrollArtal.Minimum = 1
		Me.scrollArtal.Name = "scrollArtal"
		Me.scrollArtal.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.scrollArtal.Size = New System.Drawing.Size(189, 25)
		Me.scrollArtal.TabIndex = 2
		Me.scrollArtal.TabStop = True
		Me.scrollArtal.Value = 1
		'
		'txtArtal
		'
		Me.txtArtal.AcceptsReturn = True
		Me.txtArtal.BackColor = System.Drawing.SystemColors.Window
		Me.txtArtal.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtArtal.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtArtal.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtArtal.Location = New System.Drawing.Point(206, -1)
		Me.txtArtal.MaxLength = 0
		Me.txtArtal.Name = "txtArtal"
		Me.txtArtal.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtArtal.Size = New System.Drawing.Size(73, 27)
		Me.txtArtal.TabIndex = 0
		Me.txtArtal.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		'
		'panelAr
		'
		Me.panelAr.BackColor = System.Drawing.Color.Black
		Me.panelAr.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.panelAr.Location = New System.Drawing.Point(44, 38)
		Me.panelAr.Name = "panelAr"
		Me.panelAr.Size = New System.Drawing.Size(470, 444)
		Me.panelAr.TabIndex = 16
		Me.panelAr.Visible = False
		'
		'panelMan
		'
		Me.panelMan.BackColor = System.Drawing.Color.Black
		Me.panelMan.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.panelMan.Location = New System.Drawing.Point(11, 67)
		Me.panelMan.Name = "panelMan"
		Me.panelMan.Size = New System.Drawing.Size(440, 470)
		Me.panelMan.TabIndex = 17
		Me.panelMan.Visible = False
		'
		'FrmKalender
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(471, 473)
		Me.Controls.Add(Me.panelMan)
		Me.Controls.Add(Me.panelAr)
		Me.Controls.Add(Me.scrollArtal)
		Me.Controls.Add(Me.txtArtal)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.ForeColor = System.Drawing.SystemColors.WindowText
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
		Me.HelpButton = True
		Me.KeyPreview = True
		Me.Location = New System.Drawing.Point(77, 24)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "FrmKalender"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.StartPosition = System.Windows.Forms.FormStartPosition.WindowsDefaultBounds
		Me.Tag = "Kalender"
		Me.Text = "Branero - Kalender"
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Friend WithEvents panelAr As System.Windows.Forms.Panel
	Friend WithEvents panelMan As System.Windows.Forms.Panel
#End Region
End Class
