<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Avvio_Riba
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
    Friend WithEvents Command3 As System.Windows.Forms.Button
    Friend WithEvents Command5 As System.Windows.Forms.Button
    Friend WithEvents Command6 As System.Windows.Forms.Button
    Friend WithEvents Command7 As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.Command2 = New System.Windows.Forms.Button()
        Me.Command3 = New System.Windows.Forms.Button()
        Me.Command5 = New System.Windows.Forms.Button()
        Me.Command6 = New System.Windows.Forms.Button()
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
        Me.Label21.Text = "Gestione Ri.Ba."
        '
        'Command1
        '
        Me.Command1.Location = New System.Drawing.Point(30, 55)
        Me.Command1.Name = "Command1"
        Me.Command1.Size = New System.Drawing.Size(220, 50)
        Me.Command1.TabIndex = 1
        Me.Command1.Text = "Emissione Ri.Ba."
        Me.Command1.UseVisualStyleBackColor = True
        Me.Command1.Tag = "RibaEmissione"
        '
        'Command2
        '
        Me.Command2.Location = New System.Drawing.Point(270, 55)
        Me.Command2.Name = "Command2"
        Me.Command2.Size = New System.Drawing.Size(220, 50)
        Me.Command2.TabIndex = 2
        Me.Command2.Text = "Portafoglio Ri.Ba."
        Me.Command2.UseVisualStyleBackColor = True
        Me.Command2.Tag = "RibaModifica"
        '
        'Command3
        '
        Me.Command3.Location = New System.Drawing.Point(30, 115)
        Me.Command3.Name = "Command3"
        Me.Command3.Size = New System.Drawing.Size(220, 50)
        Me.Command3.TabIndex = 3
        Me.Command3.Text = "Correzione Distinte Ri.Ba."
        Me.Command3.UseVisualStyleBackColor = True
        Me.Command3.Tag = "RibaDistintaModifica"
        '
        'Command5
        '
        Me.Command5.Location = New System.Drawing.Point(30, 175)
        Me.Command5.Name = "Command5"
        Me.Command5.Size = New System.Drawing.Size(220, 50)
        Me.Command5.TabIndex = 4
        Me.Command5.Text = "Anticipo Fatture"
        Me.Command5.UseVisualStyleBackColor = True
        Me.Command5.Tag = "FattureAnticipo"
        '
        'Command6
        '
        Me.Command6.Location = New System.Drawing.Point(270, 175)
        Me.Command6.Name = "Command6"
        Me.Command6.Size = New System.Drawing.Size(220, 50)
        Me.Command6.TabIndex = 5
        Me.Command6.Text = "Correzione A/Fatture"
        Me.Command6.UseVisualStyleBackColor = True
        Me.Command6.Tag = "AFattureDistintaModifica"
        '
        'Command7
        '
        Me.Command7.Location = New System.Drawing.Point(370, 265)
        Me.Command7.Name = "Command7"
        Me.Command7.Size = New System.Drawing.Size(120, 45)
        Me.Command7.TabIndex = 6
        Me.Command7.Text = "Chiudi"
        Me.Command7.UseVisualStyleBackColor = True
        '
        'Avvio_Riba
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(520, 330)
        Me.Controls.Add(Me.Command7)
        Me.Controls.Add(Me.Command6)
        Me.Controls.Add(Me.Command5)
        Me.Controls.Add(Me.Command3)
        Me.Controls.Add(Me.Command2)
        Me.Controls.Add(Me.Command1)
        Me.Controls.Add(Me.Label21)
        Me.Name = "Avvio_Riba"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Ri.Ba."
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
