Partial Class I_partita_doppia_ConValuta
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New ToolTip(Me.components)
        Me.Label21 = New Label With {.Name = "Label21", .Location = New Point(0, 0), .Size = New Size(989, 31), .Text = "Inserimento Contabilità", .BackColor = Color.FromArgb(128, 128, 255), .ForeColor = Color.White, .Font = New Font("Arial", 14.25!, FontStyle.Bold), .TextAlign = ContentAlignment.MiddleCenter}
        Me.Label2 = New Label With {.Name = "Label2", .Location = New Point(8, 40), .Size = New Size(120, 15), .Text = "Data Registrazione"}
        Me.Data = New TextBox With {.Name = "Data", .Location = New Point(8, 56), .Size = New Size(90, 20), .TabIndex = 0}
        Me.Label18 = New Label With {.Name = "Label18", .Location = New Point(135, 40), .Size = New Size(130, 15), .Text = "Numero Doc."}
        Me.NumeroFattura = New TextBox With {.Name = "NumeroFattura", .Location = New Point(135, 56), .Size = New Size(185, 20), .TabIndex = 1}
        Me.Label19 = New Label With {.Name = "Label19", .Location = New Point(330, 40), .Size = New Size(85, 15), .Text = "Data Doc."}
        Me.DataFattura = New TextBox With {.Name = "DataFattura", .Location = New Point(330, 56), .Size = New Size(80, 20), .TabIndex = 2}
        Me.Label1 = New Label With {.Name = "Label1", .Location = New Point(420, 40), .Size = New Size(80, 15), .Text = "Valuta"}
        Me.DataCombo3 = New ComboBox With {.Name = "DataCombo3", .Location = New Point(420, 56), .Size = New Size(110, 21), .TabIndex = 3}
        Me.Label12 = New Label With {.Name = "Label12", .Location = New Point(540, 40), .Size = New Size(80, 15), .Text = "Cambio Fisso"}
        Me.Check3 = New CheckBox With {.Name = "Check3", .Location = New Point(565, 58), .Size = New Size(15, 15), .TabIndex = 4}
        Me.Check1 = New CheckBox With {.Name = "Check1", .Location = New Point(630, 56), .Size = New Size(165, 20), .TabIndex = 5, .Text = "Scadenziario Automatico"}
        Me.Label9 = New Label With {.Name = "Label9", .Location = New Point(800, 40), .Size = New Size(100, 15), .Text = "Nr registrazione"}
        Me.Nrmov = New TextBox With {.Name = "Nrmov", .Location = New Point(800, 56), .Size = New Size(85, 20), .TabIndex = 6, .ReadOnly = True, .TabStop = False}
        Me.Label25 = New Label With {.Name = "Label25", .Location = New Point(8, 92), .Size = New Size(95, 15), .Text = "Tipo conto"}
        Me.RadioButton1 = New RadioButton With {.Name = "RadioButton1", .Location = New Point(109, 90), .Size = New Size(110, 17), .TabIndex = 7, .Text = "Conti Finanziari", .Checked = True}
        Me.RadioButton2 = New RadioButton With {.Name = "RadioButton2", .Location = New Point(227, 90), .Size = New Size(90, 17), .TabIndex = 8, .Text = "Proventi"}
        Me.RadioButton3 = New RadioButton With {.Name = "RadioButton3", .Location = New Point(328, 90), .Size = New Size(90, 17), .TabIndex = 9, .Text = "Oneri"}
        Me.Label29 = New Label With {.Name = "Label29", .Location = New Point(8, 115), .Size = New Size(95, 15), .Text = "Progetto"}
        Me.DcProgetto = New ComboBox With {.Name = "DcProgetto", .Location = New Point(109, 112), .Size = New Size(272, 21), .TabIndex = 10}
        Me.Label13 = New Label With {.Name = "Label13", .Location = New Point(580, 117), .Size = New Size(110, 15), .Text = "Saldo Conto"}
        Me.Saldo1 = New TextBox With {.Name = "Saldo1", .Location = New Point(580, 134), .Size = New Size(110, 20), .TabIndex = 11, .ReadOnly = True, .TabStop = False, .TextAlign = HorizontalAlignment.Right}
        Me.Label16 = New Label With {.Name = "Label16", .Location = New Point(705, 117), .Size = New Size(110, 15), .Text = "Budget"}
        Me.S_budget = New TextBox With {.Name = "S_budget", .Location = New Point(705, 134), .Size = New Size(110, 20), .TabIndex = 12, .ReadOnly = True, .TabStop = False, .TextAlign = HorizontalAlignment.Right}
        Me.Label7 = New Label With {.Name = "Label7", .Location = New Point(109, 140), .Size = New Size(95, 15), .Text = "Budget Item"}
        Me.CheckBox1 = New CheckBox With {.Name = "CheckBox1", .Location = New Point(206, 140), .Size = New Size(15, 15), .TabIndex = 13, .Checked = True}
        Me.Label10 = New Label With {.Name = "Label10", .Location = New Point(250, 140), .Size = New Size(68, 15), .Text = "A--------->Z"}
        Me.CheckBox2 = New CheckBox With {.Name = "CheckBox2", .Location = New Point(316, 140), .Size = New Size(15, 15), .TabIndex = 14}
        Me.Label11 = New Label With {.Name = "Label11", .Location = New Point(8, 160), .Size = New Size(95, 15), .Text = "Conto"}
        Me.DCBItem = New ComboBox With {.Name = "DCBItem", .Location = New Point(109, 157), .Size = New Size(385, 21), .TabIndex = 15}
        Me.Label5 = New Label With {.Name = "Label5", .Location = New Point(499, 160), .Size = New Size(80, 15), .Text = "Deb/Creditore"}
        Me.DataCombo2 = New ComboBox With {.Name = "DataCombo2", .Location = New Point(580, 157), .Size = New Size(386, 21), .TabIndex = 16}
        Me.Label14 = New Label With {.Name = "Label14", .Location = New Point(8, 185), .Size = New Size(95, 15), .Text = "Descrizione"}
        Me.Descrizione = New TextBox With {.Name = "Descrizione", .Location = New Point(109, 182), .Size = New Size(384, 20), .TabIndex = 17}
        Me.Label20 = New Label With {.Name = "Label20", .Location = New Point(8, 210), .Size = New Size(95, 15), .Text = "Ref. Nr"}
        Me.Ref_Nr = New TextBox With {.Name = "Ref_Nr", .Location = New Point(109, 207), .Size = New Size(252, 20), .TabIndex = 18}
        Me.Label23 = New Label With {.Name = "Label23", .Location = New Point(109, 235), .Size = New Size(107, 15), .Text = "DARE"}
        Me.Label24 = New Label With {.Name = "Label24", .Location = New Point(217, 235), .Size = New Size(107, 15), .Text = "AVERE"}
        Me.Label3 = New Label With {.Name = "Label3", .Location = New Point(325, 235), .Size = New Size(107, 15), .Text = "DARE €"}
        Me.Label4 = New Label With {.Name = "Label4", .Location = New Point(433, 235), .Size = New Size(107, 15), .Text = "AVERE €"}
        Me.ImportoDepositi = New TextBox With {.Name = "ImportoDepositi", .Location = New Point(109, 251), .Size = New Size(107, 20), .TabIndex = 19, .TextAlign = HorizontalAlignment.Right}
        Me.ImportoPrelievi = New TextBox With {.Name = "ImportoPrelievi", .Location = New Point(217, 251), .Size = New Size(107, 20), .TabIndex = 20, .TextAlign = HorizontalAlignment.Right}
        Me.Eurodepositi = New TextBox With {.Name = "Eurodepositi", .Location = New Point(325, 251), .Size = New Size(107, 20), .TabIndex = 21, .TextAlign = HorizontalAlignment.Right}
        Me.Europrelievi = New TextBox With {.Name = "Europrelievi", .Location = New Point(433, 251), .Size = New Size(107, 20), .TabIndex = 22, .TextAlign = HorizontalAlignment.Right}
        Me.Command3 = New Button With {.Name = "Command3", .Location = New Point(868, 185), .Size = New Size(103, 40), .TabIndex = 23, .Text = "Cancella riga", .TabStop = False}
        Me.Command1 = New Button With {.Name = "Command1", .Location = New Point(868, 232), .Size = New Size(103, 40), .TabIndex = 24, .Text = "Salva", .TabStop = False}
        Me.DataGrid1 = New DataGridView With {.Name = "DataGrid1", .Location = New Point(3, 282), .Size = New Size(983, 230), .TabIndex = 25, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False, .ReadOnly = True, .RowHeadersWidth = 20, .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .TabStop = False}
        Me.Label6 = New Label With {.Name = "Label6", .Location = New Point(11, 525), .Size = New Size(55, 16), .Text = "Dare"}
        Me.Dare = New TextBox With {.Name = "Dare", .Location = New Point(64, 522), .Size = New Size(96, 20), .TabIndex = 26, .ReadOnly = True, .TabStop = False, .TextAlign = HorizontalAlignment.Right}
        Me.Label28 = New Label With {.Name = "Label28", .Location = New Point(11, 547), .Size = New Size(55, 16), .Text = "€ Dare"}
        Me.Eurodare = New TextBox With {.Name = "Eurodare", .Location = New Point(64, 544), .Size = New Size(96, 20), .TabIndex = 27, .ReadOnly = True, .TabStop = False, .TextAlign = HorizontalAlignment.Right}
        Me.Label8 = New Label With {.Name = "Label8", .Location = New Point(167, 525), .Size = New Size(60, 16), .Text = "Avere"}
        Me.avere = New TextBox With {.Name = "avere", .Location = New Point(235, 522), .Size = New Size(107, 20), .TabIndex = 28, .ReadOnly = True, .TabStop = False, .TextAlign = HorizontalAlignment.Right}
        Me.Label27 = New Label With {.Name = "Label27", .Location = New Point(167, 547), .Size = New Size(60, 16), .Text = "€ Avere"}
        Me.Euroavere = New TextBox With {.Name = "Euroavere", .Location = New Point(235, 544), .Size = New Size(107, 20), .TabIndex = 29, .ReadOnly = True, .TabStop = False, .TextAlign = HorizontalAlignment.Right}
        Me.Label15 = New Label With {.Name = "Label15", .Location = New Point(353, 525), .Size = New Size(60, 16), .Text = "Saldo"}
        Me.saldo = New TextBox With {.Name = "saldo", .Location = New Point(427, 522), .Size = New Size(107, 20), .TabIndex = 30, .ReadOnly = True, .TabStop = False, .TextAlign = HorizontalAlignment.Right}
        Me.Label26 = New Label With {.Name = "Label26", .Location = New Point(353, 547), .Size = New Size(60, 16), .Text = "€ Saldo"}
        Me.saldoeuro = New TextBox With {.Name = "saldoeuro", .Location = New Point(427, 544), .Size = New Size(107, 20), .TabIndex = 31, .ReadOnly = True, .TabStop = False, .TextAlign = HorizontalAlignment.Right}
        Me.Command4 = New Button With {.Name = "Command4", .Location = New Point(871, 520), .Size = New Size(103, 46), .TabIndex = 32, .Text = "Esci", .TabStop = False}
        Me.ClientSize = New Size(989, 572)
        Me.Controls.AddRange(New Control() {Me.Label21, Me.Label2, Me.Data, Me.Label18, Me.NumeroFattura, Me.Label19, Me.DataFattura, Me.Label1,
            Me.DataCombo3, Me.Label12, Me.Check3, Me.Check1, Me.Label9, Me.Nrmov, Me.Label25, Me.RadioButton1,
            Me.RadioButton2, Me.RadioButton3, Me.Label29, Me.DcProgetto, Me.Label13, Me.Saldo1, Me.Label16,
            Me.S_budget, Me.Label7, Me.CheckBox1, Me.Label10, Me.CheckBox2, Me.Label11, Me.DCBItem, Me.Label5,
            Me.DataCombo2, Me.Label14, Me.Descrizione, Me.Label20, Me.Ref_Nr, Me.Label23, Me.Label24, Me.Label3,
            Me.Label4, Me.ImportoDepositi, Me.ImportoPrelievi, Me.Eurodepositi, Me.Europrelievi, Me.Command3,
            Me.Command1, Me.DataGrid1, Me.Label6, Me.Dare, Me.Label28, Me.Eurodare, Me.Label8, Me.avere,
            Me.Label27, Me.Euroavere, Me.Label15, Me.saldo, Me.Label26, Me.saldoeuro, Me.Command4})
        Me.Name = "I_partita_doppia_ConValuta"
        Me.Text = "Inserimento Contabilità"
        Me.StartPosition = FormStartPosition.CenterScreen
    End Sub

End Class
