<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmRelation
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
        Me.lblTextKontroll = New System.Windows.Forms.Label()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.txtRelation = New System.Windows.Forms.TextBox()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.panSokning = New System.Windows.Forms.Panel()
        Me.chkIngifte = New System.Windows.Forms.CheckBox()
        Me.chkHtml = New System.Windows.Forms.CheckBox()
        Me.lblGenerationer = New System.Windows.Forms.Label()
        Me.txtGenerationer = New System.Windows.Forms.TextBox()
        Me.chkÄttling = New System.Windows.Forms.CheckBox()
        Me.chkAna = New System.Windows.Forms.CheckBox()
        Me.chkFullTavla = New System.Windows.Forms.CheckBox()
        Me.txtPerson1 = New System.Windows.Forms.TextBox()
        Me.txtPerson2 = New System.Windows.Forms.TextBox()
        Me.panOptions = New System.Windows.Forms.Panel()
        Me.optRelation0 = New System.Windows.Forms.RadioButton()
        Me.optRelation1 = New System.Windows.Forms.RadioButton()
        Me.lblPerson1 = New System.Windows.Forms.Label()
        Me.lblPerson2 = New System.Windows.Forms.Label()
        Me.lblRelation = New System.Windows.Forms.Label()
        Me.Frame1.SuspendLayout
        Me.Frame2.SuspendLayout
        Me.panSokning.SuspendLayout
        Me.panOptions.SuspendLayout
        Me.SuspendLayout
        '
        'lblTextKontroll
        '
        Me.lblTextKontroll.BackColor = System.Drawing.SystemColors.Control
        Me.lblTextKontroll.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTextKontroll.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTextKontroll.Font = New System.Drawing.Font("Arial", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblTextKontroll.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTextKontroll.Location = New System.Drawing.Point(12, 35)
        Me.lblTextKontroll.Name = "lblTextKontroll"
        Me.lblTextKontroll.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTextKontroll.Size = New System.Drawing.Size(365, 128)
        Me.lblTextKontroll.TabIndex = 4
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.txtRelation)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(12, 174)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(365, 128)
        Me.Frame1.TabIndex = 10
        Me.Frame1.TabStop = false
        Me.Frame1.Text = "Ta bort personer/familjer"
        '
        'txtRelation
        '
        Me.txtRelation.AcceptsReturn = true
        Me.txtRelation.BackColor = System.Drawing.SystemColors.HighlightText
        Me.txtRelation.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtRelation.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtRelation.Font = New System.Drawing.Font("Arial", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.txtRelation.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtRelation.Location = New System.Drawing.Point(10, 30)
        Me.txtRelation.MaxLength = 0
        Me.txtRelation.Multiline = true
        Me.txtRelation.Name = "txtRelation"
        Me.txtRelation.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtRelation.Size = New System.Drawing.Size(345, 81)
        Me.txtRelation.TabIndex = 0
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.panSokning)
        Me.Frame2.Controls.Add(Me.txtPerson1)
        Me.Frame2.Controls.Add(Me.txtPerson2)
        Me.Frame2.Controls.Add(Me.panOptions)
        Me.Frame2.Controls.Add(Me.lblPerson1)
        Me.Frame2.Controls.Add(Me.lblPerson2)
        Me.Frame2.Controls.Add(Me.lblRelation)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(12, 314)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(365, 204)
        Me.Frame2.TabIndex = 12
        Me.Frame2.TabStop = false
        Me.Frame2.Text = "Sätta in/Ta bort relation"
        '
        'panSokning
        '
        Me.panSokning.BackColor = System.Drawing.SystemColors.Control
        Me.panSokning.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panSokning.Controls.Add(Me.chkIngifte)
        Me.panSokning.Controls.Add(Me.chkHtml)
        Me.panSokning.Controls.Add(Me.lblGenerationer)
        Me.panSokning.Controls.Add(Me.txtGenerationer)
        Me.panSokning.Controls.Add(Me.chkÄttling)
        Me.panSokning.Controls.Add(Me.chkAna)
        Me.panSokning.Controls.Add(Me.chkFullTavla)
        Me.panSokning.Cursor = System.Windows.Forms.Cursors.Default
        Me.panSokning.ForeColor = System.Drawing.SystemColors.ControlText
        Me.panSokning.Location = New System.Drawing.Point(88, 130)
        Me.panSokning.Name = "panSokning"
        Me.panSokning.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.panSokning.Size = New System.Drawing.Size(271, 56)
        Me.panSokning.TabIndex = 6
        Me.panSokning.TabStop = true
        Me.panSokning.Visible = false
        '
        'chkIngifte
        '
        Me.chkIngifte.AutoSize = true
        Me.chkIngifte.Location = New System.Drawing.Point(115, 26)
        Me.chkIngifte.Name = "chkIngifte"
        Me.chkIngifte.Size = New System.Drawing.Size(59, 19)
        Me.chkIngifte.TabIndex = 6
        Me.chkIngifte.Text = "Ingifte"
        Me.chkIngifte.UseVisualStyleBackColor = true
        '
        'chkHtml
        '
        Me.chkHtml.AutoSize = true
        Me.chkHtml.Location = New System.Drawing.Point(195, 26)
        Me.chkHtml.Name = "chkHtml"
        Me.chkHtml.Size = New System.Drawing.Size(52, 19)
        Me.chkHtml.TabIndex = 5
        Me.chkHtml.Text = "Html"
        Me.chkHtml.UseVisualStyleBackColor = true
        '
        'lblGenerationer
        '
        Me.lblGenerationer.AutoSize = true
        Me.lblGenerationer.Location = New System.Drawing.Point(32, 4)
        Me.lblGenerationer.Name = "lblGenerationer"
        Me.lblGenerationer.Size = New System.Drawing.Size(79, 15)
        Me.lblGenerationer.TabIndex = 4
        Me.lblGenerationer.Text = "Generationer"
        '
        'txtGenerationer
        '
        Me.txtGenerationer.Location = New System.Drawing.Point(0, 0)
        Me.txtGenerationer.Name = "txtGenerationer"
        Me.txtGenerationer.Size = New System.Drawing.Size(32, 21)
        Me.txtGenerationer.TabIndex = 3
        Me.txtGenerationer.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'chkÄttling
        '
        Me.chkÄttling.AutoSize = true
        Me.chkÄttling.Location = New System.Drawing.Point(50, 26)
        Me.chkÄttling.Name = "chkÄttling"
        Me.chkÄttling.Size = New System.Drawing.Size(59, 19)
        Me.chkÄttling.TabIndex = 2
        Me.chkÄttling.Text = "Ättling"
        Me.chkÄttling.UseVisualStyleBackColor = true
        '
        'chkAna
        '
        Me.chkAna.AutoSize = true
        Me.chkAna.Location = New System.Drawing.Point(2, 26)
        Me.chkAna.Name = "chkAna"
        Me.chkAna.Size = New System.Drawing.Size(47, 19)
        Me.chkAna.TabIndex = 1
        Me.chkAna.Text = "Ana"
        Me.chkAna.UseVisualStyleBackColor = true
        '
        'chkFullTavla
        '
        Me.chkFullTavla.AutoSize = true
        Me.chkFullTavla.Location = New System.Drawing.Point(195, 4)
        Me.chkFullTavla.Name = "chkFullTavla"
        Me.chkFullTavla.Size = New System.Drawing.Size(74, 19)
        Me.chkFullTavla.TabIndex = 0
        Me.chkFullTavla.Text = "Full tavla"
        Me.chkFullTavla.UseVisualStyleBackColor = true
        '
        'txtPerson1
        '
        Me.txtPerson1.AcceptsReturn = true
        Me.txtPerson1.BackColor = System.Drawing.SystemColors.Window
        Me.txtPerson1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPerson1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.txtPerson1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPerson1.Location = New System.Drawing.Point(88, 28)
        Me.txtPerson1.MaxLength = 0
        Me.txtPerson1.Multiline = true
        Me.txtPerson1.Name = "txtPerson1"
        Me.txtPerson1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPerson1.Size = New System.Drawing.Size(271, 24)
        Me.txtPerson1.TabIndex = 27
        '
        'txtPerson2
        '
        Me.txtPerson2.AcceptsReturn = true
        Me.txtPerson2.BackColor = System.Drawing.SystemColors.Window
        Me.txtPerson2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPerson2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.txtPerson2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPerson2.Location = New System.Drawing.Point(88, 58)
        Me.txtPerson2.MaxLength = 0
        Me.txtPerson2.Multiline = true
        Me.txtPerson2.Name = "txtPerson2"
        Me.txtPerson2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPerson2.Size = New System.Drawing.Size(271, 24)
        Me.txtPerson2.TabIndex = 26
        '
        'panOptions
        '
        Me.panOptions.BackColor = System.Drawing.SystemColors.Control
        Me.panOptions.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panOptions.Controls.Add(Me.optRelation0)
        Me.panOptions.Controls.Add(Me.optRelation1)
        Me.panOptions.Cursor = System.Windows.Forms.Cursors.Default
        Me.panOptions.ForeColor = System.Drawing.SystemColors.ControlText
        Me.panOptions.Location = New System.Drawing.Point(88, 88)
        Me.panOptions.Name = "panOptions"
        Me.panOptions.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.panOptions.Size = New System.Drawing.Size(271, 24)
        Me.panOptions.TabIndex = 5
        Me.panOptions.TabStop = true
        '
        'optRelation0
        '
        Me.optRelation0.BackColor = System.Drawing.SystemColors.Control
        Me.optRelation0.Cursor = System.Windows.Forms.Cursors.Default
        Me.optRelation0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optRelation0.Location = New System.Drawing.Point(2, 2)
        Me.optRelation0.Name = "optRelation0"
        Me.optRelation0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optRelation0.Size = New System.Drawing.Size(112, 20)
        Me.optRelation0.TabIndex = 8
        Me.optRelation0.TabStop = true
        Me.optRelation0.Text = "Make-Maka"
        Me.optRelation0.UseVisualStyleBackColor = false
        '
        'optRelation1
        '
        Me.optRelation1.BackColor = System.Drawing.SystemColors.Control
        Me.optRelation1.Cursor = System.Windows.Forms.Cursors.Default
        Me.optRelation1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optRelation1.Location = New System.Drawing.Point(120, 1)
        Me.optRelation1.Name = "optRelation1"
        Me.optRelation1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optRelation1.Size = New System.Drawing.Size(144, 20)
        Me.optRelation1.TabIndex = 7
        Me.optRelation1.TabStop = true
        Me.optRelation1.Text = "Förälder-Barn"
        Me.optRelation1.UseVisualStyleBackColor = false
        '
        'lblPerson1
        '
        Me.lblPerson1.BackColor = System.Drawing.SystemColors.Control
        Me.lblPerson1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblPerson1.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPerson1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPerson1.Location = New System.Drawing.Point(10, 28)
        Me.lblPerson1.Name = "lblPerson1"
        Me.lblPerson1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPerson1.Size = New System.Drawing.Size(73, 23)
        Me.lblPerson1.TabIndex = 25
        Me.lblPerson1.Text = "Person 1"
        '
        'lblPerson2
        '
        Me.lblPerson2.BackColor = System.Drawing.SystemColors.Control
        Me.lblPerson2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblPerson2.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPerson2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPerson2.Location = New System.Drawing.Point(10, 58)
        Me.lblPerson2.Name = "lblPerson2"
        Me.lblPerson2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPerson2.Size = New System.Drawing.Size(73, 23)
        Me.lblPerson2.TabIndex = 24
        Me.lblPerson2.Text = "Person 2"
        '
        'lblRelation
        '
        Me.lblRelation.BackColor = System.Drawing.SystemColors.Control
        Me.lblRelation.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblRelation.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblRelation.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRelation.Location = New System.Drawing.Point(9, 88)
        Me.lblRelation.Name = "lblRelation"
        Me.lblRelation.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblRelation.Size = New System.Drawing.Size(73, 23)
        Me.lblRelation.TabIndex = 23
        Me.lblRelation.Text = "Relation"
        '
        'FrmRelation
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(389, 537)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.lblTextKontroll)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.HelpButton = true
        Me.KeyPreview = true
        Me.MaximizeBox = false
        Me.MinimizeBox = false
        Me.Name = "FrmRelation"
        Me.Text = "frmRelation"
        Me.Frame1.ResumeLayout(false)
        Me.Frame1.PerformLayout
        Me.Frame2.ResumeLayout(false)
        Me.Frame2.PerformLayout
        Me.panSokning.ResumeLayout(false)
        Me.panSokning.PerformLayout
        Me.panOptions.ResumeLayout(false)
        Me.ResumeLayout(false)

End Sub

    Public WithEvents lblTextKontroll As Label
    Public WithEvents Frame1 As GroupBox
    Public WithEvents txtRelation As TextBox
    Public WithEvents Frame2 As GroupBox
    Public WithEvents txtPerson1 As TextBox
    Public WithEvents txtPerson2 As TextBox
    Public WithEvents panOptions As Panel
    Public WithEvents optRelation0 As RadioButton
    Public WithEvents optRelation1 As RadioButton
    Public WithEvents lblPerson1 As Label
    Public WithEvents lblPerson2 As Label
    Public WithEvents lblRelation As Label
    Public WithEvents panSokning As Panel
    Friend WithEvents chkFullTavla As CheckBox
    Friend WithEvents chkÄttling As CheckBox
    Friend WithEvents chkAna As CheckBox
    Friend WithEvents lblGenerationer As Label
    Friend WithEvents txtGenerationer As TextBox
    Friend WithEvents chkHtml As CheckBox
    Friend WithEvents chkIngifte As CheckBox
End Class
