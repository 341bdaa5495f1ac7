<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmHtml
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
        Me.lblAktion = New System.Windows.Forms.Label()
        Me.RadioButton4 = New System.Windows.Forms.RadioButton()
        Me.chkIngress = New System.Windows.Forms.CheckBox()
        Me.chkPersoner = New System.Windows.Forms.CheckBox()
        Me.chkOrter = New System.Windows.Forms.CheckBox()
        Me.chkAnsedlar = New System.Windows.Forms.CheckBox()
        Me.chkAntavlor = New System.Windows.Forms.CheckBox()
        Me.chkAntabeller = New System.Windows.Forms.CheckBox()
        Me.chkStamtabeller = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.RadioButton3 = New System.Windows.Forms.RadioButton()
        Me.btnBladdra = New System.Windows.Forms.Button()
        Me.txtFilnamn = New System.Windows.Forms.TextBox()
        Me.txtPnr = New System.Windows.Forms.TextBox()
        Me.lblPnr = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.txtVidd = New System.Windows.Forms.TextBox()
        Me.lblVidd = New System.Windows.Forms.Label()
        Me.btnIngress = New System.Windows.Forms.Button()
        Me.lblIngress = New System.Windows.Forms.Label()
        Me.txtIngress = New System.Windows.Forms.TextBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblAktion
        '
        Me.lblAktion.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblAktion.Location = New System.Drawing.Point(12, 16)
        Me.lblAktion.Name = "lblAktion"
        Me.lblAktion.Size = New System.Drawing.Size(358, 130)
        Me.lblAktion.TabIndex = 8
        Me.lblAktion.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'RadioButton4
        '
        Me.RadioButton4.AutoSize = True
        Me.RadioButton4.Location = New System.Drawing.Point(14, 28)
        Me.RadioButton4.Name = "RadioButton4"
        Me.RadioButton4.Size = New System.Drawing.Size(100, 17)
        Me.RadioButton4.TabIndex = 3
        Me.RadioButton4.TabStop = True
        Me.RadioButton4.Text = "Sorterade tavlor"
        Me.RadioButton4.UseVisualStyleBackColor = True
        '
        'chkIngress
        '
        Me.chkIngress.AutoSize = True
        Me.chkIngress.Location = New System.Drawing.Point(14, 26)
        Me.chkIngress.Name = "chkIngress"
        Me.chkIngress.Size = New System.Drawing.Size(60, 17)
        Me.chkIngress.TabIndex = 9
        Me.chkIngress.Text = "Ingress"
        Me.chkIngress.UseVisualStyleBackColor = True
        '
        'chkPersoner
        '
        Me.chkPersoner.AutoSize = True
        Me.chkPersoner.Location = New System.Drawing.Point(144, 26)
        Me.chkPersoner.Name = "chkPersoner"
        Me.chkPersoner.Size = New System.Drawing.Size(77, 17)
        Me.chkPersoner.TabIndex = 10
        Me.chkPersoner.Text = "Personlista"
        Me.chkPersoner.UseVisualStyleBackColor = True
        '
        'chkOrter
        '
        Me.chkOrter.AutoSize = True
        Me.chkOrter.Location = New System.Drawing.Point(144, 46)
        Me.chkOrter.Name = "chkOrter"
        Me.chkOrter.Size = New System.Drawing.Size(58, 17)
        Me.chkOrter.TabIndex = 11
        Me.chkOrter.Text = "Ortlista"
        Me.chkOrter.UseVisualStyleBackColor = True
        '
        'chkAnsedlar
        '
        Me.chkAnsedlar.AutoSize = True
        Me.chkAnsedlar.Location = New System.Drawing.Point(274, 26)
        Me.chkAnsedlar.Name = "chkAnsedlar"
        Me.chkAnsedlar.Size = New System.Drawing.Size(67, 17)
        Me.chkAnsedlar.TabIndex = 12
        Me.chkAnsedlar.Text = "Ansedlar"
        Me.chkAnsedlar.UseVisualStyleBackColor = True
        '
        'chkAntavlor
        '
        Me.chkAntavlor.AutoSize = True
        Me.chkAntavlor.Location = New System.Drawing.Point(274, 46)
        Me.chkAntavlor.Name = "chkAntavlor"
        Me.chkAntavlor.Size = New System.Drawing.Size(65, 17)
        Me.chkAntavlor.TabIndex = 13
        Me.chkAntavlor.Text = "Antavlor"
        Me.chkAntavlor.UseVisualStyleBackColor = True
        '
        'chkAntabeller
        '
        Me.chkAntabeller.AutoSize = True
        Me.chkAntabeller.Location = New System.Drawing.Point(274, 66)
        Me.chkAntabeller.Name = "chkAntabeller"
        Me.chkAntabeller.Size = New System.Drawing.Size(73, 17)
        Me.chkAntabeller.TabIndex = 14
        Me.chkAntabeller.Text = "Antabeller"
        Me.chkAntabeller.UseVisualStyleBackColor = True
        '
        'chkStamtabeller
        '
        Me.chkStamtabeller.AutoSize = True
        Me.chkStamtabeller.Location = New System.Drawing.Point(274, 86)
        Me.chkStamtabeller.Name = "chkStamtabeller"
        Me.chkStamtabeller.Size = New System.Drawing.Size(84, 17)
        Me.chkStamtabeller.TabIndex = 15
        Me.chkStamtabeller.Text = "Stamtabeller"
        Me.chkStamtabeller.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.RadioButton2)
        Me.GroupBox1.Controls.Add(Me.RadioButton3)
        Me.GroupBox1.Controls.Add(Me.btnBladdra)
        Me.GroupBox1.Controls.Add(Me.txtFilnamn)
        Me.GroupBox1.Controls.Add(Me.txtPnr)
        Me.GroupBox1.Controls.Add(Me.lblPnr)
        Me.GroupBox1.Controls.Add(Me.RadioButton4)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 38)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(380, 162)
        Me.GroupBox1.TabIndex = 4
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Tavletyp och Filnamn"
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.Location = New System.Drawing.Point(14, 51)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(47, 17)
        Me.RadioButton2.TabIndex = 15
        Me.RadioButton2.TabStop = True
        Me.RadioButton2.Text = "Anor"
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'RadioButton3
        '
        Me.RadioButton3.AutoSize = True
        Me.RadioButton3.Location = New System.Drawing.Point(86, 51)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Size = New System.Drawing.Size(63, 17)
        Me.RadioButton3.TabIndex = 14
        Me.RadioButton3.TabStop = True
        Me.RadioButton3.Text = "Ättlingar"
        Me.RadioButton3.UseVisualStyleBackColor = True
        '
        'btnBladdra
        '
        Me.btnBladdra.Location = New System.Drawing.Point(14, 80)
        Me.btnBladdra.Name = "btnBladdra"
        Me.btnBladdra.Size = New System.Drawing.Size(102, 20)
        Me.btnBladdra.TabIndex = 13
        Me.btnBladdra.Text = "Filnamn"
        Me.btnBladdra.UseVisualStyleBackColor = True
        '
        'txtFilnamn
        '
        Me.txtFilnamn.Location = New System.Drawing.Point(12, 102)
        Me.txtFilnamn.Multiline = True
        Me.txtFilnamn.Name = "txtFilnamn"
        Me.txtFilnamn.Size = New System.Drawing.Size(358, 48)
        Me.txtFilnamn.TabIndex = 12
        '
        'txtPnr
        '
        Me.txtPnr.Location = New System.Drawing.Point(274, 50)
        Me.txtPnr.Name = "txtPnr"
        Me.txtPnr.Size = New System.Drawing.Size(78, 20)
        Me.txtPnr.TabIndex = 10
        '
        'lblPnr
        '
        Me.lblPnr.AutoSize = True
        Me.lblPnr.Location = New System.Drawing.Point(191, 53)
        Me.lblPnr.Name = "lblPnr"
        Me.lblPnr.Size = New System.Drawing.Size(77, 13)
        Me.lblPnr.TabIndex = 8
        Me.lblPnr.Text = "Personnummer"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.txtVidd)
        Me.GroupBox2.Controls.Add(Me.lblVidd)
        Me.GroupBox2.Controls.Add(Me.btnIngress)
        Me.GroupBox2.Controls.Add(Me.lblIngress)
        Me.GroupBox2.Controls.Add(Me.txtIngress)
        Me.GroupBox2.Controls.Add(Me.chkStamtabeller)
        Me.GroupBox2.Controls.Add(Me.chkIngress)
        Me.GroupBox2.Controls.Add(Me.chkAntabeller)
        Me.GroupBox2.Controls.Add(Me.chkPersoner)
        Me.GroupBox2.Controls.Add(Me.chkAntavlor)
        Me.GroupBox2.Controls.Add(Me.chkOrter)
        Me.GroupBox2.Controls.Add(Me.chkAnsedlar)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 206)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(380, 116)
        Me.GroupBox2.TabIndex = 5
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Ta med"
        '
        'txtVidd
        '
        Me.txtVidd.Location = New System.Drawing.Point(144, 66)
        Me.txtVidd.Name = "txtVidd"
        Me.txtVidd.Size = New System.Drawing.Size(40, 20)
        Me.txtVidd.TabIndex = 20
        Me.txtVidd.Text = "100"
        Me.txtVidd.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblVidd
        '
        Me.lblVidd.AutoSize = True
        Me.lblVidd.Location = New System.Drawing.Point(186, 70)
        Me.lblVidd.Name = "lblVidd"
        Me.lblVidd.Size = New System.Drawing.Size(47, 13)
        Me.lblVidd.TabIndex = 19
        Me.lblVidd.Text = "Vidd mm"
        '
        'btnIngress
        '
        Me.btnIngress.Location = New System.Drawing.Point(14, 68)
        Me.btnIngress.Name = "btnIngress"
        Me.btnIngress.Size = New System.Drawing.Size(102, 20)
        Me.btnIngress.TabIndex = 18
        Me.btnIngress.Text = "Ingresstext"
        Me.btnIngress.UseVisualStyleBackColor = True
        '
        'lblIngress
        '
        Me.lblIngress.AutoSize = True
        Me.lblIngress.Location = New System.Drawing.Point(56, 48)
        Me.lblIngress.Name = "lblIngress"
        Me.lblIngress.Size = New System.Drawing.Size(36, 13)
        Me.lblIngress.TabIndex = 17
        Me.lblIngress.Text = "Rader"
        '
        'txtIngress
        '
        Me.txtIngress.Location = New System.Drawing.Point(14, 44)
        Me.txtIngress.Name = "txtIngress"
        Me.txtIngress.Size = New System.Drawing.Size(40, 20)
        Me.txtIngress.TabIndex = 16
        Me.txtIngress.Text = "4"
        Me.txtIngress.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.lblAktion)
        Me.GroupBox3.Location = New System.Drawing.Point(8, 328)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(380, 162)
        Me.GroupBox3.TabIndex = 6
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Meddelanden"
        '
        'FrmHtml
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(396, 498)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.HelpButton = True
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmHtml"
        Me.Text = "Html"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents RadioButton4 As System.Windows.Forms.RadioButton
    Friend WithEvents lblAktion As System.Windows.Forms.Label
    Friend WithEvents chkStamtabeller As System.Windows.Forms.CheckBox
    Friend WithEvents chkAntabeller As System.Windows.Forms.CheckBox
    Friend WithEvents chkAntavlor As System.Windows.Forms.CheckBox
    Friend WithEvents chkAnsedlar As System.Windows.Forms.CheckBox
    Friend WithEvents chkOrter As System.Windows.Forms.CheckBox
    Friend WithEvents chkPersoner As System.Windows.Forms.CheckBox
    Friend WithEvents chkIngress As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnBladdra As System.Windows.Forms.Button
    Friend WithEvents txtFilnamn As System.Windows.Forms.TextBox
    Friend WithEvents txtPnr As System.Windows.Forms.TextBox
    Friend WithEvents lblPnr As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents lblIngress As System.Windows.Forms.Label
    Friend WithEvents txtIngress As System.Windows.Forms.TextBox
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents btnIngress As System.Windows.Forms.Button
    Friend WithEvents txtVidd As System.Windows.Forms.TextBox
    Friend WithEvents lblVidd As System.Windows.Forms.Label
End Class
