' Layout of the form Avvia_Bilanci (balance sheets and ledgers menu): creates and places the controls its pieces declare.
Partial Class Avvia_Bilanci
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New ToolTip(Me.components)
        Me.Label21 = New Label With {.Name = "Label21", .Location = New Point(0, 0), .Size = New Size(640, 31), .Text = "Bilanci e Mastri", .BackColor = Color.FromArgb(128, 128, 255), .ForeColor = Color.White, .Font = New Font("Arial", 14.25!, FontStyle.Bold), .TextAlign = ContentAlignment.MiddleCenter}
        Me.SSTab1 = New TabControl With {.Name = "SSTab1", .Location = New Point(8, 38), .Size = New Size(624, 122), .TabIndex = 0}
        Me._SSTab1_TabPage0 = New TabPage With {.Name = "_SSTab1_TabPage0", .Location = New Point(4, 22), .Size = New Size(616, 96), .Text = "Parametri"}
        Me.Label1 = New Label With {.Name = "Label1", .Location = New Point(10, 8), .Size = New Size(90, 15), .Text = "Data Inizio"}
        Me.DataInizio = New TextBox With {.Name = "DataInizio", .Location = New Point(10, 24), .Size = New Size(90, 20), .TabIndex = 1}
        Me.Label2 = New Label With {.Name = "Label2", .Location = New Point(110, 8), .Size = New Size(90, 15), .Text = "Data Fine"}
        Me.DataFine = New TextBox With {.Name = "DataFine", .Location = New Point(110, 24), .Size = New Size(90, 20), .TabIndex = 2}
        Me.Label3 = New Label With {.Name = "Label3", .Location = New Point(210, 8), .Size = New Size(250, 15), .Text = "Progetto (F8 cerca, Canc annulla)"}
        Me.DataProgetto = New ComboBox With {.Name = "DataProgetto", .Location = New Point(210, 24), .Size = New Size(250, 21), .TabIndex = 3}
        Me.Label26 = New Label With {.Name = "Label26", .Location = New Point(470, 8), .Size = New Size(140, 15), .Text = "Area Attività"}
        Me.DcAreaBil = New ComboBox With {.Name = "DcAreaBil", .Location = New Point(470, 24), .Size = New Size(140, 21), .TabIndex = 4}
        Me.Check3 = New CheckBox With {.Name = "Check3", .Location = New Point(10, 54), .Size = New Size(300, 20), .TabIndex = 5, .Text = "Solo movimenti con scritture di apertura"}
        Me.Label16 = New Label With {.Name = "Label16", .Location = New Point(320, 54), .Size = New Size(290, 30), .Text = "Senza spunta le scritture di chiusura sono escluse"}
        Me.SSTab2 = New TabControl With {.Name = "SSTab2", .Location = New Point(8, 166), .Size = New Size(624, 170), .TabIndex = 6}
        Me._SSTab2_TabPage0 = New TabPage With {.Name = "_SSTab2_TabPage0", .Location = New Point(4, 22), .Size = New Size(616, 144), .Text = "Competenza"}
        Me.Command11 = New Button With {.Name = "Command11", .Location = New Point(10, 10), .Size = New Size(140, 58), .TabIndex = 7, .Text = "Oneri e Proventi (sezioni contrapposte)"}
        Me.Button3 = New Button With {.Name = "Button3", .Location = New Point(162, 10), .Size = New Size(140, 58), .TabIndex = 8, .Text = "Oneri e Proventi comparato anno prec."}
        Me.Button1 = New Button With {.Name = "Button1", .Location = New Point(314, 10), .Size = New Size(140, 58), .TabIndex = 9, .Text = "Stato Patrimoniale"}
        Me.Button4 = New Button With {.Name = "Button4", .Location = New Point(466, 10), .Size = New Size(140, 58), .TabIndex = 10, .Text = "Stato Patrimoniale comparato anno prec."}
        Me.Button2 = New Button With {.Name = "Button2", .Location = New Point(10, 76), .Size = New Size(140, 58), .TabIndex = 11, .Text = "Rendiconto Gestionale"}
        Me.Command84 = New Button With {.Name = "Command84", .Location = New Point(162, 76), .Size = New Size(140, 58), .TabIndex = 12, .Text = "Bilancio completo"}
        Me.ComContab3 = New Button With {.Name = "ComContab3", .Location = New Point(314, 76), .Size = New Size(140, 58), .TabIndex = 13, .Text = "Flussi Finanziari (Excel)"}
        Me.Command90 = New Button With {.Name = "Command90", .Location = New Point(466, 76), .Size = New Size(140, 58), .TabIndex = 14, .Text = "Mastri"}
        Me.TabPage1 = New TabPage With {.Name = "TabPage1", .Location = New Point(4, 22), .Size = New Size(616, 144), .Text = "Cassa"}
        Me.Button10 = New Button With {.Name = "Button10", .Location = New Point(10, 10), .Size = New Size(140, 58), .TabIndex = 15, .Text = "Oneri e Proventi per cassa"}
        Me.Button7 = New Button With {.Name = "Button7", .Location = New Point(162, 10), .Size = New Size(140, 58), .TabIndex = 16, .Text = "Oneri e Proventi per cassa comparato"}
        Me.Button9 = New Button With {.Name = "Button9", .Location = New Point(314, 10), .Size = New Size(140, 58), .TabIndex = 17, .Text = "Stato Patrimoniale per cassa"}
        Me.Button6 = New Button With {.Name = "Button6", .Location = New Point(466, 10), .Size = New Size(140, 58), .TabIndex = 18, .Text = "Stato Patrimoniale per cassa comparato"}
        Me.Button8 = New Button With {.Name = "Button8", .Location = New Point(10, 76), .Size = New Size(140, 58), .TabIndex = 19, .Text = "Rendiconto per cassa"}
        Me.Button11 = New Button With {.Name = "Button11", .Location = New Point(162, 76), .Size = New Size(140, 58), .TabIndex = 20, .Text = "Bilancio completo per cassa"}
        Me.Button12 = New Button With {.Name = "Button12", .Location = New Point(314, 76), .Size = New Size(140, 58), .TabIndex = 21, .Text = "Mastri"}
        Me.Button5 = New Button With {.Name = "Button5", .Location = New Point(466, 76), .Size = New Size(140, 58), .TabIndex = 22, .Visible = False}
        Me.TabPage2 = New TabPage With {.Name = "TabPage2", .Location = New Point(4, 22), .Size = New Size(616, 144), .Text = "Bilancio CEE e Relazione"}
        Me.Button13 = New Button With {.Name = "Button13", .Location = New Point(10, 10), .Size = New Size(140, 58), .TabIndex = 23, .Text = "Bilancio CEE"}
        Me.Button15 = New Button With {.Name = "Button15", .Location = New Point(162, 10), .Size = New Size(140, 58), .TabIndex = 24, .Text = "Bilancio CEE comparato anno prec."}
        Me.Button18 = New Button With {.Name = "Button18", .Location = New Point(314, 10), .Size = New Size(140, 58), .TabIndex = 25, .Text = "Relazione di Missione"}
        Me.Button14 = New Button With {.Name = "Button14", .Location = New Point(466, 10), .Size = New Size(140, 58), .TabIndex = 26, .Text = "Mastri"}
        Me.ProgressBar1 = New ProgressBar With {.Name = "ProgressBar1", .Location = New Point(8, 342), .Size = New Size(624, 12), .TabIndex = 27, .Visible = False}
        Me.Picture1 = New PictureBox With {.Name = "Picture1", .Location = New Point(8, 360), .Size = New Size(132, 57), .Image = Global.TeldaRio.My.Resources.Resources.Telvira_4, .SizeMode = PictureBoxSizeMode.Zoom, .BorderStyle = BorderStyle.FixedSingle}
        Me.Command4 = New Button With {.Name = "Command4", .Location = New Point(500, 360), .Size = New Size(132, 57), .TabIndex = 28, .Text = "Esci"}
        Me.SSTab1.Controls.AddRange(New Control() {Me._SSTab1_TabPage0})
        Me._SSTab1_TabPage0.Controls.AddRange(New Control() {Me.Label1, Me.DataInizio, Me.Label2, Me.DataFine, Me.Label3, Me.DataProgetto, Me.Label26, Me.DcAreaBil,
            Me.Check3, Me.Label16})
        Me.SSTab2.Controls.AddRange(New Control() {Me._SSTab2_TabPage0, Me.TabPage1, Me.TabPage2})
        Me._SSTab2_TabPage0.Controls.AddRange(New Control() {Me.Command11, Me.Button3, Me.Button1, Me.Button4, Me.Button2, Me.Command84, Me.ComContab3,
            Me.Command90})
        Me.TabPage1.Controls.AddRange(New Control() {Me.Button10, Me.Button7, Me.Button9, Me.Button6, Me.Button8, Me.Button11, Me.Button12, Me.Button5})
        Me.TabPage2.Controls.AddRange(New Control() {Me.Button13, Me.Button15, Me.Button18, Me.Button14})
        Me.ClientSize = New Size(640, 425)
        Me.Controls.AddRange(New Control() {Me.Label21, Me.SSTab1, Me.SSTab2, Me.ProgressBar1, Me.Picture1, Me.Command4})
        Me.Name = "Avvia_Bilanci"
        Me.Text = "Bilanci e Mastri"
        Me.StartPosition = FormStartPosition.CenterScreen
    End Sub
End Class

