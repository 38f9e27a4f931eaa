Partial Class CespitiCorrezione
  Inherits System.Windows.Forms.Form

  'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
  'Può essere modificata in Progettazione Windows Form.  
  'Non modificarla mediante l'editor del codice.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CespitiCorrezione))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.EuroAmm = New System.Windows.Forms.TextBox()
        Me.ImportoAmm = New System.Windows.Forms.TextBox()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.Command4 = New System.Windows.Forms.Button()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.Command8 = New System.Windows.Forms.Button()
        Me.Command3 = New System.Windows.Forms.Button()
        Me.DataAmm = New System.Windows.Forms.TextBox()
        Me.Inizio = New System.Windows.Forms.TextBox()
        Me.Fine = New System.Windows.Forms.TextBox()
        Me.DataGrid1 = New System.Windows.Forms.DataGridView()
        Me.DcBItemQuota1 = New System.Windows.Forms.ComboBox()
        Me.lblLabels0 = New System.Windows.Forms.Label()
        Me.lblLabels3 = New System.Windows.Forms.Label()
        Me.lblLabels5 = New System.Windows.Forms.Label()
        Me.lblLabels6 = New System.Windows.Forms.Label()
        Me.lblLabels7 = New System.Windows.Forms.Label()
        Me.lblLabels4 = New System.Windows.Forms.Label()
        Me.Command2 = New System.Windows.Forms.Button()
        Me.Elenco = New System.Data.DataTable()
        Me.CommonDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.CommonDialog1Save = New System.Windows.Forms.SaveFileDialog()
        Me.CommonDialog1Font = New System.Windows.Forms.FontDialog()
        Me.CommonDialog1Color = New System.Windows.Forms.ColorDialog()
        Me.CommonDialog1Print = New System.Windows.Forms.PrintDialog()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.DCTipoAcq = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.DCAreaAttivita = New System.Windows.Forms.ComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Option10 = New System.Windows.Forms.RadioButton()
        Me.NumeroFattura = New System.Windows.Forms.TextBox()
        Me.Option12 = New System.Windows.Forms.RadioButton()
        Me.Option11 = New System.Windows.Forms.RadioButton()
        Me.DataTransazione = New System.Windows.Forms.TextBox()
        Me.Titolo = New System.Windows.Forms.TextBox()
        Me.QuotaAmm = New System.Windows.Forms.TextBox()
        Me.Prezzo = New System.Windows.Forms.TextBox()
        Me.N_pn = New System.Windows.Forms.TextBox()
        Me.Euro = New System.Windows.Forms.TextBox()
        Me.Importo = New System.Windows.Forms.TextBox()
        Me.QuotaAmmAcc = New System.Windows.Forms.TextBox()
        Me.Quantita = New System.Windows.Forms.TextBox()
        Me.Descrizione = New System.Windows.Forms.TextBox()
        Me.Marca = New System.Windows.Forms.TextBox()
        Me.DataInstallazione = New System.Windows.Forms.TextBox()
        Me.DataAcquisto = New System.Windows.Forms.TextBox()
        Me.DataInProcedura = New System.Windows.Forms.TextBox()
        Me.N_Sede = New System.Windows.Forms.TextBox()
        Me.DCStato = New System.Windows.Forms.ComboBox()
        Me.DCContatti = New System.Windows.Forms.ComboBox()
        Me.DcProgettoL = New System.Windows.Forms.ComboBox()
        Me.DCConservazione = New System.Windows.Forms.ComboBox()
        Me.DCBItem = New System.Windows.Forms.ComboBox()
        Me.DcBItemFondo = New System.Windows.Forms.ComboBox()
        Me.DcBItemQuota = New System.Windows.Forms.ComboBox()
        Me.DCValute = New System.Windows.Forms.ComboBox()
        Me.DcProcAcq = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.lblLabels8 = New System.Windows.Forms.Label()
        Me.lblLabels9 = New System.Windows.Forms.Label()
        Me.lblLabels10 = New System.Windows.Forms.Label()
        Me.lblLabels11 = New System.Windows.Forms.Label()
        Me.lblLabels12 = New System.Windows.Forms.Label()
        Me.lblLabels13 = New System.Windows.Forms.Label()
        Me.lblLabels14 = New System.Windows.Forms.Label()
        Me.lblLabels15 = New System.Windows.Forms.Label()
        Me.lblLabels16 = New System.Windows.Forms.Label()
        Me.lblLabels17 = New System.Windows.Forms.Label()
        Me.lblLabels18 = New System.Windows.Forms.Label()
        Me.lblLabels19 = New System.Windows.Forms.Label()
        Me.lblLabels20 = New System.Windows.Forms.Label()
        Me.lblLabels21 = New System.Windows.Forms.Label()
        Me.lblLabels23 = New System.Windows.Forms.Label()
        Me.lblLabels24 = New System.Windows.Forms.Label()
        Me.Frame1.SuspendLayout()
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Elenco, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'EuroAmm
        '
        Me.EuroAmm.AcceptsReturn = True
        Me.EuroAmm.BackColor = System.Drawing.Color.White
        Me.EuroAmm.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.EuroAmm.ForeColor = System.Drawing.SystemColors.WindowText
        Me.EuroAmm.Location = New System.Drawing.Point(629, 53)
        Me.EuroAmm.Margin = New System.Windows.Forms.Padding(2)
        Me.EuroAmm.MaxLength = 0
        Me.EuroAmm.Name = "EuroAmm"
        Me.EuroAmm.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.EuroAmm.Size = New System.Drawing.Size(81, 20)
        Me.EuroAmm.TabIndex = 29
        Me.EuroAmm.TabStop = False
        Me.EuroAmm.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip1.SetToolTip(Me.EuroAmm, "F9 per fare il calcolo automatico")
        '
        'ImportoAmm
        '
        Me.ImportoAmm.AcceptsReturn = True
        Me.ImportoAmm.BackColor = System.Drawing.Color.White
        Me.ImportoAmm.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.ImportoAmm.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ImportoAmm.Location = New System.Drawing.Point(526, 53)
        Me.ImportoAmm.Margin = New System.Windows.Forms.Padding(2)
        Me.ImportoAmm.MaxLength = 0
        Me.ImportoAmm.Name = "ImportoAmm"
        Me.ImportoAmm.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ImportoAmm.Size = New System.Drawing.Size(99, 20)
        Me.ImportoAmm.TabIndex = 28
        Me.ImportoAmm.TabStop = False
        Me.ImportoAmm.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip1.SetToolTip(Me.ImportoAmm, "F9 per fare il calcolo automatico")
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.Command4)
        Me.Frame1.Controls.Add(Me.Command1)
        Me.Frame1.Controls.Add(Me.Command8)
        Me.Frame1.Controls.Add(Me.Command3)
        Me.Frame1.Controls.Add(Me.DataAmm)
        Me.Frame1.Controls.Add(Me.EuroAmm)
        Me.Frame1.Controls.Add(Me.ImportoAmm)
        Me.Frame1.Controls.Add(Me.Inizio)
        Me.Frame1.Controls.Add(Me.Fine)
        Me.Frame1.Controls.Add(Me.DataGrid1)
        Me.Frame1.Controls.Add(Me.DcBItemQuota1)
        Me.Frame1.Controls.Add(Me.lblLabels0)
        Me.Frame1.Controls.Add(Me.lblLabels3)
        Me.Frame1.Controls.Add(Me.lblLabels5)
        Me.Frame1.Controls.Add(Me.lblLabels6)
        Me.Frame1.Controls.Add(Me.lblLabels7)
        Me.Frame1.Controls.Add(Me.lblLabels4)
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(3, 465)
        Me.Frame1.Margin = New System.Windows.Forms.Padding(2)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(807, 212)
        Me.Frame1.TabIndex = 67
        Me.Frame1.TabStop = False
        '
        'Command4
        '
        Me.Command4.BackColor = System.Drawing.SystemColors.Control
        Me.Command4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command4.Image = CType(resources.GetObject("Command4.Image"), System.Drawing.Image)
        Me.Command4.Location = New System.Drawing.Point(721, 159)
        Me.Command4.Margin = New System.Windows.Forms.Padding(2)
        Me.Command4.Name = "Command4"
        Me.Command4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command4.Size = New System.Drawing.Size(73, 47)
        Me.Command4.TabIndex = 73
        Me.Command4.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Command4.UseVisualStyleBackColor = False
        '
        'Command1
        '
        Me.Command1.BackColor = System.Drawing.SystemColors.Control
        Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command1.Image = CType(resources.GetObject("Command1.Image"), System.Drawing.Image)
        Me.Command1.Location = New System.Drawing.Point(721, 12)
        Me.Command1.Margin = New System.Windows.Forms.Padding(2)
        Me.Command1.Name = "Command1"
        Me.Command1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command1.Size = New System.Drawing.Size(73, 47)
        Me.Command1.TabIndex = 72
        Me.Command1.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Command1.UseVisualStyleBackColor = False
        '
        'Command8
        '
        Me.Command8.BackColor = System.Drawing.SystemColors.Control
        Me.Command8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command8.Image = CType(resources.GetObject("Command8.Image"), System.Drawing.Image)
        Me.Command8.Location = New System.Drawing.Point(721, 63)
        Me.Command8.Margin = New System.Windows.Forms.Padding(2)
        Me.Command8.Name = "Command8"
        Me.Command8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command8.Size = New System.Drawing.Size(73, 47)
        Me.Command8.TabIndex = 71
        Me.Command8.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Command8.UseVisualStyleBackColor = False
        '
        'Command3
        '
        Me.Command3.BackColor = System.Drawing.SystemColors.Control
        Me.Command3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command3.Image = CType(resources.GetObject("Command3.Image"), System.Drawing.Image)
        Me.Command3.Location = New System.Drawing.Point(721, 114)
        Me.Command3.Margin = New System.Windows.Forms.Padding(2)
        Me.Command3.Name = "Command3"
        Me.Command3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command3.Size = New System.Drawing.Size(73, 47)
        Me.Command3.TabIndex = 30
        Me.Command3.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Command3.UseVisualStyleBackColor = False
        '
        'DataAmm
        '
        Me.DataAmm.AcceptsReturn = True
        Me.DataAmm.BackColor = System.Drawing.SystemColors.Window
        Me.DataAmm.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.DataAmm.ForeColor = System.Drawing.SystemColors.WindowText
        Me.DataAmm.Location = New System.Drawing.Point(483, 15)
        Me.DataAmm.Margin = New System.Windows.Forms.Padding(2)
        Me.DataAmm.MaxLength = 0
        Me.DataAmm.Name = "DataAmm"
        Me.DataAmm.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DataAmm.Size = New System.Drawing.Size(84, 20)
        Me.DataAmm.TabIndex = 27
        '
        'Inizio
        '
        Me.Inizio.AcceptsReturn = True
        Me.Inizio.BackColor = System.Drawing.SystemColors.Window
        Me.Inizio.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Inizio.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Inizio.Location = New System.Drawing.Point(114, 15)
        Me.Inizio.Margin = New System.Windows.Forms.Padding(2)
        Me.Inizio.MaxLength = 0
        Me.Inizio.Name = "Inizio"
        Me.Inizio.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Inizio.Size = New System.Drawing.Size(84, 20)
        Me.Inizio.TabIndex = 23
        '
        'Fine
        '
        Me.Fine.AcceptsReturn = True
        Me.Fine.BackColor = System.Drawing.SystemColors.Window
        Me.Fine.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Fine.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Fine.Location = New System.Drawing.Point(307, 15)
        Me.Fine.Margin = New System.Windows.Forms.Padding(2)
        Me.Fine.MaxLength = 0
        Me.Fine.Name = "Fine"
        Me.Fine.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Fine.Size = New System.Drawing.Size(84, 20)
        Me.Fine.TabIndex = 24
        '
        'DataGrid1
        '
        Me.DataGrid1.AllowUserToAddRows = False
        Me.DataGrid1.AllowUserToDeleteRows = False
        Me.DataGrid1.AllowUserToOrderColumns = True
        Me.DataGrid1.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.DataGrid1.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        Me.DataGrid1.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.DataGrid1.Location = New System.Drawing.Point(5, 77)
        Me.DataGrid1.Margin = New System.Windows.Forms.Padding(2)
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
        Me.DataGrid1.Size = New System.Drawing.Size(710, 129)
        Me.DataGrid1.StandardTab = True
        Me.DataGrid1.TabIndex = 74
        Me.DataGrid1.TabStop = False
        Me.DataGrid1.VirtualMode = True
        '
        'DcBItemQuota1
        '
        Me.DcBItemQuota1.FormattingEnabled = True
        Me.DcBItemQuota1.Location = New System.Drawing.Point(114, 52)
        Me.DcBItemQuota1.Margin = New System.Windows.Forms.Padding(2)
        Me.DcBItemQuota1.Name = "DcBItemQuota1"
        Me.DcBItemQuota1.Size = New System.Drawing.Size(408, 21)
        Me.DcBItemQuota1.TabIndex = 26
        '
        'lblLabels0
        '
        Me.lblLabels0.BackColor = System.Drawing.SystemColors.Control
        Me.lblLabels0.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLabels0.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblLabels0.Location = New System.Drawing.Point(10, 55)
        Me.lblLabels0.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblLabels0.Name = "lblLabels0"
        Me.lblLabels0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLabels0.Size = New System.Drawing.Size(105, 14)
        Me.lblLabels0.TabIndex = 85
        Me.lblLabels0.Text = "Quota Amm."
        '
        'lblLabels3
        '
        Me.lblLabels3.BackColor = System.Drawing.SystemColors.Control
        Me.lblLabels3.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLabels3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblLabels3.Location = New System.Drawing.Point(396, 18)
        Me.lblLabels3.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblLabels3.Name = "lblLabels3"
        Me.lblLabels3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLabels3.Size = New System.Drawing.Size(73, 14)
        Me.lblLabels3.TabIndex = 79
        Me.lblLabels3.Text = "Data Amm."
        Me.lblLabels3.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'lblLabels5
        '
        Me.lblLabels5.BackColor = System.Drawing.SystemColors.Control
        Me.lblLabels5.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLabels5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblLabels5.Location = New System.Drawing.Point(526, 37)
        Me.lblLabels5.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblLabels5.Name = "lblLabels5"
        Me.lblLabels5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLabels5.Size = New System.Drawing.Size(99, 14)
        Me.lblLabels5.TabIndex = 77
        Me.lblLabels5.Text = "Importo"
        Me.lblLabels5.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'lblLabels6
        '
        Me.lblLabels6.BackColor = System.Drawing.SystemColors.Control
        Me.lblLabels6.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLabels6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblLabels6.Location = New System.Drawing.Point(9, 18)
        Me.lblLabels6.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblLabels6.Name = "lblLabels6"
        Me.lblLabels6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLabels6.Size = New System.Drawing.Size(84, 14)
        Me.lblLabels6.TabIndex = 76
        Me.lblLabels6.Text = "Data Inizio"
        Me.lblLabels6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblLabels7
        '
        Me.lblLabels7.BackColor = System.Drawing.SystemColors.Control
        Me.lblLabels7.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLabels7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblLabels7.Location = New System.Drawing.Point(215, 18)
        Me.lblLabels7.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblLabels7.Name = "lblLabels7"
        Me.lblLabels7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLabels7.Size = New System.Drawing.Size(84, 14)
        Me.lblLabels7.TabIndex = 75
        Me.lblLabels7.Text = "Data Fine"
        Me.lblLabels7.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblLabels4
        '
        Me.lblLabels4.BackColor = System.Drawing.SystemColors.Control
        Me.lblLabels4.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLabels4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblLabels4.Location = New System.Drawing.Point(629, 37)
        Me.lblLabels4.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblLabels4.Name = "lblLabels4"
        Me.lblLabels4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLabels4.Size = New System.Drawing.Size(81, 14)
        Me.lblLabels4.TabIndex = 78
        Me.lblLabels4.Text = "Euro"
        Me.lblLabels4.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Command2
        '
        Me.Command2.BackColor = System.Drawing.SystemColors.Control
        Me.Command2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command2.Image = CType(resources.GetObject("Command2.Image"), System.Drawing.Image)
        Me.Command2.Location = New System.Drawing.Point(729, 400)
        Me.Command2.Margin = New System.Windows.Forms.Padding(2)
        Me.Command2.Name = "Command2"
        Me.Command2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command2.Size = New System.Drawing.Size(73, 50)
        Me.Command2.TabIndex = 56
        Me.Command2.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Command2.UseVisualStyleBackColor = False
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label21.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label21.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.ForeColor = System.Drawing.Color.White
        Me.Label21.Location = New System.Drawing.Point(-65, 0)
        Me.Label21.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label21.Name = "Label21"
        Me.Label21.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label21.Size = New System.Drawing.Size(943, 26)
        Me.Label21.TabIndex = 57
        Me.Label21.Text = "Cespiti - Correzione"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'DCTipoAcq
        '
        Me.DCTipoAcq.FormattingEnabled = True
        Me.DCTipoAcq.Location = New System.Drawing.Point(446, 405)
        Me.DCTipoAcq.Name = "DCTipoAcq"
        Me.DCTipoAcq.Size = New System.Drawing.Size(113, 21)
        Me.DCTipoAcq.TabIndex = 201
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(365, 408)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(84, 15)
        Me.Label4.TabIndex = 202
        Me.Label4.Text = "Tipo Acquisto"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DCAreaAttivita
        '
        Me.DCAreaAttivita.FormattingEnabled = True
        Me.DCAreaAttivita.Location = New System.Drawing.Point(95, 405)
        Me.DCAreaAttivita.Name = "DCAreaAttivita"
        Me.DCAreaAttivita.Size = New System.Drawing.Size(258, 21)
        Me.DCAreaAttivita.TabIndex = 199
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.SystemColors.Control
        Me.Label14.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label14.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label14.Location = New System.Drawing.Point(6, 407)
        Me.Label14.Name = "Label14"
        Me.Label14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label14.Size = New System.Drawing.Size(83, 15)
        Me.Label14.TabIndex = 200
        Me.Label14.Text = "Area Attività"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Option10
        '
        Me.Option10.BackColor = System.Drawing.SystemColors.Control
        Me.Option10.Checked = True
        Me.Option10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Option10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Option10.Location = New System.Drawing.Point(214, 252)
        Me.Option10.Margin = New System.Windows.Forms.Padding(2)
        Me.Option10.Name = "Option10"
        Me.Option10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Option10.Size = New System.Drawing.Size(16, 18)
        Me.Option10.TabIndex = 190
        Me.Option10.TabStop = True
        Me.Option10.UseVisualStyleBackColor = False
        '
        'NumeroFattura
        '
        Me.NumeroFattura.AcceptsReturn = True
        Me.NumeroFattura.BackColor = System.Drawing.SystemColors.Window
        Me.NumeroFattura.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.NumeroFattura.ForeColor = System.Drawing.SystemColors.WindowText
        Me.NumeroFattura.Location = New System.Drawing.Point(320, 175)
        Me.NumeroFattura.Margin = New System.Windows.Forms.Padding(2)
        Me.NumeroFattura.MaxLength = 15
        Me.NumeroFattura.Name = "NumeroFattura"
        Me.NumeroFattura.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.NumeroFattura.Size = New System.Drawing.Size(182, 20)
        Me.NumeroFattura.TabIndex = 150
        '
        'Option12
        '
        Me.Option12.BackColor = System.Drawing.SystemColors.Control
        Me.Option12.Cursor = System.Windows.Forms.Cursors.Default
        Me.Option12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Option12.Location = New System.Drawing.Point(523, 252)
        Me.Option12.Margin = New System.Windows.Forms.Padding(2)
        Me.Option12.Name = "Option12"
        Me.Option12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Option12.Size = New System.Drawing.Size(16, 18)
        Me.Option12.TabIndex = 192
        Me.Option12.TabStop = True
        Me.Option12.UseVisualStyleBackColor = False
        '
        'Option11
        '
        Me.Option11.BackColor = System.Drawing.SystemColors.Control
        Me.Option11.Cursor = System.Windows.Forms.Cursors.Default
        Me.Option11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Option11.Location = New System.Drawing.Point(387, 252)
        Me.Option11.Margin = New System.Windows.Forms.Padding(2)
        Me.Option11.Name = "Option11"
        Me.Option11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Option11.Size = New System.Drawing.Size(16, 18)
        Me.Option11.TabIndex = 191
        Me.Option11.TabStop = True
        Me.Option11.UseVisualStyleBackColor = False
        '
        'DataTransazione
        '
        Me.DataTransazione.AcceptsReturn = True
        Me.DataTransazione.BackColor = System.Drawing.SystemColors.Window
        Me.DataTransazione.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.DataTransazione.ForeColor = System.Drawing.SystemColors.WindowText
        Me.DataTransazione.Location = New System.Drawing.Point(547, 198)
        Me.DataTransazione.Margin = New System.Windows.Forms.Padding(2)
        Me.DataTransazione.MaxLength = 0
        Me.DataTransazione.Name = "DataTransazione"
        Me.DataTransazione.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DataTransazione.Size = New System.Drawing.Size(101, 20)
        Me.DataTransazione.TabIndex = 153
        '
        'Titolo
        '
        Me.Titolo.AcceptsReturn = True
        Me.Titolo.BackColor = System.Drawing.SystemColors.Window
        Me.Titolo.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Titolo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Titolo.Location = New System.Drawing.Point(117, 79)
        Me.Titolo.Margin = New System.Windows.Forms.Padding(2)
        Me.Titolo.MaxLength = 60
        Me.Titolo.Name = "Titolo"
        Me.Titolo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Titolo.Size = New System.Drawing.Size(348, 20)
        Me.Titolo.TabIndex = 144
        '
        'QuotaAmm
        '
        Me.QuotaAmm.AcceptsReturn = True
        Me.QuotaAmm.BackColor = System.Drawing.SystemColors.Window
        Me.QuotaAmm.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.QuotaAmm.ForeColor = System.Drawing.SystemColors.WindowText
        Me.QuotaAmm.Location = New System.Drawing.Point(427, 375)
        Me.QuotaAmm.Margin = New System.Windows.Forms.Padding(2)
        Me.QuotaAmm.MaxLength = 0
        Me.QuotaAmm.Name = "QuotaAmm"
        Me.QuotaAmm.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.QuotaAmm.Size = New System.Drawing.Size(80, 20)
        Me.QuotaAmm.TabIndex = 162
        Me.QuotaAmm.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Prezzo
        '
        Me.Prezzo.AcceptsReturn = True
        Me.Prezzo.BackColor = System.Drawing.SystemColors.Window
        Me.Prezzo.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Prezzo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Prezzo.Location = New System.Drawing.Point(80, 377)
        Me.Prezzo.Margin = New System.Windows.Forms.Padding(2)
        Me.Prezzo.MaxLength = 0
        Me.Prezzo.Name = "Prezzo"
        Me.Prezzo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Prezzo.Size = New System.Drawing.Size(82, 20)
        Me.Prezzo.TabIndex = 159
        Me.Prezzo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'N_pn
        '
        Me.N_pn.AcceptsReturn = True
        Me.N_pn.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.N_pn.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.N_pn.ForeColor = System.Drawing.SystemColors.WindowText
        Me.N_pn.Location = New System.Drawing.Point(625, 430)
        Me.N_pn.Margin = New System.Windows.Forms.Padding(2)
        Me.N_pn.MaxLength = 0
        Me.N_pn.Name = "N_pn"
        Me.N_pn.ReadOnly = True
        Me.N_pn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.N_pn.Size = New System.Drawing.Size(93, 20)
        Me.N_pn.TabIndex = 185
        Me.N_pn.TabStop = False
        '
        'Euro
        '
        Me.Euro.AcceptsReturn = True
        Me.Euro.BackColor = System.Drawing.Color.White
        Me.Euro.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Euro.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Euro.Location = New System.Drawing.Point(341, 376)
        Me.Euro.Margin = New System.Windows.Forms.Padding(2)
        Me.Euro.MaxLength = 0
        Me.Euro.Name = "Euro"
        Me.Euro.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Euro.Size = New System.Drawing.Size(82, 20)
        Me.Euro.TabIndex = 161
        Me.Euro.TabStop = False
        Me.Euro.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Importo
        '
        Me.Importo.AcceptsReturn = True
        Me.Importo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Importo.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Importo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Importo.Location = New System.Drawing.Point(253, 377)
        Me.Importo.Margin = New System.Windows.Forms.Padding(2)
        Me.Importo.MaxLength = 0
        Me.Importo.Name = "Importo"
        Me.Importo.ReadOnly = True
        Me.Importo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Importo.Size = New System.Drawing.Size(82, 20)
        Me.Importo.TabIndex = 179
        Me.Importo.TabStop = False
        Me.Importo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'QuotaAmmAcc
        '
        Me.QuotaAmmAcc.AcceptsReturn = True
        Me.QuotaAmmAcc.BackColor = System.Drawing.SystemColors.Window
        Me.QuotaAmmAcc.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.QuotaAmmAcc.ForeColor = System.Drawing.SystemColors.WindowText
        Me.QuotaAmmAcc.Location = New System.Drawing.Point(507, 375)
        Me.QuotaAmmAcc.Margin = New System.Windows.Forms.Padding(2)
        Me.QuotaAmmAcc.MaxLength = 0
        Me.QuotaAmmAcc.Name = "QuotaAmmAcc"
        Me.QuotaAmmAcc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.QuotaAmmAcc.Size = New System.Drawing.Size(80, 20)
        Me.QuotaAmmAcc.TabIndex = 163
        Me.QuotaAmmAcc.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Quantita
        '
        Me.Quantita.AcceptsReturn = True
        Me.Quantita.BackColor = System.Drawing.SystemColors.Window
        Me.Quantita.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Quantita.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Quantita.Location = New System.Drawing.Point(166, 377)
        Me.Quantita.Margin = New System.Windows.Forms.Padding(2)
        Me.Quantita.MaxLength = 0
        Me.Quantita.Name = "Quantita"
        Me.Quantita.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Quantita.Size = New System.Drawing.Size(82, 20)
        Me.Quantita.TabIndex = 160
        Me.Quantita.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Descrizione
        '
        Me.Descrizione.AcceptsReturn = True
        Me.Descrizione.BackColor = System.Drawing.SystemColors.Window
        Me.Descrizione.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Descrizione.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Descrizione.Location = New System.Drawing.Point(117, 28)
        Me.Descrizione.Margin = New System.Windows.Forms.Padding(2)
        Me.Descrizione.MaxLength = 255
        Me.Descrizione.Multiline = True
        Me.Descrizione.Name = "Descrizione"
        Me.Descrizione.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Descrizione.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Descrizione.Size = New System.Drawing.Size(589, 50)
        Me.Descrizione.TabIndex = 143
        '
        'Marca
        '
        Me.Marca.AcceptsReturn = True
        Me.Marca.BackColor = System.Drawing.SystemColors.Window
        Me.Marca.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Marca.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Marca.Location = New System.Drawing.Point(117, 102)
        Me.Marca.Margin = New System.Windows.Forms.Padding(2)
        Me.Marca.MaxLength = 60
        Me.Marca.Name = "Marca"
        Me.Marca.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Marca.Size = New System.Drawing.Size(348, 20)
        Me.Marca.TabIndex = 145
        '
        'DataInstallazione
        '
        Me.DataInstallazione.AcceptsReturn = True
        Me.DataInstallazione.BackColor = System.Drawing.SystemColors.Window
        Me.DataInstallazione.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.DataInstallazione.ForeColor = System.Drawing.SystemColors.WindowText
        Me.DataInstallazione.Location = New System.Drawing.Point(117, 175)
        Me.DataInstallazione.Margin = New System.Windows.Forms.Padding(2)
        Me.DataInstallazione.MaxLength = 0
        Me.DataInstallazione.Name = "DataInstallazione"
        Me.DataInstallazione.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DataInstallazione.Size = New System.Drawing.Size(92, 20)
        Me.DataInstallazione.TabIndex = 149
        '
        'DataAcquisto
        '
        Me.DataAcquisto.AcceptsReturn = True
        Me.DataAcquisto.BackColor = System.Drawing.SystemColors.Window
        Me.DataAcquisto.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.DataAcquisto.ForeColor = System.Drawing.SystemColors.WindowText
        Me.DataAcquisto.Location = New System.Drawing.Point(320, 198)
        Me.DataAcquisto.Margin = New System.Windows.Forms.Padding(2)
        Me.DataAcquisto.MaxLength = 0
        Me.DataAcquisto.Name = "DataAcquisto"
        Me.DataAcquisto.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DataAcquisto.Size = New System.Drawing.Size(103, 20)
        Me.DataAcquisto.TabIndex = 152
        '
        'DataInProcedura
        '
        Me.DataInProcedura.AcceptsReturn = True
        Me.DataInProcedura.BackColor = System.Drawing.SystemColors.Window
        Me.DataInProcedura.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.DataInProcedura.ForeColor = System.Drawing.SystemColors.WindowText
        Me.DataInProcedura.Location = New System.Drawing.Point(117, 198)
        Me.DataInProcedura.Margin = New System.Windows.Forms.Padding(2)
        Me.DataInProcedura.MaxLength = 0
        Me.DataInProcedura.Name = "DataInProcedura"
        Me.DataInProcedura.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DataInProcedura.Size = New System.Drawing.Size(92, 20)
        Me.DataInProcedura.TabIndex = 151
        '
        'N_Sede
        '
        Me.N_Sede.AcceptsReturn = True
        Me.N_Sede.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.N_Sede.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.N_Sede.ForeColor = System.Drawing.SystemColors.WindowText
        Me.N_Sede.Location = New System.Drawing.Point(628, 393)
        Me.N_Sede.Margin = New System.Windows.Forms.Padding(2)
        Me.N_Sede.MaxLength = 0
        Me.N_Sede.Name = "N_Sede"
        Me.N_Sede.ReadOnly = True
        Me.N_Sede.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.N_Sede.Size = New System.Drawing.Size(85, 20)
        Me.N_Sede.TabIndex = 165
        Me.N_Sede.TabStop = False
        Me.N_Sede.Visible = False
        '
        'DCStato
        '
        Me.DCStato.FormattingEnabled = True
        Me.DCStato.Location = New System.Drawing.Point(550, 101)
        Me.DCStato.Margin = New System.Windows.Forms.Padding(2)
        Me.DCStato.Name = "DCStato"
        Me.DCStato.Size = New System.Drawing.Size(156, 21)
        Me.DCStato.TabIndex = 146
        '
        'DCContatti
        '
        Me.DCContatti.FormattingEnabled = True
        Me.DCContatti.Location = New System.Drawing.Point(117, 125)
        Me.DCContatti.Margin = New System.Windows.Forms.Padding(2)
        Me.DCContatti.Name = "DCContatti"
        Me.DCContatti.Size = New System.Drawing.Size(462, 21)
        Me.DCContatti.TabIndex = 147
        '
        'DcProgettoL
        '
        Me.DcProgettoL.FormattingEnabled = True
        Me.DcProgettoL.Location = New System.Drawing.Point(116, 221)
        Me.DcProgettoL.Margin = New System.Windows.Forms.Padding(2)
        Me.DcProgettoL.Name = "DcProgettoL"
        Me.DcProgettoL.Size = New System.Drawing.Size(335, 21)
        Me.DcProgettoL.TabIndex = 154
        '
        'DCConservazione
        '
        Me.DCConservazione.FormattingEnabled = True
        Me.DCConservazione.Location = New System.Drawing.Point(117, 150)
        Me.DCConservazione.Margin = New System.Windows.Forms.Padding(2)
        Me.DCConservazione.Name = "DCConservazione"
        Me.DCConservazione.Size = New System.Drawing.Size(442, 21)
        Me.DCConservazione.TabIndex = 148
        '
        'DCBItem
        '
        Me.DCBItem.FormattingEnabled = True
        Me.DCBItem.Location = New System.Drawing.Point(116, 272)
        Me.DCBItem.Margin = New System.Windows.Forms.Padding(2)
        Me.DCBItem.Name = "DCBItem"
        Me.DCBItem.Size = New System.Drawing.Size(512, 21)
        Me.DCBItem.TabIndex = 155
        '
        'DcBItemFondo
        '
        Me.DcBItemFondo.FormattingEnabled = True
        Me.DcBItemFondo.Location = New System.Drawing.Point(116, 296)
        Me.DcBItemFondo.Margin = New System.Windows.Forms.Padding(2)
        Me.DcBItemFondo.Name = "DcBItemFondo"
        Me.DcBItemFondo.Size = New System.Drawing.Size(512, 21)
        Me.DcBItemFondo.TabIndex = 156
        '
        'DcBItemQuota
        '
        Me.DcBItemQuota.FormattingEnabled = True
        Me.DcBItemQuota.Location = New System.Drawing.Point(116, 320)
        Me.DcBItemQuota.Margin = New System.Windows.Forms.Padding(2)
        Me.DcBItemQuota.Name = "DcBItemQuota"
        Me.DcBItemQuota.Size = New System.Drawing.Size(512, 21)
        Me.DcBItemQuota.TabIndex = 157
        '
        'DCValute
        '
        Me.DCValute.FormattingEnabled = True
        Me.DCValute.Location = New System.Drawing.Point(9, 375)
        Me.DCValute.Margin = New System.Windows.Forms.Padding(2)
        Me.DCValute.Name = "DCValute"
        Me.DCValute.Size = New System.Drawing.Size(66, 21)
        Me.DCValute.TabIndex = 158
        '
        'DcProcAcq
        '
        Me.DcProcAcq.FormattingEnabled = True
        Me.DcProcAcq.Location = New System.Drawing.Point(95, 431)
        Me.DcProcAcq.Margin = New System.Windows.Forms.Padding(2)
        Me.DcProcAcq.Name = "DcProcAcq"
        Me.DcProcAcq.Size = New System.Drawing.Size(504, 21)
        Me.DcProcAcq.TabIndex = 197
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label6.Location = New System.Drawing.Point(6, 433)
        Me.Label6.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(127, 18)
        Me.Label6.TabIndex = 198
        Me.Label6.Text = "Proc.Acquisto"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label5.Location = New System.Drawing.Point(227, 179)
        Me.Label5.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(76, 14)
        Me.Label5.TabIndex = 196
        Me.Label5.Text = "Nr. Fattura"
        '
        'Label25
        '
        Me.Label25.BackColor = System.Drawing.SystemColors.Control
        Me.Label25.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label25.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label25.Location = New System.Drawing.Point(125, 252)
        Me.Label25.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label25.Name = "Label25"
        Me.Label25.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label25.Size = New System.Drawing.Size(100, 18)
        Me.Label25.TabIndex = 195
        Me.Label25.Text = "Digit B.Items"
        '
        'Label24
        '
        Me.Label24.BackColor = System.Drawing.SystemColors.Control
        Me.Label24.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label24.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label24.Location = New System.Drawing.Point(253, 252)
        Me.Label24.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label24.Name = "Label24"
        Me.Label24.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label24.Size = New System.Drawing.Size(134, 18)
        Me.Label24.TabIndex = 194
        Me.Label24.Text = "Progetto  A---->Z"
        '
        'Label26
        '
        Me.Label26.BackColor = System.Drawing.SystemColors.Control
        Me.Label26.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label26.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label26.Location = New System.Drawing.Point(416, 252)
        Me.Label26.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label26.Name = "Label26"
        Me.Label26.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label26.Size = New System.Drawing.Size(109, 18)
        Me.Label26.TabIndex = 193
        Me.Label26.Text = "Elimina Filtri"
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label7.Location = New System.Drawing.Point(450, 200)
        Me.Label7.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(91, 18)
        Me.Label7.TabIndex = 189
        Me.Label7.Text = "Data Pn"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label8.Location = New System.Drawing.Point(6, 83)
        Me.Label8.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(109, 14)
        Me.Label8.TabIndex = 188
        Me.Label8.Text = "Etichetta"
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label9.Location = New System.Drawing.Point(427, 342)
        Me.Label9.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(80, 32)
        Me.Label9.TabIndex = 187
        Me.Label9.Text = "Quota Amm."
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label10.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label10.Location = New System.Drawing.Point(80, 360)
        Me.Label10.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label10.Size = New System.Drawing.Size(82, 14)
        Me.Label10.TabIndex = 186
        Me.Label10.Text = "Prezzo Unitario"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.SystemColors.Control
        Me.Label11.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label11.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label11.Location = New System.Drawing.Point(629, 415)
        Me.Label11.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label11.Size = New System.Drawing.Size(84, 14)
        Me.Label11.TabIndex = 184
        Me.Label11.Text = "Numero PN"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.SystemColors.Control
        Me.Label12.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label12.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label12.Location = New System.Drawing.Point(6, 155)
        Me.Label12.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label12.Size = New System.Drawing.Size(109, 14)
        Me.Label12.TabIndex = 183
        Me.Label12.Text = "Conservazione"
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.SystemColors.Control
        Me.Label13.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label13.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label13.Location = New System.Drawing.Point(9, 325)
        Me.Label13.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label13.Size = New System.Drawing.Size(109, 14)
        Me.Label13.TabIndex = 182
        Me.Label13.Text = "Quota Amm."
        '
        'lblLabels8
        '
        Me.lblLabels8.BackColor = System.Drawing.SystemColors.Control
        Me.lblLabels8.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLabels8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblLabels8.Location = New System.Drawing.Point(9, 301)
        Me.lblLabels8.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblLabels8.Name = "lblLabels8"
        Me.lblLabels8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLabels8.Size = New System.Drawing.Size(109, 14)
        Me.lblLabels8.TabIndex = 181
        Me.lblLabels8.Text = "Fondo Amm."
        '
        'lblLabels9
        '
        Me.lblLabels9.BackColor = System.Drawing.SystemColors.Control
        Me.lblLabels9.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLabels9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblLabels9.Location = New System.Drawing.Point(341, 359)
        Me.lblLabels9.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblLabels9.Name = "lblLabels9"
        Me.lblLabels9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLabels9.Size = New System.Drawing.Size(82, 14)
        Me.lblLabels9.TabIndex = 180
        Me.lblLabels9.Text = "Euro"
        Me.lblLabels9.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblLabels10
        '
        Me.lblLabels10.BackColor = System.Drawing.SystemColors.Control
        Me.lblLabels10.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLabels10.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblLabels10.Location = New System.Drawing.Point(253, 360)
        Me.lblLabels10.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblLabels10.Name = "lblLabels10"
        Me.lblLabels10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLabels10.Size = New System.Drawing.Size(82, 14)
        Me.lblLabels10.TabIndex = 178
        Me.lblLabels10.Text = "Importo"
        Me.lblLabels10.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblLabels11
        '
        Me.lblLabels11.BackColor = System.Drawing.SystemColors.Control
        Me.lblLabels11.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLabels11.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblLabels11.Location = New System.Drawing.Point(505, 342)
        Me.lblLabels11.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblLabels11.Name = "lblLabels11"
        Me.lblLabels11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLabels11.Size = New System.Drawing.Size(80, 32)
        Me.lblLabels11.TabIndex = 177
        Me.lblLabels11.Text = "Quota Amm. Acc."
        Me.lblLabels11.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'lblLabels12
        '
        Me.lblLabels12.BackColor = System.Drawing.SystemColors.Control
        Me.lblLabels12.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLabels12.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblLabels12.Location = New System.Drawing.Point(166, 360)
        Me.lblLabels12.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblLabels12.Name = "lblLabels12"
        Me.lblLabels12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLabels12.Size = New System.Drawing.Size(82, 14)
        Me.lblLabels12.TabIndex = 176
        Me.lblLabels12.Text = "Quantità"
        Me.lblLabels12.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblLabels13
        '
        Me.lblLabels13.BackColor = System.Drawing.SystemColors.Control
        Me.lblLabels13.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLabels13.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblLabels13.Location = New System.Drawing.Point(9, 359)
        Me.lblLabels13.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblLabels13.Name = "lblLabels13"
        Me.lblLabels13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLabels13.Size = New System.Drawing.Size(66, 14)
        Me.lblLabels13.TabIndex = 175
        Me.lblLabels13.Text = "Valuta"
        Me.lblLabels13.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblLabels14
        '
        Me.lblLabels14.BackColor = System.Drawing.SystemColors.Control
        Me.lblLabels14.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLabels14.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblLabels14.Location = New System.Drawing.Point(6, 28)
        Me.lblLabels14.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblLabels14.Name = "lblLabels14"
        Me.lblLabels14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLabels14.Size = New System.Drawing.Size(109, 14)
        Me.lblLabels14.TabIndex = 174
        Me.lblLabels14.Text = "Descrizione:"
        '
        'lblLabels15
        '
        Me.lblLabels15.BackColor = System.Drawing.SystemColors.Control
        Me.lblLabels15.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLabels15.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblLabels15.Location = New System.Drawing.Point(6, 106)
        Me.lblLabels15.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblLabels15.Name = "lblLabels15"
        Me.lblLabels15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLabels15.Size = New System.Drawing.Size(109, 14)
        Me.lblLabels15.TabIndex = 173
        Me.lblLabels15.Text = "Marca:"
        '
        'lblLabels16
        '
        Me.lblLabels16.BackColor = System.Drawing.SystemColors.Control
        Me.lblLabels16.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLabels16.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblLabels16.Location = New System.Drawing.Point(6, 130)
        Me.lblLabels16.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblLabels16.Name = "lblLabels16"
        Me.lblLabels16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLabels16.Size = New System.Drawing.Size(109, 14)
        Me.lblLabels16.TabIndex = 172
        Me.lblLabels16.Text = "Fornitore"
        '
        'lblLabels17
        '
        Me.lblLabels17.BackColor = System.Drawing.SystemColors.Control
        Me.lblLabels17.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLabels17.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblLabels17.Location = New System.Drawing.Point(9, 277)
        Me.lblLabels17.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblLabels17.Name = "lblLabels17"
        Me.lblLabels17.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLabels17.Size = New System.Drawing.Size(109, 14)
        Me.lblLabels17.TabIndex = 171
        Me.lblLabels17.Text = "Conto"
        '
        'lblLabels18
        '
        Me.lblLabels18.BackColor = System.Drawing.SystemColors.Control
        Me.lblLabels18.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLabels18.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblLabels18.Location = New System.Drawing.Point(6, 224)
        Me.lblLabels18.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblLabels18.Name = "lblLabels18"
        Me.lblLabels18.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLabels18.Size = New System.Drawing.Size(109, 18)
        Me.lblLabels18.TabIndex = 170
        Me.lblLabels18.Text = "Progetto"
        '
        'lblLabels19
        '
        Me.lblLabels19.BackColor = System.Drawing.SystemColors.Control
        Me.lblLabels19.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLabels19.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblLabels19.Location = New System.Drawing.Point(6, 179)
        Me.lblLabels19.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblLabels19.Name = "lblLabels19"
        Me.lblLabels19.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLabels19.Size = New System.Drawing.Size(109, 14)
        Me.lblLabels19.TabIndex = 169
        Me.lblLabels19.Text = "Data Fattura"
        '
        'lblLabels20
        '
        Me.lblLabels20.BackColor = System.Drawing.SystemColors.Control
        Me.lblLabels20.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLabels20.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblLabels20.Location = New System.Drawing.Point(211, 200)
        Me.lblLabels20.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblLabels20.Name = "lblLabels20"
        Me.lblLabels20.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLabels20.Size = New System.Drawing.Size(105, 18)
        Me.lblLabels20.TabIndex = 168
        Me.lblLabels20.Text = "Data Acquisto"
        Me.lblLabels20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblLabels21
        '
        Me.lblLabels21.BackColor = System.Drawing.SystemColors.Control
        Me.lblLabels21.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLabels21.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblLabels21.Location = New System.Drawing.Point(6, 200)
        Me.lblLabels21.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblLabels21.Name = "lblLabels21"
        Me.lblLabels21.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLabels21.Size = New System.Drawing.Size(120, 18)
        Me.lblLabels21.TabIndex = 167
        Me.lblLabels21.Text = "Inizio Procedura"
        '
        'lblLabels23
        '
        Me.lblLabels23.BackColor = System.Drawing.SystemColors.Control
        Me.lblLabels23.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLabels23.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblLabels23.Location = New System.Drawing.Point(469, 106)
        Me.lblLabels23.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblLabels23.Name = "lblLabels23"
        Me.lblLabels23.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLabels23.Size = New System.Drawing.Size(77, 14)
        Me.lblLabels23.TabIndex = 166
        Me.lblLabels23.Text = "Origine"
        '
        'lblLabels24
        '
        Me.lblLabels24.BackColor = System.Drawing.SystemColors.Control
        Me.lblLabels24.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLabels24.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblLabels24.Location = New System.Drawing.Point(628, 377)
        Me.lblLabels24.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblLabels24.Name = "lblLabels24"
        Me.lblLabels24.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLabels24.Size = New System.Drawing.Size(85, 14)
        Me.lblLabels24.TabIndex = 164
        Me.lblLabels24.Text = "Sede"
        Me.lblLabels24.Visible = False
        '
        'CespitiCorrezione
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(813, 679)
        Me.Controls.Add(Me.DCTipoAcq)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.DCAreaAttivita)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Option10)
        Me.Controls.Add(Me.NumeroFattura)
        Me.Controls.Add(Me.Option12)
        Me.Controls.Add(Me.Option11)
        Me.Controls.Add(Me.DataTransazione)
        Me.Controls.Add(Me.Titolo)
        Me.Controls.Add(Me.QuotaAmm)
        Me.Controls.Add(Me.Prezzo)
        Me.Controls.Add(Me.N_pn)
        Me.Controls.Add(Me.Euro)
        Me.Controls.Add(Me.Importo)
        Me.Controls.Add(Me.QuotaAmmAcc)
        Me.Controls.Add(Me.Quantita)
        Me.Controls.Add(Me.Descrizione)
        Me.Controls.Add(Me.Marca)
        Me.Controls.Add(Me.DataInstallazione)
        Me.Controls.Add(Me.DataAcquisto)
        Me.Controls.Add(Me.DataInProcedura)
        Me.Controls.Add(Me.N_Sede)
        Me.Controls.Add(Me.DCStato)
        Me.Controls.Add(Me.DCContatti)
        Me.Controls.Add(Me.DcProgettoL)
        Me.Controls.Add(Me.DCConservazione)
        Me.Controls.Add(Me.DCBItem)
        Me.Controls.Add(Me.DcBItemFondo)
        Me.Controls.Add(Me.DcBItemQuota)
        Me.Controls.Add(Me.DCValute)
        Me.Controls.Add(Me.DcProcAcq)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label25)
        Me.Controls.Add(Me.Label24)
        Me.Controls.Add(Me.Label26)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.lblLabels8)
        Me.Controls.Add(Me.lblLabels9)
        Me.Controls.Add(Me.lblLabels10)
        Me.Controls.Add(Me.lblLabels11)
        Me.Controls.Add(Me.lblLabels12)
        Me.Controls.Add(Me.lblLabels13)
        Me.Controls.Add(Me.lblLabels14)
        Me.Controls.Add(Me.lblLabels15)
        Me.Controls.Add(Me.lblLabels16)
        Me.Controls.Add(Me.lblLabels17)
        Me.Controls.Add(Me.lblLabels18)
        Me.Controls.Add(Me.lblLabels19)
        Me.Controls.Add(Me.lblLabels20)
        Me.Controls.Add(Me.lblLabels21)
        Me.Controls.Add(Me.lblLabels23)
        Me.Controls.Add(Me.lblLabels24)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.Command2)
        Me.Controls.Add(Me.Label21)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(73, 22)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CespitiCorrezione"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Cespiti"
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Elenco, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
