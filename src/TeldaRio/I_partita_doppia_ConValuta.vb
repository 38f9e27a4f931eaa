' Double-entry journal form with currency: the user types a date, invoice number and invoice date,
' then an account (DCBItem) or a project (DcProgetto), a contact (DataCombo2), a description, a
' currency (DataCombo3) and amounts, and the lines build up in the per-machine table "templgg" &
' NomePc shown in DataGrid1. Focus moves along that chain through the KeyPress and
' SelectionChangeCommitted handlers, which share the selection variables C_Conto, C_Contatto,
' C_Progetto and C_Valuta. Command1 checks the balances and the date, takes a new movement number,
' stamps it on the temporary rows and registers them. It then gives the new rows transaction ids,
' updates the schedules and empties the temporary table for the next entry.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Partial Friend Class I_partita_doppia_ConValuta
	Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
#End Region 
	
	''' <summary>
	''' Sets ScadenziarioYN from the check box on every click, so the flag always follows the box's
	''' state.
	''' </summary>
	Private Sub Check1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Check1.Click
		If Check1.CheckState = System.Windows.Forms.CheckState.Checked Then
			ScadenziarioYN = True
		Else
			ScadenziarioYN = False
		End If
		
	End Sub
	
	Private Sub DCBItem_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DCBItem.KeyUp
		' The Delete key drops the chosen account: C_Conto goes to 0 and the combo text is
		' cleared.
		If e.KeyValue = System.Windows.Forms.Keys.Delete Then
			C_Conto = 0
			DCBItem.Text = ""
		Else
			' ok
		End If
	End Sub
	
	Private Sub DCBitem_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DCBItem.SelectionChangeCommitted
		' A commit with no selected item leaves C_Conto as it was.
		If DCBItem.SelectedValue Is Nothing Then
			Exit Sub
		Else
			C_Conto = DCBItem.SelectedValue
		End If
		DCBItem.Text = DCBItem.GetItemText(DCBItem.SelectedItem)
		
		If IsNothing.IsNt(C_Conto) Then
			Exit Sub
		End If

		' Any error here shows its message, and Resume Next carries on with the following
		' statement, so focus may still move on.
		On Error GoTo e
		' With RadioButton1 checked, IdContoLeggi decides the next field. When it returns False,
		' the contact is reset to 0 and focus goes to the description. Otherwise the contact combo
		' is enabled and gets focus. With the radio unchecked, focus goes straight to the
		' description.
		If RadioButton1.Checked = True Then
			'cliente

			If Not IsNothing.IsNt(C_Conto) Then
				If Funzioni_leggi_conto_fornitori.IdContoLeggi(C_Conto) = False Then
					C_Contatto = 0
					Descrizione.Enabled = True

					Descrizione.Focus()
					Exit Sub
				Else
					DataCombo2.Enabled = True

					DataCombo2.Focus()
				End If
			End If
		Else
			Descrizione.Enabled = True

			Descrizione.Focus()
		End If
		Exit Sub
e: 
		MsgBox(Err.Description)
		Resume Next
	End Sub

	Private Sub DCBitem_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DCBItem.Enter

		On Error Resume Next

		' The account list is loaded only once Data holds a valid date; otherwise focus is sent
		' back to Data, so no account can be picked before a date.
		If IsDate(Data.Text) = False Then
			Data.Focus()
			Exit Sub
		Else
			Call CaricaDcBitem()
			DCBItem.Select(0, VB.Len(DCBItem.Text))

		End If
	End Sub
	
	Private Sub DCBitem_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DCBItem.KeyPress
		
		' Enter (13) or Tab (9) follows the same branching as the selection commit, except that
		' with no account chosen focus jumps to the contact combo.
		If Asc(e.KeyChar) = 13 Or Asc(e.KeyChar) = 9 Then
			
			If IsNothing.IsNt(C_Conto) Then
				DataCombo2.Focus()
				Exit Sub
			End If
			
			If RadioButton1.Checked = True Then
				
				If Not IsNothing.IsNt(C_Conto) Then
					If Funzioni_leggi_conto_fornitori.IdContoLeggi(C_Conto) = False Then
						C_Contatto = 0
						Descrizione.Enabled = True
						
						Descrizione.Focus()
						Exit Sub
					Else
						DataCombo2.Enabled = True
						
						DataCombo2.Focus()
					End If
				End If
			Else
				Descrizione.Enabled = True
				
				Descrizione.Focus()
			End If
		End If
		
	End Sub
	
	
	Private Sub DcProgetto_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DcProgetto.SelectionChangeCommitted

		If DcProgetto.SelectedValue Is Nothing Then
			Exit Sub
		Else
			C_Progetto = DcProgetto.SelectedValue
		End If
		DcProgetto.Text = DcProgetto.GetItemText(DcProgetto.SelectedItem)

		' When no currency is set yet, C_Valuta falls back to the value 1001 before its
		' description is shown.
		If IsNothing.IsNt(C_Valuta) Then C_Valuta = 1001

		' Both combo texts are re-read by id from the valute and progetti tables, so the shown
		' text matches the stored row.
		DataCombo3.text = CaricaValoriControlli.CaricaValore("valute", "descrizione", "id", C_Valuta)

		DcProgetto.text = CaricaValoriControlli.CaricaValore("progetti", "titolobreve", "id", C_Progetto)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.DCBItem.Focus()

	End Sub
	
	Private Sub DcProgetto_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DcProgetto.KeyPress
		If Asc(e.KeyChar) = 13 Or Asc(e.KeyChar) = 9 Then
			' Only acts when a project is chosen and RadioButton1 is unchecked; And evaluates both
			' sides.
			If Not IsNothing.IsNt(C_Progetto) And RadioButton1.Checked = False Then
				If IsNothing.IsNt(C_Valuta) Then C_Valuta = 1001
				
				DataCombo3.Text = CaricaValoriControlli.CaricaValore("valute", "descrizione", "id", C_Valuta)
                Me.Cursor = System.Windows.Forms.Cursors.Default

                Me.DCBItem.Focus()
			End If
		End If
	End Sub
	
	Private Sub DcProgetto_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DcProgetto.Leave
		
		' The account list is reloaded each time focus leaves the project combo.
		Call CaricaDcBitem()
		
	End Sub

	Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
		Dim NrMovimento As Double
		Dim SaldoVerifica As Decimal
		' Until the handler changes below, failing statements are skipped. If the grid is empty,
		' selecting Rows(0) fails silently, and the count check then ends the click.
		On Error Resume Next
		Ridimensiona()
		DataGrid1.Rows(0).Selected = True
		If IsNothing.IsNt(DataGrid1.Rows.Count) Then
			On Error Resume Next
			Me.Cursor = System.Windows.Forms.Cursors.Default
			Exit Sub
		End If
		
		Calcola_balance()
		' When both euro totals are empty there is nothing to save.
		If IsNothing.IsNt(Eurodare.Text) And IsNothing.IsNt(Euroavere.Text) Then
			Exit Sub
		End If
		' The entry is refused when neither the euro nor the currency balance is empty; the euro
		' balance alone is checked below, as the currency balance adds up different currencies.
		If Not IsNothing.IsNt(saldoeuro.Text) And Not IsNothing.IsNt(saldo.Text) Then
			MsgBox(S_WrongBalance)
			Me.Cursor = System.Windows.Forms.Cursors.Default
			Exit Sub
		End If
		' With Check3 checked, a deposit or withdrawal amount in currency that has no euro amount
		' beside it is refused.
		If (Check3.CheckState = System.Windows.Forms.CheckState.Checked) Then
			If Not IsNothing.IsNt(ImportoDepositi.Text) And IsNothing.IsNt(Eurodepositi.Text) Then
				MsgBox(S_WrongBalance)
				Me.Cursor = System.Windows.Forms.Cursors.Default
				Exit Sub
			End If
			
			If Not IsNothing.IsNt(ImportoPrelievi.Text) And IsNothing.IsNt(Europrelievi.Text) Then
				MsgBox(S_WrongBalance)
				Me.Cursor = System.Windows.Forms.Cursors.Default
				Exit Sub
			End If

		End If
		' From here on any failing statement jumps to L1, which shows the error and resumes at L0,
		' so the remaining save steps are skipped.
		On Error GoTo L1
		
		' saldoeuro must be numeric before CDec converts it.
		If Not VB.IsNumeric(saldoeuro.Text) Then
			MsgBox(S_WrongBalance, MsgBoxStyle.Critical)
			Data.Focus()
			Exit Sub
		End If

		If Not IsDate(Data.Text) Then
			Data.Focus()
			Me.Cursor = System.Windows.Forms.Cursors.Default
			Exit Sub
		End If

		' A date earlier than the one returned by F_DataEsercizio is refused.
		If CDate(Data.Text) < Funzioni_datadefinitiva.F_DataEsercizio() Then
			MsgBox(S_WrongDate, MsgBoxStyle.Critical)
			Data.Focus()
			Me.Cursor = System.Windows.Forms.Cursors.Default
			Exit Sub
		End If
		' The euro balance must be exactly zero: for example, 100,00 debit against 99,99 credit
		' leaves 0,01 and the entry is refused.
		SaldoVerifica = CDec(saldoeuro.Text)
		If SaldoVerifica <> 0 Then
			MsgBox(S_WrongBalance)
			Me.Cursor = System.Windows.Forms.Cursors.Default
			Exit Sub
		Else
			' The number in NrMovimento after AggiornaProgressivoPrimaNota is shown in Nrmov and
			' written into every temporary row before RegistraPnNew runs, so the registered lines
			' carry it.
			AggiornaProgressivoPrimaNota(NrMovimento)
			Nrmov.Text = CStr(NrMovimento)

			sql = "UPDATE templgg" & NomePc & " set NumeroTransazione = " & NrMovimento
			cn.Execute(sql)
			
			RegistraPnNew()


            ' Rows still lacking a transaction id get IdNum * 1000 + the site id; for example,
            ' IdNum 42 at site 3 gives 42003. Rows that already have an id are left alone.
            sql = "UPDATE partitadoppia set IdTransazione = IdNum *1000 + " & Variabili.Id_sedeglobale & " where idtransazione is null"
            cn.Execute(sql)
            ' Schedules are updated only after the ids exist, using the same movement number and
            ' site.
            CalcolaScadenze.AggiornaScadenziari(NrMovimento, Variabili.Id_sedeglobale, False)
			Me.Cursor = System.Windows.Forms.Cursors.Default
			' The temporary table is emptied and every total reset. C_Valuta goes back to 0, so
			' the next entry starts with no currency.
			Elimina_tmp()
			Prepara_inserimento()

			Euroavere.Text = "0,00"
			Eurodare.Text = "0,00"
			Dare.Text = "0,00"
			avere.Text = "0,00"
			saldo.Text = "0,00"
			saldoeuro.Text = "0,00"
			Ref_Nr.Text = ""
			C_Valuta = 0
			Visualizza_Valuta()
			NumeroFattura.Text = ""
			DataFattura.Text = ""
' Reached both at the end of a successful save and from the error handler.
L0: 
			Me.Cursor = System.Windows.Forms.Cursors.Default
			Data.Focus()

			Exit Sub
		End If
' Reached only through On Error GoTo L1. The message is shown and the remaining save steps are
' skipped.
L1: 
		MsgBox(Err.Description)
		Resume L0

		
	End Sub

	Private Sub Elimina_tmp()
		
		On Error Resume Next
		
		' Deletes all rows of this machine's temporary table, refreshes the grid and zeroes the
		' debit, credit and balance fields.
		sql = "delete  from templgg" & NomePc
		
		Call EseguiSqlComm(sql)
		Ridimensiona()
		
		Dare.Text = "0,00"
		avere.Text = "0,00"
		saldoeuro.Text = "0,00"
		Saldo1.Text = "0,00"
		S_budget.Text = "0,00"
		
	End Sub
	
	Private Sub Command3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Click
		'cancella riga
		
		If MsgBox(S_SicuroCancella, MsgBoxStyle.YesNo Or MsgBoxStyle.Question) <> MsgBoxResult.Yes Then
			Exit Sub
		End If
		If Not IsNothing.IsNt(DataGrid1.Rows.Count) Then
			On Error Resume Next
			' The scroll position and current row index are kept in PosStart1 and PosDgv1 before
			' the row is deleted.
			PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
			PosDgv1 = 0
            PosDgv1 = DataGrid1.CurrentRow.Index
			
			' Only the row whose IDNum is in the first cell of the current grid row is
			' deleted.
			sql = "delete  from templgg" & NomePc & " where IDNum=" & DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells(0).Value
			Call EseguiSqlComm(sql)
			
			On Error Resume Next
			Ridimensiona()
			Call Calcola_balance()
			' After the deletion, if both balances are zero and some debit or euro credit remains,
			' the user is asked whether to save. A reply of 6 is MsgBoxResult.Yes, and Command1
			' then runs its full checks and save. If the balances are not zero,
			' Prepara_inserimento readies another line. If both are zero and nothing remains,
			' nothing happens.
			If CDbl(saldoeuro.Text) = 0 And CDbl(saldo.Text) = 0 Then
                ' responso 6 :si
                If CDbl(Dare.Text) > 0 Or CDbl(Euroavere.Text) > 0 Then
                    Risposta = MsgBox(S_SalvoPn, MsgBoxStyle.YesNo Or MsgBoxStyle.Question)
                    If Risposta = CStr(6) Then
                        Me.Cursor = System.Windows.Forms.Cursors.Default
                        Call Command1_Click(Command1, New System.EventArgs())
                        Prepara_inserimento()
                        Me.Cursor = System.Windows.Forms.Cursors.Default
                    End If

                End If

            Else
				Call Prepara_inserimento()
			End If
			

		End If
		
		
	End Sub
	
	Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
		On Error Resume Next
		
		Me.Close()
	End Sub
	
	Private Sub Data_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Data.Enter
		With Data
			.Select(0, VB.Len(.Text))
		End With
	End Sub

	''' <summary>
	''' Enter runs Formatta_data on the typed text, which yields the formatted date and the dataok
	''' flag. An invalid date is selected whole for retyping. A valid one must also pass
	''' DataDefinitivaLeggi, or the wrong-date message is shown.
	''' </summary>
	Private Sub Data_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Data.KeyPress
		'************************* DATA ******************************
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		Dim DataInserimento As String
		Dim dataok As Boolean
		If KeyAscii = 13 Then
			
			DataInserimento = Data.Text
			Call Formatta_data(DataInserimento, dataok)
			If Not dataok Then
				With Data
					.Select(0, VB.Len(.Text))
				End With
				Exit Sub
			Else
				Data.Text = DataInserimento

				If DataDefinitivaLeggi(CDate(Data.Text)) Then
					NumeroFattura.Focus()
				Else
					MsgBox(S_WrongDate, MsgBoxStyle.Critical)
					Data.Focus()
				End If
			End If
		End If

		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If


	End Sub
	
	Private Sub Descrizione_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Descrizione.Enter
		' The description cannot be entered before an account is chosen; focus is bounced back to
		' the account combo.
		If IsNothing.IsNt(C_Conto) Then
			DCBItem.Focus()
		Else
			With Descrizione
				Descrizione.Select(0, VB.Len(.Text))
			End With
		End If
	End Sub
	
	Private Sub Descrizione_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Descrizione.KeyPress
		If Asc(e.KeyChar) = 13 Or Asc(e.KeyChar) = 9 Then
			' An empty description blocks Enter and Tab. Otherwise DataCombo3 and Ref_Nr are both
			' enabled, and focus ends on Ref_Nr because the second Focus call wins.
			If IsNothing.IsNt(Descrizione.Text) Then
				Exit Sub
			Else
				Me.DataCombo3.Enabled = True
				Me.DataCombo3.Focus()
				Me.Ref_Nr.Enabled = True
				Me.Ref_Nr.Focus()
			End If
		End If
	End Sub
	
	Private Sub DataCombo2_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DataCombo2.KeyUp
		
		' F8 without Shift reloads the contacts whose name contains the typed text. The text goes
		' through Controlla_Likestringa before being placed in the LIKE pattern.
		If eventArgs.KeyCode = System.Windows.Forms.Keys.F8 And eventArgs.Shift = 0 Then
			sql = "SELECT  "
			sql = sql & vbCrLf & " IdContatto, "
			sql = sql & vbCrLf & " NomeSocietà  as NomeSocietà "
			sql = sql & vbCrLf & " From contatti "
			sql = sql & vbCrLf & " where "
			sql = sql & vbCrLf & " NomeSocietà like '%" & Controlla_Likestringa(DataCombo2.Text) & "%' "

			sql = sql & vbCrLf & " ORDER BY NomeSocietà  "

			Call CaricaValoriControlli.CaricaCB(DataCombo2, sql, "NomeSocietà", "idcontatto")

			On Error Resume Next
            DataCombo2.Text = CaricaValoriControlli.CaricaValore("contatti", "NomeSocietà", "idcontatto", C_Contatto)
		End If

		' F3 without Shift sets Ripeti, clears Id_Fornitore, opens the anagrafica form and hides
		' this one.
		If eventArgs.KeyCode = System.Windows.Forms.Keys.F3 And eventArgs.Shift = 0 Then
			Ripeti = True
			Id_Fornitore = 0
            LoadForm("anagrafica", True)
			Me.Hide()
		Else
		End If
	End Sub
	
	Private Sub DataCombo2_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataCombo2.SelectionChangeCommitted
		If DataCombo2.SelectedValue Is Nothing Then
			Exit Sub
		Else

			On Error Resume Next
			C_Contatto = DataCombo2.SelectedValue
			DataCombo2.Text = DataCombo2.GetItemText(DataCombo2.SelectedItem)

			Me.Descrizione.Focus()
		End If
	End Sub
	
	Private Sub DataCombo2_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataCombo2.Enter

		' With an account chosen, the contact list is narrowed by the clause F_IdTipo returns for
		' C_Conto, and the current contact's name is put back into the text.
		If Not IsNothing.IsNt(C_Conto) Then
			sql = "SELECT  IdContatto, NomeSocietà  as NomeSocietà From contatti"

			sql = sql & Funzioni_leggi_conto_fornitori.F_IdTipo(C_Conto)

			sql = sql & vbCrLf & " ORDER BY NomeSocietà "

			On Error Resume Next

			Call CaricaValoriControlli.CaricaCB(DataCombo2, sql, "NomeSocietà", "idcontatto")

			'BugFix del 24/06/2007
			If Not IsNothing.IsNt(C_Contatto) Then

                DataCombo2.Text = CaricaValoriControlli.CaricaValore("contatti", "NomeSocietà", "idcontatto", C_Contatto)
			End If
		Else
		End If
		With DataCombo2
			DataCombo2.Select(0, VB.Len(DataCombo2.Text))
		End With
	End Sub
	
	''' <summary>
	''' Enter with no account sets C_Conto to 0 and moves on to the description.
	''' </summary>
	Private Sub DataCombo2_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DataCombo2.KeyPress
		If Asc(e.KeyChar) = 13 Then
			On Error Resume Next
			If IsNothing.IsNt(C_Conto) Then
				C_Conto = 0
			End If
			Me.Descrizione.Focus()
		End If
	End Sub
	
	Private Sub DataCombo3_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataCombo3.SelectionChangeCommitted
		If DataCombo3.SelectedValue Is Nothing Then
			Exit Sub
		Else

			On Error GoTo L0
L0: 
			C_Valuta = DataCombo3.SelectedValue
			DataCombo3.Text = DataCombo3.GetItemText(DataCombo3.SelectedItem)
			' The chosen currency is written to every row of the temporary table, so all lines of
			' the entry share one currency. The deposit fields open only when a currency is set.
			ModuliUniversali.EseguiSqlComm("update templgg" & NomePc & " set idValuta = " & C_Valuta)
			If Not IsNothing.IsNt(C_Valuta) Then
				Me.Eurodepositi.Enabled = True
				Me.ImportoDepositi.Enabled = True
				Me.ImportoDepositi.Focus()
			End If
		End If
	End Sub
	
	Private Sub DataCombo3_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataCombo3.Enter
		
        DataCombo3.Text = CaricaValoriControlli.CaricaValore("valute", "descrizione", "id", C_Valuta)
        DataCombo2.Text = CaricaValoriControlli.CaricaValore("contatti", "NomeSocietà", "idcontatto", C_Contatto)
		With DataCombo3
			DataCombo3.Select(0, VB.Len(DataCombo3.Text))
		End With
		Me.Cursor = System.Windows.Forms.Cursors.Default
	End Sub
	
	Private Sub DataCombo3_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DataCombo3.KeyPress
		If Asc(e.KeyChar) = 13 Then
			' Enter is ignored unless C_Valuta is set and numeric; Or evaluates both tests.
			If IsNothing.IsNt(C_Valuta) Or Not IsNumeric(C_Valuta) Then
				Exit Sub
			Else

				ModuliUniversali.EseguiSqlComm("update templgg" & NomePc & " set idValuta = " & C_Valuta)

				Me.Eurodepositi.Enabled = True
				Me.ImportoDepositi.Enabled = True
				Me.ImportoDepositi.Focus()
			End If
			
		End If
		
	End Sub
	
	Private Sub DataFattura_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataFattura.Enter
		' An empty invoice date starts out as the entry date.
		If IsNothing.IsNt(DataFattura.Text) Then
			DataFattura.Text = Data.Text
		End If
		With DataFattura
			.Select(0, VB.Len(.Text))
		End With
	End Sub
	
	Private Sub DataFattura_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles DataFattura.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		Dim dataok As Boolean
		Dim DataInserimento As String
		If KeyAscii = 13 Then
			
			DataInserimento = DataFattura.Text
			Call Formatta_data(DataInserimento, dataok)
			' An invalid non-empty date keeps focus here, and an empty one simply stops. A valid
			' date moves focus to the account combo or the project combo, depending on
			' RadioButton1.
			If dataok = False And Not IsNothing.IsNt(DataFattura.Text) Then
				DataFattura.Focus()
			ElseIf Not dataok Then 
				Exit Sub
			Else
				DataFattura.Text = DataInserimento
				If RadioButton1.Checked = True Then
					DCBItem.Focus()
				Else
					DcProgetto.Focus()
				End If
			End If
		End If

		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If


	End Sub
	
	Private Sub DataGrid1_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataGrid1.DoubleClick
		' The grid position is saved in PosStart1 and PosDgv1, Visualizza is called, and focus
		' returns to the account combo.
		If Not IsNothing.IsNt(DataGrid1.Rows.Count) Then
			On Error Resume Next
			PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
			PosDgv1 = 0
            PosDgv1 = DataGrid1.CurrentRow.Index
			
			Me.Cursor = System.Windows.Forms.Cursors.Default
			
			Call Visualizza()
            Me.Cursor = System.Windows.Forms.Cursors.Default
            DCBItem.Focus()
        End If
		

    End Sub

End Class
