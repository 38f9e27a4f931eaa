<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Project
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
    Public WithEvents Command3 As Button
    Public WithEvents Tipo As TextBox
    Public WithEvents Iddatestart As TextBox
    Public WithEvents Iddateend As TextBox
    Public WithEvents IdDateProroga As TextBox
    Public WithEvents titolobreve As TextBox
    Public WithEvents DataComboStato As ComboBox
    Public WithEvents DcAreaBil As ComboBox
    Public WithEvents AxDataCombo1 As ComboBox
    Public WithEvents Label26 As Label
    Public WithEvents Label25 As Label
    Public WithEvents Label7 As Label
    Public WithEvents Label5 As Label
    Public WithEvents Label4 As Label
    Public WithEvents Label1 As Label
    Public WithEvents Label8 As Label
    Public WithEvents Label15 As Label
    Public WithEvents Label17 As Label
    Public WithEvents Frame1 As GroupBox
    Public WithEvents Command13 As Button
    Public WithEvents Command1 As Button
    Public WithEvents Label21 As Label
    Public WithEvents Label9 As Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Project))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.Command3 = New System.Windows.Forms.Button
		Me.Frame1 = New System.Windows.Forms.GroupBox
		Me.Command13 = New System.Windows.Forms.Button
		Me.Kindofproject = New System.Windows.Forms.RichTextBox
		Me.Command1 = New System.Windows.Forms.Button
		Me.ProjectLocation = New System.Windows.Forms.RichTextBox
		Me.Label8 = New System.Windows.Forms.Label
		Me.Tipo = New System.Windows.Forms.TextBox
		Me.Label7 = New System.Windows.Forms.Label
		Me.Iddatestart = New System.Windows.Forms.TextBox
		Me.Label9 = New System.Windows.Forms.Label
		Me.Iddateend = New System.Windows.Forms.TextBox
		Me.IdDateProroga = New System.Windows.Forms.TextBox
		Me.titolobreve = New System.Windows.Forms.TextBox
		Me.DataComboStato = New System.Windows.Forms.ComboBox
		Me.Label25 = New System.Windows.Forms.Label
		Me.Label26 = New System.Windows.Forms.Label
		Me.AxDataCombo1 = New System.Windows.Forms.ComboBox
		Me.Label5 = New System.Windows.Forms.Label
		Me.Label4 = New System.Windows.Forms.Label
		Me.DcAreaBil = New System.Windows.Forms.ComboBox
		Me.Label1 = New System.Windows.Forms.Label
		Me.Label15 = New System.Windows.Forms.Label
		Me.Label17 = New System.Windows.Forms.Label
		Me.Label21 = New System.Windows.Forms.Label
		Me.Frame1.SuspendLayout()
		Me.SuspendLayout()
		'
		'Command3
		'
		Me.Command3.BackColor = System.Drawing.SystemColors.Control
		Me.Command3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Command3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Command3.Image = CType(resources.GetObject("Command3.Image"), System.Drawing.Image)
		Me.Command3.Location = New System.Drawing.Point(417, 160)
		Me.Command3.Margin = New System.Windows.Forms.Padding(4)
		Me.Command3.Name = "Command3"
		Me.Command3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Command3.Size = New System.Drawing.Size(91, 51)
		Me.Command3.TabIndex = 4
		Me.Command3.TextAlign = System.Drawing.ContentAlignment.BottomCenter
		Me.Command3.UseVisualStyleBackColor = False
		'
		'Frame1
		'
		Me.Frame1.BackColor = System.Drawing.SystemColors.Control
		Me.Frame1.Controls.Add(Me.Command13)
		Me.Frame1.Controls.Add(Me.Command3)
		Me.Frame1.Controls.Add(Me.Kindofproject)
		Me.Frame1.Controls.Add(Me.Command1)
		Me.Frame1.Controls.Add(Me.ProjectLocation)
		Me.Frame1.Controls.Add(Me.Label8)
		Me.Frame1.Controls.Add(Me.Tipo)
		Me.Frame1.Controls.Add(Me.Label7)
		Me.Frame1.Controls.Add(Me.Iddatestart)
		Me.Frame1.Controls.Add(Me.Label9)
		Me.Frame1.Controls.Add(Me.Iddateend)
		Me.Frame1.Controls.Add(Me.IdDateProroga)
		Me.Frame1.Controls.Add(Me.titolobreve)
		Me.Frame1.Controls.Add(Me.DataComboStato)
		Me.Frame1.Controls.Add(Me.Label25)
		Me.Frame1.Controls.Add(Me.Label26)
		Me.Frame1.Controls.Add(Me.AxDataCombo1)
		Me.Frame1.Controls.Add(Me.Label5)
		Me.Frame1.Controls.Add(Me.Label4)
		Me.Frame1.Controls.Add(Me.DcAreaBil)
		Me.Frame1.Controls.Add(Me.Label1)
		Me.Frame1.Controls.Add(Me.Label15)
		Me.Frame1.Controls.Add(Me.Label17)
		Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame1.Location = New System.Drawing.Point(4, 38)
		Me.Frame1.Margin = New System.Windows.Forms.Padding(4)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame1.Size = New System.Drawing.Size(516, 333)
		Me.Frame1.TabIndex = 0
		Me.Frame1.TabStop = False
		'
		'Command13
		'
		Me.Command13.BackColor = System.Drawing.SystemColors.Control
		Me.Command13.Cursor = System.Windows.Forms.Cursors.Default
		Me.Command13.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Command13.Image = CType(resources.GetObject("Command13.Image"), System.Drawing.Image)
		Me.Command13.Location = New System.Drawing.Point(417, 275)
		Me.Command13.Margin = New System.Windows.Forms.Padding(4)
		Me.Command13.Name = "Command13"
		Me.Command13.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Command13.Size = New System.Drawing.Size(91, 51)
		Me.Command13.TabIndex = 37
		Me.Command13.TextAlign = System.Drawing.ContentAlignment.BottomCenter
		Me.Command13.UseVisualStyleBackColor = False
		'
		'Kindofproject
		'
        Me.Kindofproject.Location = New System.Drawing.Point(11, 268)
        Me.Kindofproject.MaxLength = 250
		Me.Kindofproject.Multiline = False
		Me.Kindofproject.Name = "Kindofproject"
		Me.Kindofproject.Size = New System.Drawing.Size(396, 56)
		Me.Kindofproject.TabIndex = 12
		Me.Kindofproject.Text = ""
		'
		'Command1
		'
		Me.Command1.BackColor = System.Drawing.SystemColors.Control
		Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Command1.Image = CType(resources.GetObject("Command1.Image"), System.Drawing.Image)
		Me.Command1.Location = New System.Drawing.Point(417, 220)
		Me.Command1.Margin = New System.Windows.Forms.Padding(4)
		Me.Command1.Name = "Command1"
		Me.Command1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Command1.Size = New System.Drawing.Size(91, 51)
		Me.Command1.TabIndex = 3
		Me.Command1.TextAlign = System.Drawing.ContentAlignment.BottomCenter
		Me.Command1.UseVisualStyleBackColor = False
		'
		'ProjectLocation
		'
		Me.ProjectLocation.Location = New System.Drawing.Point(11, 174)
        Me.ProjectLocation.MaxLength = 250
		Me.ProjectLocation.Multiline = False
		Me.ProjectLocation.Name = "ProjectLocation"
		Me.ProjectLocation.Size = New System.Drawing.Size(396, 56)
		Me.ProjectLocation.TabIndex = 11
		Me.ProjectLocation.Text = ""
		'
		'Label8
		'
		Me.Label8.BackColor = System.Drawing.SystemColors.Control
		Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.Label8.Location = New System.Drawing.Point(11, 250)
		Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.Label8.Name = "Label8"
		Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label8.Size = New System.Drawing.Size(343, 13)
		Me.Label8.TabIndex = 54
		Me.Label8.Text = "Tipo di progetto  (sino a  255 caratteri)"
		'
		'Tipo
		'
		Me.Tipo.AcceptsReturn = True
		Me.Tipo.BackColor = System.Drawing.Color.White
		Me.Tipo.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.Tipo.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Tipo.Location = New System.Drawing.Point(14, 27)
		Me.Tipo.Margin = New System.Windows.Forms.Padding(4)
		Me.Tipo.MaxLength = 20
		Me.Tipo.Name = "Tipo"
		Me.Tipo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Tipo.Size = New System.Drawing.Size(160, 20)
		Me.Tipo.TabIndex = 47
		Me.Tipo.TabStop = False
		'
		'Label7
		'
		Me.Label7.BackColor = System.Drawing.SystemColors.Control
		Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.Label7.Location = New System.Drawing.Point(11, 158)
		Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.Label7.Name = "Label7"
		Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label7.Size = New System.Drawing.Size(343, 13)
		Me.Label7.TabIndex = 60
		Me.Label7.Text = "Luogo attività"
		'
		'Iddatestart
		'
		Me.Iddatestart.AcceptsReturn = True
		Me.Iddatestart.BackColor = System.Drawing.SystemColors.Window
		Me.Iddatestart.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.Iddatestart.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Iddatestart.Location = New System.Drawing.Point(84, 51)
		Me.Iddatestart.Margin = New System.Windows.Forms.Padding(4)
		Me.Iddatestart.MaxLength = 0
		Me.Iddatestart.Name = "Iddatestart"
		Me.Iddatestart.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Iddatestart.Size = New System.Drawing.Size(73, 20)
		Me.Iddatestart.TabIndex = 4
		Me.Iddatestart.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		'
		'Label9
		'
		Me.Label9.BackColor = System.Drawing.SystemColors.Control
		Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.Label9.Location = New System.Drawing.Point(11, 131)
		Me.Label9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.Label9.Name = "Label9"
		Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label9.Size = New System.Drawing.Size(108, 13)
		Me.Label9.TabIndex = 89
		Me.Label9.Text = "Settore Intervento"
		'
		'Iddateend
		'
		Me.Iddateend.AcceptsReturn = True
		Me.Iddateend.BackColor = System.Drawing.SystemColors.Window
		Me.Iddateend.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.Iddateend.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Iddateend.Location = New System.Drawing.Point(230, 51)
		Me.Iddateend.Margin = New System.Windows.Forms.Padding(4)
		Me.Iddateend.MaxLength = 0
		Me.Iddateend.Name = "Iddateend"
		Me.Iddateend.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Iddateend.Size = New System.Drawing.Size(73, 20)
		Me.Iddateend.TabIndex = 5
		Me.Iddateend.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		'
		'IdDateProroga
		'
		Me.IdDateProroga.AcceptsReturn = True
		Me.IdDateProroga.BackColor = System.Drawing.SystemColors.Window
		Me.IdDateProroga.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.IdDateProroga.ForeColor = System.Drawing.SystemColors.WindowText
		Me.IdDateProroga.Location = New System.Drawing.Point(376, 51)
		Me.IdDateProroga.Margin = New System.Windows.Forms.Padding(4)
		Me.IdDateProroga.MaxLength = 0
		Me.IdDateProroga.Name = "IdDateProroga"
		Me.IdDateProroga.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.IdDateProroga.Size = New System.Drawing.Size(73, 20)
		Me.IdDateProroga.TabIndex = 6
		Me.IdDateProroga.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		'
		'titolobreve
		'
		Me.titolobreve.AcceptsReturn = True
		Me.titolobreve.BackColor = System.Drawing.SystemColors.Window
		Me.titolobreve.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.titolobreve.ForeColor = System.Drawing.SystemColors.WindowText
		Me.titolobreve.Location = New System.Drawing.Point(182, 27)
		Me.titolobreve.Margin = New System.Windows.Forms.Padding(4)
		Me.titolobreve.MaxLength = 30
		Me.titolobreve.Name = "titolobreve"
		Me.titolobreve.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.titolobreve.Size = New System.Drawing.Size(225, 20)
		Me.titolobreve.TabIndex = 3
		'
		'DataComboStato
		'
		Me.DataComboStato.FormattingEnabled = True
		Me.DataComboStato.Location = New System.Drawing.Point(122, 77)
		Me.DataComboStato.Margin = New System.Windows.Forms.Padding(4)
		Me.DataComboStato.Name = "DataComboStato"
		Me.DataComboStato.Size = New System.Drawing.Size(185, 21)
		Me.DataComboStato.TabIndex = 9
		'
		'Label25
		'
		Me.Label25.BackColor = System.Drawing.SystemColors.Control
		Me.Label25.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label25.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.Label25.Location = New System.Drawing.Point(11, 81)
		Me.Label25.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.Label25.Name = "Label25"
		Me.Label25.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label25.Size = New System.Drawing.Size(108, 13)
		Me.Label25.TabIndex = 68
		Me.Label25.Text = "Stato"
		'
		'Label26
		'
		Me.Label26.BackColor = System.Drawing.SystemColors.Control
		Me.Label26.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label26.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.Label26.Location = New System.Drawing.Point(11, 106)
		Me.Label26.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.Label26.Name = "Label26"
		Me.Label26.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label26.Size = New System.Drawing.Size(111, 13)
		Me.Label26.TabIndex = 77
		Me.Label26.Text = "Area Attività Bilanci"
		'
		'AxDataCombo1
		'
		Me.AxDataCombo1.FormattingEnabled = True
		Me.AxDataCombo1.Location = New System.Drawing.Point(122, 127)
		Me.AxDataCombo1.Margin = New System.Windows.Forms.Padding(4)
		Me.AxDataCombo1.Name = "AxDataCombo1"
		Me.AxDataCombo1.Size = New System.Drawing.Size(213, 21)
		Me.AxDataCombo1.TabIndex = 17
		'
		'Label5
		'
		Me.Label5.BackColor = System.Drawing.SystemColors.Control
		Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.Label5.Location = New System.Drawing.Point(157, 55)
		Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.Label5.Name = "Label5"
		Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label5.Size = New System.Drawing.Size(73, 13)
		Me.Label5.TabIndex = 59
		Me.Label5.Text = "Data fine"
		Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'Label4
		'
		Me.Label4.BackColor = System.Drawing.SystemColors.Control
		Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.Label4.Location = New System.Drawing.Point(11, 55)
		Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.Label4.Name = "Label4"
		Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label4.Size = New System.Drawing.Size(73, 13)
		Me.Label4.TabIndex = 58
		Me.Label4.Text = "Data Avvio"
		Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'DcAreaBil
		'
		Me.DcAreaBil.FormattingEnabled = True
		Me.DcAreaBil.Location = New System.Drawing.Point(122, 102)
		Me.DcAreaBil.Margin = New System.Windows.Forms.Padding(4)
		Me.DcAreaBil.Name = "DcAreaBil"
		Me.DcAreaBil.Size = New System.Drawing.Size(211, 21)
		Me.DcAreaBil.TabIndex = 16
		'
		'Label1
		'
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.Label1.Location = New System.Drawing.Point(14, 14)
		Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(55, 13)
		Me.Label1.TabIndex = 55
		Me.Label1.Text = "Tipo"
		'
		'Label15
		'
		Me.Label15.BackColor = System.Drawing.SystemColors.Control
		Me.Label15.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label15.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.Label15.Location = New System.Drawing.Point(182, 14)
		Me.Label15.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.Label15.Name = "Label15"
		Me.Label15.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label15.Size = New System.Drawing.Size(172, 13)
		Me.Label15.TabIndex = 49
		Me.Label15.Text = "Titolo breve"
		'
		'Label17
		'
		Me.Label17.BackColor = System.Drawing.SystemColors.Control
		Me.Label17.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label17.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.Label17.Location = New System.Drawing.Point(303, 55)
		Me.Label17.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.Label17.Name = "Label17"
		Me.Label17.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label17.Size = New System.Drawing.Size(73, 13)
		Me.Label17.TabIndex = 48
		Me.Label17.Text = "Estensione"
		Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'Label21
		'
		Me.Label21.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
		Me.Label21.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label21.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label21.ForeColor = System.Drawing.Color.White
		Me.Label21.Location = New System.Drawing.Point(-273, 0)
		Me.Label21.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.Label21.Name = "Label21"
		Me.Label21.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label21.Size = New System.Drawing.Size(1069, 31)
		Me.Label21.TabIndex = 38
		Me.Label21.Text = "Progetto"
		Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'Project
		'
		Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(523, 378)
		Me.Controls.Add(Me.Label21)
		Me.Controls.Add(Me.Frame1)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(4, 23)
		Me.Margin = New System.Windows.Forms.Padding(4)
		Me.MaximizeBox = False
		Me.Name = "Project"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Frame1.ResumeLayout(False)
		Me.Frame1.PerformLayout()
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents Kindofproject As System.Windows.Forms.RichTextBox
	Friend WithEvents ProjectLocation As System.Windows.Forms.RichTextBox
#End Region 
End Class
