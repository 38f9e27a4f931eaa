' Validates and saves one double-entry line with currency into the table templgg followed by
' NomePc, and drives Enter-key navigation between the amount, invoice and reference fields.
' Salvataggio checks the inputs, then either appends a row or edits the row whose idnum is N_riga.
' It fills the classification columns from lookups on the chosen account, writes the row and calls
' Calcola_balance. It then clears the shared C_Contatto, C_Conto and N_riga so the next save
' starts as a new row. The KeyPress handlers format amounts to two decimals and move focus in a
' set order, checking for a duplicate invoice number before reaching the invoice date.
Partial Friend Class I_partita_doppia_ConValuta
	Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
#End Region

#Region "Dichiarazione delle Variabili"

#End Region

#Region "Metodi Personalizzati"

#Region "Salvataggio della partita Doppia"
	Private Sub Salvataggio()
		' salva la modifica o salva la partitadoppia
		If IsNumeric(C_Valuta) = False Then
			MsgBox(S_SelCurr())
			DataCombo3.Enabled = True
			DataCombo3.Focus()
		End If
		If IsDate(Data.Text) = False Then
            MsgBox(S_WrongDate)
            Data.Focus()
            Errore = True
			Exit Sub
		End If
		If IsDate(DataFattura.Text) = False Then
            MsgBox(S_WrongDate)
            DataFattura.Focus()
            Errore = True
			Exit Sub
		End If
		If IsNumeric(Eurodepositi.Text) = False Then
            MsgBox(S_WrongAmount)
            Eurodepositi.Focus()
            Errore = True
			Exit Sub
		End If
		If IsNumeric(Europrelievi.Text) = False Then
            MsgBox(S_WrongAmount)
            Europrelievi.Focus()
            Errore = True
			Exit Sub
		End If
		' Rejects the line only when all four amount fields are empty; one filled amount is enough
		' to continue.
		If IsNt(Eurodepositi.Text) And IsNt(Europrelievi.Text) And IsNt(ImportoDepositi.Text) And IsNt(ImportoPrelievi.Text) Then
            MsgBox(S_WrongAmount)
            Errore = True
			Exit Sub
		End If
		' controlla il bilanciamento
		If Check3.CheckState = System.Windows.Forms.CheckState.Checked Then
			' With the correction box ticked, a foreign amount on one side must come with a euro
			' amount on the same side. Example: a deposit amount with an empty euro deposit stops
			' the save.
			If (IsNt(ImportoDepositi.Text) = False And IsNt(Eurodepositi.Text)) Then
                MsgBox(S_WrongBalance)
				Exit Sub
			ElseIf (IsNt(ImportoPrelievi.Text) = False And IsNt(Europrelievi.Text)) Then 
                MsgBox(S_WrongBalance)
				Exit Sub
			End If
		End If
		If IsNt(Descrizione.Text) Then
            MsgBox(S_NonCompleto)
            Descrizione.Focus()
            Errore = True
			Exit Sub
		End If
		' A missing account or currency ends the save quietly, with no message and no change to
		' Errore.
		If IsNt(C_Conto) Or IsNt(C_Valuta) Then Exit Sub
		' From here on, any error shows its text, sets Errore and abandons the save without
		' updating the row.
		On Error GoTo e_Salvataggio

		' An empty N_riga means a new row is appended. Otherwise the existing row with that idnum
		' is opened under a pessimistic lock, so the assignments below overwrite its values.
		If IsNt(N_riga) Then
			' nuova partita doppia
			TblInput = "Select * from templgg" & NomePc
			rrcd1.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
			rrcd1.AddNew()
		Else
			' modifica
			TblInput = "Select * from templgg" & NomePc & " where idnum=" & CStr(N_riga)
			rrcd1.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
			rrcd1.MoveFirst()
		End If
		If IsDBNull(C_Progetto) Then C_Progetto = 0
		' With RadioButton1 selected, C_Conto is stored as the group and the project and account
		' are zeroed. Otherwise the account and project are stored and the group comes from
		' Conto_Collegato.
		If RadioButton1.Checked Then
			rrcd1.Fields("idprogetto").Value = 0
			rrcd1.Fields("idconto").Value = 0
			rrcd1.Fields("IdGruppo").Value = C_Conto
		Else
			rrcd1.Fields("idprogetto").Value = C_Progetto
			rrcd1.Fields("idconto").Value = C_Conto
			rrcd1.Fields("IdGruppo").Value = Conto_Collegato(C_Conto)
		End If
		' Module and quadro are derived from the group just written, and the branch below depends
		' on idQuadro. These two lines must therefore stay after the group assignment.
		rrcd1.Fields("idModulo").Value = F_IdModulo(rrcd1.Fields("IdGruppo").Value)
		rrcd1.Fields("idQuadro").Value = F_IdQuadro(rrcd1.Fields("IdGruppo").Value)
		' For quadro 3 or 5, macro and group columns are looked up from the account and the
		' balance area from the project. For every other quadro they come from the group, and the
		' area is 0.
		If (Not rrcd1.Fields("idQuadro").Value = 3) _
			  And (Not rrcd1.Fields("idQuadro").Value = 5) Then
			rrcd1.Fields("idMacro").Value = F_IdMacroP(rrcd1.Fields("IdGruppo").Value)
			rrcd1.Fields("idAreaBil").Value = 0
			rrcd1.Fields("idGruppi").Value = F_IdGruppiP(rrcd1.Fields("IdGruppo").Value)
		Else
			rrcd1.Fields("idMacro").Value = F_IdMacroC(rrcd1.Fields("IdConto").Value)
			rrcd1.Fields("idAreaBil").Value = F_IdAreaBil(C_Progetto)
			rrcd1.Fields("idGruppi").Value = F_IdGruppiC(rrcd1.Fields("IdConto").Value)
		End If
		rrcd1.Fields("idContatto").Value = 0
		' The contact is kept only when IdContoLeggi accepts the account; otherwise the row stores
		' contact 0.
		If IdContoLeggi(C_Conto) Then
			rrcd1.Fields("idContatto").Value = C_Contatto
		End If
		rrcd1.Fields("importodepositi").Value = FormatNumber(ImportoDepositi.Text, 2)
		rrcd1.Fields("importoprelievi").Value = FormatNumber(ImportoPrelievi.Text, 2)
		rrcd1.Fields("eurodepositi").Value = FormatNumber(Eurodepositi.Text, 2)
		rrcd1.Fields("europrelievi").Value = FormatNumber(Europrelievi.Text, 2)
		If Check3.CheckState <> System.Windows.Forms.CheckState.Checked Then
			rrcd1.Fields("Correzione").Value = False
		Else
			rrcd1.Fields("Correzione").Value = True
		End If
		' The text box itself is trimmed too. A 75-character description is both saved and shown
		' as its first 60 characters.
		If Len(Descrizione.Text) > 60 Then Descrizione.Text = Mid(Descrizione.Text, 1, 60)
		rrcd1.Fields("Description").Value = Descrizione.Text
		rrcd1.Fields("Ref_Nr").Value = Ref_Nr.Text
		rrcd1.Fields("IdValuta").Value = C_Valuta
		' For currency 1001 the foreign amounts are replaced by the euro amounts. Whatever was
		' typed in the foreign fields is discarded, and both pairs end up equal.
		If rrcd1.Fields("IdValuta").Value = 1001 Then
			rrcd1.Fields("importodepositi").Value = rrcd1.Fields("eurodepositi").Value
			rrcd1.Fields("importoprelievi").Value = rrcd1.Fields("europrelievi").Value
		End If
		rrcd1.Fields("idsede").Value = Id_sedeglobale
		rrcd1.Fields("dataTransazione").Value = Data.Text
		' The invoice date starts equal to the transaction date and is replaced only when the
		' invoice date field has text.
		rrcd1.Fields("dataFattura").Value = Data.Text
		If IsNt(DataFattura.Text) = False Then
			rrcd1.Fields("DataFattura").Value = DataFattura.Text
		End If
		If IsNt(NumeroFattura.Text) = False Then
			rrcd1.Fields("NumerofatturaAcquisto").Value = NumeroFattura.Text
		End If
		rrcd1.Update()
		rrcd1.Close()
		' Recalculates the balance after the write. It then clears the selection so that N_riga =
		' 0 makes the next save append a new row rather than edit this one.
		Calcola_balance()
		C_Contatto = 0
		C_Conto = 0
		DCBItem.Text = ""
		N_riga = 0
		Exit Sub
' Shows the runtime error and sets Errore. Resume clears the error state before jumping to the
' cleanup.
e_Salvataggio: 
		MsgBox(Err.Description)
		Errore = True
		Resume e_Annulla
e_Annulla:
		' Errors are ignored here because the recordset may never have been opened or may have no
		' pending edit.
		On Error Resume Next
		rrcd1.CancelUpdate()
		rrcd1.Close()
	End Sub
#End Region

#End Region

    Private Sub I_partita_doppia_ConValuta_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Any error raised by Back_Form is ignored so that closing the form cannot fail.
        On Error Resume Next
        Back_Form()
    End Sub

#Region "Eventi vari"

	Private Sub Importodepositi_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ImportoDepositi.Enter
		' Selecting the whole text on entry makes the next keystroke replace the old amount.
		With ImportoDepositi
			.SelectionStart = 0
			.SelectionLength = Len(.Text)
		End With
		
	End Sub
	
	Private Sub Importodepositi_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles ImportoDepositi.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		' On Enter, numeric text is passed through ControllaVirgola and shown with two decimals,
		' and anything else becomes 0. A positive deposit zeroes the withdrawal and moves to the
		' euro deposit; otherwise the withdrawal field gets focus.
		If KeyAscii = 13 Then
			If IsNumeric(ImportoDepositi.Text) Then
				ImportoConVirgola = ImportoDepositi.Text
				ControllaVirgola(ImportoConVirgola)
				ImportoDepositi.Text = FormatNumber(ImportoConVirgola, 2)
			Else
				ImportoDepositi.Text = FormatNumber(0, 2)
			End If
			If CDbl(ImportoDepositi.Text) > 0 Then
				ImportoPrelievi.Text = 0
				' prossima casella
				Eurodepositi.Enabled = True
				Eurodepositi.Focus()
			Else
				ImportoPrelievi.Enabled = True
				ImportoPrelievi.Focus()
			End If
		End If
		' Passes the key on unchanged; it is marked handled only when its code is 0.
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	
	Private Sub Importodepositi_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ImportoDepositi.Leave
		On Error Resume Next
		' On leaving, only numeric text is reformatted; invalid text stays and is caught by
		' Salvataggio.
		If IsNumeric(ImportoDepositi.Text) Then
			ImportoConVirgola = ImportoDepositi.Text
			ControllaVirgola(ImportoConVirgola)
			ImportoDepositi.Text = FormatNumber(ImportoConVirgola, 2)
		End If
	End Sub
	
	
	Private Sub Importoprelievi_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ImportoPrelievi.Enter
		With ImportoPrelievi
			.SelectionStart = 0
			.SelectionLength = Len(.Text)
		End With
	End Sub
	
	Private Sub Importoprelievi_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles ImportoPrelievi.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		If KeyAscii = 13 Then
			If IsNumeric(ImportoPrelievi.Text) Then
				ImportoConVirgola = ImportoPrelievi.Text
				ControllaVirgola(ImportoConVirgola)
				ImportoPrelievi.Text = FormatNumber(ImportoConVirgola, 2)
			End If
			' Text that is still not numeric after formatting is shown as 0 with two decimals.
			If IsNumeric(ImportoPrelievi.Text) = False Then
				ImportoPrelievi.Text = FormatNumber(0, 2)
			End If
			' When the deposit field holds a positive amount, it takes precedence and focus goes to
			' the euro deposit, whatever the withdrawal.
			If IsNumeric(ImportoDepositi.Text) AndAlso CDbl(ImportoDepositi.Text) > 0 Then
				Eurodepositi.Enabled = True ' rende attivo, altrimenti è false.
				Eurodepositi.Focus() ' ci si posiziona
				' se importo prelievo diverso da zero
			ElseIf CDbl(ImportoPrelievi.Text) > 0 Then 
				' A positive withdrawal clears the deposit field, so a line carries an amount on
				' only one side.
				ImportoDepositi.Text = "0,00"
				' sposta il focus
				Europrelievi.Enabled = True
				Europrelievi.Focus() ' ci si posiziona
			Else
			End If
		Else
		End If
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	
	Private Sub Importoprelievi_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ImportoPrelievi.Leave
		On Error Resume Next
		If IsNumeric(ImportoPrelievi.Text) Then
			ImportoConVirgola = ImportoPrelievi.Text
			ControllaVirgola(ImportoConVirgola)
			ImportoPrelievi.Text = FormatNumber(ImportoConVirgola, 2)
		End If
	End Sub
	
	
	Private Sub NumeroFattura_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles NumeroFattura.Enter
		With NumeroFattura
			.SelectionStart = 0
			.SelectionLength = Len(.Text)
		End With
	End Sub
	
	Private Sub NumeroFattura_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles NumeroFattura.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		If KeyAscii = 13 Then
			' The duplicate check runs only when both an invoice number and a contact are present;
			' otherwise focus goes straight to the invoice date.
			If (IsNt(NumeroFattura.Text) = False) And (IsNt(C_Contatto) = False) Then
				TblInput = " select *"
				TblInput = TblInput & " from partitadoppia"
				TblInput = TblInput & " where"

				TblInput = TblInput & " idcontatto = " & CStr(C_Contatto)
				TblInput = TblInput & " and "
                ' The typed number is passed through Controlla_Likestringa before being placed
                ' inside the quoted LIKE pattern.
                TblInput = TblInput & " numerofatturaacquisto like '" & Controlla_Likestringa(NumeroFattura.Text) & "'"
				rrcd0.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
				If rrcd0.EOF = False Then
					' The five language texts are assigned just before S_Ask is called to ask
					' whether to record the duplicate.
					ITA = "E' già stata registrata una fattura con lo stesso numero" & vbCrLf & "Vuoi registrare ugualmente ?"
					ENG = "Invoice number already exists, double it?"
					ESP = "Ya existe el número de la factura, el doble que?"
					POR = "Número da fatura já existe, duplicá-la?"
					FRA = "Numéro de facture existe déjà, le doubler?"
                    ' Yes accepts the duplicate number and moves on to the invoice date. No
                    ' reselects the number so it can be retyped.
                    If MsgBox(S_Ask, MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then
						rrcd0.Close()
						DataFattura.Focus()
					Else
						rrcd0.Close()
						With NumeroFattura
							.SelectionStart = 0
							.SelectionLength = Len(.Text)
						End With
					End If
				Else
					rrcd0.Close()
					'passa alla data fattura
					DataFattura.Focus()
					' ci si posiziona
				End If
			Else
				DataFattura.Focus()
			End If
		End If
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	
	Private Sub CheckBox1_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CheckBox1.Click
		' CheckBox1 and CheckBox2 exclude each other on click, and each selection reloads the item
		' list through CaricaDcBitem.
		If eventSender.Checked Then
			CheckBox2.Checked = False
			CaricaDcBitem()
		End If
	End Sub
	Private Sub CheckBox2_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CheckBox2.Click
		If eventSender.Checked Then
			CheckBox1.Checked = False
			CaricaDcBitem()
		End If
	End Sub

	Private Sub Ref_Nr_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Ref_Nr.Enter
		With Ref_Nr
			.SelectionStart = 0
			.SelectionLength = Len(.Text)
		End With
	End Sub
	
	Private Sub Ref_Nr_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Ref_Nr.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        ' Enter moves from the reference field to the currency combo, enabling it and giving it a
        ' white background.
        If KeyAscii = 13 Then
            DataCombo3.BackColor = System.Drawing.ColorTranslator.FromOle(&HFFFFFF)
			DataCombo3.Enabled = True
			DataCombo3.Focus()
		End If
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
#End Region
End Class
