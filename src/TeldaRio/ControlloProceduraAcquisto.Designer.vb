<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlloProceduraAcquisto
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
    Public WithEvents Command3 As System.Windows.Forms.Button
    Public WithEvents Command8 As System.Windows.Forms.Button
    Public WithEvents Option12 As System.Windows.Forms.RadioButton
    Public WithEvents Option11 As System.Windows.Forms.RadioButton
    Public WithEvents Option10 As System.Windows.Forms.RadioButton
    Public WithEvents Descrizione As System.Windows.Forms.TextBox
    Public WithEvents Command2 As System.Windows.Forms.Button
    Public WithEvents Command1 As System.Windows.Forms.Button
    Public WithEvents Command4 As System.Windows.Forms.Button
    Public WithEvents Prezzo As System.Windows.Forms.TextBox
    Public WithEvents Euro As System.Windows.Forms.TextBox
    Public WithEvents Importo As System.Windows.Forms.TextBox
    Public WithEvents Quantita As System.Windows.Forms.TextBox
    Public WithEvents DutyDate As System.Windows.Forms.TextBox
    Public WithEvents DcProgettoL As System.Windows.Forms.ComboBox
    Public WithEvents DCBItem As System.Windows.Forms.ComboBox
    Public WithEvents DCValute As System.Windows.Forms.ComboBox
    Public WithEvents DcProcAcq As System.Windows.Forms.ComboBox
    Public WithEvents DCTipoAcq As System.Windows.Forms.ComboBox
    Public WithEvents DataGrid1 As System.Windows.Forms.DataGridView
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents Label25 As System.Windows.Forms.Label
    Public WithEvents Label24 As System.Windows.Forms.Label
    Public WithEvents Label26 As System.Windows.Forms.Label
    Public WithEvents Label21 As System.Windows.Forms.Label
    Public WithEvents lblLabels4 As System.Windows.Forms.Label
    Public WithEvents lblLabels3 As System.Windows.Forms.Label
    Public WithEvents lblLabels7 As System.Windows.Forms.Label
    Public WithEvents lblLabels6 As System.Windows.Forms.Label
    Public WithEvents lblLabels2 As System.Windows.Forms.Label
    Public WithEvents lblLabels1 As System.Windows.Forms.Label
    Public WithEvents lblLabels0 As System.Windows.Forms.Label
    Public WithEvents lblLabels9 As System.Windows.Forms.Label
    Public WithEvents lblLabels8 As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ControlloProceduraAcquisto))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Command3 = New System.Windows.Forms.Button
        Me.Command8 = New System.Windows.Forms.Button
        Me.Option12 = New System.Windows.Forms.RadioButton
        Me.Option11 = New System.Windows.Forms.RadioButton
        Me.Option10 = New System.Windows.Forms.RadioButton
        Me.Descrizione = New System.Windows.Forms.TextBox
        Me.Command2 = New System.Windows.Forms.Button
        Me.Command1 = New System.Windows.Forms.Button
        Me.Command4 = New System.Windows.Forms.Button
        Me.Prezzo = New System.Windows.Forms.TextBox
        Me.Euro = New System.Windows.Forms.TextBox
        Me.Importo = New System.Windows.Forms.TextBox
        Me.Quantita = New System.Windows.Forms.TextBox
        Me.DutyDate = New System.Windows.Forms.TextBox
        Me.DcProgettoL = New System.Windows.Forms.ComboBox
        Me.DCBItem = New System.Windows.Forms.ComboBox
        Me.DCValute = New System.Windows.Forms.ComboBox
        Me.DcProcAcq = New System.Windows.Forms.ComboBox
        Me.DCTipoAcq = New System.Windows.Forms.ComboBox
        Me.DataGrid1 = New System.Windows.Forms.DataGridView
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.lblLabels4 = New System.Windows.Forms.Label
        Me.lblLabels3 = New System.Windows.Forms.Label
        Me.lblLabels7 = New System.Windows.Forms.Label
        Me.lblLabels6 = New System.Windows.Forms.Label
        Me.lblLabels2 = New System.Windows.Forms.Label
        Me.lblLabels1 = New System.Windows.Forms.Label
        Me.lblLabels0 = New System.Windows.Forms.Label
        Me.lblLabels9 = New System.Windows.Forms.Label
        Me.lblLabels8 = New System.Windows.Forms.Label
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Command3
        '
        Me.Command3.BackColor = System.Drawing.SystemColors.Control
        Me.Command3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command3.Image = CType(resources.GetObject("Command3.Image"), System.Drawing.Image)
        Me.Command3.Location = New System.Drawing.Point(777, 151)
        Me.Command3.Margin = New System.Windows.Forms.Padding(4)
        Me.Command3.Name = "Command3"
        Me.Command3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command3.Size = New System.Drawing.Size(129, 60)
        Me.Command3.TabIndex = 33
        Me.Command3.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Command3.UseVisualStyleBackColor = False
        '
        'Command8
        '
        Me.Command8.BackColor = System.Drawing.SystemColors.Control
        Me.Command8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command8.Image = CType(resources.GetObject("Command8.Image"), System.Drawing.Image)
        Me.Command8.Location = New System.Drawing.Point(638, 151)
        Me.Command8.Margin = New System.Windows.Forms.Padding(4)
        Me.Command8.Name = "Command8"
        Me.Command8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command8.Size = New System.Drawing.Size(129, 60)
        Me.Command8.TabIndex = 30
        Me.Command8.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Command8.UseVisualStyleBackColor = False
        '
        'Option12
        '
        Me.Option12.BackColor = System.Drawing.SystemColors.Control
        Me.Option12.Cursor = System.Windows.Forms.Cursors.Default
        Me.Option12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Option12.Location = New System.Drawing.Point(524, 145)
        Me.Option12.Margin = New System.Windows.Forms.Padding(4)
        Me.Option12.Name = "Option12"
        Me.Option12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Option12.Size = New System.Drawing.Size(23, 15)
        Me.Option12.TabIndex = 26
        Me.Option12.TabStop = True
        Me.Option12.UseVisualStyleBackColor = False
        '
        'Option11
        '
        Me.Option11.BackColor = System.Drawing.SystemColors.Control
        Me.Option11.Cursor = System.Windows.Forms.Cursors.Default
        Me.Option11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Option11.Location = New System.Drawing.Point(393, 145)
        Me.Option11.Margin = New System.Windows.Forms.Padding(4)
        Me.Option11.Name = "Option11"
        Me.Option11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Option11.Size = New System.Drawing.Size(23, 15)
        Me.Option11.TabIndex = 25
        Me.Option11.TabStop = True
        Me.Option11.UseVisualStyleBackColor = False
        '
        'Option10
        '
        Me.Option10.BackColor = System.Drawing.SystemColors.Control
        Me.Option10.Checked = True
        Me.Option10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Option10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Option10.Location = New System.Drawing.Point(231, 145)
        Me.Option10.Margin = New System.Windows.Forms.Padding(4)
        Me.Option10.Name = "Option10"
        Me.Option10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Option10.Size = New System.Drawing.Size(23, 15)
        Me.Option10.TabIndex = 24
        Me.Option10.TabStop = True
        Me.Option10.UseVisualStyleBackColor = False
        '
        'Descrizione
        '
        Me.Descrizione.AcceptsReturn = True
        Me.Descrizione.BackColor = System.Drawing.SystemColors.Window
        Me.Descrizione.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Descrizione.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Descrizione.Location = New System.Drawing.Point(123, 57)
        Me.Descrizione.Margin = New System.Windows.Forms.Padding(4)
        Me.Descrizione.MaxLength = 250
        Me.Descrizione.Multiline = True
        Me.Descrizione.Name = "Descrizione"
        Me.Descrizione.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Descrizione.Size = New System.Drawing.Size(491, 52)
        Me.Descrizione.TabIndex = 1
        '
        'Command2
        '
        Me.Command2.BackColor = System.Drawing.SystemColors.Control
        Me.Command2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command2.Image = CType(resources.GetObject("Command2.Image"), System.Drawing.Image)
        Me.Command2.Location = New System.Drawing.Point(638, 219)
        Me.Command2.Margin = New System.Windows.Forms.Padding(4)
        Me.Command2.Name = "Command2"
        Me.Command2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command2.Size = New System.Drawing.Size(129, 60)
        Me.Command2.TabIndex = 11
        Me.Command2.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Command2.UseVisualStyleBackColor = False
        '
        'Command1
        '
        Me.Command1.BackColor = System.Drawing.SystemColors.Control
        Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command1.Image = CType(resources.GetObject("Command1.Image"), System.Drawing.Image)
        Me.Command1.Location = New System.Drawing.Point(777, 82)
        Me.Command1.Margin = New System.Windows.Forms.Padding(4)
        Me.Command1.Name = "Command1"
        Me.Command1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command1.Size = New System.Drawing.Size(129, 60)
        Me.Command1.TabIndex = 22
        Me.Command1.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Command1.UseVisualStyleBackColor = False
        Me.Command1.Visible = False
        '
        'Command4
        '
        Me.Command4.BackColor = System.Drawing.SystemColors.Control
        Me.Command4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command4.Image = CType(resources.GetObject("Command4.Image"), System.Drawing.Image)
        Me.Command4.Location = New System.Drawing.Point(779, 219)
        Me.Command4.Margin = New System.Windows.Forms.Padding(4)
        Me.Command4.Name = "Command4"
        Me.Command4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command4.Size = New System.Drawing.Size(129, 60)
        Me.Command4.TabIndex = 12
        Me.Command4.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Command4.UseVisualStyleBackColor = False
        '
        'Prezzo
        '
        Me.Prezzo.AcceptsReturn = True
        Me.Prezzo.BackColor = System.Drawing.SystemColors.Window
        Me.Prezzo.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Prezzo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Prezzo.Location = New System.Drawing.Point(199, 255)
        Me.Prezzo.Margin = New System.Windows.Forms.Padding(4)
        Me.Prezzo.MaxLength = 0
        Me.Prezzo.Name = "Prezzo"
        Me.Prezzo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Prezzo.Size = New System.Drawing.Size(96, 20)
        Me.Prezzo.TabIndex = 8
        Me.Prezzo.Text = "0,00"
        Me.Prezzo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Euro
        '
        Me.Euro.AcceptsReturn = True
        Me.Euro.BackColor = System.Drawing.Color.White
        Me.Euro.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Euro.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Euro.Location = New System.Drawing.Point(495, 255)
        Me.Euro.Margin = New System.Windows.Forms.Padding(4)
        Me.Euro.MaxLength = 0
        Me.Euro.Name = "Euro"
        Me.Euro.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Euro.Size = New System.Drawing.Size(96, 20)
        Me.Euro.TabIndex = 10
        Me.Euro.TabStop = False
        Me.Euro.Text = "0,00"
        Me.Euro.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Importo
        '
        Me.Importo.AcceptsReturn = True
        Me.Importo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Importo.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Importo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Importo.Location = New System.Drawing.Point(397, 255)
        Me.Importo.Margin = New System.Windows.Forms.Padding(4)
        Me.Importo.MaxLength = 0
        Me.Importo.Name = "Importo"
        Me.Importo.ReadOnly = True
        Me.Importo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Importo.Size = New System.Drawing.Size(96, 20)
        Me.Importo.TabIndex = 18
        Me.Importo.TabStop = False
        Me.Importo.Text = "0,00"
        Me.Importo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Quantita
        '
        Me.Quantita.AcceptsReturn = True
        Me.Quantita.BackColor = System.Drawing.SystemColors.Window
        Me.Quantita.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Quantita.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Quantita.Location = New System.Drawing.Point(298, 255)
        Me.Quantita.Margin = New System.Windows.Forms.Padding(4)
        Me.Quantita.MaxLength = 0
        Me.Quantita.Name = "Quantita"
        Me.Quantita.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Quantita.Size = New System.Drawing.Size(96, 20)
        Me.Quantita.TabIndex = 9
        Me.Quantita.Text = "1,00"
        Me.Quantita.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'DutyDate
        '
        Me.DutyDate.AcceptsReturn = True
        Me.DutyDate.BackColor = System.Drawing.SystemColors.Window
        Me.DutyDate.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.DutyDate.ForeColor = System.Drawing.SystemColors.WindowText
        Me.DutyDate.Location = New System.Drawing.Point(123, 111)
        Me.DutyDate.Margin = New System.Windows.Forms.Padding(4)
        Me.DutyDate.MaxLength = 0
        Me.DutyDate.Name = "DutyDate"
        Me.DutyDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DutyDate.Size = New System.Drawing.Size(85, 20)
        Me.DutyDate.TabIndex = 2
        '
        'DcProgettoL
        '
        Me.DcProgettoL.FormattingEnabled = True
        Me.DcProgettoL.Location = New System.Drawing.Point(123, 33)
        Me.DcProgettoL.Margin = New System.Windows.Forms.Padding(4)
        Me.DcProgettoL.Name = "DcProgettoL"
        Me.DcProgettoL.Size = New System.Drawing.Size(369, 21)
        Me.DcProgettoL.TabIndex = 0
        '
        'DCBItem
        '
        Me.DCBItem.FormattingEnabled = True
        Me.DCBItem.Location = New System.Drawing.Point(123, 164)
        Me.DCBItem.Margin = New System.Windows.Forms.Padding(4)
        Me.DCBItem.Name = "DCBItem"
        Me.DCBItem.Size = New System.Drawing.Size(369, 21)
        Me.DCBItem.TabIndex = 4
        '
        'DCValute
        '
        Me.DCValute.FormattingEnabled = True
        Me.DCValute.Location = New System.Drawing.Point(125, 255)
        Me.DCValute.Margin = New System.Windows.Forms.Padding(4)
        Me.DCValute.Name = "DCValute"
        Me.DCValute.Size = New System.Drawing.Size(73, 21)
        Me.DCValute.TabIndex = 7
        '
        'DcProcAcq
        '
        Me.DcProcAcq.FormattingEnabled = True
        Me.DcProcAcq.Location = New System.Drawing.Point(123, 211)
        Me.DcProcAcq.Margin = New System.Windows.Forms.Padding(4)
        Me.DcProcAcq.Name = "DcProcAcq"
        Me.DcProcAcq.Size = New System.Drawing.Size(369, 21)
        Me.DcProcAcq.TabIndex = 6
        '
        'DCTipoAcq
        '
        Me.DCTipoAcq.FormattingEnabled = True
        Me.DCTipoAcq.Location = New System.Drawing.Point(123, 188)
        Me.DCTipoAcq.Margin = New System.Windows.Forms.Padding(4)
        Me.DCTipoAcq.Name = "DCTipoAcq"
        Me.DCTipoAcq.Size = New System.Drawing.Size(217, 21)
        Me.DCTipoAcq.TabIndex = 5
        '
        'DataGrid1
        '
        Me.DataGrid1.AllowUserToAddRows = False
        Me.DataGrid1.AllowUserToDeleteRows = False
        Me.DataGrid1.AllowUserToOrderColumns = True
        Me.DataGrid1.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.DataGrid1.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        Me.DataGrid1.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.DataGrid1.Location = New System.Drawing.Point(11, 287)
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
        Me.DataGrid1.Size = New System.Drawing.Size(897, 344)
        Me.DataGrid1.StandardTab = True
        Me.DataGrid1.TabIndex = 36
        Me.DataGrid1.TabStop = False
        Me.DataGrid1.VirtualMode = True
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(11, 189)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(108, 15)
        Me.Label1.TabIndex = 35
        Me.Label1.Text = "Tipo Acquisto"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label6.Location = New System.Drawing.Point(13, 214)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(108, 15)
        Me.Label6.TabIndex = 32
        Me.Label6.Text = "Proc.Acquisto"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label25
        '
        Me.Label25.BackColor = System.Drawing.SystemColors.Control
        Me.Label25.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label25.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label25.Location = New System.Drawing.Point(120, 145)
        Me.Label25.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label25.Name = "Label25"
        Me.Label25.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label25.Size = New System.Drawing.Size(108, 15)
        Me.Label25.TabIndex = 29
        Me.Label25.Text = "Digit B.Items"
        '
        'Label24
        '
        Me.Label24.BackColor = System.Drawing.SystemColors.Control
        Me.Label24.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label24.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label24.Location = New System.Drawing.Point(253, 145)
        Me.Label24.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label24.Name = "Label24"
        Me.Label24.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label24.Size = New System.Drawing.Size(140, 15)
        Me.Label24.TabIndex = 28
        Me.Label24.Text = "Progetto  A---->Z"
        '
        'Label26
        '
        Me.Label26.BackColor = System.Drawing.SystemColors.Control
        Me.Label26.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label26.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label26.Location = New System.Drawing.Point(416, 145)
        Me.Label26.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label26.Name = "Label26"
        Me.Label26.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label26.Size = New System.Drawing.Size(108, 15)
        Me.Label26.TabIndex = 27
        Me.Label26.Text = "Elimina Filtri"
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label21.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label21.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.ForeColor = System.Drawing.Color.White
        Me.Label21.Location = New System.Drawing.Point(-221, 0)
        Me.Label21.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label21.Name = "Label21"
        Me.Label21.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label21.Size = New System.Drawing.Size(1356, 29)
        Me.Label21.TabIndex = 23
        Me.Label21.Text = "Controllo Procedure acquisto - Inserimento"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblLabels4
        '
        Me.lblLabels4.BackColor = System.Drawing.SystemColors.Control
        Me.lblLabels4.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLabels4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblLabels4.Location = New System.Drawing.Point(198, 236)
        Me.lblLabels4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblLabels4.Name = "lblLabels4"
        Me.lblLabels4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLabels4.Size = New System.Drawing.Size(97, 15)
        Me.lblLabels4.TabIndex = 20
        Me.lblLabels4.Text = "Prezzo Unitario"
        Me.lblLabels4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblLabels3
        '
        Me.lblLabels3.BackColor = System.Drawing.SystemColors.Control
        Me.lblLabels3.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLabels3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblLabels3.Location = New System.Drawing.Point(494, 236)
        Me.lblLabels3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblLabels3.Name = "lblLabels3"
        Me.lblLabels3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLabels3.Size = New System.Drawing.Size(97, 15)
        Me.lblLabels3.TabIndex = 19
        Me.lblLabels3.Text = "Euro"
        Me.lblLabels3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblLabels7
        '
        Me.lblLabels7.BackColor = System.Drawing.SystemColors.Control
        Me.lblLabels7.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLabels7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblLabels7.Location = New System.Drawing.Point(396, 236)
        Me.lblLabels7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblLabels7.Name = "lblLabels7"
        Me.lblLabels7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLabels7.Size = New System.Drawing.Size(97, 15)
        Me.lblLabels7.TabIndex = 17
        Me.lblLabels7.Text = "Importo"
        Me.lblLabels7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblLabels6
        '
        Me.lblLabels6.BackColor = System.Drawing.SystemColors.Control
        Me.lblLabels6.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLabels6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblLabels6.Location = New System.Drawing.Point(297, 236)
        Me.lblLabels6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblLabels6.Name = "lblLabels6"
        Me.lblLabels6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLabels6.Size = New System.Drawing.Size(97, 15)
        Me.lblLabels6.TabIndex = 16
        Me.lblLabels6.Text = "Quantità"
        Me.lblLabels6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblLabels2
        '
        Me.lblLabels2.BackColor = System.Drawing.SystemColors.Control
        Me.lblLabels2.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLabels2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblLabels2.Location = New System.Drawing.Point(124, 236)
        Me.lblLabels2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblLabels2.Name = "lblLabels2"
        Me.lblLabels2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLabels2.Size = New System.Drawing.Size(73, 15)
        Me.lblLabels2.TabIndex = 15
        Me.lblLabels2.Text = "Valuta"
        Me.lblLabels2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblLabels1
        '
        Me.lblLabels1.BackColor = System.Drawing.SystemColors.Control
        Me.lblLabels1.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLabels1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblLabels1.Location = New System.Drawing.Point(11, 58)
        Me.lblLabels1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblLabels1.Name = "lblLabels1"
        Me.lblLabels1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLabels1.Size = New System.Drawing.Size(85, 15)
        Me.lblLabels1.TabIndex = 14
        Me.lblLabels1.Text = "Descrizione:"
        Me.lblLabels1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblLabels0
        '
        Me.lblLabels0.BackColor = System.Drawing.SystemColors.Control
        Me.lblLabels0.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLabels0.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblLabels0.Location = New System.Drawing.Point(11, 167)
        Me.lblLabels0.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblLabels0.Name = "lblLabels0"
        Me.lblLabels0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLabels0.Size = New System.Drawing.Size(76, 15)
        Me.lblLabels0.TabIndex = 13
        Me.lblLabels0.Text = "Conto"
        Me.lblLabels0.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblLabels9
        '
        Me.lblLabels9.BackColor = System.Drawing.SystemColors.Control
        Me.lblLabels9.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLabels9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblLabels9.Location = New System.Drawing.Point(11, 36)
        Me.lblLabels9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblLabels9.Name = "lblLabels9"
        Me.lblLabels9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLabels9.Size = New System.Drawing.Size(85, 15)
        Me.lblLabels9.TabIndex = 12
        Me.lblLabels9.Text = "Area Attività"
        Me.lblLabels9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblLabels8
        '
        Me.lblLabels8.BackColor = System.Drawing.SystemColors.Control
        Me.lblLabels8.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLabels8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblLabels8.Location = New System.Drawing.Point(11, 114)
        Me.lblLabels8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblLabels8.Name = "lblLabels8"
        Me.lblLabels8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLabels8.Size = New System.Drawing.Size(108, 15)
        Me.lblLabels8.TabIndex = 11
        Me.lblLabels8.Text = "Data Acquisto"
        Me.lblLabels8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ControlloProceduraAcquisto
        '
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(912, 633)
        Me.Controls.Add(Me.Command3)
        Me.Controls.Add(Me.Command8)
        Me.Controls.Add(Me.Option12)
        Me.Controls.Add(Me.Option11)
        Me.Controls.Add(Me.Option10)
        Me.Controls.Add(Me.Descrizione)
        Me.Controls.Add(Me.Command2)
        Me.Controls.Add(Me.Command1)
        Me.Controls.Add(Me.Command4)
        Me.Controls.Add(Me.Prezzo)
        Me.Controls.Add(Me.Euro)
        Me.Controls.Add(Me.Importo)
        Me.Controls.Add(Me.Quantita)
        Me.Controls.Add(Me.DutyDate)
        Me.Controls.Add(Me.DcProgettoL)
        Me.Controls.Add(Me.DCBItem)
        Me.Controls.Add(Me.DCValute)
        Me.Controls.Add(Me.DcProcAcq)
        Me.Controls.Add(Me.DCTipoAcq)
        Me.Controls.Add(Me.DataGrid1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label25)
        Me.Controls.Add(Me.Label24)
        Me.Controls.Add(Me.Label26)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.lblLabels4)
        Me.Controls.Add(Me.lblLabels3)
        Me.Controls.Add(Me.lblLabels7)
        Me.Controls.Add(Me.lblLabels6)
        Me.Controls.Add(Me.lblLabels2)
        Me.Controls.Add(Me.lblLabels1)
        Me.Controls.Add(Me.lblLabels0)
        Me.Controls.Add(Me.lblLabels9)
        Me.Controls.Add(Me.lblLabels8)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(74, 23)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "ControlloProceduraAcquisto"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Cespiti"
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class
