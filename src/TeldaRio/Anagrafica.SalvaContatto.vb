' Handlers for a contact ("anagrafica") form: saving or deleting a row in the contatti table and
' moving between the city, province, country and role fields. Save and delete work through ADODB
' on the shared connection cn. The form-level rrcd1 recordset is opened, edited and then released
' with Close_rrcd. Id_Fornitore links these handlers: when it is empty, a save inserts a new
' contact, and when it is set, a save updates that contact and a delete removes it. City lookups
' depend on C_Id and country lookups on C_Stato, both set by the combo selections and read back
' through CaricaValore.
Option Strict Off
Option Explicit On
Imports ADODB
Partial Friend Class Anagrafica
	Inherits System.Windows.Forms.Form

	Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		'SALVA CONTATTO

        ApriSql.Errore = False
        ' Each required value that is missing sets ApriSql.Errore: the branch, the company name
        ' and the contact type. Because an empty name always raises the flag, the test just below
        ' reduces to "name is empty", and that path skips saving and falls through to ED, closing
        ' the form.
        If C_Sede = 0 Then
            ApriSql.Errore = True
        End If

        If IsNothing.IsNt(Nomesocietà) Then
            ApriSql.Errore = True
        End If

        If C_tipo_contatto = 0 Then
            ApriSql.Errore = True
        End If

        If ApriSql.Errore And IsNothing.IsNt(Nomesocietà) Then
        Else


            If IsNothing.IsNt(Nomesocietà) Then

            Else

                ' A missing branch or contact type jumps straight to ED, so the form closes
                ' without writing anything.
                If ApriSql.Errore = True Then
                    GoTo ED
                End If

                ' An empty Id_Fornitore means a new contact and leads to AddNew. Otherwise the
                ' existing row with that id is opened and overwritten.
                If IsNothing.IsNt(Id_Fornitore) Then
                    rrcd1.Open("Select * from contatti", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
                    rrcd1.AddNew()
                    ' Id_NuovoContatto supplies the key. Reading the key back into Id_Fornitore
                    ' makes later saves from this form update this row instead of inserting again.
                    rrcd1.Fields("idcontatto").Value = Id_NuovoContatto()
                    Id_Fornitore = rrcd1.Fields("idContatto").Value
                    ' Only the insert path cuts the company name to its first 50 characters; the
                    ' update path below writes the full text.
                    rrcd1.Fields("nomesocietà").Value = Mid(Nomesocietà.Text, 1, 50)
                    If Not IsNothing.IsNt(Indirizzo.Text) Then rrcd1.Fields("Indirizzo").Value = Indirizzo.Text
                    If Not IsNothing.IsNt(DataCombo1.Text) Then rrcd1.Fields("città").Value = DataCombo1.Text
                    If Not IsNothing.IsNt(statooprovincia.Text) Then rrcd1.Fields("statooprovincia").Value = statooprovincia.Text
                    If Not IsNothing.IsNt(Cap.Text) Then rrcd1.Fields("cap").Value = Cap.Text
                    ' Country, payment and group fall back to 0 when empty, so these columns
                    ' always get a value. Text fields left blank are not assigned at all and keep
                    ' the database default.
                    If Not IsNothing.IsNt(C_Stato) Then
                        rrcd1.Fields("IdStato").Value = C_Stato
                    Else
                        rrcd1.Fields("IdStato").Value = 0
                    End If
                    If Not IsNothing.IsNt(telefonoufficio.Text) Then rrcd1.Fields("telefonoufficio").Value = telefonoufficio.Text
                    If Not IsNothing.IsNt(Numerofax.Text) Then rrcd1.Fields("numerofax").Value = Numerofax.Text
                    If Not IsNothing.IsNt(Indirizzopostaelettronica.Text) Then rrcd1.Fields("indirizzopostaelettronica").Value = Indirizzopostaelettronica.Text
                    If Not IsNothing.IsNt(C_Pagamento) Then
                        rrcd1.Fields("IDPagamento").Value = C_Pagamento
                    Else
                        rrcd1.Fields("IDPagamento").Value = 0
                    End If
                    If Not IsNothing.IsNt(C_IdGruppo) Then
                        rrcd1.Fields("IdGruppo").Value = C_IdGruppo
                    Else
                        rrcd1.Fields("IdGruppo").Value = 0
                    End If
                    If Not IsNothing.IsNt(C_primo_contatto) Then rrcd1.Fields("ChiamatoDa").Value = C_primo_contatto
                    If Not IsNothing.IsNt(C_tipo_contatto) Then rrcd1.Fields("idtipoanagrafica").Value = C_tipo_contatto
                    If Not IsNothing.IsNt(Note_contatto.Text) Then rrcd1.Fields("Note").Value = Note_contatto.Text
                    If Not IsNothing.IsNt(C_Sede) Then rrcd1.Fields("idsede").Value = C_Sede
                    If Not IsNothing.IsNt(Codice_fiscale.Text) Then rrcd1.Fields("Codicefiscale").Value = Codice_fiscale.Text
                    If Not IsNothing.IsNt(P_iva.Text) Then rrcd1.Fields("PartitaIva").Value = P_iva.Text
                    If Not IsNothing.IsNt(C_Pagamento) Then rrcd1.Fields("IDPagamento").Value = C_Pagamento
                    If Not IsNothing.IsNt(C_Pagamento) Then rrcd1.Fields("IDPagamento").Value = C_Pagamento
                    If Not IsNothing.IsNt(C_IdGruppo) Then rrcd1.Fields("IdGruppo").Value = C_IdGruppo
                    ' Bank fields have defaults: Cab and Abi get 0, while Cin, IBAN, BIC and
                    ' ccorrente get an empty string.
                    If Not IsNothing.IsNt(Cab.Text) Then
                        rrcd1.Fields("Cab").Value = Cab.Text
                    Else
                        rrcd1.Fields("Cab").Value = 0
                    End If
                    If Not IsNothing.IsNt(Abi.Text) Then
                        rrcd1.Fields("Abi").Value = Abi.Text
                    Else
                        rrcd1.Fields("Abi").Value = 0
                    End If
                    If Not IsNothing.IsNt(Cin.Text) Then
                        rrcd1.Fields("Cin").Value = Cin.Text
                    Else
                        rrcd1.Fields("Cin").Value = ""
                    End If
                    If Not IsNothing.IsNt(IBAN.Text) Then
                        rrcd1.Fields("IBAN").Value = IBAN.Text
                    Else
                        rrcd1.Fields("IBAN").Value = ""
                    End If

                    If Not IsNothing.IsNt(BIC.Text) Then
                        rrcd1.Fields("BIC").Value = BIC.Text
                    Else
                        rrcd1.Fields("BIC").Value = ""
                    End If

                    If Not IsNothing.IsNt(C_Corrente.Text) Then
                        rrcd1.Fields("ccorrente").Value = C_Corrente.Text
                    Else
                        rrcd1.Fields("ccorrente").Value = ""
                    End If
                    rrcd1.Update()
                    Close_rrcd()
                    ' The check runs after the update. If Id_Fornitore is still empty, the user
                    ' sees the incomplete-data message and the form stays open.
                    If IsNothing.IsNt(Id_Fornitore) Then
                        MsgBox(S_NonCompleto())
                        Exit Sub
                    End If
                Else
                    ' The id is concatenated into the SQL, so it must be numeric. MoveFirst
                    ' expects the query to return the row.
                    rrcd1.Open("Select * from contatti Where idContatto = " & Id_Fornitore, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
                    rrcd1.MoveFirst()
                    rrcd1.Fields("nomesocietà").Value = Nomesocietà.Text
                    If Not IsNothing.IsNt(Indirizzo.Text) Then rrcd1.Fields("Indirizzo").Value = Indirizzo.Text
                    If Not IsNothing.IsNt(DataCombo1.Text) Then rrcd1.Fields("città").Value = DataCombo1.Text
                    If Not IsNothing.IsNt(statooprovincia.Text) Then rrcd1.Fields("statooprovincia").Value = statooprovincia.Text
                    If Not IsNothing.IsNt(Cap.Text) Then rrcd1.Fields("cap").Value = Cap.Text
                    If Not IsNothing.IsNt(C_Stato) Then
                        rrcd1.Fields("IdStato").Value = C_Stato
                    Else
                        rrcd1.Fields("IdStato").Value = 0
                    End If
                    If Not IsNothing.IsNt(telefonoufficio.Text) Then rrcd1.Fields("telefonoufficio").Value = telefonoufficio.Text
                    If Not IsNothing.IsNt(Numerofax.Text) Then rrcd1.Fields("numerofax").Value = Numerofax.Text
                    If Not IsNothing.IsNt(Indirizzopostaelettronica.Text) Then rrcd1.Fields("indirizzopostaelettronica").Value = Indirizzopostaelettronica.Text
                    If Not IsNothing.IsNt(C_Pagamento) Then
                        rrcd1.Fields("IDPagamento").Value = C_Pagamento
                    Else
                        rrcd1.Fields("IDPagamento").Value = 0
                    End If
                    If Not IsNothing.IsNt(C_primo_contatto) Then rrcd1.Fields("ChiamatoDa").Value = C_primo_contatto
                    If Not IsNothing.IsNt(C_tipo_contatto) Then rrcd1.Fields("idtipoanagrafica").Value = C_tipo_contatto
                    If Not IsNothing.IsNt(Note_contatto.Text) Then rrcd1.Fields("Note").Value = Note_contatto.Text
                    If Not IsNothing.IsNt(C_Sede) Then rrcd1.Fields("idsede").Value = C_Sede
                    ' From here to the end of the procedure, runtime errors do not stop execution.
                    ' A failed field assignment is skipped, and the save carries on with the
                    ' remaining fields.
                    On Error Resume Next
                    If Not IsNothing.IsNt(C_IdGruppo) Then
                        rrcd1.Fields("IdGruppo").Value = C_IdGruppo
                    Else
                        rrcd1.Fields("IdGruppo").Value = 0
                    End If
                    If Not IsNothing.IsNt(Codice_fiscale.Text) Then rrcd1.Fields("Codicefiscale").Value = Codice_fiscale.Text
                    If Not IsNothing.IsNt(P_iva.Text) Then rrcd1.Fields("PartitaIva").Value = P_iva.Text

                    If Not IsNothing.IsNt(Cab.Text) Then
                        rrcd1.Fields("Cab").Value = Cab.Text
                    Else
                        rrcd1.Fields("Cab").Value = 0
                    End If
                    If Not IsNothing.IsNt(Abi.Text) Then
                        rrcd1.Fields("Abi").Value = Abi.Text
                    Else
                        rrcd1.Fields("Abi").Value = 0
                    End If
                    If Not IsNothing.IsNt(Cin.Text) Then
                        rrcd1.Fields("Cin").Value = Cin.Text
                    Else
                        rrcd1.Fields("Cin").Value = ""
                    End If
                    If Not IsNothing.IsNt(IBAN.Text) Then
                        rrcd1.Fields("IBAN").Value = IBAN.Text
                    Else
                        rrcd1.Fields("IBAN").Value = ""
                    End If

                    If Not IsNothing.IsNt(BIC.Text) Then
                        rrcd1.Fields("BIC").Value = BIC.Text
                    Else
                        rrcd1.Fields("BIC").Value = ""
                    End If

                    If Not IsNothing.IsNt(C_Corrente.Text) Then
                        rrcd1.Fields("ccorrente").Value = C_Corrente.Text
                    Else
                        rrcd1.Fields("ccorrente").Value = ""
                    End If
                    ' The error state is cleared just before Update, so the check below reacts
                    ' only to a failure of the Update itself, not to the skipped field
                    ' assignments.
                    Err.Clear()
                    rrcd1.Update()
                    If Err.Number <> 0 Then
                        MsgBox(Err.Description, MsgBoxStyle.Critical)
                        ' On a failed update, the pending edit is discarded, the recordset
                        ' released and the form kept open, so the user can correct the data.
                        rrcd1.CancelUpdate()
                        Close_rrcd()
                        Exit Sub
                    End If
                    Close_rrcd()
                End If
            End If
        End If
' Every path that does not exit early ends here and closes the form, whether or not it saved
' anything.
ED:
        Close()


    End Sub

	
	''' <summary>
	''' Deletes the current contact after a permission check and a Yes/No confirmation. It refuses
	''' when the contact has any partitadoppia rows.
	''' </summary>
	Private Sub Command5_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command5.Click
		If AB_Cancella = False Then
			MsgBox(S_NonAutorizzato())
			Exit Sub
		End If


		If MsgBox(S_SicuroCancella(), MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.No Then Exit Sub
		Dim rs As Recordset = New Recordset
		' The GROUP BY returns at most one row, and only whether a row exists matters. If EOF is
		' reached, the contact has no partitadoppia entries and may be deleted.
		rs.Open("SELECT IDContatto From partitadoppia WHERE partitadoppia.IDContatto = " & Id_Fornitore & " GROUP BY partitadoppia.IDContatto", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
		If rs.EOF = True Then
			' The list entries in contattidaelenco are removed before the contact itself. The NOT
			' EXISTS clause in both statements leaves the rows in place when a donatori row refers
			' to the contact.
			sql = "delete from contattidaelenco where idcontatto=" & Id_Fornitore
			sql = sql & vbCrLf & " and not exists (select idcontatto from donatori where donatori.idcontatto = contattidaelenco.idcontatto)"
			EseguiSqlComm(sql)
			sql = "delete from contatti where idcontatto=" & Id_Fornitore
			sql = sql & vbCrLf & " and not exists (select idcontatto from donatori where donatori.idcontatto = contatti.idcontatto)"
			EseguiSqlComm(sql)
			rs.Close()
            rs = Nothing
			' Cancella is set and the form closed after both statements run, even if the NOT
			' EXISTS condition removed nothing.
			Cancella = True
			Close()
		Else
			MsgBox(S_RcdLocked(), MsgBoxStyle.Critical)
			rs.Close()
            rs = Nothing

		End If

	End Sub

	
	''' <summary>
	''' Saves through Salvataggio and keeps the form open for further entry. When the save leaves a
	''' contact id, it also opens the Anagrafica_Nato form in the LoadForm mode passed as True.
	''' </summary>
	Private Sub Command8_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command8.Click
		'SALVA CONTATTO E AGGIUNGE UN NUOVO CONTATTO


		ApriSql.Errore = False
		Call Salvataggio()
        If ApriSql.Errore = False Then
            Frame2.Enabled = True
            Nome.Focus()
            If Not IsNothing.IsNt(Id_Fornitore) Then
                Dim NomeForm As String = "Anagrafica_Nato"
                Call LoadForm(NomeForm, True)
            End If
        End If
	End Sub

	
	''' <summary>
	''' Saves through Salvataggio, then re-enables the detail frame and moves focus to Nome. If IsNt
	''' judges the company name length empty, it returns without doing so.
	''' </summary>
	Private Sub Command9_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command9.Click
		ApriSql.Errore = False
		Call Salvataggio()
		If ApriSql.Errore = False Then
			If IsNothing.IsNt(Len(Nomesocietà.Text)) Then
				Exit Sub
			End If
			Frame2.Enabled = True
			Nome.Focus()
		End If
	End Sub


	Private Sub DataCombo1_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataCombo1.SelectionChangeCommitted
		If DataCombo1.SelectedValue Is Nothing Then

		Else
			' C_Id is the selected comune's IdNum. The Leave and Activated handlers use it to fill
			' the CAP, province and country.
			C_Id = DataCombo1.SelectedValue
			Cap.Focus()
		End If
	End Sub


	Private Sub DataCombo1_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataCombo1.Enter
		With DataCombo1
			' Selects all the text on entry, so typing replaces the current city name.
			.Select(0, Len(DataCombo1.Text))
		End With
	End Sub

	
	Private Sub DataCombo1_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DataCombo1.KeyPress
		Dim KeyAscii As Integer = Asc(e.KeyChar)
		' Enter (13) moves on to the CAP field.
		If KeyAscii = 13 Then
			Cap.Focus()
		End If

	End Sub


	Private Sub DataCombo1_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DataCombo1.KeyUp
		Dim KeyCode As Integer = eventArgs.KeyCode
		Dim Shift As Integer = eventArgs.Shift
		Dim NomeForm As String
		' Key code 114 is F3 and 119 is F8. Shift is a Boolean converted to Integer, so 0 means
		' the Shift key is not held.
		If KeyCode = 114 And Shift = 0 Then
			'RICERCA AVANZATA SULLE CITTA
			Me.Cursor = Cursors.AppStarting
			NomeForm = "frmComuni"
			Call LoadForm(NomeForm, True)
			Me.Cursor = Cursors.Default
		End If

		If KeyCode = 119 And Shift = 0 Then
			'RICERCA SULLE CITTA
			CaricaCB(DataCombo1, "SELECT IdNum, des_comune from comuni where des_comune like '%" & Replace(DataCombo1.Text, "'", "''") & "%' order by des_comune", "des_comune", "IdNum")
			' The text is then reset to the name of the comune already held in C_Id, not to what
			' was typed.
			DataCombo1.Text = CaricaValore("comuni", "des_comune", "IdNum", C_Id)
		End If


	End Sub


	Private Sub DataCombo1_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataCombo1.Leave
		' Runs only when a comune is chosen. It rewrites the city text and reloads the province,
		' country id and country name from that comune.
		If Not IsNothing.IsNt(C_Id) Then
			DataCombo1.Text = CaricaValore("comuni", "des_comune", "IdNum", C_Id)

			' The CAP is filled from the comune when empty or "00000", so a specific CAP typed by
			' the user is kept.
			If IsNothing.IsNt(Cap.Text) Then 'STO RICERCANDO
				Cap.Text = CaricaValore("comuni", "COD_CAP", "IdNum", C_Id)

			End If
			If Cap.Text = "00000" Then 'STO RICERCANDO
				Cap.Text = CaricaValore("comuni", "COD_CAP", "IdNum", C_Id)

			End If

			' C_Stato must be set before the next line looks up the country name in stati.
			C_Stato = CaricaValore("comuni", "idStato", "IdNum", C_Id)
			statooprovincia.Text = CaricaValore("comuni", "DES_PROVIN", "IdNum", C_Id)
			DataCombo2.Text = CaricaValore("stati", "Descstato", "idstato", C_Stato)
		End If

	End Sub

	
	''' <summary>
	''' Runs on every activation but does its work only while Ripeti is True. The flag is cleared
	''' first, so reactivating the form later does not reload the lists or overwrite edits.
	''' </summary>
	Private Sub MascheraAttivata(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated
		If Ripeti Then
			Ripeti = False

            CaricaPConti()


			Call CaricaCondiPagamento()
			CaricaCB(DataCombo2, "SELECT * FROM stati order by descstato", "descstato", "idStato")
			CaricaCB(DataCombo1, "SELECT * from comuni order by des_comune", "des_comune", "IdNum")
			' From here on, lookup errors are skipped, so the remaining fields are still attempted
			' even if C_Id or C_Stato have no match.
			On Error Resume Next
			DataCombo1.Text = CaricaValore("comuni", "des_comune", "IdNum", C_Id)
			If IsNothing.IsNt(Cap.Text) Then 'STO RICERCANDO
				Cap.Text = CaricaValore("comuni", "COD_CAP", "IdNum", C_Id)

			End If
			If Cap.Text = "00000" Then 'STO RICERCANDO
				Cap.Text = CaricaValore("comuni", "COD_CAP", "IdNum", C_Id)

			End If
			C_Stato = CaricaValore("comuni", "idStato", "IdNum", C_Id)
			statooprovincia.Text = CaricaValore("comuni", "DES_PROVIN", "IdNum", C_Id)
			DataCombo2.Text = CaricaValore("stati", "Descstato", "idstato", C_Stato)
		End If


	End Sub


	Private Sub StatoOProvincia_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles statooprovincia.Enter
		With statooprovincia
			.Select(0, Len(.Text))
		End With
	End Sub

	Private Sub StatoOProvincia_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles statooprovincia.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		' Enter (13) moves focus from the province to the country combo.
		If KeyAscii = 13 Then
			DataCombo2.Focus()
		End If
		' The character is written back unchanged. The keystroke is suppressed only when its code
		' is 0.
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub

	Private Sub DataCombo2_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataCombo2.SelectionChangeCommitted
		If DataCombo2.SelectedValue Is Nothing Then

		Else
			' C_Stato holds the idStato value, and the text is set to the item's displayed name.
			C_Stato = DataCombo2.SelectedValue
			DataCombo2.Text = DataCombo2.GetItemText(DataCombo2.SelectedItem)
			telefonoufficio.Focus()
		End If
	End Sub


	Private Sub DataCombo2_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataCombo2.Enter
		' Entering the country combo restores the name of the current C_Stato and selects it,
		' discarding any partial text left in the box.
		DataCombo2.Text = CaricaValore("stati", "Descstato", "idstato", C_Stato)
		With DataCombo2
			.Select(0, Len(DataCombo2.Text))
		End With
	End Sub


	Private Sub DataCombo2_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DataCombo2.KeyPress
		Dim KeyAscii As Integer = Asc(e.KeyChar)

		If KeyAscii = 13 Then
			' Enter moves on only when a country id is set, and it first normalises the text to
			' that country's name.
			If Not IsNothing.IsNt(C_Stato) Then
				DataCombo2.Text = CaricaValore("stati", "Descstato", "idstato", C_Stato)
				telefonoufficio.Focus()
			End If
		End If
	End Sub


	Private Sub DataCombo5_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataCombo5.SelectionChangeCommitted
		If DataCombo5.SelectedValue Is Nothing Then

		Else
			' C_funzione takes the displayed text of the role, not the selected value.
			C_funzione = DataCombo5.Text
			C_telefono_ufficio.Focus()
		End If
	End Sub


	Private Sub DataCombo5_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DataCombo5.KeyUp
		Dim KeyCode As Integer = eventArgs.KeyCode
		Dim Shift As Integer = eventArgs.Shift
		Dim NomeForm As String
		'RICERCA AVANZATA 
		If KeyCode = 114 And Shift = 0 Then
			Me.Cursor = Cursors.AppStarting
			NomeForm = "frm_funzione"
			Call LoadForm(NomeForm, True)

			' After opening frm_funzione with F3, this form hides itself. Showing it again is left
			' to the code that handles the search form.
			Me.Hide()
			Me.Cursor = Cursors.Default
		End If

	End Sub

	Private Sub DataCombo5_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DataCombo5.KeyPress
		Dim KeyAscii As Integer = Asc(e.KeyChar)
		' Enter (13) moves from the role combo to the contact's office phone.
		If KeyAscii = 13 Then
			C_telefono_ufficio.Focus()
		End If
	End Sub


End Class
