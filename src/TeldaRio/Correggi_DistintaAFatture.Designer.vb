<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Correggi_DistintaAFatture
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
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents NumeroDistinta As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents DataDistinta As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents DataCombo1 As System.Windows.Forms.ComboBox
    Friend WithEvents DataGrid1 As System.Windows.Forms.DataGridView
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents ImportoDistinta As System.Windows.Forms.TextBox
    Friend WithEvents Command1 As System.Windows.Forms.Button
    Friend WithEvents Command2 As System.Windows.Forms.Button
    Friend WithEvents Command4 As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.NumeroDistinta = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.DataDistinta = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.DataCombo1 = New System.Windows.Forms.ComboBox()
        Me.DataGrid1 = New System.Windows.Forms.DataGridView()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.ImportoDistinta = New System.Windows.Forms.TextBox()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.Command2 = New System.Windows.Forms.Button()
        Me.Command4 = New System.Windows.Forms.Button()
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.Label21.Text = "Correzione Distinta Anticipo Fatture"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(10, 42)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(90, 20)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Distinta Nr."
        '
        'NumeroDistinta
        '
        Me.NumeroDistinta.Location = New System.Drawing.Point(100, 39)
        Me.NumeroDistinta.Name = "NumeroDistinta"
        Me.NumeroDistinta.Size = New System.Drawing.Size(80, 22)
        Me.NumeroDistinta.TabIndex = 2
        Me.NumeroDistinta.ReadOnly = True
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(195, 42)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(100, 20)
        Me.Label8.TabIndex = 3
        Me.Label8.Text = "Data Distinta"
        '
        'DataDistinta
        '
        Me.DataDistinta.Location = New System.Drawing.Point(295, 39)
        Me.DataDistinta.Name = "DataDistinta"
        Me.DataDistinta.Size = New System.Drawing.Size(110, 22)
        Me.DataDistinta.TabIndex = 4
        Me.DataDistinta.ReadOnly = True
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(420, 42)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(60, 20)
        Me.Label7.TabIndex = 5
        Me.Label7.Text = "Banca"
        '
        'DataCombo1
        '
        Me.DataCombo1.Location = New System.Drawing.Point(480, 39)
        Me.DataCombo1.Name = "DataCombo1"
        Me.DataCombo1.Size = New System.Drawing.Size(270, 24)
        Me.DataCombo1.TabIndex = 6
        '
        'DataGrid1
        '
        Me.DataGrid1.Location = New System.Drawing.Point(10, 72)
        Me.DataGrid1.Name = "DataGrid1"
        Me.DataGrid1.Size = New System.Drawing.Size(740, 456)
        Me.DataGrid1.TabIndex = 7
        Me.DataGrid1.AllowUserToAddRows = False
        Me.DataGrid1.AllowUserToDeleteRows = False
        Me.DataGrid1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGrid1.ReadOnly = True
        Me.DataGrid1.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(760, 72)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(130, 20)
        Me.Label26.TabIndex = 8
        Me.Label26.Text = "Importo"
        Me.Label26.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        '
        'ImportoDistinta
        '
        Me.ImportoDistinta.Location = New System.Drawing.Point(760, 92)
        Me.ImportoDistinta.Name = "ImportoDistinta"
        Me.ImportoDistinta.Size = New System.Drawing.Size(130, 22)
        Me.ImportoDistinta.TabIndex = 9
        Me.ImportoDistinta.ReadOnly = True
        Me.ImportoDistinta.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ImportoDistinta.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        '
        'Command1
        '
        Me.Command1.Location = New System.Drawing.Point(760, 130)
        Me.Command1.Name = "Command1"
        Me.Command1.Size = New System.Drawing.Size(130, 50)
        Me.Command1.TabIndex = 10
        Me.Command1.Text = "Cambia Banca"
        Me.Command1.UseVisualStyleBackColor = True
        Me.Command1.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        '
        'Command2
        '
        Me.Command2.Location = New System.Drawing.Point(760, 190)
        Me.Command2.Name = "Command2"
        Me.Command2.Size = New System.Drawing.Size(130, 50)
        Me.Command2.TabIndex = 11
        Me.Command2.Text = "Togli Fattura"
        Me.Command2.UseVisualStyleBackColor = True
        Me.Command2.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        '
        'Command4
        '
        Me.Command4.Location = New System.Drawing.Point(760, 478)
        Me.Command4.Name = "Command4"
        Me.Command4.Size = New System.Drawing.Size(130, 50)
        Me.Command4.TabIndex = 12
        Me.Command4.Text = "Chiudi"
        Me.Command4.UseVisualStyleBackColor = True
        Me.Command4.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        '
        'Correggi_DistintaAFatture
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(900, 540)
        Me.Controls.Add(Me.Command4)
        Me.Controls.Add(Me.Command2)
        Me.Controls.Add(Me.Command1)
        Me.Controls.Add(Me.ImportoDistinta)
        Me.Controls.Add(Me.Label26)
        Me.Controls.Add(Me.DataGrid1)
        Me.Controls.Add(Me.DataCombo1)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.DataDistinta)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.NumeroDistinta)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label21)
        Me.Name = "Correggi_DistintaAFatture"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Distinta Anticipo Fatture"
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
