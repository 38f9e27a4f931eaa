<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FornitoriScadenziarioVisualizza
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
	Public WithEvents Command8 As System.Windows.Forms.Button
	Public WithEvents CmdClose As System.Windows.Forms.Button
	Public CommonDialog1Open As System.Windows.Forms.OpenFileDialog
	Public WithEvents Elenco As New System.Data.DataTable
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
Me.components = New System.ComponentModel.Container
Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FornitoriScadenziarioVisualizza))
Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
Me.Command8 = New System.Windows.Forms.Button
Me.CmdClose = New System.Windows.Forms.Button
Me.CommonDialog1Open = New System.Windows.Forms.OpenFileDialog
Me.DataGrid1 = New System.Windows.Forms.DataGridView
CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
Me.SuspendLayout()
'
'Command8
'
Me.Command8.BackColor = System.Drawing.SystemColors.Control
Me.Command8.Cursor = System.Windows.Forms.Cursors.Default
Me.Command8.ForeColor = System.Drawing.SystemColors.ControlText
Me.Command8.Image = CType(resources.GetObject("Command8.Image"), System.Drawing.Image)
Me.Command8.Location = New System.Drawing.Point(563, 0)
Me.Command8.Name = "Command8"
Me.Command8.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.Command8.Size = New System.Drawing.Size(112, 52)
Me.Command8.TabIndex = 1
Me.Command8.TextAlign = System.Drawing.ContentAlignment.BottomCenter
Me.Command8.UseVisualStyleBackColor = False
'
'CmdClose
'
Me.CmdClose.BackColor = System.Drawing.SystemColors.Control
Me.CmdClose.Cursor = System.Windows.Forms.Cursors.Default
Me.CmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
Me.CmdClose.ForeColor = System.Drawing.SystemColors.ControlText
Me.CmdClose.Image = CType(resources.GetObject("CmdClose.Image"), System.Drawing.Image)
Me.CmdClose.Location = New System.Drawing.Point(696, 0)
Me.CmdClose.Name = "CmdClose"
Me.CmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.CmdClose.Size = New System.Drawing.Size(112, 52)
Me.CmdClose.TabIndex = 0
Me.CmdClose.TextAlign = System.Drawing.ContentAlignment.BottomCenter
Me.CmdClose.UseVisualStyleBackColor = False
'
'DataGrid1
'
Me.DataGrid1.AllowUserToAddRows = False
Me.DataGrid1.AllowUserToDeleteRows = False
Me.DataGrid1.AllowUserToOrderColumns = True
Me.DataGrid1.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
Me.DataGrid1.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
Me.DataGrid1.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
Me.DataGrid1.Location = New System.Drawing.Point(0, 58)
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
Me.DataGrid1.Size = New System.Drawing.Size(808, 441)
Me.DataGrid1.StandardTab = True
Me.DataGrid1.TabIndex = 2
Me.DataGrid1.TabStop = False
Me.DataGrid1.VirtualMode = True
'
'FornitoriScadenziarioVisualizza
'
Me.BackColor = System.Drawing.SystemColors.Control
Me.CancelButton = Me.CmdClose
Me.ClientSize = New System.Drawing.Size(811, 502)
Me.Controls.Add(Me.Command8)
Me.Controls.Add(Me.CmdClose)
Me.Controls.Add(Me.DataGrid1)
Me.Cursor = System.Windows.Forms.Cursors.Default
Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
Me.KeyPreview = True
Me.Location = New System.Drawing.Point(74, 23)
Me.Name = "FornitoriScadenziarioVisualizza"
Me.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
Me.Text = "Visualizza Scadenziario"
CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).EndInit()
Me.ResumeLayout(False)

End Sub
    Public WithEvents DataGrid1 As System.Windows.Forms.DataGridView
#End Region 
End Class
