<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CespitiAmmRegistra
#Region "Codice generato da Progettazione Windows Form "
	Inherits System.Windows.Forms.Form

	'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
	<System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

	'Richiesto da Progettazione Windows Form
	Private components As System.ComponentModel.IContainer

	'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
	'Può essere modificata in Progettazione Windows Form.
	'Non modificarla nell'editor del codice.
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents Totale7 As System.Windows.Forms.TextBox
	Public WithEvents Totale6 As System.Windows.Forms.TextBox
	Public WithEvents Totale5 As System.Windows.Forms.TextBox
	Public WithEvents Totale4 As System.Windows.Forms.TextBox
	Public WithEvents Totale3 As System.Windows.Forms.TextBox
	Public WithEvents Totale2 As System.Windows.Forms.TextBox
	Public WithEvents Totale1 As System.Windows.Forms.TextBox
	Public WithEvents Totale0 As System.Windows.Forms.TextBox
	Public WithEvents Command3 As System.Windows.Forms.Button
	Public WithEvents Command2 As System.Windows.Forms.Button
	Public WithEvents Command39 As System.Windows.Forms.Button
	Public WithEvents DcProgettoL As System.Windows.Forms.ComboBox
	Public WithEvents lblLabels1 As System.Windows.Forms.Label
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents txtFileOrigine As System.Windows.Forms.TextBox
	Public WithEvents DataTransazione As System.Windows.Forms.TextBox
	Public WithEvents DataGrid1 As System.Windows.Forms.DataGridView
	Public WithEvents Elenco As System.Data.DataTable = New System.Data.DataTable()
	Public CommonDialog1Open As System.Windows.Forms.OpenFileDialog
	Public WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
	Public WithEvents ProgressBar2 As System.Windows.Forms.ProgressBar
	Public WithEvents Label21 As System.Windows.Forms.Label
	Public WithEvents Label16 As System.Windows.Forms.Label
	Public WithEvents Label25 As System.Windows.Forms.Label
    'NOTA: il codice che segue è richiesto da Progettazione Windows Form
    'Può essere modificato in Progettazione Windows Form.
    'Non modificarlo nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CespitiAmmRegistra))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Totale7 = New System.Windows.Forms.TextBox()
        Me.Totale6 = New System.Windows.Forms.TextBox()
        Me.Totale5 = New System.Windows.Forms.TextBox()
        Me.Totale4 = New System.Windows.Forms.TextBox()
        Me.Totale3 = New System.Windows.Forms.TextBox()
        Me.Totale2 = New System.Windows.Forms.TextBox()
        Me.Totale1 = New System.Windows.Forms.TextBox()
        Me.Totale0 = New System.Windows.Forms.TextBox()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.Command3 = New System.Windows.Forms.Button()
        Me.Command2 = New System.Windows.Forms.Button()
        Me.Command39 = New System.Windows.Forms.Button()
        Me.DcProgettoL = New System.Windows.Forms.ComboBox()
        Me.lblLabels1 = New System.Windows.Forms.Label()
        Me.txtFileOrigine = New System.Windows.Forms.TextBox()
        Me.DataTransazione = New System.Windows.Forms.TextBox()
        Me.DataGrid1 = New System.Windows.Forms.DataGridView()
        Me.CommonDialog1Open = New System.Windows.Forms.OpenFileDialog()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.ProgressBar2 = New System.Windows.Forms.ProgressBar()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Frame1.SuspendLayout()
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Totale7
        '
        Me.Totale7.AcceptsReturn = True
        Me.Totale7.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Totale7.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Totale7.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Totale7.Location = New System.Drawing.Point(892, 57)
        Me.Totale7.MaxLength = 0
        Me.Totale7.Name = "Totale7"
        Me.Totale7.ReadOnly = True
        Me.Totale7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Totale7.Size = New System.Drawing.Size(92, 20)
        Me.Totale7.TabIndex = 19
        Me.Totale7.TabStop = False
        Me.Totale7.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Totale6
        '
        Me.Totale6.AcceptsReturn = True
        Me.Totale6.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Totale6.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Totale6.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Totale6.Location = New System.Drawing.Point(800, 57)
        Me.Totale6.MaxLength = 0
        Me.Totale6.Name = "Totale6"
        Me.Totale6.ReadOnly = True
        Me.Totale6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Totale6.Size = New System.Drawing.Size(92, 20)
        Me.Totale6.TabIndex = 18
        Me.Totale6.TabStop = False
        Me.Totale6.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Totale5
        '
        Me.Totale5.AcceptsReturn = True
        Me.Totale5.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Totale5.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Totale5.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Totale5.Location = New System.Drawing.Point(708, 57)
        Me.Totale5.MaxLength = 0
        Me.Totale5.Name = "Totale5"
        Me.Totale5.ReadOnly = True
        Me.Totale5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Totale5.Size = New System.Drawing.Size(92, 20)
        Me.Totale5.TabIndex = 17
        Me.Totale5.TabStop = False
        Me.Totale5.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Totale4
        '
        Me.Totale4.AcceptsReturn = True
        Me.Totale4.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Totale4.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Totale4.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Totale4.Location = New System.Drawing.Point(616, 57)
        Me.Totale4.MaxLength = 0
        Me.Totale4.Name = "Totale4"
        Me.Totale4.ReadOnly = True
        Me.Totale4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Totale4.Size = New System.Drawing.Size(92, 20)
        Me.Totale4.TabIndex = 16
        Me.Totale4.TabStop = False
        Me.Totale4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Totale3
        '
        Me.Totale3.AcceptsReturn = True
        Me.Totale3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Totale3.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Totale3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Totale3.Location = New System.Drawing.Point(524, 57)
        Me.Totale3.MaxLength = 0
        Me.Totale3.Name = "Totale3"
        Me.Totale3.ReadOnly = True
        Me.Totale3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Totale3.Size = New System.Drawing.Size(92, 20)
        Me.Totale3.TabIndex = 15
        Me.Totale3.TabStop = False
        Me.Totale3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Totale2
        '
        Me.Totale2.AcceptsReturn = True
        Me.Totale2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Totale2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Totale2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Totale2.Location = New System.Drawing.Point(432, 57)
        Me.Totale2.MaxLength = 0
        Me.Totale2.Name = "Totale2"
        Me.Totale2.ReadOnly = True
        Me.Totale2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Totale2.Size = New System.Drawing.Size(92, 20)
        Me.Totale2.TabIndex = 14
        Me.Totale2.TabStop = False
        Me.Totale2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Totale1
        '
        Me.Totale1.AcceptsReturn = True
        Me.Totale1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Totale1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Totale1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Totale1.Location = New System.Drawing.Point(340, 57)
        Me.Totale1.MaxLength = 0
        Me.Totale1.Name = "Totale1"
        Me.Totale1.ReadOnly = True
        Me.Totale1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Totale1.Size = New System.Drawing.Size(92, 20)
        Me.Totale1.TabIndex = 13
        Me.Totale1.TabStop = False
        Me.Totale1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Totale0
        '
        Me.Totale0.AcceptsReturn = True
        Me.Totale0.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Totale0.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Totale0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Totale0.Location = New System.Drawing.Point(248, 57)
        Me.Totale0.MaxLength = 0
        Me.Totale0.Name = "Totale0"
        Me.Totale0.ReadOnly = True
        Me.Totale0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Totale0.Size = New System.Drawing.Size(92, 20)
        Me.Totale0.TabIndex = 12
        Me.Totale0.TabStop = False
        Me.Totale0.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.Command3)
        Me.Frame1.Controls.Add(Me.Command2)
        Me.Frame1.Controls.Add(Me.Command39)
        Me.Frame1.Controls.Add(Me.DcProgettoL)
        Me.Frame1.Controls.Add(Me.lblLabels1)
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(1, 488)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(985, 73)
        Me.Frame1.TabIndex = 8
        Me.Frame1.TabStop = False
        '
        'Command3
        '
        Me.Command3.BackColor = System.Drawing.SystemColors.Control
        Me.Command3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command3.Image = CType(resources.GetObject("Command3.Image"), System.Drawing.Image)
        Me.Command3.Location = New System.Drawing.Point(680, 16)
        Me.Command3.Name = "Command3"
        Me.Command3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command3.Size = New System.Drawing.Size(96, 49)
        Me.Command3.TabIndex = 11
        Me.Command3.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Command3.UseVisualStyleBackColor = False
        '
        'Command2
        '
        Me.Command2.BackColor = System.Drawing.SystemColors.Control
        Me.Command2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command2.Image = CType(resources.GetObject("Command2.Image"), System.Drawing.Image)
        Me.Command2.Location = New System.Drawing.Point(880, 16)
        Me.Command2.Name = "Command2"
        Me.Command2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command2.Size = New System.Drawing.Size(96, 49)
        Me.Command2.TabIndex = 10
        Me.Command2.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Command2.UseVisualStyleBackColor = False
        '
        'Command39
        '
        Me.Command39.BackColor = System.Drawing.SystemColors.Control
        Me.Command39.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command39.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command39.Image = CType(resources.GetObject("Command39.Image"), System.Drawing.Image)
        Me.Command39.Location = New System.Drawing.Point(780, 16)
        Me.Command39.Name = "Command39"
        Me.Command39.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command39.Size = New System.Drawing.Size(96, 49)
        Me.Command39.TabIndex = 9
        Me.Command39.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Command39.UseVisualStyleBackColor = False
        '
        'DcProgettoL
        '
        Me.DcProgettoL.FormattingEnabled = True
        Me.DcProgettoL.Location = New System.Drawing.Point(90, 34)
        Me.DcProgettoL.Name = "DcProgettoL"
        Me.DcProgettoL.Size = New System.Drawing.Size(338, 21)
        Me.DcProgettoL.TabIndex = 20
        '
        'lblLabels1
        '
        Me.lblLabels1.BackColor = System.Drawing.SystemColors.Control
        Me.lblLabels1.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLabels1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblLabels1.Location = New System.Drawing.Point(8, 37)
        Me.lblLabels1.Name = "lblLabels1"
        Me.lblLabels1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLabels1.Size = New System.Drawing.Size(85, 15)
        Me.lblLabels1.TabIndex = 22
        Me.lblLabels1.Text = "Area attività"
        '
        'txtFileOrigine
        '
        Me.txtFileOrigine.AcceptsReturn = True
        Me.txtFileOrigine.BackColor = System.Drawing.Color.Red
        Me.txtFileOrigine.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFileOrigine.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFileOrigine.Location = New System.Drawing.Point(136, 0)
        Me.txtFileOrigine.MaxLength = 0
        Me.txtFileOrigine.Name = "txtFileOrigine"
        Me.txtFileOrigine.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFileOrigine.Size = New System.Drawing.Size(97, 20)
        Me.txtFileOrigine.TabIndex = 4
        Me.txtFileOrigine.TabStop = False
        Me.txtFileOrigine.Visible = False
        '
        'DataTransazione
        '
        Me.DataTransazione.AcceptsReturn = True
        Me.DataTransazione.BackColor = System.Drawing.Color.White
        Me.DataTransazione.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.DataTransazione.ForeColor = System.Drawing.SystemColors.WindowText
        Me.DataTransazione.Location = New System.Drawing.Point(119, 33)
        Me.DataTransazione.MaxLength = 0
        Me.DataTransazione.Name = "DataTransazione"
        Me.DataTransazione.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DataTransazione.Size = New System.Drawing.Size(83, 20)
        Me.DataTransazione.TabIndex = 0
        Me.DataTransazione.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'DataGrid1
        '
        Me.DataGrid1.AllowUserToAddRows = False
        Me.DataGrid1.AllowUserToDeleteRows = False
        Me.DataGrid1.AllowUserToOrderColumns = True
        Me.DataGrid1.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.DataGrid1.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        Me.DataGrid1.ColumnHeadersHeight = 40
        Me.DataGrid1.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.DataGrid1.Location = New System.Drawing.Point(1, 83)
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
        Me.DataGrid1.Size = New System.Drawing.Size(984, 394)
        Me.DataGrid1.StandardTab = True
        Me.DataGrid1.TabIndex = 2
        Me.DataGrid1.TabStop = False
        Me.DataGrid1.VirtualMode = True
        '
        'CommonDialog1Open
        '
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(2, 483)
        Me.ProgressBar1.Maximum = 10000
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(984, 9)
        Me.ProgressBar1.TabIndex = 5
        Me.ProgressBar1.Visible = False
        '
        'ProgressBar2
        '
        Me.ProgressBar2.Location = New System.Drawing.Point(2, 483)
        Me.ProgressBar2.Maximum = 10000
        Me.ProgressBar2.Name = "ProgressBar2"
        Me.ProgressBar2.Size = New System.Drawing.Size(984, 9)
        Me.ProgressBar2.TabIndex = 6
        Me.ProgressBar2.Visible = False
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.SystemColors.Control
        Me.Label21.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label21.ForeColor = System.Drawing.Color.Red
        Me.Label21.Location = New System.Drawing.Point(116, 470)
        Me.Label21.Name = "Label21"
        Me.Label21.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label21.Size = New System.Drawing.Size(870, 17)
        Me.Label21.TabIndex = 7
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label21.Visible = False
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.SystemColors.Control
        Me.Label16.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label16.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label16.Location = New System.Drawing.Point(8, 35)
        Me.Label16.Name = "Label16"
        Me.Label16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label16.Size = New System.Drawing.Size(112, 17)
        Me.Label16.TabIndex = 3
        Me.Label16.Text = "Data Registrazione"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label25
        '
        Me.Label25.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label25.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label25.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.ForeColor = System.Drawing.Color.White
        Me.Label25.Location = New System.Drawing.Point(-110, 0)
        Me.Label25.Name = "Label25"
        Me.Label25.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label25.Size = New System.Drawing.Size(1209, 29)
        Me.Label25.TabIndex = 1
        Me.Label25.Text = "Registra ammortamenti"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(248, 37)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(92, 17)
        Me.Label1.TabIndex = 20
        Me.Label1.Text = "Cespiti in Valuta"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(340, 37)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(92, 17)
        Me.Label2.TabIndex = 21
        Me.Label2.Text = "Cespiti Euro"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(708, 37)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(92, 17)
        Me.Label3.TabIndex = 22
        Me.Label3.Text = "Tot.Anno Euro"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(432, 37)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(92, 17)
        Me.Label4.TabIndex = 23
        Me.Label4.Text = "Fondo Valuta"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label5.Location = New System.Drawing.Point(800, 37)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(92, 17)
        Me.Label5.TabIndex = 24
        Me.Label5.Text = "ResiduoValuta"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label6.Location = New System.Drawing.Point(892, 37)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(92, 17)
        Me.Label6.TabIndex = 25
        Me.Label6.Text = "Residuo Euro"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label7.Location = New System.Drawing.Point(524, 37)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(92, 17)
        Me.Label7.TabIndex = 26
        Me.Label7.Text = "Fondo Euro"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label8.Location = New System.Drawing.Point(616, 37)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(92, 17)
        Me.Label8.TabIndex = 27
        Me.Label8.Text = "Tot.Anno Val."
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CespitiAmmRegistra
        '
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(988, 568)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Totale7)
        Me.Controls.Add(Me.Totale6)
        Me.Controls.Add(Me.Totale5)
        Me.Controls.Add(Me.Totale4)
        Me.Controls.Add(Me.Totale3)
        Me.Controls.Add(Me.Totale2)
        Me.Controls.Add(Me.Totale1)
        Me.Controls.Add(Me.Totale0)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.txtFileOrigine)
        Me.Controls.Add(Me.DataTransazione)
        Me.Controls.Add(Me.DataGrid1)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.ProgressBar2)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.Label25)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(4, 23)
        Me.Name = "CespitiAmmRegistra"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Frame1.ResumeLayout(False)
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents Label8 As System.Windows.Forms.Label
#End Region
End Class
