<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmFornitoriDebiti_C
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    Private components As System.ComponentModel.IContainer
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents DataCombo1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents DataCombo2 As System.Windows.Forms.ComboBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents DataFine As System.Windows.Forms.TextBox
    Friend WithEvents Check12 As System.Windows.Forms.CheckBox
    Friend WithEvents Check11 As System.Windows.Forms.CheckBox
    Friend WithEvents Check10 As System.Windows.Forms.CheckBox
    Friend WithEvents DataGrid3 As System.Windows.Forms.DataGridView
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents saldoTotale As System.Windows.Forms.TextBox
    Friend WithEvents Command2 As System.Windows.Forms.Button
    Friend WithEvents Command1 As System.Windows.Forms.Button
    Friend WithEvents Command3 As System.Windows.Forms.Button
    Friend WithEvents Command9 As System.Windows.Forms.Button
    Friend WithEvents Command4 As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.DataCombo1 = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.DataCombo2 = New System.Windows.Forms.ComboBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.DataFine = New System.Windows.Forms.TextBox()
        Me.Check12 = New System.Windows.Forms.CheckBox()
        Me.Check11 = New System.Windows.Forms.CheckBox()
        Me.Check10 = New System.Windows.Forms.CheckBox()
        Me.DataGrid3 = New System.Windows.Forms.DataGridView()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.saldoTotale = New System.Windows.Forms.TextBox()
        Me.Command2 = New System.Windows.Forms.Button()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.Command3 = New System.Windows.Forms.Button()
        Me.Command9 = New System.Windows.Forms.Button()
        Me.Command4 = New System.Windows.Forms.Button()
        CType(Me.DataGrid3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label21.Font = New System.Drawing.Font("Arial", 13.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.ForeColor = System.Drawing.Color.White
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label21.Location = New System.Drawing.Point(0, 0)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(900, 30)
        Me.Label21.TabIndex = 0
        Me.Label21.Text = "Scadenziari Fornitori"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(10, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(100, 20)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Tipo contratto"
        '
        'DataCombo1
        '
        Me.DataCombo1.Location = New System.Drawing.Point(112, 37)
        Me.DataCombo1.Name = "DataCombo1"
        Me.DataCombo1.Size = New System.Drawing.Size(289, 24)
        Me.DataCombo1.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(10, 70)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 20)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Nome azienda"
        '
        'DataCombo2
        '
        Me.DataCombo2.Location = New System.Drawing.Point(112, 67)
        Me.DataCombo2.Name = "DataCombo2"
        Me.DataCombo2.Size = New System.Drawing.Size(289, 24)
        Me.DataCombo2.TabIndex = 4
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(420, 40)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(110, 20)
        Me.Label16.TabIndex = 5
        Me.Label16.Text = "Sino alla data"
        '
        'DataFine
        '
        Me.DataFine.Location = New System.Drawing.Point(530, 37)
        Me.DataFine.Name = "DataFine"
        Me.DataFine.Size = New System.Drawing.Size(110, 22)
        Me.DataFine.TabIndex = 6
        '
        'Check12
        '
        Me.Check12.Location = New System.Drawing.Point(420, 68)
        Me.Check12.Name = "Check12"
        Me.Check12.Size = New System.Drawing.Size(110, 22)
        Me.Check12.TabIndex = 7
        Me.Check12.Text = "Scad.Aperti"
        Me.Check12.UseVisualStyleBackColor = True
        '
        'Check11
        '
        Me.Check11.Location = New System.Drawing.Point(535, 68)
        Me.Check11.Name = "Check11"
        Me.Check11.Size = New System.Drawing.Size(110, 22)
        Me.Check11.TabIndex = 8
        Me.Check11.Text = "Scad.Chiusi"
        Me.Check11.UseVisualStyleBackColor = True
        '
        'Check10
        '
        Me.Check10.Location = New System.Drawing.Point(650, 68)
        Me.Check10.Name = "Check10"
        Me.Check10.Size = New System.Drawing.Size(110, 22)
        Me.Check10.TabIndex = 9
        Me.Check10.Text = "Scad.Errati"
        Me.Check10.UseVisualStyleBackColor = True
        '
        'DataGrid3
        '
        Me.DataGrid3.Location = New System.Drawing.Point(10, 100)
        Me.DataGrid3.Name = "DataGrid3"
        Me.DataGrid3.Size = New System.Drawing.Size(740, 448)
        Me.DataGrid3.TabIndex = 10
        Me.DataGrid3.AllowUserToAddRows = False
        Me.DataGrid3.AllowUserToDeleteRows = False
        Me.DataGrid3.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGrid3.ReadOnly = True
        Me.DataGrid3.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(760, 100)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(130, 20)
        Me.Label9.TabIndex = 11
        Me.Label9.Text = "Saldo Scadenze"
        Me.Label9.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        '
        'saldoTotale
        '
        Me.saldoTotale.Location = New System.Drawing.Point(760, 120)
        Me.saldoTotale.Name = "saldoTotale"
        Me.saldoTotale.Size = New System.Drawing.Size(130, 22)
        Me.saldoTotale.TabIndex = 12
        Me.saldoTotale.ReadOnly = True
        Me.saldoTotale.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.saldoTotale.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        '
        'Command2
        '
        Me.Command2.Location = New System.Drawing.Point(760, 170)
        Me.Command2.Name = "Command2"
        Me.Command2.Size = New System.Drawing.Size(130, 50)
        Me.Command2.TabIndex = 13
        Me.Command2.Text = "Visualizza"
        Me.Command2.UseVisualStyleBackColor = True
        Me.Command2.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        '
        'Command1
        '
        Me.Command1.Location = New System.Drawing.Point(760, 230)
        Me.Command1.Name = "Command1"
        Me.Command1.Size = New System.Drawing.Size(130, 50)
        Me.Command1.TabIndex = 14
        Me.Command1.Text = "Correzione"
        Me.Command1.UseVisualStyleBackColor = True
        Me.Command1.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        '
        'Command3
        '
        Me.Command3.Location = New System.Drawing.Point(760, 290)
        Me.Command3.Name = "Command3"
        Me.Command3.Size = New System.Drawing.Size(130, 50)
        Me.Command3.TabIndex = 15
        Me.Command3.Text = "Pagamenti"
        Me.Command3.UseVisualStyleBackColor = True
        Me.Command3.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        '
        'Command9
        '
        Me.Command9.Location = New System.Drawing.Point(760, 350)
        Me.Command9.Name = "Command9"
        Me.Command9.Size = New System.Drawing.Size(130, 50)
        Me.Command9.TabIndex = 16
        Me.Command9.Text = "Ricostruisci 1 F."
        Me.Command9.UseVisualStyleBackColor = True
        Me.Command9.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        '
        'Command4
        '
        Me.Command4.Location = New System.Drawing.Point(760, 498)
        Me.Command4.Name = "Command4"
        Me.Command4.Size = New System.Drawing.Size(130, 50)
        Me.Command4.TabIndex = 17
        Me.Command4.Text = "Chiudi"
        Me.Command4.UseVisualStyleBackColor = True
        Me.Command4.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        '
        'FrmFornitoriDebiti_C
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(900, 560)
        Me.Controls.Add(Me.Command4)
        Me.Controls.Add(Me.Command9)
        Me.Controls.Add(Me.Command3)
        Me.Controls.Add(Me.Command1)
        Me.Controls.Add(Me.Command2)
        Me.Controls.Add(Me.saldoTotale)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.DataGrid3)
        Me.Controls.Add(Me.Check10)
        Me.Controls.Add(Me.Check11)
        Me.Controls.Add(Me.Check12)
        Me.Controls.Add(Me.DataFine)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.DataCombo2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.DataCombo1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label21)
        Me.Name = "FrmFornitoriDebiti_C"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Scadenziari Fornitori"
        CType(Me.DataGrid3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
