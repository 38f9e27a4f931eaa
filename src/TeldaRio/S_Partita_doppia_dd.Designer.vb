<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class S_Partita_doppia_dd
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
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents DcProgetto As System.Windows.Forms.ComboBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents ComboSede As System.Windows.Forms.ComboBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents ComboSedeAmm As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Data As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Data_report As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Conto_Addebitato As System.Windows.Forms.TextBox
    Friend WithEvents Frame1 As System.Windows.Forms.GroupBox
    Friend WithEvents Option12 As System.Windows.Forms.RadioButton
    Friend WithEvents Option10 As System.Windows.Forms.RadioButton
    Friend WithEvents Option11 As System.Windows.Forms.RadioButton
    Friend WithEvents DCBItem As System.Windows.Forms.ComboBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Saldo1 As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents DataCombo2 As System.Windows.Forms.ComboBox
    Friend WithEvents Frame4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents DataCombo1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Ref_Nr As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents NumeroFattura As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents DataFattura As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents DataCombo4 As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents account As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents accountE As System.Windows.Forms.TextBox
    Friend WithEvents Check3 As System.Windows.Forms.CheckBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Nr_record As System.Windows.Forms.TextBox
    Friend WithEvents Command1 As System.Windows.Forms.Button
    Friend WithEvents Command2 As System.Windows.Forms.Button
    Friend WithEvents Command4 As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.DcProgetto = New System.Windows.Forms.ComboBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.ComboSede = New System.Windows.Forms.ComboBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.ComboSedeAmm = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Data = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Data_report = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Conto_Addebitato = New System.Windows.Forms.TextBox()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.Option12 = New System.Windows.Forms.RadioButton()
        Me.Option10 = New System.Windows.Forms.RadioButton()
        Me.Option11 = New System.Windows.Forms.RadioButton()
        Me.DCBItem = New System.Windows.Forms.ComboBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Saldo1 = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.DataCombo2 = New System.Windows.Forms.ComboBox()
        Me.Frame4 = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.DataCombo1 = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Ref_Nr = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.NumeroFattura = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.DataFattura = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.DataCombo4 = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.account = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.accountE = New System.Windows.Forms.TextBox()
        Me.Check3 = New System.Windows.Forms.CheckBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Nr_record = New System.Windows.Forms.TextBox()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.Command2 = New System.Windows.Forms.Button()
        Me.Command4 = New System.Windows.Forms.Button()
        Me.Frame1.SuspendLayout()
        Me.Frame4.SuspendLayout()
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
        Me.Label21.Size = New System.Drawing.Size(760, 33)
        Me.Label21.TabIndex = 0
        Me.Label21.Text = "Inserimento contropartite in Dare"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(12, 48)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(138, 20)
        Me.Label10.TabIndex = 1
        Me.Label10.Text = "Progetto"
        '
        'DcProgetto
        '
        Me.DcProgetto.Location = New System.Drawing.Point(152, 45)
        Me.DcProgetto.Name = "DcProgetto"
        Me.DcProgetto.Size = New System.Drawing.Size(290, 24)
        Me.DcProgetto.TabIndex = 2
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(12, 78)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(138, 20)
        Me.Label22.TabIndex = 3
        Me.Label22.Text = "Sede Competenza"
        '
        'ComboSede
        '
        Me.ComboSede.Location = New System.Drawing.Point(152, 75)
        Me.ComboSede.Name = "ComboSede"
        Me.ComboSede.Size = New System.Drawing.Size(290, 24)
        Me.ComboSede.TabIndex = 4
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(12, 108)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(138, 20)
        Me.Label24.TabIndex = 5
        Me.Label24.Text = "Sede Amministrativa"
        '
        'ComboSedeAmm
        '
        Me.ComboSedeAmm.Location = New System.Drawing.Point(152, 105)
        Me.ComboSedeAmm.Name = "ComboSedeAmm"
        Me.ComboSedeAmm.Size = New System.Drawing.Size(290, 24)
        Me.ComboSedeAmm.TabIndex = 6
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(460, 48)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(110, 20)
        Me.Label7.TabIndex = 7
        Me.Label7.Text = "Data"
        '
        'Data
        '
        Me.Data.Location = New System.Drawing.Point(580, 45)
        Me.Data.Name = "Data"
        Me.Data.Size = New System.Drawing.Size(150, 22)
        Me.Data.TabIndex = 8
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(460, 78)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(110, 20)
        Me.Label8.TabIndex = 9
        Me.Label8.Text = "Data report"
        '
        'Data_report
        '
        Me.Data_report.Location = New System.Drawing.Point(580, 75)
        Me.Data_report.Name = "Data_report"
        Me.Data_report.Size = New System.Drawing.Size(150, 22)
        Me.Data_report.TabIndex = 10
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(12, 140)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(138, 20)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "Conto in Avere"
        '
        'Conto_Addebitato
        '
        Me.Conto_Addebitato.Location = New System.Drawing.Point(152, 137)
        Me.Conto_Addebitato.Name = "Conto_Addebitato"
        Me.Conto_Addebitato.Size = New System.Drawing.Size(578, 22)
        Me.Conto_Addebitato.TabIndex = 12
        Me.Conto_Addebitato.ReadOnly = True
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.Option12)
        Me.Frame1.Controls.Add(Me.Option10)
        Me.Frame1.Controls.Add(Me.Option11)
        Me.Frame1.Controls.Add(Me.DCBItem)
        Me.Frame1.Controls.Add(Me.Label16)
        Me.Frame1.Controls.Add(Me.Saldo1)
        Me.Frame1.Controls.Add(Me.Label6)
        Me.Frame1.Controls.Add(Me.DataCombo2)
        Me.Frame1.Location = New System.Drawing.Point(12, 170)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(720, 140)
        Me.Frame1.TabIndex = 13
        Me.Frame1.Text = "Conto da addebitare"
        '
        'Option12
        '
        Me.Option12.Location = New System.Drawing.Point(10, 20)
        Me.Option12.Name = "Option12"
        Me.Option12.Size = New System.Drawing.Size(200, 22)
        Me.Option12.TabIndex = 14
        Me.Option12.Text = "Elimina Filtri"
        Me.Option12.UseVisualStyleBackColor = True
        Me.Option12.Checked = True
        '
        'Option10
        '
        Me.Option10.Location = New System.Drawing.Point(220, 20)
        Me.Option10.Name = "Option10"
        Me.Option10.Size = New System.Drawing.Size(230, 22)
        Me.Option10.TabIndex = 15
        Me.Option10.Text = "Visualizza: Digit B.Items"
        Me.Option10.UseVisualStyleBackColor = True
        '
        'Option11
        '
        Me.Option11.Location = New System.Drawing.Point(460, 20)
        Me.Option11.Name = "Option11"
        Me.Option11.Size = New System.Drawing.Size(250, 22)
        Me.Option11.TabIndex = 16
        Me.Option11.Text = "Solo B.Items Progetto  A---->Z"
        Me.Option11.UseVisualStyleBackColor = True
        '
        'DCBItem
        '
        Me.DCBItem.Location = New System.Drawing.Point(10, 50)
        Me.DCBItem.Name = "DCBItem"
        Me.DCBItem.Size = New System.Drawing.Size(440, 24)
        Me.DCBItem.TabIndex = 17
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(460, 53)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(100, 20)
        Me.Label16.TabIndex = 18
        Me.Label16.Text = "Saldo Conto"
        '
        'Saldo1
        '
        Me.Saldo1.Location = New System.Drawing.Point(560, 50)
        Me.Saldo1.Name = "Saldo1"
        Me.Saldo1.Size = New System.Drawing.Size(150, 22)
        Me.Saldo1.TabIndex = 19
        Me.Saldo1.ReadOnly = True
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(10, 90)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(100, 20)
        Me.Label6.TabIndex = 20
        Me.Label6.Text = "Contatto"
        '
        'DataCombo2
        '
        Me.DataCombo2.Location = New System.Drawing.Point(110, 87)
        Me.DataCombo2.Name = "DataCombo2"
        Me.DataCombo2.Size = New System.Drawing.Size(340, 24)
        Me.DataCombo2.TabIndex = 21
        '
        'Frame4
        '
        Me.Frame4.Controls.Add(Me.Label3)
        Me.Frame4.Controls.Add(Me.DataCombo1)
        Me.Frame4.Controls.Add(Me.Label4)
        Me.Frame4.Controls.Add(Me.Ref_Nr)
        Me.Frame4.Controls.Add(Me.Label18)
        Me.Frame4.Controls.Add(Me.NumeroFattura)
        Me.Frame4.Controls.Add(Me.Label19)
        Me.Frame4.Controls.Add(Me.DataFattura)
        Me.Frame4.Controls.Add(Me.Label12)
        Me.Frame4.Controls.Add(Me.DataCombo4)
        Me.Frame4.Controls.Add(Me.Label5)
        Me.Frame4.Controls.Add(Me.account)
        Me.Frame4.Controls.Add(Me.Label15)
        Me.Frame4.Controls.Add(Me.accountE)
        Me.Frame4.Controls.Add(Me.Check3)
        Me.Frame4.Location = New System.Drawing.Point(12, 320)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Size = New System.Drawing.Size(720, 150)
        Me.Frame4.TabIndex = 22
        Me.Frame4.Text = "Dettagli"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(10, 25)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(100, 20)
        Me.Label3.TabIndex = 23
        Me.Label3.Text = "Descrizione"
        '
        'DataCombo1
        '
        Me.DataCombo1.Location = New System.Drawing.Point(110, 22)
        Me.DataCombo1.Name = "DataCombo1"
        Me.DataCombo1.Size = New System.Drawing.Size(340, 24)
        Me.DataCombo1.TabIndex = 24
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(460, 25)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(60, 20)
        Me.Label4.TabIndex = 25
        Me.Label4.Text = "Ref nr"
        '
        'Ref_Nr
        '
        Me.Ref_Nr.Location = New System.Drawing.Point(520, 22)
        Me.Ref_Nr.Name = "Ref_Nr"
        Me.Ref_Nr.Size = New System.Drawing.Size(190, 22)
        Me.Ref_Nr.TabIndex = 26
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(10, 58)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(100, 20)
        Me.Label18.TabIndex = 27
        Me.Label18.Text = "Numero Doc."
        '
        'NumeroFattura
        '
        Me.NumeroFattura.Location = New System.Drawing.Point(110, 55)
        Me.NumeroFattura.Name = "NumeroFattura"
        Me.NumeroFattura.Size = New System.Drawing.Size(150, 22)
        Me.NumeroFattura.TabIndex = 28
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(280, 58)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(80, 20)
        Me.Label19.TabIndex = 29
        Me.Label19.Text = "Data Doc."
        '
        'DataFattura
        '
        Me.DataFattura.Location = New System.Drawing.Point(360, 55)
        Me.DataFattura.Name = "DataFattura"
        Me.DataFattura.Size = New System.Drawing.Size(120, 22)
        Me.DataFattura.TabIndex = 30
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(10, 91)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(100, 20)
        Me.Label12.TabIndex = 31
        Me.Label12.Text = "Valuta"
        '
        'DataCombo4
        '
        Me.DataCombo4.Location = New System.Drawing.Point(110, 88)
        Me.DataCombo4.Name = "DataCombo4"
        Me.DataCombo4.Size = New System.Drawing.Size(240, 24)
        Me.DataCombo4.TabIndex = 32
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(360, 91)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(70, 20)
        Me.Label5.TabIndex = 33
        Me.Label5.Text = "Importo"
        '
        'account
        '
        Me.account.Location = New System.Drawing.Point(430, 88)
        Me.account.Name = "account"
        Me.account.Size = New System.Drawing.Size(120, 22)
        Me.account.TabIndex = 34
        Me.account.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(560, 91)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(20, 20)
        Me.Label15.TabIndex = 35
        Me.Label15.Text = "€"
        '
        'accountE
        '
        Me.accountE.Location = New System.Drawing.Point(580, 88)
        Me.accountE.Name = "accountE"
        Me.accountE.Size = New System.Drawing.Size(120, 22)
        Me.accountE.TabIndex = 36
        Me.accountE.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Check3
        '
        Me.Check3.Location = New System.Drawing.Point(430, 118)
        Me.Check3.Name = "Check3"
        Me.Check3.Size = New System.Drawing.Size(200, 22)
        Me.Check3.TabIndex = 37
        Me.Check3.Text = "Cambio Fisso"
        Me.Check3.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(12, 488)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(200, 20)
        Me.Label9.TabIndex = 38
        Me.Label9.Text = "Ultimo Numero Reg. inserito"
        '
        'Nr_record
        '
        Me.Nr_record.Location = New System.Drawing.Point(215, 485)
        Me.Nr_record.Name = "Nr_record"
        Me.Nr_record.Size = New System.Drawing.Size(100, 22)
        Me.Nr_record.TabIndex = 39
        Me.Nr_record.ReadOnly = True
        '
        'Command1
        '
        Me.Command1.Location = New System.Drawing.Point(360, 480)
        Me.Command1.Name = "Command1"
        Me.Command1.Size = New System.Drawing.Size(120, 40)
        Me.Command1.TabIndex = 40
        Me.Command1.Text = "Registra"
        Me.Command1.UseVisualStyleBackColor = True
        '
        'Command2
        '
        Me.Command2.Location = New System.Drawing.Point(490, 480)
        Me.Command2.Name = "Command2"
        Me.Command2.Size = New System.Drawing.Size(120, 40)
        Me.Command2.TabIndex = 41
        Me.Command2.Text = "Nuovo"
        Me.Command2.UseVisualStyleBackColor = True
        '
        'Command4
        '
        Me.Command4.Location = New System.Drawing.Point(620, 480)
        Me.Command4.Name = "Command4"
        Me.Command4.Size = New System.Drawing.Size(110, 40)
        Me.Command4.TabIndex = 42
        Me.Command4.Text = "Chiudi"
        Me.Command4.UseVisualStyleBackColor = True
        '
        'S_Partita_doppia_dd
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(760, 560)
        Me.Controls.Add(Me.Command4)
        Me.Controls.Add(Me.Command2)
        Me.Controls.Add(Me.Command1)
        Me.Controls.Add(Me.Nr_record)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Frame4)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.Conto_Addebitato)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Data_report)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Data)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.ComboSedeAmm)
        Me.Controls.Add(Me.Label24)
        Me.Controls.Add(Me.ComboSede)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.DcProgetto)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label21)
        Me.Name = "S_Partita_doppia_dd"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Inserimento contropartite"
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.Frame4.ResumeLayout(False)
        Me.Frame4.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
