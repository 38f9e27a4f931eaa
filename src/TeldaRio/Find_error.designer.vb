Partial Class Find_error
	Inherits System.Windows.Forms.Form
	' The controls InitializeComponent creates that no piece declares, and the constructor that runs it.
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents ComboLingua As System.Windows.Forms.ComboBox
	Public WithEvents Command8 As System.Windows.Forms.Button
	Public WithEvents Command4 As System.Windows.Forms.Button
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents Errori As System.Data.DataTable
	Public CommonDialog1 As System.Windows.Forms.OpenFileDialog
	Public CommonDialog1Save As System.Windows.Forms.SaveFileDialog
	Public CommonDialog1Font As System.Windows.Forms.FontDialog
	Public CommonDialog1Color As System.Windows.Forms.ColorDialog
	Public CommonDialog1Print As System.Windows.Forms.PrintDialog
	Public WithEvents Label1, Label2, Label3, Label4, Label5, Label6, Label8, Label9, Label20, Label21 As System.Windows.Forms.Label

	Public Sub New()
		InitializeComponent()
	End Sub
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Find_error))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.ComboLingua = New System.Windows.Forms.ComboBox
		Me.Check10 = New System.Windows.Forms.CheckBox
		Me.Check9 = New System.Windows.Forms.CheckBox
		Me.Check7 = New System.Windows.Forms.CheckBox
		Me.Check6 = New System.Windows.Forms.CheckBox
		Me.Check5 = New System.Windows.Forms.CheckBox
		Me.Check4 = New System.Windows.Forms.CheckBox
		Me.Check3 = New System.Windows.Forms.CheckBox
		Me.Check2 = New System.Windows.Forms.CheckBox
		Me.Check1 = New System.Windows.Forms.CheckBox
		Me.Command8 = New System.Windows.Forms.Button
		Me.Command4 = New System.Windows.Forms.Button
		Me.Frame1 = New System.Windows.Forms.GroupBox
		Me.Button2 = New System.Windows.Forms.Button
		Me.DataGrid10 = New System.Windows.Forms.DataGridView()
		Me.DataGrid9 = New System.Windows.Forms.DataGridView()
		Me.DataGrid8 = New System.Windows.Forms.DataGridView()
		Me.DataGrid7 = New System.Windows.Forms.DataGridView()
		Me.DataGrid6 = New System.Windows.Forms.DataGridView()
		Me.DataGrid5 = New System.Windows.Forms.DataGridView()
		Me.DataGrid4 = New System.Windows.Forms.DataGridView()
		Me.DataGrid3 = New System.Windows.Forms.DataGridView()
		Me.DataGrid2 = New System.Windows.Forms.DataGridView()
		Me.DataGrid1 = New System.Windows.Forms.DataGridView()
		Me.Label8 = New System.Windows.Forms.Label
		Me.Errori = New System.Data.DataTable()
		Me.CommonDialog1 = New System.Windows.Forms.OpenFileDialog
		Me.CommonDialog1Save = New System.Windows.Forms.SaveFileDialog
		Me.CommonDialog1Font = New System.Windows.Forms.FontDialog
		Me.CommonDialog1Color = New System.Windows.Forms.ColorDialog
		Me.CommonDialog1Print = New System.Windows.Forms.PrintDialog
		Me.Label9 = New System.Windows.Forms.Label
		Me.Label6 = New System.Windows.Forms.Label
		Me.Label4 = New System.Windows.Forms.Label
		Me.Label5 = New System.Windows.Forms.Label
		Me.Label3 = New System.Windows.Forms.Label
		Me.Label2 = New System.Windows.Forms.Label
		Me.Label1 = New System.Windows.Forms.Label
		Me.Label20 = New System.Windows.Forms.Label
		Me.Label21 = New System.Windows.Forms.Label
		Me.Frame1.SuspendLayout()
		CType(Me.DataGrid10, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.DataGrid9, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.DataGrid8, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.DataGrid7, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.DataGrid6, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.DataGrid5, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.DataGrid4, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.DataGrid3, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.DataGrid2, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.Errori, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'ComboLingua
		'
		Me.ComboLingua.BackColor = System.Drawing.SystemColors.Window
		Me.ComboLingua.Cursor = System.Windows.Forms.Cursors.Default
		Me.ComboLingua.ForeColor = System.Drawing.SystemColors.WindowText
		Me.ComboLingua.Location = New System.Drawing.Point(0, 2)
		Me.ComboLingua.Name = "ComboLingua"
		Me.ComboLingua.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ComboLingua.Size = New System.Drawing.Size(41, 21)
		Me.ComboLingua.TabIndex = 26
		Me.ComboLingua.Text = "IT"
		'
		'Check10
		'
		Me.Check10.BackColor = System.Drawing.SystemColors.Control
		Me.Check10.Checked = True
		Me.Check10.CheckState = System.Windows.Forms.CheckState.Checked
		Me.Check10.Cursor = System.Windows.Forms.Cursors.Default
		Me.Check10.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Check10.Location = New System.Drawing.Point(523, 504)
		Me.Check10.Name = "Check10"
		Me.Check10.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Check10.Size = New System.Drawing.Size(15, 15)
		Me.Check10.TabIndex = 24
		Me.Check10.UseVisualStyleBackColor = False
		'
		'Check9
		'
		Me.Check9.BackColor = System.Drawing.SystemColors.Control
		Me.Check9.Cursor = System.Windows.Forms.Cursors.Default
		Me.Check9.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Check9.Location = New System.Drawing.Point(479, 93)
		Me.Check9.Name = "Check9"
		Me.Check9.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Check9.Size = New System.Drawing.Size(15, 15)
		Me.Check9.TabIndex = 22
		Me.Check9.UseVisualStyleBackColor = False
		Me.Check9.Visible = False
		'
		'Check7
		'
		Me.Check7.BackColor = System.Drawing.SystemColors.Control
		Me.Check7.Cursor = System.Windows.Forms.Cursors.Default
		Me.Check7.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Check7.Location = New System.Drawing.Point(523, 470)
		Me.Check7.Name = "Check7"
		Me.Check7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Check7.Size = New System.Drawing.Size(15, 15)
		Me.Check7.TabIndex = 18
		Me.Check7.UseVisualStyleBackColor = False
		'
		'Check6
		'
		Me.Check6.BackColor = System.Drawing.SystemColors.Control
		Me.Check6.Cursor = System.Windows.Forms.Cursors.Default
		Me.Check6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Check6.Location = New System.Drawing.Point(316, 504)
		Me.Check6.Name = "Check6"
		Me.Check6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Check6.Size = New System.Drawing.Size(15, 15)
		Me.Check6.TabIndex = 14
		Me.Check6.UseVisualStyleBackColor = False
		'
		'Check5
		'
		Me.Check5.BackColor = System.Drawing.SystemColors.Control
		Me.Check5.Cursor = System.Windows.Forms.Cursors.Default
		Me.Check5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Check5.Location = New System.Drawing.Point(316, 487)
		Me.Check5.Name = "Check5"
		Me.Check5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Check5.Size = New System.Drawing.Size(15, 15)
		Me.Check5.TabIndex = 13
		Me.Check5.UseVisualStyleBackColor = False
		'
		'Check4
		'
		Me.Check4.BackColor = System.Drawing.SystemColors.Control
		Me.Check4.Cursor = System.Windows.Forms.Cursors.Default
		Me.Check4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Check4.Location = New System.Drawing.Point(316, 470)
		Me.Check4.Name = "Check4"
		Me.Check4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Check4.Size = New System.Drawing.Size(15, 15)
		Me.Check4.TabIndex = 12
		Me.Check4.UseVisualStyleBackColor = False
		'
		'Check3
		'
		Me.Check3.BackColor = System.Drawing.SystemColors.Control
		Me.Check3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Check3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Check3.Location = New System.Drawing.Point(523, 487)
		Me.Check3.Name = "Check3"
		Me.Check3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Check3.Size = New System.Drawing.Size(15, 15)
		Me.Check3.TabIndex = 10
		Me.Check3.UseVisualStyleBackColor = False
		'
		'Check2
		'
		Me.Check2.BackColor = System.Drawing.SystemColors.Control
		Me.Check2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Check2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Check2.Location = New System.Drawing.Point(144, 487)
		Me.Check2.Name = "Check2"
		Me.Check2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Check2.Size = New System.Drawing.Size(15, 15)
		Me.Check2.TabIndex = 8
		Me.Check2.UseVisualStyleBackColor = False
		'
		'Check1
		'
		Me.Check1.BackColor = System.Drawing.SystemColors.Control
		Me.Check1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Check1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Check1.Location = New System.Drawing.Point(144, 470)
		Me.Check1.Name = "Check1"
		Me.Check1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Check1.Size = New System.Drawing.Size(15, 15)
		Me.Check1.TabIndex = 6
		Me.Check1.UseVisualStyleBackColor = False
		'
		'Command8
		'
		Me.Command8.BackColor = System.Drawing.SystemColors.Control
		Me.Command8.Cursor = System.Windows.Forms.Cursors.Default
		Me.Command8.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Command8.Image = CType(resources.GetObject("Command8.Image"), System.Drawing.Image)
		Me.Command8.Location = New System.Drawing.Point(440, 316)
		Me.Command8.Name = "Command8"
		Me.Command8.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Command8.Size = New System.Drawing.Size(93, 49)
		Me.Command8.TabIndex = 5
		Me.Command8.TextAlign = System.Drawing.ContentAlignment.BottomRight
		Me.Command8.UseVisualStyleBackColor = False
		'
		'Command4
		'
		Me.Command4.BackColor = System.Drawing.SystemColors.Control
		Me.Command4.Cursor = System.Windows.Forms.Cursors.Default
		Me.Command4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Command4.Image = CType(resources.GetObject("Command4.Image"), System.Drawing.Image)
		Me.Command4.Location = New System.Drawing.Point(437, 377)
		Me.Command4.Name = "Command4"
		Me.Command4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Command4.Size = New System.Drawing.Size(93, 49)
		Me.Command4.TabIndex = 4
		Me.Command4.TextAlign = System.Drawing.ContentAlignment.BottomRight
		Me.Command4.UseVisualStyleBackColor = False
		'
		'Frame1
		'
		Me.Frame1.BackColor = System.Drawing.SystemColors.Control
		Me.Frame1.Controls.Add(Me.Button2)
		Me.Frame1.Controls.Add(Me.DataGrid10)
		Me.Frame1.Controls.Add(Me.DataGrid9)
		Me.Frame1.Controls.Add(Me.Check9)
		Me.Frame1.Controls.Add(Me.DataGrid8)
		Me.Frame1.Controls.Add(Me.DataGrid7)
		Me.Frame1.Controls.Add(Me.DataGrid6)
		Me.Frame1.Controls.Add(Me.DataGrid5)
		Me.Frame1.Controls.Add(Me.DataGrid4)
		Me.Frame1.Controls.Add(Me.DataGrid3)
		Me.Frame1.Controls.Add(Me.DataGrid2)
		Me.Frame1.Controls.Add(Me.DataGrid1)
		Me.Frame1.Controls.Add(Me.Command8)
		Me.Frame1.Controls.Add(Me.Command4)
		Me.Frame1.Controls.Add(Me.Label8)
		Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame1.Location = New System.Drawing.Point(8, 32)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame1.Size = New System.Drawing.Size(543, 433)
		Me.Frame1.TabIndex = 2
		Me.Frame1.TabStop = False
		'
		'Button2
		'
		Me.Button2.BackColor = System.Drawing.SystemColors.Control
		Me.Button2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Button2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Button2.Image = CType(resources.GetObject("Button2.Image"), System.Drawing.Image)
		Me.Button2.ImageAlign = System.Drawing.ContentAlignment.TopLeft
		Me.Button2.Location = New System.Drawing.Point(440, 260)
		Me.Button2.Margin = New System.Windows.Forms.Padding(4)
		Me.Button2.Name = "Button2"
		Me.Button2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Button2.Size = New System.Drawing.Size(93, 49)
		Me.Button2.TabIndex = 25
		Me.Button2.Text = "Correggi"
		Me.Button2.TextAlign = System.Drawing.ContentAlignment.BottomRight
		Me.Button2.UseVisualStyleBackColor = False
		'
		'DataGrid10
		'
		Me.DataGrid10.AllowUserToAddRows = False
		Me.DataGrid10.AllowUserToDeleteRows = False
		Me.DataGrid10.AllowUserToOrderColumns = True
		Me.DataGrid10.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.DataGrid10.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
		Me.DataGrid10.ColumnHeadersHeight = 29
		Me.DataGrid10.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
		Me.DataGrid10.Location = New System.Drawing.Point(8, 18)
		Me.DataGrid10.Name = "DataGrid10"
		Me.DataGrid10.ReadOnly = True
		Me.DataGrid10.RowHeadersWidth = 20
		Me.DataGrid10.RowTemplate.DefaultCellStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.DataGrid10.RowTemplate.DefaultCellStyle.ForeColor = System.Drawing.Color.Black
		Me.DataGrid10.RowTemplate.DefaultCellStyle.SelectionBackColor = System.Drawing.Color.RoyalBlue
		Me.DataGrid10.RowTemplate.DefaultCellStyle.SelectionForeColor = System.Drawing.Color.Black
		Me.DataGrid10.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
		Me.DataGrid10.RowTemplate.Height = 18
		Me.DataGrid10.RowTemplate.ReadOnly = True
		Me.DataGrid10.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
		Me.DataGrid10.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
		Me.DataGrid10.ShowCellErrors = False
		Me.DataGrid10.ShowEditingIcon = False
		Me.DataGrid10.ShowRowErrors = False
		Me.DataGrid10.Size = New System.Drawing.Size(419, 409)
		Me.DataGrid10.StandardTab = True
		Me.DataGrid10.TabIndex = 12
		Me.DataGrid10.TabStop = False
		Me.DataGrid10.VirtualMode = True
		'
		'DataGrid9
		'
		Me.DataGrid9.AllowUserToAddRows = False
		Me.DataGrid9.AllowUserToDeleteRows = False
		Me.DataGrid9.AllowUserToOrderColumns = True
		Me.DataGrid9.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.DataGrid9.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
		Me.DataGrid9.ColumnHeadersHeight = 29
		Me.DataGrid9.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
		Me.DataGrid9.Location = New System.Drawing.Point(8, 18)
		Me.DataGrid9.Name = "DataGrid9"
		Me.DataGrid9.ReadOnly = True
		Me.DataGrid9.RowHeadersWidth = 20
		Me.DataGrid9.RowTemplate.DefaultCellStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.DataGrid9.RowTemplate.DefaultCellStyle.ForeColor = System.Drawing.Color.Black
		Me.DataGrid9.RowTemplate.DefaultCellStyle.SelectionBackColor = System.Drawing.Color.RoyalBlue
		Me.DataGrid9.RowTemplate.DefaultCellStyle.SelectionForeColor = System.Drawing.Color.Black
		Me.DataGrid9.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
		Me.DataGrid9.RowTemplate.Height = 18
		Me.DataGrid9.RowTemplate.ReadOnly = True
		Me.DataGrid9.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
		Me.DataGrid9.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
		Me.DataGrid9.ShowCellErrors = False
		Me.DataGrid9.ShowEditingIcon = False
		Me.DataGrid9.ShowRowErrors = False
		Me.DataGrid9.Size = New System.Drawing.Size(419, 409)
		Me.DataGrid9.StandardTab = True
		Me.DataGrid9.TabIndex = 11
		Me.DataGrid9.TabStop = False
		Me.DataGrid9.VirtualMode = True
		'
		'DataGrid8
		'
		Me.DataGrid8.AllowUserToAddRows = False
		Me.DataGrid8.AllowUserToDeleteRows = False
		Me.DataGrid8.AllowUserToOrderColumns = True
		Me.DataGrid8.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.DataGrid8.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
		Me.DataGrid8.ColumnHeadersHeight = 29
		Me.DataGrid8.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
		Me.DataGrid8.Location = New System.Drawing.Point(8, 18)
		Me.DataGrid8.Name = "DataGrid8"
		Me.DataGrid8.ReadOnly = True
		Me.DataGrid8.RowHeadersWidth = 20
		Me.DataGrid8.RowTemplate.DefaultCellStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.DataGrid8.RowTemplate.DefaultCellStyle.ForeColor = System.Drawing.Color.Black
		Me.DataGrid8.RowTemplate.DefaultCellStyle.SelectionBackColor = System.Drawing.Color.RoyalBlue
		Me.DataGrid8.RowTemplate.DefaultCellStyle.SelectionForeColor = System.Drawing.Color.Black
		Me.DataGrid8.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
		Me.DataGrid8.RowTemplate.Height = 18
		Me.DataGrid8.RowTemplate.ReadOnly = True
		Me.DataGrid8.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
		Me.DataGrid8.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
		Me.DataGrid8.ShowCellErrors = False
		Me.DataGrid8.ShowEditingIcon = False
		Me.DataGrid8.ShowRowErrors = False
		Me.DataGrid8.Size = New System.Drawing.Size(419, 409)
		Me.DataGrid8.StandardTab = True
		Me.DataGrid8.TabIndex = 10
		Me.DataGrid8.TabStop = False
		Me.DataGrid8.VirtualMode = True
		'
		'DataGrid7
		'
		Me.DataGrid7.AllowUserToAddRows = False
		Me.DataGrid7.AllowUserToDeleteRows = False
		Me.DataGrid7.AllowUserToOrderColumns = True
		Me.DataGrid7.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.DataGrid7.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
		Me.DataGrid7.ColumnHeadersHeight = 29
		Me.DataGrid7.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
		Me.DataGrid7.Location = New System.Drawing.Point(8, 18)
		Me.DataGrid7.Name = "DataGrid7"
		Me.DataGrid7.ReadOnly = True
		Me.DataGrid7.RowHeadersWidth = 20
		Me.DataGrid7.RowTemplate.DefaultCellStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.DataGrid7.RowTemplate.DefaultCellStyle.ForeColor = System.Drawing.Color.Black
		Me.DataGrid7.RowTemplate.DefaultCellStyle.SelectionBackColor = System.Drawing.Color.RoyalBlue
		Me.DataGrid7.RowTemplate.DefaultCellStyle.SelectionForeColor = System.Drawing.Color.Black
		Me.DataGrid7.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
		Me.DataGrid7.RowTemplate.Height = 18
		Me.DataGrid7.RowTemplate.ReadOnly = True
		Me.DataGrid7.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
		Me.DataGrid7.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
		Me.DataGrid7.ShowCellErrors = False
		Me.DataGrid7.ShowEditingIcon = False
		Me.DataGrid7.ShowRowErrors = False
		Me.DataGrid7.Size = New System.Drawing.Size(419, 409)
		Me.DataGrid7.StandardTab = True
		Me.DataGrid7.TabIndex = 9
		Me.DataGrid7.TabStop = False
		Me.DataGrid7.VirtualMode = True
		'
		'DataGrid6
		'
		Me.DataGrid6.AllowUserToAddRows = False
		Me.DataGrid6.AllowUserToDeleteRows = False
		Me.DataGrid6.AllowUserToOrderColumns = True
		Me.DataGrid6.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.DataGrid6.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
		Me.DataGrid6.ColumnHeadersHeight = 29
		Me.DataGrid6.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
		Me.DataGrid6.Location = New System.Drawing.Point(8, 18)
		Me.DataGrid6.Name = "DataGrid6"
		Me.DataGrid6.ReadOnly = True
		Me.DataGrid6.RowHeadersWidth = 20
		Me.DataGrid6.RowTemplate.DefaultCellStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.DataGrid6.RowTemplate.DefaultCellStyle.ForeColor = System.Drawing.Color.Black
		Me.DataGrid6.RowTemplate.DefaultCellStyle.SelectionBackColor = System.Drawing.Color.RoyalBlue
		Me.DataGrid6.RowTemplate.DefaultCellStyle.SelectionForeColor = System.Drawing.Color.Black
		Me.DataGrid6.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
		Me.DataGrid6.RowTemplate.Height = 18
		Me.DataGrid6.RowTemplate.ReadOnly = True
		Me.DataGrid6.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
		Me.DataGrid6.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
		Me.DataGrid6.ShowCellErrors = False
		Me.DataGrid6.ShowEditingIcon = False
		Me.DataGrid6.ShowRowErrors = False
		Me.DataGrid6.Size = New System.Drawing.Size(419, 409)
		Me.DataGrid6.StandardTab = True
		Me.DataGrid6.TabIndex = 8
		Me.DataGrid6.TabStop = False
		Me.DataGrid6.VirtualMode = True
		'
		'DataGrid5
		'
		Me.DataGrid5.AllowUserToAddRows = False
		Me.DataGrid5.AllowUserToDeleteRows = False
		Me.DataGrid5.AllowUserToOrderColumns = True
		Me.DataGrid5.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.DataGrid5.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
		Me.DataGrid5.ColumnHeadersHeight = 29
		Me.DataGrid5.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
		Me.DataGrid5.Location = New System.Drawing.Point(8, 18)
		Me.DataGrid5.Name = "DataGrid5"
		Me.DataGrid5.ReadOnly = True
		Me.DataGrid5.RowHeadersWidth = 20
		Me.DataGrid5.RowTemplate.DefaultCellStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.DataGrid5.RowTemplate.DefaultCellStyle.ForeColor = System.Drawing.Color.Black
		Me.DataGrid5.RowTemplate.DefaultCellStyle.SelectionBackColor = System.Drawing.Color.RoyalBlue
		Me.DataGrid5.RowTemplate.DefaultCellStyle.SelectionForeColor = System.Drawing.Color.Black
		Me.DataGrid5.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
		Me.DataGrid5.RowTemplate.Height = 18
		Me.DataGrid5.RowTemplate.ReadOnly = True
		Me.DataGrid5.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
		Me.DataGrid5.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
		Me.DataGrid5.ShowCellErrors = False
		Me.DataGrid5.ShowEditingIcon = False
		Me.DataGrid5.ShowRowErrors = False
		Me.DataGrid5.Size = New System.Drawing.Size(419, 409)
		Me.DataGrid5.StandardTab = True
		Me.DataGrid5.TabIndex = 7
		Me.DataGrid5.TabStop = False
		Me.DataGrid5.VirtualMode = True
		'
		'DataGrid4
		'
		Me.DataGrid4.AllowUserToAddRows = False
		Me.DataGrid4.AllowUserToDeleteRows = False
		Me.DataGrid4.AllowUserToOrderColumns = True
		Me.DataGrid4.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.DataGrid4.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
		Me.DataGrid4.ColumnHeadersHeight = 29
		Me.DataGrid4.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
		Me.DataGrid4.Location = New System.Drawing.Point(8, 18)
		Me.DataGrid4.Name = "DataGrid4"
		Me.DataGrid4.ReadOnly = True
		Me.DataGrid4.RowHeadersWidth = 20
		Me.DataGrid4.RowTemplate.DefaultCellStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.DataGrid4.RowTemplate.DefaultCellStyle.ForeColor = System.Drawing.Color.Black
		Me.DataGrid4.RowTemplate.DefaultCellStyle.SelectionBackColor = System.Drawing.Color.RoyalBlue
		Me.DataGrid4.RowTemplate.DefaultCellStyle.SelectionForeColor = System.Drawing.Color.Black
		Me.DataGrid4.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
		Me.DataGrid4.RowTemplate.Height = 18
		Me.DataGrid4.RowTemplate.ReadOnly = True
		Me.DataGrid4.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
		Me.DataGrid4.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
		Me.DataGrid4.ShowCellErrors = False
		Me.DataGrid4.ShowEditingIcon = False
		Me.DataGrid4.ShowRowErrors = False
		Me.DataGrid4.Size = New System.Drawing.Size(419, 409)
		Me.DataGrid4.StandardTab = True
		Me.DataGrid4.TabIndex = 6
		Me.DataGrid4.TabStop = False
		Me.DataGrid4.VirtualMode = True
		'
		'DataGrid3
		'
		Me.DataGrid3.AllowUserToAddRows = False
		Me.DataGrid3.AllowUserToDeleteRows = False
		Me.DataGrid3.AllowUserToOrderColumns = True
		Me.DataGrid3.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.DataGrid3.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
		Me.DataGrid3.ColumnHeadersHeight = 29
		Me.DataGrid3.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
		Me.DataGrid3.Location = New System.Drawing.Point(8, 18)
		Me.DataGrid3.Name = "DataGrid3"
		Me.DataGrid3.ReadOnly = True
		Me.DataGrid3.RowHeadersWidth = 20
		Me.DataGrid3.RowTemplate.DefaultCellStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.DataGrid3.RowTemplate.DefaultCellStyle.ForeColor = System.Drawing.Color.Black
		Me.DataGrid3.RowTemplate.DefaultCellStyle.SelectionBackColor = System.Drawing.Color.RoyalBlue
		Me.DataGrid3.RowTemplate.DefaultCellStyle.SelectionForeColor = System.Drawing.Color.Black
		Me.DataGrid3.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
		Me.DataGrid3.RowTemplate.Height = 18
		Me.DataGrid3.RowTemplate.ReadOnly = True
		Me.DataGrid3.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
		Me.DataGrid3.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
		Me.DataGrid3.ShowCellErrors = False
		Me.DataGrid3.ShowEditingIcon = False
		Me.DataGrid3.ShowRowErrors = False
		Me.DataGrid3.Size = New System.Drawing.Size(419, 409)
		Me.DataGrid3.StandardTab = True
		Me.DataGrid3.TabIndex = 5
		Me.DataGrid3.TabStop = False
		Me.DataGrid3.VirtualMode = True
		'
		'DataGrid2
		'
		Me.DataGrid2.AllowUserToAddRows = False
		Me.DataGrid2.AllowUserToDeleteRows = False
		Me.DataGrid2.AllowUserToOrderColumns = True
		Me.DataGrid2.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.DataGrid2.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
		Me.DataGrid2.ColumnHeadersHeight = 29
		Me.DataGrid2.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
		Me.DataGrid2.Location = New System.Drawing.Point(8, 18)
		Me.DataGrid2.Name = "DataGrid2"
		Me.DataGrid2.ReadOnly = True
		Me.DataGrid2.RowHeadersWidth = 20
		Me.DataGrid2.RowTemplate.DefaultCellStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.DataGrid2.RowTemplate.DefaultCellStyle.ForeColor = System.Drawing.Color.Black
		Me.DataGrid2.RowTemplate.DefaultCellStyle.SelectionBackColor = System.Drawing.Color.RoyalBlue
		Me.DataGrid2.RowTemplate.DefaultCellStyle.SelectionForeColor = System.Drawing.Color.Black
		Me.DataGrid2.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
		Me.DataGrid2.RowTemplate.Height = 18
		Me.DataGrid2.RowTemplate.ReadOnly = True
		Me.DataGrid2.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
		Me.DataGrid2.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
		Me.DataGrid2.ShowCellErrors = False
		Me.DataGrid2.ShowEditingIcon = False
		Me.DataGrid2.ShowRowErrors = False
		Me.DataGrid2.Size = New System.Drawing.Size(419, 409)
		Me.DataGrid2.StandardTab = True
		Me.DataGrid2.TabIndex = 4
		Me.DataGrid2.TabStop = False
		Me.DataGrid2.VirtualMode = True
		'
		'DataGrid1
		'
		Me.DataGrid1.AllowUserToAddRows = False
		Me.DataGrid1.AllowUserToDeleteRows = False
		Me.DataGrid1.AllowUserToOrderColumns = True
		Me.DataGrid1.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.DataGrid1.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
		Me.DataGrid1.ColumnHeadersHeight = 29
		Me.DataGrid1.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
		Me.DataGrid1.Location = New System.Drawing.Point(8, 18)
		Me.DataGrid1.Name = "DataGrid1"
		Me.DataGrid1.ReadOnly = True
		Me.DataGrid1.RowHeadersWidth = 20
		Me.DataGrid1.RowTemplate.DefaultCellStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.DataGrid1.RowTemplate.DefaultCellStyle.ForeColor = System.Drawing.Color.Black
		Me.DataGrid1.RowTemplate.DefaultCellStyle.SelectionBackColor = System.Drawing.Color.RoyalBlue
		Me.DataGrid1.RowTemplate.DefaultCellStyle.SelectionForeColor = System.Drawing.Color.Black
		Me.DataGrid1.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
		Me.DataGrid1.RowTemplate.Height = 18
		Me.DataGrid1.RowTemplate.ReadOnly = True
		Me.DataGrid1.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
		Me.DataGrid1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
		Me.DataGrid1.ShowCellErrors = False
		Me.DataGrid1.ShowEditingIcon = False
		Me.DataGrid1.ShowRowErrors = False
		Me.DataGrid1.Size = New System.Drawing.Size(419, 409)
		Me.DataGrid1.StandardTab = True
		Me.DataGrid1.TabIndex = 3
		Me.DataGrid1.TabStop = False
		Me.DataGrid1.VirtualMode = True
		'
		'Label8
		'
		Me.Label8.BackColor = System.Drawing.SystemColors.Control
		Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.Label8.Location = New System.Drawing.Point(440, 73)
		Me.Label8.Name = "Label8"
		Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label8.Size = New System.Drawing.Size(93, 17)
		Me.Label8.TabIndex = 23
		Me.Label8.Text = "Controlla Tutto"
		Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.Label8.Visible = False
		'
		'Label9
		'
		Me.Label9.BackColor = System.Drawing.SystemColors.Control
		Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.Label9.Location = New System.Drawing.Point(339, 504)
		Me.Label9.Name = "Label9"
		Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label9.Size = New System.Drawing.Size(142, 17)
		Me.Label9.TabIndex = 25
		Me.Label9.Text = "Tutto No Conv. in €"
		Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'Label6
		'
		Me.Label6.BackColor = System.Drawing.SystemColors.Control
		Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.Label6.Location = New System.Drawing.Point(339, 469)
		Me.Label6.Name = "Label6"
		Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label6.Size = New System.Drawing.Size(185, 17)
		Me.Label6.TabIndex = 19
		Me.Label6.Text = "Esiste anagrafica, ma non serve"
		Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'Label4
		'
		Me.Label4.BackColor = System.Drawing.SystemColors.Control
		Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.Label4.Location = New System.Drawing.Point(168, 486)
		Me.Label4.Name = "Label4"
		Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label4.Size = New System.Drawing.Size(142, 17)
		Me.Label4.TabIndex = 17
		Me.Label4.Text = "Progetto errato"
		Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'Label5
		'
		Me.Label5.BackColor = System.Drawing.SystemColors.Control
		Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.Label5.Location = New System.Drawing.Point(168, 504)
		Me.Label5.Name = "Label5"
		Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label5.Size = New System.Drawing.Size(142, 17)
		Me.Label5.TabIndex = 16
		Me.Label5.Text = "Manca anagrafica"
		Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'Label3
		'
		Me.Label3.BackColor = System.Drawing.SystemColors.Control
		Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.Label3.Location = New System.Drawing.Point(168, 469)
		Me.Label3.Name = "Label3"
		Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label3.Size = New System.Drawing.Size(142, 17)
		Me.Label3.TabIndex = 15
		Me.Label3.Text = "Manca Conto"
		Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'Label2
		'
		Me.Label2.BackColor = System.Drawing.SystemColors.Control
		Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.Label2.Location = New System.Drawing.Point(339, 486)
		Me.Label2.Name = "Label2"
		Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label2.Size = New System.Drawing.Size(178, 17)
		Me.Label2.TabIndex = 11
		Me.Label2.Text = "Mancano Id Obbligatori"
		Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'Label1
		'
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.Label1.Location = New System.Drawing.Point(8, 486)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(130, 17)
		Me.Label1.TabIndex = 9
		Me.Label1.Text = "Quadratura in Valuta"
		Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'Label20
		'
		Me.Label20.BackColor = System.Drawing.SystemColors.Control
		Me.Label20.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label20.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.Label20.Location = New System.Drawing.Point(8, 469)
		Me.Label20.Name = "Label20"
		Me.Label20.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label20.Size = New System.Drawing.Size(130, 17)
		Me.Label20.TabIndex = 7
		Me.Label20.Text = "Quadratura in €"
		Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'Label21
		'
		Me.Label21.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
		Me.Label21.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label21.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label21.ForeColor = System.Drawing.Color.White
		Me.Label21.Location = New System.Drawing.Point(-69, 0)
		Me.Label21.Name = "Label21"
		Me.Label21.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label21.Size = New System.Drawing.Size(693, 28)
		Me.Label21.TabIndex = 0
		Me.Label21.Text = "Ricerca errori nella Partita Doppia"
		Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'Find_error
		'
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
		Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
		Me.ClientSize = New System.Drawing.Size(555, 523)
		Me.Controls.Add(Me.ComboLingua)
		Me.Controls.Add(Me.Check10)
		Me.Controls.Add(Me.Check7)
		Me.Controls.Add(Me.Check6)
		Me.Controls.Add(Me.Check5)
		Me.Controls.Add(Me.Check4)
		Me.Controls.Add(Me.Check3)
		Me.Controls.Add(Me.Check2)
		Me.Controls.Add(Me.Check1)
		Me.Controls.Add(Me.Frame1)
		Me.Controls.Add(Me.Label9)
		Me.Controls.Add(Me.Label6)
		Me.Controls.Add(Me.Label4)
		Me.Controls.Add(Me.Label5)
		Me.Controls.Add(Me.Label3)
		Me.Controls.Add(Me.Label2)
		Me.Controls.Add(Me.Label1)
		Me.Controls.Add(Me.Label20)
		Me.Controls.Add(Me.Label21)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(4, 23)
		Me.MaximizeBox = False
		Me.Name = "Find_error"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Frame1.ResumeLayout(False)
		CType(Me.DataGrid10, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.DataGrid9, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.DataGrid8, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.DataGrid7, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.DataGrid6, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.DataGrid5, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.DataGrid4, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.DataGrid3, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.DataGrid2, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Errori, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
#End Region
End Class
