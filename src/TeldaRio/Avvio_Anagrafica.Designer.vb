' Layout of the form Avvio_Anagrafica (registries, tables, projects and exchange rates menu): creates and places the controls its pieces declare.
Partial Class Avvio_Anagrafica
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New ToolTip(Me.components)
        Me.Label21 = New Label With {.Name = "Label21", .Location = New Point(0, 0), .Size = New Size(720, 31), .Text = "Anagrafiche di base", .BackColor = Color.FromArgb(128, 128, 255), .ForeColor = Color.White, .Font = New Font("Arial", 14.25!, FontStyle.Bold), .TextAlign = ContentAlignment.MiddleCenter}
        Me.Text1 = New TextBox With {.Name = "Text1", .Location = New Point(8, 38), .Size = New Size(704, 20), .TabIndex = 0, .ReadOnly = True, .TabStop = False, .TextAlign = HorizontalAlignment.Center}
        Me.SSTab1 = New TabControl With {.Name = "SSTab1", .Location = New Point(8, 64), .Size = New Size(704, 420), .TabIndex = 1}
        Me._SSTab1_TabPage0 = New TabPage With {.Name = "_SSTab1_TabPage0", .Location = New Point(4, 22), .Size = New Size(696, 394), .Text = "Anagrafiche"}
        Me.Command8 = New Button With {.Name = "Command8", .Location = New Point(10, 10), .Size = New Size(160, 55), .TabIndex = 2, .Text = "Nuova Anagrafica"}
        Me.Command9 = New Button With {.Name = "Command9", .Location = New Point(180, 10), .Size = New Size(160, 55), .TabIndex = 3, .Text = "Ricerca e Correzione Anagrafiche"}
        Me.Command40 = New Button With {.Name = "Command40", .Location = New Point(350, 10), .Size = New Size(160, 55), .TabIndex = 4, .Text = "Raggruppa Anagrafiche"}
        Me.Command30 = New Button With {.Name = "Command30", .Location = New Point(520, 10), .Size = New Size(160, 55), .TabIndex = 5, .Text = "Classificazione Contatti"}
        Me.Command13 = New Button With {.Name = "Command13", .Location = New Point(10, 75), .Size = New Size(160, 55), .TabIndex = 6, .Text = "Funzioni"}
        Me.Command20 = New Button With {.Name = "Command20", .Location = New Point(180, 75), .Size = New Size(160, 55), .TabIndex = 7, .Text = "Stampa Anagrafiche"}
        Me.Command17 = New Button With {.Name = "Command17", .Location = New Point(350, 75), .Size = New Size(160, 55), .TabIndex = 8, .Text = "Stampa Anagrafiche compatta"}
        Me.Command21 = New Button With {.Name = "Command21", .Location = New Point(520, 75), .Size = New Size(160, 55), .TabIndex = 9, .Text = "Stampa Anagrafiche per tipo"}
        Me._SSTab1_TabPage1 = New TabPage With {.Name = "_SSTab1_TabPage1", .Location = New Point(4, 22), .Size = New Size(696, 394), .Text = "Tabelle"}
        Me.Command1 = New Button With {.Name = "Command1", .Location = New Point(10, 10), .Size = New Size(160, 55), .TabIndex = 10, .Text = "Stati"}
        Me.Command2 = New Button With {.Name = "Command2", .Location = New Point(180, 10), .Size = New Size(160, 55), .TabIndex = 11, .Text = "Comuni"}
        Me.Command5 = New Button With {.Name = "Command5", .Location = New Point(350, 10), .Size = New Size(160, 55), .TabIndex = 12, .Text = "Valute"}
        Me.Command12 = New Button With {.Name = "Command12", .Location = New Point(520, 10), .Size = New Size(160, 55), .TabIndex = 13, .Text = "Condizioni di Pagamento"}
        Me.Button7 = New Button With {.Name = "Button7", .Location = New Point(10, 75), .Size = New Size(160, 55), .TabIndex = 14, .Text = "Settori Attività"}
        Me.TabPage1 = New TabPage With {.Name = "TabPage1", .Location = New Point(4, 22), .Size = New Size(696, 394), .Text = "Azienda e Piano dei Conti"}
        Me.Button1 = New Button With {.Name = "Button1", .Location = New Point(10, 10), .Size = New Size(160, 55), .TabIndex = 15, .Text = "Dati Generali Azienda"}
        Me.Button4 = New Button With {.Name = "Button4", .Location = New Point(180, 10), .Size = New Size(160, 55), .TabIndex = 16, .Text = "Piano dei Conti"}
        Me.Button2 = New Button With {.Name = "Button2", .Location = New Point(350, 10), .Size = New Size(160, 55), .TabIndex = 17, .Text = "Gestione Utenti"}
        Me.Button14 = New Button With {.Name = "Button14", .Location = New Point(10, 75), .Size = New Size(160, 55), .TabIndex = 18, .Text = "Classificazione Piano dei Conti (CEE)"}
        Me.Button15 = New Button With {.Name = "Button15", .Location = New Point(180, 75), .Size = New Size(160, 55), .TabIndex = 19, .Text = "Classificazione Piano dei Conti (ETS)"}
        Me.Button25 = New Button With {.Name = "Button25", .Location = New Point(350, 75), .Size = New Size(160, 55), .TabIndex = 20, .Text = "Classificazione Rendiconto Gestionale"}
        Me.Sitgen = New TabPage With {.Name = "Sitgen", .Location = New Point(4, 22), .Size = New Size(696, 394), .Text = "Conti di Sistema"}
        Me.Button3 = New Button With {.Name = "Button3", .Location = New Point(10, 10), .Size = New Size(160, 55), .TabIndex = 21, .Text = "Conti di base"}
        Me.Button10 = New Button With {.Name = "Button10", .Location = New Point(180, 10), .Size = New Size(160, 55), .TabIndex = 22, .Text = "Conti di base - IVA"}
        Me.Button11 = New Button With {.Name = "Button11", .Location = New Point(350, 10), .Size = New Size(160, 55), .TabIndex = 23, .Text = "Conti di base - Fatturazione"}
        Me.Progetti = New TabPage With {.Name = "Progetti", .Location = New Point(4, 22), .Size = New Size(696, 394), .Text = "Progetti"}
        Me.Label4 = New Label With {.Name = "Label4", .Location = New Point(10, 8), .Size = New Size(300, 15), .Text = "Progetto (F8 cerca, Canc annulla)"}
        Me.DcProg1 = New ComboBox With {.Name = "DcProg1", .Location = New Point(10, 24), .Size = New Size(300, 21), .TabIndex = 24}
        Me.Label2 = New Label With {.Name = "Label2", .Location = New Point(320, 8), .Size = New Size(60, 15), .Text = "Anno"}
        Me.AnnoC = New TextBox With {.Name = "AnnoC", .Location = New Point(320, 24), .Size = New Size(60, 20), .TabIndex = 25}
        Me.Button19 = New Button With {.Name = "Button19", .Location = New Point(400, 4), .Size = New Size(126, 44), .TabIndex = 26, .Visible = False}
        Me.Button6 = New Button With {.Name = "Button6", .Location = New Point(554, 4), .Size = New Size(126, 44), .TabIndex = 27, .Text = "Nuovo Progetto"}
        Me.Command7 = New Button With {.Name = "Command7", .Location = New Point(10, 54), .Size = New Size(126, 50), .TabIndex = 28, .Text = "Budget del Progetto"}
        Me.ComBudget22 = New Button With {.Name = "ComBudget22", .Location = New Point(146, 54), .Size = New Size(126, 50), .TabIndex = 29, .Text = "Stampa Budget"}
        Me.Button12 = New Button With {.Name = "Button12", .Location = New Point(282, 54), .Size = New Size(126, 50), .TabIndex = 30, .Text = "Visualizza Budget"}
        Me.Button13 = New Button With {.Name = "Button13", .Location = New Point(418, 54), .Size = New Size(126, 50), .TabIndex = 31, .Text = "Saldi Budget in €"}
        Me.Button5 = New Button With {.Name = "Button5", .Location = New Point(554, 54), .Size = New Size(126, 50), .TabIndex = 32, .Text = "Elenco Progetti per Area (Excel)"}
        Me.DataGrid1 = New DataGridView With {.Name = "DataGrid1", .Location = New Point(10, 112), .Size = New Size(676, 274), .TabIndex = 33, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False, .ReadOnly = True, .RowHeadersWidth = 20, .SelectionMode = DataGridViewSelectionMode.FullRowSelect}
        Me.TabPage4 = New TabPage With {.Name = "TabPage4", .Location = New Point(4, 22), .Size = New Size(696, 394), .Text = "Budget annuali"}
        Me.Label1 = New Label With {.Name = "Label1", .Location = New Point(10, 10), .Size = New Size(60, 15), .Text = "Anno"}
        Me.AnnoB = New TextBox With {.Name = "AnnoB", .Location = New Point(10, 26), .Size = New Size(60, 20), .TabIndex = 34}
        Me.Button8 = New Button With {.Name = "Button8", .Location = New Point(90, 12), .Size = New Size(240, 45), .TabIndex = 35, .Text = "Genera i Budget dell'anno per i progetti"}
        Me.TabPage2 = New TabPage With {.Name = "TabPage2", .Location = New Point(4, 22), .Size = New Size(696, 394), .Text = "Cambi"}
        Me.SSTab3 = New TabControl With {.Name = "SSTab3", .Location = New Point(6, 6), .Size = New Size(684, 380), .TabIndex = 36}
        Me._SSTab3_TabPage1 = New TabPage With {.Name = "_SSTab3_TabPage1", .Location = New Point(4, 22), .Size = New Size(676, 354), .Text = "Ufficio Italiano Cambi"}
        Me.Command31 = New Button With {.Name = "Command31", .Location = New Point(10, 10), .Size = New Size(160, 55), .TabIndex = 37, .Text = "Cambi UIC"}
        Me.Command29 = New Button With {.Name = "Command29", .Location = New Point(180, 10), .Size = New Size(160, 55), .TabIndex = 38, .Text = "Interroga Cambi UIC"}
        Me.Button9 = New Button With {.Name = "Button9", .Location = New Point(350, 10), .Size = New Size(160, 55), .TabIndex = 39, .Text = "Importa Cambi da CSV"}
        Me.Command18 = New Button With {.Name = "Command18", .Location = New Point(10, 75), .Size = New Size(160, 55), .TabIndex = 40, .Text = "Cambi UIC in rete"}
        Me.Command14 = New Button With {.Name = "Command14", .Location = New Point(180, 75), .Size = New Size(160, 55), .TabIndex = 41, .Text = "Converti in € - UIC"}
        Me.ProgressBar1 = New ProgressBar With {.Name = "ProgressBar1", .Location = New Point(8, 490), .Size = New Size(704, 12), .TabIndex = 42, .Visible = False}
        Me.Picture1 = New PictureBox With {.Name = "Picture1", .Location = New Point(8, 508), .Size = New Size(132, 57), .Image = Global.TeldaRio.My.Resources.Resources.Telvira_4, .SizeMode = PictureBoxSizeMode.Zoom, .BorderStyle = BorderStyle.FixedSingle}
        Me.Command10 = New Button With {.Name = "Command10", .Location = New Point(580, 508), .Size = New Size(132, 57), .TabIndex = 43, .Text = "Esci"}
        Me.SSTab1.Controls.AddRange(New Control() {Me._SSTab1_TabPage0, Me._SSTab1_TabPage1, Me.TabPage1, Me.Sitgen, Me.Progetti, Me.TabPage4,
            Me.TabPage2})
        Me._SSTab1_TabPage0.Controls.AddRange(New Control() {Me.Command8, Me.Command9, Me.Command40, Me.Command30, Me.Command13, Me.Command20, Me.Command17,
            Me.Command21})
        Me._SSTab1_TabPage1.Controls.AddRange(New Control() {Me.Command1, Me.Command2, Me.Command5, Me.Command12, Me.Button7})
        Me.TabPage1.Controls.AddRange(New Control() {Me.Button1, Me.Button4, Me.Button2, Me.Button14, Me.Button15, Me.Button25})
        Me.Sitgen.Controls.AddRange(New Control() {Me.Button3, Me.Button10, Me.Button11})
        Me.Progetti.Controls.AddRange(New Control() {Me.Label4, Me.DcProg1, Me.Label2, Me.AnnoC, Me.Button19, Me.Button6, Me.Command7, Me.ComBudget22,
            Me.Button12, Me.Button13, Me.Button5, Me.DataGrid1})
        Me.TabPage4.Controls.AddRange(New Control() {Me.Label1, Me.AnnoB, Me.Button8})
        Me.TabPage2.Controls.AddRange(New Control() {Me.SSTab3})
        Me.SSTab3.Controls.AddRange(New Control() {Me._SSTab3_TabPage1})
        Me._SSTab3_TabPage1.Controls.AddRange(New Control() {Me.Command31, Me.Command29, Me.Button9, Me.Command18, Me.Command14})
        Me.ClientSize = New Size(720, 572)
        Me.Controls.AddRange(New Control() {Me.Label21, Me.Text1, Me.SSTab1, Me.ProgressBar1, Me.Picture1, Me.Command10})
        Me.Name = "Avvio_Anagrafica"
        Me.Text = "Anagrafiche di base"
        Me.StartPosition = FormStartPosition.CenterScreen
    End Sub
End Class
