' Manages supplier debts: a double-click on a grid row loads its debt, instalment and transaction
' ids into C_Debito, C_Rata and C_transazione, and the other handlers read those values. Deleting
' a debt first copies the transaction number, site and contact from Partitadoppia into
' scadenziariochiuso for the debt, its payments and its instalment payments, and only then deletes
' it. Ctrl+D in the grid deletes with no archive step and no prompt. Enter or Tab moves input from
' DcPn through DcConPag, Descrizione, FatturaNr, DataEmissione and DataScadenza to RataNr, and the
' date boxes hold focus until Formatta_data accepts their text.
Partial Friend Class FrmFornitoriDebiti
	Inherits System.Windows.Forms.Form
	
	Public WithEvents DataGrid1 As System.Windows.Forms.DataGridView
	Public WithEvents Label21 As System.Windows.Forms.Label
	
	''' <summary>
	''' Index of the grid's current row, saved on KeyUp and DoubleClick.
	''' </summary>
	Dim PosDgv1 As Integer
	''' <summary>
	''' Index of the first visible grid row, saved together with PosDgv1.
	''' </summary>
	Dim PosStart1 As Integer
	''' <summary>
	''' Current row index, stored as a Double at the end of a double-click.
	''' </summary>
	Dim pos As Double
	''' <summary>
	''' Result flag read right after each Formatta_data call.
	''' </summary>
	Dim valida As Boolean
	
	''' <summary>
	''' Archives and then deletes the selected debt, and afterwards optionally removes its payments
	''' and unlinks its instalments. The steps run in that order so the idtransazione values are
	''' still readable when they are archived.
	''' </summary>
	Private Sub Command3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Click
		' Nothing is archived or deleted unless a debt has been loaded, for example by
		' DataGrid1_DoubleClick.
		If IsNothing.IsNt(C_Debito) Then Exit Sub
		If MsgBox(S_Sicuro, MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.Yes Then
			' rs is the shared rrcd0 object, so each query closes it before the next Open.
			Dim rs As ADODB.Recordset = rrcd0
			
			' An If is used here rather than a loop, so only the first matching debt row is
			' archived.
			sql = "select * from fornitoridebiti where iddebito = " & C_Debito
			rs.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
			' rrcd1 is opened on the whole table and closed after each block, because ADODB raises
			' an error when Open is called on a recordset that is already open.
			rrcd1.Open("scadenziariochiuso", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
			If rs.EOF = False Then
				rrcd1.AddNew()
				' Each archived field needs its own CaricaValore lookup in Partitadoppia, keyed by
				' the source row's idtransazione.
				rrcd1.Fields("numerotransazione").Value = CaricaValore("Partitadoppia", "NumeroTransazione", "idtransazione", rs.Fields("idtransazione").Value)
				rrcd1.Fields("idsede").Value = CaricaValore("Partitadoppia", "idsede", "idtransazione", rs.Fields("idtransazione").Value)
				rrcd1.Fields("idContatto").Value = CaricaValore("Partitadoppia", "idcontatto", "idtransazione", rs.Fields("idtransazione").Value)
				rrcd1.Update()
			End If
			rrcd1.Close()
			rs.Close()
			
			' Every payment row for the debt gets its own archive row.
			sql = "select * from fornitoripagamenti where iddebito = " & C_Debito
			rs.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
			rrcd1.Open("scadenziariochiuso", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
			Do While rs.EOF = False
				rrcd1.AddNew()
				rrcd1.Fields("numerotransazione").Value = CaricaValore("Partitadoppia", "NumeroTransazione", "idtransazione", rs.Fields("idtransazione").Value)
				rrcd1.Fields("idsede").Value = CaricaValore("Partitadoppia", "idsede", "idtransazione", rs.Fields("idtransazione").Value)
				rrcd1.Fields("idContatto").Value = CaricaValore("Partitadoppia", "idcontatto", "idtransazione", rs.Fields("idtransazione").Value)
				rrcd1.Update()
				rs.MoveNext()
			Loop 
			rrcd1.Close()
			rs.Close()
			
			' Instalment payments are archived the same way, one row each.
			sql = "select * from fornitoriratepagamenti where iddebito = " & C_Debito
			rs.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
			rrcd1.Open("scadenziariochiuso", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
			Do While rs.EOF = False
				rrcd1.AddNew()
				rrcd1.Fields("numerotransazione").Value = CaricaValore("Partitadoppia", "NumeroTransazione", "idtransazione", rs.Fields("idtransazione").Value)
				rrcd1.Fields("idsede").Value = CaricaValore("Partitadoppia", "idsede", "idtransazione", rs.Fields("idtransazione").Value)
				rrcd1.Fields("idContatto").Value = CaricaValore("Partitadoppia", "idcontatto", "idtransazione", rs.Fields("idtransazione").Value)
				rrcd1.Update()
				rs.MoveNext()
			Loop 
			rrcd1.Close()
			rs.Close()
			
			
			' This releases only the local reference. rrcd0 itself stays in use.
			rs = Nothing
		Else
			Exit Sub
		End If
		' The debt row is deleted only after all three archive passes are done.
		EseguiSqlComm("delete from fornitoridebiti where iddebito = " & C_Debito)
		' From here on, errors in the recalculation, resizing and prompt steps are ignored.
		On Error Resume Next
		On Error Resume Next
		Calcola_Saldi()
		Ridimensiona()
		' All five language strings are set before S_Ask() builds the second prompt.
		ITA = "Cancello anche le scadenze ed i pagamenti ?"
		ENG = "Reset debits and payments too?"
		ESP = "Reset débitos y pagos también?"
		POR = "Reset débitos e pagamentos também?"
		FRA = "Reset débits et des paiements aussi?"
		If MsgBox(S_Ask(), MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.Yes Then
			' Payments are deleted. Instalment payments are kept but unlinked by setting iddebito
			' and idrata to 0.
			EseguiSqlComm("delete from fornitoripagamenti where iddebito = " & C_Debito)
			EseguiSqlComm("Update fornitoriratepagamenti set iddebito =0, idrata = 0 where iddebito = " & C_Debito)
		End If
		Ridimensiona()
		' The form is resized before Azzera runs.
		Azzera()
	End Sub
	
	Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
		' Both selection ids are cleared before the form closes.
		Id_Fornitore = 0
		Id_Cliente = 0
		
		Me.Close()
	End Sub
	
	''' <summary>
	''' The data is saved first so that the balances and the layout reflect the stored data.
	''' </summary>
	Private Sub Command5_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command5.Click
		Salvataggio()
		Calcola_Saldi()
		Ridimensiona()
	End Sub
	
	''' <summary>
	''' F12 sets the height for new grid rows, and Ctrl+D deletes the current row's debt at once,
	''' with no prompt and no archive.
	''' </summary>
	Private Sub DataGrid1_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DataGrid1.KeyUp
		
		On Error Resume Next
		If DataGrid1 Is Nothing Then Exit Sub
		If IsNothing.IsNt(DataGrid1.Rows.Count) Then Exit Sub
		
		PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
		PosDgv1 = DataGrid1.CurrentRow.Index
		
		If eventArgs.KeyCode = System.Windows.Forms.Keys.F12 Then
			' RowTemplate affects rows created afterwards. Rows already shown keep their height.
			DataGrid1.RowTemplate.Height = 19
			Exit Sub
		End If
		
		
		' "=" binds tighter than And, so this is Control And (KeyCode = D).
		If (eventArgs.Control And eventArgs.KeyCode = System.Windows.Forms.Keys.D) Then
			sql = " delete from FornitoriDebiti where IdDebito=" & DataGrid1.Rows.Item(DataGrid1.CurrentRow.Index).Cells("idDebito").Value
			EseguiSqlComm(sql)
			' Payments are deleted before the next statement, so instalment payments whose IdRata
			' pointed to them no longer match and are removed.
			sql = " delete from fornitoripagamenti where IdDebito=" & DataGrid1.Rows.Item(DataGrid1.CurrentRow.Index).Cells("idDebito").Value
			EseguiSqlComm(sql)
			' This removes the current debt's instalment payments whose IdRata matches no
			' remaining FornitoriPagamenti Id.
			sql = " delete from Fornitoriratepagamenti where not exists (Select id from FornitoriPagamenti where Fornitoriratepagamenti.IdRata = FornitoriPagamenti.Id) and Fornitoriratepagamenti.IdDebito=" & DataGrid1.Rows.Item(DataGrid1.CurrentRow.Index).Cells("idDebito").Value
			EseguiSqlComm(sql)
			Calcola_Saldi()
		End If
		
	End Sub
	
	Private Sub DcConPag_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DcConPag.Enter
		' All the text is selected on entry, so typing replaces it.
		DcConPag.Select(0, Len(DcConPag.Text))
		
	End Sub
	
	Private Sub DcConPag_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DcConPag.KeyPress
		' Enter (13) or Tab (9) moves on only when a payment condition is set.
		If Asc(e.KeyChar) = 13 Or Asc(e.KeyChar) = 9 Then
			If Not IsNothing.IsNt(C_Pagamento) Then Descrizione.Focus()
		End If
		
	End Sub
	
	Private Sub DataEmissione_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataEmissione.Enter
		With DataEmissione
			.Select(0, Len(.Text))
		End With
	End Sub
	
	Private Sub DataEmissione_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles DataEmissione.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		
		If KeyAscii = 13 Or KeyAscii = 9 Then
			' Val_Data is written back to the box after validation, so the box shows the text as
			' Formatta_data left it.
			Val_Data = DataEmissione.Text
			Formatta_data(Val_Data, valida)
			If valida = False Then
				DataEmissione.SelectionStart = 0
				DataEmissione.SelectionLength = Len(DataEmissione.Text)
				DataEmissione.Focus()
				
			Else
				DataEmissione.Text = Val_Data
				DataScadenza.Focus()
			End If
		End If
		' KeyAscii is not changed above, so the key passes through unchanged. Handled is set only
		' for a zero character.
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	
	Private Sub DataGrid1_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataGrid1.DoubleClick
		' Guarded before On Error, so an error here is not suppressed.
		If IsNothing.IsNt(DataGrid1.Rows.Count) Then Exit Sub
		
		On Error Resume Next
		
		PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
		PosDgv1 = DataGrid1.CurrentRow.Index
		
		If Not IsNothing.IsNt(DataGrid1.Rows.Item(DataGrid1.CurrentRow.Index).Cells("idDebito").Value) Then
			
			'error correction: sometimes error here in passing values to variables
			On Error Resume Next
			' The ids are zeroed first, so a cell read that fails under Resume Next leaves 0
			' rather than the previous row's id.
			C_Rata = 0
			C_Debito = 0
			If Not IsNothing.IsNt(DataGrid1.Rows.Item(DataGrid1.CurrentRow.Index).Cells("idDebito").Value) Then
				
				C_Rata = DataGrid1.Rows.Item(DataGrid1.CurrentRow.Index).Cells("idRate").Value
				C_Debito = DataGrid1.Rows.Item(DataGrid1.CurrentRow.Index).Cells("idDebito").Value
				C_transazione = DataGrid1.Rows.Item(DataGrid1.CurrentRow.Index).Cells("idtransazione").Value
				Visualizza()
			End If
		Else
			' Double-clicking a row without an idDebito clears and relays out the form.
			Azzera()
			Ridimensiona()
		End If
		pos = DataGrid1.CurrentRow.Index
		
	End Sub
	
	Private Sub DataScadenza_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataScadenza.Enter
		With DataScadenza
			.Select(0, Len(.Text))
		End With
	End Sub
	
	Private Sub DataScadenza_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles DataScadenza.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		
		' Same validation as DataEmissione. Input moves on to RataNr.
		If KeyAscii = 13 Or KeyAscii = 9 Then
			Val_Data = DataScadenza.Text
			Formatta_data(Val_Data, valida)
			If valida = False Then
				DataScadenza.SelectionStart = 0
				DataScadenza.SelectionLength = Len(DataScadenza.Text)
				DataScadenza.Focus()
				
			Else
				DataScadenza.Text = Val_Data
				RataNr.Focus()
			End If
		End If
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	
	Private Sub DcPn_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DcPn.Enter
		With DcPn
			DcPn.Select(0, Len(DcPn.Text))
		End With
	End Sub
	
	''' <summary>
	''' Loads the fields for the chosen transaction. Example: if Partitadoppia has no IDpagamento
	''' for the transaction, the supplier's default from contatti (keyed by Id_Fornitore) is used.
	''' </summary>
	Private Sub DcPn_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DcPn.SelectionChangeCommitted
		If DcPn.SelectedValue Is Nothing Then Exit Sub
		On Error Resume Next
		C_transazione = DcPn.SelectedValue
		DcPn.Text = DcPn.GetItemText(DcPn.SelectedItem)
		
		If Not IsNothing.IsNt(C_transazione) Then
			' The lookup runs twice, once to test it and once to assign it. If no debt matches,
			' C_Debito keeps its earlier value, and the invoice number and date below are read for
			' that debt.
			If Not IsNothing.IsNt(CaricaValore("FornitoriDebiti", "IDDEBITO", "IDTRANSAZIONE", C_transazione)) Then
				C_Debito = CaricaValore("FornitoriDebiti", "IDDEBITO", "IDTRANSAZIONE", C_transazione)
			End If
			
			' The fallbacks apply only while C_Pagamento is empty, so a value that is already set
			' is kept.
			If IsNothing.IsNt(C_Pagamento) Then C_Pagamento = CaricaValore("Partitadoppia", "IDpagamento", "IDTRANSAZIONE", C_transazione)
			If IsNothing.IsNt(C_Pagamento) Then C_Pagamento = CaricaValore("contatti", "IDpagamento", "IDcontatto", Id_Fornitore)
			DcConPag.Text = CaricaValore("condizionipagamento", "descrizione", "Idpagamento", C_Pagamento)
			Descrizione.Text = CaricaValore("Partitadoppia", "DESCRIPTION", "IDTRANSAZIONE", C_transazione)
			FatturaNr.Text = CaricaValore("FornitoriDebiti", "NumeroFattura", "IdDebito", C_Debito)
			DataEmissione.Text = CaricaValore("FornitoriDebiti", "DataEmissione", "IdDebito", C_Debito)
		End If
		DcConPag.Focus()
	End Sub
	
	''' <summary>
	''' Enter repeats the load for the last committed C_transazione, not for the typed text. Tab is
	''' not handled here.
	''' </summary>
	Private Sub DcPn_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DcPn.KeyPress
		If Asc(e.KeyChar) = 13 Then
			On Error Resume Next
			If Not IsNothing.IsNt(C_transazione) Then
				If Not IsNothing.IsNt(CaricaValore("FornitoriDebiti", "IDDEBITO", "IDTRANSAZIONE", C_transazione)) Then
					C_Debito = CaricaValore("FornitoriDebiti", "IDDEBITO", "IDTRANSAZIONE", C_transazione)
				End If
				
				If IsNothing.IsNt(C_Pagamento) Then C_Pagamento = CaricaValore("Partitadoppia", "IDpagamento", "IDTRANSAZIONE", C_transazione)
				If IsNothing.IsNt(C_Pagamento) Then C_Pagamento = CaricaValore("contatti", "IDpagamento", "IDcontatto", Id_Fornitore)
				DcConPag.Text = CaricaValore("condizionipagamento", "descrizione", "Idpagamento", C_Pagamento)
				Descrizione.Text = CaricaValore("Partitadoppia", "DESCRIPTION", "IDTRANSAZIONE", C_transazione)
				FatturaNr.Text = CaricaValore("FornitoriDebiti", "NumeroFattura", "IdDebito", C_Debito)
				DataEmissione.Text = CaricaValore("FornitoriDebiti", "DataEmissione", "IdDebito", C_Debito)
				DcConPag.Focus()
			End If
		End If
	End Sub
	
	Private Sub Descrizione_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Descrizione.Enter
		With Descrizione
			.Select(0, Len(.Text))
		End With
	End Sub
	
	Private Sub Descrizione_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Descrizione.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		
		' Input moves from the description to the invoice number.
		If KeyAscii = 13 Or KeyAscii = 9 Then
			FatturaNr.Focus()
		End If
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	
	Private Sub FatturaNr_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles FatturaNr.Enter
		With FatturaNr
			.Select(0, Len(.Text))
		End With
	End Sub
	
	Private Sub FatturaNr_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles FatturaNr.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		
		' Input moves from the invoice number to the issue date.
		If KeyAscii = 13 Or KeyAscii = 9 Then
			DataEmissione.Focus()
		End If
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	
	Private Sub FrmFornitoriDebiti_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Resize
		On Error Resume Next
		' The grid keeps a 29-pixel margin. Example: on an 800×600 form with the grid top at 100,
		' the grid is 771 wide and 432 high.
		DataGrid1.Width = Me.Width - 29
		Label21.Width = Me.Width
		Label21.SetBounds(0, 0, Me.Width, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y Or Windows.Forms.BoundsSpecified.Width)
		DataGrid1.Width = Me.Width - 29
		DataGrid1.Height = Me.Height - DataGrid1.Top - 68
		Label21.Width = Me.Width
		Label21.SetBounds(0, 0, Me.Width, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y Or Windows.Forms.BoundsSpecified.Width)
		Ridimensiona()
		
	End Sub
End Class
