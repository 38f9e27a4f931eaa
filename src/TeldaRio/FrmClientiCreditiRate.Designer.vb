<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmClientiCreditiRate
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
    Friend WithEvents Contatto As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents DataGrid1 As System.Windows.Forms.DataGridView
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents DataGrid2 As System.Windows.Forms.DataGridView
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Scadenze As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Pagato As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Residuo As System.Windows.Forms.TextBox
    Friend WithEvents Command1 As System.Windows.Forms.Button
    Friend WithEvents Command2 As System.Windows.Forms.Button
    Friend WithEvents Command4 As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Contatto = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.DataGrid1 = New System.Windows.Forms.DataGridView()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.DataGrid2 = New System.Windows.Forms.DataGridView()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Scadenze = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Pagato = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Residuo = New System.Windows.Forms.TextBox()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.Command2 = New System.Windows.Forms.Button()
        Me.Command4 = New System.Windows.Forms.Button()
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGrid2, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.Label21.Text = "Incassi Clienti"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(10, 42)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 20)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Contatto"
        '
        'Contatto
        '
        Me.Contatto.Location = New System.Drawing.Point(95, 39)
        Me.Contatto.Name = "Contatto"
        Me.Contatto.Size = New System.Drawing.Size(400, 22)
        Me.Contatto.TabIndex = 2
        Me.Contatto.ReadOnly = True
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(10, 72)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(300, 20)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Rate"
        '
        'DataGrid1
        '
        Me.DataGrid1.Location = New System.Drawing.Point(10, 92)
        Me.DataGrid1.Name = "DataGrid1"
        Me.DataGrid1.Size = New System.Drawing.Size(740, 230)
        Me.DataGrid1.TabIndex = 4
        Me.DataGrid1.AllowUserToAddRows = False
        Me.DataGrid1.AllowUserToDeleteRows = False
        Me.DataGrid1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGrid1.ReadOnly = True
        Me.DataGrid1.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(10, 330)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(300, 20)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Pagamenti (IdRata 0 = non assegnato)"
        '
        'DataGrid2
        '
        Me.DataGrid2.Location = New System.Drawing.Point(10, 350)
        Me.DataGrid2.Name = "DataGrid2"
        Me.DataGrid2.Size = New System.Drawing.Size(740, 200)
        Me.DataGrid2.TabIndex = 6
        Me.DataGrid2.AllowUserToAddRows = False
        Me.DataGrid2.AllowUserToDeleteRows = False
        Me.DataGrid2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGrid2.ReadOnly = True
        Me.DataGrid2.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(760, 92)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(130, 20)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Scadenze"
        Me.Label4.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        '
        'Scadenze
        '
        Me.Scadenze.Location = New System.Drawing.Point(760, 112)
        Me.Scadenze.Name = "Scadenze"
        Me.Scadenze.Size = New System.Drawing.Size(130, 22)
        Me.Scadenze.TabIndex = 8
        Me.Scadenze.ReadOnly = True
        Me.Scadenze.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Scadenze.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(760, 142)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(130, 20)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "Pagato"
        Me.Label5.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        '
        'Pagato
        '
        Me.Pagato.Location = New System.Drawing.Point(760, 162)
        Me.Pagato.Name = "Pagato"
        Me.Pagato.Size = New System.Drawing.Size(130, 22)
        Me.Pagato.TabIndex = 10
        Me.Pagato.ReadOnly = True
        Me.Pagato.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Pagato.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(760, 192)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(130, 20)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Residuo"
        Me.Label6.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        '
        'Residuo
        '
        Me.Residuo.Location = New System.Drawing.Point(760, 212)
        Me.Residuo.Name = "Residuo"
        Me.Residuo.Size = New System.Drawing.Size(130, 22)
        Me.Residuo.TabIndex = 12
        Me.Residuo.ReadOnly = True
        Me.Residuo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Residuo.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        '
        'Command1
        '
        Me.Command1.Location = New System.Drawing.Point(760, 350)
        Me.Command1.Name = "Command1"
        Me.Command1.Size = New System.Drawing.Size(130, 50)
        Me.Command1.TabIndex = 13
        Me.Command1.Text = "Assegna alla rata"
        Me.Command1.UseVisualStyleBackColor = True
        Me.Command1.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        '
        'Command2
        '
        Me.Command2.Location = New System.Drawing.Point(760, 410)
        Me.Command2.Name = "Command2"
        Me.Command2.Size = New System.Drawing.Size(130, 50)
        Me.Command2.TabIndex = 14
        Me.Command2.Text = "Libera"
        Me.Command2.UseVisualStyleBackColor = True
        Me.Command2.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        '
        'Command4
        '
        Me.Command4.Location = New System.Drawing.Point(760, 540)
        Me.Command4.Name = "Command4"
        Me.Command4.Size = New System.Drawing.Size(130, 50)
        Me.Command4.TabIndex = 15
        Me.Command4.Text = "Chiudi"
        Me.Command4.UseVisualStyleBackColor = True
        Me.Command4.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        '
        'FrmClientiCreditiRate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(900, 600)
        Me.Controls.Add(Me.Command4)
        Me.Controls.Add(Me.Command2)
        Me.Controls.Add(Me.Command1)
        Me.Controls.Add(Me.Residuo)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Pagato)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Scadenze)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.DataGrid2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.DataGrid1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Contatto)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label21)
        Me.Name = "FrmClientiCreditiRate"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Incassi Clienti"
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGrid2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
