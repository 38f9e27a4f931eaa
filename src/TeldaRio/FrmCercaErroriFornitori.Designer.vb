<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class FrmCercaErroriFornitori
#Region "Windows Form Designer generated code "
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
'NOTE: The following procedure is required by the Windows Form Designer
'It can be modified using the Windows Form Designer.
'Do not modify it using the code editor.
<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmCercaErroriFornitori))
    Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
    Me.Command2 = New System.Windows.Forms.Button
    Me.Nome = New System.Windows.Forms.TextBox
    Me.saldoTotale = New System.Windows.Forms.TextBox
    Me.Command1 = New System.Windows.Forms.Button
    Me.Command4 = New System.Windows.Forms.Button
    Me.Frame4 = New System.Windows.Forms.GroupBox
    Me.DataGrid3 = New System.Windows.Forms.DataGridView
    Me.DataCombo1 = New System.Windows.Forms.ComboBox
    Me.Label2 = New System.Windows.Forms.Label
    Me.Label1 = New System.Windows.Forms.Label
    Me.Label9 = New System.Windows.Forms.Label
    Me.Label21 = New System.Windows.Forms.Label
    Me.Frame4.SuspendLayout()
    CType(Me.DataGrid3, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'Command2
    '
    Me.Command2.BackColor = System.Drawing.SystemColors.Control
    Me.Command2.Cursor = System.Windows.Forms.Cursors.Default
    Me.Command2.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Command2.Image = CType(resources.GetObject("Command2.Image"), System.Drawing.Image)
    Me.Command2.Location = New System.Drawing.Point(496, 352)
    Me.Command2.Name = "Command2"
    Me.Command2.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.Command2.Size = New System.Drawing.Size(105, 57)
    Me.Command2.TabIndex = 11
    Me.Command2.TextAlign = System.Drawing.ContentAlignment.BottomCenter
    Me.Command2.UseVisualStyleBackColor = False
    '
    'Nome
    '
    Me.Nome.AcceptsReturn = True
    Me.Nome.BackColor = System.Drawing.SystemColors.Window
    Me.Nome.Cursor = System.Windows.Forms.Cursors.IBeam
    Me.Nome.ForeColor = System.Drawing.SystemColors.WindowText
    Me.Nome.Location = New System.Drawing.Point(112, 53)
    Me.Nome.MaxLength = 0
    Me.Nome.Name = "Nome"
    Me.Nome.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.Nome.Size = New System.Drawing.Size(289, 19)
    Me.Nome.TabIndex = 1
    '
    'saldoTotale
    '
    Me.saldoTotale.AcceptsReturn = True
    Me.saldoTotale.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
    Me.saldoTotale.Cursor = System.Windows.Forms.Cursors.IBeam
    Me.saldoTotale.ForeColor = System.Drawing.SystemColors.WindowText
    Me.saldoTotale.Location = New System.Drawing.Point(496, 306)
    Me.saldoTotale.MaxLength = 0
    Me.saldoTotale.Name = "saldoTotale"
    Me.saldoTotale.ReadOnly = True
    Me.saldoTotale.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.saldoTotale.Size = New System.Drawing.Size(105, 19)
    Me.saldoTotale.TabIndex = 7
    Me.saldoTotale.TabStop = False
    Me.saldoTotale.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    Me.saldoTotale.Visible = False
    '
    'Command1
    '
    Me.Command1.BackColor = System.Drawing.SystemColors.Control
    Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
    Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Command1.Image = CType(resources.GetObject("Command1.Image"), System.Drawing.Image)
    Me.Command1.Location = New System.Drawing.Point(496, 412)
    Me.Command1.Name = "Command1"
    Me.Command1.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.Command1.Size = New System.Drawing.Size(105, 57)
    Me.Command1.TabIndex = 6
    Me.Command1.Text = "Correzione"
    Me.Command1.TextAlign = System.Drawing.ContentAlignment.BottomCenter
    Me.Command1.UseVisualStyleBackColor = False
    '
    'Command4
    '
    Me.Command4.BackColor = System.Drawing.SystemColors.Control
    Me.Command4.Cursor = System.Windows.Forms.Cursors.Default
    Me.Command4.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Command4.Image = CType(resources.GetObject("Command4.Image"), System.Drawing.Image)
    Me.Command4.Location = New System.Drawing.Point(496, 472)
    Me.Command4.Name = "Command4"
    Me.Command4.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.Command4.Size = New System.Drawing.Size(105, 57)
    Me.Command4.TabIndex = 4
    Me.Command4.TextAlign = System.Drawing.ContentAlignment.BottomCenter
    Me.Command4.UseVisualStyleBackColor = False
    '
    'Frame4
    '
    Me.Frame4.BackColor = System.Drawing.SystemColors.Control
    Me.Frame4.Controls.Add(Me.DataGrid3)
    Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Frame4.Location = New System.Drawing.Point(10, 72)
    Me.Frame4.Name = "Frame4"
    Me.Frame4.Padding = New System.Windows.Forms.Padding(0)
    Me.Frame4.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.Frame4.Size = New System.Drawing.Size(481, 457)
    Me.Frame4.TabIndex = 3
    Me.Frame4.TabStop = False
    '
    'DataGrid3
    '
    Me.DataGrid3.AllowUserToAddRows = False
    Me.DataGrid3.AllowUserToDeleteRows = False
    Me.DataGrid3.AllowUserToOrderColumns = True
    Me.DataGrid3.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
    Me.DataGrid3.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
    Me.DataGrid3.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
    Me.DataGrid3.Location = New System.Drawing.Point(8, 16)
    Me.DataGrid3.Name = "DataGrid3"
    Me.DataGrid3.ReadOnly = True
    Me.DataGrid3.RowHeadersWidth = 20
    Me.DataGrid3.RowTemplate.DefaultCellStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
    Me.DataGrid3.RowTemplate.DefaultCellStyle.ForeColor = System.Drawing.Color.Black
    Me.DataGrid3.RowTemplate.DefaultCellStyle.SelectionBackColor = System.Drawing.Color.RoyalBlue
    Me.DataGrid3.RowTemplate.DefaultCellStyle.SelectionForeColor = System.Drawing.Color.Black
    Me.DataGrid3.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
    Me.DataGrid3.RowTemplate.Height = 16
    Me.DataGrid3.RowTemplate.ReadOnly = True
    Me.DataGrid3.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
    Me.DataGrid3.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
    Me.DataGrid3.ShowCellErrors = False
    Me.DataGrid3.ShowEditingIcon = False
    Me.DataGrid3.ShowRowErrors = False
    Me.DataGrid3.Size = New System.Drawing.Size(465, 433)
    Me.DataGrid3.StandardTab = True
    Me.DataGrid3.TabIndex = 5
    Me.DataGrid3.TabStop = False
    Me.DataGrid3.VirtualMode = True
    '
    'DataCombo1
    '
    Me.DataCombo1.FormattingEnabled = True
    Me.DataCombo1.Location = New System.Drawing.Point(112, 32)
    Me.DataCombo1.Name = "DataCombo1"
    Me.DataCombo1.Size = New System.Drawing.Size(289, 21)
    Me.DataCombo1.TabIndex = 0
    '
    'Label2
    '
    Me.Label2.BackColor = System.Drawing.SystemColors.Control
    Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
    Me.Label2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
    Me.Label2.Location = New System.Drawing.Point(10, 34)
    Me.Label2.Name = "Label2"
    Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.Label2.Size = New System.Drawing.Size(89, 17)
    Me.Label2.TabIndex = 10
    Me.Label2.Text = "Tipo contratto"
    '
    'Label1
    '
    Me.Label1.BackColor = System.Drawing.SystemColors.Control
    Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
    Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
    Me.Label1.Location = New System.Drawing.Point(10, 54)
    Me.Label1.Name = "Label1"
    Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.Label1.Size = New System.Drawing.Size(89, 17)
    Me.Label1.TabIndex = 9
    Me.Label1.Text = "Nome azienda"
    '
    'Label9
    '
    Me.Label9.BackColor = System.Drawing.SystemColors.Control
    Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
    Me.Label9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
    Me.Label9.Location = New System.Drawing.Point(496, 289)
    Me.Label9.Name = "Label9"
    Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.Label9.Size = New System.Drawing.Size(105, 17)
    Me.Label9.TabIndex = 8
    Me.Label9.Text = "Saldo Scadenze"
    Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopCenter
    Me.Label9.Visible = False
    '
    'Label21
    '
    Me.Label21.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
    Me.Label21.Cursor = System.Windows.Forms.Cursors.Default
    Me.Label21.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label21.ForeColor = System.Drawing.Color.White
    Me.Label21.Location = New System.Drawing.Point(-187, 0)
    Me.Label21.Name = "Label21"
    Me.Label21.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.Label21.Size = New System.Drawing.Size(985, 25)
    Me.Label21.TabIndex = 2
    Me.Label21.Text = "Errori Scadenziari"
    Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'FrmCercaErroriFornitori
    '
    Me.BackColor = System.Drawing.SystemColors.Control
    Me.ClientSize = New System.Drawing.Size(610, 532)
    Me.Controls.Add(Me.Command2)
    Me.Controls.Add(Me.Nome)
    Me.Controls.Add(Me.saldoTotale)
    Me.Controls.Add(Me.Command1)
    Me.Controls.Add(Me.Command4)
    Me.Controls.Add(Me.Frame4)
    Me.Controls.Add(Me.DataCombo1)
    Me.Controls.Add(Me.Label2)
    Me.Controls.Add(Me.Label1)
    Me.Controls.Add(Me.Label9)
    Me.Controls.Add(Me.Label21)
    Me.Cursor = System.Windows.Forms.Cursors.Default
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.Location = New System.Drawing.Point(4, 23)
    Me.MaximizeBox = False
    Me.Name = "FrmCercaErroriFornitori"
    Me.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "Npw - Non Profit World"
    Me.Frame4.ResumeLayout(False)
    CType(Me.DataGrid3, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

End Sub
    Public WithEvents Command2 As System.Windows.Forms.Button
    Public WithEvents Nome As System.Windows.Forms.TextBox
    Public WithEvents saldoTotale As System.Windows.Forms.TextBox
    Public WithEvents Command1 As System.Windows.Forms.Button
    Public WithEvents Command4 As System.Windows.Forms.Button
    Public WithEvents DataGrid3 As System.Windows.Forms.DataGridView
    Public WithEvents Frame4 As System.Windows.Forms.GroupBox
    Public WithEvents SaldiFornitori As New System.Data.DataTable
    Public WithEvents DataCombo1 As System.Windows.Forms.ComboBox
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents Label21 As System.Windows.Forms.Label
#End Region
End Class
