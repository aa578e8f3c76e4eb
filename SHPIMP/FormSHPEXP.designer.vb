<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormSHPEXP
    Inherits System.Windows.Forms.Form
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
    Public WithEvents CMDVIDEO As System.Windows.Forms.Button
    Public WithEvents CMDEXIT As System.Windows.Forms.Button
    Public WithEvents FRMLOTEAR As System.Windows.Forms.GroupBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormSHPEXP))
        Me.CMDVIDEO = New System.Windows.Forms.Button
        Me.CMDEXIT = New System.Windows.Forms.Button
        Me.FRMLOTEAR = New System.Windows.Forms.GroupBox
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.CBOX0 = New System.Windows.Forms.ComboBox
        Me.CBOX3 = New System.Windows.Forms.ComboBox
        Me.CBOX2 = New System.Windows.Forms.ComboBox
        Me.CBOX1 = New System.Windows.Forms.ComboBox
        Me.CHKBCC = New System.Windows.Forms.CheckBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.CMDIMP = New System.Windows.Forms.Button
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.CMDEXP = New System.Windows.Forms.Button
        Me.CheckBox2 = New System.Windows.Forms.CheckBox
        Me.RB1 = New System.Windows.Forms.RadioButton
        Me.RB2 = New System.Windows.Forms.RadioButton
        Me.RB3 = New System.Windows.Forms.RadioButton
        Me.LBL1 = New System.Windows.Forms.Label
        Me.FRMLOTEAR.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'CMDVIDEO
        '
        Me.CMDVIDEO.BackColor = System.Drawing.SystemColors.Control
        Me.CMDVIDEO.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMDVIDEO.Enabled = False
        Me.CMDVIDEO.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CMDVIDEO.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CMDVIDEO.Location = New System.Drawing.Point(50, 366)
        Me.CMDVIDEO.Name = "CMDVIDEO"
        Me.CMDVIDEO.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMDVIDEO.Size = New System.Drawing.Size(120, 37)
        Me.CMDVIDEO.TabIndex = 17
        Me.CMDVIDEO.Text = "VIDEO"
        Me.CMDVIDEO.UseVisualStyleBackColor = False
        '
        'CMDEXIT
        '
        Me.CMDEXIT.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.CMDEXIT.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMDEXIT.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CMDEXIT.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CMDEXIT.Location = New System.Drawing.Point(198, 366)
        Me.CMDEXIT.Name = "CMDEXIT"
        Me.CMDEXIT.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMDEXIT.Size = New System.Drawing.Size(130, 37)
        Me.CMDEXIT.TabIndex = 18
        Me.CMDEXIT.Text = "SAIR"
        Me.CMDEXIT.UseVisualStyleBackColor = False
        '
        'FRMLOTEAR
        '
        Me.FRMLOTEAR.BackColor = System.Drawing.SystemColors.Highlight
        Me.FRMLOTEAR.Controls.Add(Me.GroupBox3)
        Me.FRMLOTEAR.Controls.Add(Me.GroupBox2)
        Me.FRMLOTEAR.Controls.Add(Me.GroupBox1)
        Me.FRMLOTEAR.Controls.Add(Me.CMDEXIT)
        Me.FRMLOTEAR.Controls.Add(Me.CMDVIDEO)
        Me.FRMLOTEAR.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRMLOTEAR.Location = New System.Drawing.Point(8, 6)
        Me.FRMLOTEAR.Name = "FRMLOTEAR"
        Me.FRMLOTEAR.Padding = New System.Windows.Forms.Padding(0)
        Me.FRMLOTEAR.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRMLOTEAR.Size = New System.Drawing.Size(375, 419)
        Me.FRMLOTEAR.TabIndex = 7
        Me.FRMLOTEAR.TabStop = False
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.LBL1)
        Me.GroupBox1.Controls.Add(Me.CHKBCC)
        Me.GroupBox1.Controls.Add(Me.CBOX0)
        Me.GroupBox1.Controls.Add(Me.CBOX3)
        Me.GroupBox1.Controls.Add(Me.CBOX2)
        Me.GroupBox1.Controls.Add(Me.CBOX1)
        Me.GroupBox1.Location = New System.Drawing.Point(28, 17)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(320, 89)
        Me.GroupBox1.TabIndex = 25
        Me.GroupBox1.TabStop = False
        '
        'CBOX0
        '
        Me.CBOX0.FormattingEnabled = True
        Me.CBOX0.Location = New System.Drawing.Point(24, 58)
        Me.CBOX0.Name = "CBOX0"
        Me.CBOX0.Size = New System.Drawing.Size(78, 21)
        Me.CBOX0.TabIndex = 27
        '
        'CBOX3
        '
        Me.CBOX3.FormattingEnabled = True
        Me.CBOX3.Location = New System.Drawing.Point(232, 58)
        Me.CBOX3.Name = "CBOX3"
        Me.CBOX3.Size = New System.Drawing.Size(53, 21)
        Me.CBOX3.TabIndex = 26
        '
        'CBOX2
        '
        Me.CBOX2.FormattingEnabled = True
        Me.CBOX2.Location = New System.Drawing.Point(165, 58)
        Me.CBOX2.Name = "CBOX2"
        Me.CBOX2.Size = New System.Drawing.Size(53, 21)
        Me.CBOX2.TabIndex = 25
        '
        'CBOX1
        '
        Me.CBOX1.FormattingEnabled = True
        Me.CBOX1.Location = New System.Drawing.Point(108, 58)
        Me.CBOX1.Name = "CBOX1"
        Me.CBOX1.Size = New System.Drawing.Size(46, 21)
        Me.CBOX1.TabIndex = 24
        '
        'CHKBCC
        '
        Me.CHKBCC.AutoSize = True
        Me.CHKBCC.Enabled = False
        Me.CHKBCC.Location = New System.Drawing.Point(22, 20)
        Me.CHKBCC.Name = "CHKBCC"
        Me.CHKBCC.Size = New System.Drawing.Size(138, 17)
        Me.CHKBCC.TabIndex = 28
        Me.CHKBCC.Text = "Converte Coordenadas"
        Me.CHKBCC.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.CheckBox1)
        Me.GroupBox2.Controls.Add(Me.CMDIMP)
        Me.GroupBox2.Location = New System.Drawing.Point(28, 112)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(320, 96)
        Me.GroupBox2.TabIndex = 26
        Me.GroupBox2.TabStop = False
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.RB3)
        Me.GroupBox3.Controls.Add(Me.RB2)
        Me.GroupBox3.Controls.Add(Me.RB1)
        Me.GroupBox3.Controls.Add(Me.CheckBox2)
        Me.GroupBox3.Controls.Add(Me.CMDEXP)
        Me.GroupBox3.Location = New System.Drawing.Point(28, 224)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(320, 126)
        Me.GroupBox3.TabIndex = 27
        Me.GroupBox3.TabStop = False
        '
        'CMDIMP
        '
        Me.CMDIMP.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.CMDIMP.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMDIMP.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CMDIMP.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CMDIMP.Location = New System.Drawing.Point(22, 43)
        Me.CMDIMP.Name = "CMDIMP"
        Me.CMDIMP.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMDIMP.Size = New System.Drawing.Size(278, 40)
        Me.CMDIMP.TabIndex = 17
        Me.CMDIMP.Text = " I M P O R T A   S H A P E "
        Me.CMDIMP.UseVisualStyleBackColor = False
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Enabled = False
        Me.CheckBox1.Location = New System.Drawing.Point(22, 20)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(220, 17)
        Me.CheckBox1.TabIndex = 29
        Me.CheckBox1.Text = "Importa Poligono como Polilinha Fechada"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'CMDEXP
        '
        Me.CMDEXP.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.CMDEXP.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMDEXP.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CMDEXP.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CMDEXP.Location = New System.Drawing.Point(22, 80)
        Me.CMDEXP.Name = "CMDEXP"
        Me.CMDEXP.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMDEXP.Size = New System.Drawing.Size(278, 40)
        Me.CMDEXP.TabIndex = 20
        Me.CMDEXP.Text = "EXPORTA SHAPE"
        Me.CMDEXP.UseVisualStyleBackColor = False
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Checked = True
        Me.CheckBox2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox2.Enabled = False
        Me.CheckBox2.Location = New System.Drawing.Point(28, 20)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(223, 17)
        Me.CheckBox2.TabIndex = 30
        Me.CheckBox2.Text = "Exporta  Polilinha Fechada como Poligono"
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'RB1
        '
        Me.RB1.AutoSize = True
        Me.RB1.Enabled = False
        Me.RB1.Location = New System.Drawing.Point(28, 48)
        Me.RB1.Name = "RB1"
        Me.RB1.Size = New System.Drawing.Size(58, 17)
        Me.RB1.TabIndex = 31
        Me.RB1.Text = "Pontos"
        Me.RB1.UseVisualStyleBackColor = True
        '
        'RB2
        '
        Me.RB2.AutoSize = True
        Me.RB2.Checked = True
        Me.RB2.Enabled = False
        Me.RB2.Location = New System.Drawing.Point(103, 48)
        Me.RB2.Name = "RB2"
        Me.RB2.Size = New System.Drawing.Size(55, 17)
        Me.RB2.TabIndex = 32
        Me.RB2.TabStop = True
        Me.RB2.Text = "Linhas"
        Me.RB2.UseVisualStyleBackColor = True
        '
        'RB3
        '
        Me.RB3.AutoSize = True
        Me.RB3.Enabled = False
        Me.RB3.Location = New System.Drawing.Point(176, 48)
        Me.RB3.Name = "RB3"
        Me.RB3.Size = New System.Drawing.Size(70, 17)
        Me.RB3.TabIndex = 33
        Me.RB3.Text = "Poligonos"
        Me.RB3.UseVisualStyleBackColor = True
        '
        'LBL1
        '
        Me.LBL1.AutoSize = True
        Me.LBL1.Location = New System.Drawing.Point(21, 40)
        Me.LBL1.Name = "LBL1"
        Me.LBL1.Size = New System.Drawing.Size(236, 13)
        Me.LBL1.TabIndex = 29
        Me.LBL1.Text = "Datum                  x                  x                    x    "
        '
        'FormIMPEXPSHP
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.MenuHighlight
        Me.ClientSize = New System.Drawing.Size(395, 443)
        Me.Controls.Add(Me.FRMLOTEAR)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormIMPEXPSHP"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "TOPOCAD2000 - IMPORTA / EXPORTA ARQUIVO SHAPE (.SHP)"
        Me.FRMLOTEAR.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Public WithEvents CMDEXP As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Public WithEvents CMDIMP As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents CHKBCC As System.Windows.Forms.CheckBox
    Friend WithEvents CBOX0 As System.Windows.Forms.ComboBox
    Friend WithEvents CBOX3 As System.Windows.Forms.ComboBox
    Friend WithEvents CBOX2 As System.Windows.Forms.ComboBox
    Friend WithEvents CBOX1 As System.Windows.Forms.ComboBox
    Friend WithEvents RB3 As System.Windows.Forms.RadioButton
    Friend WithEvents RB2 As System.Windows.Forms.RadioButton
    Friend WithEvents RB1 As System.Windows.Forms.RadioButton
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents LBL1 As System.Windows.Forms.Label
#End Region
End Class
