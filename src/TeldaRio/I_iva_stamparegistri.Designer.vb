<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class I_iva_stamparegistri
  Inherits System.Windows.Forms.Form

  'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
    If Disposing Then
      If Not components Is Nothing Then
        components.Dispose()
      End If
    End If
    MyBase.Dispose(Disposing)
  End Sub

  'Richiesto da Progettazione Windows Form
  Private components As System.ComponentModel.IContainer
  Public ToolTip1 As System.Windows.Forms.ToolTip
  Public WithEvents Combo4 As System.Windows.Forms.ComboBox
  Public WithEvents Command2 As System.Windows.Forms.Button
  Public WithEvents Command1 As System.Windows.Forms.Button
  Public CommonDialog1 As System.Windows.Forms.OpenFileDialog
  Public CommonDialog1Save As System.Windows.Forms.SaveFileDialog
  Public CommonDialog1Font As System.Windows.Forms.FontDialog
  Public CommonDialog1Color As System.Windows.Forms.ColorDialog
  Public CommonDialog1Print As System.Windows.Forms.PrintDialog
  Public WithEvents Command6 As System.Windows.Forms.Button
  Public WithEvents Check1 As System.Windows.Forms.CheckBox
  Public WithEvents Anno As System.Windows.Forms.TextBox
  Public WithEvents Mese As System.Windows.Forms.TextBox
  Public WithEvents Label1 As System.Windows.Forms.Label
  Public WithEvents Label3 As System.Windows.Forms.Label
  Public WithEvents Label2 As System.Windows.Forms.Label
  Public WithEvents Frame5 As System.Windows.Forms.GroupBox
  Public WithEvents Command4 As System.Windows.Forms.Button
  Public WithEvents DataGrid1 As System.Windows.Forms.DataGridView
  Public WithEvents DCSezionale As System.Windows.Forms.ComboBox
  Public WithEvents Label19 As System.Windows.Forms.Label
  Public WithEvents Label18 As System.Windows.Forms.Label
  Public WithEvents Frame1 As System.Windows.Forms.GroupBox
  Public WithEvents Elenco As New System.Data.DataTable
  Public WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
  Public WithEvents Label21 As System.Windows.Forms.Label
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(I_iva_stamparegistri))
    Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
    Me.Combo4 = New System.Windows.Forms.ComboBox()
    Me.Frame1 = New System.Windows.Forms.GroupBox()
    Me.Command2 = New System.Windows.Forms.Button()
    Me.Command1 = New System.Windows.Forms.Button()
    Me.Command6 = New System.Windows.Forms.Button()
    Me.Frame5 = New System.Windows.Forms.GroupBox()
    Me.Check1 = New System.Windows.Forms.CheckBox()
    Me.Anno = New System.Windows.Forms.TextBox()
    Me.Mese = New System.Windows.Forms.TextBox()
    Me.Label1 = New System.Windows.Forms.Label()
    Me.Label3 = New System.Windows.Forms.Label()
    Me.Label2 = New System.Windows.Forms.Label()
    Me.Command4 = New System.Windows.Forms.Button()
    Me.DataGrid1 = New System.Windows.Forms.DataGridView()
    Me.DCSezionale = New System.Windows.Forms.ComboBox()
    Me.Label19 = New System.Windows.Forms.Label()
    Me.Label18 = New System.Windows.Forms.Label()
    Me.CommonDialog1 = New System.Windows.Forms.OpenFileDialog()
    Me.CommonDialog1Save = New System.Windows.Forms.SaveFileDialog()
    Me.CommonDialog1Font = New System.Windows.Forms.FontDialog()
    Me.CommonDialog1Color = New System.Windows.Forms.ColorDialog()
    Me.CommonDialog1Print = New System.Windows.Forms.PrintDialog()
    Me.Elenco = New System.Data.DataTable()
    Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
    Me.Label21 = New System.Windows.Forms.Label()
    Me.Frame1.SuspendLayout()
    Me.Frame5.SuspendLayout()
    CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.Elenco, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'Combo4
    '
    Me.Combo4.BackColor = System.Drawing.SystemColors.Window
    Me.Combo4.Cursor = System.Windows.Forms.Cursors.Default
    Me.Combo4.ForeColor = System.Drawing.SystemColors.WindowText
    Me.Combo4.Location = New System.Drawing.Point(96, 16)
    Me.Combo4.Name = "Combo4"
    Me.Combo4.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.Combo4.Size = New System.Drawing.Size(57, 21)
    Me.Combo4.TabIndex = 0
    Me.ToolTip1.SetToolTip(Me.Combo4, "A - Acquisti; AR -Storno Acquisti; V - Vendite; VR - Storno Vendite")
    '
    'Frame1
    '
    Me.Frame1.BackColor = System.Drawing.SystemColors.Control
    Me.Frame1.Controls.Add(Me.Combo4)
    Me.Frame1.Controls.Add(Me.Command2)
    Me.Frame1.Controls.Add(Me.Command1)
    Me.Frame1.Controls.Add(Me.Command6)
    Me.Frame1.Controls.Add(Me.Frame5)
    Me.Frame1.Controls.Add(Me.Command4)
    Me.Frame1.Controls.Add(Me.DataGrid1)
    Me.Frame1.Controls.Add(Me.DCSezionale)
    Me.Frame1.Controls.Add(Me.Label19)
    Me.Frame1.Controls.Add(Me.Label18)
    Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Frame1.Location = New System.Drawing.Point(10, 48)
    Me.Frame1.Name = "Frame1"
    Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
    Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.Frame1.Size = New System.Drawing.Size(662, 489)
    Me.Frame1.TabIndex = 6
    Me.Frame1.TabStop = False
    '
    'Command2
    '
    Me.Command2.BackColor = System.Drawing.SystemColors.Control
    Me.Command2.Cursor = System.Windows.Forms.Cursors.Default
    Me.Command2.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Command2.Image = CType(resources.GetObject("Command2.Image"), System.Drawing.Image)
    Me.Command2.ImageAlign = System.Drawing.ContentAlignment.TopLeft
    Me.Command2.Location = New System.Drawing.Point(536, 310)
    Me.Command2.Name = "Command2"
    Me.Command2.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.Command2.Size = New System.Drawing.Size(120, 65)
    Me.Command2.TabIndex = 18
    Me.Command2.Text = "Stampa Orizz."
    Me.Command2.TextAlign = System.Drawing.ContentAlignment.BottomRight
    Me.Command2.UseVisualStyleBackColor = False
    Me.Command2.Visible = False
    '
    'Command1
    '
    Me.Command1.BackColor = System.Drawing.SystemColors.Control
    Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
    Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Command1.Image = CType(resources.GetObject("Command1.Image"), System.Drawing.Image)
    Me.Command1.ImageAlign = System.Drawing.ContentAlignment.TopLeft
    Me.Command1.Location = New System.Drawing.Point(487, 86)
    Me.Command1.Name = "Command1"
    Me.Command1.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.Command1.Size = New System.Drawing.Size(169, 65)
    Me.Command1.TabIndex = 17
    Me.Command1.Text = "Stampa Tutto il Registro"
    Me.Command1.TextAlign = System.Drawing.ContentAlignment.BottomRight
    Me.Command1.UseVisualStyleBackColor = False
    '
    'Command6
    '
    Me.Command6.BackColor = System.Drawing.SystemColors.Control
    Me.Command6.Cursor = System.Windows.Forms.Cursors.Default
    Me.Command6.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Command6.Image = CType(resources.GetObject("Command6.Image"), System.Drawing.Image)
    Me.Command6.ImageAlign = System.Drawing.ContentAlignment.TopLeft
    Me.Command6.Location = New System.Drawing.Point(487, 16)
    Me.Command6.Name = "Command6"
    Me.Command6.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.Command6.Size = New System.Drawing.Size(169, 65)
    Me.Command6.TabIndex = 4
    Me.Command6.Text = "Stampa Periodo"
    Me.Command6.TextAlign = System.Drawing.ContentAlignment.BottomRight
    Me.Command6.UseVisualStyleBackColor = False
    '
    'Frame5
    '
    Me.Frame5.BackColor = System.Drawing.SystemColors.Control
    Me.Frame5.Controls.Add(Me.Check1)
    Me.Frame5.Controls.Add(Me.Anno)
    Me.Frame5.Controls.Add(Me.Mese)
    Me.Frame5.Controls.Add(Me.Label1)
    Me.Frame5.Controls.Add(Me.Label3)
    Me.Frame5.Controls.Add(Me.Label2)
    Me.Frame5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
    Me.Frame5.Location = New System.Drawing.Point(8, 80)
    Me.Frame5.Name = "Frame5"
    Me.Frame5.Padding = New System.Windows.Forms.Padding(0)
    Me.Frame5.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.Frame5.Size = New System.Drawing.Size(361, 73)
    Me.Frame5.TabIndex = 12
    Me.Frame5.TabStop = False
    Me.Frame5.Text = "Periodo Stampa"
    '
    'Check1
    '
    Me.Check1.BackColor = System.Drawing.SystemColors.Control
    Me.Check1.Cursor = System.Windows.Forms.Cursors.Default
    Me.Check1.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Check1.Location = New System.Drawing.Point(335, 33)
    Me.Check1.Name = "Check1"
    Me.Check1.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.Check1.Size = New System.Drawing.Size(17, 17)
    Me.Check1.TabIndex = 5
    Me.Check1.UseVisualStyleBackColor = False
    '
    'Anno
    '
    Me.Anno.AcceptsReturn = True
    Me.Anno.BackColor = System.Drawing.SystemColors.Window
    Me.Anno.Cursor = System.Windows.Forms.Cursors.IBeam
    Me.Anno.ForeColor = System.Drawing.SystemColors.WindowText
    Me.Anno.Location = New System.Drawing.Point(144, 30)
    Me.Anno.MaxLength = 4
    Me.Anno.Name = "Anno"
    Me.Anno.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.Anno.Size = New System.Drawing.Size(49, 20)
    Me.Anno.TabIndex = 3
    Me.Anno.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    '
    'Mese
    '
    Me.Mese.AcceptsReturn = True
    Me.Mese.BackColor = System.Drawing.SystemColors.Window
    Me.Mese.Cursor = System.Windows.Forms.Cursors.IBeam
    Me.Mese.ForeColor = System.Drawing.SystemColors.WindowText
    Me.Mese.Location = New System.Drawing.Point(64, 30)
    Me.Mese.MaxLength = 2
    Me.Mese.Name = "Mese"
    Me.Mese.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.Mese.Size = New System.Drawing.Size(25, 20)
    Me.Mese.TabIndex = 2
    Me.Mese.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    '
    'Label1
    '
    Me.Label1.BackColor = System.Drawing.SystemColors.Control
    Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
    Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
    Me.Label1.Location = New System.Drawing.Point(200, 33)
    Me.Label1.Name = "Label1"
    Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.Label1.Size = New System.Drawing.Size(129, 17)
    Me.Label1.TabIndex = 15
    Me.Label1.Text = "Stampa Definitiva"
    '
    'Label3
    '
    Me.Label3.BackColor = System.Drawing.SystemColors.Control
    Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
    Me.Label3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
    Me.Label3.Location = New System.Drawing.Point(95, 33)
    Me.Label3.Name = "Label3"
    Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.Label3.Size = New System.Drawing.Size(42, 17)
    Me.Label3.TabIndex = 14
    Me.Label3.Text = "Anno"
    '
    'Label2
    '
    Me.Label2.BackColor = System.Drawing.SystemColors.Control
    Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
    Me.Label2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
    Me.Label2.Location = New System.Drawing.Point(8, 33)
    Me.Label2.Name = "Label2"
    Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.Label2.Size = New System.Drawing.Size(49, 17)
    Me.Label2.TabIndex = 13
    Me.Label2.Text = "Mese"
    Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopCenter
    '
    'Command4
    '
    Me.Command4.BackColor = System.Drawing.SystemColors.Control
    Me.Command4.Cursor = System.Windows.Forms.Cursors.Default
    Me.Command4.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Command4.Image = CType(resources.GetObject("Command4.Image"), System.Drawing.Image)
    Me.Command4.Location = New System.Drawing.Point(536, 406)
    Me.Command4.Name = "Command4"
    Me.Command4.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.Command4.Size = New System.Drawing.Size(120, 65)
    Me.Command4.TabIndex = 7
    Me.Command4.TabStop = False
    Me.Command4.TextAlign = System.Drawing.ContentAlignment.BottomCenter
    Me.Command4.UseVisualStyleBackColor = False
    '
    'DataGrid1
    '
    Me.DataGrid1.AllowUserToAddRows = False
    Me.DataGrid1.AllowUserToDeleteRows = False
    Me.DataGrid1.AllowUserToOrderColumns = True
    Me.DataGrid1.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
    Me.DataGrid1.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
    Me.DataGrid1.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
    Me.DataGrid1.Location = New System.Drawing.Point(8, 159)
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
    Me.DataGrid1.Size = New System.Drawing.Size(522, 314)
    Me.DataGrid1.StandardTab = True
    Me.DataGrid1.TabIndex = 11
    Me.DataGrid1.TabStop = False
    Me.DataGrid1.VirtualMode = True
    '
    'DCSezionale
    '
    Me.DCSezionale.FormattingEnabled = True
    Me.DCSezionale.Location = New System.Drawing.Point(96, 46)
    Me.DCSezionale.Name = "DCSezionale"
    Me.DCSezionale.Size = New System.Drawing.Size(273, 21)
    Me.DCSezionale.TabIndex = 1
    '
    'Label19
    '
    Me.Label19.BackColor = System.Drawing.SystemColors.Control
    Me.Label19.Cursor = System.Windows.Forms.Cursors.Default
    Me.Label19.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
    Me.Label19.Location = New System.Drawing.Point(8, 50)
    Me.Label19.Name = "Label19"
    Me.Label19.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.Label19.Size = New System.Drawing.Size(89, 17)
    Me.Label19.TabIndex = 10
    Me.Label19.Text = "Sezionale Iva"
    '
    'Label18
    '
    Me.Label18.BackColor = System.Drawing.SystemColors.Control
    Me.Label18.Cursor = System.Windows.Forms.Cursors.Default
    Me.Label18.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
    Me.Label18.Location = New System.Drawing.Point(8, 18)
    Me.Label18.Name = "Label18"
    Me.Label18.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.Label18.Size = New System.Drawing.Size(89, 17)
    Me.Label18.TabIndex = 9
    Me.Label18.Text = "Tipo Registro"
    '
    'ProgressBar1
    '
    Me.ProgressBar1.Location = New System.Drawing.Point(27, 544)
    Me.ProgressBar1.Maximum = 10000
    Me.ProgressBar1.Name = "ProgressBar1"
    Me.ProgressBar1.Size = New System.Drawing.Size(645, 9)
    Me.ProgressBar1.TabIndex = 16
    Me.ProgressBar1.Visible = False
    '
    'Label21
    '
    Me.Label21.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
    Me.Label21.Cursor = System.Windows.Forms.Cursors.Default
    Me.Label21.Font = New System.Drawing.Font("Arial", 13.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label21.ForeColor = System.Drawing.Color.White
    Me.Label21.Location = New System.Drawing.Point(-221, 0)
    Me.Label21.Name = "Label21"
    Me.Label21.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.Label21.Size = New System.Drawing.Size(1017, 34)
    Me.Label21.TabIndex = 8
    Me.Label21.Text = "Stampa sezionali Iva"
    Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'I_iva_stamparegistri
    '
    Me.BackColor = System.Drawing.SystemColors.Control
    Me.ClientSize = New System.Drawing.Size(678, 557)
    Me.Controls.Add(Me.Frame1)
    Me.Controls.Add(Me.ProgressBar1)
    Me.Controls.Add(Me.Label21)
    Me.Cursor = System.Windows.Forms.Cursors.Default
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.Location = New System.Drawing.Point(21, 40)
    Me.MaximizeBox = False
    Me.Name = "I_iva_stamparegistri"
    Me.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Frame1.ResumeLayout(False)
    Me.Frame5.ResumeLayout(False)
    Me.Frame5.PerformLayout()
    CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.Elenco, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

  End Sub
  Private StatusStrip1 As New System.Windows.Forms.StatusStrip()
  Private FilterStatusLabel As New System.Windows.Forms.ToolStripStatusLabel()
  Private WithEvents ShowAllLabel As New System.Windows.Forms.ToolStripStatusLabel("Show &All")
End Class
