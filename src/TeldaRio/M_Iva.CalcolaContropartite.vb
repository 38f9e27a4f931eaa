' Handles the header and lines of a VAT entry kept in the per-machine temp table templgg & NomePc.
' Header input (supplier in C_intesta, payment terms, invoice date, totals) is held in shared
' variables such as C_Creditore, C_Pagamento and C_Valuta. Calcola_balance sums the temp table and
' writes those header values onto its rows. CalcolaContropartite only refreshes the footer totals.
' Deleting a line or double-clicking one stores the grid's scroll position and current row in
' PosStart1/PosDgv1 first, and Azzera clears the line fields for the next line.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports ADODB
Partial Friend Class M_Iva
	Inherits System.Windows.Forms.Form
	
	
	
	Private Sub TotFEuro_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TotFEuro.Enter
        ' Under On Error Resume Next a failed conversion (for example a non-numeric TotFValuta)
        ' leaves TotFEuro unchanged, and the handler still selects its text.
        On Error Resume Next
        ' With C_Valuta 1001 the euro total is just the currency total rounded to two decimals;
        ' otherwise CambiUtilizza.Cambio converts with the currency in DataCombo3 and the invoice
        ' date, and runs only when both amount and date are present.
        If C_Valuta = 1001 Then
            TotFEuro.Text = FormatNumber(TotFValuta.Text, 2)
        Else
            If (IsNothing.IsNt(TotFValuta.Text) = False) And (IsNothing.IsNt(DataFattura.Text) = False) Then
                TotFEuro.Text = CambiUtilizza.Cambio(DataCombo3.Text, TotFValuta.Text, DataFattura.Text)
                TotFValuta.Text = FormatNumber(TotFValuta.Text, 2)
            End If
        End If
		' Selecting the whole text lets the next keystroke replace the value.
		With TotFEuro
			.SelectionStart = 0
			.SelectionLength = Len(.Text)
		End With
		
	End Sub
	
	Private Sub TotFEuro_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles TotFEuro.KeyPress
        ' KeyAscii is written back at the end of the handler, and a value of 0 would mark the key
        ' as handled; this handler never changes it.
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Dim App As Double
		If KeyAscii = 13 Then
			' Empty or non-numeric input becomes 0,00; valid input passes through ControllaVirgola
			' before being formatted to two decimals.
			If (IsNothing.IsNt(TotFEuro.Text) = False) And (IsNumeric(TotFEuro.Text) = True) Then
				ImportoConVirgola = TotFEuro.Text
				Call ControllaVirgola(ImportoConVirgola)
				TotFEuro.Text = FormatNumber(ImportoConVirgola, 2)
				If C_Valuta = 1001 Then
					TotFValuta.Text = FormatNumber(ImportoConVirgola, 2)
				End If
			Else
				TotFEuro.Text = FormatNumber(0, 2)
			End If
			Errore = False
            ' For C_Valuta 1001 both totals are equal, so the rate below comes out as 1.
            If C_Valuta = 1001 Then TotFValuta.Text = TotFEuro.Text
            ' The rate is the currency total divided by the euro total, at four decimals; for
            ' example 1100 over 1000 gives 1.1000. A zero euro total skips the division, and
            ' TassoCambio keeps its previous value.
            If CDbl(TotFEuro.Text) <> 0 Then
                App = CDbl(TotFValuta.Text) / CDbl(TotFEuro.Text)
                TassoCambio.Text = FormatNumber(App, 4)
            End If
			' With a non-zero euro total the rate is set before saving, so the header is stored with it.
			Call SalvataggioIntestazione()
			Call Prepara_inserimento()
			Me.Cursor = System.Windows.Forms.Cursors.Default
			DCIvaTrattamento.Focus()
		Else
		End If
		
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
		
	End Sub
	
	
	Private Sub DCIvaTrattamento_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DCIvaTrattamento.Leave
		
		' A C_tipo above 10 checks RadioButton1 whenever focus leaves the treatment combo.
		If C_tipo > 10 Then
            Me.RadioButton1.Checked = True
		End If
		
	End Sub
	' Deletes the selected line of the temp entry, then refreshes totals and grid (as I_Iva).
	Private Sub Command3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Click
		' Any answer other than Yes leaves the temp table untouched.
		If MsgBox(S_SicuroCancella, vbQuestion + vbYesNo) <> vbYes Then Exit Sub
		If IsNt(DataGrid1.Rows.Count) Then Exit Sub
		On Error Resume Next
		' The scroll position and current row are stored before the table changes.
		PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
		PosDgv1 = DataGrid1.CurrentRow.Index
		' Column 0 of the grid is the temp line's IDNum (see Ridimensiona).
		Apri_Cs()
		Command01 = cs.CreateCommand
		' Each machine has its own temp table through NomePc; the line id is passed as a
		' parameter.
		Command01.CommandText = "delete from templgg" & NomePc & " where idnum = @IdNum"
		Command01.Parameters.AddWithValue("@IdNum", DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells(0).Value)
		Command01.ExecuteNonQuery()
		Command01.Dispose()
		cs.Close()
		' Totals are recomputed, and header fields are written again on the remaining lines,
		' before Prepara_inserimento.
		Calcola_balance()
		Prepara_inserimento()
	End Sub

	Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
		On Error Resume Next
		Me.Close()
	End Sub

	' F8 filters the suppliers/clients by the typed text; F3 opens the registry.
	Private Sub C_Intesta_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As KeyEventArgs) Handles C_intesta.KeyUp
		If eventArgs.KeyCode = Keys.F8 And eventArgs.Shift = 0 Then
			' The typed text goes through Controlla_Likestringa before it is embedded in the LIKE
			' pattern, which matches the text anywhere in the company name.
			sql = "SELECT IdContatto, NomeSocietà as NomeSocieta From contatti where nomesocietà like '%" & Controlla_Likestringa(C_intesta.Text) & "%' ORDER BY NomeSocietà"
			CaricaCB(C_intesta, sql, "NomeSocieta", "idcontatto")
			On Error Resume Next
			' After the list reloads, the box again shows the name of the current C_Creditore, so
			' the typed filter text is replaced.
			C_intesta.Text = CaricaValore("contatti", "nomesocietà", "idcontatto", C_Creditore)
		End If
		If eventArgs.KeyCode = Keys.F3 And eventArgs.Shift = 0 Then
			' Ripeti is set to True before the Anagrafica form is opened.
			Ripeti = True
			Me.Cursor = Cursors.AppStarting
			LoadForm("Anagrafica", True)
			Me.Cursor = Cursors.Default
		End If
	End Sub

	Private Sub C_Intesta_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles C_intesta.SelectionChangeCommitted
		If C_intesta.SelectedValue Is Nothing Then Exit Sub
		On Error Resume Next
		' SelectedValue is the idcontatto, the value member bound by CaricaCB.
		C_Creditore = C_intesta.SelectedValue
		C_intesta.Text = C_intesta.GetItemText(C_intesta.SelectedItem)
		' The contact's own payment terms are proposed.
		C_Pagamento = CaricaValore("contatti", "idpagamento", "idcontatto", C_Creditore)
		' Calcola_balance later writes C_Pagamento onto every line with idcontatto above 0.
		ComboBox1.Text = CaricaValore("condizionipagamento ", "Descrizione", "Idpagamento", C_Pagamento)
		ComboBox1.Focus()
	End Sub

	Private Sub C_Intesta_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles C_intesta.Enter
		' On entry, a stored creditor's name and payment terms overwrite whatever the boxes show.
		If Not IsNt(C_Creditore) Then
			On Error Resume Next
			C_intesta.Text = CaricaValore("contatti", "NomeSocietà ", "idcontatto", C_Creditore)
			C_Pagamento = CaricaValore("contatti", "idpagamento", "idcontatto", C_Creditore)
			ComboBox1.Text = CaricaValore("condizionipagamento ", "Descrizione", "Idpagamento", C_Pagamento)
		End If
		C_intesta.Select(0, Len(C_intesta.Text))
	End Sub

	Private Sub C_Intesta_KeyPress(ByVal eventSender As System.Object, ByVal e As KeyPressEventArgs) Handles C_intesta.KeyPress
		' Enter does nothing until a creditor is chosen. The contact's payment terms are loaded
		' only if none are set yet, so an earlier choice is kept.
		If Asc(e.KeyChar) <> 13 Or IsNt(C_Creditore) Then Exit Sub
		On Error Resume Next
		If IsNt(C_Pagamento) Then C_Pagamento = CaricaValore("contatti", "idpagamento", "idcontatto", C_Creditore)
		ComboBox1.Text = CaricaValore("condizionipagamento ", "Descrizione", "Idpagamento", C_Pagamento)
		ComboBox1.Focus()
	End Sub

	' The invoice date must be a valid date on or before the registration date.
	Private Sub DataFattura_KeyPress(ByVal eventSender As System.Object, ByVal e As KeyPressEventArgs) Handles DataFattura.KeyPress
		If Asc(e.KeyChar) <> 13 Then Exit Sub
		' Formatta_data normalises Val_Data and reports validity through Valida; on failure the
		' box keeps the raw text.
		Val_Data = DataFattura.Text
		Formatta_data(Val_Data, Valida)
		If Not Valida Then MsgBox(S_WrongData, MsgBoxStyle.Critical) : Exit Sub
		DataFattura.Text = Val_Data
		' For example, a registration date of 10/03 with an invoice date of 12/03 is rejected,
		' while equal dates pass; on rejection focus stays on the box.
		If CDate(Data.Text) < CDate(DataFattura.Text) Then MsgBox(S_WrongData, MsgBoxStyle.Critical) : Exit Sub
		NumeroFattura.Focus()
	End Sub

	Private Sub DataGrid1_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataGrid1.DoubleClick
		If IsNt(DataGrid1.Rows.Count) Then Exit Sub
		On Error Resume Next
		PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
		PosDgv1 = DataGrid1.CurrentRow.Index
		' N_riga is reset first, so if reading idnum fails under Resume Next it stays 0 and the
		' next check exits instead of reusing the previous line.
		N_riga = 0
		N_riga = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("idnum").Value
		If IsNt(N_riga) Then Exit Sub
		Visualizza()
		Me.Cursor = Cursors.Default
		' A C_traiva of 1 sends focus to the registration date; otherwise it goes to the treatment
		' combo.
		If C_traiva = 1 Then Data.Focus() Else DCIvaTrattamento.Focus()
	End Sub

	' Debit, credit and balance of the temp entry in currency and euro; then the header fields
	' (dates, invoice number, currency, payment terms, correction flag) go onto every line.
	Private Sub Calcola_balance()
		Dim rs As New ADODB.Recordset
		' SUM over an empty table returns Null, so T(k) then stays 0.
		rs.Open("SELECT Sum(importoDepositi), Sum(importoPrelievi), Sum(euroDepositi), Sum(euroPrelievi) FROM templgg" & NomePc, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
		Dim T(3) As Double
		For k As Integer = 0 To 3
			' Each sum is rounded to two decimals before use; for example a debit of 150 and a
			' credit of 100 give a Saldo of 50,00.
			If Not IsNt(rs.Fields(k).Value) Then T(k) = CDbl(FormatNumber(rs.Fields(k).Value, 2))
		Next
		rs.Close()
		Dare.Text = FormatNumber(T(0), 2)
		Avere.Text = FormatNumber(T(1), 2)
		EuroDare.Text = FormatNumber(T(2), 2)
		EuroAvere.Text = FormatNumber(T(3), 2)
		Totale = T(0) - T(1)
		Saldo.Text = FormatNumber(Totale, 2)
		Totale_e = T(2) - T(3)
		SaldoEuro.Text = FormatNumber(Totale_e, 2)
		' These UPDATEs have no WHERE clause, so every line of the temp table receives the header
		' value.
		If Not IsNt(Data.Text) Then cn.Execute("UPDATE templgg" & NomePc & " set Datatransazione = " & StringaData(Data.Text))
		If Not IsNt(DataFattura.Text) Then
			cn.Execute("UPDATE templgg" & NomePc & " set DataFattura = " & StringaData(DataFattura.Text))
		ElseIf Not IsNt(Data.Text) Then
			cn.Execute("UPDATE templgg" & NomePc & " set DataFattura = " & StringaData(Data.Text))
		End If
		Dim cmd As New ADODB.Command
		cmd.ActiveConnection = cn
		cmd.CommandText = "UPDATE templgg" & NomePc & " set NumeroFatturaAcquisto = ?"
		' Math.Max keeps the declared parameter size at least 1 when the invoice number is empty.
		cmd.Parameters.Append(cmd.CreateParameter("NumeroFattura", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, Math.Max(1, Len(NumeroFattura.Text)), NumeroFattura.Text))
		cmd.Execute()
		If Not IsNt(C_Valuta) Then cn.Execute("UPDATE templgg" & NomePc & " set idvaluta = " & C_Valuta)
		If Not IsNt(C_Pagamento) Then cn.Execute("UPDATE templgg" & NomePc & " set idpagamento = " & C_Pagamento & " where idcontatto > 0")
		' The correction flag is written as 1 or 0 on every row of NomeTemp, following Check3.
		If Check3.CheckState = CheckState.Checked Then EseguiSqlComm("Update " & NomeTemp & " set Correzione = 1") Else EseguiSqlComm("Update " & NomeTemp & " set Correzione = 0")
	End Sub

	' Totals of the counter-entries (same sums as I_Iva's), shown in the footer boxes.
	Private Sub CalcolaContropartite()
		' Nothing is shown while C_TipoIva is unset.
		If IsNt(C_TipoIva) Then Exit Sub
		Dim rs As New ADODB.Recordset
		On Error GoTo errore
		rs.Open("SELECT Sum(importoDepositi), Sum(importoPrelievi), Sum(euroDepositi), Sum(euroPrelievi) FROM templgg" & NomePc, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
		' An empty sum is shown as 0,00.
		If IsNt(rs.Fields(0).Value) Then Dare.Text = "0,00" Else Dare.Text = FormatNumber(rs.Fields(0).Value, 2)
		If IsNt(rs.Fields(1).Value) Then Avere.Text = "0,00" Else Avere.Text = FormatNumber(rs.Fields(1).Value, 2)
		If IsNt(rs.Fields(2).Value) Then EuroDare.Text = "0,00" Else EuroDare.Text = FormatNumber(rs.Fields(2).Value, 2)
		If IsNt(rs.Fields(3).Value) Then EuroAvere.Text = "0,00" Else EuroAvere.Text = FormatNumber(rs.Fields(3).Value, 2)
		rs.Close()
		' The balances are taken from the formatted text, so they work on two-decimal values.
		Totale = CDbl(Dare.Text) - CDbl(Avere.Text)
		Saldo.Text = FormatNumber(Totale, 2)
		Totale_e = CDbl(EuroDare.Text) - CDbl(EuroAvere.Text)
		SaldoEuro.Text = FormatNumber(Totale_e, 2)
		Exit Sub
' The message is shown, and Resume Next then continues with the following statement, so the
' remaining boxes are still filled.
errore:
		MsgBox(Err.Description)
		Resume Next
	End Sub

	' Clears the line fields for the next line (as I_Iva's Azzera).
	Private Sub Azzera()
		Me.Cursor = Cursors.Default
		On Error Resume Next
		Nrmov.Text = ""
		Ref_Nr.Text = ""
		Descrizione.Text = ""
		' Amount boxes reset to 0,00, and the account, contact and project ids reset to 0.
		Eurodepositi.Text = "0,00"
		Europrelievi.Text = "0,00"
		ImportoDepositi.Text = "0,00"
		ImportoPrelievi.Text = "0,00"
		Saldo1.Text = "0,00"
		S_Budget.Text = "0,00"
		C_Conto = 0
		C_Contatto = 0
		C_Progetto = 0
		DcProgetto.Enabled = True
		DcProgetto.Text = ""
		DataGrid1.Visible = True
		DCBItem.Text = "Seleziona"
		' ComboBox2 is reloaded with every contact, which drops any earlier filtering.
		CaricaCB(ComboBox2, "SELECT IdContatto, NomeSocietà as NomeSocietà From contatti ORDER BY NomeSocietà", "NomeSocietà", "idcontatto")
		ComboBox2.Text = "Seleziona"
		DCIvaTrattamento.Text = "Seleziona"
		' C_traiva is cleared before VisualizzaTrattamentoIva runs.
		C_traiva = 0
		VisualizzaTrattamentoIva()
		TraIva.Text = ""
		' Clearing N_riga drops the line picked in DataGrid1_DoubleClick.
		N_riga = 0
	End Sub
End Class
