<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class Login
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
	Public WithEvents txtPassword1 As System.Windows.Forms.TextBox
	Public WithEvents txtA_Inserisci As System.Windows.Forms.CheckBox
	Public WithEvents txtA_Cancella As System.Windows.Forms.CheckBox
	Public WithEvents txtA_Iva As System.Windows.Forms.CheckBox
	Public WithEvents txtA_Bilancio As System.Windows.Forms.CheckBox
	Public WithEvents txtA_Personale As System.Windows.Forms.CheckBox
	Public WithEvents txtA_ArchivioStoria As System.Windows.Forms.CheckBox
	Public WithEvents txtA_PFinanza As System.Windows.Forms.CheckBox
	Public WithEvents txtA_Synchro As System.Windows.Forms.CheckBox
	Public WithEvents txtA_EmettiPagamenti As System.Windows.Forms.CheckBox
	Public WithEvents txtA_Progetta As System.Windows.Forms.CheckBox
	Public WithEvents txtAdministrator As System.Windows.Forms.CheckBox
	Public WithEvents Command1 As System.Windows.Forms.Button
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	Public WithEvents CancelButton_Renamed As System.Windows.Forms.Button
	Public WithEvents txtDisabilita As System.Windows.Forms.CheckBox
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents cmdUpdate As System.Windows.Forms.Button
	Public WithEvents cmdClose As System.Windows.Forms.Button
	Public WithEvents elenco As System.Data.DataTable = New System.Data.DataTable
	Public WithEvents txtNomeUtente As System.Windows.Forms.TextBox
	Public WithEvents DataGrid1 As System.Windows.Forms.DataGridView
	Public WithEvents _lblLabels_13 As System.Windows.Forms.Label
	Public WithEvents _lblLabels_10 As System.Windows.Forms.Label
	Public WithEvents _PswLabels_0 As System.Windows.Forms.Label
	Public WithEvents _lblLabels_4 As System.Windows.Forms.Label
	Public WithEvents _lblLabels_5 As System.Windows.Forms.Label
	Public WithEvents _lblLabels_6 As System.Windows.Forms.Label
	Public WithEvents _lblLabels_7 As System.Windows.Forms.Label
	Public WithEvents _lblLabels_8 As System.Windows.Forms.Label
	Public WithEvents _lblLabels_9 As System.Windows.Forms.Label
	Public WithEvents _lblLabels_11 As System.Windows.Forms.Label
	Public WithEvents _lblLabels_12 As System.Windows.Forms.Label
	Public WithEvents Label21 As System.Windows.Forms.Label
	Public WithEvents _lblLabels_1 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Login))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtPassword1 = New System.Windows.Forms.TextBox
        Me.txtA_Inserisci = New System.Windows.Forms.CheckBox
        Me.txtA_Cancella = New System.Windows.Forms.CheckBox
        Me.txtA_Iva = New System.Windows.Forms.CheckBox
        Me.txtA_Bilancio = New System.Windows.Forms.CheckBox
        Me.txtA_Personale = New System.Windows.Forms.CheckBox
        Me.txtA_ArchivioStoria = New System.Windows.Forms.CheckBox
        Me.txtA_PFinanza = New System.Windows.Forms.CheckBox
        Me.txtA_Synchro = New System.Windows.Forms.CheckBox
        Me.txtA_EmettiPagamenti = New System.Windows.Forms.CheckBox
        Me.txtA_Progetta = New System.Windows.Forms.CheckBox
        Me.Frame2 = New System.Windows.Forms.GroupBox
        Me.txtAdministrator = New System.Windows.Forms.CheckBox
        Me.Command1 = New System.Windows.Forms.Button
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.CancelButton_Renamed = New System.Windows.Forms.Button
        Me.txtDisabilita = New System.Windows.Forms.CheckBox
        Me.cmdUpdate = New System.Windows.Forms.Button
        Me.cmdClose = New System.Windows.Forms.Button
        Me.elenco = New System.Data.DataTable
        Me.txtNomeUtente = New System.Windows.Forms.TextBox
        Me.DataGrid1 = New System.Windows.Forms.DataGridView
        Me._lblLabels_13 = New System.Windows.Forms.Label
        Me._lblLabels_10 = New System.Windows.Forms.Label
        Me._PswLabels_0 = New System.Windows.Forms.Label
        Me._lblLabels_4 = New System.Windows.Forms.Label
        Me._lblLabels_5 = New System.Windows.Forms.Label
        Me._lblLabels_6 = New System.Windows.Forms.Label
        Me._lblLabels_7 = New System.Windows.Forms.Label
        Me._lblLabels_8 = New System.Windows.Forms.Label
        Me._lblLabels_9 = New System.Windows.Forms.Label
        Me._lblLabels_11 = New System.Windows.Forms.Label
        Me._lblLabels_12 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me._lblLabels_1 = New System.Windows.Forms.Label
        Me.Frame2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        CType(Me.elenco, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtPassword1
        '
        Me.txtPassword1.AcceptsReturn = True
        Me.txtPassword1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtPassword1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPassword1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPassword1.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtPassword1.Location = New System.Drawing.Point(278, 53)
        Me.txtPassword1.Margin = New System.Windows.Forms.Padding(2)
        Me.txtPassword1.MaxLength = 12
        Me.txtPassword1.Name = "txtPassword1"
        Me.txtPassword1.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword1.ReadOnly = True
        Me.txtPassword1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPassword1.Size = New System.Drawing.Size(146, 20)
        Me.txtPassword1.TabIndex = 30
        '
        'txtA_Inserisci
        '
        Me.txtA_Inserisci.BackColor = System.Drawing.SystemColors.Control
        Me.txtA_Inserisci.Checked = True
        Me.txtA_Inserisci.CheckState = System.Windows.Forms.CheckState.Checked
        Me.txtA_Inserisci.Cursor = System.Windows.Forms.Cursors.Default
        Me.txtA_Inserisci.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtA_Inserisci.Location = New System.Drawing.Point(560, 87)
        Me.txtA_Inserisci.Margin = New System.Windows.Forms.Padding(2)
        Me.txtA_Inserisci.Name = "txtA_Inserisci"
        Me.txtA_Inserisci.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtA_Inserisci.Size = New System.Drawing.Size(15, 15)
        Me.txtA_Inserisci.TabIndex = 3
        Me.txtA_Inserisci.UseVisualStyleBackColor = False
        '
        'txtA_Cancella
        '
        Me.txtA_Cancella.BackColor = System.Drawing.SystemColors.Control
        Me.txtA_Cancella.Cursor = System.Windows.Forms.Cursors.Default
        Me.txtA_Cancella.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtA_Cancella.Location = New System.Drawing.Point(560, 108)
        Me.txtA_Cancella.Margin = New System.Windows.Forms.Padding(2)
        Me.txtA_Cancella.Name = "txtA_Cancella"
        Me.txtA_Cancella.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtA_Cancella.Size = New System.Drawing.Size(15, 15)
        Me.txtA_Cancella.TabIndex = 4
        Me.txtA_Cancella.UseVisualStyleBackColor = False
        '
        'txtA_Iva
        '
        Me.txtA_Iva.BackColor = System.Drawing.SystemColors.Control
        Me.txtA_Iva.Checked = True
        Me.txtA_Iva.CheckState = System.Windows.Forms.CheckState.Checked
        Me.txtA_Iva.Cursor = System.Windows.Forms.Cursors.Default
        Me.txtA_Iva.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtA_Iva.Location = New System.Drawing.Point(560, 129)
        Me.txtA_Iva.Margin = New System.Windows.Forms.Padding(2)
        Me.txtA_Iva.Name = "txtA_Iva"
        Me.txtA_Iva.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtA_Iva.Size = New System.Drawing.Size(15, 15)
        Me.txtA_Iva.TabIndex = 5
        Me.txtA_Iva.UseVisualStyleBackColor = False
        '
        'txtA_Bilancio
        '
        Me.txtA_Bilancio.BackColor = System.Drawing.SystemColors.Control
        Me.txtA_Bilancio.Checked = True
        Me.txtA_Bilancio.CheckState = System.Windows.Forms.CheckState.Checked
        Me.txtA_Bilancio.Cursor = System.Windows.Forms.Cursors.Default
        Me.txtA_Bilancio.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtA_Bilancio.Location = New System.Drawing.Point(560, 150)
        Me.txtA_Bilancio.Margin = New System.Windows.Forms.Padding(2)
        Me.txtA_Bilancio.Name = "txtA_Bilancio"
        Me.txtA_Bilancio.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtA_Bilancio.Size = New System.Drawing.Size(15, 15)
        Me.txtA_Bilancio.TabIndex = 6
        Me.txtA_Bilancio.UseVisualStyleBackColor = False
        '
        'txtA_Personale
        '
        Me.txtA_Personale.BackColor = System.Drawing.SystemColors.Control
        Me.txtA_Personale.Checked = True
        Me.txtA_Personale.CheckState = System.Windows.Forms.CheckState.Checked
        Me.txtA_Personale.Cursor = System.Windows.Forms.Cursors.Default
        Me.txtA_Personale.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtA_Personale.Location = New System.Drawing.Point(184, 332)
        Me.txtA_Personale.Margin = New System.Windows.Forms.Padding(2)
        Me.txtA_Personale.Name = "txtA_Personale"
        Me.txtA_Personale.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtA_Personale.Size = New System.Drawing.Size(15, 15)
        Me.txtA_Personale.TabIndex = 7
        Me.txtA_Personale.UseVisualStyleBackColor = False
        Me.txtA_Personale.Visible = False
        '
        'txtA_ArchivioStoria
        '
        Me.txtA_ArchivioStoria.BackColor = System.Drawing.SystemColors.Control
        Me.txtA_ArchivioStoria.Checked = True
        Me.txtA_ArchivioStoria.CheckState = System.Windows.Forms.CheckState.Checked
        Me.txtA_ArchivioStoria.Cursor = System.Windows.Forms.Cursors.Default
        Me.txtA_ArchivioStoria.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtA_ArchivioStoria.Location = New System.Drawing.Point(184, 354)
        Me.txtA_ArchivioStoria.Margin = New System.Windows.Forms.Padding(2)
        Me.txtA_ArchivioStoria.Name = "txtA_ArchivioStoria"
        Me.txtA_ArchivioStoria.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtA_ArchivioStoria.Size = New System.Drawing.Size(15, 15)
        Me.txtA_ArchivioStoria.TabIndex = 8
        Me.txtA_ArchivioStoria.UseVisualStyleBackColor = False
        Me.txtA_ArchivioStoria.Visible = False
        '
        'txtA_PFinanza
        '
        Me.txtA_PFinanza.BackColor = System.Drawing.SystemColors.Control
        Me.txtA_PFinanza.Cursor = System.Windows.Forms.Cursors.Default
        Me.txtA_PFinanza.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtA_PFinanza.Location = New System.Drawing.Point(183, 309)
        Me.txtA_PFinanza.Margin = New System.Windows.Forms.Padding(2)
        Me.txtA_PFinanza.Name = "txtA_PFinanza"
        Me.txtA_PFinanza.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtA_PFinanza.Size = New System.Drawing.Size(15, 15)
        Me.txtA_PFinanza.TabIndex = 9
        Me.txtA_PFinanza.UseVisualStyleBackColor = False
        Me.txtA_PFinanza.Visible = False
        '
        'txtA_Synchro
        '
        Me.txtA_Synchro.BackColor = System.Drawing.SystemColors.Control
        Me.txtA_Synchro.Checked = True
        Me.txtA_Synchro.CheckState = System.Windows.Forms.CheckState.Checked
        Me.txtA_Synchro.Cursor = System.Windows.Forms.Cursors.Default
        Me.txtA_Synchro.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtA_Synchro.Location = New System.Drawing.Point(184, 375)
        Me.txtA_Synchro.Margin = New System.Windows.Forms.Padding(2)
        Me.txtA_Synchro.Name = "txtA_Synchro"
        Me.txtA_Synchro.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtA_Synchro.Size = New System.Drawing.Size(15, 15)
        Me.txtA_Synchro.TabIndex = 10
        Me.txtA_Synchro.UseVisualStyleBackColor = False
        Me.txtA_Synchro.Visible = False
        '
        'txtA_EmettiPagamenti
        '
        Me.txtA_EmettiPagamenti.BackColor = System.Drawing.SystemColors.Control
        Me.txtA_EmettiPagamenti.Checked = True
        Me.txtA_EmettiPagamenti.CheckState = System.Windows.Forms.CheckState.Checked
        Me.txtA_EmettiPagamenti.Cursor = System.Windows.Forms.Cursors.Default
        Me.txtA_EmettiPagamenti.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtA_EmettiPagamenti.Location = New System.Drawing.Point(560, 192)
        Me.txtA_EmettiPagamenti.Margin = New System.Windows.Forms.Padding(2)
        Me.txtA_EmettiPagamenti.Name = "txtA_EmettiPagamenti"
        Me.txtA_EmettiPagamenti.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtA_EmettiPagamenti.Size = New System.Drawing.Size(15, 15)
        Me.txtA_EmettiPagamenti.TabIndex = 11
        Me.txtA_EmettiPagamenti.UseVisualStyleBackColor = False
        Me.txtA_EmettiPagamenti.Visible = False
        '
        'txtA_Progetta
        '
        Me.txtA_Progetta.BackColor = System.Drawing.SystemColors.Control
        Me.txtA_Progetta.Checked = True
        Me.txtA_Progetta.CheckState = System.Windows.Forms.CheckState.Checked
        Me.txtA_Progetta.Cursor = System.Windows.Forms.Cursors.Default
        Me.txtA_Progetta.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtA_Progetta.Location = New System.Drawing.Point(560, 171)
        Me.txtA_Progetta.Margin = New System.Windows.Forms.Padding(2)
        Me.txtA_Progetta.Name = "txtA_Progetta"
        Me.txtA_Progetta.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtA_Progetta.Size = New System.Drawing.Size(15, 15)
        Me.txtA_Progetta.TabIndex = 12
        Me.txtA_Progetta.UseVisualStyleBackColor = False
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.txtAdministrator)
        Me.Frame2.Controls.Add(Me.Command1)
        Me.Frame2.ForeColor = System.Drawing.Color.Navy
        Me.Frame2.Location = New System.Drawing.Point(10, 85)
        Me.Frame2.Margin = New System.Windows.Forms.Padding(2)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(242, 107)
        Me.Frame2.TabIndex = 20
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Administrator"
        '
        'txtAdministrator
        '
        Me.txtAdministrator.BackColor = System.Drawing.SystemColors.Control
        Me.txtAdministrator.Cursor = System.Windows.Forms.Cursors.Default
        Me.txtAdministrator.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtAdministrator.Location = New System.Drawing.Point(202, 57)
        Me.txtAdministrator.Margin = New System.Windows.Forms.Padding(2)
        Me.txtAdministrator.Name = "txtAdministrator"
        Me.txtAdministrator.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAdministrator.Size = New System.Drawing.Size(16, 20)
        Me.txtAdministrator.TabIndex = 1
        Me.txtAdministrator.UseVisualStyleBackColor = False
        '
        'Command1
        '
        Me.Command1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Command1.BackColor = System.Drawing.SystemColors.Control
        Me.Command1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command1.Image = CType(resources.GetObject("Command1.Image"), System.Drawing.Image)
        Me.Command1.Location = New System.Drawing.Point(15, 41)
        Me.Command1.Margin = New System.Windows.Forms.Padding(2)
        Me.Command1.Name = "Command1"
        Me.Command1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command1.Size = New System.Drawing.Size(174, 50)
        Me.Command1.TabIndex = 21
        Me.Command1.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Command1.UseVisualStyleBackColor = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.CancelButton_Renamed)
        Me.Frame1.Controls.Add(Me.txtDisabilita)
        Me.Frame1.ForeColor = System.Drawing.Color.Navy
        Me.Frame1.Location = New System.Drawing.Point(10, 197)
        Me.Frame1.Margin = New System.Windows.Forms.Padding(2)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(242, 107)
        Me.Frame1.TabIndex = 18
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Disabilita Utente"
        '
        'CancelButton_Renamed
        '
        Me.CancelButton_Renamed.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton_Renamed.Cursor = System.Windows.Forms.Cursors.Default
        Me.CancelButton_Renamed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CancelButton_Renamed.Image = CType(resources.GetObject("CancelButton_Renamed.Image"), System.Drawing.Image)
        Me.CancelButton_Renamed.Location = New System.Drawing.Point(15, 41)
        Me.CancelButton_Renamed.Margin = New System.Windows.Forms.Padding(2)
        Me.CancelButton_Renamed.Name = "CancelButton_Renamed"
        Me.CancelButton_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CancelButton_Renamed.Size = New System.Drawing.Size(174, 50)
        Me.CancelButton_Renamed.TabIndex = 19
        Me.CancelButton_Renamed.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.CancelButton_Renamed.UseVisualStyleBackColor = False
        '
        'txtDisabilita
        '
        Me.txtDisabilita.BackColor = System.Drawing.SystemColors.Control
        Me.txtDisabilita.Cursor = System.Windows.Forms.Cursors.Default
        Me.txtDisabilita.Enabled = False
        Me.txtDisabilita.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtDisabilita.Location = New System.Drawing.Point(202, 57)
        Me.txtDisabilita.Margin = New System.Windows.Forms.Padding(2)
        Me.txtDisabilita.Name = "txtDisabilita"
        Me.txtDisabilita.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDisabilita.Size = New System.Drawing.Size(16, 20)
        Me.txtDisabilita.TabIndex = 2
        Me.txtDisabilita.UseVisualStyleBackColor = False
        '
        'cmdUpdate
        '
        Me.cmdUpdate.BackColor = System.Drawing.SystemColors.Control
        Me.cmdUpdate.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdUpdate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdUpdate.Image = CType(resources.GetObject("cmdUpdate.Image"), System.Drawing.Image)
        Me.cmdUpdate.Location = New System.Drawing.Point(271, 210)
        Me.cmdUpdate.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdUpdate.Name = "cmdUpdate"
        Me.cmdUpdate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdUpdate.Size = New System.Drawing.Size(141, 50)
        Me.cmdUpdate.TabIndex = 13
        Me.cmdUpdate.TabStop = False
        Me.cmdUpdate.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdUpdate.UseVisualStyleBackColor = False
        Me.cmdUpdate.Visible = False
        '
        'cmdClose
        '
        Me.cmdClose.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClose.Image = CType(resources.GetObject("cmdClose.Image"), System.Drawing.Image)
        Me.cmdClose.Location = New System.Drawing.Point(434, 210)
        Me.cmdClose.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClose.Size = New System.Drawing.Size(141, 50)
        Me.cmdClose.TabIndex = 14
        Me.cmdClose.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdClose.UseVisualStyleBackColor = False
        '
        'txtNomeUtente
        '
        Me.txtNomeUtente.AcceptsReturn = True
        Me.txtNomeUtente.BackColor = System.Drawing.SystemColors.Window
        Me.txtNomeUtente.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtNomeUtente.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtNomeUtente.Location = New System.Drawing.Point(278, 30)
        Me.txtNomeUtente.Margin = New System.Windows.Forms.Padding(2)
        Me.txtNomeUtente.MaxLength = 25
        Me.txtNomeUtente.Name = "txtNomeUtente"
        Me.txtNomeUtente.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtNomeUtente.Size = New System.Drawing.Size(212, 20)
        Me.txtNomeUtente.TabIndex = 0
        '
        'DataGrid1
        '
        Me.DataGrid1.AllowUserToAddRows = False
        Me.DataGrid1.AllowUserToDeleteRows = False
        Me.DataGrid1.AllowUserToOrderColumns = True
        Me.DataGrid1.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.DataGrid1.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        Me.DataGrid1.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.DataGrid1.Location = New System.Drawing.Point(270, 267)
        Me.DataGrid1.Margin = New System.Windows.Forms.Padding(2)
        Me.DataGrid1.Name = "DataGrid1"
        Me.DataGrid1.ReadOnly = True
        Me.DataGrid1.RowHeadersWidth = 20
        Me.DataGrid1.RowTemplate.DefaultCellStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.DataGrid1.RowTemplate.DefaultCellStyle.ForeColor = System.Drawing.Color.Black
        Me.DataGrid1.RowTemplate.DefaultCellStyle.SelectionBackColor = System.Drawing.Color.RoyalBlue
        Me.DataGrid1.RowTemplate.DefaultCellStyle.SelectionForeColor = System.Drawing.Color.Black
        Me.DataGrid1.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGrid1.RowTemplate.Height = 16
        Me.DataGrid1.RowTemplate.ReadOnly = True
        Me.DataGrid1.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGrid1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGrid1.ShowCellErrors = False
        Me.DataGrid1.ShowEditingIcon = False
        Me.DataGrid1.ShowRowErrors = False
        Me.DataGrid1.Size = New System.Drawing.Size(304, 118)
        Me.DataGrid1.StandardTab = True
        Me.DataGrid1.TabIndex = 17
        Me.DataGrid1.TabStop = False
        Me.DataGrid1.VirtualMode = True
        '
        '_lblLabels_13
        '
        Me._lblLabels_13.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabels_13.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabels_13.ForeColor = System.Drawing.Color.Navy
        Me._lblLabels_13.Location = New System.Drawing.Point(268, 169)
        Me._lblLabels_13.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me._lblLabels_13.Name = "_lblLabels_13"
        Me._lblLabels_13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabels_13.Size = New System.Drawing.Size(279, 18)
        Me._lblLabels_13.TabIndex = 33
        Me._lblLabels_13.Text = "Disabilita Inserimento contabilità:"
        '
        '_lblLabels_10
        '
        Me._lblLabels_10.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabels_10.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabels_10.ForeColor = System.Drawing.Color.Navy
        Me._lblLabels_10.Location = New System.Drawing.Point(3, 310)
        Me._lblLabels_10.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me._lblLabels_10.Name = "_lblLabels_10"
        Me._lblLabels_10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabels_10.Size = New System.Drawing.Size(279, 18)
        Me._lblLabels_10.TabIndex = 32
        Me._lblLabels_10.Text = "Abilita Gestione Pian. Finanziaria:"
        Me._lblLabels_10.Visible = False
        '
        '_PswLabels_0
        '
        Me._PswLabels_0.BackColor = System.Drawing.SystemColors.Control
        Me._PswLabels_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._PswLabels_0.ForeColor = System.Drawing.Color.Navy
        Me._PswLabels_0.Location = New System.Drawing.Point(8, 55)
        Me._PswLabels_0.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me._PswLabels_0.Name = "_PswLabels_0"
        Me._PswLabels_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._PswLabels_0.Size = New System.Drawing.Size(90, 18)
        Me._PswLabels_0.TabIndex = 31
        Me._PswLabels_0.Tag = "1029"
        Me._PswLabels_0.Text = "Password:"
        '
        '_lblLabels_4
        '
        Me._lblLabels_4.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabels_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabels_4.ForeColor = System.Drawing.Color.Navy
        Me._lblLabels_4.Location = New System.Drawing.Point(268, 85)
        Me._lblLabels_4.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me._lblLabels_4.Name = "_lblLabels_4"
        Me._lblLabels_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabels_4.Size = New System.Drawing.Size(279, 18)
        Me._lblLabels_4.TabIndex = 29
        Me._lblLabels_4.Text = "Abilita Inserisci:"
        '
        '_lblLabels_5
        '
        Me._lblLabels_5.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabels_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabels_5.ForeColor = System.Drawing.Color.Navy
        Me._lblLabels_5.Location = New System.Drawing.Point(268, 106)
        Me._lblLabels_5.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me._lblLabels_5.Name = "_lblLabels_5"
        Me._lblLabels_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabels_5.Size = New System.Drawing.Size(279, 18)
        Me._lblLabels_5.TabIndex = 28
        Me._lblLabels_5.Text = "Abilita Cancella:"
        '
        '_lblLabels_6
        '
        Me._lblLabels_6.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabels_6.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabels_6.ForeColor = System.Drawing.Color.Navy
        Me._lblLabels_6.Location = New System.Drawing.Point(268, 127)
        Me._lblLabels_6.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me._lblLabels_6.Name = "_lblLabels_6"
        Me._lblLabels_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabels_6.Size = New System.Drawing.Size(279, 18)
        Me._lblLabels_6.TabIndex = 27
        Me._lblLabels_6.Text = "Abilita Gestione Iva e Libro Giornale:"
        '
        '_lblLabels_7
        '
        Me._lblLabels_7.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabels_7.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabels_7.ForeColor = System.Drawing.Color.Navy
        Me._lblLabels_7.Location = New System.Drawing.Point(268, 148)
        Me._lblLabels_7.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me._lblLabels_7.Name = "_lblLabels_7"
        Me._lblLabels_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabels_7.Size = New System.Drawing.Size(279, 18)
        Me._lblLabels_7.TabIndex = 26
        Me._lblLabels_7.Text = "Abilita Gestione Bilancio:"
        '
        '_lblLabels_8
        '
        Me._lblLabels_8.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabels_8.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabels_8.ForeColor = System.Drawing.Color.Navy
        Me._lblLabels_8.Location = New System.Drawing.Point(4, 333)
        Me._lblLabels_8.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me._lblLabels_8.Name = "_lblLabels_8"
        Me._lblLabels_8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabels_8.Size = New System.Drawing.Size(279, 18)
        Me._lblLabels_8.TabIndex = 25
        Me._lblLabels_8.Text = "Abilita Gestione Personale:"
        Me._lblLabels_8.Visible = False
        '
        '_lblLabels_9
        '
        Me._lblLabels_9.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabels_9.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabels_9.ForeColor = System.Drawing.Color.Navy
        Me._lblLabels_9.Location = New System.Drawing.Point(4, 355)
        Me._lblLabels_9.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me._lblLabels_9.Name = "_lblLabels_9"
        Me._lblLabels_9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabels_9.Size = New System.Drawing.Size(279, 18)
        Me._lblLabels_9.TabIndex = 24
        Me._lblLabels_9.Text = "Abilita Gestione Archivio Storico:"
        Me._lblLabels_9.Visible = False
        '
        '_lblLabels_11
        '
        Me._lblLabels_11.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabels_11.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabels_11.ForeColor = System.Drawing.Color.Navy
        Me._lblLabels_11.Location = New System.Drawing.Point(4, 376)
        Me._lblLabels_11.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me._lblLabels_11.Name = "_lblLabels_11"
        Me._lblLabels_11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabels_11.Size = New System.Drawing.Size(279, 18)
        Me._lblLabels_11.TabIndex = 23
        Me._lblLabels_11.Text = "Abilita gestione DB Sedi  e Synchro:"
        Me._lblLabels_11.Visible = False
        '
        '_lblLabels_12
        '
        Me._lblLabels_12.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabels_12.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabels_12.ForeColor = System.Drawing.Color.Navy
        Me._lblLabels_12.Location = New System.Drawing.Point(268, 190)
        Me._lblLabels_12.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me._lblLabels_12.Name = "_lblLabels_12"
        Me._lblLabels_12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabels_12.Size = New System.Drawing.Size(279, 18)
        Me._lblLabels_12.TabIndex = 22
        Me._lblLabels_12.Text = "Abilita Emissione Pagamenti:"
        Me._lblLabels_12.Visible = False
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label21.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label21.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.ForeColor = System.Drawing.Color.White
        Me.Label21.Location = New System.Drawing.Point(-18, 0)
        Me.Label21.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label21.Name = "Label21"
        Me.Label21.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label21.Size = New System.Drawing.Size(621, 25)
        Me.Label21.TabIndex = 16
        Me.Label21.Text = "Gestione Abilitazione Utenti"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        '_lblLabels_1
        '
        Me._lblLabels_1.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabels_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabels_1.ForeColor = System.Drawing.Color.Navy
        Me._lblLabels_1.Location = New System.Drawing.Point(8, 31)
        Me._lblLabels_1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me._lblLabels_1.Name = "_lblLabels_1"
        Me._lblLabels_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabels_1.Size = New System.Drawing.Size(279, 18)
        Me._lblLabels_1.TabIndex = 15
        Me._lblLabels_1.Text = "Nome Utente:"
        '
        'Login
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(585, 396)
        Me.Controls.Add(Me.txtPassword1)
        Me.Controls.Add(Me.txtA_Inserisci)
        Me.Controls.Add(Me.txtA_Cancella)
        Me.Controls.Add(Me.txtA_Iva)
        Me.Controls.Add(Me.txtA_Bilancio)
        Me.Controls.Add(Me.txtA_Personale)
        Me.Controls.Add(Me.txtA_ArchivioStoria)
        Me.Controls.Add(Me.txtA_PFinanza)
        Me.Controls.Add(Me.txtA_Synchro)
        Me.Controls.Add(Me.txtA_EmettiPagamenti)
        Me.Controls.Add(Me.txtA_Progetta)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.cmdUpdate)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.txtNomeUtente)
        Me.Controls.Add(Me.DataGrid1)
        Me.Controls.Add(Me._lblLabels_13)
        Me.Controls.Add(Me._lblLabels_10)
        Me.Controls.Add(Me._PswLabels_0)
        Me.Controls.Add(Me._lblLabels_4)
        Me.Controls.Add(Me._lblLabels_5)
        Me.Controls.Add(Me._lblLabels_6)
        Me.Controls.Add(Me._lblLabels_7)
        Me.Controls.Add(Me._lblLabels_8)
        Me.Controls.Add(Me._lblLabels_9)
        Me.Controls.Add(Me._lblLabels_11)
        Me.Controls.Add(Me._lblLabels_12)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me._lblLabels_1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(93, 29)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.MaximizeBox = False
        Me.Name = "Login"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "AbilitazioneAccessi"
        Me.Frame2.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        CType(Me.elenco, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
End Class
