Partial Class M_Iva
    Inherits System.Windows.Forms.Form

    Public WithEvents Label21 As System.Windows.Forms.Label
    Public WithEvents IvaDeducibile As System.Windows.Forms.TextBox
    Public WithEvents Label36 As System.Windows.Forms.Label
    Public WithEvents TotaleCPartite As System.Windows.Forms.TextBox
    Public WithEvents Label25 As System.Windows.Forms.Label
    Public WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Public WithEvents Label37 As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New ToolTip(Me.components)
        Me.Frame1 = New GroupBox With {.Name = "Frame1", .Location = New Point(3, 57), .Size = New Size(983, 90), .TabIndex = 6}
        Me.Label3 = New Label With {.Name = "Label3", .Location = New Point(431, 40), .Size = New Size(97, 15), .TabIndex = 131, .Text = "Totale Valuta"}
        Me.TotFValuta = New TextBox With {.Name = "TotFValuta", .Location = New Point(425, 55), .Size = New Size(107, 20), .TabIndex = 5, .TabStop = False, .TextAlign = HorizontalAlignment.Right}
        Me.TotFEuro = New TextBox With {.Name = "TotFEuro", .Location = New Point(536, 55), .Size = New Size(107, 20), .TabIndex = 6, .TabStop = False, .TextAlign = HorizontalAlignment.Right}
        Me.Label1 = New Label With {.Name = "Label1", .Location = New Point(540, 40), .Size = New Size(97, 15), .TabIndex = 129, .Text = "Totale Euro"}
        Me.ComboBox1 = New ComboBox With {.Name = "ComboBox1", .Location = New Point(686, 16), .Size = New Size(289, 21), .TabIndex = 1, .Text = "Seleziona"}
        Me.Label37 = New Label With {.Name = "Label37", .Location = New Point(547, 19), .Size = New Size(131, 15), .TabIndex = 127, .Text = "Modalità di pagamento"}
        Me.NumeroFattura = New TextBox With {.Name = "NumeroFattura", .Location = New Point(173, 55), .Size = New Size(185, 20), .TabIndex = 3}
        Me.Label18 = New Label With {.Name = "Label18", .Location = New Point(176, 40), .Size = New Size(129, 15), .TabIndex = 32, .Text = "Numero Doc."}
        Me.DataFattura = New TextBox With {.Name = "DataFattura", .Location = New Point(90, 55), .Size = New Size(75, 20), .TabIndex = 2}
        Me.TassoCambio = New TextBox With {.Name = "TassoCambio", .Location = New Point(647, 55), .Size = New Size(85, 20), .TabIndex = 7, .Text = "1,00", .Enabled = False, .TabStop = False, .TextAlign = HorizontalAlignment.Right}
        Me.Label35 = New Label With {.Name = "Label35", .Location = New Point(645, 40), .Size = New Size(87, 15), .TabIndex = 125, .Text = "T. Cambio"}
        Me.Check3 = New CheckBox With {.Name = "Check3", .Location = New Point(775, 57), .Size = New Size(15, 15), .TabIndex = 176, .Checked = True, .CheckState = CheckState.Checked, .Visible = False}
        Me.C_intesta = New ComboBox With {.Name = "C_intesta", .Location = New Point(90, 16), .Size = New Size(449, 21), .TabIndex = 0}
        Me.Label5 = New Label With {.Name = "Label5", .Location = New Point(5, 19), .Size = New Size(87, 15), .TabIndex = 36, .Text = "Fornitore"}
        Me.Label19 = New Label With {.Name = "Label19", .Location = New Point(90, 40), .Size = New Size(85, 15), .TabIndex = 33, .Text = "Data Doc."}
        Me.DataCombo3 = New ComboBox With {.Name = "DataCombo3", .Location = New Point(366, 55), .Size = New Size(51, 21), .TabIndex = 4}
        Me.Label42 = New Label With {.Name = "Label42", .Location = New Point(369, 40), .Size = New Size(65, 15), .TabIndex = 161, .Text = "Valuta"}
        Me.Label12 = New Label With {.Name = "Label12", .Location = New Point(740, 38), .Size = New Size(108, 15), .TabIndex = 177, .Text = "Cambio Fisso", .Visible = False}
        Me.Label43 = New Label With {.Name = "Label43", .Location = New Point(846, 42), .Size = New Size(86, 33), .TabIndex = 172, .Text = "Scadenziario Automatico", .Visible = False}
        Me.Check1 = New CheckBox With {.Name = "Check1", .Location = New Point(940, 52), .Size = New Size(15, 15), .TabIndex = 171, .Checked = True, .CheckState = CheckState.Checked, .Visible = False}
        Me.TotaleContropartite = New TextBox With {.Name = "TotaleContropartite", .Location = New Point(743, 145), .Size = New Size(117, 20), .TabIndex = 143, .Enabled = False, .ReadOnly = True, .TabStop = False, .TextAlign = HorizontalAlignment.Right}
        Me.IvaNonDed = New TextBox With {.Name = "IvaNonDed", .Location = New Point(743, 185), .Size = New Size(117, 20), .TabIndex = 142, .Enabled = False, .TabStop = False, .TextAlign = HorizontalAlignment.Right}
        Me.TotaleFattura = New TextBox With {.Name = "TotaleFattura", .Location = New Point(743, 225), .Size = New Size(117, 19), .TabIndex = 140, .Enabled = False, .ReadOnly = True, .TabStop = False, .TextAlign = HorizontalAlignment.Right}
        Me.Label38 = New Label With {.Name = "Label38", .Location = New Point(616, 188), .Size = New Size(119, 15), .TabIndex = 145, .Text = "Iva Non Ded."}
        Me.Label39 = New Label With {.Name = "Label39", .Location = New Point(616, 148), .Size = New Size(119, 15), .TabIndex = 144, .Text = "Totale C/partite"}
        Me.Label40 = New Label With {.Name = "Label40", .Location = New Point(616, 225), .Size = New Size(119, 18), .TabIndex = 141, .Text = "Totale F. in €"}
        Me.Label2 = New Label With {.Name = "Label2", .Location = New Point(592, 38), .Size = New Size(111, 15), .TabIndex = 58, .Text = "Data Registrazione"}
        Me.Nrmov = New TextBox With {.Name = "Nrmov", .Location = New Point(708, 627), .Size = New Size(85, 20), .TabIndex = 55, .ReadOnly = True, .TabStop = False}
        Me.Data = New TextBox With {.Name = "Data", .Location = New Point(711, 35), .Size = New Size(75, 20), .TabIndex = 2, .TabStop = False}
        Me.Label9 = New Label With {.Name = "Label9", .Location = New Point(580, 630), .Size = New Size(129, 15), .TabIndex = 60, .Text = "Nr registrazione"}
        Me.DataGrid1 = New DataGridView With {.Name = "DataGrid1", .Location = New Point(3, 414), .Size = New Size(983, 190), .TabIndex = 53, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False, .AllowUserToOrderColumns = True, .EditMode = DataGridViewEditMode.EditProgrammatically, .ReadOnly = True, .RowHeadersWidth = 20, .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .TabStop = False}
        Me.Frame2 = New GroupBox With {.Name = "Frame2", .Location = New Point(3, 155), .Size = New Size(983, 251), .TabIndex = 7}
        Me.Command1 = New Button With {.Name = "Command1", .Location = New Point(868, 198), .Size = New Size(103, 46), .TabIndex = 10, .Text = "Salva", .TabStop = False}
        Me.Descrizione = New TextBox With {.Name = "Descrizione", .Location = New Point(106, 144), .Size = New Size(384, 20), .TabIndex = 4}
        Me.CheckBox2 = New CheckBox With {.Name = "CheckBox2", .Location = New Point(316, 101), .Size = New Size(15, 15), .TabIndex = 185}
        Me.RadioButton3 = New RadioButton With {.Name = "RadioButton3", .Location = New Point(328, 52), .Size = New Size(50, 17), .TabIndex = 181, .Text = "Oneri", .AutoSize = True}
        Me.RadioButton2 = New RadioButton With {.Name = "RadioButton2", .Location = New Point(227, 52), .Size = New Size(64, 17), .TabIndex = 180, .Text = "Proventi", .AutoSize = True}
        Me.Label10 = New Label With {.Name = "Label10", .Location = New Point(250, 101), .Size = New Size(68, 15), .TabIndex = 186, .Text = "A--------->Z"}
        Me.RadioButton1 = New RadioButton With {.Name = "RadioButton1", .Location = New Point(109, 52), .Size = New Size(96, 17), .TabIndex = 179, .Text = "Conti Finanziari", .AutoSize = True, .Checked = True}
        Me.DcProgetto = New ComboBox With {.Name = "DcProgetto", .Location = New Point(109, 73), .Size = New Size(272, 21), .TabIndex = 2}
        Me.CheckBox1 = New CheckBox With {.Name = "CheckBox1", .Location = New Point(206, 101), .Size = New Size(15, 15), .TabIndex = 183, .Checked = True, .CheckState = CheckState.Checked}
        Me.Label29 = New Label With {.Name = "Label29", .Location = New Point(14, 76), .Size = New Size(76, 15), .TabIndex = 178, .Text = "Progetto"}
        Me.ImportoPrelievi = New TextBox With {.Name = "ImportoPrelievi", .Location = New Point(208, 217), .Size = New Size(107, 20), .TabIndex = 7, .TabStop = False, .TextAlign = HorizontalAlignment.Right}
        Me.Label7 = New Label With {.Name = "Label7", .Location = New Point(106, 101), .Size = New Size(108, 15), .TabIndex = 184, .Text = "Budget Item"}
        Me.ImportoDepositi = New TextBox With {.Name = "ImportoDepositi", .Location = New Point(100, 217), .Size = New Size(107, 20), .TabIndex = 6, .TabStop = False, .TextAlign = HorizontalAlignment.Right}
        Me.Command3 = New Button With {.Name = "Command3", .Location = New Point(868, 147), .Size = New Size(103, 46), .TabIndex = 168, .Text = "Cancella riga", .TabStop = False}
        Me.Label11 = New Label With {.Name = "Label11", .Location = New Point(14, 121), .Size = New Size(76, 15), .TabIndex = 182, .Text = "Conto"}
        Me.Eurodepositi = New TextBox With {.Name = "Eurodepositi", .Location = New Point(316, 217), .Size = New Size(107, 20), .TabIndex = 8, .TabStop = False, .TextAlign = HorizontalAlignment.Right}
        Me.Europrelievi = New TextBox With {.Name = "Europrelievi", .Location = New Point(424, 217), .Size = New Size(107, 20), .TabIndex = 9, .TabStop = False, .TextAlign = HorizontalAlignment.Right}
        Me.Ref_Nr = New TextBox With {.Name = "Ref_Nr", .Location = New Point(106, 169), .Size = New Size(252, 20), .TabIndex = 5}
        Me.ComboBox2 = New ComboBox With {.Name = "ComboBox2", .Location = New Point(580, 118), .Size = New Size(386, 21), .TabIndex = 3}
        Me.Label24 = New Label With {.Name = "Label24", .Location = New Point(223, 201), .Size = New Size(97, 15), .TabIndex = 175, .Text = "AVERE"}
        Me.Label23 = New Label With {.Name = "Label23", .Location = New Point(138, 201), .Size = New Size(55, 15), .TabIndex = 174, .Text = "DARE"}
        Me.Label13 = New Label With {.Name = "Label13", .Location = New Point(499, 121), .Size = New Size(87, 15), .TabIndex = 173, .Text = "Deb/Creditore"}
        Me.Label14 = New Label With {.Name = "Label14", .Location = New Point(14, 147), .Size = New Size(97, 15), .TabIndex = 165, .Text = "Descrizione"}
        Me.Label30 = New Label With {.Name = "Label30", .Location = New Point(345, 201), .Size = New Size(55, 15), .TabIndex = 163, .Text = "DARE €"}
        Me.Label31 = New Label With {.Name = "Label31", .Location = New Point(430, 201), .Size = New Size(97, 15), .TabIndex = 162, .Text = "AVERE €"}
        Me.Saldo1 = New TextBox With {.Name = "Saldo1", .Location = New Point(580, 96), .Size = New Size(110, 20), .TabIndex = 166, .TabStop = False, .TextAlign = HorizontalAlignment.Right}
        Me.Label44 = New Label With {.Name = "Label44", .Location = New Point(14, 172), .Size = New Size(97, 15), .TabIndex = 164, .Text = "Ref. Nr"}
        Me.TotaleCPartite = New TextBox With {.Name = "TotaleCPartite", .Location = New Point(743, 205), .Size = New Size(117, 20), .TabIndex = 149, .Enabled = False, .TabStop = False, .TextAlign = HorizontalAlignment.Right}
        Me.Label25 = New Label With {.Name = "Label25", .Location = New Point(616, 208), .Size = New Size(119, 15), .TabIndex = 150, .Text = "Totale C/Partite"}
        Me.IvaDeducibile = New TextBox With {.Name = "IvaDeducibile", .Location = New Point(743, 165), .Size = New Size(117, 20), .TabIndex = 146, .Enabled = False, .TabStop = False, .TextAlign = HorizontalAlignment.Right}
        Me.DCBItem = New ComboBox With {.Name = "DCBItem", .Location = New Point(106, 118), .Size = New Size(385, 21), .TabIndex = 1}
        Me.Label36 = New Label With {.Name = "Label36", .Location = New Point(616, 168), .Size = New Size(119, 15), .TabIndex = 148, .Text = "Iva Deducibile"}
        Me.S_Budget = New TextBox With {.Name = "S_Budget", .Location = New Point(705, 96), .Size = New Size(110, 20), .TabIndex = 169, .ReadOnly = True, .TabStop = False, .TextAlign = HorizontalAlignment.Right}
        Me.TraIva = New TextBox With {.Name = "TraIva", .Location = New Point(398, 27), .Size = New Size(93, 20), .TabIndex = 117, .ReadOnly = True, .TabStop = False}
        Me.Detrazione = New TextBox With {.Name = "Detrazione", .Location = New Point(590, 27), .Size = New Size(79, 20), .TabIndex = 116, .Text = "100,00", .ReadOnly = True, .TabStop = False, .TextAlign = HorizontalAlignment.Right}
        Me.Aliquota = New TextBox With {.Name = "Aliquota", .Location = New Point(494, 27), .Size = New Size(95, 20), .TabIndex = 115, .Text = "22,00", .ReadOnly = True, .TabStop = False, .TextAlign = HorizontalAlignment.Right}
        Me.Label22 = New Label With {.Name = "Label22", .Location = New Point(580, 79), .Size = New Size(110, 16), .TabIndex = 167, .Text = "Saldo Conto"}
        Me.Label32 = New Label With {.Name = "Label32", .Location = New Point(589, 13), .Size = New Size(87, 15), .TabIndex = 119, .Text = "% Detrazione"}
        Me.Label41 = New Label With {.Name = "Label41", .Location = New Point(705, 79), .Size = New Size(110, 16), .TabIndex = 170, .Text = "Budget"}
        Me.Label34 = New Label With {.Name = "Label34", .Location = New Point(394, 13), .Size = New Size(192, 15), .TabIndex = 118, .Text = "Aliquota o Art. L.633"}
        Me.DCIvaTrattamento = New ComboBox With {.Name = "DCIvaTrattamento", .Location = New Point(109, 27), .Size = New Size(288, 21), .TabIndex = 0, .Text = "Seleziona"}
        Me.Label33 = New Label With {.Name = "Label33", .Location = New Point(14, 30), .Size = New Size(97, 15), .TabIndex = 114, .Text = "Trattamento Iva"}
        Me.Label21 = New Label With {.Name = "Label21", .Location = New Point(-184, 0), .Size = New Size(1356, 31), .TabIndex = 17, .Text = "Correzione IVA", .BackColor = Color.FromArgb(128, 128, 255), .ForeColor = Color.White, .Font = New Font("Arial", 14.25!, FontStyle.Bold), .TextAlign = ContentAlignment.MiddleCenter}
        Me.DcSezionale = New TextBox With {.Name = "DcSezionale", .Location = New Point(276, 35), .Size = New Size(313, 21), .TabIndex = 1, .ReadOnly = True, .TabStop = False}
        Me.Label17 = New Label With {.Name = "Label17", .Location = New Point(176, 38), .Size = New Size(92, 15), .TabIndex = 73, .Text = "Sezionale Iva"}
        Me.Label20 = New Label With {.Name = "Label20", .Location = New Point(7, 38), .Size = New Size(97, 15), .TabIndex = 72, .Text = "Tipo fattura"}
        Me.EuroDare = New TextBox With {.Name = "EuroDare", .Location = New Point(64, 635), .Size = New Size(96, 20), .TabIndex = 80, .ReadOnly = True, .TabStop = False, .TextAlign = HorizontalAlignment.Right}
        Me.EuroAvere = New TextBox With {.Name = "EuroAvere", .Location = New Point(235, 635), .Size = New Size(107, 20), .TabIndex = 79, .ReadOnly = True, .TabStop = False, .TextAlign = HorizontalAlignment.Right}
        Me.Command4 = New Button With {.Name = "Command4", .Location = New Point(871, 612), .Size = New Size(103, 46), .TabIndex = 74, .Text = "Esci", .TabStop = False}
        Me.SaldoEuro = New TextBox With {.Name = "SaldoEuro", .Location = New Point(427, 635), .Size = New Size(107, 20), .TabIndex = 78, .ReadOnly = True, .TabStop = False, .TextAlign = HorizontalAlignment.Right}
        Me.Saldo = New TextBox With {.Name = "Saldo", .Location = New Point(427, 615), .Size = New Size(107, 20), .TabIndex = 77, .ReadOnly = True, .TabStop = False, .TextAlign = HorizontalAlignment.Right}
        Me.Avere = New TextBox With {.Name = "Avere", .Location = New Point(235, 615), .Size = New Size(107, 20), .TabIndex = 76, .ReadOnly = True, .TabStop = False, .TextAlign = HorizontalAlignment.Right}
        Me.Dare = New TextBox With {.Name = "Dare", .Location = New Point(64, 615), .Size = New Size(96, 20), .TabIndex = 75, .ReadOnly = True, .TabStop = False, .TextAlign = HorizontalAlignment.Right}
        Me.Label6 = New Label With {.Name = "Label6", .Location = New Point(11, 615), .Size = New Size(55, 16), .TabIndex = 81, .Text = "Dare"}
        Me.Label28 = New Label With {.Name = "Label28", .Location = New Point(11, 635), .Size = New Size(55, 16), .TabIndex = 86, .Text = "€ Dare"}
        Me.Label8 = New Label With {.Name = "Label8", .Location = New Point(167, 615), .Size = New Size(55, 16), .TabIndex = 82, .Text = "Avere"}
        Me.Label27 = New Label With {.Name = "Label27", .Location = New Point(167, 635), .Size = New Size(55, 16), .TabIndex = 85, .Text = "€ Avere"}
        Me.Label15 = New Label With {.Name = "Label15", .Location = New Point(353, 618), .Size = New Size(55, 16), .TabIndex = 83, .Text = "Saldo"}
        Me.Label26 = New Label With {.Name = "Label26", .Location = New Point(353, 638), .Size = New Size(55, 16), .TabIndex = 84, .Text = "€ Saldo"}
        Me.RegistroIva = New TextBox With {.Name = "RegistroIva", .Location = New Point(93, 35), .Size = New Size(75, 21), .TabIndex = 0, .ReadOnly = True, .TabStop = False}
        Me.Frame1.Controls.AddRange(New Control() {Me.Label3, Me.TotFValuta, Me.TotFEuro, Me.Label1, Me.ComboBox1, Me.Label37, Me.NumeroFattura,
            Me.Label18, Me.DataFattura, Me.TassoCambio, Me.Label35, Me.Check3, Me.C_intesta, Me.Label5, Me.Label19,
            Me.DataCombo3, Me.Label42, Me.Label12, Me.Label43, Me.Check1})
        Me.Frame2.Controls.AddRange(New Control() {Me.TotaleContropartite, Me.IvaNonDed, Me.TotaleFattura, Me.Label38, Me.Label39, Me.Label40,
            Me.Command1, Me.Descrizione, Me.CheckBox2, Me.RadioButton3, Me.RadioButton2, Me.Label10,
            Me.RadioButton1, Me.DcProgetto, Me.CheckBox1, Me.Label29, Me.ImportoPrelievi, Me.Label7,
            Me.ImportoDepositi, Me.Command3, Me.Label11, Me.Eurodepositi, Me.Europrelievi, Me.Ref_Nr, Me.ComboBox2,
            Me.Label24, Me.Label23, Me.Label13, Me.Label14, Me.Label30, Me.Label31, Me.Saldo1, Me.Label44,
            Me.TotaleCPartite, Me.Label25, Me.IvaDeducibile, Me.DCBItem, Me.Label36, Me.S_Budget, Me.TraIva,
            Me.Detrazione, Me.Aliquota, Me.Label22, Me.Label32, Me.Label41, Me.Label34, Me.DCIvaTrattamento,
            Me.Label33})
        Me.ClientSize = New Size(989, 660)
        Me.Controls.AddRange(New Control() {Me.Frame1, Me.Label2, Me.Nrmov, Me.Data, Me.Label9, Me.DataGrid1, Me.Frame2, Me.Label21,
            Me.DcSezionale, Me.Label17, Me.Label20, Me.EuroDare, Me.EuroAvere, Me.Command4, Me.SaldoEuro, Me.Saldo,
            Me.Avere, Me.Dare, Me.Label6, Me.Label28, Me.Label8, Me.Label27, Me.Label15, Me.Label26,
            Me.RegistroIva})
        Me.Name = "M_Iva"
        Me.Text = "Correzione IVA"
        Me.StartPosition = FormStartPosition.CenterScreen
    End Sub

End Class
