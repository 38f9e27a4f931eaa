<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmCercaErroriClienti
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
    Friend WithEvents Nome As System.Windows.Forms.TextBox
    Friend WithEvents DataGrid3 As System.Windows.Forms.DataGridView
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents saldoTotale As System.Windows.Forms.TextBox
    Friend WithEvents Command2 As System.Windows.Forms.Button
    Friend WithEvents Command1 As System.Windows.Forms.Button
    Friend WithEvents Command4 As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.DataCombo1 = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Nome = New System.Windows.Forms.TextBox()
        Me.DataGrid3 = New System.Windows.Forms.DataGridView()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.saldoTotale = New System.Windows.Forms.TextBox()
        Me.Command2 = New System.Windows.Forms.Button()
        Me.Command1 = New System.Windows.Forms.Button()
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
        Me.Label21.Size = New System.Drawing.Size(760, 30)
        Me.Label21.TabIndex = 0
        Me.Label21.Text = "Errori Scadenziari Clienti"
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
        'Nome
        '
        Me.Nome.Location = New System.Drawing.Point(112, 67)
        Me.Nome.Name = "Nome"
        Me.Nome.Size = New System.Drawing.Size(289, 22)
        Me.Nome.TabIndex = 4
        '
        'DataGrid3
        '
        Me.DataGrid3.Location = New System.Drawing.Point(10, 100)
        Me.DataGrid3.Name = "DataGrid3"
        Me.DataGrid3.Size = New System.Drawing.Size(600, 428)
        Me.DataGrid3.TabIndex = 5
        Me.DataGrid3.AllowUserToAddRows = False
        Me.DataGrid3.AllowUserToDeleteRows = False
        Me.DataGrid3.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGrid3.ReadOnly = True
        Me.DataGrid3.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(620, 290)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(130, 20)
        Me.Label9.TabIndex = 6
        Me.Label9.Text = "Saldo Scadenze"
        Me.Label9.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        '
        'saldoTotale
        '
        Me.saldoTotale.Location = New System.Drawing.Point(620, 310)
        Me.saldoTotale.Name = "saldoTotale"
        Me.saldoTotale.Size = New System.Drawing.Size(130, 22)
        Me.saldoTotale.TabIndex = 7
        Me.saldoTotale.ReadOnly = True
        Me.saldoTotale.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.saldoTotale.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        '
        'Command2
        '
        Me.Command2.Location = New System.Drawing.Point(620, 352)
        Me.Command2.Name = "Command2"
        Me.Command2.Size = New System.Drawing.Size(130, 50)
        Me.Command2.TabIndex = 8
        Me.Command2.Text = "Scadenziario"
        Me.Command2.UseVisualStyleBackColor = True
        Me.Command2.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        '
        'Command1
        '
        Me.Command1.Location = New System.Drawing.Point(620, 412)
        Me.Command1.Name = "Command1"
        Me.Command1.Size = New System.Drawing.Size(130, 50)
        Me.Command1.TabIndex = 9
        Me.Command1.Text = "Correzione"
        Me.Command1.UseVisualStyleBackColor = True
        Me.Command1.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        '
        'Command4
        '
        Me.Command4.Location = New System.Drawing.Point(620, 472)
        Me.Command4.Name = "Command4"
        Me.Command4.Size = New System.Drawing.Size(130, 50)
        Me.Command4.TabIndex = 10
        Me.Command4.Text = "Chiudi"
        Me.Command4.UseVisualStyleBackColor = True
        Me.Command4.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        '
        'FrmCercaErroriClienti
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(760, 540)
        Me.Controls.Add(Me.Command4)
        Me.Controls.Add(Me.Command1)
        Me.Controls.Add(Me.Command2)
        Me.Controls.Add(Me.saldoTotale)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.DataGrid3)
        Me.Controls.Add(Me.Nome)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.DataCombo1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label21)
        Me.Name = "FrmCercaErroriClienti"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Errori Scadenziari Clienti"
        CType(Me.DataGrid3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
