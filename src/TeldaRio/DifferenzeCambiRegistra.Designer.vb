<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DifferenzeCambiRegistra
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
    Friend WithEvents DataInizio As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents DataFine As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents DataReg As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Descrizione As System.Windows.Forms.TextBox
    Friend WithEvents DataGrid1 As System.Windows.Forms.DataGridView
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TotaleDiff As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Nr_Record As System.Windows.Forms.TextBox
    Friend WithEvents Command1 As System.Windows.Forms.Button
    Friend WithEvents Command4 As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.DataInizio = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.DataFine = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.DataReg = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Descrizione = New System.Windows.Forms.TextBox()
        Me.DataGrid1 = New System.Windows.Forms.DataGridView()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TotaleDiff = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Nr_Record = New System.Windows.Forms.TextBox()
        Me.Command1 = New System.Windows.Forms.Button()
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
        Me.Label21.Size = New System.Drawing.Size(900, 33)
        Me.Label21.TabIndex = 0
        Me.Label21.Text = "Registrazione Differenze Cambio"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 48)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 20)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Dal"
        '
        'DataInizio
        '
        Me.DataInizio.Location = New System.Drawing.Point(95, 45)
        Me.DataInizio.Name = "DataInizio"
        Me.DataInizio.Size = New System.Drawing.Size(110, 22)
        Me.DataInizio.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(220, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(40, 20)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Al"
        '
        'DataFine
        '
        Me.DataFine.Location = New System.Drawing.Point(265, 45)
        Me.DataFine.Name = "DataFine"
        Me.DataFine.Size = New System.Drawing.Size(110, 22)
        Me.DataFine.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(395, 48)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(130, 20)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Data Registrazione"
        '
        'DataReg
        '
        Me.DataReg.Location = New System.Drawing.Point(530, 45)
        Me.DataReg.Name = "DataReg"
        Me.DataReg.Size = New System.Drawing.Size(110, 22)
        Me.DataReg.TabIndex = 6
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(12, 78)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(80, 20)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Descrizione"
        '
        'Descrizione
        '
        Me.Descrizione.Location = New System.Drawing.Point(95, 75)
        Me.Descrizione.Name = "Descrizione"
        Me.Descrizione.Size = New System.Drawing.Size(545, 22)
        Me.Descrizione.TabIndex = 8
        '
        'DataGrid1
        '
        Me.DataGrid1.Location = New System.Drawing.Point(12, 110)
        Me.DataGrid1.Name = "DataGrid1"
        Me.DataGrid1.Size = New System.Drawing.Size(876, 360)
        Me.DataGrid1.TabIndex = 9
        Me.DataGrid1.AllowUserToAddRows = False
        Me.DataGrid1.AllowUserToDeleteRows = False
        Me.DataGrid1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGrid1.ReadOnly = True
        Me.DataGrid1.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(560, 483)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(120, 20)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "Totale Diff. Cambio"
        Me.Label5.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        '
        'TotaleDiff
        '
        Me.TotaleDiff.Location = New System.Drawing.Point(690, 480)
        Me.TotaleDiff.Name = "TotaleDiff"
        Me.TotaleDiff.Size = New System.Drawing.Size(198, 22)
        Me.TotaleDiff.TabIndex = 11
        Me.TotaleDiff.ReadOnly = True
        Me.TotaleDiff.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TotaleDiff.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(12, 483)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(150, 20)
        Me.Label9.TabIndex = 12
        Me.Label9.Text = "Registrazioni"
        Me.Label9.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        '
        'Nr_Record
        '
        Me.Nr_Record.Location = New System.Drawing.Point(165, 480)
        Me.Nr_Record.Name = "Nr_Record"
        Me.Nr_Record.Size = New System.Drawing.Size(150, 22)
        Me.Nr_Record.TabIndex = 13
        Me.Nr_Record.ReadOnly = True
        Me.Nr_Record.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        '
        'Command1
        '
        Me.Command1.Location = New System.Drawing.Point(620, 510)
        Me.Command1.Name = "Command1"
        Me.Command1.Size = New System.Drawing.Size(140, 40)
        Me.Command1.TabIndex = 14
        Me.Command1.Text = "Registra"
        Me.Command1.UseVisualStyleBackColor = True
        Me.Command1.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        '
        'Command4
        '
        Me.Command4.Location = New System.Drawing.Point(770, 510)
        Me.Command4.Name = "Command4"
        Me.Command4.Size = New System.Drawing.Size(118, 40)
        Me.Command4.TabIndex = 15
        Me.Command4.Text = "Chiudi"
        Me.Command4.UseVisualStyleBackColor = True
        Me.Command4.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        '
        'DifferenzeCambiRegistra
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(900, 560)
        Me.Controls.Add(Me.Command4)
        Me.Controls.Add(Me.Command1)
        Me.Controls.Add(Me.Nr_Record)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.TotaleDiff)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.DataGrid1)
        Me.Controls.Add(Me.Descrizione)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.DataReg)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.DataFine)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.DataInizio)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label21)
        Me.Name = "DifferenzeCambiRegistra"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Registrazione Differenze Cambio"
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
