Partial Class I_Iva
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(I_Iva))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.TotFValuta = New System.Windows.Forms.TextBox
        Me.TotFEuro = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.ComboBox1 = New System.Windows.Forms.ComboBox
        Me.Label37 = New System.Windows.Forms.Label
        Me.NumeroFattura = New System.Windows.Forms.TextBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.DataFattura = New System.Windows.Forms.TextBox
        Me.TassoCambio = New System.Windows.Forms.TextBox
        Me.Label35 = New System.Windows.Forms.Label
        Me.Check3 = New System.Windows.Forms.CheckBox
        Me.C_intesta = New System.Windows.Forms.ComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.DataCombo3 = New System.Windows.Forms.ComboBox
        Me.Label42 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label43 = New System.Windows.Forms.Label
        Me.Check1 = New System.Windows.Forms.CheckBox
        Me.TotaleContropartite = New System.Windows.Forms.TextBox
        Me.IvaNonDed = New System.Windows.Forms.TextBox
        Me.TotaleFattura = New System.Windows.Forms.TextBox
        Me.Label38 = New System.Windows.Forms.Label
        Me.Label39 = New System.Windows.Forms.Label
        Me.Label40 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Nrmov = New System.Windows.Forms.TextBox
        Me.Data = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.DataGrid1 = New System.Windows.Forms.DataGridView
        Me.Frame2 = New System.Windows.Forms.GroupBox
        Me.Command1 = New System.Windows.Forms.Button
        Me.Descrizione = New System.Windows.Forms.TextBox
        Me.CheckBox2 = New System.Windows.Forms.CheckBox
        Me.RadioButton3 = New System.Windows.Forms.RadioButton
        Me.RadioButton2 = New System.Windows.Forms.RadioButton
        Me.Label10 = New System.Windows.Forms.Label
        Me.RadioButton1 = New System.Windows.Forms.RadioButton
        Me.DcProgetto = New System.Windows.Forms.ComboBox
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.Label29 = New System.Windows.Forms.Label
        Me.ImportoPrelievi = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.ImportoDepositi = New System.Windows.Forms.TextBox
        Me.Command3 = New System.Windows.Forms.Button
        Me.Label11 = New System.Windows.Forms.Label
        Me.Eurodepositi = New System.Windows.Forms.TextBox
        Me.Europrelievi = New System.Windows.Forms.TextBox
        Me.Ref_Nr = New System.Windows.Forms.TextBox
        Me.ComboBox2 = New System.Windows.Forms.ComboBox
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label30 = New System.Windows.Forms.Label
        Me.Label31 = New System.Windows.Forms.Label
        Me.Saldo1 = New System.Windows.Forms.TextBox
        Me.Label44 = New System.Windows.Forms.Label
        Me.TotaleCPartite = New System.Windows.Forms.TextBox
        Me.Label25 = New System.Windows.Forms.Label
        Me.IvaDeducibile = New System.Windows.Forms.TextBox
        Me.DCBItem = New System.Windows.Forms.ComboBox
        Me.Label36 = New System.Windows.Forms.Label
        Me.S_Budget = New System.Windows.Forms.TextBox
        Me.TraIva = New System.Windows.Forms.TextBox
        Me.Detrazione = New System.Windows.Forms.TextBox
        Me.Aliquota = New System.Windows.Forms.TextBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label32 = New System.Windows.Forms.Label
        Me.Label41 = New System.Windows.Forms.Label
        Me.Label34 = New System.Windows.Forms.Label
        Me.DCIvaTrattamento = New System.Windows.Forms.ComboBox
        Me.Label33 = New System.Windows.Forms.Label
        Me.Elenco = New System.Data.DataTable
        Me.Label21 = New System.Windows.Forms.Label
        Me.Combo4 = New System.Windows.Forms.ComboBox
        Me.DCSezionale = New System.Windows.Forms.ComboBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.EuroDare = New System.Windows.Forms.TextBox
        Me.EuroAvere = New System.Windows.Forms.TextBox
        Me.Command4 = New System.Windows.Forms.Button
        Me.SaldoEuro = New System.Windows.Forms.TextBox
        Me.Saldo = New System.Windows.Forms.TextBox
        Me.Avere = New System.Windows.Forms.TextBox
        Me.Dare = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.Frame1.SuspendLayout()
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame2.SuspendLayout()
        CType(Me.Elenco, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.Label3)
        Me.Frame1.Controls.Add(Me.TotFValuta)
        Me.Frame1.Controls.Add(Me.TotFEuro)
        Me.Frame1.Controls.Add(Me.Label1)
        Me.Frame1.Controls.Add(Me.ComboBox1)
        Me.Frame1.Controls.Add(Me.Label37)
        Me.Frame1.Controls.Add(Me.NumeroFattura)
        Me.Frame1.Controls.Add(Me.Label18)
        Me.Frame1.Controls.Add(Me.DataFattura)
        Me.Frame1.Controls.Add(Me.TassoCambio)
        Me.Frame1.Controls.Add(Me.Label35)
        Me.Frame1.Controls.Add(Me.Check3)
        Me.Frame1.Controls.Add(Me.C_intesta)
        Me.Frame1.Controls.Add(Me.Label5)
        Me.Frame1.Controls.Add(Me.Label19)
        Me.Frame1.Controls.Add(Me.DataCombo3)
        Me.Frame1.Controls.Add(Me.Label42)
        Me.Frame1.Controls.Add(Me.Label12)
        Me.Frame1.Controls.Add(Me.Label43)
        Me.Frame1.Controls.Add(Me.Check1)
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(3, 57)
        Me.Frame1.Margin = New System.Windows.Forms.Padding(4)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(983, 90)
        Me.Frame1.TabIndex = 6
        Me.Frame1.TabStop = False
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(431, 40)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(97, 15)
        Me.Label3.TabIndex = 131
        Me.Label3.Text = "Totale Valuta"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'TotFValuta
        '
        Me.TotFValuta.AcceptsReturn = True
        Me.TotFValuta.BackColor = System.Drawing.SystemColors.Window
        Me.TotFValuta.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TotFValuta.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TotFValuta.Location = New System.Drawing.Point(425, 55)
        Me.TotFValuta.Margin = New System.Windows.Forms.Padding(4)
        Me.TotFValuta.MaxLength = 0
        Me.TotFValuta.Name = "TotFValuta"
        Me.TotFValuta.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TotFValuta.Size = New System.Drawing.Size(107, 20)
        Me.TotFValuta.TabIndex = 5
        Me.TotFValuta.TabStop = False
        Me.TotFValuta.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TotFEuro
        '
        Me.TotFEuro.AcceptsReturn = True
        Me.TotFEuro.BackColor = System.Drawing.SystemColors.Window
        Me.TotFEuro.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TotFEuro.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TotFEuro.Location = New System.Drawing.Point(536, 55)
        Me.TotFEuro.Margin = New System.Windows.Forms.Padding(4)
        Me.TotFEuro.MaxLength = 0
        Me.TotFEuro.Name = "TotFEuro"
        Me.TotFEuro.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TotFEuro.Size = New System.Drawing.Size(107, 20)
        Me.TotFEuro.TabIndex = 6
        Me.TotFEuro.TabStop = False
        Me.TotFEuro.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(540, 40)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(97, 15)
        Me.Label1.TabIndex = 129
        Me.Label1.Text = "Totale Euro"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'ComboBox1
        '
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(686, 16)
        Me.ComboBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(289, 21)
        Me.ComboBox1.TabIndex = 1
        Me.ComboBox1.Text = "Seleziona"
        '
        'Label37
        '
        Me.Label37.BackColor = System.Drawing.SystemColors.Control
        Me.Label37.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label37.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label37.Location = New System.Drawing.Point(547, 19)
        Me.Label37.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label37.Name = "Label37"
        Me.Label37.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label37.Size = New System.Drawing.Size(131, 15)
        Me.Label37.TabIndex = 127
        Me.Label37.Text = "Modalità di pagamento"
        Me.Label37.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'NumeroFattura
        '
        Me.NumeroFattura.AcceptsReturn = True
        Me.NumeroFattura.BackColor = System.Drawing.SystemColors.Window
        Me.NumeroFattura.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.NumeroFattura.ForeColor = System.Drawing.SystemColors.WindowText
        Me.NumeroFattura.Location = New System.Drawing.Point(173, 55)
        Me.NumeroFattura.Margin = New System.Windows.Forms.Padding(4)
        Me.NumeroFattura.MaxLength = 15
        Me.NumeroFattura.Name = "NumeroFattura"
        Me.NumeroFattura.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.NumeroFattura.Size = New System.Drawing.Size(185, 20)
        Me.NumeroFattura.TabIndex = 3
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.SystemColors.Control
        Me.Label18.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label18.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label18.Location = New System.Drawing.Point(176, 40)
        Me.Label18.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label18.Name = "Label18"
        Me.Label18.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label18.Size = New System.Drawing.Size(129, 15)
        Me.Label18.TabIndex = 32
        Me.Label18.Text = "Numero Doc."
        '
        'DataFattura
        '
        Me.DataFattura.AcceptsReturn = True
        Me.DataFattura.BackColor = System.Drawing.SystemColors.Window
        Me.DataFattura.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.DataFattura.ForeColor = System.Drawing.SystemColors.WindowText
        Me.DataFattura.Location = New System.Drawing.Point(90, 55)
        Me.DataFattura.Margin = New System.Windows.Forms.Padding(4)
        Me.DataFattura.MaxLength = 0
        Me.DataFattura.Name = "DataFattura"
        Me.DataFattura.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DataFattura.Size = New System.Drawing.Size(75, 20)
        Me.DataFattura.TabIndex = 2
        '
        'TassoCambio
        '
        Me.TassoCambio.AcceptsReturn = True
        Me.TassoCambio.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TassoCambio.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TassoCambio.Enabled = False
        Me.TassoCambio.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TassoCambio.Location = New System.Drawing.Point(647, 55)
        Me.TassoCambio.Margin = New System.Windows.Forms.Padding(4)
        Me.TassoCambio.MaxLength = 0
        Me.TassoCambio.Name = "TassoCambio"
        Me.TassoCambio.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TassoCambio.Size = New System.Drawing.Size(85, 20)
        Me.TassoCambio.TabIndex = 7
        Me.TassoCambio.TabStop = False
        Me.TassoCambio.Text = "1,00"
        Me.TassoCambio.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label35
        '
        Me.Label35.BackColor = System.Drawing.SystemColors.Control
        Me.Label35.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label35.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label35.Location = New System.Drawing.Point(645, 40)
        Me.Label35.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label35.Name = "Label35"
        Me.Label35.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label35.Size = New System.Drawing.Size(87, 15)
        Me.Label35.TabIndex = 125
        Me.Label35.Text = "T. Cambio"
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Check3
        '
        Me.Check3.BackColor = System.Drawing.SystemColors.Control
        Me.Check3.Checked = True
        Me.Check3.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Check3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Check3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Check3.Location = New System.Drawing.Point(775, 57)
        Me.Check3.Margin = New System.Windows.Forms.Padding(4)
        Me.Check3.Name = "Check3"
        Me.Check3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Check3.Size = New System.Drawing.Size(15, 15)
        Me.Check3.TabIndex = 176
        Me.Check3.UseVisualStyleBackColor = False
        Me.Check3.Visible = False
        '
        'C_intesta
        '
        Me.C_intesta.FormattingEnabled = True
        Me.C_intesta.Location = New System.Drawing.Point(90, 16)
        Me.C_intesta.Margin = New System.Windows.Forms.Padding(4)
        Me.C_intesta.Name = "C_intesta"
        Me.C_intesta.Size = New System.Drawing.Size(449, 21)
        Me.C_intesta.TabIndex = 0
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label5.Location = New System.Drawing.Point(5, 19)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(87, 15)
        Me.Label5.TabIndex = 36
        Me.Label5.Text = "Fornitore"
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.SystemColors.Control
        Me.Label19.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label19.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label19.Location = New System.Drawing.Point(90, 40)
        Me.Label19.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label19.Name = "Label19"
        Me.Label19.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label19.Size = New System.Drawing.Size(85, 15)
        Me.Label19.TabIndex = 33
        Me.Label19.Text = "Data Doc."
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DataCombo3
        '
        Me.DataCombo3.FormattingEnabled = True
        Me.DataCombo3.Location = New System.Drawing.Point(366, 55)
        Me.DataCombo3.Margin = New System.Windows.Forms.Padding(4)
        Me.DataCombo3.Name = "DataCombo3"
        Me.DataCombo3.Size = New System.Drawing.Size(51, 21)
        Me.DataCombo3.TabIndex = 4
        '
        'Label42
        '
        Me.Label42.BackColor = System.Drawing.SystemColors.Control
        Me.Label42.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label42.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label42.Location = New System.Drawing.Point(369, 40)
        Me.Label42.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label42.Name = "Label42"
        Me.Label42.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label42.Size = New System.Drawing.Size(65, 15)
        Me.Label42.TabIndex = 161
        Me.Label42.Text = "Valuta"
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.SystemColors.Control
        Me.Label12.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label12.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label12.Location = New System.Drawing.Point(740, 38)
        Me.Label12.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label12.Size = New System.Drawing.Size(108, 15)
        Me.Label12.TabIndex = 177
        Me.Label12.Text = "Cambio Fisso"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label12.Visible = False
        '
        'Label43
        '
        Me.Label43.BackColor = System.Drawing.SystemColors.Control
        Me.Label43.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label43.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label43.Location = New System.Drawing.Point(846, 42)
        Me.Label43.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label43.Name = "Label43"
        Me.Label43.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label43.Size = New System.Drawing.Size(86, 33)
        Me.Label43.TabIndex = 172
        Me.Label43.Text = "Scadenziario Automatico"
        Me.Label43.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label43.Visible = False
        '
        'Check1
        '
        Me.Check1.BackColor = System.Drawing.SystemColors.Control
        Me.Check1.Checked = True
        Me.Check1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Check1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Check1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Check1.Location = New System.Drawing.Point(940, 52)
        Me.Check1.Margin = New System.Windows.Forms.Padding(4)
        Me.Check1.Name = "Check1"
        Me.Check1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Check1.Size = New System.Drawing.Size(15, 15)
        Me.Check1.TabIndex = 171
        Me.Check1.UseVisualStyleBackColor = False
        Me.Check1.Visible = False
        '
        'TotaleContropartite
        '
        Me.TotaleContropartite.AcceptsReturn = True
        Me.TotaleContropartite.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TotaleContropartite.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TotaleContropartite.Enabled = False
        Me.TotaleContropartite.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TotaleContropartite.Location = New System.Drawing.Point(743, 145)
        Me.TotaleContropartite.Margin = New System.Windows.Forms.Padding(4)
        Me.TotaleContropartite.MaxLength = 0
        Me.TotaleContropartite.Name = "TotaleContropartite"
        Me.TotaleContropartite.ReadOnly = True
        Me.TotaleContropartite.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TotaleContropartite.Size = New System.Drawing.Size(117, 20)
        Me.TotaleContropartite.TabIndex = 143
        Me.TotaleContropartite.TabStop = False
        Me.TotaleContropartite.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'IvaNonDed
        '
        Me.IvaNonDed.AcceptsReturn = True
        Me.IvaNonDed.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.IvaNonDed.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.IvaNonDed.Enabled = False
        Me.IvaNonDed.ForeColor = System.Drawing.SystemColors.WindowText
        Me.IvaNonDed.Location = New System.Drawing.Point(743, 185)
        Me.IvaNonDed.Margin = New System.Windows.Forms.Padding(4)
        Me.IvaNonDed.MaxLength = 0
        Me.IvaNonDed.Name = "IvaNonDed"
        Me.IvaNonDed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.IvaNonDed.Size = New System.Drawing.Size(117, 20)
        Me.IvaNonDed.TabIndex = 142
        Me.IvaNonDed.TabStop = False
        Me.IvaNonDed.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TotaleFattura
        '
        Me.TotaleFattura.AcceptsReturn = True
        Me.TotaleFattura.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TotaleFattura.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TotaleFattura.Enabled = False
        Me.TotaleFattura.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TotaleFattura.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TotaleFattura.Location = New System.Drawing.Point(743, 225)
        Me.TotaleFattura.Margin = New System.Windows.Forms.Padding(4)
        Me.TotaleFattura.MaxLength = 0
        Me.TotaleFattura.Name = "TotaleFattura"
        Me.TotaleFattura.ReadOnly = True
        Me.TotaleFattura.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TotaleFattura.Size = New System.Drawing.Size(117, 19)
        Me.TotaleFattura.TabIndex = 140
        Me.TotaleFattura.TabStop = False
        Me.TotaleFattura.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label38
        '
        Me.Label38.BackColor = System.Drawing.SystemColors.Control
        Me.Label38.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label38.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label38.Location = New System.Drawing.Point(616, 188)
        Me.Label38.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label38.Name = "Label38"
        Me.Label38.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label38.Size = New System.Drawing.Size(119, 15)
        Me.Label38.TabIndex = 145
        Me.Label38.Text = "Iva Non Ded."
        Me.Label38.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label39
        '
        Me.Label39.BackColor = System.Drawing.SystemColors.Control
        Me.Label39.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label39.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label39.Location = New System.Drawing.Point(616, 148)
        Me.Label39.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label39.Name = "Label39"
        Me.Label39.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label39.Size = New System.Drawing.Size(119, 15)
        Me.Label39.TabIndex = 144
        Me.Label39.Text = "Totale C/partite"
        Me.Label39.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label40
        '
        Me.Label40.BackColor = System.Drawing.SystemColors.Control
        Me.Label40.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label40.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label40.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label40.Location = New System.Drawing.Point(616, 225)
        Me.Label40.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label40.Name = "Label40"
        Me.Label40.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label40.Size = New System.Drawing.Size(119, 18)
        Me.Label40.TabIndex = 141
        Me.Label40.Text = "Totale F. in €"
        Me.Label40.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(592, 38)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(111, 15)
        Me.Label2.TabIndex = 58
        Me.Label2.Text = "Data Registrazione"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Nrmov
        '
        Me.Nrmov.AcceptsReturn = True
        Me.Nrmov.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Nrmov.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Nrmov.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Nrmov.Location = New System.Drawing.Point(708, 627)
        Me.Nrmov.Margin = New System.Windows.Forms.Padding(4)
        Me.Nrmov.MaxLength = 0
        Me.Nrmov.Name = "Nrmov"
        Me.Nrmov.ReadOnly = True
        Me.Nrmov.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Nrmov.Size = New System.Drawing.Size(85, 20)
        Me.Nrmov.TabIndex = 55
        Me.Nrmov.TabStop = False
        '
        'Data
        '
        Me.Data.AcceptsReturn = True
        Me.Data.BackColor = System.Drawing.SystemColors.Window
        Me.Data.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Data.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Data.Location = New System.Drawing.Point(711, 35)
        Me.Data.Margin = New System.Windows.Forms.Padding(4)
        Me.Data.MaxLength = 0
        Me.Data.Name = "Data"
        Me.Data.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Data.Size = New System.Drawing.Size(75, 20)
        Me.Data.TabIndex = 2
        Me.Data.TabStop = False
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label9.Location = New System.Drawing.Point(580, 630)
        Me.Label9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(129, 15)
        Me.Label9.TabIndex = 60
        Me.Label9.Text = "Nr registrazione"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'DataGrid1
        '
        Me.DataGrid1.AllowUserToAddRows = False
        Me.DataGrid1.AllowUserToDeleteRows = False
        Me.DataGrid1.AllowUserToOrderColumns = True
        Me.DataGrid1.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.DataGrid1.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        Me.DataGrid1.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.DataGrid1.Location = New System.Drawing.Point(3, 414)
        Me.DataGrid1.Margin = New System.Windows.Forms.Padding(4)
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
        Me.DataGrid1.Size = New System.Drawing.Size(983, 190)
        Me.DataGrid1.StandardTab = True
        Me.DataGrid1.TabIndex = 53
        Me.DataGrid1.TabStop = False
        Me.DataGrid1.VirtualMode = True
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.Command1)
        Me.Frame2.Controls.Add(Me.Descrizione)
        Me.Frame2.Controls.Add(Me.CheckBox2)
        Me.Frame2.Controls.Add(Me.RadioButton3)
        Me.Frame2.Controls.Add(Me.RadioButton2)
        Me.Frame2.Controls.Add(Me.Label10)
        Me.Frame2.Controls.Add(Me.RadioButton1)
        Me.Frame2.Controls.Add(Me.DcProgetto)
        Me.Frame2.Controls.Add(Me.CheckBox1)
        Me.Frame2.Controls.Add(Me.Label29)
        Me.Frame2.Controls.Add(Me.ImportoPrelievi)
        Me.Frame2.Controls.Add(Me.Label7)
        Me.Frame2.Controls.Add(Me.ImportoDepositi)
        Me.Frame2.Controls.Add(Me.Command3)
        Me.Frame2.Controls.Add(Me.Label11)
        Me.Frame2.Controls.Add(Me.Eurodepositi)
        Me.Frame2.Controls.Add(Me.Europrelievi)
        Me.Frame2.Controls.Add(Me.Ref_Nr)
        Me.Frame2.Controls.Add(Me.ComboBox2)
        Me.Frame2.Controls.Add(Me.Label24)
        Me.Frame2.Controls.Add(Me.Label23)
        Me.Frame2.Controls.Add(Me.Label13)
        Me.Frame2.Controls.Add(Me.Label14)
        Me.Frame2.Controls.Add(Me.Label30)
        Me.Frame2.Controls.Add(Me.Label31)
        Me.Frame2.Controls.Add(Me.Saldo1)
        Me.Frame2.Controls.Add(Me.Label44)
        Me.Frame2.Controls.Add(Me.TotaleCPartite)
        Me.Frame2.Controls.Add(Me.Label25)
        Me.Frame2.Controls.Add(Me.IvaDeducibile)
        Me.Frame2.Controls.Add(Me.DCBItem)
        Me.Frame2.Controls.Add(Me.Label36)
        Me.Frame2.Controls.Add(Me.S_Budget)
        Me.Frame2.Controls.Add(Me.TraIva)
        Me.Frame2.Controls.Add(Me.TotaleContropartite)
        Me.Frame2.Controls.Add(Me.Detrazione)
        Me.Frame2.Controls.Add(Me.Label39)
        Me.Frame2.Controls.Add(Me.Aliquota)
        Me.Frame2.Controls.Add(Me.Label22)
        Me.Frame2.Controls.Add(Me.IvaNonDed)
        Me.Frame2.Controls.Add(Me.Label32)
        Me.Frame2.Controls.Add(Me.TotaleFattura)
        Me.Frame2.Controls.Add(Me.Label41)
        Me.Frame2.Controls.Add(Me.Label38)
        Me.Frame2.Controls.Add(Me.Label34)
        Me.Frame2.Controls.Add(Me.Label40)
        Me.Frame2.Controls.Add(Me.DCIvaTrattamento)
        Me.Frame2.Controls.Add(Me.Label33)
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(3, 155)
        Me.Frame2.Margin = New System.Windows.Forms.Padding(4)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(983, 251)
        Me.Frame2.TabIndex = 7
        Me.Frame2.TabStop = False
        '
        'Command1
        '
        Me.Command1.BackColor = System.Drawing.SystemColors.Control
        Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command1.Image = CType(resources.GetObject("Command1.Image"), System.Drawing.Image)
        Me.Command1.Location = New System.Drawing.Point(868, 198)
        Me.Command1.Margin = New System.Windows.Forms.Padding(4)
        Me.Command1.Name = "Command1"
        Me.Command1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command1.Size = New System.Drawing.Size(103, 46)
        Me.Command1.TabIndex = 10
        Me.Command1.TabStop = False
        Me.Command1.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Command1.UseVisualStyleBackColor = False
        '
        'Descrizione
        '
        Me.Descrizione.AcceptsReturn = True
        Me.Descrizione.BackColor = System.Drawing.SystemColors.Window
        Me.Descrizione.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Descrizione.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Descrizione.Location = New System.Drawing.Point(106, 144)
        Me.Descrizione.Margin = New System.Windows.Forms.Padding(4)
        Me.Descrizione.MaxLength = 60
        Me.Descrizione.Name = "Descrizione"
        Me.Descrizione.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Descrizione.Size = New System.Drawing.Size(384, 20)
        Me.Descrizione.TabIndex = 4
        '
        'CheckBox2
        '
        Me.CheckBox2.BackColor = System.Drawing.SystemColors.Control
        Me.CheckBox2.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckBox2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckBox2.Location = New System.Drawing.Point(316, 101)
        Me.CheckBox2.Margin = New System.Windows.Forms.Padding(4)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckBox2.Size = New System.Drawing.Size(15, 15)
        Me.CheckBox2.TabIndex = 185
        Me.CheckBox2.UseVisualStyleBackColor = False
        '
        'RadioButton3
        '
        Me.RadioButton3.AutoSize = True
        Me.RadioButton3.ForeColor = System.Drawing.Color.Navy
        Me.RadioButton3.Location = New System.Drawing.Point(328, 52)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Size = New System.Drawing.Size(50, 17)
        Me.RadioButton3.TabIndex = 181
        Me.RadioButton3.Text = "Oneri"
        Me.RadioButton3.UseVisualStyleBackColor = True
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.ForeColor = System.Drawing.Color.Navy
        Me.RadioButton2.Location = New System.Drawing.Point(227, 52)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(64, 17)
        Me.RadioButton2.TabIndex = 180
        Me.RadioButton2.Text = "Proventi"
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label10.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label10.Location = New System.Drawing.Point(250, 101)
        Me.Label10.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label10.Size = New System.Drawing.Size(68, 15)
        Me.Label10.TabIndex = 186
        Me.Label10.Text = "A--------->Z"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Checked = True
        Me.RadioButton1.ForeColor = System.Drawing.Color.Navy
        Me.RadioButton1.Location = New System.Drawing.Point(109, 52)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(96, 17)
        Me.RadioButton1.TabIndex = 179
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Text = "Conti Finanziari"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'DcProgetto
        '
        Me.DcProgetto.FormattingEnabled = True
        Me.DcProgetto.Location = New System.Drawing.Point(109, 73)
        Me.DcProgetto.Margin = New System.Windows.Forms.Padding(4)
        Me.DcProgetto.Name = "DcProgetto"
        Me.DcProgetto.Size = New System.Drawing.Size(272, 21)
        Me.DcProgetto.TabIndex = 2
        '
        'CheckBox1
        '
        Me.CheckBox1.BackColor = System.Drawing.SystemColors.Control
        Me.CheckBox1.Checked = True
        Me.CheckBox1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox1.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckBox1.Location = New System.Drawing.Point(206, 101)
        Me.CheckBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckBox1.Size = New System.Drawing.Size(15, 15)
        Me.CheckBox1.TabIndex = 183
        Me.CheckBox1.UseVisualStyleBackColor = False
        '
        'Label29
        '
        Me.Label29.BackColor = System.Drawing.SystemColors.Control
        Me.Label29.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label29.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label29.Location = New System.Drawing.Point(14, 76)
        Me.Label29.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label29.Name = "Label29"
        Me.Label29.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label29.Size = New System.Drawing.Size(76, 15)
        Me.Label29.TabIndex = 178
        Me.Label29.Text = "Progetto"
        '
        'ImportoPrelievi
        '
        Me.ImportoPrelievi.AcceptsReturn = True
        Me.ImportoPrelievi.BackColor = System.Drawing.SystemColors.Window
        Me.ImportoPrelievi.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.ImportoPrelievi.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ImportoPrelievi.Location = New System.Drawing.Point(208, 217)
        Me.ImportoPrelievi.Margin = New System.Windows.Forms.Padding(4)
        Me.ImportoPrelievi.MaxLength = 0
        Me.ImportoPrelievi.Name = "ImportoPrelievi"
        Me.ImportoPrelievi.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ImportoPrelievi.Size = New System.Drawing.Size(107, 20)
        Me.ImportoPrelievi.TabIndex = 7
        Me.ImportoPrelievi.TabStop = False
        Me.ImportoPrelievi.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label7.Location = New System.Drawing.Point(106, 101)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(108, 15)
        Me.Label7.TabIndex = 184
        Me.Label7.Text = "Budget Item"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ImportoDepositi
        '
        Me.ImportoDepositi.AcceptsReturn = True
        Me.ImportoDepositi.BackColor = System.Drawing.SystemColors.Window
        Me.ImportoDepositi.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.ImportoDepositi.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ImportoDepositi.Location = New System.Drawing.Point(100, 217)
        Me.ImportoDepositi.Margin = New System.Windows.Forms.Padding(4)
        Me.ImportoDepositi.MaxLength = 0
        Me.ImportoDepositi.Name = "ImportoDepositi"
        Me.ImportoDepositi.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ImportoDepositi.Size = New System.Drawing.Size(107, 20)
        Me.ImportoDepositi.TabIndex = 6
        Me.ImportoDepositi.TabStop = False
        Me.ImportoDepositi.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Command3
        '
        Me.Command3.BackColor = System.Drawing.SystemColors.Control
        Me.Command3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command3.Image = CType(resources.GetObject("Command3.Image"), System.Drawing.Image)
        Me.Command3.Location = New System.Drawing.Point(868, 147)
        Me.Command3.Margin = New System.Windows.Forms.Padding(4)
        Me.Command3.Name = "Command3"
        Me.Command3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command3.Size = New System.Drawing.Size(103, 46)
        Me.Command3.TabIndex = 168
        Me.Command3.TabStop = False
        Me.Command3.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Command3.UseVisualStyleBackColor = False
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.SystemColors.Control
        Me.Label11.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label11.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label11.Location = New System.Drawing.Point(14, 121)
        Me.Label11.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label11.Size = New System.Drawing.Size(76, 15)
        Me.Label11.TabIndex = 182
        Me.Label11.Text = "Conto"
        '
        'Eurodepositi
        '
        Me.Eurodepositi.AcceptsReturn = True
        Me.Eurodepositi.BackColor = System.Drawing.SystemColors.Window
        Me.Eurodepositi.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Eurodepositi.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Eurodepositi.Location = New System.Drawing.Point(316, 217)
        Me.Eurodepositi.Margin = New System.Windows.Forms.Padding(4)
        Me.Eurodepositi.MaxLength = 0
        Me.Eurodepositi.Name = "Eurodepositi"
        Me.Eurodepositi.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Eurodepositi.Size = New System.Drawing.Size(107, 20)
        Me.Eurodepositi.TabIndex = 8
        Me.Eurodepositi.TabStop = False
        Me.Eurodepositi.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Europrelievi
        '
        Me.Europrelievi.AcceptsReturn = True
        Me.Europrelievi.BackColor = System.Drawing.SystemColors.Window
        Me.Europrelievi.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Europrelievi.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Europrelievi.Location = New System.Drawing.Point(424, 217)
        Me.Europrelievi.Margin = New System.Windows.Forms.Padding(4)
        Me.Europrelievi.MaxLength = 0
        Me.Europrelievi.Name = "Europrelievi"
        Me.Europrelievi.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Europrelievi.Size = New System.Drawing.Size(107, 20)
        Me.Europrelievi.TabIndex = 9
        Me.Europrelievi.TabStop = False
        Me.Europrelievi.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Ref_Nr
        '
        Me.Ref_Nr.AcceptsReturn = True
        Me.Ref_Nr.BackColor = System.Drawing.SystemColors.Window
        Me.Ref_Nr.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Ref_Nr.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Ref_Nr.Location = New System.Drawing.Point(106, 169)
        Me.Ref_Nr.Margin = New System.Windows.Forms.Padding(4)
        Me.Ref_Nr.MaxLength = 50
        Me.Ref_Nr.Name = "Ref_Nr"
        Me.Ref_Nr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Ref_Nr.Size = New System.Drawing.Size(252, 20)
        Me.Ref_Nr.TabIndex = 5
        '
        'ComboBox2
        '
        Me.ComboBox2.FormattingEnabled = True
        Me.ComboBox2.Location = New System.Drawing.Point(580, 118)
        Me.ComboBox2.Margin = New System.Windows.Forms.Padding(4)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(386, 21)
        Me.ComboBox2.TabIndex = 3
        '
        'Label24
        '
        Me.Label24.BackColor = System.Drawing.SystemColors.Control
        Me.Label24.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label24.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label24.Location = New System.Drawing.Point(223, 201)
        Me.Label24.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label24.Name = "Label24"
        Me.Label24.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label24.Size = New System.Drawing.Size(97, 15)
        Me.Label24.TabIndex = 175
        Me.Label24.Text = "AVERE"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label23
        '
        Me.Label23.BackColor = System.Drawing.SystemColors.Control
        Me.Label23.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label23.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label23.Location = New System.Drawing.Point(138, 201)
        Me.Label23.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label23.Name = "Label23"
        Me.Label23.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label23.Size = New System.Drawing.Size(55, 15)
        Me.Label23.TabIndex = 174
        Me.Label23.Text = "DARE"
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.SystemColors.Control
        Me.Label13.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label13.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label13.Location = New System.Drawing.Point(499, 121)
        Me.Label13.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label13.Size = New System.Drawing.Size(87, 15)
        Me.Label13.TabIndex = 173
        Me.Label13.Text = "Deb/Creditore"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.SystemColors.Control
        Me.Label14.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label14.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label14.Location = New System.Drawing.Point(14, 147)
        Me.Label14.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label14.Size = New System.Drawing.Size(97, 15)
        Me.Label14.TabIndex = 165
        Me.Label14.Text = "Descrizione"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label30
        '
        Me.Label30.BackColor = System.Drawing.SystemColors.Control
        Me.Label30.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label30.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label30.Location = New System.Drawing.Point(345, 201)
        Me.Label30.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label30.Name = "Label30"
        Me.Label30.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label30.Size = New System.Drawing.Size(55, 15)
        Me.Label30.TabIndex = 163
        Me.Label30.Text = "DARE €"
        '
        'Label31
        '
        Me.Label31.BackColor = System.Drawing.SystemColors.Control
        Me.Label31.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label31.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label31.Location = New System.Drawing.Point(430, 201)
        Me.Label31.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label31.Name = "Label31"
        Me.Label31.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label31.Size = New System.Drawing.Size(97, 15)
        Me.Label31.TabIndex = 162
        Me.Label31.Text = "AVERE €"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Saldo1
        '
        Me.Saldo1.AcceptsReturn = True
        Me.Saldo1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Saldo1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Saldo1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Saldo1.Location = New System.Drawing.Point(580, 96)
        Me.Saldo1.Margin = New System.Windows.Forms.Padding(4)
        Me.Saldo1.MaxLength = 0
        Me.Saldo1.Name = "Saldo1"
        Me.Saldo1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Saldo1.Size = New System.Drawing.Size(110, 20)
        Me.Saldo1.TabIndex = 166
        Me.Saldo1.TabStop = False
        Me.Saldo1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label44
        '
        Me.Label44.BackColor = System.Drawing.SystemColors.Control
        Me.Label44.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label44.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label44.Location = New System.Drawing.Point(14, 172)
        Me.Label44.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label44.Name = "Label44"
        Me.Label44.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label44.Size = New System.Drawing.Size(97, 15)
        Me.Label44.TabIndex = 164
        Me.Label44.Text = "Ref. Nr"
        '
        'TotaleCPartite
        '
        Me.TotaleCPartite.AcceptsReturn = True
        Me.TotaleCPartite.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TotaleCPartite.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TotaleCPartite.Enabled = False
        Me.TotaleCPartite.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TotaleCPartite.Location = New System.Drawing.Point(743, 205)
        Me.TotaleCPartite.Margin = New System.Windows.Forms.Padding(4)
        Me.TotaleCPartite.MaxLength = 0
        Me.TotaleCPartite.Name = "TotaleCPartite"
        Me.TotaleCPartite.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TotaleCPartite.Size = New System.Drawing.Size(117, 20)
        Me.TotaleCPartite.TabIndex = 149
        Me.TotaleCPartite.TabStop = False
        Me.TotaleCPartite.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label25
        '
        Me.Label25.BackColor = System.Drawing.SystemColors.Control
        Me.Label25.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label25.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label25.Location = New System.Drawing.Point(616, 208)
        Me.Label25.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label25.Name = "Label25"
        Me.Label25.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label25.Size = New System.Drawing.Size(119, 15)
        Me.Label25.TabIndex = 150
        Me.Label25.Text = "Totale C/Partite"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'IvaDeducibile
        '
        Me.IvaDeducibile.AcceptsReturn = True
        Me.IvaDeducibile.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.IvaDeducibile.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.IvaDeducibile.Enabled = False
        Me.IvaDeducibile.ForeColor = System.Drawing.SystemColors.WindowText
        Me.IvaDeducibile.Location = New System.Drawing.Point(743, 165)
        Me.IvaDeducibile.Margin = New System.Windows.Forms.Padding(4)
        Me.IvaDeducibile.MaxLength = 0
        Me.IvaDeducibile.Name = "IvaDeducibile"
        Me.IvaDeducibile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.IvaDeducibile.Size = New System.Drawing.Size(117, 20)
        Me.IvaDeducibile.TabIndex = 146
        Me.IvaDeducibile.TabStop = False
        Me.IvaDeducibile.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'DCBItem
        '
        Me.DCBItem.FormattingEnabled = True
        Me.DCBItem.Location = New System.Drawing.Point(106, 118)
        Me.DCBItem.Margin = New System.Windows.Forms.Padding(4)
        Me.DCBItem.Name = "DCBItem"
        Me.DCBItem.Size = New System.Drawing.Size(385, 21)
        Me.DCBItem.TabIndex = 1
        '
        'Label36
        '
        Me.Label36.BackColor = System.Drawing.SystemColors.Control
        Me.Label36.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label36.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label36.Location = New System.Drawing.Point(616, 168)
        Me.Label36.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label36.Name = "Label36"
        Me.Label36.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label36.Size = New System.Drawing.Size(119, 15)
        Me.Label36.TabIndex = 148
        Me.Label36.Text = "Iva Deducibile"
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'S_Budget
        '
        Me.S_Budget.AcceptsReturn = True
        Me.S_Budget.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.S_Budget.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.S_Budget.ForeColor = System.Drawing.SystemColors.WindowText
        Me.S_Budget.Location = New System.Drawing.Point(705, 96)
        Me.S_Budget.Margin = New System.Windows.Forms.Padding(4)
        Me.S_Budget.MaxLength = 0
        Me.S_Budget.Name = "S_Budget"
        Me.S_Budget.ReadOnly = True
        Me.S_Budget.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.S_Budget.Size = New System.Drawing.Size(110, 20)
        Me.S_Budget.TabIndex = 169
        Me.S_Budget.TabStop = False
        Me.S_Budget.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TraIva
        '
        Me.TraIva.AcceptsReturn = True
        Me.TraIva.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TraIva.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TraIva.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TraIva.Location = New System.Drawing.Point(398, 27)
        Me.TraIva.Margin = New System.Windows.Forms.Padding(4)
        Me.TraIva.MaxLength = 0
        Me.TraIva.Name = "TraIva"
        Me.TraIva.ReadOnly = True
        Me.TraIva.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TraIva.Size = New System.Drawing.Size(93, 20)
        Me.TraIva.TabIndex = 117
        Me.TraIva.TabStop = False
        '
        'Detrazione
        '
        Me.Detrazione.AcceptsReturn = True
        Me.Detrazione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Detrazione.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Detrazione.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Detrazione.Location = New System.Drawing.Point(590, 27)
        Me.Detrazione.Margin = New System.Windows.Forms.Padding(4)
        Me.Detrazione.MaxLength = 0
        Me.Detrazione.Name = "Detrazione"
        Me.Detrazione.ReadOnly = True
        Me.Detrazione.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Detrazione.Size = New System.Drawing.Size(79, 20)
        Me.Detrazione.TabIndex = 116
        Me.Detrazione.TabStop = False
        Me.Detrazione.Text = "100,00"
        Me.Detrazione.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Aliquota
        '
        Me.Aliquota.AcceptsReturn = True
        Me.Aliquota.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Aliquota.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Aliquota.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Aliquota.Location = New System.Drawing.Point(494, 27)
        Me.Aliquota.Margin = New System.Windows.Forms.Padding(4)
        Me.Aliquota.MaxLength = 0
        Me.Aliquota.Name = "Aliquota"
        Me.Aliquota.ReadOnly = True
        Me.Aliquota.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Aliquota.Size = New System.Drawing.Size(95, 20)
        Me.Aliquota.TabIndex = 115
        Me.Aliquota.TabStop = False
        Me.Aliquota.Text = "22,00"
        Me.Aliquota.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label22
        '
        Me.Label22.BackColor = System.Drawing.SystemColors.Control
        Me.Label22.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label22.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label22.Location = New System.Drawing.Point(580, 79)
        Me.Label22.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label22.Name = "Label22"
        Me.Label22.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label22.Size = New System.Drawing.Size(110, 16)
        Me.Label22.TabIndex = 167
        Me.Label22.Text = "Saldo Conto"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label32
        '
        Me.Label32.BackColor = System.Drawing.SystemColors.Control
        Me.Label32.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label32.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label32.Location = New System.Drawing.Point(589, 13)
        Me.Label32.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label32.Name = "Label32"
        Me.Label32.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label32.Size = New System.Drawing.Size(87, 15)
        Me.Label32.TabIndex = 119
        Me.Label32.Text = "% Detrazione"
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label41
        '
        Me.Label41.BackColor = System.Drawing.SystemColors.Control
        Me.Label41.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label41.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label41.Location = New System.Drawing.Point(705, 79)
        Me.Label41.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label41.Name = "Label41"
        Me.Label41.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label41.Size = New System.Drawing.Size(110, 16)
        Me.Label41.TabIndex = 170
        Me.Label41.Text = "Budget"
        Me.Label41.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label34
        '
        Me.Label34.BackColor = System.Drawing.SystemColors.Control
        Me.Label34.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label34.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label34.Location = New System.Drawing.Point(394, 13)
        Me.Label34.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label34.Name = "Label34"
        Me.Label34.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label34.Size = New System.Drawing.Size(192, 15)
        Me.Label34.TabIndex = 118
        Me.Label34.Text = "Aliquota o Art. L.633"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'DCIvaTrattamento
        '
        Me.DCIvaTrattamento.FormattingEnabled = True
        Me.DCIvaTrattamento.Location = New System.Drawing.Point(109, 27)
        Me.DCIvaTrattamento.Margin = New System.Windows.Forms.Padding(4)
        Me.DCIvaTrattamento.Name = "DCIvaTrattamento"
        Me.DCIvaTrattamento.Size = New System.Drawing.Size(288, 21)
        Me.DCIvaTrattamento.TabIndex = 0
        Me.DCIvaTrattamento.Text = "Seleziona"
        '
        'Label33
        '
        Me.Label33.BackColor = System.Drawing.SystemColors.Control
        Me.Label33.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label33.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label33.Location = New System.Drawing.Point(14, 30)
        Me.Label33.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label33.Name = "Label33"
        Me.Label33.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label33.Size = New System.Drawing.Size(97, 15)
        Me.Label33.TabIndex = 114
        Me.Label33.Text = "Trattamento Iva"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label21.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label21.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.ForeColor = System.Drawing.Color.White
        Me.Label21.Location = New System.Drawing.Point(-184, 0)
        Me.Label21.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label21.Name = "Label21"
        Me.Label21.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label21.Size = New System.Drawing.Size(1356, 31)
        Me.Label21.TabIndex = 17
        Me.Label21.Text = "Inserimento IVA"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Combo4
        '
        Me.Combo4.BackColor = System.Drawing.SystemColors.Window
        Me.Combo4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Combo4.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Combo4.Location = New System.Drawing.Point(93, 35)
        Me.Combo4.Margin = New System.Windows.Forms.Padding(4)
        Me.Combo4.Name = "Combo4"
        Me.Combo4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Combo4.Size = New System.Drawing.Size(75, 21)
        Me.Combo4.TabIndex = 0
        '
        'DCSezionale
        '
        Me.DCSezionale.FormattingEnabled = True
        Me.DCSezionale.Location = New System.Drawing.Point(276, 35)
        Me.DCSezionale.Margin = New System.Windows.Forms.Padding(4)
        Me.DCSezionale.Name = "DCSezionale"
        Me.DCSezionale.Size = New System.Drawing.Size(313, 21)
        Me.DCSezionale.TabIndex = 1
        Me.DCSezionale.Text = "Seleziona"
        '
        'Label17
        '
        Me.Label17.BackColor = System.Drawing.SystemColors.Control
        Me.Label17.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label17.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label17.Location = New System.Drawing.Point(176, 38)
        Me.Label17.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label17.Name = "Label17"
        Me.Label17.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label17.Size = New System.Drawing.Size(92, 15)
        Me.Label17.TabIndex = 73
        Me.Label17.Text = "Sezionale Iva"
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.SystemColors.Control
        Me.Label20.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label20.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label20.Location = New System.Drawing.Point(7, 38)
        Me.Label20.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label20.Name = "Label20"
        Me.Label20.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label20.Size = New System.Drawing.Size(97, 15)
        Me.Label20.TabIndex = 72
        Me.Label20.Text = "Tipo fattura"
        '
        'EuroDare
        '
        Me.EuroDare.AcceptsReturn = True
        Me.EuroDare.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.EuroDare.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.EuroDare.ForeColor = System.Drawing.SystemColors.WindowText
        Me.EuroDare.Location = New System.Drawing.Point(64, 635)
        Me.EuroDare.Margin = New System.Windows.Forms.Padding(4)
        Me.EuroDare.MaxLength = 0
        Me.EuroDare.Name = "EuroDare"
        Me.EuroDare.ReadOnly = True
        Me.EuroDare.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.EuroDare.Size = New System.Drawing.Size(96, 20)
        Me.EuroDare.TabIndex = 80
        Me.EuroDare.TabStop = False
        Me.EuroDare.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'EuroAvere
        '
        Me.EuroAvere.AcceptsReturn = True
        Me.EuroAvere.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.EuroAvere.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.EuroAvere.ForeColor = System.Drawing.SystemColors.WindowText
        Me.EuroAvere.Location = New System.Drawing.Point(235, 635)
        Me.EuroAvere.Margin = New System.Windows.Forms.Padding(4)
        Me.EuroAvere.MaxLength = 0
        Me.EuroAvere.Name = "EuroAvere"
        Me.EuroAvere.ReadOnly = True
        Me.EuroAvere.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.EuroAvere.Size = New System.Drawing.Size(107, 20)
        Me.EuroAvere.TabIndex = 79
        Me.EuroAvere.TabStop = False
        Me.EuroAvere.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Command4
        '
        Me.Command4.BackColor = System.Drawing.SystemColors.Control
        Me.Command4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command4.Image = CType(resources.GetObject("Command4.Image"), System.Drawing.Image)
        Me.Command4.Location = New System.Drawing.Point(871, 612)
        Me.Command4.Margin = New System.Windows.Forms.Padding(4)
        Me.Command4.Name = "Command4"
        Me.Command4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command4.Size = New System.Drawing.Size(103, 46)
        Me.Command4.TabIndex = 74
        Me.Command4.TabStop = False
        Me.Command4.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Command4.UseVisualStyleBackColor = False
        '
        'SaldoEuro
        '
        Me.SaldoEuro.AcceptsReturn = True
        Me.SaldoEuro.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.SaldoEuro.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.SaldoEuro.ForeColor = System.Drawing.SystemColors.WindowText
        Me.SaldoEuro.Location = New System.Drawing.Point(427, 635)
        Me.SaldoEuro.Margin = New System.Windows.Forms.Padding(4)
        Me.SaldoEuro.MaxLength = 0
        Me.SaldoEuro.Name = "SaldoEuro"
        Me.SaldoEuro.ReadOnly = True
        Me.SaldoEuro.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SaldoEuro.Size = New System.Drawing.Size(107, 20)
        Me.SaldoEuro.TabIndex = 78
        Me.SaldoEuro.TabStop = False
        Me.SaldoEuro.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Saldo
        '
        Me.Saldo.AcceptsReturn = True
        Me.Saldo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Saldo.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Saldo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Saldo.Location = New System.Drawing.Point(427, 615)
        Me.Saldo.Margin = New System.Windows.Forms.Padding(4)
        Me.Saldo.MaxLength = 0
        Me.Saldo.Name = "Saldo"
        Me.Saldo.ReadOnly = True
        Me.Saldo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Saldo.Size = New System.Drawing.Size(107, 20)
        Me.Saldo.TabIndex = 77
        Me.Saldo.TabStop = False
        Me.Saldo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Avere
        '
        Me.Avere.AcceptsReturn = True
        Me.Avere.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Avere.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Avere.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Avere.Location = New System.Drawing.Point(235, 615)
        Me.Avere.Margin = New System.Windows.Forms.Padding(4)
        Me.Avere.MaxLength = 0
        Me.Avere.Name = "Avere"
        Me.Avere.ReadOnly = True
        Me.Avere.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Avere.Size = New System.Drawing.Size(107, 20)
        Me.Avere.TabIndex = 76
        Me.Avere.TabStop = False
        Me.Avere.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Dare
        '
        Me.Dare.AcceptsReturn = True
        Me.Dare.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Dare.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Dare.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Dare.Location = New System.Drawing.Point(64, 615)
        Me.Dare.Margin = New System.Windows.Forms.Padding(4)
        Me.Dare.MaxLength = 0
        Me.Dare.Name = "Dare"
        Me.Dare.ReadOnly = True
        Me.Dare.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Dare.Size = New System.Drawing.Size(96, 20)
        Me.Dare.TabIndex = 75
        Me.Dare.TabStop = False
        Me.Dare.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label6.Location = New System.Drawing.Point(11, 615)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(55, 16)
        Me.Label6.TabIndex = 81
        Me.Label6.Text = "Dare"
        '
        'Label28
        '
        Me.Label28.BackColor = System.Drawing.SystemColors.Control
        Me.Label28.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label28.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label28.Location = New System.Drawing.Point(11, 635)
        Me.Label28.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label28.Name = "Label28"
        Me.Label28.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label28.Size = New System.Drawing.Size(55, 16)
        Me.Label28.TabIndex = 86
        Me.Label28.Text = "€ Dare"
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label8.Location = New System.Drawing.Point(167, 615)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(55, 16)
        Me.Label8.TabIndex = 82
        Me.Label8.Text = "Avere"
        '
        'Label27
        '
        Me.Label27.BackColor = System.Drawing.SystemColors.Control
        Me.Label27.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label27.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label27.Location = New System.Drawing.Point(167, 635)
        Me.Label27.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label27.Name = "Label27"
        Me.Label27.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label27.Size = New System.Drawing.Size(55, 16)
        Me.Label27.TabIndex = 85
        Me.Label27.Text = "€ Avere"
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.SystemColors.Control
        Me.Label15.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label15.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label15.Location = New System.Drawing.Point(353, 618)
        Me.Label15.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label15.Name = "Label15"
        Me.Label15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label15.Size = New System.Drawing.Size(55, 16)
        Me.Label15.TabIndex = 83
        Me.Label15.Text = "Saldo"
        '
        'Label26
        '
        Me.Label26.BackColor = System.Drawing.SystemColors.Control
        Me.Label26.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label26.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label26.Location = New System.Drawing.Point(353, 638)
        Me.Label26.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label26.Name = "Label26"
        Me.Label26.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label26.Size = New System.Drawing.Size(55, 16)
        Me.Label26.TabIndex = 84
        Me.Label26.Text = "€ Saldo"
        '
        'I_Iva
        '
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(989, 660)
        Me.Controls.Add(Me.EuroDare)
        Me.Controls.Add(Me.EuroAvere)
        Me.Controls.Add(Me.Command4)
        Me.Controls.Add(Me.SaldoEuro)
        Me.Controls.Add(Me.Saldo)
        Me.Controls.Add(Me.Avere)
        Me.Controls.Add(Me.Dare)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label28)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label27)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Label26)
        Me.Controls.Add(Me.Nrmov)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Combo4)
        Me.Controls.Add(Me.DCSezionale)
        Me.Controls.Add(Me.Data)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.DataGrid1)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Label21)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(4, 84)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.Name = "I_Iva"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame2.ResumeLayout(False)
        Me.Frame2.PerformLayout()
        CType(Me.Elenco, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
