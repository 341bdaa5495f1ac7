<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmFornamn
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
    Public WithEvents txtNamn As System.Windows.Forms.TextBox
	Public WithEvents txtDatum As System.Windows.Forms.TextBox
	Public WithEvents txtText As System.Windows.Forms.TextBox
	Public WithEvents optQvin As System.Windows.Forms.RadioButton
	Public WithEvents optMan As System.Windows.Forms.RadioButton
	Public WithEvents Picture1 As System.Windows.Forms.Panel
	Public WithEvents _Label1_0 As System.Windows.Forms.Label
	Public WithEvents _Label1_1 As System.Windows.Forms.Label
	Public WithEvents _Label1_2 As System.Windows.Forms.Label
	Public WithEvents _Label1_3 As System.Windows.Forms.Label
	Public WithEvents lblAntal As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	Public WithEvents FrameFornamn As System.Windows.Forms.GroupBox
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.FrameFornamn = New System.Windows.Forms.GroupBox()
        Me.txtNamn = New System.Windows.Forms.TextBox()
        Me.txtDatum = New System.Windows.Forms.TextBox()
        Me.txtText = New System.Windows.Forms.TextBox()
        Me.Picture1 = New System.Windows.Forms.Panel()
        Me.optQvin = New System.Windows.Forms.RadioButton()
        Me.optMan = New System.Windows.Forms.RadioButton()
        Me._Label1_0 = New System.Windows.Forms.Label()
        Me._Label1_1 = New System.Windows.Forms.Label()
        Me._Label1_2 = New System.Windows.Forms.Label()
        Me._Label1_3 = New System.Windows.Forms.Label()
        Me.lblAntal = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ListViewNamn = New System.Windows.Forms.ListView()
        Me.headNamn = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.headSex = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.headDatum = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.headText = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.FrameFornamn.SuspendLayout()
        Me.Picture1.SuspendLayout()
        Me.SuspendLayout()
        '
        'FrameFornamn
        '
        Me.FrameFornamn.BackColor = System.Drawing.SystemColors.Control
        Me.FrameFornamn.Controls.Add(Me.txtNamn)
        Me.FrameFornamn.Controls.Add(Me.txtDatum)
        Me.FrameFornamn.Controls.Add(Me.txtText)
        Me.FrameFornamn.Controls.Add(Me.Picture1)
        Me.FrameFornamn.Controls.Add(Me._Label1_0)
        Me.FrameFornamn.Controls.Add(Me._Label1_1)
        Me.FrameFornamn.Controls.Add(Me._Label1_2)
        Me.FrameFornamn.Controls.Add(Me._Label1_3)
        Me.FrameFornamn.Controls.Add(Me.lblAntal)
        Me.FrameFornamn.Controls.Add(Me.Label3)
        Me.FrameFornamn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FrameFornamn.Location = New System.Drawing.Point(0, 30)
        Me.FrameFornamn.Name = "FrameFornamn"
        Me.FrameFornamn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FrameFornamn.Size = New System.Drawing.Size(395, 105)
        Me.FrameFornamn.TabIndex = 7
        Me.FrameFornamn.TabStop = False
        '
        'txtNamn
        '
        Me.txtNamn.AcceptsReturn = True
        Me.txtNamn.AllowDrop = True
        Me.txtNamn.BackColor = System.Drawing.SystemColors.Window
        Me.txtNamn.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtNamn.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNamn.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtNamn.Location = New System.Drawing.Point(50, 16)
        Me.txtNamn.MaxLength = 0
        Me.txtNamn.Name = "txtNamn"
        Me.txtNamn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtNamn.Size = New System.Drawing.Size(139, 21)
        Me.txtNamn.TabIndex = 0
        '
        'txtDatum
        '
        Me.txtDatum.AcceptsReturn = True
        Me.txtDatum.BackColor = System.Drawing.SystemColors.Window
        Me.txtDatum.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDatum.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDatum.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDatum.Location = New System.Drawing.Point(50, 56)
        Me.txtDatum.MaxLength = 0
        Me.txtDatum.Name = "txtDatum"
        Me.txtDatum.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDatum.Size = New System.Drawing.Size(139, 21)
        Me.txtDatum.TabIndex = 3
        '
        'txtText
        '
        Me.txtText.AcceptsReturn = True
        Me.txtText.BackColor = System.Drawing.SystemColors.Window
        Me.txtText.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtText.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtText.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtText.Location = New System.Drawing.Point(50, 76)
        Me.txtText.MaxLength = 0
        Me.txtText.Name = "txtText"
        Me.txtText.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtText.Size = New System.Drawing.Size(327, 21)
        Me.txtText.TabIndex = 4
        '
        'Picture1
        '
        Me.Picture1.BackColor = System.Drawing.SystemColors.Control
        Me.Picture1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Picture1.Controls.Add(Me.optQvin)
        Me.Picture1.Controls.Add(Me.optMan)
        Me.Picture1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Picture1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Picture1.Location = New System.Drawing.Point(50, 36)
        Me.Picture1.Name = "Picture1"
        Me.Picture1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Picture1.Size = New System.Drawing.Size(139, 19)
        Me.Picture1.TabIndex = 8
        Me.Picture1.TabStop = True
        '
        'optQvin
        '
        Me.optQvin.BackColor = System.Drawing.SystemColors.Control
        Me.optQvin.Cursor = System.Windows.Forms.Cursors.Default
        Me.optQvin.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optQvin.Location = New System.Drawing.Point(68, 2)
        Me.optQvin.Name = "optQvin"
        Me.optQvin.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optQvin.Size = New System.Drawing.Size(61, 15)
        Me.optQvin.TabIndex = 2
        Me.optQvin.TabStop = True
        Me.optQvin.Text = "Kvinna"
        Me.optQvin.UseVisualStyleBackColor = False
        '
        'optMan
        '
        Me.optMan.BackColor = System.Drawing.SystemColors.Control
        Me.optMan.Cursor = System.Windows.Forms.Cursors.Default
        Me.optMan.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optMan.Location = New System.Drawing.Point(4, 2)
        Me.optMan.Name = "optMan"
        Me.optMan.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optMan.Size = New System.Drawing.Size(61, 15)
        Me.optMan.TabIndex = 1
        Me.optMan.TabStop = True
        Me.optMan.Text = "Man"
        Me.optMan.UseVisualStyleBackColor = False
        '
        '_Label1_0
        '
        Me._Label1_0.BackColor = System.Drawing.SystemColors.Control
        Me._Label1_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._Label1_0.Location = New System.Drawing.Point(1, 16)
        Me._Label1_0.Name = "_Label1_0"
        Me._Label1_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_0.Size = New System.Drawing.Size(48, 19)
        Me._Label1_0.TabIndex = 14
        Me._Label1_0.Text = "Namn"
        Me._Label1_0.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_Label1_1
        '
        Me._Label1_1.BackColor = System.Drawing.SystemColors.Control
        Me._Label1_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._Label1_1.Location = New System.Drawing.Point(1, 36)
        Me._Label1_1.Name = "_Label1_1"
        Me._Label1_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_1.Size = New System.Drawing.Size(48, 19)
        Me._Label1_1.TabIndex = 13
        Me._Label1_1.Text = "Kön"
        Me._Label1_1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_Label1_2
        '
        Me._Label1_2.BackColor = System.Drawing.SystemColors.Control
        Me._Label1_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me._Label1_2.Location = New System.Drawing.Point(1, 56)
        Me._Label1_2.Name = "_Label1_2"
        Me._Label1_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_2.Size = New System.Drawing.Size(48, 19)
        Me._Label1_2.TabIndex = 12
        Me._Label1_2.Text = "Datum"
        Me._Label1_2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_Label1_3
        '
        Me._Label1_3.BackColor = System.Drawing.SystemColors.Control
        Me._Label1_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_3.ForeColor = System.Drawing.SystemColors.WindowText
        Me._Label1_3.Location = New System.Drawing.Point(1, 76)
        Me._Label1_3.Name = "_Label1_3"
        Me._Label1_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_3.Size = New System.Drawing.Size(48, 19)
        Me._Label1_3.TabIndex = 11
        Me._Label1_3.Text = "Text"
        Me._Label1_3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblAntal
        '
        Me.lblAntal.BackColor = System.Drawing.SystemColors.Control
        Me.lblAntal.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblAntal.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAntal.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAntal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAntal.Location = New System.Drawing.Point(326, 18)
        Me.lblAntal.Name = "lblAntal"
        Me.lblAntal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAntal.Size = New System.Drawing.Size(51, 19)
        Me.lblAntal.TabIndex = 10
        Me.lblAntal.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label3.Location = New System.Drawing.Point(286, 20)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(35, 15)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Antal"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ListViewNamn
        '
        Me.ListViewNamn.AllowColumnReorder = True
        Me.ListViewNamn.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.headNamn, Me.headSex, Me.headDatum, Me.headText})
        Me.ListViewNamn.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListViewNamn.FullRowSelect = True
        Me.ListViewNamn.GridLines = True
        Me.ListViewNamn.HideSelection = False
        Me.ListViewNamn.Location = New System.Drawing.Point(0, 131)
        Me.ListViewNamn.Name = "ListViewNamn"
        Me.ListViewNamn.Size = New System.Drawing.Size(395, 420)
        Me.ListViewNamn.TabIndex = 8
        Me.ListViewNamn.UseCompatibleStateImageBehavior = False
        Me.ListViewNamn.View = System.Windows.Forms.View.Details
        '
        'headNamn
        '
        Me.headNamn.Text = "Namn"
        Me.headNamn.Width = 65
        '
        'headSex
        '
        Me.headSex.Text = "Kön"
        Me.headSex.Width = 37
        '
        'headDatum
        '
        Me.headDatum.Text = "Datum"
        Me.headDatum.Width = 70
        '
        'headText
        '
        Me.headText.Text = "Text"
        Me.headText.Width = 230
        '
        'FrmFornamn
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.ClientSize = New System.Drawing.Size(413, 565)
        Me.Controls.Add(Me.ListViewNamn)
        Me.Controls.Add(Me.FrameFornamn)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.ForeColor = System.Drawing.SystemColors.WindowText
        Me.HelpButton = True
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(107, 33)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmFornamn"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.WindowsDefaultBounds
        Me.Tag = "Förnamn"
        Me.Text = "Branero - Förnamn"
        Me.FrameFornamn.ResumeLayout(False)
        Me.FrameFornamn.PerformLayout()
        Me.Picture1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ListViewNamn As System.Windows.Forms.ListView
    Friend WithEvents headNamn As System.Windows.Forms.ColumnHeader
    Friend WithEvents headSex As System.Windows.Forms.ColumnHeader
    Friend WithEvents headDatum As System.Windows.Forms.ColumnHeader
    Friend WithEvents headText As System.Windows.Forms.ColumnHeader
#End Region 
End Class
