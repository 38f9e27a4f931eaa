<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Lgg_stamparegistri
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
    Friend WithEvents Check1 As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents UltimaStampa As System.Windows.Forms.TextBox
    Friend WithEvents DataGrid1 As System.Windows.Forms.DataGridView
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TotaleDare As System.Windows.Forms.TextBox
    Friend WithEvents TotaleAvere As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ProgDare As System.Windows.Forms.TextBox
    Friend WithEvents ProgAvere As System.Windows.Forms.TextBox
    Friend WithEvents Command2 As System.Windows.Forms.Button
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
        Me.Check1 = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.UltimaStampa = New System.Windows.Forms.TextBox()
        Me.DataGrid1 = New System.Windows.Forms.DataGridView()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TotaleDare = New System.Windows.Forms.TextBox()
        Me.TotaleAvere = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ProgDare = New System.Windows.Forms.TextBox()
        Me.ProgAvere = New System.Windows.Forms.TextBox()
        Me.Command2 = New System.Windows.Forms.Button()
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
        Me.Label21.Size = New System.Drawing.Size(960, 30)
        Me.Label21.TabIndex = 0
        Me.Label21.Text = "Stampa Libro Giornale"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(10, 42)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(40, 20)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Dal"
        '
        'DataInizio
        '
        Me.DataInizio.Location = New System.Drawing.Point(50, 39)
        Me.DataInizio.Name = "DataInizio"
        Me.DataInizio.Size = New System.Drawing.Size(110, 22)
        Me.DataInizio.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(170, 42)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(30, 20)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Al"
        '
        'DataFine
        '
        Me.DataFine.Location = New System.Drawing.Point(200, 39)
        Me.DataFine.Name = "DataFine"
        Me.DataFine.Size = New System.Drawing.Size(110, 22)
        Me.DataFine.TabIndex = 4
        '
        'Check1
        '
        Me.Check1.Location = New System.Drawing.Point(330, 40)
        Me.Check1.Name = "Check1"
        Me.Check1.Size = New System.Drawing.Size(170, 22)
        Me.Check1.TabIndex = 5
        Me.Check1.Text = "Stampa Definitiva"
        Me.Check1.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(510, 42)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(150, 20)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Ultima stampa def."
        '
        'UltimaStampa
        '
        Me.UltimaStampa.Location = New System.Drawing.Point(660, 39)
        Me.UltimaStampa.Name = "UltimaStampa"
        Me.UltimaStampa.Size = New System.Drawing.Size(150, 22)
        Me.UltimaStampa.TabIndex = 7
        Me.UltimaStampa.ReadOnly = True
        '
        'DataGrid1
        '
        Me.DataGrid1.Location = New System.Drawing.Point(10, 72)
        Me.DataGrid1.Name = "DataGrid1"
        Me.DataGrid1.Size = New System.Drawing.Size(800, 430)
        Me.DataGrid1.TabIndex = 8
        Me.DataGrid1.AllowUserToAddRows = False
        Me.DataGrid1.AllowUserToDeleteRows = False
        Me.DataGrid1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGrid1.ReadOnly = True
        Me.DataGrid1.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(10, 515)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(120, 20)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Totale periodo"
        Me.Label4.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        '
        'TotaleDare
        '
        Me.TotaleDare.Location = New System.Drawing.Point(130, 512)
        Me.TotaleDare.Name = "TotaleDare"
        Me.TotaleDare.Size = New System.Drawing.Size(130, 22)
        Me.TotaleDare.TabIndex = 10
        Me.TotaleDare.ReadOnly = True
        Me.TotaleDare.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TotaleDare.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        '
        'TotaleAvere
        '
        Me.TotaleAvere.Location = New System.Drawing.Point(265, 512)
        Me.TotaleAvere.Name = "TotaleAvere"
        Me.TotaleAvere.Size = New System.Drawing.Size(130, 22)
        Me.TotaleAvere.TabIndex = 11
        Me.TotaleAvere.ReadOnly = True
        Me.TotaleAvere.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TotaleAvere.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(10, 545)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(120, 20)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "Totale progressivo"
        Me.Label5.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        '
        'ProgDare
        '
        Me.ProgDare.Location = New System.Drawing.Point(130, 542)
        Me.ProgDare.Name = "ProgDare"
        Me.ProgDare.Size = New System.Drawing.Size(130, 22)
        Me.ProgDare.TabIndex = 13
        Me.ProgDare.ReadOnly = True
        Me.ProgDare.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ProgDare.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        '
        'ProgAvere
        '
        Me.ProgAvere.Location = New System.Drawing.Point(265, 542)
        Me.ProgAvere.Name = "ProgAvere"
        Me.ProgAvere.Size = New System.Drawing.Size(130, 22)
        Me.ProgAvere.TabIndex = 14
        Me.ProgAvere.ReadOnly = True
        Me.ProgAvere.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ProgAvere.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        '
        'Command2
        '
        Me.Command2.Location = New System.Drawing.Point(820, 72)
        Me.Command2.Name = "Command2"
        Me.Command2.Size = New System.Drawing.Size(130, 50)
        Me.Command2.TabIndex = 15
        Me.Command2.Text = "Visualizza"
        Me.Command2.UseVisualStyleBackColor = True
        Me.Command2.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        '
        'Command1
        '
        Me.Command1.Location = New System.Drawing.Point(820, 130)
        Me.Command1.Name = "Command1"
        Me.Command1.Size = New System.Drawing.Size(130, 50)
        Me.Command1.TabIndex = 16
        Me.Command1.Text = "Stampa"
        Me.Command1.UseVisualStyleBackColor = True
        Me.Command1.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        '
        'Command4
        '
        Me.Command4.Location = New System.Drawing.Point(820, 520)
        Me.Command4.Name = "Command4"
        Me.Command4.Size = New System.Drawing.Size(130, 50)
        Me.Command4.TabIndex = 17
        Me.Command4.Text = "Chiudi"
        Me.Command4.UseVisualStyleBackColor = True
        Me.Command4.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        '
        'Lgg_stamparegistri
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(960, 580)
        Me.Controls.Add(Me.Command4)
        Me.Controls.Add(Me.Command1)
        Me.Controls.Add(Me.Command2)
        Me.Controls.Add(Me.ProgAvere)
        Me.Controls.Add(Me.ProgDare)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.TotaleAvere)
        Me.Controls.Add(Me.TotaleDare)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.DataGrid1)
        Me.Controls.Add(Me.UltimaStampa)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Check1)
        Me.Controls.Add(Me.DataFine)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.DataInizio)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label21)
        Me.Name = "Lgg_stamparegistri"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Libro Giornale"
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
