<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmBrowserUic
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
    Friend WithEvents Indirizzo As System.Windows.Forms.TextBox
    Friend WithEvents Command1 As System.Windows.Forms.Button
    Friend WithEvents Command2 As System.Windows.Forms.Button
    Friend WithEvents Command3 As System.Windows.Forms.Button
    Friend WithEvents Command4 As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Indirizzo = New System.Windows.Forms.TextBox()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.Command2 = New System.Windows.Forms.Button()
        Me.Command3 = New System.Windows.Forms.Button()
        Me.Command4 = New System.Windows.Forms.Button()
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
        Me.Label21.Size = New System.Drawing.Size(600, 30)
        Me.Label21.TabIndex = 0
        Me.Label21.Text = "Cambi U.I.C. on line"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(10, 52)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 20)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Indirizzo"
        '
        'Indirizzo
        '
        Me.Indirizzo.Location = New System.Drawing.Point(90, 49)
        Me.Indirizzo.Name = "Indirizzo"
        Me.Indirizzo.Size = New System.Drawing.Size(360, 22)
        Me.Indirizzo.TabIndex = 2
        '
        'Command1
        '
        Me.Command1.Location = New System.Drawing.Point(460, 40)
        Me.Command1.Name = "Command1"
        Me.Command1.Size = New System.Drawing.Size(130, 40)
        Me.Command1.TabIndex = 3
        Me.Command1.Text = "Apri sito"
        Me.Command1.UseVisualStyleBackColor = True
        '
        'Command2
        '
        Me.Command2.Location = New System.Drawing.Point(10, 110)
        Me.Command2.Name = "Command2"
        Me.Command2.Size = New System.Drawing.Size(180, 50)
        Me.Command2.TabIndex = 4
        Me.Command2.Text = "Inserisci cambio"
        Me.Command2.UseVisualStyleBackColor = True
        Me.Command2.Tag = "cambiUic"
        '
        'Command3
        '
        Me.Command3.Location = New System.Drawing.Point(200, 110)
        Me.Command3.Name = "Command3"
        Me.Command3.Size = New System.Drawing.Size(180, 50)
        Me.Command3.TabIndex = 5
        Me.Command3.Text = "Importa file CSV"
        Me.Command3.UseVisualStyleBackColor = True
        Me.Command3.Tag = "cambiUicImportaCsv"
        '
        'Command4
        '
        Me.Command4.Location = New System.Drawing.Point(460, 200)
        Me.Command4.Name = "Command4"
        Me.Command4.Size = New System.Drawing.Size(130, 45)
        Me.Command4.TabIndex = 6
        Me.Command4.Text = "Chiudi"
        Me.Command4.UseVisualStyleBackColor = True
        '
        'FrmBrowserUic
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(600, 260)
        Me.Controls.Add(Me.Command4)
        Me.Controls.Add(Me.Command3)
        Me.Controls.Add(Me.Command2)
        Me.Controls.Add(Me.Command1)
        Me.Controls.Add(Me.Indirizzo)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label21)
        Me.Name = "FrmBrowserUic"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Ufficio Italiano Cambi"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
