<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Sm_fornitori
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
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents DataCombo1 As System.Windows.Forms.ComboBox
    Friend WithEvents DataGrid1 As System.Windows.Forms.DataGridView
    Friend WithEvents Frame3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Dare As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents avere As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents saldo As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Eurodare As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Euroavere As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents saldoeuro As System.Windows.Forms.TextBox
    Friend WithEvents Command1 As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.DataCombo1 = New System.Windows.Forms.ComboBox()
        Me.DataGrid1 = New System.Windows.Forms.DataGridView()
        Me.Frame3 = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Dare = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.avere = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.saldo = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Eurodare = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Euroavere = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.saldoeuro = New System.Windows.Forms.TextBox()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.Frame3.SuspendLayout()
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(0, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(900, 30)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "Movimenti Fornitore"
        Me.Label10.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label10.ForeColor = System.Drawing.Color.White
        Me.Label10.Font = New System.Drawing.Font("Arial", 13.8!, System.Drawing.FontStyle.Bold)
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(10, 42)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(80, 20)
        Me.Label9.TabIndex = 1
        Me.Label9.Text = "Fornitore"
        '
        'DataCombo1
        '
        Me.DataCombo1.Location = New System.Drawing.Point(90, 39)
        Me.DataCombo1.Name = "DataCombo1"
        Me.DataCombo1.Size = New System.Drawing.Size(400, 24)
        Me.DataCombo1.TabIndex = 2
        '
        'DataGrid1
        '
        Me.DataGrid1.Location = New System.Drawing.Point(10, 72)
        Me.DataGrid1.Name = "DataGrid1"
        Me.DataGrid1.Size = New System.Drawing.Size(880, 390)
        Me.DataGrid1.TabIndex = 3
        Me.DataGrid1.AllowUserToAddRows = False
        Me.DataGrid1.AllowUserToDeleteRows = False
        Me.DataGrid1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGrid1.ReadOnly = True
        Me.DataGrid1.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        '
        'Frame3
        '
        Me.Frame3.Controls.Add(Me.Label4)
        Me.Frame3.Controls.Add(Me.Dare)
        Me.Frame3.Controls.Add(Me.Label6)
        Me.Frame3.Controls.Add(Me.avere)
        Me.Frame3.Controls.Add(Me.Label8)
        Me.Frame3.Controls.Add(Me.saldo)
        Me.Frame3.Controls.Add(Me.Label20)
        Me.Frame3.Controls.Add(Me.Eurodare)
        Me.Frame3.Controls.Add(Me.Label19)
        Me.Frame3.Controls.Add(Me.Euroavere)
        Me.Frame3.Controls.Add(Me.Label18)
        Me.Frame3.Controls.Add(Me.saldoeuro)
        Me.Frame3.Location = New System.Drawing.Point(10, 468)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Size = New System.Drawing.Size(740, 84)
        Me.Frame3.TabIndex = 4
        Me.Frame3.Text = "Totali"
        Me.Frame3.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(10, 20)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(110, 18)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Dare"
        '
        'Dare
        '
        Me.Dare.Location = New System.Drawing.Point(10, 38)
        Me.Dare.Name = "Dare"
        Me.Dare.Size = New System.Drawing.Size(110, 22)
        Me.Dare.TabIndex = 6
        Me.Dare.ReadOnly = True
        Me.Dare.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(130, 20)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(110, 18)
        Me.Label6.TabIndex = 7
        Me.Label6.Text = "Avere"
        '
        'avere
        '
        Me.avere.Location = New System.Drawing.Point(130, 38)
        Me.avere.Name = "avere"
        Me.avere.Size = New System.Drawing.Size(110, 22)
        Me.avere.TabIndex = 8
        Me.avere.ReadOnly = True
        Me.avere.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(250, 20)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(110, 18)
        Me.Label8.TabIndex = 9
        Me.Label8.Text = "Saldo"
        '
        'saldo
        '
        Me.saldo.Location = New System.Drawing.Point(250, 38)
        Me.saldo.Name = "saldo"
        Me.saldo.Size = New System.Drawing.Size(110, 22)
        Me.saldo.TabIndex = 10
        Me.saldo.ReadOnly = True
        Me.saldo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(380, 20)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(110, 18)
        Me.Label20.TabIndex = 11
        Me.Label20.Text = "€ Dare"
        '
        'Eurodare
        '
        Me.Eurodare.Location = New System.Drawing.Point(380, 38)
        Me.Eurodare.Name = "Eurodare"
        Me.Eurodare.Size = New System.Drawing.Size(110, 22)
        Me.Eurodare.TabIndex = 12
        Me.Eurodare.ReadOnly = True
        Me.Eurodare.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(500, 20)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(110, 18)
        Me.Label19.TabIndex = 13
        Me.Label19.Text = "€ Avere"
        '
        'Euroavere
        '
        Me.Euroavere.Location = New System.Drawing.Point(500, 38)
        Me.Euroavere.Name = "Euroavere"
        Me.Euroavere.Size = New System.Drawing.Size(110, 22)
        Me.Euroavere.TabIndex = 14
        Me.Euroavere.ReadOnly = True
        Me.Euroavere.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(620, 20)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(110, 18)
        Me.Label18.TabIndex = 15
        Me.Label18.Text = "€ Saldo"
        '
        'saldoeuro
        '
        Me.saldoeuro.Location = New System.Drawing.Point(620, 38)
        Me.saldoeuro.Name = "saldoeuro"
        Me.saldoeuro.Size = New System.Drawing.Size(110, 22)
        Me.saldoeuro.TabIndex = 16
        Me.saldoeuro.ReadOnly = True
        Me.saldoeuro.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Command1
        '
        Me.Command1.Location = New System.Drawing.Point(760, 500)
        Me.Command1.Name = "Command1"
        Me.Command1.Size = New System.Drawing.Size(130, 50)
        Me.Command1.TabIndex = 17
        Me.Command1.Text = "Chiudi"
        Me.Command1.UseVisualStyleBackColor = True
        Me.Command1.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        '
        'Sm_fornitori
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(900, 560)
        Me.Controls.Add(Me.Command1)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.DataGrid1)
        Me.Controls.Add(Me.DataCombo1)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label10)
        Me.Name = "Sm_fornitori"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Movimenti Fornitore"
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3.ResumeLayout(False)
        Me.Frame3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
