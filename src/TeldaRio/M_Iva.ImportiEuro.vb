' Handles keyboard entry of ledger lines on the M_Iva form and their final confirmation. Enter or
' Tab moves focus among the project, item, contact, description, currency and deposit or
' withdrawal amount fields. Along the way the handlers store the chosen ids in shared variables
' such as C_Progetto, C_Conto, C_Contatto and C_Valuta, which later handlers read. Enter on an
' amount field normalises the figure, saves the line through Salvataggio and resets the inputs
' with Prepara_inserimento. Command1 checks the balance, stamps the invoice and entry numbers on
' every row of the per-machine temporary table, updates the ledger and the payment schedules, and
' closes the form. M_Iva_Load must run first, because it sets the temporary table names and fills
' the lookup lists the other handlers use.
Imports VB = Microsoft.VisualBasic

Partial Friend Class M_Iva
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Enter (13) or Tab (9) leaves the item field. With no account set, focus goes to the contact
	''' combo. With RadioButton1 unchecked, it goes straight to the description. Otherwise
	''' IdContoLeggi decides: if it returns False, the contact is cleared to 0 and the user goes to
	''' the description; if it returns True, the contact combo is enabled.
	''' </summary>
	Private Sub DCBitem_KeyPress(ByVal eventSender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DCBItem.KeyPress
		If Asc(e.KeyChar) = 13 Or Asc(e.KeyChar) = 9 Then
			If IsNt(C_Conto) Then
				ComboBox2.Focus()
			Else
				If RadioButton1.Checked = True Then
					If Not IsNt(C_Conto) Then
						If Not IdContoLeggi(C_Conto) Then
							C_Contatto = 0
							Descrizione.Enabled = True
							Descrizione.Focus()
							Exit Sub
						Else
							ComboBox2.Enabled = True
							ComboBox2.Focus()
						End If
					End If
				Else
					Descrizione.Enabled = True
					Descrizione.Focus()
				End If
			End If
		End If
	End Sub

	''' <summary>
	''' Picking a project stores its id and makes sure a currency is set, so the currency box never
	''' shows an empty description. The title is then re-read from the progetti table by id,
	''' overwriting the text taken from the list item.
	''' </summary>
	Private Sub DcProgetto_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DcProgetto.SelectionChangeCommitted

		If DcProgetto.SelectedValue Is Nothing Then
			Exit Sub
		End If
		C_Progetto = DcProgetto.SelectedValue
		DcProgetto.Text = DcProgetto.GetItemText(DcProgetto.SelectedItem)


		' When no currency has been chosen yet, id 1001 is used. Elsewhere in this form that id is
		' treated as needing no exchange conversion.
		If IsNt(C_Valuta) Then
			C_Valuta = 1001
		End If

		DataCombo3.Text = CaricaValore("valute", "descrizione", "id", C_Valuta)

		DcProgetto.Text = CaricaValore("progetti", "titolobreve", "id", C_Progetto)
		Cursor = Cursors.Default
		DCBItem.Focus()

	End Sub

	''' <summary>
	''' Unlike the selection handler, the keyboard path only advances when a project is already set
	''' and RadioButton1 is unchecked. Otherwise the key does nothing.
	''' </summary>
	Private Sub DcProgetto_KeyPress(ByVal eventSender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DcProgetto.KeyPress
		If Asc(e.KeyChar) = 13 Or Asc(e.KeyChar) = 9 Then
			If Not IsNt(C_Progetto) And Not RadioButton1.Checked Then

				If IsNt(C_Valuta) Then
					C_Valuta = 1001
				End If

				DataCombo3.Text = CaricaValore("valute", "descrizione", "id", C_Valuta)

				Cursor = Cursors.Default
				DCBItem.Focus()
			End If
		End If
	End Sub

	''' <summary>
	''' Confirms the whole entry. Errors from Calcola_balance, Ridimensiona and the first checks are
	''' ignored. If both euro totals are empty, the handler returns silently. With Check3 ticked, a
	''' deposit or withdrawal amount that has no euro counterpart is refused.
	''' </summary>
	Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
		On Error Resume Next
		Call Calcola_balance()
		Call Ridimensiona()
		If IsNt(EuroDare.Text) And IsNt(EuroAvere.Text) Then Exit Sub
		If Not IsNt(SaldoEuro.Text) And Not IsNt(Saldo.Text) Then
			MsgBox(S_WrongBalance)
			Cursor = Cursors.Default
			Exit Sub
		End If
		If Check3.CheckState = CheckState.Checked Then
			If Not IsNt(ImportoDepositi.Text) And IsNt(Eurodepositi.Text) Then
				MsgBox(S_WrongBalance)
				Cursor = Cursors.Default
				Exit Sub
			End If
			If Not IsNt(ImportoPrelievi.Text) And IsNt(Europrelievi.Text) Then
				MsgBox(S_WrongBalance)
				Cursor = Cursors.Default
				Exit Sub
			End If
		End If
		' From here on, any error, including one from the SQL updates, goes to Err_Dimenticato, so
		' the form stays open.
		On Error GoTo Err_Dimenticato
		If Not IsNumeric(SaldoEuro.Text) Then
			MsgBox(S_WrongBalance, MsgBoxStyle.Critical)
			C_intesta.Focus()
			Exit Sub
		End If
		' The euro balance must be exactly zero. For example, "0,00" passes, while "0,01" shows
		' the wrong-balance message and keeps the form open.
		If CDec(SaldoEuro.Text) <> 0 Then
			MsgBox(S_WrongBalance)
			Cursor = Cursors.Default
			Exit Sub
		End If
		' The form closes only after the payment schedules have been updated.
		' Lines saved here were given NumeroFattura 0, and lines added here no entry number: they take
		' back the invoice's register number and the entry's number.
		EseguiSqlComm("Update " & NomeTemp & " set NumeroFattura = " & CDbl(C_fattura))
		EseguiSqlParam("Update " & NomeTemp & " set NumeroTransazione = @p0", N_transizione)
		AggiornaPn()
		AggiornaScadenziari(N_transizione, Sede_Passaggio, False)
		Me.Close()
		Exit Sub
' Shows the error text and returns without closing the form.
Err_Dimenticato:
		MsgBox(Err.Description, MsgBoxStyle.Critical)
		Cursor = Cursors.Default
	End Sub

	''' <summary>
	''' The description cannot be edited before an account exists. Entering it then sends focus back
	''' to the item field, or to the project field when RadioButton1 is checked.
	''' </summary>
	Private Sub Descrizione_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Descrizione.Enter
		If IsNt(C_Conto) Then
			If Not RadioButton1.Checked Then
				DCBItem.Enabled = True
				DCBItem.Focus()
			Else
				DcProgetto.Focus()
			End If
		Else
			' Defaults the description to the invoice number, then selects all of it so that
			' typing replaces it.
			If IsNt(Descrizione.Text) Then Descrizione.Text = NumeroFattura.Text
			With Descrizione
				Descrizione.Select(0, Len(.Text))
			End With
		End If
	End Sub

	''' <summary>
	''' An empty description blocks the move forward. Focus passes through DataCombo3, which runs
	''' its Enter handler and fills the currency and contact names, before settling on Ref_Nr.
	''' </summary>
	Private Sub Descrizione_KeyPress(ByVal eventSender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Descrizione.KeyPress
		If Asc(e.KeyChar) = 13 Or Asc(e.KeyChar) = 9 Then
			If IsNt(Descrizione.Text) Then Exit Sub
			DataCombo3.Enabled = True
			DataCombo3.Focus()
			Ref_Nr.Enabled = True
			Ref_Nr.Focus()
		End If
	End Sub

	Private Sub ComboBox2_KeyUp(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles ComboBox2.KeyUp
		' F8 without Shift reloads the contacts whose company name contains the typed text. For
		' example, "ross" becomes LIKE '%ross%' after Controlla_Likestringa. The current contact's
		' name is then shown again.
		If eventArgs.KeyCode = System.Windows.Forms.Keys.F8 And eventArgs.Shift = 0 Then
			sql = "SELECT  "
			sql = sql & vbCrLf & " IdContatto, "
			sql = sql & vbCrLf & " NomeSocietà  as NomeSocietà "
			sql = sql & vbCrLf & " From contatti "
			sql = sql & vbCrLf & " where "

			sql = sql & vbCrLf & " NomeSocietà like '%" & Controlla_Likestringa(ComboBox2.Text) & "%' "
			sql = sql & vbCrLf & " ORDER BY NomeSocietà  "
			Call CaricaCB(ComboBox2, sql, "NomeSocietà", "idcontatto")
			On Error Resume Next
			ComboBox2.Text = CaricaValore("contatti", "NomeSocietà", "idcontatto", C_Contatto)
		End If

		' F3 opens the anagrafica form and hides this one. Ripeti tells M_Iva_Activated to reload
		' the contact list when the user comes back.
		If eventArgs.KeyCode = System.Windows.Forms.Keys.F3 And eventArgs.Shift = 0 Then
			Ripeti = True
			Id_Fornitore = 0
			Call LoadForm("anagrafica", True)
			Me.Hide()
		Else

		End If


	End Sub

	''' <summary>
	''' Keeps the chosen contact id in C_Contatto, which DataCombo3_Enter and the F8 reload read
	''' back to show the name.
	''' </summary>
	Private Sub ComboBox2_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectionChangeCommitted
		If ComboBox2.SelectedValue Is Nothing Then
			Exit Sub
		End If
		On Error Resume Next
		C_Contatto = ComboBox2.SelectedValue
		ComboBox2.Text = ComboBox2.GetItemText(ComboBox2.SelectedItem)
		Descrizione.Focus()

	End Sub

	''' <summary>
	''' When an account is set, the contact list is rebuilt with whatever F_IdTipo appends for that
	''' account, and the current contact's name is restored. The text is selected in every case.
	''' </summary>
	Private Sub ComboBox2_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ComboBox2.Enter

		If Not IsNt(C_Conto) Then
			sql = "SELECT  IdContatto, NomeSocietà  as NomeSocietà From contatti"
			sql = sql & F_IdTipo(C_Conto)
			sql = sql & vbCrLf & " ORDER BY NomeSocietà "
			On Error Resume Next
			Call CaricaCB(ComboBox2, sql, "NomeSocietà", "idcontatto")
			If Not IsNt(C_Contatto) Then
				ComboBox2.Text = CaricaValore("contatti", "NomeSocietà", "idcontatto", C_Contatto)
			End If
		Else
		End If
		With ComboBox2
			ComboBox2.Select(0, Len(ComboBox2.Text))
		End With
	End Sub

	''' <summary>
	''' Enter on the contact combo gives C_Conto the value 0 if it had none, then moves to the
	''' description.
	''' </summary>
	Private Sub ComboBox2_KeyPress(ByVal eventSender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboBox2.KeyPress
		If Asc(e.KeyChar) = 13 Then
			On Error Resume Next
			If IsNt(C_Conto) Then
				C_Conto = 0
			End If
			Descrizione.Focus()
		End If
	End Sub

	''' <summary>
	''' Stores the chosen currency and writes it into idValuta on every row of the per-machine
	''' temporary table. The currency with id 1001 sends focus to the euro total; any other goes to
	''' the currency total. Errors leave the handler silently.
	''' </summary>
	Private Sub DataCombo3_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataCombo3.SelectionChangeCommitted

		If DataCombo3.SelectedValue Is Nothing Then

			Exit Sub
		End If

		On Error GoTo EndProc
NextStep:
		C_Valuta = DataCombo3.SelectedValue
		DataCombo3.Text = DataCombo3.GetItemText(DataCombo3.SelectedItem)
		EseguiSqlComm("update templgg" & NomePc & " set idValuta = " & C_Valuta)

		If Not IsNt(C_Valuta) Then
			TotFValuta.Enabled = True
			TotFEuro.Enabled = True
			If C_Valuta = 1001 Then
				TotFEuro.Focus()
			Else
				TotFValuta.Focus()
			End If
		End If

EndProc:
		Exit Sub

	End Sub

	''' <summary>
	''' On entry, the currency defaults to 1001 and both the currency and contact names are
	''' refreshed from their ids. The text is then selected so a new choice replaces it.
	''' </summary>
	Private Sub DataCombo3_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataCombo3.Enter

		If IsNt(C_Valuta) Then
			C_Valuta = 1001
		End If

		DataCombo3.Text = CaricaValore("valute", "descrizione", "id", C_Valuta)
		ComboBox2.Text = CaricaValore("contatti", "NomeSocietà", "idcontatto", C_Contatto)

		With DataCombo3
			.Select(0, Len(.Text))
		End With

		Cursor = Cursors.Default

	End Sub

	''' <summary>
	''' Enter repeats the selection handler's update and focus choice, using the C_Valuta already
	''' held. Nothing happens when that value is missing or not numeric.
	''' </summary>
	Private Sub DataCombo3_KeyPress(ByVal eventSender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DataCombo3.KeyPress
		If Asc(e.KeyChar) = 13 Then
			If IsNt(C_Valuta) Or Not IsNumeric(C_Valuta) Then
			Else
				Call EseguiSqlComm("update templgg" & NomePc & " set idValuta = " & C_Valuta)

				TotFValuta.Enabled = True
				TotFEuro.Enabled = True

				If C_Valuta = 1001 Then
					TotFEuro.Focus()
				Else
					TotFValuta.Focus()
				End If
			End If
		End If
	End Sub

	''' <summary>
	''' The invoice date defaults to the entry date, and the text is selected.
	''' </summary>
	Private Sub DataFattura_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataFattura.Enter
		If IsNt(DataFattura.Text) Then DataFattura.Text = Data.Text
		With DataFattura
			.Select(0, Len(.Text))
		End With
	End Sub

	''' <summary>
	''' Double-click converts the deposit with Cambio, using the currency description, the amount
	''' and the invoice date. This runs only for currency ids above 1001. TriState.False drops the
	''' leading zero, so 0.5 shows as .50 with the locale's separator.
	''' </summary>
	Private Sub Eurodepositi_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Eurodepositi.DoubleClick
		If Not IsNt(ImportoDepositi.Text) And C_Valuta > 1001 And Not IsNt(DataFattura.Text) Then
			Eurodepositi.Text = FormatNumber(Cambio(DataCombo3.Text, ImportoDepositi.Text, DataFattura.Text), 2, TriState.False, TriState.UseDefault, TriState.UseDefault)
			ImportoDepositi.Text = FormatNumber(ImportoDepositi.Text, 2, TriState.False, TriState.UseDefault, TriState.UseDefault)
		End If
	End Sub

	''' <summary>
	''' On entry, currency 1001 copies the amount unchanged with two decimals. Other currencies are
	''' converted only when both the amount and the invoice date are filled. Errors, such as a
	''' non-numeric amount, leave the field as it was.
	''' </summary>
	Private Sub Eurodepositi_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Eurodepositi.Enter


		On Error Resume Next
		If C_Valuta = 1001 Then
			Eurodepositi.Text = FormatNumber(ImportoDepositi.Text, 2, TriState.False, TriState.UseDefault, TriState.UseDefault)
		Else
			If Not IsNt(ImportoDepositi.Text) And Not IsNt(DataFattura.Text) Then
				Eurodepositi.Text = FormatNumber(Cambio(DataCombo3.Text, ImportoDepositi.Text, DataFattura.Text), 2, TriState.False, TriState.UseDefault, TriState.UseDefault)
				ImportoDepositi.Text = FormatNumber(ImportoDepositi.Text, 2, TriState.False, TriState.UseDefault, TriState.UseDefault)
			End If
		End If
		With Eurodepositi
			.Select(0, Len(.Text))
		End With
	End Sub

	''' <summary>
	''' Enter normalises the euro deposit through ControllaVirgola and formats it. For currency 1001
	''' it also mirrors the value into the currency amount. Input that is not numeric becomes 0
	''' formatted.
	''' </summary>
	Private Sub Eurodepositi_KeyPress(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Eurodepositi.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		If KeyAscii = 13 Then
			If IsNumeric(Eurodepositi.Text) And Not IsNt(Eurodepositi.Text) Then
				ImportoConVirgola = Eurodepositi.Text
				ControllaVirgola(ImportoConVirgola)
				Eurodepositi.Text = FormatNumber(ImportoConVirgola, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
				If C_Valuta = 1001 Then ImportoDepositi.Text = FormatNumber(ImportoConVirgola, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
			Else
				Eurodepositi.Text = FormatNumber(0, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
			End If
			On Error Resume Next
			' A positive deposit makes this a deposit line. Withdrawals are zeroed, the line is
			' saved and the inputs are reset. Without a deposit, the user goes on to the
			' withdrawal fields instead.
			If (IsNumeric(Eurodepositi.Text) AndAlso Eurodepositi.Text > 0) Or (IsNumeric(ImportoDepositi.Text) AndAlso ImportoDepositi.Text > 0) Then
				Europrelievi.Text = 0
				ImportoPrelievi.Text = 0
				Errore = False
				Call Salvataggio()
				Call Prepara_inserimento()
				If Not RadioButton1.Checked Then
					DcProgetto.Focus()
				Else
					DCBItem.Enabled = True
					DCBItem.Focus()
				End If
			Else
				Europrelievi.Enabled = True
				Europrelievi.Focus()
			End If
		End If
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub

	''' <summary>
	''' Same conversion as the deposit double-click, applied to withdrawals.
	''' </summary>
	Private Sub Europrelievi_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Europrelievi.DoubleClick
		If Not IsNt(ImportoPrelievi.Text) And C_Valuta > 1001 And Not IsNt(DataFattura.Text) Then
			Europrelievi.Text = FormatNumber(Cambio(DataCombo3.Text, ImportoPrelievi.Text, DataFattura.Text), 2, TriState.False, TriState.UseDefault, TriState.UseDefault)
			ImportoPrelievi.Text = FormatNumber(ImportoPrelievi.Text, 2, TriState.False, TriState.UseDefault, TriState.UseDefault)
		End If
	End Sub

	''' <summary>
	''' Same defaulting as the deposit Enter handler: no conversion for currency 1001, otherwise
	''' Cambio when both the amount and the date are present.
	''' </summary>
	Private Sub Europrelievi_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Europrelievi.Enter

		On Error Resume Next

		If C_Valuta = 1001 Then
			Europrelievi.Text = FormatNumber(ImportoPrelievi.Text, 2, TriState.False, TriState.UseDefault, TriState.UseDefault)
		Else
			If Not IsNt(ImportoPrelievi.Text) And Not IsNt(DataFattura.Text) Then
				Europrelievi.Text = FormatNumber(Cambio(DataCombo3.Text, ImportoPrelievi.Text, DataFattura.Text), 2, TriState.False, TriState.UseDefault, TriState.UseDefault)
				ImportoPrelievi.Text = FormatNumber(ImportoPrelievi.Text, 2, TriState.False, TriState.UseDefault, TriState.UseDefault)
			End If
		End If
		With Europrelievi
			.Select(0, Len(.Text))
		End With
	End Sub

	''' <summary>
	''' Enter normalises the withdrawal like the deposit handler does. Unlike the deposit, it always
	''' saves the line, even when the amount is 0, and then resets the inputs.
	''' </summary>
	Private Sub Europrelievi_KeyPress(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Europrelievi.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		If KeyAscii = 13 Then
			If Not IsNt(Europrelievi.Text) And IsNumeric(Europrelievi.Text) Then
				ImportoConVirgola = Europrelievi.Text
				ControllaVirgola(ImportoConVirgola)
				Europrelievi.Text = FormatNumber(ImportoConVirgola, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
				If C_Valuta = 1001 Then ImportoPrelievi.Text = FormatNumber(ImportoConVirgola, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
			Else
				Europrelievi.Text = FormatNumber(0, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
			End If
			Errore = False
			Call Salvataggio()
			Call Prepara_inserimento()
			Cursor = Cursors.Default
			If Not RadioButton1.Checked Then
				DCBItem.Enabled = True
				DCBItem.Focus()
			Else
				DcProgetto.Focus()
			End If
		Else

		End If
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub

	''' <summary>
	''' Runs each time the form regains focus. The contact list is reloaded only once after
	''' returning from the F3 form.
	''' </summary>
	Private Sub M_Iva_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
		If Ripeti Then
			Ripeti = False
			Call CaricaCB(ComboBox2, "SELECT  IdContatto, NomeSocietà  as NomeSocietà From contatti ORDER BY NomeSocietà ", "NomeSocietà", "idcontatto")
		End If
	End Sub

	''' <summary>
	''' Keeps the grid 19 pixels narrower than the form and stretches Label21 across the top. Height
	''' is left out of BoundsSpecified, so the 0 passed for it is ignored.
	''' </summary>
	Private Sub M_Iva_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Resize
		On Error Resume Next
		DataGrid1.Width = Width - 19
		Label21.Width = Width
		Label21.SetBounds(0, 0, Width, 0, BoundsSpecified.X Or BoundsSpecified.Y Or BoundsSpecified.Width)
	End Sub

	Private Sub M_Iva_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load


		' The temporary table names carry NomePc, so each machine works on its own rows. Command1
		' and the currency handlers write to these tables.
		Stringa = "TempLgg" & NomePc
		NomeTemp = Stringa
		NomeTempTotali = "TotaliIva" & NomePc

		Call VisualizzaIntestazione()

		Call CaricaCB(ComboBox1, "SELECT Idpagamento, Descrizione From condizionipagamento ORDER BY  Descrizione", "descrizione", "idpagamento")
		Call CaricaCB(DataCombo3, "SELECT Id, Descrizione From Valute ORDER BY  Descrizione", "descrizione", "id")
		' The sezionale shows the first two characters of its id before the description. For
		' example, id 12345 with "Vendite" displays "12 Vendite".
		DcSezionale.Text = CaricaValore("ivasezionale", "LEFT(CAST(id AS NVARChar(18)), 2) + ' ' + descrizione  as descrizione", "id", C_Sezionale_Iva)
		RegistroIva.Text = C_TipoIva
		SaldoEuro.Text = "0,00"
		Saldo.Text = "0,00"

		On Error Resume Next
		Call CaricaCB(C_intesta, "SELECT  IdContatto, NomeSocietà  as NomeSocieta From contatti ORDER BY NomeSocietà ", "NomeSocieta", "idcontatto")
		Dare.Text = "0,00"
		Avere.Text = "0,00"
		On Error Resume Next
		' A new entry starts with no contact. C_DataDef and the cleared inputs are set before any
		' line is typed.
		C_Contatto = 0

		C_DataDef = LaDataDef()

		Call Prepara_inserimento()

		Ripeti = False
		Saldo1.Text = "0,00"
		S_Budget.Text = "0,00"
		On Error Resume Next
		Call CaricaCB(ComboBox2, "SELECT  IdContatto, NomeSocietà  as NomeSocietà From contatti ORDER BY NomeSocietà ", "NomeSocietà", "idcontatto")
		Dim Anno As Integer = VB.Year(Today)

		sql = "SELECT ID,TitoloBreve"
		sql = sql & " From progetti "
		' Lists every project that started in or before the current year and whose extension
		' year is the current one or later (or that has no extension date).
		sql = sql & " WHERE   ((YEAR(IdDateStart) <  " & Anno & " ) OR  " & _
		             "  (YEAR(IdDateStart) =  " & Anno & " )) AND  " & _
		        "   ((YEAR(IdDateProroga) >  " & Anno & " ) OR  " & _
		        " (YEAR(IdDateProroga) =  " & Anno & " ) OR (IdDateProroga IS NULL)) "
		sql = sql & " ORDER BY Titolobreve"

		Call CaricaCB(DcProgetto, sql, "TitoloBreve", "id")

		' DataCombo3 is filled a second time here with CaricaCBValute, after the plain load above.
		Call CaricaCBValute(DataCombo3)

		DataCombo3.Text = CaricaValore("valute", "descrizione", "id", C_Valuta)
		' Check3 starts ticked, so by default Command1 demands euro amounts for any deposit or
		' withdrawal.
		Check3.CheckState = CheckState.Checked
		C_intesta.Focus()

	End Sub
End Class
