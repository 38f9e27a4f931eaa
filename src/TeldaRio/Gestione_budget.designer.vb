Partial Friend Class Gestione_budget
	Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Gestione_budget))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.DataGrid1 = New System.Windows.Forms.DataGridView
		Me.Label21 = New System.Windows.Forms.Label
		Me.Command4 = New System.Windows.Forms.Button
		Me.BudgetV1 = New System.Windows.Forms.TextBox
		Me.BudgetV2 = New System.Windows.Forms.TextBox
		Me.BudgetV3 = New System.Windows.Forms.TextBox
		Me.BudgetV4 = New System.Windows.Forms.TextBox
		Me.BudgetV5 = New System.Windows.Forms.TextBox
		Me.BudgetV6 = New System.Windows.Forms.TextBox
		Me.BudgetV7 = New System.Windows.Forms.TextBox
		Me.BudgetV8 = New System.Windows.Forms.TextBox
		Me.BudgetV9 = New System.Windows.Forms.TextBox
		Me.BudgetV10 = New System.Windows.Forms.TextBox
		Me.BudgetV11 = New System.Windows.Forms.TextBox
		Me.BudgetV12 = New System.Windows.Forms.TextBox
		Me.Nove = New System.Windows.Forms.Label
		Me.Otto = New System.Windows.Forms.Label
		Me.Quattro = New System.Windows.Forms.Label
		Me.Cinque = New System.Windows.Forms.Label
		Me.Sei = New System.Windows.Forms.Label
		Me.Sette = New System.Windows.Forms.Label
		Me.Undici = New System.Windows.Forms.Label
		Me.Dodici = New System.Windows.Forms.Label
		Me.Dieci = New System.Windows.Forms.Label
		Me.Tre = New System.Windows.Forms.Label
		Me.Due = New System.Windows.Forms.Label
		Me.Uno = New System.Windows.Forms.Label
		Me.Label3 = New System.Windows.Forms.Label
		Me.BudgetVT = New System.Windows.Forms.TextBox
		Me.Label1 = New System.Windows.Forms.Label
		Me.BudgetTT = New System.Windows.Forms.TextBox
		Me.BudgetT2 = New System.Windows.Forms.TextBox
		Me.BudgetT1 = New System.Windows.Forms.TextBox
		Me.BudgetT4 = New System.Windows.Forms.TextBox
		Me.BudgetT3 = New System.Windows.Forms.TextBox
		Me.BudgetT6 = New System.Windows.Forms.TextBox
		Me.BudgetT5 = New System.Windows.Forms.TextBox
		Me.BudgetT8 = New System.Windows.Forms.TextBox
		Me.BudgetT9 = New System.Windows.Forms.TextBox
		Me.BudgetT10 = New System.Windows.Forms.TextBox
		Me.BudgetT11 = New System.Windows.Forms.TextBox
		Me.BudgetT12 = New System.Windows.Forms.TextBox
		Me.BudgetT7 = New System.Windows.Forms.TextBox
		Me.BudgetOT = New System.Windows.Forms.TextBox
		Me.BudgetO2 = New System.Windows.Forms.TextBox
		Me.BudgetO1 = New System.Windows.Forms.TextBox
		Me.BudgetO4 = New System.Windows.Forms.TextBox
		Me.BudgetO3 = New System.Windows.Forms.TextBox
		Me.BudgetO6 = New System.Windows.Forms.TextBox
		Me.BudgetO5 = New System.Windows.Forms.TextBox
		Me.BudgetO8 = New System.Windows.Forms.TextBox
		Me.BudgetO9 = New System.Windows.Forms.TextBox
		Me.BudgetO10 = New System.Windows.Forms.TextBox
		Me.BudgetO11 = New System.Windows.Forms.TextBox
		Me.BudgetO12 = New System.Windows.Forms.TextBox
		Me.BudgetO7 = New System.Windows.Forms.TextBox
		Me.Label2 = New System.Windows.Forms.Label
		Me.Label4 = New System.Windows.Forms.Label
		Me.SpesoTT = New System.Windows.Forms.TextBox
		Me.SpesoT2 = New System.Windows.Forms.TextBox
		Me.SpesoT1 = New System.Windows.Forms.TextBox
		Me.SpesoT4 = New System.Windows.Forms.TextBox
		Me.SpesoT3 = New System.Windows.Forms.TextBox
		Me.SpesoT6 = New System.Windows.Forms.TextBox
		Me.SpesoT5 = New System.Windows.Forms.TextBox
		Me.SpesoT8 = New System.Windows.Forms.TextBox
		Me.SpesoT9 = New System.Windows.Forms.TextBox
		Me.SpesoT10 = New System.Windows.Forms.TextBox
		Me.SpesoT11 = New System.Windows.Forms.TextBox
		Me.SpesoT12 = New System.Windows.Forms.TextBox
		Me.SpesoT7 = New System.Windows.Forms.TextBox
		Me.SpesoOT = New System.Windows.Forms.TextBox
		Me.SpesoO2 = New System.Windows.Forms.TextBox
		Me.SpesoO1 = New System.Windows.Forms.TextBox
		Me.SpesoO4 = New System.Windows.Forms.TextBox
		Me.SpesoO3 = New System.Windows.Forms.TextBox
		Me.SpesoO6 = New System.Windows.Forms.TextBox
		Me.SpesoO5 = New System.Windows.Forms.TextBox
		Me.SpesoO8 = New System.Windows.Forms.TextBox
		Me.SpesoO9 = New System.Windows.Forms.TextBox
		Me.SpesoO10 = New System.Windows.Forms.TextBox
		Me.SpesoO11 = New System.Windows.Forms.TextBox
		Me.SpesoO12 = New System.Windows.Forms.TextBox
		Me.SpesoO7 = New System.Windows.Forms.TextBox
		Me.SpesoVT = New System.Windows.Forms.TextBox
		Me.SpesoV10 = New System.Windows.Forms.TextBox
		Me.SpesoV1 = New System.Windows.Forms.TextBox
		Me.SpesoV2 = New System.Windows.Forms.TextBox
		Me.SpesoV3 = New System.Windows.Forms.TextBox
		Me.SpesoV4 = New System.Windows.Forms.TextBox
		Me.SpesoV5 = New System.Windows.Forms.TextBox
		Me.SpesoV6 = New System.Windows.Forms.TextBox
		Me.SpesoV7 = New System.Windows.Forms.TextBox
		Me.SpesoV8 = New System.Windows.Forms.TextBox
		Me.SpesoV9 = New System.Windows.Forms.TextBox
		Me.SpesoV11 = New System.Windows.Forms.TextBox
		Me.SpesoV12 = New System.Windows.Forms.TextBox
		Me.Label5 = New System.Windows.Forms.Label
		Me.Label6 = New System.Windows.Forms.Label
		Me.Label7 = New System.Windows.Forms.Label
		Me.Command8 = New System.Windows.Forms.Button
		Me.CheckBox2 = New System.Windows.Forms.CheckBox
		Me.Label10 = New System.Windows.Forms.Label
		Me.CheckBox1 = New System.Windows.Forms.CheckBox
		Me.Label8 = New System.Windows.Forms.Label
		Me.Label9 = New System.Windows.Forms.Label
		Me.RadioButton3 = New System.Windows.Forms.RadioButton
		Me.RadioButton2 = New System.Windows.Forms.RadioButton
		Me.DCBItem = New System.Windows.Forms.ComboBox
		Me.Command3 = New System.Windows.Forms.Button
		Me.GroupBox1 = New System.Windows.Forms.GroupBox
		Me.DcBitem1 = New System.Windows.Forms.ComboBox
		Me.GroupBox2 = New System.Windows.Forms.GroupBox
		CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.GroupBox1.SuspendLayout()
		Me.GroupBox2.SuspendLayout()
		Me.SuspendLayout()
		'
		'DataGrid1
		'
		Me.DataGrid1.AllowUserToAddRows = False
		Me.DataGrid1.AllowUserToDeleteRows = False
		Me.DataGrid1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
		Me.DataGrid1.Location = New System.Drawing.Point(3, 235)
		Me.DataGrid1.Name = "DataGrid1"
		Me.DataGrid1.RowHeadersWidth = 31
		Me.DataGrid1.RowTemplate.Height = 18
		Me.DataGrid1.Size = New System.Drawing.Size(1342, 374)
		Me.DataGrid1.TabIndex = 4
		'
		'Label21
		'
		Me.Label21.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
		Me.Label21.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label21.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label21.ForeColor = System.Drawing.Color.White
		Me.Label21.Location = New System.Drawing.Point(-43, 0)
		Me.Label21.Name = "Label21"
		Me.Label21.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label21.Size = New System.Drawing.Size(1434, 29)
		Me.Label21.TabIndex = 6
		Me.Label21.Text = "Budget"
		Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'Command4
		'
		Me.Command4.BackColor = System.Drawing.SystemColors.Control
		Me.Command4.Cursor = System.Windows.Forms.Cursors.Default
		Me.Command4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Command4.Image = CType(resources.GetObject("Command4.Image"), System.Drawing.Image)
		Me.Command4.Location = New System.Drawing.Point(3, 54)
		Me.Command4.Margin = New System.Windows.Forms.Padding(4)
		Me.Command4.Name = "Command4"
		Me.Command4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Command4.Size = New System.Drawing.Size(101, 49)
		Me.Command4.TabIndex = 8
		Me.Command4.TextAlign = System.Drawing.ContentAlignment.BottomCenter
		Me.Command4.UseVisualStyleBackColor = False
		'
		'BudgetV1
		'
		Me.BudgetV1.AcceptsReturn = True
		Me.BudgetV1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.BudgetV1.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.BudgetV1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.BudgetV1.Location = New System.Drawing.Point(330, 45)
		Me.BudgetV1.MaxLength = 0
		Me.BudgetV1.Name = "BudgetV1"
		Me.BudgetV1.ReadOnly = True
		Me.BudgetV1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BudgetV1.Size = New System.Drawing.Size(82, 20)
		Me.BudgetV1.TabIndex = 78
		Me.BudgetV1.TabStop = False
		Me.BudgetV1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'BudgetV2
		'
		Me.BudgetV2.AcceptsReturn = True
		Me.BudgetV2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.BudgetV2.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.BudgetV2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.BudgetV2.Location = New System.Drawing.Point(412, 45)
		Me.BudgetV2.MaxLength = 0
		Me.BudgetV2.Name = "BudgetV2"
		Me.BudgetV2.ReadOnly = True
		Me.BudgetV2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BudgetV2.Size = New System.Drawing.Size(82, 20)
		Me.BudgetV2.TabIndex = 77
		Me.BudgetV2.TabStop = False
		Me.BudgetV2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'BudgetV3
		'
		Me.BudgetV3.AcceptsReturn = True
		Me.BudgetV3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.BudgetV3.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.BudgetV3.ForeColor = System.Drawing.SystemColors.WindowText
		Me.BudgetV3.Location = New System.Drawing.Point(494, 45)
		Me.BudgetV3.MaxLength = 0
		Me.BudgetV3.Name = "BudgetV3"
		Me.BudgetV3.ReadOnly = True
		Me.BudgetV3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BudgetV3.Size = New System.Drawing.Size(82, 20)
		Me.BudgetV3.TabIndex = 76
		Me.BudgetV3.TabStop = False
		Me.BudgetV3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'BudgetV4
		'
		Me.BudgetV4.AcceptsReturn = True
		Me.BudgetV4.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.BudgetV4.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.BudgetV4.ForeColor = System.Drawing.SystemColors.WindowText
		Me.BudgetV4.Location = New System.Drawing.Point(576, 45)
		Me.BudgetV4.MaxLength = 0
		Me.BudgetV4.Name = "BudgetV4"
		Me.BudgetV4.ReadOnly = True
		Me.BudgetV4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BudgetV4.Size = New System.Drawing.Size(82, 20)
		Me.BudgetV4.TabIndex = 75
		Me.BudgetV4.TabStop = False
		Me.BudgetV4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'BudgetV5
		'
		Me.BudgetV5.AcceptsReturn = True
		Me.BudgetV5.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.BudgetV5.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.BudgetV5.ForeColor = System.Drawing.SystemColors.WindowText
		Me.BudgetV5.Location = New System.Drawing.Point(658, 45)
		Me.BudgetV5.MaxLength = 0
		Me.BudgetV5.Name = "BudgetV5"
		Me.BudgetV5.ReadOnly = True
		Me.BudgetV5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BudgetV5.Size = New System.Drawing.Size(82, 20)
		Me.BudgetV5.TabIndex = 74
		Me.BudgetV5.TabStop = False
		Me.BudgetV5.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'BudgetV6
		'
		Me.BudgetV6.AcceptsReturn = True
		Me.BudgetV6.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.BudgetV6.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.BudgetV6.ForeColor = System.Drawing.SystemColors.WindowText
		Me.BudgetV6.Location = New System.Drawing.Point(740, 45)
		Me.BudgetV6.MaxLength = 0
		Me.BudgetV6.Name = "BudgetV6"
		Me.BudgetV6.ReadOnly = True
		Me.BudgetV6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BudgetV6.Size = New System.Drawing.Size(82, 20)
		Me.BudgetV6.TabIndex = 73
		Me.BudgetV6.TabStop = False
		Me.BudgetV6.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'BudgetV7
		'
		Me.BudgetV7.AcceptsReturn = True
		Me.BudgetV7.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.BudgetV7.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.BudgetV7.ForeColor = System.Drawing.SystemColors.WindowText
		Me.BudgetV7.Location = New System.Drawing.Point(822, 45)
		Me.BudgetV7.MaxLength = 0
		Me.BudgetV7.Name = "BudgetV7"
		Me.BudgetV7.ReadOnly = True
		Me.BudgetV7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BudgetV7.Size = New System.Drawing.Size(82, 20)
		Me.BudgetV7.TabIndex = 72
		Me.BudgetV7.TabStop = False
		Me.BudgetV7.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'BudgetV8
		'
		Me.BudgetV8.AcceptsReturn = True
		Me.BudgetV8.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.BudgetV8.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.BudgetV8.ForeColor = System.Drawing.SystemColors.WindowText
		Me.BudgetV8.Location = New System.Drawing.Point(904, 45)
		Me.BudgetV8.MaxLength = 0
		Me.BudgetV8.Name = "BudgetV8"
		Me.BudgetV8.ReadOnly = True
		Me.BudgetV8.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BudgetV8.Size = New System.Drawing.Size(82, 20)
		Me.BudgetV8.TabIndex = 71
		Me.BudgetV8.TabStop = False
		Me.BudgetV8.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'BudgetV9
		'
		Me.BudgetV9.AcceptsReturn = True
		Me.BudgetV9.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.BudgetV9.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.BudgetV9.ForeColor = System.Drawing.SystemColors.WindowText
		Me.BudgetV9.Location = New System.Drawing.Point(986, 45)
		Me.BudgetV9.MaxLength = 0
		Me.BudgetV9.Name = "BudgetV9"
		Me.BudgetV9.ReadOnly = True
		Me.BudgetV9.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BudgetV9.Size = New System.Drawing.Size(82, 20)
		Me.BudgetV9.TabIndex = 70
		Me.BudgetV9.TabStop = False
		Me.BudgetV9.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'BudgetV10
		'
		Me.BudgetV10.AcceptsReturn = True
		Me.BudgetV10.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.BudgetV10.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.BudgetV10.ForeColor = System.Drawing.SystemColors.WindowText
		Me.BudgetV10.Location = New System.Drawing.Point(1068, 45)
		Me.BudgetV10.MaxLength = 0
		Me.BudgetV10.Name = "BudgetV10"
		Me.BudgetV10.ReadOnly = True
		Me.BudgetV10.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BudgetV10.Size = New System.Drawing.Size(82, 20)
		Me.BudgetV10.TabIndex = 79
		Me.BudgetV10.TabStop = False
		Me.BudgetV10.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'BudgetV11
		'
		Me.BudgetV11.AcceptsReturn = True
		Me.BudgetV11.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.BudgetV11.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.BudgetV11.ForeColor = System.Drawing.SystemColors.WindowText
		Me.BudgetV11.Location = New System.Drawing.Point(1150, 45)
		Me.BudgetV11.MaxLength = 0
		Me.BudgetV11.Name = "BudgetV11"
		Me.BudgetV11.ReadOnly = True
		Me.BudgetV11.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BudgetV11.Size = New System.Drawing.Size(82, 20)
		Me.BudgetV11.TabIndex = 69
		Me.BudgetV11.TabStop = False
		Me.BudgetV11.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'BudgetV12
		'
		Me.BudgetV12.AcceptsReturn = True
		Me.BudgetV12.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.BudgetV12.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.BudgetV12.ForeColor = System.Drawing.SystemColors.WindowText
		Me.BudgetV12.Location = New System.Drawing.Point(1232, 45)
		Me.BudgetV12.MaxLength = 0
		Me.BudgetV12.Name = "BudgetV12"
		Me.BudgetV12.ReadOnly = True
		Me.BudgetV12.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BudgetV12.Size = New System.Drawing.Size(82, 20)
		Me.BudgetV12.TabIndex = 68
		Me.BudgetV12.TabStop = False
		Me.BudgetV12.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'Nove
		'
		Me.Nove.BackColor = System.Drawing.SystemColors.Control
		Me.Nove.Cursor = System.Windows.Forms.Cursors.Default
		Me.Nove.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.Nove.Location = New System.Drawing.Point(986, 30)
		Me.Nove.Name = "Nove"
		Me.Nove.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Nove.Size = New System.Drawing.Size(82, 17)
		Me.Nove.TabIndex = 88
		Me.Nove.Text = "Set"
		Me.Nove.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'Otto
		'
		Me.Otto.BackColor = System.Drawing.SystemColors.Control
		Me.Otto.Cursor = System.Windows.Forms.Cursors.Default
		Me.Otto.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.Otto.Location = New System.Drawing.Point(904, 30)
		Me.Otto.Name = "Otto"
		Me.Otto.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Otto.Size = New System.Drawing.Size(82, 17)
		Me.Otto.TabIndex = 87
		Me.Otto.Text = "Ago"
		Me.Otto.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'Quattro
		'
		Me.Quattro.BackColor = System.Drawing.SystemColors.Control
		Me.Quattro.Cursor = System.Windows.Forms.Cursors.Default
		Me.Quattro.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.Quattro.Location = New System.Drawing.Point(576, 30)
		Me.Quattro.Name = "Quattro"
		Me.Quattro.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Quattro.Size = New System.Drawing.Size(82, 17)
		Me.Quattro.TabIndex = 86
		Me.Quattro.Text = "Apr"
		Me.Quattro.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'Cinque
		'
		Me.Cinque.BackColor = System.Drawing.SystemColors.Control
		Me.Cinque.Cursor = System.Windows.Forms.Cursors.Default
		Me.Cinque.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.Cinque.Location = New System.Drawing.Point(658, 30)
		Me.Cinque.Name = "Cinque"
		Me.Cinque.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Cinque.Size = New System.Drawing.Size(82, 17)
		Me.Cinque.TabIndex = 85
		Me.Cinque.Text = "Mag"
		Me.Cinque.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'Sei
		'
		Me.Sei.BackColor = System.Drawing.SystemColors.Control
		Me.Sei.Cursor = System.Windows.Forms.Cursors.Default
		Me.Sei.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.Sei.Location = New System.Drawing.Point(740, 30)
		Me.Sei.Name = "Sei"
		Me.Sei.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Sei.Size = New System.Drawing.Size(82, 17)
		Me.Sei.TabIndex = 84
		Me.Sei.Text = "Giu"
		Me.Sei.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'Sette
		'
		Me.Sette.BackColor = System.Drawing.SystemColors.Control
		Me.Sette.Cursor = System.Windows.Forms.Cursors.Default
		Me.Sette.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.Sette.Location = New System.Drawing.Point(822, 30)
		Me.Sette.Name = "Sette"
		Me.Sette.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Sette.Size = New System.Drawing.Size(82, 17)
		Me.Sette.TabIndex = 83
		Me.Sette.Text = "Lug"
		Me.Sette.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'Undici
		'
		Me.Undici.BackColor = System.Drawing.SystemColors.Control
		Me.Undici.Cursor = System.Windows.Forms.Cursors.Default
		Me.Undici.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.Undici.Location = New System.Drawing.Point(1150, 30)
		Me.Undici.Name = "Undici"
		Me.Undici.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Undici.Size = New System.Drawing.Size(82, 17)
		Me.Undici.TabIndex = 82
		Me.Undici.Text = "Nov"
		Me.Undici.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'Dodici
		'
		Me.Dodici.BackColor = System.Drawing.SystemColors.Control
		Me.Dodici.Cursor = System.Windows.Forms.Cursors.Default
		Me.Dodici.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.Dodici.Location = New System.Drawing.Point(1232, 30)
		Me.Dodici.Name = "Dodici"
		Me.Dodici.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Dodici.Size = New System.Drawing.Size(82, 17)
		Me.Dodici.TabIndex = 81
		Me.Dodici.Text = "Dic"
		Me.Dodici.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'Dieci
		'
		Me.Dieci.BackColor = System.Drawing.SystemColors.Control
		Me.Dieci.Cursor = System.Windows.Forms.Cursors.Default
		Me.Dieci.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.Dieci.Location = New System.Drawing.Point(1068, 30)
		Me.Dieci.Name = "Dieci"
		Me.Dieci.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Dieci.Size = New System.Drawing.Size(82, 17)
		Me.Dieci.TabIndex = 80
		Me.Dieci.Text = "Ott"
		Me.Dieci.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'Tre
		'
		Me.Tre.BackColor = System.Drawing.SystemColors.Control
		Me.Tre.Cursor = System.Windows.Forms.Cursors.Default
		Me.Tre.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.Tre.Location = New System.Drawing.Point(494, 30)
		Me.Tre.Name = "Tre"
		Me.Tre.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Tre.Size = New System.Drawing.Size(82, 17)
		Me.Tre.TabIndex = 67
		Me.Tre.Text = "Mar"
		Me.Tre.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'Due
		'
		Me.Due.BackColor = System.Drawing.SystemColors.Control
		Me.Due.Cursor = System.Windows.Forms.Cursors.Default
		Me.Due.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.Due.Location = New System.Drawing.Point(412, 30)
		Me.Due.Name = "Due"
		Me.Due.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Due.Size = New System.Drawing.Size(82, 17)
		Me.Due.TabIndex = 66
		Me.Due.Text = "Feb"
		Me.Due.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'Uno
		'
		Me.Uno.BackColor = System.Drawing.SystemColors.Control
		Me.Uno.Cursor = System.Windows.Forms.Cursors.Default
		Me.Uno.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.Uno.Location = New System.Drawing.Point(330, 30)
		Me.Uno.Name = "Uno"
		Me.Uno.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Uno.Size = New System.Drawing.Size(82, 17)
		Me.Uno.TabIndex = 65
		Me.Uno.Text = "Gen"
		Me.Uno.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'Label3
		'
		Me.Label3.BackColor = System.Drawing.SystemColors.Control
		Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.Label3.Location = New System.Drawing.Point(111, 48)
		Me.Label3.Name = "Label3"
		Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label3.Size = New System.Drawing.Size(87, 15)
		Me.Label3.TabIndex = 61
		Me.Label3.Text = "Budget Proventi"
		'
		'BudgetVT
		'
		Me.BudgetVT.AcceptsReturn = True
		Me.BudgetVT.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.BudgetVT.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.BudgetVT.ForeColor = System.Drawing.SystemColors.WindowText
		Me.BudgetVT.Location = New System.Drawing.Point(226, 45)
		Me.BudgetVT.MaxLength = 0
		Me.BudgetVT.Name = "BudgetVT"
		Me.BudgetVT.ReadOnly = True
		Me.BudgetVT.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BudgetVT.Size = New System.Drawing.Size(104, 20)
		Me.BudgetVT.TabIndex = 90
		Me.BudgetVT.TabStop = False
		Me.BudgetVT.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'Label1
		'
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.Label1.Location = New System.Drawing.Point(226, 30)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(104, 17)
		Me.Label1.TabIndex = 89
		Me.Label1.Text = "Totale"
		Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'BudgetTT
		'
		Me.BudgetTT.AcceptsReturn = True
		Me.BudgetTT.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.BudgetTT.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.BudgetTT.ForeColor = System.Drawing.SystemColors.WindowText
		Me.BudgetTT.Location = New System.Drawing.Point(226, 85)
		Me.BudgetTT.MaxLength = 0
		Me.BudgetTT.Name = "BudgetTT"
		Me.BudgetTT.ReadOnly = True
		Me.BudgetTT.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BudgetTT.Size = New System.Drawing.Size(104, 20)
		Me.BudgetTT.TabIndex = 103
		Me.BudgetTT.TabStop = False
		Me.BudgetTT.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'BudgetT2
		'
		Me.BudgetT2.AcceptsReturn = True
		Me.BudgetT2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.BudgetT2.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.BudgetT2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.BudgetT2.Location = New System.Drawing.Point(412, 85)
		Me.BudgetT2.MaxLength = 0
		Me.BudgetT2.Name = "BudgetT2"
		Me.BudgetT2.ReadOnly = True
		Me.BudgetT2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BudgetT2.Size = New System.Drawing.Size(82, 20)
		Me.BudgetT2.TabIndex = 102
		Me.BudgetT2.TabStop = False
		Me.BudgetT2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'BudgetT1
		'
		Me.BudgetT1.AcceptsReturn = True
		Me.BudgetT1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.BudgetT1.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.BudgetT1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.BudgetT1.Location = New System.Drawing.Point(330, 85)
		Me.BudgetT1.MaxLength = 0
		Me.BudgetT1.Name = "BudgetT1"
		Me.BudgetT1.ReadOnly = True
		Me.BudgetT1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BudgetT1.Size = New System.Drawing.Size(82, 20)
		Me.BudgetT1.TabIndex = 101
		Me.BudgetT1.TabStop = False
		Me.BudgetT1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'BudgetT4
		'
		Me.BudgetT4.AcceptsReturn = True
		Me.BudgetT4.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.BudgetT4.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.BudgetT4.ForeColor = System.Drawing.SystemColors.WindowText
		Me.BudgetT4.Location = New System.Drawing.Point(576, 85)
		Me.BudgetT4.MaxLength = 0
		Me.BudgetT4.Name = "BudgetT4"
		Me.BudgetT4.ReadOnly = True
		Me.BudgetT4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BudgetT4.Size = New System.Drawing.Size(82, 20)
		Me.BudgetT4.TabIndex = 100
		Me.BudgetT4.TabStop = False
		Me.BudgetT4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'BudgetT3
		'
		Me.BudgetT3.AcceptsReturn = True
		Me.BudgetT3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.BudgetT3.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.BudgetT3.ForeColor = System.Drawing.SystemColors.WindowText
		Me.BudgetT3.Location = New System.Drawing.Point(494, 85)
		Me.BudgetT3.MaxLength = 0
		Me.BudgetT3.Name = "BudgetT3"
		Me.BudgetT3.ReadOnly = True
		Me.BudgetT3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BudgetT3.Size = New System.Drawing.Size(82, 20)
		Me.BudgetT3.TabIndex = 99
		Me.BudgetT3.TabStop = False
		Me.BudgetT3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'BudgetT6
		'
		Me.BudgetT6.AcceptsReturn = True
		Me.BudgetT6.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.BudgetT6.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.BudgetT6.ForeColor = System.Drawing.SystemColors.WindowText
		Me.BudgetT6.Location = New System.Drawing.Point(740, 85)
		Me.BudgetT6.MaxLength = 0
		Me.BudgetT6.Name = "BudgetT6"
		Me.BudgetT6.ReadOnly = True
		Me.BudgetT6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BudgetT6.Size = New System.Drawing.Size(82, 20)
		Me.BudgetT6.TabIndex = 98
		Me.BudgetT6.TabStop = False
		Me.BudgetT6.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'BudgetT5
		'
		Me.BudgetT5.AcceptsReturn = True
		Me.BudgetT5.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.BudgetT5.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.BudgetT5.ForeColor = System.Drawing.SystemColors.WindowText
		Me.BudgetT5.Location = New System.Drawing.Point(658, 85)
		Me.BudgetT5.MaxLength = 0
		Me.BudgetT5.Name = "BudgetT5"
		Me.BudgetT5.ReadOnly = True
		Me.BudgetT5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BudgetT5.Size = New System.Drawing.Size(82, 20)
		Me.BudgetT5.TabIndex = 97
		Me.BudgetT5.TabStop = False
		Me.BudgetT5.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'BudgetT8
		'
		Me.BudgetT8.AcceptsReturn = True
		Me.BudgetT8.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.BudgetT8.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.BudgetT8.ForeColor = System.Drawing.SystemColors.WindowText
		Me.BudgetT8.Location = New System.Drawing.Point(904, 85)
		Me.BudgetT8.MaxLength = 0
		Me.BudgetT8.Name = "BudgetT8"
		Me.BudgetT8.ReadOnly = True
		Me.BudgetT8.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BudgetT8.Size = New System.Drawing.Size(82, 20)
		Me.BudgetT8.TabIndex = 96
		Me.BudgetT8.TabStop = False
		Me.BudgetT8.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'BudgetT9
		'
		Me.BudgetT9.AcceptsReturn = True
		Me.BudgetT9.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.BudgetT9.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.BudgetT9.ForeColor = System.Drawing.SystemColors.WindowText
		Me.BudgetT9.Location = New System.Drawing.Point(986, 85)
		Me.BudgetT9.MaxLength = 0
		Me.BudgetT9.Name = "BudgetT9"
		Me.BudgetT9.ReadOnly = True
		Me.BudgetT9.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BudgetT9.Size = New System.Drawing.Size(82, 20)
		Me.BudgetT9.TabIndex = 95
		Me.BudgetT9.TabStop = False
		Me.BudgetT9.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'BudgetT10
		'
		Me.BudgetT10.AcceptsReturn = True
		Me.BudgetT10.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.BudgetT10.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.BudgetT10.ForeColor = System.Drawing.SystemColors.WindowText
		Me.BudgetT10.Location = New System.Drawing.Point(1068, 85)
		Me.BudgetT10.MaxLength = 0
		Me.BudgetT10.Name = "BudgetT10"
		Me.BudgetT10.ReadOnly = True
		Me.BudgetT10.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BudgetT10.Size = New System.Drawing.Size(82, 20)
		Me.BudgetT10.TabIndex = 94
		Me.BudgetT10.TabStop = False
		Me.BudgetT10.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'BudgetT11
		'
		Me.BudgetT11.AcceptsReturn = True
		Me.BudgetT11.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.BudgetT11.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.BudgetT11.ForeColor = System.Drawing.SystemColors.WindowText
		Me.BudgetT11.Location = New System.Drawing.Point(1150, 85)
		Me.BudgetT11.MaxLength = 0
		Me.BudgetT11.Name = "BudgetT11"
		Me.BudgetT11.ReadOnly = True
		Me.BudgetT11.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BudgetT11.Size = New System.Drawing.Size(82, 20)
		Me.BudgetT11.TabIndex = 93
		Me.BudgetT11.TabStop = False
		Me.BudgetT11.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'BudgetT12
		'
		Me.BudgetT12.AcceptsReturn = True
		Me.BudgetT12.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.BudgetT12.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.BudgetT12.ForeColor = System.Drawing.SystemColors.WindowText
		Me.BudgetT12.Location = New System.Drawing.Point(1232, 85)
		Me.BudgetT12.MaxLength = 0
		Me.BudgetT12.Name = "BudgetT12"
		Me.BudgetT12.ReadOnly = True
		Me.BudgetT12.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BudgetT12.Size = New System.Drawing.Size(82, 20)
		Me.BudgetT12.TabIndex = 92
		Me.BudgetT12.TabStop = False
		Me.BudgetT12.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'BudgetT7
		'
		Me.BudgetT7.AcceptsReturn = True
		Me.BudgetT7.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.BudgetT7.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.BudgetT7.ForeColor = System.Drawing.SystemColors.WindowText
		Me.BudgetT7.Location = New System.Drawing.Point(822, 85)
		Me.BudgetT7.MaxLength = 0
		Me.BudgetT7.Name = "BudgetT7"
		Me.BudgetT7.ReadOnly = True
		Me.BudgetT7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BudgetT7.Size = New System.Drawing.Size(82, 20)
		Me.BudgetT7.TabIndex = 91
		Me.BudgetT7.TabStop = False
		Me.BudgetT7.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'BudgetOT
		'
		Me.BudgetOT.AcceptsReturn = True
		Me.BudgetOT.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.BudgetOT.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.BudgetOT.ForeColor = System.Drawing.SystemColors.WindowText
		Me.BudgetOT.Location = New System.Drawing.Point(226, 65)
		Me.BudgetOT.MaxLength = 0
		Me.BudgetOT.Name = "BudgetOT"
		Me.BudgetOT.ReadOnly = True
		Me.BudgetOT.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BudgetOT.Size = New System.Drawing.Size(104, 20)
		Me.BudgetOT.TabIndex = 103
		Me.BudgetOT.TabStop = False
		Me.BudgetOT.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'BudgetO2
		'
		Me.BudgetO2.AcceptsReturn = True
		Me.BudgetO2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.BudgetO2.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.BudgetO2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.BudgetO2.Location = New System.Drawing.Point(412, 65)
		Me.BudgetO2.MaxLength = 0
		Me.BudgetO2.Name = "BudgetO2"
		Me.BudgetO2.ReadOnly = True
		Me.BudgetO2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BudgetO2.Size = New System.Drawing.Size(82, 20)
		Me.BudgetO2.TabIndex = 102
		Me.BudgetO2.TabStop = False
		Me.BudgetO2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'BudgetO1
		'
		Me.BudgetO1.AcceptsReturn = True
		Me.BudgetO1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.BudgetO1.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.BudgetO1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.BudgetO1.Location = New System.Drawing.Point(330, 65)
		Me.BudgetO1.MaxLength = 0
		Me.BudgetO1.Name = "BudgetO1"
		Me.BudgetO1.ReadOnly = True
		Me.BudgetO1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BudgetO1.Size = New System.Drawing.Size(82, 20)
		Me.BudgetO1.TabIndex = 101
		Me.BudgetO1.TabStop = False
		Me.BudgetO1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'BudgetO4
		'
		Me.BudgetO4.AcceptsReturn = True
		Me.BudgetO4.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.BudgetO4.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.BudgetO4.ForeColor = System.Drawing.SystemColors.WindowText
		Me.BudgetO4.Location = New System.Drawing.Point(576, 65)
		Me.BudgetO4.MaxLength = 0
		Me.BudgetO4.Name = "BudgetO4"
		Me.BudgetO4.ReadOnly = True
		Me.BudgetO4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BudgetO4.Size = New System.Drawing.Size(82, 20)
		Me.BudgetO4.TabIndex = 100
		Me.BudgetO4.TabStop = False
		Me.BudgetO4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'BudgetO3
		'
		Me.BudgetO3.AcceptsReturn = True
		Me.BudgetO3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.BudgetO3.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.BudgetO3.ForeColor = System.Drawing.SystemColors.WindowText
		Me.BudgetO3.Location = New System.Drawing.Point(494, 65)
		Me.BudgetO3.MaxLength = 0
		Me.BudgetO3.Name = "BudgetO3"
		Me.BudgetO3.ReadOnly = True
		Me.BudgetO3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BudgetO3.Size = New System.Drawing.Size(82, 20)
		Me.BudgetO3.TabIndex = 99
		Me.BudgetO3.TabStop = False
		Me.BudgetO3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'BudgetO6
		'
		Me.BudgetO6.AcceptsReturn = True
		Me.BudgetO6.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.BudgetO6.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.BudgetO6.ForeColor = System.Drawing.SystemColors.WindowText
		Me.BudgetO6.Location = New System.Drawing.Point(740, 65)
		Me.BudgetO6.MaxLength = 0
		Me.BudgetO6.Name = "BudgetO6"
		Me.BudgetO6.ReadOnly = True
		Me.BudgetO6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BudgetO6.Size = New System.Drawing.Size(82, 20)
		Me.BudgetO6.TabIndex = 98
		Me.BudgetO6.TabStop = False
		Me.BudgetO6.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'BudgetO5
		'
		Me.BudgetO5.AcceptsReturn = True
		Me.BudgetO5.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.BudgetO5.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.BudgetO5.ForeColor = System.Drawing.SystemColors.WindowText
		Me.BudgetO5.Location = New System.Drawing.Point(658, 65)
		Me.BudgetO5.MaxLength = 0
		Me.BudgetO5.Name = "BudgetO5"
		Me.BudgetO5.ReadOnly = True
		Me.BudgetO5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BudgetO5.Size = New System.Drawing.Size(82, 20)
		Me.BudgetO5.TabIndex = 97
		Me.BudgetO5.TabStop = False
		Me.BudgetO5.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'BudgetO8
		'
		Me.BudgetO8.AcceptsReturn = True
		Me.BudgetO8.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.BudgetO8.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.BudgetO8.ForeColor = System.Drawing.SystemColors.WindowText
		Me.BudgetO8.Location = New System.Drawing.Point(904, 65)
		Me.BudgetO8.MaxLength = 0
		Me.BudgetO8.Name = "BudgetO8"
		Me.BudgetO8.ReadOnly = True
		Me.BudgetO8.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BudgetO8.Size = New System.Drawing.Size(82, 20)
		Me.BudgetO8.TabIndex = 96
		Me.BudgetO8.TabStop = False
		Me.BudgetO8.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'BudgetO9
		'
		Me.BudgetO9.AcceptsReturn = True
		Me.BudgetO9.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.BudgetO9.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.BudgetO9.ForeColor = System.Drawing.SystemColors.WindowText
		Me.BudgetO9.Location = New System.Drawing.Point(986, 65)
		Me.BudgetO9.MaxLength = 0
		Me.BudgetO9.Name = "BudgetO9"
		Me.BudgetO9.ReadOnly = True
		Me.BudgetO9.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BudgetO9.Size = New System.Drawing.Size(82, 20)
		Me.BudgetO9.TabIndex = 95
		Me.BudgetO9.TabStop = False
		Me.BudgetO9.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'BudgetO10
		'
		Me.BudgetO10.AcceptsReturn = True
		Me.BudgetO10.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.BudgetO10.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.BudgetO10.ForeColor = System.Drawing.SystemColors.WindowText
		Me.BudgetO10.Location = New System.Drawing.Point(1068, 65)
		Me.BudgetO10.MaxLength = 0
		Me.BudgetO10.Name = "BudgetO10"
		Me.BudgetO10.ReadOnly = True
		Me.BudgetO10.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BudgetO10.Size = New System.Drawing.Size(82, 20)
		Me.BudgetO10.TabIndex = 94
		Me.BudgetO10.TabStop = False
		Me.BudgetO10.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'BudgetO11
		'
		Me.BudgetO11.AcceptsReturn = True
		Me.BudgetO11.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.BudgetO11.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.BudgetO11.ForeColor = System.Drawing.SystemColors.WindowText
		Me.BudgetO11.Location = New System.Drawing.Point(1150, 65)
		Me.BudgetO11.MaxLength = 0
		Me.BudgetO11.Name = "BudgetO11"
		Me.BudgetO11.ReadOnly = True
		Me.BudgetO11.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BudgetO11.Size = New System.Drawing.Size(82, 20)
		Me.BudgetO11.TabIndex = 93
		Me.BudgetO11.TabStop = False
		Me.BudgetO11.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'BudgetO12
		'
		Me.BudgetO12.AcceptsReturn = True
		Me.BudgetO12.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.BudgetO12.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.BudgetO12.ForeColor = System.Drawing.SystemColors.WindowText
		Me.BudgetO12.Location = New System.Drawing.Point(1232, 65)
		Me.BudgetO12.MaxLength = 0
		Me.BudgetO12.Name = "BudgetO12"
		Me.BudgetO12.ReadOnly = True
		Me.BudgetO12.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BudgetO12.Size = New System.Drawing.Size(82, 20)
		Me.BudgetO12.TabIndex = 92
		Me.BudgetO12.TabStop = False
		Me.BudgetO12.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'BudgetO7
		'
		Me.BudgetO7.AcceptsReturn = True
		Me.BudgetO7.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.BudgetO7.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.BudgetO7.ForeColor = System.Drawing.SystemColors.WindowText
		Me.BudgetO7.Location = New System.Drawing.Point(822, 65)
		Me.BudgetO7.MaxLength = 0
		Me.BudgetO7.Name = "BudgetO7"
		Me.BudgetO7.ReadOnly = True
		Me.BudgetO7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BudgetO7.Size = New System.Drawing.Size(82, 20)
		Me.BudgetO7.TabIndex = 91
		Me.BudgetO7.TabStop = False
		Me.BudgetO7.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'Label2
		'
		Me.Label2.BackColor = System.Drawing.SystemColors.Control
		Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.Label2.Location = New System.Drawing.Point(111, 68)
		Me.Label2.Name = "Label2"
		Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label2.Size = New System.Drawing.Size(87, 15)
		Me.Label2.TabIndex = 104
		Me.Label2.Text = "Budget Oneri"
		'
		'Label4
		'
		Me.Label4.BackColor = System.Drawing.SystemColors.Control
		Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.Label4.Location = New System.Drawing.Point(111, 88)
		Me.Label4.Name = "Label4"
		Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label4.Size = New System.Drawing.Size(109, 15)
		Me.Label4.TabIndex = 105
		Me.Label4.Text = "Risultato Gestione"
		'
		'SpesoTT
		'
		Me.SpesoTT.AcceptsReturn = True
		Me.SpesoTT.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.SpesoTT.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.SpesoTT.ForeColor = System.Drawing.SystemColors.WindowText
		Me.SpesoTT.Location = New System.Drawing.Point(226, 151)
		Me.SpesoTT.MaxLength = 0
		Me.SpesoTT.Name = "SpesoTT"
		Me.SpesoTT.ReadOnly = True
		Me.SpesoTT.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.SpesoTT.Size = New System.Drawing.Size(104, 20)
		Me.SpesoTT.TabIndex = 181
		Me.SpesoTT.TabStop = False
		Me.SpesoTT.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'SpesoT2
		'
		Me.SpesoT2.AcceptsReturn = True
		Me.SpesoT2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.SpesoT2.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.SpesoT2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.SpesoT2.Location = New System.Drawing.Point(412, 151)
		Me.SpesoT2.MaxLength = 0
		Me.SpesoT2.Name = "SpesoT2"
		Me.SpesoT2.ReadOnly = True
		Me.SpesoT2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.SpesoT2.Size = New System.Drawing.Size(82, 20)
		Me.SpesoT2.TabIndex = 179
		Me.SpesoT2.TabStop = False
		Me.SpesoT2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'SpesoT1
		'
		Me.SpesoT1.AcceptsReturn = True
		Me.SpesoT1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.SpesoT1.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.SpesoT1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.SpesoT1.Location = New System.Drawing.Point(330, 151)
		Me.SpesoT1.MaxLength = 0
		Me.SpesoT1.Name = "SpesoT1"
		Me.SpesoT1.ReadOnly = True
		Me.SpesoT1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.SpesoT1.Size = New System.Drawing.Size(82, 20)
		Me.SpesoT1.TabIndex = 177
		Me.SpesoT1.TabStop = False
		Me.SpesoT1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'SpesoT4
		'
		Me.SpesoT4.AcceptsReturn = True
		Me.SpesoT4.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.SpesoT4.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.SpesoT4.ForeColor = System.Drawing.SystemColors.WindowText
		Me.SpesoT4.Location = New System.Drawing.Point(576, 151)
		Me.SpesoT4.MaxLength = 0
		Me.SpesoT4.Name = "SpesoT4"
		Me.SpesoT4.ReadOnly = True
		Me.SpesoT4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.SpesoT4.Size = New System.Drawing.Size(82, 20)
		Me.SpesoT4.TabIndex = 175
		Me.SpesoT4.TabStop = False
		Me.SpesoT4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'SpesoT3
		'
		Me.SpesoT3.AcceptsReturn = True
		Me.SpesoT3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.SpesoT3.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.SpesoT3.ForeColor = System.Drawing.SystemColors.WindowText
		Me.SpesoT3.Location = New System.Drawing.Point(494, 151)
		Me.SpesoT3.MaxLength = 0
		Me.SpesoT3.Name = "SpesoT3"
		Me.SpesoT3.ReadOnly = True
		Me.SpesoT3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.SpesoT3.Size = New System.Drawing.Size(82, 20)
		Me.SpesoT3.TabIndex = 173
		Me.SpesoT3.TabStop = False
		Me.SpesoT3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'SpesoT6
		'
		Me.SpesoT6.AcceptsReturn = True
		Me.SpesoT6.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.SpesoT6.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.SpesoT6.ForeColor = System.Drawing.SystemColors.WindowText
		Me.SpesoT6.Location = New System.Drawing.Point(740, 151)
		Me.SpesoT6.MaxLength = 0
		Me.SpesoT6.Name = "SpesoT6"
		Me.SpesoT6.ReadOnly = True
		Me.SpesoT6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.SpesoT6.Size = New System.Drawing.Size(82, 20)
		Me.SpesoT6.TabIndex = 170
		Me.SpesoT6.TabStop = False
		Me.SpesoT6.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'SpesoT5
		'
		Me.SpesoT5.AcceptsReturn = True
		Me.SpesoT5.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.SpesoT5.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.SpesoT5.ForeColor = System.Drawing.SystemColors.WindowText
		Me.SpesoT5.Location = New System.Drawing.Point(658, 151)
		Me.SpesoT5.MaxLength = 0
		Me.SpesoT5.Name = "SpesoT5"
		Me.SpesoT5.ReadOnly = True
		Me.SpesoT5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.SpesoT5.Size = New System.Drawing.Size(82, 20)
		Me.SpesoT5.TabIndex = 169
		Me.SpesoT5.TabStop = False
		Me.SpesoT5.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'SpesoT8
		'
		Me.SpesoT8.AcceptsReturn = True
		Me.SpesoT8.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.SpesoT8.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.SpesoT8.ForeColor = System.Drawing.SystemColors.WindowText
		Me.SpesoT8.Location = New System.Drawing.Point(904, 151)
		Me.SpesoT8.MaxLength = 0
		Me.SpesoT8.Name = "SpesoT8"
		Me.SpesoT8.ReadOnly = True
		Me.SpesoT8.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.SpesoT8.Size = New System.Drawing.Size(82, 20)
		Me.SpesoT8.TabIndex = 166
		Me.SpesoT8.TabStop = False
		Me.SpesoT8.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'SpesoT9
		'
		Me.SpesoT9.AcceptsReturn = True
		Me.SpesoT9.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.SpesoT9.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.SpesoT9.ForeColor = System.Drawing.SystemColors.WindowText
		Me.SpesoT9.Location = New System.Drawing.Point(986, 151)
		Me.SpesoT9.MaxLength = 0
		Me.SpesoT9.Name = "SpesoT9"
		Me.SpesoT9.ReadOnly = True
		Me.SpesoT9.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.SpesoT9.Size = New System.Drawing.Size(82, 20)
		Me.SpesoT9.TabIndex = 164
		Me.SpesoT9.TabStop = False
		Me.SpesoT9.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'SpesoT10
		'
		Me.SpesoT10.AcceptsReturn = True
		Me.SpesoT10.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.SpesoT10.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.SpesoT10.ForeColor = System.Drawing.SystemColors.WindowText
		Me.SpesoT10.Location = New System.Drawing.Point(1068, 151)
		Me.SpesoT10.MaxLength = 0
		Me.SpesoT10.Name = "SpesoT10"
		Me.SpesoT10.ReadOnly = True
		Me.SpesoT10.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.SpesoT10.Size = New System.Drawing.Size(82, 20)
		Me.SpesoT10.TabIndex = 162
		Me.SpesoT10.TabStop = False
		Me.SpesoT10.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'SpesoT11
		'
		Me.SpesoT11.AcceptsReturn = True
		Me.SpesoT11.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.SpesoT11.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.SpesoT11.ForeColor = System.Drawing.SystemColors.WindowText
		Me.SpesoT11.Location = New System.Drawing.Point(1150, 151)
		Me.SpesoT11.MaxLength = 0
		Me.SpesoT11.Name = "SpesoT11"
		Me.SpesoT11.ReadOnly = True
		Me.SpesoT11.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.SpesoT11.Size = New System.Drawing.Size(82, 20)
		Me.SpesoT11.TabIndex = 160
		Me.SpesoT11.TabStop = False
		Me.SpesoT11.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'SpesoT12
		'
		Me.SpesoT12.AcceptsReturn = True
		Me.SpesoT12.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.SpesoT12.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.SpesoT12.ForeColor = System.Drawing.SystemColors.WindowText
		Me.SpesoT12.Location = New System.Drawing.Point(1232, 151)
		Me.SpesoT12.MaxLength = 0
		Me.SpesoT12.Name = "SpesoT12"
		Me.SpesoT12.ReadOnly = True
		Me.SpesoT12.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.SpesoT12.Size = New System.Drawing.Size(82, 20)
		Me.SpesoT12.TabIndex = 158
		Me.SpesoT12.TabStop = False
		Me.SpesoT12.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'SpesoT7
		'
		Me.SpesoT7.AcceptsReturn = True
		Me.SpesoT7.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.SpesoT7.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.SpesoT7.ForeColor = System.Drawing.SystemColors.WindowText
		Me.SpesoT7.Location = New System.Drawing.Point(822, 151)
		Me.SpesoT7.MaxLength = 0
		Me.SpesoT7.Name = "SpesoT7"
		Me.SpesoT7.ReadOnly = True
		Me.SpesoT7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.SpesoT7.Size = New System.Drawing.Size(82, 20)
		Me.SpesoT7.TabIndex = 157
		Me.SpesoT7.TabStop = False
		Me.SpesoT7.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'SpesoOT
		'
		Me.SpesoOT.AcceptsReturn = True
		Me.SpesoOT.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.SpesoOT.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.SpesoOT.ForeColor = System.Drawing.SystemColors.WindowText
		Me.SpesoOT.Location = New System.Drawing.Point(226, 131)
		Me.SpesoOT.MaxLength = 0
		Me.SpesoOT.Name = "SpesoOT"
		Me.SpesoOT.ReadOnly = True
		Me.SpesoOT.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.SpesoOT.Size = New System.Drawing.Size(104, 20)
		Me.SpesoOT.TabIndex = 180
		Me.SpesoOT.TabStop = False
		Me.SpesoOT.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'SpesoO2
		'
		Me.SpesoO2.AcceptsReturn = True
		Me.SpesoO2.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.SpesoO2.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.SpesoO2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.SpesoO2.Location = New System.Drawing.Point(412, 131)
		Me.SpesoO2.MaxLength = 0
		Me.SpesoO2.Name = "SpesoO2"
		Me.SpesoO2.ReadOnly = True
		Me.SpesoO2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.SpesoO2.Size = New System.Drawing.Size(82, 20)
		Me.SpesoO2.TabIndex = 178
		Me.SpesoO2.TabStop = False
		Me.SpesoO2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'SpesoO1
		'
		Me.SpesoO1.AcceptsReturn = True
		Me.SpesoO1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.SpesoO1.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.SpesoO1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.SpesoO1.Location = New System.Drawing.Point(330, 131)
		Me.SpesoO1.MaxLength = 0
		Me.SpesoO1.Name = "SpesoO1"
		Me.SpesoO1.ReadOnly = True
		Me.SpesoO1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.SpesoO1.Size = New System.Drawing.Size(82, 20)
		Me.SpesoO1.TabIndex = 176
		Me.SpesoO1.TabStop = False
		Me.SpesoO1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'SpesoO4
		'
		Me.SpesoO4.AcceptsReturn = True
		Me.SpesoO4.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.SpesoO4.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.SpesoO4.ForeColor = System.Drawing.SystemColors.WindowText
		Me.SpesoO4.Location = New System.Drawing.Point(576, 131)
		Me.SpesoO4.MaxLength = 0
		Me.SpesoO4.Name = "SpesoO4"
		Me.SpesoO4.ReadOnly = True
		Me.SpesoO4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.SpesoO4.Size = New System.Drawing.Size(82, 20)
		Me.SpesoO4.TabIndex = 174
		Me.SpesoO4.TabStop = False
		Me.SpesoO4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'SpesoO3
		'
		Me.SpesoO3.AcceptsReturn = True
		Me.SpesoO3.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.SpesoO3.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.SpesoO3.ForeColor = System.Drawing.SystemColors.WindowText
		Me.SpesoO3.Location = New System.Drawing.Point(494, 131)
		Me.SpesoO3.MaxLength = 0
		Me.SpesoO3.Name = "SpesoO3"
		Me.SpesoO3.ReadOnly = True
		Me.SpesoO3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.SpesoO3.Size = New System.Drawing.Size(82, 20)
		Me.SpesoO3.TabIndex = 172
		Me.SpesoO3.TabStop = False
		Me.SpesoO3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'SpesoO6
		'
		Me.SpesoO6.AcceptsReturn = True
		Me.SpesoO6.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.SpesoO6.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.SpesoO6.ForeColor = System.Drawing.SystemColors.WindowText
		Me.SpesoO6.Location = New System.Drawing.Point(740, 131)
		Me.SpesoO6.MaxLength = 0
		Me.SpesoO6.Name = "SpesoO6"
		Me.SpesoO6.ReadOnly = True
		Me.SpesoO6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.SpesoO6.Size = New System.Drawing.Size(82, 20)
		Me.SpesoO6.TabIndex = 171
		Me.SpesoO6.TabStop = False
		Me.SpesoO6.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'SpesoO5
		'
		Me.SpesoO5.AcceptsReturn = True
		Me.SpesoO5.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.SpesoO5.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.SpesoO5.ForeColor = System.Drawing.SystemColors.WindowText
		Me.SpesoO5.Location = New System.Drawing.Point(658, 131)
		Me.SpesoO5.MaxLength = 0
		Me.SpesoO5.Name = "SpesoO5"
		Me.SpesoO5.ReadOnly = True
		Me.SpesoO5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.SpesoO5.Size = New System.Drawing.Size(82, 20)
		Me.SpesoO5.TabIndex = 168
		Me.SpesoO5.TabStop = False
		Me.SpesoO5.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'SpesoO8
		'
		Me.SpesoO8.AcceptsReturn = True
		Me.SpesoO8.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.SpesoO8.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.SpesoO8.ForeColor = System.Drawing.SystemColors.WindowText
		Me.SpesoO8.Location = New System.Drawing.Point(904, 131)
		Me.SpesoO8.MaxLength = 0
		Me.SpesoO8.Name = "SpesoO8"
		Me.SpesoO8.ReadOnly = True
		Me.SpesoO8.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.SpesoO8.Size = New System.Drawing.Size(82, 20)
		Me.SpesoO8.TabIndex = 167
		Me.SpesoO8.TabStop = False
		Me.SpesoO8.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'SpesoO9
		'
		Me.SpesoO9.AcceptsReturn = True
		Me.SpesoO9.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.SpesoO9.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.SpesoO9.ForeColor = System.Drawing.SystemColors.WindowText
		Me.SpesoO9.Location = New System.Drawing.Point(986, 131)
		Me.SpesoO9.MaxLength = 0
		Me.SpesoO9.Name = "SpesoO9"
		Me.SpesoO9.ReadOnly = True
		Me.SpesoO9.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.SpesoO9.Size = New System.Drawing.Size(82, 20)
		Me.SpesoO9.TabIndex = 165
		Me.SpesoO9.TabStop = False
		Me.SpesoO9.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'SpesoO10
		'
		Me.SpesoO10.AcceptsReturn = True
		Me.SpesoO10.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.SpesoO10.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.SpesoO10.ForeColor = System.Drawing.SystemColors.WindowText
		Me.SpesoO10.Location = New System.Drawing.Point(1068, 131)
		Me.SpesoO10.MaxLength = 0
		Me.SpesoO10.Name = "SpesoO10"
		Me.SpesoO10.ReadOnly = True
		Me.SpesoO10.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.SpesoO10.Size = New System.Drawing.Size(82, 20)
		Me.SpesoO10.TabIndex = 163
		Me.SpesoO10.TabStop = False
		Me.SpesoO10.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'SpesoO11
		'
		Me.SpesoO11.AcceptsReturn = True
		Me.SpesoO11.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.SpesoO11.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.SpesoO11.ForeColor = System.Drawing.SystemColors.WindowText
		Me.SpesoO11.Location = New System.Drawing.Point(1150, 131)
		Me.SpesoO11.MaxLength = 0
		Me.SpesoO11.Name = "SpesoO11"
		Me.SpesoO11.ReadOnly = True
		Me.SpesoO11.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.SpesoO11.Size = New System.Drawing.Size(82, 20)
		Me.SpesoO11.TabIndex = 161
		Me.SpesoO11.TabStop = False
		Me.SpesoO11.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'SpesoO12
		'
		Me.SpesoO12.AcceptsReturn = True
		Me.SpesoO12.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.SpesoO12.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.SpesoO12.ForeColor = System.Drawing.SystemColors.WindowText
		Me.SpesoO12.Location = New System.Drawing.Point(1232, 131)
		Me.SpesoO12.MaxLength = 0
		Me.SpesoO12.Name = "SpesoO12"
		Me.SpesoO12.ReadOnly = True
		Me.SpesoO12.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.SpesoO12.Size = New System.Drawing.Size(82, 20)
		Me.SpesoO12.TabIndex = 159
		Me.SpesoO12.TabStop = False
		Me.SpesoO12.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'SpesoO7
		'
		Me.SpesoO7.AcceptsReturn = True
		Me.SpesoO7.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.SpesoO7.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.SpesoO7.ForeColor = System.Drawing.SystemColors.WindowText
		Me.SpesoO7.Location = New System.Drawing.Point(822, 131)
		Me.SpesoO7.MaxLength = 0
		Me.SpesoO7.Name = "SpesoO7"
		Me.SpesoO7.ReadOnly = True
		Me.SpesoO7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.SpesoO7.Size = New System.Drawing.Size(82, 20)
		Me.SpesoO7.TabIndex = 156
		Me.SpesoO7.TabStop = False
		Me.SpesoO7.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'SpesoVT
		'
		Me.SpesoVT.AcceptsReturn = True
		Me.SpesoVT.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.SpesoVT.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.SpesoVT.ForeColor = System.Drawing.SystemColors.WindowText
		Me.SpesoVT.Location = New System.Drawing.Point(226, 111)
		Me.SpesoVT.MaxLength = 0
		Me.SpesoVT.Name = "SpesoVT"
		Me.SpesoVT.ReadOnly = True
		Me.SpesoVT.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.SpesoVT.Size = New System.Drawing.Size(104, 20)
		Me.SpesoVT.TabIndex = 155
		Me.SpesoVT.TabStop = False
		Me.SpesoVT.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'SpesoV10
		'
		Me.SpesoV10.AcceptsReturn = True
		Me.SpesoV10.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.SpesoV10.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.SpesoV10.ForeColor = System.Drawing.SystemColors.WindowText
		Me.SpesoV10.Location = New System.Drawing.Point(1068, 111)
		Me.SpesoV10.MaxLength = 0
		Me.SpesoV10.Name = "SpesoV10"
		Me.SpesoV10.ReadOnly = True
		Me.SpesoV10.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.SpesoV10.Size = New System.Drawing.Size(82, 20)
		Me.SpesoV10.TabIndex = 154
		Me.SpesoV10.TabStop = False
		Me.SpesoV10.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'SpesoV1
		'
		Me.SpesoV1.AcceptsReturn = True
		Me.SpesoV1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.SpesoV1.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.SpesoV1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.SpesoV1.Location = New System.Drawing.Point(330, 111)
		Me.SpesoV1.MaxLength = 0
		Me.SpesoV1.Name = "SpesoV1"
		Me.SpesoV1.ReadOnly = True
		Me.SpesoV1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.SpesoV1.Size = New System.Drawing.Size(82, 20)
		Me.SpesoV1.TabIndex = 153
		Me.SpesoV1.TabStop = False
		Me.SpesoV1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'SpesoV2
		'
		Me.SpesoV2.AcceptsReturn = True
		Me.SpesoV2.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.SpesoV2.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.SpesoV2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.SpesoV2.Location = New System.Drawing.Point(412, 111)
		Me.SpesoV2.MaxLength = 0
		Me.SpesoV2.Name = "SpesoV2"
		Me.SpesoV2.ReadOnly = True
		Me.SpesoV2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.SpesoV2.Size = New System.Drawing.Size(82, 20)
		Me.SpesoV2.TabIndex = 152
		Me.SpesoV2.TabStop = False
		Me.SpesoV2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'SpesoV3
		'
		Me.SpesoV3.AcceptsReturn = True
		Me.SpesoV3.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.SpesoV3.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.SpesoV3.ForeColor = System.Drawing.SystemColors.WindowText
		Me.SpesoV3.Location = New System.Drawing.Point(494, 111)
		Me.SpesoV3.MaxLength = 0
		Me.SpesoV3.Name = "SpesoV3"
		Me.SpesoV3.ReadOnly = True
		Me.SpesoV3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.SpesoV3.Size = New System.Drawing.Size(82, 20)
		Me.SpesoV3.TabIndex = 151
		Me.SpesoV3.TabStop = False
		Me.SpesoV3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'SpesoV4
		'
		Me.SpesoV4.AcceptsReturn = True
		Me.SpesoV4.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.SpesoV4.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.SpesoV4.ForeColor = System.Drawing.SystemColors.WindowText
		Me.SpesoV4.Location = New System.Drawing.Point(576, 111)
		Me.SpesoV4.MaxLength = 0
		Me.SpesoV4.Name = "SpesoV4"
		Me.SpesoV4.ReadOnly = True
		Me.SpesoV4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.SpesoV4.Size = New System.Drawing.Size(82, 20)
		Me.SpesoV4.TabIndex = 150
		Me.SpesoV4.TabStop = False
		Me.SpesoV4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'SpesoV5
		'
		Me.SpesoV5.AcceptsReturn = True
		Me.SpesoV5.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.SpesoV5.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.SpesoV5.ForeColor = System.Drawing.SystemColors.WindowText
		Me.SpesoV5.Location = New System.Drawing.Point(658, 111)
		Me.SpesoV5.MaxLength = 0
		Me.SpesoV5.Name = "SpesoV5"
		Me.SpesoV5.ReadOnly = True
		Me.SpesoV5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.SpesoV5.Size = New System.Drawing.Size(82, 20)
		Me.SpesoV5.TabIndex = 149
		Me.SpesoV5.TabStop = False
		Me.SpesoV5.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'SpesoV6
		'
		Me.SpesoV6.AcceptsReturn = True
		Me.SpesoV6.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.SpesoV6.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.SpesoV6.ForeColor = System.Drawing.SystemColors.WindowText
		Me.SpesoV6.Location = New System.Drawing.Point(740, 111)
		Me.SpesoV6.MaxLength = 0
		Me.SpesoV6.Name = "SpesoV6"
		Me.SpesoV6.ReadOnly = True
		Me.SpesoV6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.SpesoV6.Size = New System.Drawing.Size(82, 20)
		Me.SpesoV6.TabIndex = 148
		Me.SpesoV6.TabStop = False
		Me.SpesoV6.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'SpesoV7
		'
		Me.SpesoV7.AcceptsReturn = True
		Me.SpesoV7.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.SpesoV7.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.SpesoV7.ForeColor = System.Drawing.SystemColors.WindowText
		Me.SpesoV7.Location = New System.Drawing.Point(822, 111)
		Me.SpesoV7.MaxLength = 0
		Me.SpesoV7.Name = "SpesoV7"
		Me.SpesoV7.ReadOnly = True
		Me.SpesoV7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.SpesoV7.Size = New System.Drawing.Size(82, 20)
		Me.SpesoV7.TabIndex = 147
		Me.SpesoV7.TabStop = False
		Me.SpesoV7.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'SpesoV8
		'
		Me.SpesoV8.AcceptsReturn = True
		Me.SpesoV8.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.SpesoV8.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.SpesoV8.ForeColor = System.Drawing.SystemColors.WindowText
		Me.SpesoV8.Location = New System.Drawing.Point(904, 111)
		Me.SpesoV8.MaxLength = 0
		Me.SpesoV8.Name = "SpesoV8"
		Me.SpesoV8.ReadOnly = True
		Me.SpesoV8.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.SpesoV8.Size = New System.Drawing.Size(82, 20)
		Me.SpesoV8.TabIndex = 146
		Me.SpesoV8.TabStop = False
		Me.SpesoV8.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'SpesoV9
		'
		Me.SpesoV9.AcceptsReturn = True
		Me.SpesoV9.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.SpesoV9.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.SpesoV9.ForeColor = System.Drawing.SystemColors.WindowText
		Me.SpesoV9.Location = New System.Drawing.Point(986, 111)
		Me.SpesoV9.MaxLength = 0
		Me.SpesoV9.Name = "SpesoV9"
		Me.SpesoV9.ReadOnly = True
		Me.SpesoV9.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.SpesoV9.Size = New System.Drawing.Size(82, 20)
		Me.SpesoV9.TabIndex = 145
		Me.SpesoV9.TabStop = False
		Me.SpesoV9.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'SpesoV11
		'
		Me.SpesoV11.AcceptsReturn = True
		Me.SpesoV11.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.SpesoV11.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.SpesoV11.ForeColor = System.Drawing.SystemColors.WindowText
		Me.SpesoV11.Location = New System.Drawing.Point(1150, 111)
		Me.SpesoV11.MaxLength = 0
		Me.SpesoV11.Name = "SpesoV11"
		Me.SpesoV11.ReadOnly = True
		Me.SpesoV11.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.SpesoV11.Size = New System.Drawing.Size(82, 20)
		Me.SpesoV11.TabIndex = 144
		Me.SpesoV11.TabStop = False
		Me.SpesoV11.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'SpesoV12
		'
		Me.SpesoV12.AcceptsReturn = True
		Me.SpesoV12.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.SpesoV12.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.SpesoV12.ForeColor = System.Drawing.SystemColors.WindowText
		Me.SpesoV12.Location = New System.Drawing.Point(1232, 111)
		Me.SpesoV12.MaxLength = 0
		Me.SpesoV12.Name = "SpesoV12"
		Me.SpesoV12.ReadOnly = True
		Me.SpesoV12.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.SpesoV12.Size = New System.Drawing.Size(82, 20)
		Me.SpesoV12.TabIndex = 143
		Me.SpesoV12.TabStop = False
		Me.SpesoV12.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'Label5
		'
		Me.Label5.BackColor = System.Drawing.SystemColors.Control
		Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.Label5.Location = New System.Drawing.Point(111, 154)
		Me.Label5.Name = "Label5"
		Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label5.Size = New System.Drawing.Size(109, 15)
		Me.Label5.TabIndex = 184
		Me.Label5.Text = "Risultato Gestione"
		'
		'Label6
		'
		Me.Label6.BackColor = System.Drawing.SystemColors.Control
		Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.Label6.Location = New System.Drawing.Point(111, 134)
		Me.Label6.Name = "Label6"
		Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label6.Size = New System.Drawing.Size(87, 15)
		Me.Label6.TabIndex = 183
		Me.Label6.Text = "Oneri"
		'
		'Label7
		'
		Me.Label7.BackColor = System.Drawing.SystemColors.Control
		Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.Label7.Location = New System.Drawing.Point(111, 114)
		Me.Label7.Name = "Label7"
		Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label7.Size = New System.Drawing.Size(87, 15)
		Me.Label7.TabIndex = 182
		Me.Label7.Text = "Proventi"
		'
		'Command8
		'
		Me.Command8.BackColor = System.Drawing.SystemColors.Control
		Me.Command8.Cursor = System.Windows.Forms.Cursors.Default
		Me.Command8.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Command8.Image = CType(resources.GetObject("Command8.Image"), System.Drawing.Image)
		Me.Command8.Location = New System.Drawing.Point(3, 108)
		Me.Command8.Name = "Command8"
		Me.Command8.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Command8.Size = New System.Drawing.Size(101, 49)
		Me.Command8.TabIndex = 185
		Me.Command8.TextAlign = System.Drawing.ContentAlignment.BottomCenter
		Me.Command8.UseVisualStyleBackColor = False
		'
		'CheckBox2
		'
		Me.CheckBox2.BackColor = System.Drawing.SystemColors.ActiveCaption
		Me.CheckBox2.Cursor = System.Windows.Forms.Cursors.Default
		Me.CheckBox2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CheckBox2.Location = New System.Drawing.Point(220, 0)
		Me.CheckBox2.Margin = New System.Windows.Forms.Padding(4)
		Me.CheckBox2.Name = "CheckBox2"
		Me.CheckBox2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CheckBox2.Size = New System.Drawing.Size(15, 15)
		Me.CheckBox2.TabIndex = 195
		Me.CheckBox2.UseVisualStyleBackColor = False
		'
		'Label10
		'
		Me.Label10.BackColor = System.Drawing.SystemColors.ActiveCaption
		Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label10.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.Label10.Location = New System.Drawing.Point(154, 0)
		Me.Label10.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.Label10.Name = "Label10"
		Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label10.Size = New System.Drawing.Size(68, 15)
		Me.Label10.TabIndex = 196
		Me.Label10.Text = "A--------->Z"
		Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'CheckBox1
		'
		Me.CheckBox1.BackColor = System.Drawing.SystemColors.ActiveCaption
		Me.CheckBox1.Checked = True
		Me.CheckBox1.CheckState = System.Windows.Forms.CheckState.Checked
		Me.CheckBox1.Cursor = System.Windows.Forms.Cursors.Default
		Me.CheckBox1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CheckBox1.Location = New System.Drawing.Point(110, 0)
		Me.CheckBox1.Margin = New System.Windows.Forms.Padding(4)
		Me.CheckBox1.Name = "CheckBox1"
		Me.CheckBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CheckBox1.Size = New System.Drawing.Size(15, 15)
		Me.CheckBox1.TabIndex = 193
		Me.CheckBox1.UseVisualStyleBackColor = False
		'
		'Label8
		'
		Me.Label8.BackColor = System.Drawing.SystemColors.ActiveCaption
		Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.Label8.Location = New System.Drawing.Point(10, 0)
		Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.Label8.Name = "Label8"
		Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label8.Size = New System.Drawing.Size(108, 15)
		Me.Label8.TabIndex = 194
		Me.Label8.Text = "Budget Item"
		Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'Label9
		'
		Me.Label9.BackColor = System.Drawing.SystemColors.ActiveCaption
		Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.Label9.Location = New System.Drawing.Point(13, 204)
		Me.Label9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.Label9.Name = "Label9"
		Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label9.Size = New System.Drawing.Size(49, 15)
		Me.Label9.TabIndex = 192
		Me.Label9.Text = "Conto"
		'
		'RadioButton3
		'
		Me.RadioButton3.AutoSize = True
		Me.RadioButton3.BackColor = System.Drawing.SystemColors.ActiveCaption
		Me.RadioButton3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.RadioButton3.ForeColor = System.Drawing.Color.Navy
		Me.RadioButton3.Location = New System.Drawing.Point(217, -1)
		Me.RadioButton3.Name = "RadioButton3"
		Me.RadioButton3.Size = New System.Drawing.Size(55, 17)
		Me.RadioButton3.TabIndex = 191
		Me.RadioButton3.Text = "Oneri"
		Me.RadioButton3.UseVisualStyleBackColor = False
		'
		'RadioButton2
		'
		Me.RadioButton2.AutoSize = True
		Me.RadioButton2.BackColor = System.Drawing.SystemColors.ActiveCaption
		Me.RadioButton2.Checked = True
		Me.RadioButton2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.RadioButton2.ForeColor = System.Drawing.Color.Navy
		Me.RadioButton2.Location = New System.Drawing.Point(116, -1)
		Me.RadioButton2.Name = "RadioButton2"
		Me.RadioButton2.Size = New System.Drawing.Size(72, 17)
		Me.RadioButton2.TabIndex = 190
		Me.RadioButton2.TabStop = True
		Me.RadioButton2.Text = "Proventi"
		Me.RadioButton2.UseVisualStyleBackColor = False
		'
		'DCBItem
		'
		Me.DCBItem.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.DCBItem.FormattingEnabled = True
		Me.DCBItem.Location = New System.Drawing.Point(70, 201)
		Me.DCBItem.Margin = New System.Windows.Forms.Padding(4)
		Me.DCBItem.Name = "DCBItem"
		Me.DCBItem.Size = New System.Drawing.Size(515, 21)
		Me.DCBItem.TabIndex = 187
		'
		'Command3
		'
		Me.Command3.BackColor = System.Drawing.SystemColors.Control
		Me.Command3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Command3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Command3.Image = CType(resources.GetObject("Command3.Image"), System.Drawing.Image)
		Me.Command3.Location = New System.Drawing.Point(607, 190)
		Me.Command3.Margin = New System.Windows.Forms.Padding(4)
		Me.Command3.Name = "Command3"
		Me.Command3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Command3.Size = New System.Drawing.Size(89, 34)
		Me.Command3.TabIndex = 197
		Me.Command3.TabStop = False
		Me.Command3.TextAlign = System.Drawing.ContentAlignment.BottomCenter
		Me.Command3.UseVisualStyleBackColor = False
		'
		'GroupBox1
		'
		Me.GroupBox1.BackColor = System.Drawing.SystemColors.ActiveCaption
		Me.GroupBox1.Controls.Add(Me.CheckBox1)
		Me.GroupBox1.Controls.Add(Me.Label8)
		Me.GroupBox1.Controls.Add(Me.CheckBox2)
		Me.GroupBox1.Controls.Add(Me.Label10)
		Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.GroupBox1.Location = New System.Drawing.Point(3, 180)
		Me.GroupBox1.Name = "GroupBox1"
		Me.GroupBox1.Size = New System.Drawing.Size(713, 49)
		Me.GroupBox1.TabIndex = 198
		Me.GroupBox1.TabStop = False
		'
		'DcBitem1
		'
		Me.DcBitem1.BackColor = System.Drawing.Color.White
		Me.DcBitem1.FormattingEnabled = True
		Me.DcBitem1.Location = New System.Drawing.Point(27, 20)
		Me.DcBitem1.Margin = New System.Windows.Forms.Padding(4)
		Me.DcBitem1.Name = "DcBitem1"
		Me.DcBitem1.Size = New System.Drawing.Size(515, 21)
		Me.DcBitem1.TabIndex = 199
		'
		'GroupBox2
		'
		Me.GroupBox2.BackColor = System.Drawing.SystemColors.ActiveCaption
		Me.GroupBox2.Controls.Add(Me.DcBitem1)
		Me.GroupBox2.Controls.Add(Me.RadioButton3)
		Me.GroupBox2.Controls.Add(Me.RadioButton2)
		Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.GroupBox2.ForeColor = System.Drawing.Color.Navy
		Me.GroupBox2.Location = New System.Drawing.Point(752, 180)
		Me.GroupBox2.Name = "GroupBox2"
		Me.GroupBox2.Size = New System.Drawing.Size(562, 49)
		Me.GroupBox2.TabIndex = 201
		Me.GroupBox2.TabStop = False
		Me.GroupBox2.Text = "Aggiungi Conto"
		'
		'Gestione_budget
		'
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(1348, 612)
		Me.Controls.Add(Me.Command3)
		Me.Controls.Add(Me.Label9)
		Me.Controls.Add(Me.DCBItem)
		Me.Controls.Add(Me.Command8)
		Me.Controls.Add(Me.Label5)
		Me.Controls.Add(Me.Label6)
		Me.Controls.Add(Me.Label7)
		Me.Controls.Add(Me.SpesoTT)
		Me.Controls.Add(Me.SpesoT2)
		Me.Controls.Add(Me.SpesoT1)
		Me.Controls.Add(Me.SpesoT4)
		Me.Controls.Add(Me.SpesoT3)
		Me.Controls.Add(Me.SpesoT6)
		Me.Controls.Add(Me.SpesoT5)
		Me.Controls.Add(Me.SpesoT8)
		Me.Controls.Add(Me.SpesoT9)
		Me.Controls.Add(Me.SpesoT10)
		Me.Controls.Add(Me.SpesoT11)
		Me.Controls.Add(Me.SpesoT12)
		Me.Controls.Add(Me.SpesoT7)
		Me.Controls.Add(Me.SpesoOT)
		Me.Controls.Add(Me.SpesoO2)
		Me.Controls.Add(Me.SpesoO1)
		Me.Controls.Add(Me.SpesoO4)
		Me.Controls.Add(Me.SpesoO3)
		Me.Controls.Add(Me.SpesoO6)
		Me.Controls.Add(Me.SpesoO5)
		Me.Controls.Add(Me.SpesoO8)
		Me.Controls.Add(Me.SpesoO9)
		Me.Controls.Add(Me.SpesoO10)
		Me.Controls.Add(Me.SpesoO11)
		Me.Controls.Add(Me.SpesoO12)
		Me.Controls.Add(Me.SpesoO7)
		Me.Controls.Add(Me.SpesoVT)
		Me.Controls.Add(Me.SpesoV10)
		Me.Controls.Add(Me.SpesoV1)
		Me.Controls.Add(Me.SpesoV2)
		Me.Controls.Add(Me.SpesoV3)
		Me.Controls.Add(Me.SpesoV4)
		Me.Controls.Add(Me.SpesoV5)
		Me.Controls.Add(Me.SpesoV6)
		Me.Controls.Add(Me.SpesoV7)
		Me.Controls.Add(Me.SpesoV8)
		Me.Controls.Add(Me.SpesoV9)
		Me.Controls.Add(Me.SpesoV11)
		Me.Controls.Add(Me.SpesoV12)
		Me.Controls.Add(Me.Label4)
		Me.Controls.Add(Me.Label2)
		Me.Controls.Add(Me.BudgetTT)
		Me.Controls.Add(Me.BudgetT2)
		Me.Controls.Add(Me.BudgetT1)
		Me.Controls.Add(Me.BudgetT4)
		Me.Controls.Add(Me.BudgetT3)
		Me.Controls.Add(Me.BudgetT6)
		Me.Controls.Add(Me.BudgetT5)
		Me.Controls.Add(Me.BudgetT8)
		Me.Controls.Add(Me.BudgetT9)
		Me.Controls.Add(Me.BudgetT10)
		Me.Controls.Add(Me.BudgetT11)
		Me.Controls.Add(Me.BudgetT12)
		Me.Controls.Add(Me.BudgetT7)
		Me.Controls.Add(Me.BudgetOT)
		Me.Controls.Add(Me.BudgetO2)
		Me.Controls.Add(Me.BudgetO1)
		Me.Controls.Add(Me.BudgetO4)
		Me.Controls.Add(Me.BudgetO3)
		Me.Controls.Add(Me.BudgetO6)
		Me.Controls.Add(Me.BudgetO5)
		Me.Controls.Add(Me.BudgetO8)
		Me.Controls.Add(Me.BudgetO9)
		Me.Controls.Add(Me.BudgetO10)
		Me.Controls.Add(Me.BudgetO11)
		Me.Controls.Add(Me.BudgetO12)
		Me.Controls.Add(Me.BudgetO7)
		Me.Controls.Add(Me.BudgetVT)
		Me.Controls.Add(Me.Label1)
		Me.Controls.Add(Me.BudgetV10)
		Me.Controls.Add(Me.BudgetV1)
		Me.Controls.Add(Me.BudgetV2)
		Me.Controls.Add(Me.BudgetV3)
		Me.Controls.Add(Me.BudgetV4)
		Me.Controls.Add(Me.BudgetV5)
		Me.Controls.Add(Me.BudgetV6)
		Me.Controls.Add(Me.BudgetV7)
		Me.Controls.Add(Me.BudgetV8)
		Me.Controls.Add(Me.BudgetV9)
		Me.Controls.Add(Me.BudgetV11)
		Me.Controls.Add(Me.BudgetV12)
		Me.Controls.Add(Me.Nove)
		Me.Controls.Add(Me.Otto)
		Me.Controls.Add(Me.Quattro)
		Me.Controls.Add(Me.Cinque)
		Me.Controls.Add(Me.Sei)
		Me.Controls.Add(Me.Sette)
		Me.Controls.Add(Me.Undici)
		Me.Controls.Add(Me.Dodici)
		Me.Controls.Add(Me.Dieci)
		Me.Controls.Add(Me.Tre)
		Me.Controls.Add(Me.Due)
		Me.Controls.Add(Me.Uno)
		Me.Controls.Add(Me.Label3)
		Me.Controls.Add(Me.Command4)
		Me.Controls.Add(Me.Label21)
		Me.Controls.Add(Me.DataGrid1)
		Me.Controls.Add(Me.GroupBox1)
		Me.Controls.Add(Me.GroupBox2)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.KeyPreview = True
		Me.Location = New System.Drawing.Point(74, 23)
		Me.Name = "Gestione_budget"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.GroupBox1.ResumeLayout(False)
		Me.GroupBox2.ResumeLayout(False)
		Me.GroupBox2.PerformLayout()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region 
End Class
