' Collects a period and a year, fills the liquidazioneiva table through ElaboraMensile or
' ElaboraAnnuale, then replaces null amounts with zero and opens an Access report over that table.
' The periodic button reads Mese as a month or a quarter depending on Liquidazione, while the
' annual button needs only the year. DetrazioneDiretta is shared state: the settlement routines
' may set it, and after they return it chooses between the plain and the "ND" report. Validation
' always runs before the settlement, and the zeroing always runs after it and before the report is
' opened.
Partial Friend Class I_IvaPreparaStampe
	Inherits System.Windows.Forms.Form

	Public WithEvents Command3 As System.Windows.Forms.Button

#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(I_IvaPreparaStampe))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.Frame1 = New System.Windows.Forms.GroupBox
		Me.Frame5 = New System.Windows.Forms.GroupBox
		Me.Mese = New System.Windows.Forms.TextBox
		Me.Anno = New System.Windows.Forms.TextBox
		Me.Label2 = New System.Windows.Forms.Label
		Me.Label1 = New System.Windows.Forms.Label
		Me.Frame2 = New System.Windows.Forms.GroupBox
		Me.Command3 = New System.Windows.Forms.Button
		Me.Frame3 = New System.Windows.Forms.GroupBox
		Me.Command9 = New System.Windows.Forms.Button
		Me.Command8 = New System.Windows.Forms.Button
		Me.Frame4 = New System.Windows.Forms.GroupBox
		Me.Command7 = New System.Windows.Forms.Button
		Me.Command6 = New System.Windows.Forms.Button
		Me.DataGrid1 = New System.Windows.Forms.DataGridView
		Me.Label21 = New System.Windows.Forms.Label
		Me.Frame1.SuspendLayout()
		Me.Frame5.SuspendLayout()
		Me.Frame2.SuspendLayout()
		Me.Frame3.SuspendLayout()
		Me.Frame4.SuspendLayout()
		CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'Frame1
		'
		Me.Frame1.BackColor = System.Drawing.SystemColors.Control
		Me.Frame1.Controls.Add(Me.Frame5)
		Me.Frame1.Controls.Add(Me.Frame2)
		Me.Frame1.Controls.Add(Me.DataGrid1)
		Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame1.Location = New System.Drawing.Point(8, 30)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame1.Size = New System.Drawing.Size(801, 625)
		Me.Frame1.TabIndex = 1
		Me.Frame1.TabStop = False
		'
		'Frame5
		'
		Me.Frame5.BackColor = System.Drawing.SystemColors.Control
		Me.Frame5.Controls.Add(Me.Mese)
		Me.Frame5.Controls.Add(Me.Anno)
		Me.Frame5.Controls.Add(Me.Label2)
		Me.Frame5.Controls.Add(Me.Label1)
		Me.Frame5.ForeColor = System.Drawing.Color.Navy
		Me.Frame5.Location = New System.Drawing.Point(8, 16)
		Me.Frame5.Name = "Frame5"
		Me.Frame5.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame5.Size = New System.Drawing.Size(209, 73)
		Me.Frame5.TabIndex = 11
		Me.Frame5.TabStop = False
		Me.Frame5.Text = "Periodo Stampa"
		'
		'Mese
		'
		Me.Mese.AcceptsReturn = True
		Me.Mese.BackColor = System.Drawing.SystemColors.Window
		Me.Mese.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.Mese.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Mese.Location = New System.Drawing.Point(64, 32)
		Me.Mese.MaxLength = 2
		Me.Mese.Name = "Mese"
		Me.Mese.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Mese.Size = New System.Drawing.Size(25, 20)
		Me.Mese.TabIndex = 0
		Me.Mese.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'Anno
		'
		Me.Anno.AcceptsReturn = True
		Me.Anno.BackColor = System.Drawing.SystemColors.Window
		Me.Anno.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.Anno.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Anno.Location = New System.Drawing.Point(144, 32)
		Me.Anno.MaxLength = 4
		Me.Anno.Name = "Anno"
		Me.Anno.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Anno.Size = New System.Drawing.Size(49, 20)
		Me.Anno.TabIndex = 12
		Me.Anno.TabStop = False
		Me.Anno.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'Label2
		'
		Me.Label2.BackColor = System.Drawing.SystemColors.Control
		Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label2.ForeColor = System.Drawing.Color.FromARGB(0, 0, 128)
		Me.Label2.Location = New System.Drawing.Point(3, 33)
		Me.Label2.Name = "Label2"
		Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label2.Size = New System.Drawing.Size(46, 17)
		Me.Label2.TabIndex = 14
		Me.Label2.Text = "Mese"
		'
		'Label1
		'
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.ForeColor = System.Drawing.Color.FromARGB(0, 0, 128)
		Me.Label1.Location = New System.Drawing.Point(92, 33)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(46, 17)
		Me.Label1.TabIndex = 13
		Me.Label1.Text = "Anno"
		'
		'Frame2
		'
		Me.Frame2.BackColor = System.Drawing.SystemColors.Control
		Me.Frame2.Controls.Add(Me.Command3)
		Me.Frame2.Controls.Add(Me.Frame3)
		Me.Frame2.Controls.Add(Me.Frame4)
		Me.Frame2.ForeColor = System.Drawing.Color.Navy
		Me.Frame2.Location = New System.Drawing.Point(224, 16)
		Me.Frame2.Name = "Frame2"
		Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame2.Size = New System.Drawing.Size(561, 176)
		Me.Frame2.TabIndex = 3
		Me.Frame2.TabStop = False
		Me.Frame2.Text = "Liquidazione Periodica Iva"
		'
		'Command3
		'
		Me.Command3.BackColor = System.Drawing.SystemColors.Control
		Me.Command3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Command3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Command3.Image = CType(resources.GetObject("Command3.Image"), System.Drawing.Image)
		Me.Command3.Location = New System.Drawing.Point(439, 113)
		Me.Command3.Name = "Command3"
		Me.Command3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Command3.Size = New System.Drawing.Size(105, 57)
		Me.Command3.TabIndex = 16
		Me.Command3.TabStop = False
		Me.Command3.TextAlign = System.Drawing.ContentAlignment.BottomCenter
		Me.Command3.UseVisualStyleBackColor = False
		'
		'Frame3
		'
		Me.Frame3.BackColor = System.Drawing.SystemColors.Control
		Me.Frame3.Controls.Add(Me.Command9)
		Me.Frame3.Controls.Add(Me.Command8)
		Me.Frame3.ForeColor = System.Drawing.Color.Navy
		Me.Frame3.Location = New System.Drawing.Point(225, 16)
		Me.Frame3.Name = "Frame3"
		Me.Frame3.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame3.Size = New System.Drawing.Size(208, 154)
		Me.Frame3.TabIndex = 7
		Me.Frame3.TabStop = False
		Me.Frame3.Text = "Stampe definitive"
		'
		'Command9
		'
		Me.Command9.BackColor = System.Drawing.Color.Red
		Me.Command9.Cursor = System.Windows.Forms.Cursors.Default
		Me.Command9.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Command9.Image = CType(resources.GetObject("Command9.Image"), System.Drawing.Image)
		Me.Command9.ImageAlign = System.Drawing.ContentAlignment.TopLeft
		Me.Command9.Location = New System.Drawing.Point(8, 24)
		Me.Command9.Name = "Command9"
		Me.Command9.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Command9.Size = New System.Drawing.Size(190, 57)
		Me.Command9.TabIndex = 9
		Me.Command9.TabStop = False
		Me.Command9.Text = "Liquidazione periodica in €"
		Me.Command9.TextAlign = System.Drawing.ContentAlignment.BottomRight
		Me.Command9.UseVisualStyleBackColor = False
		'
		'Command8
		'
		Me.Command8.BackColor = System.Drawing.Color.Red
		Me.Command8.Cursor = System.Windows.Forms.Cursors.Default
		Me.Command8.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Command8.Image = CType(resources.GetObject("Command8.Image"), System.Drawing.Image)
		Me.Command8.ImageAlign = System.Drawing.ContentAlignment.TopLeft
		Me.Command8.Location = New System.Drawing.Point(8, 87)
		Me.Command8.Name = "Command8"
		Me.Command8.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Command8.Size = New System.Drawing.Size(190, 57)
		Me.Command8.TabIndex = 8
		Me.Command8.TabStop = False
		Me.Command8.Text = "Liquidazione annualle in €"
		Me.Command8.TextAlign = System.Drawing.ContentAlignment.BottomRight
		Me.Command8.UseVisualStyleBackColor = False
		'
		'Frame4
		'
		Me.Frame4.BackColor = System.Drawing.SystemColors.Control
		Me.Frame4.Controls.Add(Me.Command7)
		Me.Frame4.Controls.Add(Me.Command6)
		Me.Frame4.ForeColor = System.Drawing.Color.Navy
		Me.Frame4.Location = New System.Drawing.Point(12, 16)
		Me.Frame4.Name = "Frame4"
		Me.Frame4.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame4.Size = New System.Drawing.Size(207, 154)
		Me.Frame4.TabIndex = 4
		Me.Frame4.TabStop = False
		Me.Frame4.Text = "Stampe non definitive"
		'
		'Command7
		'
		Me.Command7.BackColor = System.Drawing.SystemColors.Control
		Me.Command7.Cursor = System.Windows.Forms.Cursors.Default
		Me.Command7.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Command7.Image = CType(resources.GetObject("Command7.Image"), System.Drawing.Image)
		Me.Command7.ImageAlign = System.Drawing.ContentAlignment.TopLeft
		Me.Command7.Location = New System.Drawing.Point(8, 87)
		Me.Command7.Name = "Command7"
		Me.Command7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Command7.Size = New System.Drawing.Size(190, 57)
		Me.Command7.TabIndex = 6
		Me.Command7.TabStop = False
		Me.Command7.Text = "Liquidazione annuale in €"
		Me.Command7.TextAlign = System.Drawing.ContentAlignment.BottomRight
		Me.Command7.UseVisualStyleBackColor = False
		'
		'Command6
		'
		Me.Command6.BackColor = System.Drawing.SystemColors.Control
		Me.Command6.Cursor = System.Windows.Forms.Cursors.Default
		Me.Command6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Command6.Image = CType(resources.GetObject("Command6.Image"), System.Drawing.Image)
		Me.Command6.ImageAlign = System.Drawing.ContentAlignment.TopLeft
		Me.Command6.Location = New System.Drawing.Point(8, 24)
		Me.Command6.Name = "Command6"
		Me.Command6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Command6.Size = New System.Drawing.Size(190, 57)
		Me.Command6.TabIndex = 5
		Me.Command6.TabStop = False
		Me.Command6.Text = "Liquidazione periodica in €"
		Me.Command6.TextAlign = System.Drawing.ContentAlignment.BottomRight
		Me.Command6.UseVisualStyleBackColor = False
		'
		'DataGrid1
		'
		Me.DataGrid1.AllowUserToAddRows = False
		Me.DataGrid1.AllowUserToDeleteRows = False
		Me.DataGrid1.AllowUserToOrderColumns = True
		Me.DataGrid1.BackgroundColor = System.Drawing.Color.FromARGB(255, 255, 192)
		Me.DataGrid1.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.Single
		Me.DataGrid1.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
		Me.DataGrid1.Location = New System.Drawing.Point(8, 198)
		Me.DataGrid1.Name = "DataGrid1"
		Me.DataGrid1.ReadOnly = True
		Me.DataGrid1.RowHeadersWidth = 20
		Me.DataGrid1.RowTemplate.DefaultCellStyle.BackColor = System.Drawing.Color.FromARGB(255, 255, 192)
		Me.DataGrid1.RowTemplate.DefaultCellStyle.ForeColor = System.Drawing.Color.Black
		Me.DataGrid1.RowTemplate.DefaultCellStyle.SelectionBackColor = System.Drawing.Color.RoyalBlue
		Me.DataGrid1.RowTemplate.DefaultCellStyle.SelectionForeColor = System.Drawing.Color.Black
		Me.DataGrid1.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
		Me.DataGrid1.RowTemplate.Height = 18
		Me.DataGrid1.RowTemplate.ReadOnly = True
		Me.DataGrid1.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
		Me.DataGrid1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
		Me.DataGrid1.ShowCellErrors = False
		Me.DataGrid1.ShowEditingIcon = False
		Me.DataGrid1.ShowRowErrors = False
		Me.DataGrid1.Size = New System.Drawing.Size(777, 419)
		Me.DataGrid1.StandardTab = True
		Me.DataGrid1.TabIndex = 10
		Me.DataGrid1.TabStop = False
		Me.DataGrid1.VirtualMode = True
		'
		'Label21
		'
		Me.Label21.BackColor = System.Drawing.Color.FromARGB(128, 128, 255)
		Me.Label21.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label21.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label21.ForeColor = System.Drawing.Color.White
		Me.Label21.Location = New System.Drawing.Point(-26, 0)
		Me.Label21.Name = "Label21"
		Me.Label21.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label21.Size = New System.Drawing.Size(870, 28)
		Me.Label21.TabIndex = 2
		Me.Label21.Text = "Stampe Iva"
		Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'I_IvaPreparaStampe
		'
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(819, 664)
		Me.Controls.Add(Me.Frame1)
		Me.Controls.Add(Me.Label21)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(4, 23)
		Me.MaximizeBox = False
		Me.Name = "I_IvaPreparaStampe"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Frame1.ResumeLayout(False)
		Me.Frame5.ResumeLayout(False)
		Me.Frame5.PerformLayout()
		Me.Frame2.ResumeLayout(False)
		Me.Frame3.ResumeLayout(False)
		Me.Frame4.ResumeLayout(False)
		CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
#End Region

    ''' <summary>
    ''' Entering the year first checks the month. On failure, focus goes back to Mese.
    ''' </summary>
    Private Sub Anno_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Anno.Enter
        ' These checks run each time focus enters Anno, so the year cannot be reached while the
        ' month is empty, non-numeric or above 12.
        If IsNt(Mese.Text) Then
            MsgBox("Seleziona il mese")
            Mese.Focus()
            Exit Sub
        End If
        ' Only an upper bound is checked. A zero or negative month passes, and non-numeric text
        ' is rejected before CDbl runs.
        If Not IsNumeric(Mese.Text) OrElse CDbl(Mese.Text) > 12 Then
            MsgBox("Seleziona il mese")
            Mese.Focus()
            Exit Sub
        End If
        If IsNt(Anno.Text) Then
        End If
        With Anno
            ' Select the whole year so typing replaces it.
            .Select(0, Len(.Text))
        End With
    End Sub
    Private Sub Anno_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Anno.KeyPress
        ' Asc turns the key into its character code, so Enter (13) and Tab (9) can be compared as
        ' numbers.
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        ' Enter or Tab jumps straight to the periodic non-definitive print.
        If KeyAscii = 13 Or KeyAscii = 9 Then
            Command6.Focus()
        End If
        ' Writing the same code back leaves the key unchanged; only a null character (code 0) is
        ' marked handled and dropped.
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub Command3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Each failed check returns focus to the field at fault and exits before ElaboraMensile runs,
    ''' so nothing is deleted or written on bad input.
    ''' </summary>
    Private Sub Command6_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command6.Click

        ' Liquidazione decides what Mese means: 1 is a month (at most 12), 3 is a quarter (at most
        ' 4). Any other value skips the period check and only the year is required.
        Select Case Liquidazione
            Case 1
                If IsNt(Mese.Text) Then
                    MsgBox("Seleziona il mese")
                    Mese.Focus()
                    Exit Sub
                End If
                ' For a month, 0 and 13 are rejected while 1 to 12 pass.
                If Not IsNumeric(Mese.Text) OrElse CDbl(Mese.Text) > 12 OrElse CDbl(Mese.Text) < 1 Then
                    MsgBox("Seleziona il mese")
                    Mese.Focus()
                    Exit Sub
                End If
            Case 3
                If IsNt(Mese.Text) Then
                    MsgBox("Seleziona il trimestre")
                    Mese.Focus()
                    Exit Sub
                End If
                ' For a quarter only 1 to 4 pass, so 5 is rejected here even though it would be a
                ' valid month.
                If Not IsNumeric(Mese.Text) OrElse CDbl(Mese.Text) > 4 OrElse CDbl(Mese.Text) < 1 Then
                    MsgBox("Seleziona il trimestre")
                    Mese.Focus()
                    Exit Sub
                End If
        End Select
        If IsNt(Anno.Text) Then
            MsgBox("Seleziona l'anno")
            Anno.Focus()
            Exit Sub
        End If

        ' Reset on every periodic run, so the report choice below starts from False.
        DetrazioneDiretta = False
        ElaboraMensile()
        ' These null-to-zero updates run after ElaboraMensile has filled liquidazioneiva and
        ' before the report opens. In SQL, a null in arithmetic or comparison gives null, so one
        ' empty amount would blank a total.
        EseguiSqlComm("update liquidazioneiva set AImponibileValuta = 0 where AImponibileValuta is null")
        EseguiSqlComm("update liquidazioneiva set AImponibileEuro = 0 where AImponibileEuro is null")
        EseguiSqlComm("update liquidazioneiva set AIvaDeducibile = 0 where AIvaDeducibile is null")
        EseguiSqlComm("update liquidazioneiva set AIvaNonDeducibile = 0 where AIvaNonDeducibile is null")
        EseguiSqlComm("update liquidazioneiva set VImponibileValuta = 0 where VImponibileValuta is null")
        EseguiSqlComm("update liquidazioneiva set VImponibileEuro = 0 where VImponibileEuro is null")
        EseguiSqlComm("update liquidazioneiva set VIvaDebito = 0 where VIvaDebito is null")
        EseguiSqlComm("update liquidazioneiva set VCorrispettivoValuta = 0 where VCorrispettivoValuta is null")
        EseguiSqlComm("update liquidazioneiva set VCorrispettivoEuro = 0 where VCorrispettivoEuro is null")
        EseguiSqlComm("update liquidazioneiva set VIvaCorrispettivo = 0 where VIvaCorrispettivo is null")
        ' The busy cursor shows while the Access report opens. It is restored afterwards.
        Me.Cursor = Cursors.AppStarting
        ' DetrazioneDiretta picks the report. The "ND" variant opens when it is False.
        If DetrazioneDiretta = True Then
            AccessReport(Percorso_db, "LiquidazioneIvaEuro", 2)
        Else
            AccessReport(Percorso_db, "LiquidazioneIvaEuroND", 2)
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub Command7_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command7.Click
        ' The annual settlement needs only the year. Mese is not checked here.
        If IsNt(Anno.Text) Then
            MsgBox("Seleziona l'anno")
            Anno.Focus()
            Exit Sub
        End If

        ' ElaboraAnnuale shows and logs each error and then resumes, so the zeroing and the report
        ' below still run after a failed step. It may set DetrazioneDiretta to True, when the
        ' carry-over is accepted or a rate of 41 or 74 appears, but it never sets it to False.
        ' This handler does not reset it first, so a True from before the click still selects the
        ' plain report.
        ElaboraAnnuale()
        ' Same null-to-zero pass as the periodic print, run after ElaboraAnnuale.
        EseguiSqlComm("update liquidazioneiva set AImponibileValuta = 0 where AImponibileValuta is null")
        EseguiSqlComm("update liquidazioneiva set AImponibileEuro = 0 where AImponibileEuro is null")
        EseguiSqlComm("update liquidazioneiva set AIvaDeducibile = 0 where AIvaDeducibile is null")
        EseguiSqlComm("update liquidazioneiva set AIvaNonDeducibile = 0 where AIvaNonDeducibile is null")
        EseguiSqlComm("update liquidazioneiva set VImponibileValuta = 0 where VImponibileValuta is null")
        EseguiSqlComm("update liquidazioneiva set VImponibileEuro = 0 where VImponibileEuro is null")
        EseguiSqlComm("update liquidazioneiva set VIvaDebito = 0 where VIvaDebito is null")
        EseguiSqlComm("update liquidazioneiva set VCorrispettivoValuta = 0 where VCorrispettivoValuta is null")
        EseguiSqlComm("update liquidazioneiva set VCorrispettivoEuro = 0 where VCorrispettivoEuro is null")
        EseguiSqlComm("update liquidazioneiva set VIvaCorrispettivo = 0 where VIvaCorrispettivo is null")
        Me.Cursor = Cursors.AppStarting
        If DetrazioneDiretta = True Then
            ' The annual summary reports follow the same naming as the periodic ones, with the
            ' "ND" variant opened when DetrazioneDiretta is False.
            AccessReport(Percorso_db, "LiquidazioneIvaRiepilogoEuro", 2)
        Else
            AccessReport(Percorso_db, "LiquidazioneIvaRiepilogoEuroND", 2)
        End If
        Me.Cursor = Cursors.Default
    End Sub
End Class
