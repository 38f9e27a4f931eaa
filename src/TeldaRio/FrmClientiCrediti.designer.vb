<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmClientiCrediti
#Region "Windows "
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents Command3 As System.Windows.Forms.Button
    Public WithEvents Command1 As System.Windows.Forms.Button
    Public WithEvents Command4 As System.Windows.Forms.Button
    Public WithEvents Command2 As System.Windows.Forms.Button
    Public WithEvents Debiti As New System.Data.DataTable
    Public WithEvents DataGrid1 As System.Windows.Forms.DataGridView
    Public WithEvents DataGrid2 As System.Windows.Forms.DataGridView
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents Saldo As System.Windows.Forms.TextBox
    Public WithEvents Differenza As System.Windows.Forms.TextBox
    Public WithEvents Command5 As System.Windows.Forms.Button
    Public WithEvents DataPagato As System.Windows.Forms.TextBox
    Public WithEvents SaldoFattura As System.Windows.Forms.TextBox
    Public WithEvents RataNr As System.Windows.Forms.TextBox
    Public WithEvents ImportoPagato As System.Windows.Forms.TextBox
    Public WithEvents FatturaNr As System.Windows.Forms.TextBox
    Public WithEvents DataEmissione As System.Windows.Forms.TextBox
    Public WithEvents DataScadenza As System.Windows.Forms.TextBox
    Public WithEvents NrRate As System.Windows.Forms.TextBox
    Public WithEvents TotaleFattura As System.Windows.Forms.TextBox
    Public WithEvents Descrizione As System.Windows.Forms.TextBox
    Public WithEvents ImportoRata As System.Windows.Forms.TextBox
    Public WithEvents DataCombo2 As System.Windows.Forms.ComboBox
    Public WithEvents DataCombo1 As System.Windows.Forms.ComboBox
    Public WithEvents DataCombo3 As System.Windows.Forms.ComboBox
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents Label16 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label15 As System.Windows.Forms.Label
    Public WithEvents Label14 As System.Windows.Forms.Label
    Public WithEvents Label11 As System.Windows.Forms.Label
    Public WithEvents Label13 As System.Windows.Forms.Label
    Public WithEvents Label12 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents Scadenze As New System.Data.DataTable
    Public WithEvents Label21 As System.Windows.Forms.Label
    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  Non modificarla
    'nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmClientiCrediti))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Command3 = New System.Windows.Forms.Button
        Me.Command1 = New System.Windows.Forms.Button
        Me.Command4 = New System.Windows.Forms.Button
        Me.Command2 = New System.Windows.Forms.Button
        Me.Frame2 = New System.Windows.Forms.GroupBox
        Me.DataGrid1 = New System.Windows.Forms.DataGridView
        Me.DataGrid2 = New System.Windows.Forms.DataGridView
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.Saldo = New System.Windows.Forms.TextBox
        Me.Differenza = New System.Windows.Forms.TextBox
        Me.Command5 = New System.Windows.Forms.Button
        Me.DataPagato = New System.Windows.Forms.TextBox
        Me.SaldoFattura = New System.Windows.Forms.TextBox
        Me.RataNr = New System.Windows.Forms.TextBox
        Me.ImportoPagato = New System.Windows.Forms.TextBox
        Me.FatturaNr = New System.Windows.Forms.TextBox
        Me.DataEmissione = New System.Windows.Forms.TextBox
        Me.DataScadenza = New System.Windows.Forms.TextBox
        Me.NrRate = New System.Windows.Forms.TextBox
        Me.TotaleFattura = New System.Windows.Forms.TextBox
        Me.Descrizione = New System.Windows.Forms.TextBox
        Me.ImportoRata = New System.Windows.Forms.TextBox
        Me.DataCombo2 = New System.Windows.Forms.ComboBox
        Me.DataCombo1 = New System.Windows.Forms.ComboBox
        Me.DataCombo3 = New System.Windows.Forms.ComboBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.Frame2.SuspendLayout()
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGrid2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Command3
        '
        Me.Command3.BackColor = System.Drawing.SystemColors.Control
        Me.Command3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command3.Image = CType(resources.GetObject("Command3.Image"), System.Drawing.Image)
        Me.Command3.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Command3.Location = New System.Drawing.Point(1071, 49)
        Me.Command3.Margin = New System.Windows.Forms.Padding(4)
        Me.Command3.Name = "Command3"
        Me.Command3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command3.Size = New System.Drawing.Size(119, 80)
        Me.Command3.TabIndex = 34
        Me.Command3.Text = "Fattura"
        Me.Command3.TextAlign = System.Drawing.ContentAlignment.BottomRight
        Me.Command3.UseVisualStyleBackColor = False
        '
        'Command1
        '
        Me.Command1.BackColor = System.Drawing.SystemColors.Control
        Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command1.Image = CType(resources.GetObject("Command1.Image"), System.Drawing.Image)
        Me.Command1.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Command1.Location = New System.Drawing.Point(1071, 138)
        Me.Command1.Margin = New System.Windows.Forms.Padding(4)
        Me.Command1.Name = "Command1"
        Me.Command1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command1.Size = New System.Drawing.Size(119, 80)
        Me.Command1.TabIndex = 33
        Me.Command1.Text = "Scadenza"
        Me.Command1.TextAlign = System.Drawing.ContentAlignment.BottomRight
        Me.Command1.UseVisualStyleBackColor = False
        '
        'Command4
        '
        Me.Command4.BackColor = System.Drawing.SystemColors.Control
        Me.Command4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command4.Image = CType(resources.GetObject("Command4.Image"), System.Drawing.Image)
        Me.Command4.Location = New System.Drawing.Point(1191, 49)
        Me.Command4.Margin = New System.Windows.Forms.Padding(4)
        Me.Command4.Name = "Command4"
        Me.Command4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command4.Size = New System.Drawing.Size(119, 80)
        Me.Command4.TabIndex = 26
        Me.Command4.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Command4.UseVisualStyleBackColor = False
        '
        'Command2
        '
        Me.Command2.BackColor = System.Drawing.SystemColors.Control
        Me.Command2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command2.Image = CType(resources.GetObject("Command2.Image"), System.Drawing.Image)
        Me.Command2.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Command2.Location = New System.Drawing.Point(1191, 138)
        Me.Command2.Margin = New System.Windows.Forms.Padding(4)
        Me.Command2.Name = "Command2"
        Me.Command2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command2.Size = New System.Drawing.Size(119, 80)
        Me.Command2.TabIndex = 25
        Me.Command2.Text = "Rimuovi filtri"
        Me.Command2.TextAlign = System.Drawing.ContentAlignment.BottomRight
        Me.Command2.UseVisualStyleBackColor = False
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.DataGrid1)
        Me.Frame2.Controls.Add(Me.DataGrid2)
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(0, 226)
        Me.Frame2.Margin = New System.Windows.Forms.Padding(4)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(1307, 543)
        Me.Frame2.TabIndex = 15
        Me.Frame2.TabStop = False
        '
        'DataGrid1
        '
        Me.DataGrid1.AllowUserToAddRows = False
        Me.DataGrid1.AllowUserToDeleteRows = False
        Me.DataGrid1.AllowUserToOrderColumns = True
        Me.DataGrid1.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.DataGrid1.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        Me.DataGrid1.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.DataGrid1.Location = New System.Drawing.Point(11, 20)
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
        Me.DataGrid1.Size = New System.Drawing.Size(652, 513)
        Me.DataGrid1.StandardTab = True
        Me.DataGrid1.TabIndex = 16
        Me.DataGrid1.TabStop = False
        Me.DataGrid1.VirtualMode = True
        '
        'DataGrid2
        '
        Me.DataGrid2.AllowUserToAddRows = False
        Me.DataGrid2.AllowUserToDeleteRows = False
        Me.DataGrid2.AllowUserToOrderColumns = True
        Me.DataGrid2.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.DataGrid2.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        Me.DataGrid2.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.DataGrid2.Location = New System.Drawing.Point(672, 20)
        Me.DataGrid2.Margin = New System.Windows.Forms.Padding(4)
        Me.DataGrid2.Name = "DataGrid2"
        Me.DataGrid2.ReadOnly = True
        Me.DataGrid2.RowHeadersWidth = 20
        Me.DataGrid2.RowTemplate.DefaultCellStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.DataGrid2.RowTemplate.DefaultCellStyle.ForeColor = System.Drawing.Color.Black
        Me.DataGrid2.RowTemplate.DefaultCellStyle.SelectionBackColor = System.Drawing.Color.RoyalBlue
        Me.DataGrid2.RowTemplate.DefaultCellStyle.SelectionForeColor = System.Drawing.Color.Black
        Me.DataGrid2.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGrid2.RowTemplate.Height = 16
        Me.DataGrid2.RowTemplate.ReadOnly = True
        Me.DataGrid2.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGrid2.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGrid2.ShowCellErrors = False
        Me.DataGrid2.ShowEditingIcon = False
        Me.DataGrid2.ShowRowErrors = False
        Me.DataGrid2.Size = New System.Drawing.Size(631, 513)
        Me.DataGrid2.StandardTab = True
        Me.DataGrid2.TabIndex = 29
        Me.DataGrid2.TabStop = False
        Me.DataGrid2.VirtualMode = True
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.Saldo)
        Me.Frame1.Controls.Add(Me.Differenza)
        Me.Frame1.Controls.Add(Me.Command5)
        Me.Frame1.Controls.Add(Me.DataPagato)
        Me.Frame1.Controls.Add(Me.SaldoFattura)
        Me.Frame1.Controls.Add(Me.RataNr)
        Me.Frame1.Controls.Add(Me.ImportoPagato)
        Me.Frame1.Controls.Add(Me.FatturaNr)
        Me.Frame1.Controls.Add(Me.DataEmissione)
        Me.Frame1.Controls.Add(Me.DataScadenza)
        Me.Frame1.Controls.Add(Me.NrRate)
        Me.Frame1.Controls.Add(Me.TotaleFattura)
        Me.Frame1.Controls.Add(Me.Descrizione)
        Me.Frame1.Controls.Add(Me.ImportoRata)
        Me.Frame1.Controls.Add(Me.DataCombo2)
        Me.Frame1.Controls.Add(Me.DataCombo1)
        Me.Frame1.Controls.Add(Me.DataCombo3)
        Me.Frame1.Controls.Add(Me.Label9)
        Me.Frame1.Controls.Add(Me.Label16)
        Me.Frame1.Controls.Add(Me.Label4)
        Me.Frame1.Controls.Add(Me.Label15)
        Me.Frame1.Controls.Add(Me.Label14)
        Me.Frame1.Controls.Add(Me.Label11)
        Me.Frame1.Controls.Add(Me.Label13)
        Me.Frame1.Controls.Add(Me.Label12)
        Me.Frame1.Controls.Add(Me.Label2)
        Me.Frame1.Controls.Add(Me.Label5)
        Me.Frame1.Controls.Add(Me.Label7)
        Me.Frame1.Controls.Add(Me.Label10)
        Me.Frame1.Controls.Add(Me.Label8)
        Me.Frame1.Controls.Add(Me.Label6)
        Me.Frame1.Controls.Add(Me.Label3)
        Me.Frame1.Controls.Add(Me.Label1)
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(4, 39)
        Me.Frame1.Margin = New System.Windows.Forms.Padding(4)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(1057, 178)
        Me.Frame1.TabIndex = 12
        Me.Frame1.TabStop = False
        '
        'Saldo
        '
        Me.Saldo.AcceptsReturn = True
        Me.Saldo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Saldo.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Saldo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Saldo.Location = New System.Drawing.Point(641, 20)
        Me.Saldo.Margin = New System.Windows.Forms.Padding(4)
        Me.Saldo.MaxLength = 0
        Me.Saldo.Name = "Saldo"
        Me.Saldo.ReadOnly = True
        Me.Saldo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Saldo.Size = New System.Drawing.Size(116, 20)
        Me.Saldo.TabIndex = 39
        Me.Saldo.TabStop = False
        Me.Saldo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Differenza
        '
        Me.Differenza.AcceptsReturn = True
        Me.Differenza.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Differenza.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Differenza.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Differenza.Location = New System.Drawing.Point(917, 20)
        Me.Differenza.Margin = New System.Windows.Forms.Padding(4)
        Me.Differenza.MaxLength = 0
        Me.Differenza.Name = "Differenza"
        Me.Differenza.ReadOnly = True
        Me.Differenza.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Differenza.Size = New System.Drawing.Size(116, 20)
        Me.Differenza.TabIndex = 38
        Me.Differenza.TabStop = False
        Me.Differenza.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Command5
        '
        Me.Command5.BackColor = System.Drawing.SystemColors.Control
        Me.Command5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command5.Image = CType(resources.GetObject("Command5.Image"), System.Drawing.Image)
        Me.Command5.Location = New System.Drawing.Point(907, 106)
        Me.Command5.Margin = New System.Windows.Forms.Padding(4)
        Me.Command5.Name = "Command5"
        Me.Command5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command5.Size = New System.Drawing.Size(128, 65)
        Me.Command5.TabIndex = 10
        Me.Command5.TabStop = False
        Me.Command5.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Command5.UseVisualStyleBackColor = False
        '
        'DataPagato
        '
        Me.DataPagato.AcceptsReturn = True
        Me.DataPagato.BackColor = System.Drawing.SystemColors.Window
        Me.DataPagato.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.DataPagato.ForeColor = System.Drawing.SystemColors.WindowText
        Me.DataPagato.Location = New System.Drawing.Point(128, 118)
        Me.DataPagato.Margin = New System.Windows.Forms.Padding(4)
        Me.DataPagato.MaxLength = 0
        Me.DataPagato.Name = "DataPagato"
        Me.DataPagato.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DataPagato.Size = New System.Drawing.Size(85, 20)
        Me.DataPagato.TabIndex = 6
        Me.DataPagato.TabStop = False
        Me.DataPagato.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'SaldoFattura
        '
        Me.SaldoFattura.AcceptsReturn = True
        Me.SaldoFattura.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.SaldoFattura.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.SaldoFattura.ForeColor = System.Drawing.SystemColors.WindowText
        Me.SaldoFattura.Location = New System.Drawing.Point(757, 148)
        Me.SaldoFattura.Margin = New System.Windows.Forms.Padding(4)
        Me.SaldoFattura.MaxLength = 0
        Me.SaldoFattura.Name = "SaldoFattura"
        Me.SaldoFattura.ReadOnly = True
        Me.SaldoFattura.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SaldoFattura.Size = New System.Drawing.Size(128, 20)
        Me.SaldoFattura.TabIndex = 30
        Me.SaldoFattura.TabStop = False
        Me.SaldoFattura.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'RataNr
        '
        Me.RataNr.AcceptsReturn = True
        Me.RataNr.BackColor = System.Drawing.SystemColors.Window
        Me.RataNr.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.RataNr.ForeColor = System.Drawing.SystemColors.WindowText
        Me.RataNr.Location = New System.Drawing.Point(245, 118)
        Me.RataNr.Margin = New System.Windows.Forms.Padding(4)
        Me.RataNr.MaxLength = 0
        Me.RataNr.Name = "RataNr"
        Me.RataNr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.RataNr.Size = New System.Drawing.Size(32, 20)
        Me.RataNr.TabIndex = 7
        Me.RataNr.TabStop = False
        '
        'ImportoPagato
        '
        Me.ImportoPagato.AcceptsReturn = True
        Me.ImportoPagato.BackColor = System.Drawing.SystemColors.Window
        Me.ImportoPagato.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.ImportoPagato.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ImportoPagato.Location = New System.Drawing.Point(501, 118)
        Me.ImportoPagato.Margin = New System.Windows.Forms.Padding(4)
        Me.ImportoPagato.MaxLength = 0
        Me.ImportoPagato.Name = "ImportoPagato"
        Me.ImportoPagato.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ImportoPagato.Size = New System.Drawing.Size(128, 20)
        Me.ImportoPagato.TabIndex = 9
        Me.ImportoPagato.TabStop = False
        Me.ImportoPagato.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'FatturaNr
        '
        Me.FatturaNr.AcceptsReturn = True
        Me.FatturaNr.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.FatturaNr.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.FatturaNr.ForeColor = System.Drawing.SystemColors.WindowText
        Me.FatturaNr.Location = New System.Drawing.Point(640, 75)
        Me.FatturaNr.Margin = New System.Windows.Forms.Padding(4)
        Me.FatturaNr.MaxLength = 0
        Me.FatturaNr.Name = "FatturaNr"
        Me.FatturaNr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FatturaNr.Size = New System.Drawing.Size(128, 20)
        Me.FatturaNr.TabIndex = 3
        Me.FatturaNr.TabStop = False
        '
        'DataEmissione
        '
        Me.DataEmissione.AcceptsReturn = True
        Me.DataEmissione.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.DataEmissione.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.DataEmissione.ForeColor = System.Drawing.SystemColors.WindowText
        Me.DataEmissione.Location = New System.Drawing.Point(907, 75)
        Me.DataEmissione.Margin = New System.Windows.Forms.Padding(4)
        Me.DataEmissione.MaxLength = 0
        Me.DataEmissione.Name = "DataEmissione"
        Me.DataEmissione.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DataEmissione.Size = New System.Drawing.Size(96, 20)
        Me.DataEmissione.TabIndex = 4
        Me.DataEmissione.TabStop = False
        Me.DataEmissione.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'DataScadenza
        '
        Me.DataScadenza.AcceptsReturn = True
        Me.DataScadenza.BackColor = System.Drawing.SystemColors.Window
        Me.DataScadenza.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.DataScadenza.ForeColor = System.Drawing.SystemColors.WindowText
        Me.DataScadenza.Location = New System.Drawing.Point(21, 118)
        Me.DataScadenza.Margin = New System.Windows.Forms.Padding(4)
        Me.DataScadenza.MaxLength = 0
        Me.DataScadenza.Name = "DataScadenza"
        Me.DataScadenza.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DataScadenza.Size = New System.Drawing.Size(85, 20)
        Me.DataScadenza.TabIndex = 5
        Me.DataScadenza.TabStop = False
        Me.DataScadenza.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'NrRate
        '
        Me.NrRate.AcceptsReturn = True
        Me.NrRate.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.NrRate.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.NrRate.ForeColor = System.Drawing.SystemColors.WindowText
        Me.NrRate.Location = New System.Drawing.Point(309, 118)
        Me.NrRate.Margin = New System.Windows.Forms.Padding(4)
        Me.NrRate.MaxLength = 0
        Me.NrRate.Name = "NrRate"
        Me.NrRate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.NrRate.Size = New System.Drawing.Size(43, 20)
        Me.NrRate.TabIndex = 21
        Me.NrRate.TabStop = False
        '
        'TotaleFattura
        '
        Me.TotaleFattura.AcceptsReturn = True
        Me.TotaleFattura.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TotaleFattura.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TotaleFattura.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TotaleFattura.Location = New System.Drawing.Point(757, 118)
        Me.TotaleFattura.Margin = New System.Windows.Forms.Padding(4)
        Me.TotaleFattura.MaxLength = 0
        Me.TotaleFattura.Name = "TotaleFattura"
        Me.TotaleFattura.ReadOnly = True
        Me.TotaleFattura.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TotaleFattura.Size = New System.Drawing.Size(128, 20)
        Me.TotaleFattura.TabIndex = 11
        Me.TotaleFattura.TabStop = False
        Me.TotaleFattura.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Descrizione
        '
        Me.Descrizione.AcceptsReturn = True
        Me.Descrizione.BackColor = System.Drawing.Color.White
        Me.Descrizione.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Descrizione.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Descrizione.Location = New System.Drawing.Point(117, 75)
        Me.Descrizione.Margin = New System.Windows.Forms.Padding(4)
        Me.Descrizione.MaxLength = 50
        Me.Descrizione.Name = "Descrizione"
        Me.Descrizione.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Descrizione.Size = New System.Drawing.Size(395, 20)
        Me.Descrizione.TabIndex = 2
        Me.Descrizione.TabStop = False
        '
        'ImportoRata
        '
        Me.ImportoRata.AcceptsReturn = True
        Me.ImportoRata.BackColor = System.Drawing.SystemColors.Window
        Me.ImportoRata.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.ImportoRata.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ImportoRata.Location = New System.Drawing.Point(363, 118)
        Me.ImportoRata.Margin = New System.Windows.Forms.Padding(4)
        Me.ImportoRata.MaxLength = 0
        Me.ImportoRata.Name = "ImportoRata"
        Me.ImportoRata.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ImportoRata.Size = New System.Drawing.Size(128, 20)
        Me.ImportoRata.TabIndex = 8
        Me.ImportoRata.TabStop = False
        Me.ImportoRata.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'DataCombo2
        '
        Me.DataCombo2.FormattingEnabled = True
        Me.DataCombo2.Location = New System.Drawing.Point(495, 50)
        Me.DataCombo2.Margin = New System.Windows.Forms.Padding(4)
        Me.DataCombo2.Name = "DataCombo2"
        Me.DataCombo2.Size = New System.Drawing.Size(273, 21)
        Me.DataCombo2.TabIndex = 1
        '
        'DataCombo1
        '
        Me.DataCombo1.BackColor = System.Drawing.SystemColors.Info
        Me.DataCombo1.FormattingEnabled = True
        Me.DataCombo1.Location = New System.Drawing.Point(88, 16)
        Me.DataCombo1.Margin = New System.Windows.Forms.Padding(4)
        Me.DataCombo1.Name = "DataCombo1"
        Me.DataCombo1.Size = New System.Drawing.Size(297, 21)
        Me.DataCombo1.TabIndex = 36
        '
        'DataCombo3
        '
        Me.DataCombo3.FormattingEnabled = True
        Me.DataCombo3.Location = New System.Drawing.Point(88, 50)
        Me.DataCombo3.Margin = New System.Windows.Forms.Padding(4)
        Me.DataCombo3.Name = "DataCombo3"
        Me.DataCombo3.Size = New System.Drawing.Size(297, 21)
        Me.DataCombo3.TabIndex = 0
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label9.Location = New System.Drawing.Point(523, 21)
        Me.Label9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(119, 21)
        Me.Label9.TabIndex = 41
        Me.Label9.Text = "Saldo contabile"
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.SystemColors.Control
        Me.Label16.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label16.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label16.Location = New System.Drawing.Point(821, 21)
        Me.Label16.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label16.Name = "Label16"
        Me.Label16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label16.Size = New System.Drawing.Size(97, 21)
        Me.Label16.TabIndex = 40
        Me.Label16.Text = "Differenza"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(11, 22)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(97, 21)
        Me.Label4.TabIndex = 37
        Me.Label4.Text = "Cliente"
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.SystemColors.Control
        Me.Label15.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label15.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label15.Location = New System.Drawing.Point(128, 100)
        Me.Label15.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label15.Name = "Label15"
        Me.Label15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label15.Size = New System.Drawing.Size(97, 21)
        Me.Label15.TabIndex = 35
        Me.Label15.Text = "Data Pagato"
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.SystemColors.Control
        Me.Label14.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label14.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label14.Location = New System.Drawing.Point(11, 52)
        Me.Label14.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label14.Size = New System.Drawing.Size(119, 21)
        Me.Label14.TabIndex = 32
        Me.Label14.Text = "Credito"
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.SystemColors.Control
        Me.Label11.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label11.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label11.Location = New System.Drawing.Point(640, 150)
        Me.Label11.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label11.Size = New System.Drawing.Size(108, 21)
        Me.Label11.TabIndex = 31
        Me.Label11.Text = "Saldo fattura"
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.SystemColors.Control
        Me.Label13.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label13.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label13.Location = New System.Drawing.Point(512, 100)
        Me.Label13.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label13.Size = New System.Drawing.Size(108, 21)
        Me.Label13.TabIndex = 28
        Me.Label13.Text = "Imp. Pagato"
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.SystemColors.Control
        Me.Label12.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label12.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label12.Location = New System.Drawing.Point(523, 80)
        Me.Label12.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label12.Size = New System.Drawing.Size(119, 21)
        Me.Label12.TabIndex = 27
        Me.Label12.Text = "Fattura Nr."
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(779, 79)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(119, 21)
        Me.Label2.TabIndex = 24
        Me.Label2.Text = "Data emissione"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label5.Location = New System.Drawing.Point(11, 100)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(119, 21)
        Me.Label5.TabIndex = 23
        Me.Label5.Text = "Data scadenza"
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label7.Location = New System.Drawing.Point(384, 52)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(97, 21)
        Me.Label7.TabIndex = 22
        Me.Label7.Text = "Cond.Pag."
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label10.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label10.Location = New System.Drawing.Point(299, 100)
        Me.Label10.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label10.Size = New System.Drawing.Size(65, 21)
        Me.Label10.TabIndex = 20
        Me.Label10.Text = "Nr.Rate"
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label8.Location = New System.Drawing.Point(640, 118)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(119, 21)
        Me.Label8.TabIndex = 19
        Me.Label8.Text = "Importo fattura"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label6.Location = New System.Drawing.Point(235, 100)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(65, 21)
        Me.Label6.TabIndex = 18
        Me.Label6.Text = "Rata nr."
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(373, 98)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(108, 21)
        Me.Label3.TabIndex = 17
        Me.Label3.Text = "Importo Rata"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(11, 76)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(97, 21)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "Descrizione"
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label21.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label21.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.ForeColor = System.Drawing.Color.White
        Me.Label21.Location = New System.Drawing.Point(0, 0)
        Me.Label21.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label21.Name = "Label21"
        Me.Label21.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label21.Size = New System.Drawing.Size(1313, 31)
        Me.Label21.TabIndex = 14
        Me.Label21.Text = "Scadenziario Clienti"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'FrmClientiCrediti
        '
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(1313, 779)
        Me.Controls.Add(Me.Command3)
        Me.Controls.Add(Me.Command1)
        Me.Controls.Add(Me.Command4)
        Me.Controls.Add(Me.Command2)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.Label21)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(4, 23)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.Name = "FrmClientiCrediti"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Frame2.ResumeLayout(False)
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGrid2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
