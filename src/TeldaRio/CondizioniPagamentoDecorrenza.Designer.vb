<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CondizioniPagamentoDecorrenza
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
    Public WithEvents ComboLingua As System.Windows.Forms.ComboBox
    Public WithEvents Descrizione As System.Windows.Forms.TextBox
    Public WithEvents Chiudi As System.Windows.Forms.Button
    Public WithEvents GiornoScadenza1 As System.Windows.Forms.TextBox
    Public WithEvents GiornoScadenza As System.Windows.Forms.TextBox
    Public WithEvents GiornoScadenza3 As System.Windows.Forms.TextBox
    Public WithEvents GiornoScadenza2 As System.Windows.Forms.TextBox
    Public WithEvents Mese1 As System.Windows.Forms.TextBox
    Public WithEvents Mese2 As System.Windows.Forms.TextBox
    Public WithEvents Mese3 As System.Windows.Forms.TextBox
    Public WithEvents Decorrenza As System.Data.DataTable = New System.Data.DataTable()
    Public WithEvents DataGrid1 As System.Windows.Forms.DataGridView
    Public WithEvents Label21 As System.Windows.Forms.Label
    Public WithEvents DescrizioneEtichetta As System.Windows.Forms.Label
    Public WithEvents Etichetta4 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CondizioniPagamentoDecorrenza))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ComboLingua = New System.Windows.Forms.ComboBox()
        Me.Descrizione = New System.Windows.Forms.TextBox()
        Me.Chiudi = New System.Windows.Forms.Button()
        Me.GiornoScadenza1 = New System.Windows.Forms.TextBox()
        Me.GiornoScadenza = New System.Windows.Forms.TextBox()
        Me.GiornoScadenza3 = New System.Windows.Forms.TextBox()
        Me.GiornoScadenza2 = New System.Windows.Forms.TextBox()
        Me.Mese1 = New System.Windows.Forms.TextBox()
        Me.Mese2 = New System.Windows.Forms.TextBox()
        Me.Mese3 = New System.Windows.Forms.TextBox()
        Me.Decorrenza = New System.Data.DataTable()
        Me.DataGrid1 = New System.Windows.Forms.DataGridView()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.DescrizioneEtichetta = New System.Windows.Forms.Label()
        Me.Etichetta4 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        CType(Me.Decorrenza,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.DataGrid1,System.ComponentModel.ISupportInitialize).BeginInit
        Me.SuspendLayout
        '
        'ComboLingua
        '
        Me.ComboLingua.BackColor = System.Drawing.SystemColors.Window
        Me.ComboLingua.Cursor = System.Windows.Forms.Cursors.Default
        Me.ComboLingua.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ComboLingua.Location = New System.Drawing.Point(0, 0)
        Me.ComboLingua.Name = "ComboLingua"
        Me.ComboLingua.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ComboLingua.Size = New System.Drawing.Size(41, 21)
        Me.ComboLingua.TabIndex = 14
        Me.ComboLingua.Text = "IT"
        '
        'Descrizione
        '
        Me.Descrizione.AcceptsReturn = true
        Me.Descrizione.BackColor = System.Drawing.SystemColors.Window
        Me.Descrizione.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Descrizione.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Descrizione.Location = New System.Drawing.Point(128, 76)
        Me.Descrizione.MaxLength = 0
        Me.Descrizione.Name = "Descrizione"
        Me.Descrizione.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Descrizione.Size = New System.Drawing.Size(481, 20)
        Me.Descrizione.TabIndex = 7
        '
        'Chiudi
        '
        Me.Chiudi.BackColor = System.Drawing.SystemColors.Control
        Me.Chiudi.Cursor = System.Windows.Forms.Cursors.Default
        Me.Chiudi.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Chiudi.Image = CType(resources.GetObject("Chiudi.Image"),System.Drawing.Image)
        Me.Chiudi.Location = New System.Drawing.Point(535, 392)
        Me.Chiudi.Name = "Chiudi"
        Me.Chiudi.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Chiudi.Size = New System.Drawing.Size(113, 47)
        Me.Chiudi.TabIndex = 8
        Me.Chiudi.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Chiudi.UseVisualStyleBackColor = false
        '
        'GiornoScadenza1
        '
        Me.GiornoScadenza1.AcceptsReturn = true
        Me.GiornoScadenza1.BackColor = System.Drawing.SystemColors.Window
        Me.GiornoScadenza1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.GiornoScadenza1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.GiornoScadenza1.Location = New System.Drawing.Point(192, 32)
        Me.GiornoScadenza1.MaxLength = 0
        Me.GiornoScadenza1.Name = "GiornoScadenza1"
        Me.GiornoScadenza1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GiornoScadenza1.Size = New System.Drawing.Size(53, 20)
        Me.GiornoScadenza1.TabIndex = 1
        '
        'GiornoScadenza
        '
        Me.GiornoScadenza.AcceptsReturn = true
        Me.GiornoScadenza.BackColor = System.Drawing.SystemColors.Window
        Me.GiornoScadenza.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.GiornoScadenza.ForeColor = System.Drawing.SystemColors.WindowText
        Me.GiornoScadenza.Location = New System.Drawing.Point(128, 32)
        Me.GiornoScadenza.MaxLength = 0
        Me.GiornoScadenza.Name = "GiornoScadenza"
        Me.GiornoScadenza.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GiornoScadenza.Size = New System.Drawing.Size(53, 20)
        Me.GiornoScadenza.TabIndex = 0
        '
        'GiornoScadenza3
        '
        Me.GiornoScadenza3.AcceptsReturn = true
        Me.GiornoScadenza3.BackColor = System.Drawing.SystemColors.Window
        Me.GiornoScadenza3.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.GiornoScadenza3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.GiornoScadenza3.Location = New System.Drawing.Point(320, 32)
        Me.GiornoScadenza3.MaxLength = 0
        Me.GiornoScadenza3.Name = "GiornoScadenza3"
        Me.GiornoScadenza3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GiornoScadenza3.Size = New System.Drawing.Size(53, 20)
        Me.GiornoScadenza3.TabIndex = 3
        '
        'GiornoScadenza2
        '
        Me.GiornoScadenza2.AcceptsReturn = true
        Me.GiornoScadenza2.BackColor = System.Drawing.SystemColors.Window
        Me.GiornoScadenza2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.GiornoScadenza2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.GiornoScadenza2.Location = New System.Drawing.Point(256, 32)
        Me.GiornoScadenza2.MaxLength = 0
        Me.GiornoScadenza2.Name = "GiornoScadenza2"
        Me.GiornoScadenza2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GiornoScadenza2.Size = New System.Drawing.Size(53, 20)
        Me.GiornoScadenza2.TabIndex = 2
        '
        'Mese1
        '
        Me.Mese1.AcceptsReturn = true
        Me.Mese1.BackColor = System.Drawing.SystemColors.Window
        Me.Mese1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Mese1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Mese1.Location = New System.Drawing.Point(128, 54)
        Me.Mese1.MaxLength = 0
        Me.Mese1.Name = "Mese1"
        Me.Mese1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Mese1.Size = New System.Drawing.Size(28, 20)
        Me.Mese1.TabIndex = 4
        '
        'Mese2
        '
        Me.Mese2.AcceptsReturn = true
        Me.Mese2.BackColor = System.Drawing.SystemColors.Window
        Me.Mese2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Mese2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Mese2.Location = New System.Drawing.Point(192, 54)
        Me.Mese2.MaxLength = 0
        Me.Mese2.Name = "Mese2"
        Me.Mese2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Mese2.Size = New System.Drawing.Size(28, 20)
        Me.Mese2.TabIndex = 5
        '
        'Mese3
        '
        Me.Mese3.AcceptsReturn = true
        Me.Mese3.BackColor = System.Drawing.SystemColors.Window
        Me.Mese3.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Mese3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Mese3.Location = New System.Drawing.Point(256, 54)
        Me.Mese3.MaxLength = 0
        Me.Mese3.Name = "Mese3"
        Me.Mese3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Mese3.Size = New System.Drawing.Size(28, 20)
        Me.Mese3.TabIndex = 6
        '
        'DataGrid1
        '
        Me.DataGrid1.AllowUserToAddRows = false
        Me.DataGrid1.AllowUserToDeleteRows = false
        Me.DataGrid1.AllowUserToOrderColumns = true
        Me.DataGrid1.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(255,Byte),Integer), CType(CType(192,Byte),Integer))
        Me.DataGrid1.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        Me.DataGrid1.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.DataGrid1.Location = New System.Drawing.Point(0, 102)
        Me.DataGrid1.Name = "DataGrid1"
        Me.DataGrid1.ReadOnly = true
        Me.DataGrid1.RowHeadersWidth = 20
        Me.DataGrid1.RowTemplate.DefaultCellStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(255,Byte),Integer), CType(CType(192,Byte),Integer))
        Me.DataGrid1.RowTemplate.DefaultCellStyle.ForeColor = System.Drawing.Color.Black
        Me.DataGrid1.RowTemplate.DefaultCellStyle.SelectionBackColor = System.Drawing.Color.RoyalBlue
        Me.DataGrid1.RowTemplate.DefaultCellStyle.SelectionForeColor = System.Drawing.Color.Black
        Me.DataGrid1.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGrid1.RowTemplate.Height = 18
        Me.DataGrid1.RowTemplate.ReadOnly = true
        Me.DataGrid1.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGrid1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGrid1.ShowCellErrors = false
        Me.DataGrid1.ShowEditingIcon = false
        Me.DataGrid1.ShowRowErrors = false
        Me.DataGrid1.Size = New System.Drawing.Size(648, 284)
        Me.DataGrid1.StandardTab = true
        Me.DataGrid1.TabIndex = 9
        Me.DataGrid1.TabStop = false
        Me.DataGrid1.VirtualMode = true
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.Color.FromArgb(CType(CType(128,Byte),Integer), CType(CType(128,Byte),Integer), CType(CType(255,Byte),Integer))
        Me.Label21.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label21.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label21.ForeColor = System.Drawing.Color.White
        Me.Label21.Location = New System.Drawing.Point(-167, 0)
        Me.Label21.Name = "Label21"
        Me.Label21.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label21.Size = New System.Drawing.Size(985, 28)
        Me.Label21.TabIndex = 13
        Me.Label21.Text = "Decorrenze Condizioni di pagamento"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'DescrizioneEtichetta
        '
        Me.DescrizioneEtichetta.AutoSize = true
        Me.DescrizioneEtichetta.BackColor = System.Drawing.SystemColors.Control
        Me.DescrizioneEtichetta.Cursor = System.Windows.Forms.Cursors.Default
        Me.DescrizioneEtichetta.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0,Byte),Integer), CType(CType(0,Byte),Integer), CType(CType(128,Byte),Integer))
        Me.DescrizioneEtichetta.Location = New System.Drawing.Point(0, 79)
        Me.DescrizioneEtichetta.Name = "DescrizioneEtichetta"
        Me.DescrizioneEtichetta.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DescrizioneEtichetta.Size = New System.Drawing.Size(62, 13)
        Me.DescrizioneEtichetta.TabIndex = 12
        Me.DescrizioneEtichetta.Text = "Descrizione"
        '
        'Etichetta4
        '
        Me.Etichetta4.AutoSize = true
        Me.Etichetta4.BackColor = System.Drawing.SystemColors.Control
        Me.Etichetta4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Etichetta4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0,Byte),Integer), CType(CType(0,Byte),Integer), CType(CType(128,Byte),Integer))
        Me.Etichetta4.Location = New System.Drawing.Point(0, 34)
        Me.Etichetta4.Name = "Etichetta4"
        Me.Etichetta4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Etichetta4.Size = New System.Drawing.Size(92, 13)
        Me.Etichetta4.TabIndex = 11
        Me.Etichetta4.Text = "Giorno Scadenza:"
        '
        'Label1
        '
        Me.Label1.AutoSize = true
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0,Byte),Integer), CType(CType(0,Byte),Integer), CType(CType(128,Byte),Integer))
        Me.Label1.Location = New System.Drawing.Point(0, 57)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(64, 13)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "Mesi esclusi"
        '
        'CondizioniPagamentoDecorrenza
        '
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(650, 442)
        Me.Controls.Add(Me.ComboLingua)
        Me.Controls.Add(Me.Descrizione)
        Me.Controls.Add(Me.Chiudi)
        Me.Controls.Add(Me.GiornoScadenza1)
        Me.Controls.Add(Me.GiornoScadenza)
        Me.Controls.Add(Me.GiornoScadenza3)
        Me.Controls.Add(Me.GiornoScadenza2)
        Me.Controls.Add(Me.Mese1)
        Me.Controls.Add(Me.Mese2)
        Me.Controls.Add(Me.Mese3)
        Me.Controls.Add(Me.DataGrid1)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.DescrizioneEtichetta)
        Me.Controls.Add(Me.Etichetta4)
        Me.Controls.Add(Me.Label1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Icon = CType(resources.GetObject("$this.Icon"),System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(4, 23)
        Me.MaximizeBox = false
        Me.Name = "CondizioniPagamentoDecorrenza"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.Decorrenza,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.DataGrid1,System.ComponentModel.ISupportInitialize).EndInit
        Me.ResumeLayout(false)
        Me.PerformLayout

End Sub
#End Region 
End Class
