<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Avvio_stampe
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
	Public WithEvents Command11 As System.Windows.Forms.Button
	Public WithEvents _SSTab1_TabPage1 As System.Windows.Forms.TabPage
	Public WithEvents Command13 As System.Windows.Forms.Button
	Public WithEvents Command14 As System.Windows.Forms.Button
	Public WithEvents SSTab1 As System.Windows.Forms.TabControl
	Public WithEvents Command27 As System.Windows.Forms.Button
	Public WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
	Public WithEvents Label21 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Avvio_stampe))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SSTab1 = New System.Windows.Forms.TabControl
        Me._SSTab1_TabPage0 = New System.Windows.Forms.TabPage
        Me.Command30 = New System.Windows.Forms.Button
        Me.Command12 = New System.Windows.Forms.Button
        Me.Command2 = New System.Windows.Forms.Button
        Me.Command1 = New System.Windows.Forms.Button
        Me.Command43 = New System.Windows.Forms.Button
        Me.Command42 = New System.Windows.Forms.Button
        Me.Button9 = New System.Windows.Forms.Button
        Me.Command22 = New System.Windows.Forms.Button
        Me.Command20 = New System.Windows.Forms.Button
        Me.Command16 = New System.Windows.Forms.Button
        Me._SSTab1_TabPage1 = New System.Windows.Forms.TabPage
        Me.ComBudget9 = New System.Windows.Forms.Button
        Me.Command101 = New System.Windows.Forms.Button
        Me.Command13 = New System.Windows.Forms.Button
        Me.Command14 = New System.Windows.Forms.Button
        Me.Command11 = New System.Windows.Forms.Button
        Me.Command27 = New System.Windows.Forms.Button
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.Label21 = New System.Windows.Forms.Label
        Me.Picture1 = New System.Windows.Forms.PictureBox
        Me.SSTab1.SuspendLayout()
        Me._SSTab1_TabPage0.SuspendLayout()
        Me._SSTab1_TabPage1.SuspendLayout()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SSTab1
        '
        Me.SSTab1.Controls.Add(Me._SSTab1_TabPage0)
        Me.SSTab1.Controls.Add(Me._SSTab1_TabPage1)
        Me.SSTab1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.SSTab1.ItemSize = New System.Drawing.Size(42, 18)
        Me.SSTab1.Location = New System.Drawing.Point(9, 40)
        Me.SSTab1.Name = "SSTab1"
        Me.SSTab1.SelectedIndex = 0
        Me.SSTab1.Size = New System.Drawing.Size(561, 334)
        Me.SSTab1.TabIndex = 2
        '
        '_SSTab1_TabPage0
        '
        Me._SSTab1_TabPage0.Controls.Add(Me.Command30)
        Me._SSTab1_TabPage0.Controls.Add(Me.Command12)
        Me._SSTab1_TabPage0.Controls.Add(Me.Command2)
        Me._SSTab1_TabPage0.Controls.Add(Me.Command1)
        Me._SSTab1_TabPage0.Controls.Add(Me.Command43)
        Me._SSTab1_TabPage0.Controls.Add(Me.Command42)
        Me._SSTab1_TabPage0.Controls.Add(Me.Button9)
        Me._SSTab1_TabPage0.Controls.Add(Me.Command22)
        Me._SSTab1_TabPage0.Controls.Add(Me.Command20)
        Me._SSTab1_TabPage0.Controls.Add(Me.Command16)
        Me._SSTab1_TabPage0.Location = New System.Drawing.Point(4, 22)
        Me._SSTab1_TabPage0.Name = "_SSTab1_TabPage0"
        Me._SSTab1_TabPage0.Size = New System.Drawing.Size(553, 308)
        Me._SSTab1_TabPage0.TabIndex = 0
        Me._SSTab1_TabPage0.Text = "Anagrafiche di base"
        Me._SSTab1_TabPage0.UseVisualStyleBackColor = True
        '
        'Command30
        '
        Me.Command30.BackColor = System.Drawing.SystemColors.Control
        Me.Command30.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command30.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command30.Image = CType(resources.GetObject("Command30.Image"), System.Drawing.Image)
        Me.Command30.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Command30.Location = New System.Drawing.Point(105, 253)
        Me.Command30.Name = "Command30"
        Me.Command30.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command30.Size = New System.Drawing.Size(167, 58)
        Me.Command30.TabIndex = 17
        Me.Command30.Text = "Tassi di cambio"
        Me.Command30.TextAlign = System.Drawing.ContentAlignment.BottomRight
        Me.Command30.UseVisualStyleBackColor = False
        Me.Command30.Visible = False
        '
        'Command12
        '
        Me.Command12.BackColor = System.Drawing.SystemColors.Control
        Me.Command12.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command12.Image = CType(resources.GetObject("Command12.Image"), System.Drawing.Image)
        Me.Command12.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Command12.Location = New System.Drawing.Point(373, 124)
        Me.Command12.Name = "Command12"
        Me.Command12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command12.Size = New System.Drawing.Size(167, 58)
        Me.Command12.TabIndex = 3
        Me.Command12.Text = "Condizioni di pagamento"
        Me.Command12.TextAlign = System.Drawing.ContentAlignment.BottomRight
        Me.Command12.UseVisualStyleBackColor = False
        '
        'Command2
        '
        Me.Command2.BackColor = System.Drawing.SystemColors.Control
        Me.Command2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command2.Image = CType(resources.GetObject("Command2.Image"), System.Drawing.Image)
        Me.Command2.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Command2.Location = New System.Drawing.Point(193, 124)
        Me.Command2.Name = "Command2"
        Me.Command2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command2.Size = New System.Drawing.Size(167, 58)
        Me.Command2.TabIndex = 4
        Me.Command2.Text = "Comuni"
        Me.Command2.TextAlign = System.Drawing.ContentAlignment.BottomRight
        Me.Command2.UseVisualStyleBackColor = False
        '
        'Command1
        '
        Me.Command1.BackColor = System.Drawing.SystemColors.Control
        Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command1.Image = CType(resources.GetObject("Command1.Image"), System.Drawing.Image)
        Me.Command1.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Command1.Location = New System.Drawing.Point(13, 124)
        Me.Command1.Name = "Command1"
        Me.Command1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command1.Size = New System.Drawing.Size(167, 58)
        Me.Command1.TabIndex = 5
        Me.Command1.Text = "Stati"
        Me.Command1.TextAlign = System.Drawing.ContentAlignment.BottomRight
        Me.Command1.UseVisualStyleBackColor = False
        '
        'Command43
        '
        Me.Command43.BackColor = System.Drawing.SystemColors.Control
        Me.Command43.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command43.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command43.Image = CType(resources.GetObject("Command43.Image"), System.Drawing.Image)
        Me.Command43.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Command43.Location = New System.Drawing.Point(193, 190)
        Me.Command43.Name = "Command43"
        Me.Command43.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command43.Size = New System.Drawing.Size(167, 58)
        Me.Command43.TabIndex = 6
        Me.Command43.Text = "Riclassificazioni Bilanci"
        Me.Command43.TextAlign = System.Drawing.ContentAlignment.BottomRight
        Me.Command43.UseVisualStyleBackColor = False
        '
        'Command42
        '
        Me.Command42.BackColor = System.Drawing.SystemColors.Control
        Me.Command42.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command42.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command42.Image = CType(resources.GetObject("Command42.Image"), System.Drawing.Image)
        Me.Command42.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Command42.Location = New System.Drawing.Point(13, 190)
        Me.Command42.Name = "Command42"
        Me.Command42.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command42.Size = New System.Drawing.Size(167, 58)
        Me.Command42.TabIndex = 7
        Me.Command42.Text = "Piano dei conti"
        Me.Command42.TextAlign = System.Drawing.ContentAlignment.BottomRight
        Me.Command42.UseVisualStyleBackColor = False
        '
        'Button9
        '
        Me.Button9.BackColor = System.Drawing.SystemColors.Control
        Me.Button9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Button9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Button9.Image = CType(resources.GetObject("Button9.Image"), System.Drawing.Image)
        Me.Button9.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Button9.Location = New System.Drawing.Point(285, 254)
        Me.Button9.Name = "Button9"
        Me.Button9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Button9.Size = New System.Drawing.Size(167, 58)
        Me.Button9.TabIndex = 45
        Me.Button9.Text = "Piano dei Conti Completo"
        Me.Button9.TextAlign = System.Drawing.ContentAlignment.BottomRight
        Me.Button9.UseVisualStyleBackColor = False
        Me.Button9.Visible = False
        '
        'Command22
        '
        Me.Command22.BackColor = System.Drawing.SystemColors.Control
        Me.Command22.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command22.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command22.Image = CType(resources.GetObject("Command22.Image"), System.Drawing.Image)
        Me.Command22.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Command22.Location = New System.Drawing.Point(373, 253)
        Me.Command22.Name = "Command22"
        Me.Command22.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command22.Size = New System.Drawing.Size(167, 58)
        Me.Command22.TabIndex = 32
        Me.Command22.Text = "Scheda Contatti per Stato"
        Me.Command22.TextAlign = System.Drawing.ContentAlignment.BottomRight
        Me.Command22.UseVisualStyleBackColor = False
        Me.Command22.Visible = False
        '
        'Command20
        '
        Me.Command20.BackColor = System.Drawing.SystemColors.Control
        Me.Command20.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command20.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command20.Image = CType(resources.GetObject("Command20.Image"), System.Drawing.Image)
        Me.Command20.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Command20.Location = New System.Drawing.Point(13, 60)
        Me.Command20.Name = "Command20"
        Me.Command20.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command20.Size = New System.Drawing.Size(167, 58)
        Me.Command20.TabIndex = 34
        Me.Command20.Text = "Contatti"
        Me.Command20.TextAlign = System.Drawing.ContentAlignment.BottomRight
        Me.Command20.UseVisualStyleBackColor = False
        '
        'Command16
        '
        Me.Command16.BackColor = System.Drawing.SystemColors.Control
        Me.Command16.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command16.Image = CType(resources.GetObject("Command16.Image"), System.Drawing.Image)
        Me.Command16.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Command16.Location = New System.Drawing.Point(193, 60)
        Me.Command16.Name = "Command16"
        Me.Command16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command16.Size = New System.Drawing.Size(167, 58)
        Me.Command16.TabIndex = 59
        Me.Command16.Text = "Elenco Compatto"
        Me.Command16.TextAlign = System.Drawing.ContentAlignment.BottomRight
        Me.Command16.UseVisualStyleBackColor = False
        '
        '_SSTab1_TabPage1
        '
        Me._SSTab1_TabPage1.Controls.Add(Me.ComBudget9)
        Me._SSTab1_TabPage1.Controls.Add(Me.Command101)
        Me._SSTab1_TabPage1.Controls.Add(Me.Command13)
        Me._SSTab1_TabPage1.Controls.Add(Me.Command14)
        Me._SSTab1_TabPage1.Controls.Add(Me.Command11)
        Me._SSTab1_TabPage1.Location = New System.Drawing.Point(4, 22)
        Me._SSTab1_TabPage1.Name = "_SSTab1_TabPage1"
        Me._SSTab1_TabPage1.Size = New System.Drawing.Size(553, 308)
        Me._SSTab1_TabPage1.TabIndex = 1
        Me._SSTab1_TabPage1.Text = "Prima nota e contabilità"
        Me._SSTab1_TabPage1.UseVisualStyleBackColor = True
        '
        'ComBudget9
        '
        Me.ComBudget9.BackColor = System.Drawing.SystemColors.Control
        Me.ComBudget9.Cursor = System.Windows.Forms.Cursors.Default
        Me.ComBudget9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ComBudget9.Image = CType(resources.GetObject("ComBudget9.Image"), System.Drawing.Image)
        Me.ComBudget9.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.ComBudget9.Location = New System.Drawing.Point(94, 157)
        Me.ComBudget9.Margin = New System.Windows.Forms.Padding(2)
        Me.ComBudget9.Name = "ComBudget9"
        Me.ComBudget9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ComBudget9.Size = New System.Drawing.Size(177, 65)
        Me.ComBudget9.TabIndex = 119
        Me.ComBudget9.Text = "Stampa Covers"
        Me.ComBudget9.TextAlign = System.Drawing.ContentAlignment.BottomRight
        Me.ComBudget9.UseVisualStyleBackColor = False
        '
        'Command101
        '
        Me.Command101.BackColor = System.Drawing.SystemColors.Control
        Me.Command101.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command101.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command101.Image = CType(resources.GetObject("Command101.Image"), System.Drawing.Image)
        Me.Command101.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Command101.Location = New System.Drawing.Point(348, 227)
        Me.Command101.Name = "Command101"
        Me.Command101.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command101.Size = New System.Drawing.Size(177, 65)
        Me.Command101.TabIndex = 118
        Me.Command101.Text = "Elenco Agenzia Entrate"
        Me.Command101.TextAlign = System.Drawing.ContentAlignment.BottomRight
        Me.Command101.UseVisualStyleBackColor = False
        Me.Command101.Visible = False
        '
        'Command13
        '
        Me.Command13.BackColor = System.Drawing.SystemColors.Control
        Me.Command13.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command13.Image = CType(resources.GetObject("Command13.Image"), System.Drawing.Image)
        Me.Command13.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Command13.Location = New System.Drawing.Point(282, 156)
        Me.Command13.Name = "Command13"
        Me.Command13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command13.Size = New System.Drawing.Size(177, 65)
        Me.Command13.TabIndex = 60
        Me.Command13.Text = "Conciliazione Cassa e banche"
        Me.Command13.TextAlign = System.Drawing.ContentAlignment.BottomRight
        Me.Command13.UseVisualStyleBackColor = False
        Me.Command13.Visible = False
        '
        'Command14
        '
        Me.Command14.BackColor = System.Drawing.SystemColors.Control
        Me.Command14.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command14.Image = CType(resources.GetObject("Command14.Image"), System.Drawing.Image)
        Me.Command14.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Command14.Location = New System.Drawing.Point(94, 86)
        Me.Command14.Name = "Command14"
        Me.Command14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command14.Size = New System.Drawing.Size(177, 65)
        Me.Command14.TabIndex = 24
        Me.Command14.Text = "Mastri "
        Me.Command14.TextAlign = System.Drawing.ContentAlignment.BottomRight
        Me.Command14.UseVisualStyleBackColor = False
        '
        'Command11
        '
        Me.Command11.BackColor = System.Drawing.SystemColors.Control
        Me.Command11.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command11.Image = CType(resources.GetObject("Command11.Image"), System.Drawing.Image)
        Me.Command11.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Command11.Location = New System.Drawing.Point(282, 86)
        Me.Command11.Name = "Command11"
        Me.Command11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command11.Size = New System.Drawing.Size(177, 65)
        Me.Command11.TabIndex = 30
        Me.Command11.Text = "Giornale di contabilità"
        Me.Command11.TextAlign = System.Drawing.ContentAlignment.BottomRight
        Me.Command11.UseVisualStyleBackColor = False
        '
        'Command27
        '
        Me.Command27.BackColor = System.Drawing.SystemColors.Control
        Me.Command27.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command27.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command27.Image = CType(resources.GetObject("Command27.Image"), System.Drawing.Image)
        Me.Command27.Location = New System.Drawing.Point(442, 380)
        Me.Command27.Name = "Command27"
        Me.Command27.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command27.Size = New System.Drawing.Size(124, 57)
        Me.Command27.TabIndex = 0
        Me.Command27.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Command27.UseVisualStyleBackColor = False
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(153, 404)
        Me.ProgressBar1.Maximum = 10000
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(283, 9)
        Me.ProgressBar1.TabIndex = 63
        Me.ProgressBar1.Visible = False
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label21.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label21.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.ForeColor = System.Drawing.Color.White
        Me.Label21.Location = New System.Drawing.Point(-155, 0)
        Me.Label21.Name = "Label21"
        Me.Label21.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label21.Size = New System.Drawing.Size(887, 29)
        Me.Label21.TabIndex = 1
        Me.Label21.Text = "Reports "
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Picture1
        '
        Me.Picture1.BackColor = System.Drawing.SystemColors.Window
        Me.Picture1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Picture1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Picture1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Picture1.Image = Global.TeldaRio.My.Resources.Resources.Telvira_4
        Me.Picture1.Location = New System.Drawing.Point(13, 380)
        Me.Picture1.Margin = New System.Windows.Forms.Padding(4)
        Me.Picture1.Name = "Picture1"
        Me.Picture1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Picture1.Size = New System.Drawing.Size(132, 57)
        Me.Picture1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.Picture1.TabIndex = 64
        Me.Picture1.TabStop = False
        '
        'Avvio_stampe
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(576, 443)
        Me.Controls.Add(Me.Picture1)
        Me.Controls.Add(Me.SSTab1)
        Me.Controls.Add(Me.Command27)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.Label21)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(19, 23)
        Me.MaximizeBox = False
        Me.Name = "Avvio_stampe"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.SSTab1.ResumeLayout(False)
        Me._SSTab1_TabPage0.ResumeLayout(False)
        Me._SSTab1_TabPage1.ResumeLayout(False)
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
	Public WithEvents _SSTab1_TabPage0 As System.Windows.Forms.TabPage
	Public WithEvents Command30 As System.Windows.Forms.Button
	Public WithEvents Command12 As System.Windows.Forms.Button
	Public WithEvents Command2 As System.Windows.Forms.Button
	Public WithEvents Command1 As System.Windows.Forms.Button
	Public WithEvents Command43 As System.Windows.Forms.Button
	Public WithEvents Command42 As System.Windows.Forms.Button
	Public WithEvents Button9 As System.Windows.Forms.Button
	Public WithEvents Command22 As System.Windows.Forms.Button
	Public WithEvents Command20 As System.Windows.Forms.Button
	Public WithEvents Command16 As System.Windows.Forms.Button
    Public WithEvents Command101 As System.Windows.Forms.Button
    Public WithEvents Picture1 As System.Windows.Forms.PictureBox
    Public WithEvents ComBudget9 As System.Windows.Forms.Button
#End Region
End Class
