<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Avvio_utilities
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
    Friend WithEvents Command1 As System.Windows.Forms.Button
    Friend WithEvents Command2 As System.Windows.Forms.Button
    Friend WithEvents Command5 As System.Windows.Forms.Button
    Friend WithEvents Command3 As System.Windows.Forms.Button
    Friend WithEvents Command4 As System.Windows.Forms.Button
    Friend WithEvents Command6 As System.Windows.Forms.Button
    Friend WithEvents Command9 As System.Windows.Forms.Button
    Friend WithEvents Command7 As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.Command2 = New System.Windows.Forms.Button()
        Me.Command5 = New System.Windows.Forms.Button()
        Me.Command3 = New System.Windows.Forms.Button()
        Me.Command4 = New System.Windows.Forms.Button()
        Me.Command6 = New System.Windows.Forms.Button()
        Me.Command9 = New System.Windows.Forms.Button()
        Me.Command7 = New System.Windows.Forms.Button()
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
        Me.Label21.Size = New System.Drawing.Size(520, 33)
        Me.Label21.TabIndex = 0
        Me.Label21.Text = "Utilities"
        '
        'Command1
        '
        Me.Command1.Location = New System.Drawing.Point(30, 55)
        Me.Command1.Name = "Command1"
        Me.Command1.Size = New System.Drawing.Size(220, 50)
        Me.Command1.TabIndex = 1
        Me.Command1.Text = "Salvataggio DataBase"
        Me.Command1.UseVisualStyleBackColor = True
        Me.Command1.Tag = "backup_dati"
        '
        'Command2
        '
        Me.Command2.Location = New System.Drawing.Point(270, 55)
        Me.Command2.Name = "Command2"
        Me.Command2.Size = New System.Drawing.Size(220, 50)
        Me.Command2.TabIndex = 2
        Me.Command2.Text = "Sostituzione Iso Valuta"
        Me.Command2.UseVisualStyleBackColor = True
        Me.Command2.Tag = "CambiaIsoValuta"
        '
        'Command5
        '
        Me.Command5.Location = New System.Drawing.Point(30, 115)
        Me.Command5.Name = "Command5"
        Me.Command5.Size = New System.Drawing.Size(220, 50)
        Me.Command5.TabIndex = 3
        Me.Command5.Text = "Converti in € - UIC"
        Me.Command5.UseVisualStyleBackColor = True
        Me.Command5.Tag = "Cambi_ApplicaUic"
        '
        'Command3
        '
        Me.Command3.Location = New System.Drawing.Point(270, 115)
        Me.Command3.Name = "Command3"
        Me.Command3.Size = New System.Drawing.Size(220, 50)
        Me.Command3.TabIndex = 4
        Me.Command3.Text = "Traduci Tabelle"
        Me.Command3.UseVisualStyleBackColor = True
        '
        'Command4
        '
        Me.Command4.Location = New System.Drawing.Point(30, 175)
        Me.Command4.Name = "Command4"
        Me.Command4.Size = New System.Drawing.Size(220, 50)
        Me.Command4.TabIndex = 5
        Me.Command4.Text = "Settori Attività"
        Me.Command4.UseVisualStyleBackColor = True
        Me.Command4.Tag = "frmSettori"
        '
        'Command6
        '
        Me.Command6.Location = New System.Drawing.Point(30, 235)
        Me.Command6.Name = "Command6"
        Me.Command6.Size = New System.Drawing.Size(220, 50)
        Me.Command6.TabIndex = 6
        Me.Command6.Text = "Errori Scadenziari Fornitori"
        Me.Command6.UseVisualStyleBackColor = True
        Me.Command6.Tag = "frmCercaErroriFornitori"
        '
        'Command9
        '
        Me.Command9.Location = New System.Drawing.Point(270, 235)
        Me.Command9.Name = "Command9"
        Me.Command9.Size = New System.Drawing.Size(220, 50)
        Me.Command9.TabIndex = 7
        Me.Command9.Text = "Errori Scadenziari Clienti"
        Me.Command9.UseVisualStyleBackColor = True
        Me.Command9.Tag = "frmCercaErroriClienti"
        '
        'Command7
        '
        Me.Command7.Location = New System.Drawing.Point(370, 330)
        Me.Command7.Name = "Command7"
        Me.Command7.Size = New System.Drawing.Size(120, 45)
        Me.Command7.TabIndex = 8
        Me.Command7.Text = "Chiudi"
        Me.Command7.UseVisualStyleBackColor = True
        '
        'Avvio_utilities
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(520, 400)
        Me.Controls.Add(Me.Command7)
        Me.Controls.Add(Me.Command9)
        Me.Controls.Add(Me.Command6)
        Me.Controls.Add(Me.Command4)
        Me.Controls.Add(Me.Command3)
        Me.Controls.Add(Me.Command5)
        Me.Controls.Add(Me.Command2)
        Me.Controls.Add(Me.Command1)
        Me.Controls.Add(Me.Label21)
        Me.Name = "Avvio_utilities"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Utilities"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
