' Layout of the form PreparaMastri_Acces (ledgers: Access reports and Excel workbooks): creates and places the controls its pieces declare.
Partial Class PreparaMastri_Acces
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New ToolTip(Me.components)
        Me.Label21 = New Label With {.Name = "Label21", .Location = New Point(0, 0), .Size = New Size(700, 31), .Text = "Mastri", .BackColor = Color.FromArgb(128, 128, 255), .ForeColor = Color.White, .Font = New Font("Arial", 14.25!, FontStyle.Bold), .TextAlign = ContentAlignment.MiddleCenter}
        Me.Frame1 = New GroupBox With {.Name = "Frame1", .Location = New Point(8, 38), .Size = New Size(684, 150), .Text = "Filtri"}
        Me.Label1 = New Label With {.Name = "Label1", .Location = New Point(10, 24), .Size = New Size(40, 15), .Text = "Dal"}
        Me.DataInizio1 = New TextBox With {.Name = "DataInizio1", .Location = New Point(55, 20), .Size = New Size(90, 20), .TabIndex = 0}
        Me.Label2 = New Label With {.Name = "Label2", .Location = New Point(160, 24), .Size = New Size(30, 15), .Text = "Al"}
        Me.DataFine = New TextBox With {.Name = "DataFine", .Location = New Point(195, 20), .Size = New Size(90, 20), .TabIndex = 1}
        Me.DataInizio0 = New TextBox With {.Name = "DataInizio0", .Location = New Point(300, 20), .Size = New Size(90, 20), .TabIndex = 2, .ReadOnly = True, .TabStop = False, .Visible = False}
        Me.txtFileOrigine = New TextBox With {.Name = "txtFileOrigine", .Location = New Point(400, 20), .Size = New Size(120, 20), .TabIndex = 3, .Visible = False}
        Me.ComboLingua = New ComboBox With {.Name = "ComboLingua", .Location = New Point(530, 20), .Size = New Size(60, 21), .TabIndex = 4, .Visible = False}
        Me.Label4 = New Label With {.Name = "Label4", .Location = New Point(10, 54), .Size = New Size(80, 15), .Text = "Conto da"}
        Me.DataCombo1 = New ComboBox With {.Name = "DataCombo1", .Location = New Point(95, 50), .Size = New Size(280, 21), .TabIndex = 5}
        Me.Label15 = New Label With {.Name = "Label15", .Location = New Point(385, 54), .Size = New Size(60, 15), .Text = "Conto a"}
        Me.DataCombo2 = New ComboBox With {.Name = "DataCombo2", .Location = New Point(445, 50), .Size = New Size(230, 21), .TabIndex = 6}
        Me.Label11 = New Label With {.Name = "Label11", .Location = New Point(10, 84), .Size = New Size(80, 15), .Text = "Contatto da"}
        Me.DataCombo5 = New ComboBox With {.Name = "DataCombo5", .Location = New Point(95, 80), .Size = New Size(280, 21), .TabIndex = 7}
        Me.Label10 = New Label With {.Name = "Label10", .Location = New Point(385, 84), .Size = New Size(60, 15), .Text = "Contatto a"}
        Me.DataCombo6 = New ComboBox With {.Name = "DataCombo6", .Location = New Point(445, 80), .Size = New Size(230, 21), .TabIndex = 8}
        Me.Label3 = New Label With {.Name = "Label3", .Location = New Point(10, 114), .Size = New Size(80, 15), .Text = "Tipo contatto"}
        Me.DataCombo8 = New ComboBox With {.Name = "DataCombo8", .Location = New Point(95, 110), .Size = New Size(280, 21), .TabIndex = 9}
        Me.Command4 = New Button With {.Name = "Command4", .Location = New Point(545, 108), .Size = New Size(130, 32), .TabIndex = 10, .Text = "Annulla filtri"}
        Me.SSTab1 = New TabControl With {.Name = "SSTab1", .Location = New Point(8, 196), .Size = New Size(684, 228), .TabIndex = 11}
        Me._SSTab1_TabPage0 = New TabPage With {.Name = "_SSTab1_TabPage0", .Location = New Point(4, 22), .Size = New Size(676, 202), .Text = "Stampe"}
        Me.Command30 = New Button With {.Name = "Command30", .Location = New Point(10, 10), .Size = New Size(160, 55), .TabIndex = 12, .Text = "Mastri"}
        Me.Button4 = New Button With {.Name = "Button4", .Location = New Point(180, 10), .Size = New Size(160, 55), .TabIndex = 13, .Text = "Mastri per Area"}
        Me.Command27 = New Button With {.Name = "Command27", .Location = New Point(350, 10), .Size = New Size(160, 55), .TabIndex = 14, .Text = "Mastri Clienti/Fornitori"}
        Me.Command2 = New Button With {.Name = "Command2", .Location = New Point(10, 75), .Size = New Size(160, 55), .TabIndex = 15, .Text = "Saldi Conti"}
        Me.Button5 = New Button With {.Name = "Button5", .Location = New Point(180, 75), .Size = New Size(160, 55), .TabIndex = 16, .Text = "Saldi Conti per Area"}
        Me.Command7 = New Button With {.Name = "Command7", .Location = New Point(350, 75), .Size = New Size(160, 55), .TabIndex = 17, .Text = "Saldi Clienti/Fornitori"}
        Me._SSTab1_TabPage1 = New TabPage With {.Name = "_SSTab1_TabPage1", .Location = New Point(4, 22), .Size = New Size(676, 202), .Text = "Excel"}
        Me.Command24 = New Button With {.Name = "Command24", .Location = New Point(10, 10), .Size = New Size(160, 55), .TabIndex = 18, .Text = "Mastri"}
        Me.Command11 = New Button With {.Name = "Command11", .Location = New Point(180, 10), .Size = New Size(160, 55), .TabIndex = 19, .Text = "Mastri Clienti/Fornitori"}
        Me.Button2 = New Button With {.Name = "Button2", .Location = New Point(350, 10), .Size = New Size(160, 55), .TabIndex = 20, .Text = "Prima Nota (Journal)"}
        Me.Button1 = New Button With {.Name = "Button1", .Location = New Point(520, 10), .Size = New Size(150, 55), .TabIndex = 21, .Text = "Contabilità completa (tutti i fogli)"}
        Me.Command9 = New Button With {.Name = "Command9", .Location = New Point(10, 75), .Size = New Size(160, 55), .TabIndex = 22, .Text = "Saldi Conti"}
        Me.Command12 = New Button With {.Name = "Command12", .Location = New Point(180, 75), .Size = New Size(160, 55), .TabIndex = 23, .Text = "Saldi Clienti/Fornitori"}
        Me.Command8 = New Button With {.Name = "Command8", .Location = New Point(350, 75), .Size = New Size(160, 55), .TabIndex = 24, .Text = "Saldi Clienti/Fornitori con subtotali"}
        Me.Button3 = New Button With {.Name = "Button3", .Location = New Point(520, 75), .Size = New Size(150, 55), .TabIndex = 25, .Text = "Allegati al Bilancio (variazioni)"}
        Me.Command3 = New Button With {.Name = "Command3", .Location = New Point(560, 432), .Size = New Size(132, 45), .TabIndex = 26, .Text = "Esci"}
        Me.Frame1.Controls.AddRange(New Control() {Me.Label1, Me.DataInizio1, Me.Label2, Me.DataFine, Me.DataInizio0, Me.txtFileOrigine, Me.ComboLingua,
            Me.Label4, Me.DataCombo1, Me.Label15, Me.DataCombo2, Me.Label11, Me.DataCombo5, Me.Label10,
            Me.DataCombo6, Me.Label3, Me.DataCombo8, Me.Command4})
        Me.SSTab1.Controls.AddRange(New Control() {Me._SSTab1_TabPage0, Me._SSTab1_TabPage1})
        Me._SSTab1_TabPage0.Controls.AddRange(New Control() {Me.Command30, Me.Button4, Me.Command27, Me.Command2, Me.Button5, Me.Command7})
        Me._SSTab1_TabPage1.Controls.AddRange(New Control() {Me.Command24, Me.Command11, Me.Button2, Me.Button1, Me.Command9, Me.Command12, Me.Command8, Me.Button3})
        Me.ClientSize = New Size(700, 485)
        Me.Controls.AddRange(New Control() {Me.Label21, Me.Frame1, Me.SSTab1, Me.Command3})
        Me.Name = "PreparaMastri_Acces"
        Me.Text = "Mastri"
        Me.StartPosition = FormStartPosition.CenterScreen
    End Sub
End Class
