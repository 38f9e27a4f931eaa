Option Strict Off
Option Explicit On
Partial Friend Class Anagrafica
	Inherits System.Windows.Forms.Form
	
	Private Sub CaricaTipoAnagr()
		'qui carico tutti i tipo anagrafica da mostrare e non
		sql = "SELECT IdTipoAnagrafica,tipoanagrafe from tipoanagrafica  order by tipoanagrafe"
		' The first matching screen wins: the two payroll screens offer only types 3, 4, 5 and 7,
		' the two Loco screens only type 7, and any other caller gets every type.
		If IsLd("gestionebustepagadipendenti") = True Then
			sql = "SELECT IdTipoAnagrafica,tipoanagrafe from tipoanagrafica "
			sql = sql & vbCrLf & " Where "
			sql = sql & vbCrLf & " IdTipoAnagrafica = 3 "
			sql = sql & vbCrLf & " Or IdTipoAnagrafica = 4  "
			sql = sql & vbCrLf & " Or IdTipoAnagrafica = 5  "
			sql = sql & vbCrLf & " Or IdTipoAnagrafica = 7 "
			sql = sql & vbCrLf & " order by tipoanagrafe"
		ElseIf IsLd("gestionebustepagadipendentiinserimento") = True Then
			sql = "SELECT IdTipoAnagrafica,tipoanagrafe from tipoanagrafica "
			sql = sql & vbCrLf & " Where "
			sql = sql & vbCrLf & " IdTipoAnagrafica = 3 "
			sql = sql & vbCrLf & " Or IdTipoAnagrafica = 4  "
			sql = sql & vbCrLf & " Or IdTipoAnagrafica = 5  "
			sql = sql & vbCrLf & " Or IdTipoAnagrafica = 7 "
			sql = sql & vbCrLf & " order by tipoanagrafe"
			
		ElseIf IsLd("GestioneBustePagaLocoCorrezione") = True Then
			sql = "SELECT IdTipoAnagrafica,tipoanagrafe from tipoanagrafica "
			sql = sql & vbCrLf & " Where "
			sql = sql & vbCrLf & " IdTipoAnagrafica = 7 "
			sql = sql & vbCrLf & " order by tipoanagrafe"
			
		ElseIf IsLd("GestioneBustePagaLoco") = True Then
			sql = "SELECT IdTipoAnagrafica,tipoanagrafe from tipoanagrafica "
			sql = sql & vbCrLf & " Where "
			sql = sql & vbCrLf & " IdTipoAnagrafica = 7 "
			sql = sql & vbCrLf & " order by tipoanagrafe"
			
		Else
			sql = "SELECT IdTipoAnagrafica,tipoanagrafe from tipoanagrafica "
			sql = sql & vbCrLf & " order by tipoanagrafe"
		End If
		
		CaricaCB(DataTipoAnagr, sql, "TipoAnagrafe", "IdTipoAnagrafica")
		' A missing type becomes 0 so CaricaValore always gets a number.
		If IsNt(C_tipo_contatto) Then C_tipo_contatto = 0
		DataTipoAnagr.Text = CaricaValore("tipoanagrafica", "TipoAnagrafe", "IdTipoAnagrafica", C_tipo_contatto)
	End Sub
	
	Private Sub DataTipoAnagr_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataTipoAnagr.Enter
		
		DataTipoAnagr.Text = CaricaValore("tipoanagrafica", "TipoAnagrafe", "IdTipoAnagrafica", C_tipo_contatto)
		If Not IsNt(Id_Fornitore) Then
			' Any ledger row for this contact colours the combo and jumps to DataChiusura without
			' selecting its text. The recordset is closed on both branches so it can be opened
			' again.
			TblInput = "select * from partitadoppia where idcontatto = " & Val(Id_Fornitore)
			rrcd1.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
			If Not rrcd1.EOF Then
				DataTipoAnagr.BackColor = System.Drawing.ColorTranslator.FromOle(&HC0FFFF)
				DataChiusura.Focus()
				rrcd1.Close()
				Exit Sub
			Else
				DataTipoAnagr.BackColor = System.Drawing.ColorTranslator.FromOle(&HFFFFC0)
				rrcd1.Close()
			End If
		End If
		With DataTipoAnagr
			DataTipoAnagr.Select(0, Len(DataTipoAnagr.Text))
		End With
	End Sub
	
	Private Sub DataTipoAnagr_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DataTipoAnagr.KeyPress
		' Enter (13) or Tab (9) puts back the stored type, throwing away anything typed, and moves
		' on only when a type is already set.
		If Asc(e.KeyChar) = 13 Or Asc(e.KeyChar) = 9 Then
			If Not IsNt(C_tipo_contatto) Then
				
				DataTipoAnagr.Text = CaricaValore("tipoanagrafica", "TipoAnagrafe", "IdTipoAnagrafica", C_tipo_contatto)
				Nomesocietà.Focus()
				Exit Sub
			End If
		End If
	End Sub
	
	Private Sub DataGrid1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
		
		If IsNt(DataGrid1.Rows.Count) Then Exit Sub
		
		If DataGrid1.CurrentRow Is Nothing Then Exit Sub
		On Error GoTo ErrDoppioClick
		' passo alla Sub visualizza_contatto()
		'qui prendo la posizione di partenza il primo record che vedo e la riga in cui mi posiziono
		PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
		PosDgv1 = DataGrid1.CurrentRow.Index
		Visualizza_contatto()
		Cognome.Focus()
		Exit Sub
ErrDoppioClick:
		MsgBox(Err.Description)
	End Sub
	
	Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
		'se è tutto ok puo   proseguire se no esce senza fare nulla
		If IsNt(Nomesocietà.Text) Then Exit Sub
		' Errore is cleared first so an error from an earlier save does not block this one.
		Errore = False
		Salvataggio()
		' prima salva il contatto attuale dopo prova ad aggiungere
		' un contatto poi cerca   quello che hai appena inserito nella
		'griglia e poi ti riposizi sul campo in cui dovevi inserire l'informazione
		Salvataggio_contatto()
		Ridimensiona()
		' The fields are cleared only when both saves succeeded, so failed input stays on screen.
		If Not Errore Then Azzera_contatto()
		Nome.Focus()
	End Sub
	
	Private Sub Command1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
		C_idfunzione = 0
		Azzera_contatto()
		Nome.Focus()
	End Sub
	
	Private Sub DataGrid1_ColumnHeaderMouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
		'This property gets the default DataGridViewRow that is used as a template to create all the remaining rows in the control
		'This is used to only set the RowTemplate.Height property and RowTemplate.ReadOnly
		DataGrid1.RowTemplate.ReadOnly = False
		' ReadOnly is turned off while the height is set, then turned back on.
		DataGrid1.RowTemplate.Height = 19
		DataGrid1.RowTemplate.ReadOnly = True
	End Sub
	
	Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
		Errore = False
		Salvataggio()
		If Not Errore Then
			Frame2.Enabled = True
			Nome.Focus()
			' DonazioniInfo opens only after a good save and only when Id_ConInfo is set.
			If Not IsNt(Id_ConInfo) Then LoadForm("DonazioniInfo", True)
		End If
	End Sub
	' Ledger accounts a contact can be tied to: the groups with number1 > 0 of macro 1, 3 or 4
	' (the choice the Shown handler prepares).
	Private Sub CaricaPConti()
		CaricaCB(DataConti, "SELECT idgruppo, budgetitem + ' ' + dettagli as NomeConto From GruppiCoge where number1 > 0 and idmacro in (1, 3, 4) ORDER BY BudgetItem", "NomeConto", "idgruppo")
		If Not IsNt(C_IdGruppo) Then DataConti.Text = CaricaValore("gruppicoge", "budgetitem + ' ' + dettagli", "idgruppo", C_IdGruppo)
	End Sub

	' Payment terms.
	Private Sub CaricaCondiPagamento()
		CaricaCB(DataPagamto, "SELECT IDPagamento, Descrizione FROM CondizioniPagamento ORDER BY Descrizione", "Descrizione", "IDPagamento")
		If Not IsNt(C_Pagamento) Then DataPagamto.Text = CaricaValore("CondizioniPagamento", "Descrizione", "IDPagamento", C_Pagamento)
	End Sub

	Private Sub DataConti_SelectionChangeCommitted(ByVal sender As Object, ByVal e As EventArgs) Handles DataConti.SelectionChangeCommitted
		If DataConti.SelectedValue Is Nothing Then Exit Sub
		C_IdGruppo = DataConti.SelectedValue
		DataConti.Text = DataConti.GetItemText(DataConti.SelectedItem)
		Abi.Focus()
	End Sub

	Private Sub DataConti_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles DataConti.KeyPress
		If Asc(e.KeyChar) = 13 Then Abi.Focus()
	End Sub

	' Delete clears the account.
	Private Sub DataConti_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles DataConti.KeyUp
		If e.KeyCode = Keys.Delete And e.Shift = 0 Then C_IdGruppo = 0 : DataConti.Text = ""
	End Sub

	Private Sub DataPagamto_SelectionChangeCommitted(ByVal sender As Object, ByVal e As EventArgs) Handles DataPagamto.SelectionChangeCommitted
		If DataPagamto.SelectedValue Is Nothing Then Exit Sub
		C_Pagamento = DataPagamto.SelectedValue
		DataPagamto.Text = DataPagamto.GetItemText(DataPagamto.SelectedItem)
		Codice_fiscale.Focus()
	End Sub

	Private Sub DataPagamto_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles DataPagamto.KeyPress
		If Asc(e.KeyChar) = 13 Then Codice_fiscale.Focus()
	End Sub

	' F3 opens the payment terms (as in the entry forms); Delete clears the choice.
	Private Sub DataPagamto_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles DataPagamto.KeyUp
		If e.KeyCode = Keys.F3 And e.Shift = 0 Then
			Ripeti = True
			Me.Cursor = Cursors.AppStarting
			LoadForm("CondizioniPagamento", True)
			Me.Cursor = Cursors.Default
		End If
		If e.KeyCode = Keys.Delete And e.Shift = 0 Then C_Pagamento = 0 : DataPagamto.Text = ""
	End Sub

	' Entering a field selects its text, so typing replaces it.
	Private Sub Campo_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles Abi.Enter, BIC.Enter, Banca.Enter, C_Corrente.Enter, C_indirizzopostaelettronica.Enter,
			C_numero_fax.Enter, C_telefono_cellulare.Enter, C_telefono_ufficio.Enter, Cab.Enter, Cap.Enter, Cin.Enter, Codice_fiscale.Enter, Cognome.Enter,
			DataConti.Enter, DataPagamto.Enter
		Dim Campo As Control = CType(sender, Control)
		If TypeOf Campo Is TextBox Then CType(Campo, TextBox).SelectAll() Else CType(Campo, ComboBox).SelectAll()
	End Sub

	' Enter moves to the next field of the form; ABI and CAB must be numeric (as in FrmDatiAzienda).
	Private Sub Campo_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles Abi.KeyPress, Cab.KeyPress, Cin.KeyPress, C_Corrente.KeyPress,
			Banca.KeyPress, BIC.KeyPress, Cap.KeyPress, Codice_fiscale.KeyPress, Cognome.KeyPress, C_telefono_ufficio.KeyPress, C_numero_fax.KeyPress,
			C_telefono_cellulare.KeyPress, C_indirizzopostaelettronica.KeyPress, C_note_contatto.KeyPress
		If Asc(e.KeyChar) <> 13 Then Exit Sub
		e.Handled = True
		If (sender Is Abi Or sender Is Cab) AndAlso Not IsNumeric(CType(sender, TextBox).Text) Then MsgBox(S_WrongData()) : Exit Sub
		Dim Campi() As Control = {Abi, Cab, Cin, C_Corrente, Banca, IBAN, BIC, Intestatario, Cap, statooprovincia, Codice_fiscale, P_iva, Cognome, DataCombo5,
			C_telefono_ufficio, C_numero_fax, C_telefono_cellulare, C_indirizzopostaelettronica, C_note_contatto, Nome}
		Dim i As Integer = Array.IndexOf(Campi, sender)
		If i >= 0 And i < Campi.Length - 1 Then Campi(i + 1).Focus()
	End Sub

	' A tax code is checked as such, a numeric one as a VAT number; a wrong one keeps the focus.
	Private Sub Codice_fiscale_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles Codice_fiscale.Leave
		Dim Okok As Boolean
		If Codice_fiscale.Text = "" Then Exit Sub
		Codice_fiscale.Text = UCase(Codice_fiscale.Text)
		If IsNumeric(Codice_fiscale.Text) Then ControllaPIva(Codice_fiscale.Text, Okok) Else CFISC(Codice_fiscale.Text, Okok)
		If Not Okok Then Codice_fiscale.Focus()
	End Sub

	' Leaving the notes, the last field of a contact person, saves that person.
	Private Sub C_note_contatto_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles C_note_contatto.Leave
		If IsNt(Nome.Text) Or IsNt(Id_Fornitore) Then Exit Sub
		Salvataggio_contatto()
		Ridimensiona()
	End Sub

	' New record: the form is cleared and the next save adds a contact.
	Private Sub Command2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Command2.Click
		Id_Fornitore = 0
		Azzera()
		Azzera_contatto()
		Frame2.Enabled = False
		DataTipoAnagr.Focus()
	End Sub

	' Duplicate: the data shown stay, without the key, so the next save adds them as a new contact.
	Private Sub Command10_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Command10.Click
		If IsNt(Id_Fornitore) Then Exit Sub
		Id_Fornitore = 0
		IdContatto.Text = ""
		Azzera_contatto()
		Frame2.Enabled = False
		Nomesocietà.Focus()
	End Sub
End Class
