' Backs a correction form for fixed assets: it loads one asset row from the cespiti table into the
' form's controls, fills lookup texts through CaricaValore and recomputes the amount and its euro
' value. Class-level fields (N_riga, N_transizione, Sede_Passaggio and the C_ codes) carry state
' between showing a grid row, showing the asset and the two buttons. Command1 deletes the
' depreciation entry that VisualizzaAmm last took from DataGrid1, and Command2 checks the required
' fields, may register a journal entry, then saves.
Imports ADODB

Partial Friend Class CespitiCorrezione
	Inherits System.Windows.Forms.Form
	
	'****************************************************************************
	' Routine per la visualizzazione nei TextBox relativi agli ammortamenti
	'****************************************************************************
	Private Sub VisualizzaAmm()
		
		' Every value here comes from the grid's current row, so a row must be selected when this
		' runs; N_riga is the key Command1 uses for a direct delete.
		N_riga = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("IdNum").Value
		
		DataAmm.Text = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("dataTransazione").Value
		Inizio.Text = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("DataInizio").Value
		Fine.Text = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("DataFine").Value
		' FormatNumber keeps two decimals, so a residual of 1234.5 shows as 1234.50 with grouping
		' per regional settings.
		ImportoAmm.Text = FormatNumber((DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("residuoanno").Value), 2)
		EuroAmm.Text = FormatNumber((DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("residuoannoeuro").Value), 2)
		' These row-level accounts overwrite C_ContoFondoAmm, which Visualizza first sets to the
		' asset's own fund account.
		C_ContoFondoAmm = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("idfondo").Value
		C_ContoQuotaAmm = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("idcquota").Value
		' N_transizione and Sede_Passaggio later decide whether Command1 deletes through the
		' journal transaction or directly.
		N_transizione = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("numerotransazione").Value ' numero della transazione
		Sede_Passaggio = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("idsede").Value
		
		' Runs after the account codes above are stored, so it sees this row's values.
		Call CaricaDcBItemAmmortamento()
		
	End Sub
	'****************************************************************************
	' Visualizza i dati estratti dalla query
	'****************************************************************************
	Private Sub Visualizza()
		Dim rs As ADODB.Recordset
		Dim Xdate As Date
		Dim PValuta As Decimal
		
		On Error GoTo Errore_Visualizza
		
		' Reuses the recordset object rrcd1 and opens it with a keyset cursor and pessimistic lock
		' on the single asset matching Id_Cespite.
		rs = rrcd1
		rs.Open("select * from cespiti where idcespite = " & Id_Cespite, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
		
		' While copying fields, any failed conversion is skipped and the control keeps its
		' previous text; the error handler comes back on before AreaAttivita is read.
		On Error Resume Next
		
		N_pn.Text = rs.Fields("numerotransazione").Value
		DataTransazione.Text = rs.Fields("dataTransazione").Value
		' Adding 0 coerces the text to a number; a positive transaction number takes the row's
		' sede, anything else resets Sede_Passaggio to 0.
		If N_pn.Text + 0 > 0 Then
			Sede_Passaggio = rs.Fields("idsede").Value
		Else
			Sede_Passaggio = 0
		End If
		
		' risale alla fattura
		C_Stato = rs.Fields("idorigine").Value
		DataInProcedura.Text = rs.Fields("DataInizioProcedura").Value
		DataAcquisto.Text = rs.Fields("DataAcquisto").Value
		DataInstallazione.Text = rs.Fields("DataInstallazione").Value
		NumeroFattura.Text = rs.Fields("NumeroFattura").Value
		C_Progetto = rs.Fields("idprogetto").Value
		C_Contatto = rs.Fields("idContatto").Value
		Marca.Text = rs.Fields("Marca").Value
		Descrizione.Text = rs.Fields("descrizione").Value
		C_Valuta = rs.Fields("IdValuta").Value
		Prezzo.Text = FormatNumber(rs.Fields("PrezzoUnitario").Value, 2)
		Quantita.Text = FormatNumber(rs.Fields("quantità").Value, 2)
		QuotaAmm.Text = FormatNumber(rs.Fields("QuotaAmm").Value, 2)
		QuotaAmmAcc.Text = FormatNumber(rs.Fields("QuotaAmmAcc").Value, 2)
		C_ContoFondo = rs.Fields("idfondo").Value
		C_ContoFondoAmm = C_ContoFondo
		C_ContoQuota = rs.Fields("idcquota").Value
		
		C_Conto = rs.Fields("idGruppo").Value
		C_Conservazione = rs.Fields("idcondizioni").Value
		Titolo.Text = rs.Fields("Titolo").Value
		
		' cerca le info sul risparmio: importo e controvalore in euro
		Importo.Text = FormatNumber(rs.Fields("importo").Value, 2, TriState.False)
		Euro.Text = FormatNumber(rs.Fields("Euro").Value, 2, TriState.False)
		On Error GoTo Errore_Visualizza
		' AreaAttivita is checked for null because errors now go to the handler instead of being
		' skipped.
		If Not IsDBNull(rs.Fields("AreaAttivita").Value) Then
			DCAreaAttivita.Text = rs.Fields("AreaAttivita").Value
			C_Area = DCAreaAttivita.Text
		End If
		C_TipoAcq = rs.Fields("IdTipo").Value
		C_Procedura = rs.Fields("IdProcedura").Value
		
		' The recordset is closed before the CaricaValore lookups run.
		rs.Close()
		rs = Nothing
		
		DCContatti.Text = CaricaValore("contatti", "nomesocietà", "idcontatto", C_Contatto)
		DCStato.Text = CaricaValore("Stati", "DescStato", "idStato", C_Stato)
		DCConservazione.Text = CaricaValore("CespitiConservazione", "Descrizione", "ID", C_Conservazione)
		DcProgettoL.Text = CaricaValore("progetti", "titolobreve", "id", C_Progetto)
		' The option buttons only change the order of the combined display text: Option10 puts
		' BudgetItem before Dettagli and contoreport before nomeconto, the other cases reverse
		' both.
		If Option10.Checked Then
			DCBItem.Text = CaricaValore("GruppiCoge", "BudgetItem + ' ' + Dettagli", "idGruppo", C_Conto)
			DcBItemFondo.Text = CaricaValore("GruppiCoge", "BudgetItem + ' ' + Dettagli", "idGruppo", C_ContoFondo)
			DcBItemQuota.Text = CaricaValore("conti", "CONVERT(nchar(4),ANNO, 112)+ ' ' + contoreport + ' ' + nomeconto", "idconto", C_ContoQuota)
		Else
			If Option11.Checked Then
				DCBItem.Text = CaricaValore("GruppiCoge", "Dettagli + ' ' + BudgetItem", "idGruppo", C_Conto)
				DcBItemFondo.Text = CaricaValore("GruppiCoge", "Dettagli + ' ' + BudgetItem", "idGruppo", C_ContoFondo)
				DcBItemQuota.Text = CaricaValore("conti", "CONVERT(nchar(4),ANNO, 112)+ ' ' + nomeconto + ' ' + contoreport", "idconto", C_ContoQuota)
			Else
				DCBItem.Text = CaricaValore("GruppiCoge", "Dettagli + ' ' + BudgetItem", "idGruppo", C_Conto)
				DcBItemFondo.Text = CaricaValore("GruppiCoge", "Dettagli + ' ' + BudgetItem", "idGruppo", C_ContoFondo)
				DcBItemQuota.Text = CaricaValore("conti", "CONVERT(nchar(4),ANNO, 112)+ ' ' + nomeconto + ' ' + contoreport", "idconto", C_ContoQuota)
			End If
		End If
		DCValute.Text = CaricaValore("valute", "descrizione", "id", C_Valuta)
		
		' Importo is rebuilt from price times quantity, e.g. 12.50 × 4 gives 50.00; with currency
		' 1001 the euro value equals it, otherwise Cambio() supplies it.
		If Not IsNt(Prezzo.Text) And Not IsNt(Quantita.Text) Then
			PValuta = (Prezzo.Text + 0) * (Quantita.Text + 0)
			Importo.Text = FormatNumber(PValuta, 2, TriState.False)
			If C_Valuta = 1001 Then
				Euro.Text = FormatNumber(PValuta, 2, TriState.False)
			Else
				Euro.Text = FormatNumber(Cambio(), 2, TriState.False)
			End If
		End If
		
		' The first non-empty date wins, in the order procedure start, transaction, installation,
		' purchase; DateSerial rebuilds it from year, month and day.
		If Not IsNt(Euro.Text) Then
			If Not IsNt(DataInProcedura.Text) Then
				Xdate = DateSerial(Year(CDate(DataInProcedura.Text)), Month(CDate(DataInProcedura.Text)), DateAndTime.Day(CDate(DataInProcedura.Text)))
			ElseIf Not IsNt(DataTransazione.Text) Then 
				Xdate = DateSerial(Year(CDate(DataTransazione.Text)), Month(CDate(DataTransazione.Text)), DateAndTime.Day(CDate(DataTransazione.Text)))
			ElseIf Not IsNt(DataInstallazione.Text) Then 
				Xdate = DateSerial(Year(CDate(DataInstallazione.Text)), Month(CDate(DataInstallazione.Text)), DateAndTime.Day(CDate(DataInstallazione.Text)))
			ElseIf Not IsNt(DataAcquisto.Text) Then 
				Xdate = DateSerial(Year(CDate(DataAcquisto.Text)), Month(CDate(DataAcquisto.Text)), DateAndTime.Day(CDate(DataAcquisto.Text)))
			End If
			
			' cerca nella tabella e valorizza in automatico: tipo bene, procedura di acquisto
		End If
		DCTipoAcq.Text = CaricaValore("CespitiTipoBene", "Descrizione", "ID", C_TipoAcq)
		DcProcAcq.Text = CaricaValore("CespitiProceduraAcquisti", "Descrizione", "ID", C_Procedura)
		
		' With no procedure code the combo shows an error text instead of a description.
		If Not IsNt(C_Procedura) Then
			DcProcAcq.Text = CaricaValore("CespitiProceduraAcquisti", "Descrizione", "ID", C_Procedura)
		Else
			DcProcAcq.Text = "Parametri valore, Valuta o data errati"
		End If
		Exit Sub
		
' Resume Next continues after the failing statement, so the display completes as far as it can
' after the message.
Errore_Visualizza: 
		MsgBox(Err.Description)
		Resume Next
	End Sub
	'****************************************************************************
	' Routine per l'archiviazione nella tabella "Ammortamenti"
	'****************************************************************************
	Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
		' Any of the three values set by VisualizzaAmm being empty stops the delete silently.
		If IsNt(N_riga) Then
			Exit Sub
		End If
		If IsNt(N_transizione) Then
			Exit Sub
		End If
		If IsNt(Sede_Passaggio) Then
			Exit Sub
		End If
		' A positive transaction number removes the entry through CancellaPn by number and sede;
		' otherwise the depreciation row is deleted directly by IdNum.
		If N_transizione > 0 Then
			Call CancellaPn(N_transizione, Sede_Passaggio)
		Else
			Call EseguiSqlComm("delete from cespitiammortamenti where IdNum=" & N_riga)
		End If
		' Called after either delete path.
		Ridimensiona()
	End Sub
	'****************************************************************************
	' Routine per l'aggiornamento nella tabella dei cespiti
	'****************************************************************************
	Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
		Dim XDataCalcolo As Date
		Dim PValuta As Decimal
		' The chain focuses the first empty required field and does nothing else, so its order
		' decides which control gets focus.
		If IsNt(Descrizione.Text) Then
			Descrizione.Focus()
		ElseIf IsNt(Titolo.Text) Then 
			Titolo.Focus()
		ElseIf IsNt(Marca.Text) Then 
			Marca.Focus()
		ElseIf IsNt(C_Stato) Then 
			DCStato.Focus()
		ElseIf IsNt(C_Valuta) Then 
			DCValute.Focus()
		ElseIf IsNt(Quantita.Text) Then 
			Quantita.Focus()
		ElseIf IsNt(C_Progetto) Then 
			DcProgettoL.Focus()
		ElseIf IsNt(Prezzo.Text) Then 
			Prezzo.Focus()
		ElseIf IsNt(QuotaAmm.Text) Then 
			QuotaAmm.Focus()
		ElseIf IsNt(C_Conto) Then 
			DCBItem.Focus()
		ElseIf IsNt(C_ContoFondo) Then 
			DcBItemFondo.Focus()
		ElseIf IsNt(C_ContoQuota) Then 
			DcBItemQuota.Focus()
		ElseIf IsNt(C_Conservazione) Then 
			DCConservazione.Focus()
		Else
			' CONTROLLO VALUTA IN MONETA DI CONTO
			PValuta = (Prezzo.Text + 0) * (Quantita.Text + 0)
			Importo.Text = FormatNumber(PValuta, 2, TriState.False)
			If C_Valuta = 1001 Then
				Euro.Text = FormatNumber(PValuta, 2, TriState.False)
			Else
				Euro.Text = FormatNumber(Cambio(), 2, TriState.False)
			End If
			' Picks the calculation date with the same priority as Visualizza.
			If Not IsNt(Euro.Text) Then
				If Not IsNt(DataInProcedura.Text) Then
					XDataCalcolo = DateSerial(Year(CDate(DataInProcedura.Text)), Month(CDate(DataInProcedura.Text)), DateAndTime.Day(CDate(DataInProcedura.Text)))
				ElseIf Not IsNt(DataTransazione.Text) Then 
					XDataCalcolo = DateSerial(Year(CDate(DataTransazione.Text)), Month(CDate(DataTransazione.Text)), DateAndTime.Day(CDate(DataTransazione.Text)))
				ElseIf Not IsNt(DataInstallazione.Text) Then 
					XDataCalcolo = DateSerial(Year(CDate(DataInstallazione.Text)), Month(CDate(DataInstallazione.Text)), DateAndTime.Day(CDate(DataInstallazione.Text)))
				ElseIf Not IsNt(DataAcquisto.Text) Then 
					XDataCalcolo = DateSerial(Year(CDate(DataAcquisto.Text)), Month(CDate(DataAcquisto.Text)), DateAndTime.Day(CDate(DataAcquisto.Text)))
				End If
			End If
			' cerca nella tabella e valorizza in automatico: tipo bene, procedura di acquisto
			If Not IsNt(C_Procedura) Then
				DcProcAcq.Text = CaricaValore("CespitiProceduraAcquisti", "Descrizione", "ID", C_Procedura)
			Else
				DcProcAcq.Text = "Parametri valore, Valuta o data errati"
			End If
			' A negative journal number asks the user before registering; answering No skips
			' Registra_PN but still reaches the save below.
			If N_pn.Text + 0 < 0 Then
				If MsgBox(S_SalvoPn, vbQuestion + vbYesNo) = vbYes Then
					If IsNt(C_Conto) Then
						DcProgettoL.Focus()
						Exit Sub
					ElseIf IsNt(C_Contatto) Then 
						DcProgettoL.Focus()
						Exit Sub
					ElseIf IsNt(Euro) Then 
						Prezzo.Focus()
						Exit Sub
					ElseIf DataTransazione.Text <= LaDataDef Then 
						DataTransazione.Focus()
						Exit Sub
					Else
						Call Registra_PN()
					End If
				End If
			ElseIf DataTransazione.Text <= LaDataDef Then 
				DataTransazione.Focus()
				Exit Sub
			ElseIf IsNt(C_Conto) Then 
				DcProgettoL.Focus()
				Exit Sub
			ElseIf IsNt(C_Contatto) Then 
				DcProgettoL.Focus()
				Exit Sub
			ElseIf IsNt(Euro) Then 
				Prezzo.Focus()
				Exit Sub
			Else
				Call Registra_PN()
			End If
			' Reached only when no check exited early, so the procedure check and Salvataggio
			' follow either a registration or a declined prompt.
			VeriricaProcedura(C_ProceduraO, C_TipoAcq, C_Area, Euro.Text)
			Call Salvataggio()
		End If
	End Sub
End Class
