' Shows one row of a per-machine temporary journal table on the VAT entry form and keeps the
' account, project, counterparty and amount controls consistent as the user moves between them.
' Visualizza loads the row identified by N_riga into form-level fields (C_Conto, C_Progetto,
' C_Contatto, C_Valuta, C_traiva) and text boxes, then resolves the display texts through
' CaricaValore. CaricaDcBitem and Data_Leave refill the account and project lists, driven by the
' radio buttons, the check boxes and the year in Data. The Leave handlers recompute budget and
' balance from C_Conto, and the TotFValuta handlers convert the invoice total through Cambio.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports ADODB

Partial Friend Class M_Iva
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' The table name is Templgg followed by ApriSql.NomePc, and the row is chosen by idnum =
	''' N_riga; when IsNt reports N_riga as empty, the form is left untouched.
	''' </summary>
	Private Sub Visualizza()
		Dim rrc As New ADODB.Recordset
		If IsNt(N_riga) Then Exit Sub
		rrc.Open("select * from Templgg" & ApriSql.NomePc & " where idnum = " & N_riga, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
		If Not rrc.EOF Then
			C_traiva = rrc.Fields("Traiva").Value
			' A Traiva of 1 hands the whole display to VisualizzaIntestazione. The recordset is
			' closed here because Exit Sub skips the Close further down, so the project, contact,
			' VAT and currency refresh at the end never runs for these rows.
			If C_traiva = 1 Then
				rrc.Close()
				VisualizzaIntestazione()
				Exit Sub
			End If
			C_IdAreaBil = rrc.Fields("idAreaBil").Value
			C_IdQuadro = rrc.Fields("idQuadro").Value
			C_idMacro = rrc.Fields("idMacro").Value
			C_IdGruppi = rrc.Fields("IdGruppi").Value
			C_IdModulo = rrc.Fields("IDModulo").Value
			' Quadro 3 or 5 means the row points at a Conti account through IdConto, and idMacro 3
			' or 5 selects RadioButton2 or RadioButton3. Any other quadro means the row points at
			' a GruppiCoge group through IdGruppo, so C_Conto holds a group id in that mode. If
			' idMacro is neither 3 nor 5, no radio button is set in the first branch.
			If C_IdQuadro = 3 Or C_IdQuadro = 5 Then
				If C_idMacro = 3 Then
					RadioButton2.Checked = True
				End If
				If C_idMacro = 5 Then
					RadioButton3.Checked = True
				End If
				C_Conto = rrc.Fields("IdConto").Value
				DCBItem.Text = CaricaValore("Conti", "Contoreport+' ' + Nomeconto as Dettagli", "idConto", C_Conto)
			Else
				RadioButton1.Checked = True
				C_Conto = rrc.Fields("IdGruppo").Value
				DCBItem.Text = CaricaValore("GruppiCoge", "BudgetItem+' ' + Dettagli as Dettagli", "idGruppo", C_Conto)
			End If
			' Contact and project start at 0 so that the lookups after Close receive a number when
			' the column is null.
			C_Contatto = 0
			If Not IsNt(rrc.Fields("idContatto").Value) Then C_Contatto = rrc.Fields("idContatto").Value
			C_Valuta = rrc.Fields("idvaluta").Value
			' Each amount is shown with two decimals; a null or non-numeric value shows the
			' literal "0,00" with a comma separator, as elsewhere in the form.
			If IsNumeric(rrc.Fields("eurodepositi").Value) Then
				Eurodepositi.Text = FormatNumber(rrc.Fields("eurodepositi").Value, 2)
			Else
				Eurodepositi.Text = "0,00"
			End If
			If IsNumeric(rrc.Fields("europrelievi").Value) Then
				Europrelievi.Text = FormatNumber(rrc.Fields("europrelievi").Value, 2)
			Else
				Europrelievi.Text = "0,00"
			End If
			If IsNumeric(rrc.Fields("importodepositi").Value) Then
				ImportoDepositi.Text = FormatNumber(rrc.Fields("importodepositi").Value, 2)
			Else
				ImportoDepositi.Text = "0,00"
			End If
			If IsNumeric(rrc.Fields("importoprelievi").Value) Then
				ImportoPrelievi.Text = FormatNumber(rrc.Fields("importoprelievi").Value, 2)
			Else
				ImportoPrelievi.Text = "0,00"
			End If
			If Not IsNt(rrc.Fields("Description").Value) Then Descrizione.Text = rrc.Fields("Description").Value
			If Not IsNt(rrc.Fields("Ref_Nr").Value) Then Ref_Nr.Text = rrc.Fields("Ref_Nr").Value
			C_Progetto = 0
			If Not IsNt(rrc.Fields("idprogetto").Value) Then C_Progetto = rrc.Fields("idprogetto").Value

			C_Valuta = rrc.Fields("idValuta").Value
			If Not IsNt(rrc.Fields("NumerofatturaAcquisto").Value) Then NumeroFattura.Text = rrc.Fields("NumerofatturaAcquisto").Value
			If Not IsNt(rrc.Fields("DataFattura").Value) Then DataFattura.Text = rrc.Fields("DataFattura").Value
			' Any non-null Correzione value ticks Check3, whatever that value is.
			If Not IsNt(rrc.Fields("Correzione").Value) Then
				Check3.CheckState = System.Windows.Forms.CheckState.Checked
			Else
				Check3.CheckState = System.Windows.Forms.CheckState.Unchecked
			End If
			If Not IsNt(rrc.Fields("Traiva").Value) Then C_traiva = rrc.Fields("Traiva").Value

			' On Error Resume Next
		End If
		' When no row matches, the lookups below still run with whatever values C_Progetto,
		' C_Contatto and C_traiva already held.
		rrc.Close()
		DcProgetto.Text = CaricaValore("Progetti", "titolobreve", "id", C_Progetto)
		ComboBox2.Text = CaricaValore("contatti", "NomeSocietà", "idcontatto", C_Contatto)
		If Not IsNt(C_traiva) Then VisualizzaTrattamentoIva()
		Visualizza_Valuta()
	End Sub
	''' <summary>
	''' Refills DCBItem. In group mode it lists GruppiCoge rows whose idmacro is neither 3 nor 5.
	''' Otherwise it needs C_Progetto and lists that project's Conti for the year of Data,
	''' restricted to idmacro 3 when RadioButton2 is checked and to idmacro 5 for any other case.
	''' Each list ends by restoring the text for the current C_Conto.
	''' </summary>
	Private Sub CaricaDcBitem()
		Dim Anno As Integer
		If RadioButton1.Checked Then
			sql = "SELECT  "
			sql = sql & vbCrLf & " IdGruppo, "
			' CheckBox1 only decides whether BudgetItem or Dettagli leads the label, and the list
			' is ordered by that label.
			If CheckBox1.Checked Then
				sql = sql & vbCrLf & " BudgetItem + ' ' + Dettagli as NomeConto "
			Else
				sql = sql & vbCrLf & " Dettagli + ' ' + BudgetItem as NomeConto "
			End If
			sql = sql & vbCrLf & " From GruppiCoge "
			sql = sql & vbCrLf & " Where NOT (idmacro=3) and NOT (idmacro=5)"
			sql = sql & vbCrLf & " Order BY "
			sql = sql & vbCrLf & " NomeConto  "
			CaricaCB(DCBItem, sql, "NomeConto", "IdGruppo")
			DCBItem.Text = CaricaValore("Gruppicoge", "BudgetItem + ' ' + Dettagli", "idGruppo", C_Conto)
		Else
			If IsNt(C_Progetto) Then
				Exit Sub
			End If
			' An empty Data leaves Anno at 0, so the anno filter then compares against 0.
			If Not (IsNt(Data.Text)) Then
				Anno = Year(Data.Text)

			End If
			' CheckBox1 takes precedence. Only CheckBox1 off with CheckBox2 on gives the
			' "NomeConto ContoReport" label; both off gives the same ContoReport-first list as
			' CheckBox1 on.
			If CheckBox1.Checked Then
				sql = "SELECT  "
				sql = sql & vbCrLf & " Idconto, "
				sql = sql & vbCrLf & " ContoReport + ' ' + NomeConto as NomeConto "
				sql = sql & vbCrLf & " From conti "
				sql = sql & vbCrLf & " where ("
				sql = sql & vbCrLf & " idprogetto =  "
				sql = sql & C_Progetto
				sql = sql & vbCrLf & " )"
				sql = sql & vbCrLf & " and  (anno = " & Anno & ")"
				' Excludes codes ending in ".0": for example "12.0" is dropped, while "12.10" is
				' kept because its last two characters are "10".
				sql = sql & vbCrLf & " and not (contoreport like '%.0')"
				If RadioButton2.Checked Then
					sql = sql & vbCrLf & " and  (conti.idmacro=3)"
				Else
					sql = sql & vbCrLf & " and  (conti.idmacro=5)"
				End If
				sql = sql & vbCrLf & " ORDER BY ContoReport + ' ' + NomeConto"
				CaricaCB(DCBItem, sql, "NomeConto", "Idconto")
			Else
				If CheckBox2.Checked Then
					sql = "SELECT  "
					sql = sql & vbCrLf & " Idconto, "
					sql = sql & vbCrLf & " NomeConto + ' ' + ContoReport as NomeConto "
					sql = sql & vbCrLf & " From conti "
					sql = sql & vbCrLf & " where ("
					sql = sql & vbCrLf & " idprogetto =  "
					sql = sql & C_Progetto
					sql = sql & vbCrLf & " )"
					sql = sql & vbCrLf & " and  (anno = " & Anno & ")"
					sql = sql & vbCrLf & " and not (contoreport like '%.0')"
					If RadioButton2.Checked Then
						sql = sql & vbCrLf & " and  (conti.idmacro=3)"
					Else
						sql = sql & vbCrLf & " and  (conti.idmacro=5)"
					End If
					sql = sql & vbCrLf & " ORDER BY NomeConto + ' ' + ContoReport"
					CaricaCB(DCBItem, sql, "NomeConto", "Idconto")
				Else
					sql = "SELECT  "
					sql = sql & vbCrLf & " Idconto, "
					sql = sql & vbCrLf & " ContoReport + ' ' + NomeConto as NomeConto "
					sql = sql & vbCrLf & " From conti "
					sql = sql & vbCrLf & " where ("
					sql = sql & vbCrLf & " idprogetto =  "
					sql = sql & C_Progetto
					sql = sql & vbCrLf & " )"
					sql = sql & vbCrLf & " and  (anno = " & Anno & ")"
					sql = sql & vbCrLf & " and not (contoreport like '%.0')"
					If RadioButton2.Checked Then
						sql = sql & vbCrLf & " and  (conti.idmacro=3)"
					Else
						sql = sql & vbCrLf & " and  (conti.idmacro=5)"
					End If
					sql = sql & vbCrLf & " ORDER BY ContoReport + ' ' + NomeConto"
					CaricaCB(DCBItem, sql, "NomeConto", "Idconto")
				End If
			End If
			' The text restored for C_Conto uses the same label order that the list was built with
			' just above.
			If Not CheckBox1.Checked And CheckBox2.Checked Then
				DCBItem.Text = CaricaValore("Conti", "Nomeconto +' ' + Contoreport as Dettagli", "idConto", C_Conto)
			Else
				DCBItem.Text = CaricaValore("Conti", "Contoreport+' ' + Nomeconto as Dettagli", "idConto", C_Conto)
			End If
		End If
		' On Error Resume Next
	End Sub
	''' <summary>
	''' F12 sets the template height to 19, which applies to grid rows created afterwards.
	''' </summary>
	Private Sub DataGrid1_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DataGrid1.KeyUp
		' On Error Resume Next
		If DataGrid1 Is Nothing Then Exit Sub
		If eventArgs.KeyCode = System.Windows.Forms.Keys.F12 Then
			DataGrid1.RowTemplate.Height = 19
		Else
		End If
	End Sub
	''' <summary>
	''' Once a contact is set, C_Conto is replaced by the IdGruppo of the contact's tipoanagrafica,
	''' and the group text is shown. If the join finds no row, C_Conto keeps its previous value. The
	''' balance then comes from SaldoPdC(group, contact) in group mode and from SaldoConto
	''' otherwise.
	''' </summary>
	Private Sub ComboBox2_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox2.Leave
		If IsNt(C_Contatto) Then Exit Sub
		If IsNt(C_Conto) Then C_Conto = 0
		If Not IsNt(C_Contatto) Then
			TblInput = "SELECT  tipoanagrafica.IdGruppo FROM contatti INNER JOIN tipoanagrafica ON contatti.IdTipoAnagrafica = tipoanagrafica.IdTipoAnagrafica  where idcontatto = " & C_Contatto
			rrcd21.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
			If Not rrcd21.EOF Then
				C_Conto = rrcd21.Fields("IdGruppo").Value
			End If
			DCBItem.Text = CaricaValore("Gruppicoge", "BudgetItem + ' ' + Dettagli", "idGruppo", C_Conto)
			S_Budget.Text = "0,00"
			rrcd21.Close()
		End If
		If Not IsNt(C_Conto) Then
			If Not RadioButton1.Checked Then
				Saldo1.Text = FormatNumber(SaldoConto(C_Conto), 2)
			Else
				If IsDBNull(C_Contatto) Then C_Contatto = 0
				Saldo1.Text = FormatNumber(SaldoPdC(C_Conto, C_Contatto), 2)
				S_Budget.Text = "0,00"
			End If
		Else
			S_Budget.Text = "0,00"
			Saldo1.Text = "0,00"
		End If
	End Sub
	''' <summary>
	''' If the click leaves RadioButton2 unchecked, group mode is forced, and focus moves to the
	''' list the chosen mode needs next.
	''' </summary>
	Private Sub RadioButton2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton2.Click
		If Not RadioButton2.Checked Then RadioButton1.Checked = True
		If RadioButton2.Checked Then
			DcProgetto.Focus()
		Else
			DCBItem.Focus()
		End If
	End Sub
	Private Sub RadioButton3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton3.Click
		If Not RadioButton3.Checked Then RadioButton1.Checked = True
		If RadioButton3.Checked Then
			DcProgetto.Focus()
		Else
			DCBItem.Focus()
		End If
	End Sub
	''' <summary>
	''' In group mode the project is cleared to 0 and focus is passed straight on to DCBItem. Then
	''' all text is selected so that typing replaces it.
	''' </summary>
	Private Sub DcProgetto_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles DcProgetto.Enter
		If RadioButton1.Checked Then
			C_Progetto = 0
			DCBItem.Focus()
		End If
		If Not IsNt(C_Progetto) Then DcProgetto.Text = CaricaValore("Progetti", "titolobreve", "id", C_Progetto)
		With DcProgetto
			.Select(0, Len(.Text))
		End With
	End Sub
	''' <summary>
	''' In the account modes the budget comes from FirstBudget of C_Conto. It is shown as stored
	''' when IdMacro is 4 and negated for any other value, so a FirstBudget of 1500 on an idMacro 5
	''' account shows as -1500 with two decimals. The balance afterwards follows the same rule as
	''' ComboBox2_Leave.
	''' </summary>
	Private Sub DCBItem_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles DCBItem.Leave
		If Not RadioButton1.Checked Then
			If IsNt(C_Conto) Then Exit Sub
			TblInput = "select * from Conti where idconto = "
			TblInput = TblInput & C_Conto
			rrcd0.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
			If Not rrcd0.EOF Then
				If rrcd0.Fields("IdMacro").Value = 4 Then
					S_Budget.Text = rrcd0.Fields("FirstBudget").Value
					S_Budget.Text = FormatNumber(S_Budget.Text, 2)
				Else
					S_Budget.Text = rrcd0.Fields("FirstBudget").Value * -1
					S_Budget.Text = FormatNumber(S_Budget.Text, 2)
				End If
			End If
			rrcd0.Close()
		End If

		If Not IsNt(C_Conto) Then
			If Not RadioButton1.Checked Then
				Saldo1.Text = FormatNumber(SaldoConto(C_Conto), 2)
			Else
				If IsDBNull(C_Contatto) Then C_Contatto = 0
				Saldo1.Text = FormatNumber(SaldoPdC(C_Conto, C_Contatto), 2)
				S_Budget.Text = "0,00"
			End If
		Else
			S_Budget.Text = "0,00"
			Saldo1.Text = "0,00"
		End If
	End Sub

	''' <summary>
	''' The year comes from Data when it holds a valid date; otherwise it is the current year.
	''' </summary>
	Private Sub Data_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Data.Leave
		Dim anno As Integer
		anno = Year(Today)
		If Not IsNt(Data.Text) Then
			If IsDate(Data.Text) Then anno = Year(Data.Text)

		End If
		' For example, with anno 2023 a project started in 2021 with IdDateProroga in 2024 is
		' listed, while one started in 2024 is not.
		sql = "SELECT ID,TitoloBreve"
		sql = sql & " From progetti "
		' A project is kept if its start year is at or before anno and its extension year is at or
		' after anno (or it has no extension date).
		sql = sql & " WHERE   ((YEAR(IdDateStart) <  " & anno & " ) OR "
		sql = sql & "   (YEAR(IdDateStart) =  " & anno & " )) AND  "
		sql = sql & "   ((YEAR(IdDateProroga) >  " & anno & " ) OR  "
		sql = sql & " (YEAR(IdDateProroga) =  " & anno & " ) OR (IdDateProroga IS NULL)) "
		sql = sql & " ORDER BY Titolobreve"
		CaricaCB(DcProgetto, sql, "TitoloBreve", "id")
	End Sub
	''' <summary>
	''' Double-clicking the euro total writes Cambio's result for DataCombo3, the foreign total and
	''' the invoice date into TotFEuro. This happens only when C_Valuta is above 1001 and both the
	''' total and the invoice date are filled. The foreign total is reformatted to two decimals
	''' without a leading zero option.
	''' </summary>
	Private Sub TotEuro_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TotFEuro.DoubleClick

		Dim appoggio As Decimal
		If Not IsNt(TotFValuta.Text) And C_Valuta > 1001 And Not IsNt(DataFattura.Text) Then
			appoggio = Cambio(DataCombo3.Text, TotFValuta.Text, DataFattura.Text)
			TotFEuro.Text = FormatNumber(appoggio, 2, TriState.False)
			TotFValuta.Text = FormatNumber(TotFValuta.Text, 2, TriState.False)
		End If

	End Sub
	''' <summary>
	''' When C_Valuta is 1001, the foreign total is simply copied from ImportoPrelievi. For any
	''' other currency, including values below 1001, the euro total is recomputed as on double-click
	''' whenever the amount and invoice date are present.
	''' </summary>
	Private Sub TotFValuta_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TotFValuta.Enter
		' On Error Resume Next
		If C_Valuta = 1001 Then
			TotFValuta.Text = FormatNumber(ImportoPrelievi.Text, 2, TriState.False)
		Else
			If Not IsNt(TotFValuta.Text) And Not IsNt(DataFattura.Text) Then

				TotFEuro.Text = FormatNumber(Cambio(DataCombo3.Text, TotFValuta.Text, DataFattura.Text), 2, TriState.False)
				TotFValuta.Text = FormatNumber(TotFValuta.Text, 2, TriState.False)

			End If
		End If

		With TotFValuta
			.Select(0, Len(.Text))
		End With
	End Sub
	''' <summary>
	''' Enter passes the amount through ControllaVirgola using the shared ImportoConVirgola before
	''' formatting it. Empty or non-numeric input becomes 0 with two decimals, and focus then moves
	''' on to TotFEuro.
	''' </summary>
	Private Sub TotFValuta_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles TotFValuta.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		If KeyAscii = 13 Then

			If Not IsNt(TotFValuta.Text) And IsNumeric(TotFValuta.Text) Then

				ImportoConVirgola = TotFValuta.Text
				ControllaVirgola(ImportoConVirgola)
				TotFValuta.Text = FormatNumber(ImportoConVirgola, 2)
				If C_Valuta = 1001 Then
					TotFValuta.Text = FormatNumber(ImportoConVirgola, 2)
				End If
			Else
				TotFValuta.Text = FormatNumber(0, 2)
			End If
			TotFEuro.Focus()
		Else
		End If
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
End Class
