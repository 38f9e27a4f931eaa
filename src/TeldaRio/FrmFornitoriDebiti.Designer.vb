' Layout of the form FrmFornitoriDebiti (a supplier's payables and their instalments): the buttons its
' Handles clauses need, Sub New and InitializeComponent, which creates and places the declared controls.
Partial Class FrmFornitoriDebiti
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As ToolTip
    Public WithEvents Command1 As Button
    Public WithEvents Command2 As Button
    Public WithEvents Command3 As Button
    Public WithEvents Command4 As Button
    Public WithEvents Command6 As Button

    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New ToolTip(Me.components)
        Me.Label21 = New Label With {.Name = "Label21", .Location = New Point(0, 0), .Size = New Size(1000, 31), .Text = "Scadenziario Fornitori", .BackColor = Color.FromArgb(128, 128, 255), .ForeColor = Color.White, .Font = New Font("Arial", 14.25!, FontStyle.Bold), .TextAlign = ContentAlignment.MiddleCenter}
        Me.DataCombo1 = New ComboBox With {.Name = "DataCombo1", .Location = New Point(120, 42), .Size = New Size(370, 21), .TabIndex = 0}
        Me.DcConPag = New ComboBox With {.Name = "DcConPag", .Location = New Point(610, 42), .Size = New Size(370, 21), .TabIndex = 1}
        Me.DcPn = New ComboBox With {.Name = "DcPn", .Location = New Point(120, 68), .Size = New Size(370, 21), .TabIndex = 2}
        Me.Descrizione = New TextBox With {.Name = "Descrizione", .Location = New Point(610, 68), .Size = New Size(370, 20), .TabIndex = 3}
        Me.FatturaNr = New TextBox With {.Name = "FatturaNr", .Location = New Point(120, 94), .Size = New Size(125, 20), .TabIndex = 4}
        Me.DataEmissione = New TextBox With {.Name = "DataEmissione", .Location = New Point(365, 94), .Size = New Size(125, 20), .TabIndex = 5}
        Me.TotaleFattura = New TextBox With {.Name = "TotaleFattura", .Location = New Point(610, 94), .Size = New Size(125, 20), .TabIndex = 6, .ReadOnly = True, .TabStop = False, .TextAlign = HorizontalAlignment.Right}
        Me.SaldoFattura = New TextBox With {.Name = "SaldoFattura", .Location = New Point(855, 94), .Size = New Size(125, 20), .TabIndex = 7, .ReadOnly = True, .TabStop = False, .TextAlign = HorizontalAlignment.Right}
        Me.DataScadenza = New TextBox With {.Name = "DataScadenza", .Location = New Point(120, 120), .Size = New Size(125, 20), .TabIndex = 8}
        Me.RataNr = New TextBox With {.Name = "RataNr", .Location = New Point(365, 120), .Size = New Size(125, 20), .TabIndex = 9}
        Me.NrRate = New TextBox With {.Name = "NrRate", .Location = New Point(610, 120), .Size = New Size(125, 20), .TabIndex = 10}
        Me.ImportoRata = New TextBox With {.Name = "ImportoRata", .Location = New Point(855, 120), .Size = New Size(125, 20), .TabIndex = 11, .TextAlign = HorizontalAlignment.Right}
        Me.DCRata = New ComboBox With {.Name = "DCRata", .Location = New Point(120, 146), .Size = New Size(125, 21), .TabIndex = 12}
        Me.ImpScadenze = New TextBox With {.Name = "ImpScadenze", .Location = New Point(365, 146), .Size = New Size(125, 20), .TabIndex = 13, .ReadOnly = True, .TabStop = False, .TextAlign = HorizontalAlignment.Right}
        Me.DifFatt = New TextBox With {.Name = "DifFatt", .Location = New Point(610, 146), .Size = New Size(125, 20), .TabIndex = 14, .ReadOnly = True, .TabStop = False, .TextAlign = HorizontalAlignment.Right}
        Me.Check1 = New CheckBox With {.Name = "Check1", .Location = New Point(855, 146), .Size = New Size(120, 20), .TabIndex = 15, .Text = "Bloccata"}
        Me.Saldo = New TextBox With {.Name = "Saldo", .Location = New Point(120, 172), .Size = New Size(125, 20), .TabIndex = 16, .ReadOnly = True, .TabStop = False, .TextAlign = HorizontalAlignment.Right}
        Me.SaldoScadenziario = New TextBox With {.Name = "SaldoScadenziario", .Location = New Point(365, 172), .Size = New Size(125, 20), .TabIndex = 17, .ReadOnly = True, .TabStop = False, .TextAlign = HorizontalAlignment.Right}
        Me.Differenza = New TextBox With {.Name = "Differenza", .Location = New Point(610, 172), .Size = New Size(125, 20), .TabIndex = 18, .ReadOnly = True, .TabStop = False, .TextAlign = HorizontalAlignment.Right}
        Me.TotFatture = New TextBox With {.Name = "TotFatture", .Location = New Point(120, 198), .Size = New Size(125, 20), .TabIndex = 19, .ReadOnly = True, .TabStop = False, .TextAlign = HorizontalAlignment.Right}
        Me.TotScadenze = New TextBox With {.Name = "TotScadenze", .Location = New Point(365, 198), .Size = New Size(125, 20), .TabIndex = 20, .ReadOnly = True, .TabStop = False, .TextAlign = HorizontalAlignment.Right}
        Me.Totalerate = New TextBox With {.Name = "Totalerate", .Location = New Point(610, 198), .Size = New Size(125, 20), .TabIndex = 21, .ReadOnly = True, .TabStop = False, .TextAlign = HorizontalAlignment.Right}
        Me.DiffScad = New TextBox With {.Name = "DiffScad", .Location = New Point(120, 224), .Size = New Size(125, 20), .TabIndex = 22, .ReadOnly = True, .TabStop = False, .TextAlign = HorizontalAlignment.Right}
        Me.TotErr = New TextBox With {.Name = "TotErr", .Location = New Point(365, 224), .Size = New Size(125, 20), .TabIndex = 23, .ReadOnly = True, .TabStop = False, .TextAlign = HorizontalAlignment.Right}
        Me.Command5 = New Button With {.Name = "Command5", .Location = New Point(10, 258), .Size = New Size(150, 40), .TabIndex = 24, .Text = "Salva"}
        Me.Command2 = New Button With {.Name = "Command2", .Location = New Point(175, 258), .Size = New Size(150, 40), .TabIndex = 25, .Text = "Nuovo"}
        Me.Command3 = New Button With {.Name = "Command3", .Location = New Point(340, 258), .Size = New Size(150, 40), .TabIndex = 26, .Text = "Elimina debito"}
        Me.Command1 = New Button With {.Name = "Command1", .Location = New Point(505, 258), .Size = New Size(150, 40), .TabIndex = 27, .Text = "Rate"}
        Me.Command6 = New Button With {.Name = "Command6", .Location = New Point(670, 258), .Size = New Size(150, 40), .TabIndex = 28, .Text = "Ricostruisci scadenziario"}
        Me.Command4 = New Button With {.Name = "Command4", .Location = New Point(835, 258), .Size = New Size(150, 40), .TabIndex = 29, .Text = "Esci"}
        Me.ProgressBar1 = New ProgressBar With {.Name = "ProgressBar1", .Location = New Point(10, 304), .Size = New Size(970, 12), .TabIndex = 30, .Visible = False}
        Me.DataGrid1 = New DataGridView With {.Name = "DataGrid1", .Location = New Point(10, 322), .Size = New Size(980, 334), .TabIndex = 31, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False, .ReadOnly = True, .RowHeadersWidth = 20, .SelectionMode = DataGridViewSelectionMode.FullRowSelect}
        Me.ClientSize = New Size(1000, 666)
        Me.Controls.AddRange(New Control() {Me.Label21,
            New Label With {.Location = New Point(10, 45), .Size = New Size(108, 15), .Text = "Fornitore"},
            Me.DataCombo1,
            New Label With {.Location = New Point(500, 45), .Size = New Size(108, 15), .Text = "Cond. Pagamento"},
            Me.DcConPag,
            New Label With {.Location = New Point(10, 71), .Size = New Size(108, 15), .Text = "Debito (registr.)"},
            Me.DcPn,
            New Label With {.Location = New Point(500, 71), .Size = New Size(108, 15), .Text = "Descrizione"},
            Me.Descrizione,
            New Label With {.Location = New Point(10, 97), .Size = New Size(108, 15), .Text = "Fattura Nr."},
            Me.FatturaNr,
            New Label With {.Location = New Point(255, 97), .Size = New Size(108, 15), .Text = "Data emissione"},
            Me.DataEmissione,
            New Label With {.Location = New Point(500, 97), .Size = New Size(108, 15), .Text = "Importo fattura"},
            Me.TotaleFattura,
            New Label With {.Location = New Point(745, 97), .Size = New Size(108, 15), .Text = "Saldo fattura"},
            Me.SaldoFattura,
            New Label With {.Location = New Point(10, 123), .Size = New Size(108, 15), .Text = "Data scadenza"},
            Me.DataScadenza,
            New Label With {.Location = New Point(255, 123), .Size = New Size(108, 15), .Text = "Rata nr."},
            Me.RataNr,
            New Label With {.Location = New Point(500, 123), .Size = New Size(108, 15), .Text = "Nr. rate"},
            Me.NrRate,
            New Label With {.Location = New Point(745, 123), .Size = New Size(108, 15), .Text = "Importo rata"},
            Me.ImportoRata,
            New Label With {.Location = New Point(10, 149), .Size = New Size(108, 15), .Text = "Pagamento"},
            Me.DCRata,
            New Label With {.Location = New Point(255, 149), .Size = New Size(108, 15), .Text = "Imp. scadenze"},
            Me.ImpScadenze,
            New Label With {.Location = New Point(500, 149), .Size = New Size(108, 15), .Text = "Diff. fattura"},
            Me.DifFatt, Me.Check1,
            New Label With {.Location = New Point(10, 175), .Size = New Size(108, 15), .Text = "Saldo contabile"},
            Me.Saldo,
            New Label With {.Location = New Point(255, 175), .Size = New Size(108, 15), .Text = "Saldo scadenziario"},
            Me.SaldoScadenziario,
            New Label With {.Location = New Point(500, 175), .Size = New Size(108, 15), .Text = "Differenza"},
            Me.Differenza,
            New Label With {.Location = New Point(10, 201), .Size = New Size(108, 15), .Text = "Tot. fatture"},
            Me.TotFatture,
            New Label With {.Location = New Point(255, 201), .Size = New Size(108, 15), .Text = "Tot. scadenze"},
            Me.TotScadenze,
            New Label With {.Location = New Point(500, 201), .Size = New Size(108, 15), .Text = "Tot. rate"},
            Me.Totalerate,
            New Label With {.Location = New Point(10, 227), .Size = New Size(108, 15), .Text = "Diff. fatt./scad."},
            Me.DiffScad,
            New Label With {.Location = New Point(255, 227), .Size = New Size(108, 15), .Text = "Diff. fatt./rate"},
            Me.TotErr, Me.Command5, Me.Command2, Me.Command3, Me.Command1, Me.Command6, Me.Command4,
            Me.ProgressBar1, Me.DataGrid1})
        Me.Name = "FrmFornitoriDebiti"
        Me.Text = "Scadenziario Fornitori"
        Me.StartPosition = FormStartPosition.CenterScreen
    End Sub
End Class
