' Validates and saves one row of a double-entry correction form into a per-machine table, then
' refreshes the balance, and drives keyboard navigation between the amount, invoice and reference
' fields. Salvataggio checks dates, amounts, the description and codes, then opens the table named
' "templgg" plus NomePc, adding a row when N_riga is empty or editing the row whose idnum equals
' N_riga. It fills classification fields derived from C_Conto and C_Progetto. After a successful
' Update it clears C_Contatto, C_Conto and N_riga, so the next save adds a new row. The KeyPress
' handlers act on Enter, formatting amounts to two decimals and moving focus to the next field.
Option Strict Off
Option Explicit On
Partial Friend Class M_Partitadoppia_Errori
	Inherits System.Windows.Forms.Form
	
    Private Sub Salvataggio()


        If Not IsNumeric(C_Valuta) Then
            MsgBox(S_SelCurr)
            DataCombo3.Enabled = True
            DataCombo3.Focus()
        End If

        If Not IsDate(Me.Data.Text) Then
            MsgBox(S_WrongDate)
            Data.Focus()
            Errore = True
            Exit Sub
        End If

        If Not IsDate(Me.DataFattura.Text) Then
            MsgBox(S_WrongDate)
            DataFattura.Focus()
            Errore = True
            Exit Sub
        End If

        If Not IsNumeric(Eurodepositi.Text) Then
            MsgBox(S_WrongAmount)
            Eurodepositi.Focus()
            Errore = True
            Exit Sub
        End If
        If Not IsNumeric(Europrelievi.Text) Then
            MsgBox(S_WrongAmount)
            Europrelievi.Focus()
            Errore = True
            Exit Sub
        End If

        ' The save is refused only when all four amount boxes test empty through IsNt; one filled
        ' box is enough to continue.
        If IsNt(Eurodepositi.Text) And IsNt(Europrelievi.Text) And IsNt(ImportoDepositi.Text) And IsNt(ImportoPrelievi.Text) Then
            MsgBox(S_WrongAmount)
            Errore = True
            Exit Sub
        End If

        ' In correction mode a currency amount that has no matching euro amount is rejected,
        ' checked separately for deposits and withdrawals.
        If Check3.CheckState = System.Windows.Forms.CheckState.Checked Then
            If Not IsNt(ImportoDepositi.Text) And IsNt(Eurodepositi.Text) Then
                MsgBox(S_WrongBalance)
                Exit Sub
            End If
            If Not IsNt(ImportoPrelievi.Text) And IsNt(Europrelievi.Text) Then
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
		
		
		' Leaves without a message when the account or currency code is empty.
		If (IsNt(C_Conto)) Or (IsNt(C_Valuta)) Then Exit Sub
		
		
		'Controlla se deve aggiornare un record esistente o scriverne uno nuovo
		On Error GoTo errori
		
		' An empty N_riga means a new row through AddNew. Otherwise the keyset cursor is
		' positioned on the existing row with that idnum, which must exist for MoveFirst to
		' succeed.
		If IsNt(N_riga) Then
            TblInput = "Select * from templgg" & NomePc
            rrcd1.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            rrcd1.AddNew()
        Else

            TblInput = "Select * from templgg" & NomePc & " where idnum=" & N_riga
            rrcd1.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            rrcd1.MoveFirst()

        End If
		
        ' Turns a database null project into 0 so it can be stored and passed to F_IdAreaBil
        ' below.
        If IsDBNull(C_Progetto) Then C_Progetto = 0

        ' With RadioButton1 the selected code is stored as the group, and the project and account
        ' are zeroed. Otherwise the code is the account and its group comes from Conto_Collegato.
        If RadioButton1.Checked Then
            rrcd1.Fields("idprogetto").Value = 0
            rrcd1.Fields("idconto").Value = 0
            rrcd1.Fields("IdGruppo").Value = C_Conto
        Else
            rrcd1.Fields("idprogetto").Value = C_Progetto
            rrcd1.Fields("idconto").Value = C_Conto
            rrcd1.Fields("IdGruppo").Value = Conto_Collegato(C_Conto)
        End If


        ' Module and panel are read back from the IdGruppo just written, so these lines must stay
        ' after the group assignment.
        rrcd1.Fields("idModulo").Value = F_IdModulo(rrcd1.Fields("IdGruppo").Value)

        rrcd1.Fields("idQuadro").Value = F_IdQuadro(rrcd1.Fields("IdGruppo").Value)

        ' Panels 3 and 5 take macro and groups from IdConto and the balance area from the project.
        ' Every other panel takes them from IdGruppo with area 0. With RadioButton1 set, IdConto
        ' is 0 here, so panels 3 and 5 pass 0 to F_IdMacroC and F_IdGruppiC.
        If Not rrcd1.Fields("idQuadro").Value = 3 And Not rrcd1.Fields("idQuadro").Value = 5 Then
            rrcd1.Fields("idMacro").Value = F_IdMacroP(rrcd1.Fields("IdGruppo").Value)
            rrcd1.Fields("idAreaBil").Value = 0
            rrcd1.Fields("idGruppi").Value = F_IdGruppiP(rrcd1.Fields("IdGruppo").Value)
        Else
            rrcd1.Fields("idMacro").Value = F_IdMacroC(rrcd1.Fields("IdConto").Value)
            rrcd1.Fields("idAreaBil").Value = F_IdAreaBil(C_Progetto)
            rrcd1.Fields("idGruppi").Value = F_IdGruppiC(rrcd1.Fields("IdConto").Value)
        End If
		
        ' The contact defaults to 0 and is stored only when IdContoLeggi accepts the account.
        rrcd1.Fields("idContatto").Value = 0
        If IdContoLeggi(C_Conto) Then rrcd1.Fields("idContatto").Value = C_Contatto
		
		' Each amount is rounded to two decimals. Text that FormatNumber cannot convert raises an
		' error and jumps to errori before Update.
		rrcd1.Fields("importodepositi").Value = FormatNumber(ImportoDepositi.Text, 2)
		rrcd1.Fields("importoprelievi").Value = FormatNumber(ImportoPrelievi.Text, 2)
		rrcd1.Fields("eurodepositi").Value = FormatNumber(Eurodepositi.Text, 2)
		rrcd1.Fields("europrelievi").Value = FormatNumber(Europrelievi.Text, 2)
		
        If Check3.CheckState <> System.Windows.Forms.CheckState.Checked Then
            rrcd1.Fields("Correzione").Value = False
        Else
            rrcd1.Fields("Correzione").Value = True
        End If

        ' Truncation to 60 characters also changes the visible text box, not just the stored
        ' value.
        If Len(Descrizione.Text) > 60 Then
            Descrizione.Text = Mid(Descrizione.Text, 1, 60)
        End If

		rrcd1.Fields("Description").Value = Descrizione.Text
		rrcd1.Fields("Ref_Nr").Value = Ref_Nr.Text
		
		rrcd1.Fields("IdValuta").Value = C_Valuta
		
        'IN EURO NON CI SONO OPERAZIONI DUALI
        If rrcd1.Fields("IdValuta").Value = 1001 Then
            ' For example, with currency 1001 and a euro deposit of 10,00, importodepositi becomes
            ' 10,00 whatever was typed in ImportoDepositi.
            rrcd1.Fields("importodepositi").Value = rrcd1.Fields("eurodepositi").Value
            rrcd1.Fields("importoprelievi").Value = rrcd1.Fields("europrelievi").Value
        End If
		
		rrcd1.Fields("idsede").Value = Id_sedeglobale
		
        rrcd1.Fields("dataTransazione").Value = Me.Data.Text
        ' The invoice date first defaults to the transaction date and is replaced on the next line
        ' whenever DataFattura has text.
        rrcd1.Fields("dataFattura").Value = Me.Data.Text

        If Not IsNt(DataFattura.Text) Then rrcd1.Fields("DataFattura").Value = DataFattura.Text
        If Not IsNt(NumeroFattura.Text) Then rrcd1.Fields("NumerofatturaAcquisto").Value = NumeroFattura.Text

        rrcd1.Update()
		rrcd1.Close()
		


        ' Clearing the codes and N_riga after the save makes the next Salvataggio add a new row
        ' instead of overwriting this one.
        C_Contatto = 0
        C_Conto = 0

        Calcola_balance()

        DCBItem.Text = ""
        Ridimensiona()
        N_riga = 0
        Exit Sub
' A failed Open, AddNew or Update shows the message, marks the save as failed, releases the
' recordset and leaves the row number and codes as they were.
errori: MsgBox(Err.Description)
        Errore = True
        If rrcd1.State <> ADODB.ObjectStateEnum.adStateClosed Then
            ' A pending AddNew or edit is discarded before the recordset is closed, so no partial
            ' row is written.
            If rrcd1.EditMode <> ADODB.EditModeEnum.adEditNone Then rrcd1.CancelUpdate()
            rrcd1.Close()
        End If
        Exit Sub
    End Sub

    Private Sub M_Partitadoppia_Errori_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        ' Any error raised while returning to the previous form is ignored, so closing always
        ' completes.
        On Error Resume Next

        Back_Form()
    End Sub

    ''' <summary>
    ''' Selecting the whole text on entry lets the first keystroke replace the old amount.
    ''' </summary>
    Private Sub Importodepositi_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ImportoDepositi.Enter
        With ImportoDepositi
            .Select(0, Len(.Text))
        End With
    End Sub

    Private Sub Importodepositi_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles ImportoDepositi.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            ' On Enter the text is passed through ControllaVirgola and formatted to two decimals.
            ' Non-numeric text becomes 0 formatted the same way.
            If IsNumeric(ImportoDepositi.Text) Then
                ImportoConVirgola = ImportoDepositi.Text
                ControllaVirgola(ImportoConVirgola)
                ImportoDepositi.Text = FormatNumber(ImportoConVirgola, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
            Else
                ImportoDepositi.Text = FormatNumber(0, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
            End If

            ' The string is compared to 0 through implicit conversion under Option Strict Off. A
            ' positive deposit zeroes the withdrawal and moves to the euro deposit; otherwise the
            ' withdrawal box is enabled and focused.
            If ImportoDepositi.Text > 0 Then
                Me.ImportoPrelievi.Text = 0
                Me.Eurodepositi.Enabled = True
                Me.Eurodepositi.Focus()
            Else
                Me.ImportoPrelievi.Enabled = True
                Me.ImportoPrelievi.Focus()
            End If
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub Importodepositi_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ImportoDepositi.Leave
        ' Errors while reformatting are skipped, leaving the text as typed; non-numeric text is
        ' left untouched.
        On Error Resume Next
        'Controlla che non siano stati inseriti altri separatori decimali
        If IsNumeric(ImportoDepositi.Text) Then
            ImportoConVirgola = Me.ImportoDepositi.Text
            ControllaVirgola(ImportoConVirgola)
            Me.ImportoDepositi.Text = FormatNumber(ImportoConVirgola, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
        End If
    End Sub

    Private Sub Importoprelievi_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ImportoPrelievi.Enter
        With ImportoPrelievi
            .Select(0, Len(.Text))
        End With
    End Sub

    Private Sub Importoprelievi_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles ImportoPrelievi.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then

            If IsNumeric(ImportoPrelievi.Text) Then
                ImportoConVirgola = ImportoPrelievi.Text
                ControllaVirgola(ImportoConVirgola)
                ImportoPrelievi.Text = FormatNumber(ImportoConVirgola, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
            End If
            ' This second test catches text that was non-numeric before formatting and sets it to
            ' 0 with two decimals.
            If Not IsNumeric(ImportoPrelievi.Text) Then
                ImportoPrelievi.Text = FormatNumber(0, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
            End If
            ' If a deposit is present, focus goes to the euro deposit. Otherwise a positive
            ' withdrawal sets the deposit to the literal "0,00" and moves to the euro withdrawal;
            ' a zero withdrawal keeps focus here.
            If Not IsNt(ImportoDepositi.Text) Then
                Eurodepositi.Enabled = True
                Eurodepositi.Focus()
            Else
                If ImportoPrelievi.Text > 0 Then
                    ImportoDepositi.Text = "0,00"
                    Europrelievi.Enabled = True
                    Europrelievi.Focus()
                End If
            End If
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If

    End Sub

    Private Sub Importoprelievi_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ImportoPrelievi.Leave
        ' Same reformatting as the deposit Leave handler, with errors skipped.
        On Error Resume Next
        'Controlla che non siano stati inseriti altri separatori decimali
        If IsNumeric(ImportoPrelievi.Text) Then
            ImportoConVirgola = Me.ImportoPrelievi.Text
            ControllaVirgola(ImportoConVirgola)
            Me.ImportoPrelievi.Text = FormatNumber(ImportoConVirgola, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
        End If
    End Sub

    Private Sub NumeroFattura_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles NumeroFattura.Enter
        With NumeroFattura
            .Select(0, Len(.Text))
        End With
    End Sub

    Private Sub NumeroFattura_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles NumeroFattura.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then

            ' The duplicate check runs only when both an invoice number and a contact are set. It
            ' searches partitadoppia for the same contact and a number matched with LIKE after
            ' Controlla_Likestringa.
            If Not IsNt(NumeroFattura.Text) And Not IsNt((C_Contatto)) Then
                TblInput = " select *"
                TblInput = TblInput & " from partitadoppia"
                TblInput = TblInput & " where"
                TblInput = TblInput & " idcontatto = " & C_Contatto
                TblInput = TblInput & " and "
                TblInput = TblInput & " numerofatturaacquisto like '" & Controlla_Likestringa(NumeroFattura.Text) & "'"

                rrcd0.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                If (Not rrcd0.EOF) Then
                    ' The five language strings are set just before S_Ask is shown in the question
                    ' box.
                    ITA = "E' già stata registrata una fattura con lo stesso numero" & vbCrLf & "Vuoi registrare ugualmente ?"
                    ENG = "Invoice number already exists, double it?"
                    ESP = "Ya existe el número de la factura, el doble que?"
                    POR = "Número da fatura já existe, duplicá-la?"
                    FRA = "Numéro de facture existe déjà, le doubler?"

                    ' Yes keeps the duplicate and moves to the invoice date. No reselects the
                    ' number for editing. Both paths jump to Prosegui, skipping the focus change
                    ' below.
                    If MsgBox(S_Ask, MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.Yes Then
                        rrcd0.Close()
                        DataFattura.Focus()
                        GoTo Prosegui
                    Else
                        rrcd0.Close()
                        With NumeroFattura
                            .Select(0, Len(.Text))
                        End With
                        GoTo Prosegui
                    End If
                Else
                    rrcd0.Close()
                End If
            End If

            ' Reached when no duplicate was found or no check ran; the recordset is already closed
            ' on the first path.
            DataFattura.Focus()

        End If
Prosegui: eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Bound to Click despite its name. Checking either box clears the other, so at most one stays
    ''' checked, and the item list is reloaded through CaricaDcBitem.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CheckBox1.Click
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

    Private Sub Ref_Nr_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ref_Nr.Enter
        With Ref_Nr
            .Select(0, Len(.Text))
        End With
    End Sub

    Private Sub Ref_Nr_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Ref_Nr.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            ' Enter on the reference enables the currency combo with a white background and moves
            ' focus to it.
            DataCombo3.BackColor = System.Drawing.ColorTranslator.FromOle(&HFFFFFF)
            DataCombo3.Enabled = True
            DataCombo3.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

End Class
