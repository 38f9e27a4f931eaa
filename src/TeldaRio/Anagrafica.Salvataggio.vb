' Saves a company record ("contatti") and its contact people ("contattidaelenco") from this form
' through the shared ADODB connection cn and the shared recordset rrcd1. When the form is shown it
' fills the lookup combos and either clears the form for a new company or loads the one in
' Id_Fornitore. Salvataggio checks the required values and then inserts or updates the company
' row. After an insert it stores the new id in Id_Fornitore and Id_ConInfo. Salvataggio_contatto
' links each person row to Id_Fornitore, so a company save has to give that id first.
Imports ADODB
Partial Friend Class Anagrafica
	Inherits System.Windows.Forms.Form

    Private Sub Anagrafica_Shown(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Shown
        Cancella = False
        C_Sede = 0
        '___________________ CARICA GRUPPO __________________
        tblinput1 = "SELECT  idgruppo, budgetitem,dettagli,idmacro, number1 From GruppiCoge"
        tblinput1 = tblinput1 & " where number1 > 0  and idmacro = 1"
        tblinput1 = tblinput1 & " or number1 > 0  and idmacro = 3"
        tblinput1 = tblinput1 & " or number1 > 0  and idmacro = 4"
        tblinput1 = tblinput1 & " ORDER BY BudgetItem"
        CaricaCB(DataCombo2, "SELECT * FROM stati order by descstato", "descstato", "idStato")
        CaricaCB(DataCombo1, "SELECT * from comuni order by des_comune", "des_comune", "IdNum")
        CaricaTipoAnagr()
        CaricaPConti()
        CaricaCondiPagamento()
        ' When IsNt reports Id_Fornitore as empty, the form starts blank with Frame2 disabled.
        ' Otherwise the stored company is loaded.
        If IsNt(Id_Fornitore) Then
            Azzera()
            Frame2.Enabled = False
        Else
            Visualizza()
            Ridimensiona()

            ' Salvataggio_contatto uses IsNt(C_idfunzione) to choose between adding a new person
            ' row and editing an existing one.
            C_idfunzione = 0

        End If

    End Sub


    ''' <summary>
    ''' Clears the company fields and ids. The state defaults to Id_StatoGlobale, and its name is
    ''' looked up to fill DataCombo2.
    ''' </summary>
    Private Sub Azzera()
        IdContatto.Text = ""
        Nomesocietà.Text = ""
        Indirizzo.Text = ""
        DataCombo1.Text = ""
        ' From here to the end of the sub, any failing statement, including the recordset open
        ' below, is skipped and execution goes on.
        On Error Resume Next
        statooprovincia.Text = ""
        Cap.Text = ""
        telefonoufficio.Text = ""
        Numerofax.Text = ""
        Indirizzopostaelettronica.Text = ""
        DataTipoAnagr.Text = ""
        Note_contatto.Text = ""
        C_Id = 0
        C_Pagamento = 0
        C_Stato = Id_StatoGlobale()

        C_Sede = Id_sedeglobale
        Dim rsC As New ADODB.Recordset
        ' The second column (index 1) of the matching stati row is shown as the state text. If no
        ' row matches, the combo is left empty.
        rsC.Open("Select * from stati where idstato=" & C_Stato, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If rsC.EOF Then

            DataCombo2.Text = ""
        Else
            DataCombo2.Text = rsC.Fields(1).Value

        End If
        rsC.Close()
        C_primo_contatto = 0
        C_Sede = Id_sedeglobale
        DataTipoAnagr.Visible = True
        C_tipo_contatto = 0
        ' The four lookup combos all get the same background colour.
        DataTipoAnagr.BackColor = System.Drawing.ColorTranslator.FromOle(&HFFFFC0)
        DataCombo1.BackColor = System.Drawing.ColorTranslator.FromOle(&HFFFFC0)
        DataCombo2.BackColor = System.Drawing.ColorTranslator.FromOle(&HFFFFC0)
        DataPagamto.BackColor = System.Drawing.ColorTranslator.FromOle(&HFFFFC0)
        Cancella = False
        Codice_fiscale.Text = ""
        P_iva.Text = ""
        Abi.Text = ""
        Cab.Text = ""
        Cin.Text = ""
        C_Corrente.Text = ""
        Banca.Text = ""
        BIC.Text = ""
        IBAN.Text = ""
        Intestatario.Text = ""
        Note_contatto.Text = ""
        C_IdGruppo = 0
    End Sub


    ''' <summary>
    ''' Clears only the person fields. C_idfunzione and the company ids are untouched, so it alone
    ''' does not switch the next person save back to an insert.
    ''' </summary>
    Private Sub Azzera_contatto()
        Nome.Text = ""
        Cognome.Text = ""
        C_telefono_ufficio.Text = ""
        C_numero_fax.Text = ""
        C_telefono_cellulare.Text = ""
        C_indirizzopostaelettronica.Text = ""
        C_note_contatto.Text = ""
        C_funzione = ""
        DataCombo5.Text = ""
    End Sub
    ''' <summary>
    ''' Every validation failure sets Errore to True and returns before anything is written. The
    ''' C_Sede and name checks fail without a message, and the state and type checks show
    ''' S_NonCompleto.
    ''' </summary>
    Private Sub Salvataggio()
        ' The name is passed through Apostrofo and written back into the textbox, so the form
        ' shows the value that gets saved.
        Nomesocietà.Text = Apostrofo(Nomesocietà.Text)
        If IsNt(C_Sede) Then

            Errore = True
            Exit Sub

        End If
        If IsNt(C_Stato) Then

            Risposta = MsgBox(S_NonCompleto, MsgBoxStyle.Critical)
            DataCombo2.Focus()

            Errore = True
            Exit Sub

        End If

        If IsNt(Nomesocietà.Text) Then Nomesocietà.Focus() : Errore = True : Exit Sub
        ' The city combo still showing its "Seleziona" prompt counts as empty.
        If DataCombo1.Text = "Seleziona" Or IsNt(DataCombo1.Text) Then DataCombo1.Focus() : Errore = True : Exit Sub
        If IsNt(C_tipo_contatto) Then

            Risposta = MsgBox(S_NonCompleto, MsgBoxStyle.Critical)
            Errore = True
            Exit Sub

        End If
        Dim rsA As New ADODB.Recordset
        ' An empty Id_Fornitore means a new row is inserted. Otherwise the row with that
        ' idContatto is updated.
        If IsNt(Id_Fornitore) Then
            ' IdNum = 0 is only there to open the contatti table for AddNew. The keyset cursor and
            ' the pessimistic lock let the new row be written and read back.
            rrcd1.Open("Select * from contatti where IdNum =0", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            rrcd1.AddNew()
            ' With errors suppressed, each field that is first set to 0 or "" and then to the form
            ' value keeps the 0 or "" when the second write fails.
            On Error Resume Next
            rrcd1.Fields("idcontatto").Value = Id_NuovoContatto()
            ' Only the first 50 characters of the name are stored.
            rrcd1.Fields("nomesocietà").Value = Mid(Nomesocietà.Text, 1, 50)
            rrcd1.Fields("Indirizzo").Value = Indirizzo.Text
            rrcd1.Fields("Città").Value = DataCombo1.Text
            rrcd1.Fields("statooprovincia").Value = statooprovincia.Text
            rrcd1.Fields("cap").Value = Cap.Text
            rrcd1.Fields("IdStato").Value = 0
            rrcd1.Fields("IdStato").Value = C_Stato
            rrcd1.Fields("telefonoufficio").Value = telefonoufficio.Text
            rrcd1.Fields("numerofax").Value = Numerofax.Text
            rrcd1.Fields("indirizzopostaelettronica").Value = Indirizzopostaelettronica.Text
            rrcd1.Fields("IDPagamento").Value = 0
            rrcd1.Fields("IDPagamento").Value = C_Pagamento
            '_______________________ GRUPPO_____________________________
            rrcd1.Fields("IdGruppo").Value = 0
            rrcd1.Fields("IdGruppo").Value = C_IdGruppo
            'PRIMO CONTATTO
            rrcd1.Fields("ChiamatoDa").Value = C_primo_contatto
            'TIPO DI ANAGRAFICA
            rrcd1.Fields("Idtipoanagrafica").Value = C_tipo_contatto
            'NOTE 
            rrcd1.Fields("Note").Value = Note_contatto.Text
            'SEDE
            rrcd1.Fields("idsede").Value = C_Sede
            'CODICEFICALE-P_IV
            rrcd1.Fields("Codicefiscale").Value = Codice_fiscale.Text
            rrcd1.Fields("PartitaIva").Value = P_iva.Text
            'PAGAMENTO 
            rrcd1.Fields("IDPagamento").Value = C_Pagamento
            'CAB-ABI
            rrcd1.Fields("Cab").Value = 0
            ' On insert, the bank fields take the textbox value only when it is not empty.
            ' Otherwise they keep the 0 or "" default.
            If Not IsNt(Cab.Text) Then
                rrcd1.Fields("Cab").Value = Cab.Text
            End If
            rrcd1.Fields("Abi").Value = 0
            If Not IsNt(Abi.Text) Then
                rrcd1.Fields("Abi").Value = Abi.Text
            End If
            rrcd1.Fields("Cin").Value = ""
            If Not IsNt(Cin.Text) Then
                rrcd1.Fields("Cin").Value = Cin.Text
            End If
            rrcd1.Fields("IBAN").Value = ""
            If Not IsNt(IBAN.Text) Then
                rrcd1.Fields("IBAN").Value = IBAN.Text
            End If
            ' On insert, an empty closing date leaves DataScaContr at whatever the new row holds,
            ' with no default written.
            If Not IsNt(DataChiusura.Text) Then
                rrcd1.Fields("DataScaContr").Value = DataChiusura.Text
            Else
            End If
            rrcd1.Fields("BIC").Value = ""
            If Not IsNt(BIC.Text) Then
                rrcd1.Fields("BIC").Value = BIC.Text
            End If
            rrcd1.Fields("ccorrente").Value = ""
            If Not IsNt(C_Corrente.Text) Then
                rrcd1.Fields("ccorrente").Value = C_Corrente.Text
            End If
            rrcd1.Fields("Intestatario").Value = ""
            If Not IsNt(Intestatario.Text) Then
                rrcd1.Fields("Intestatario").Value = Intestatario.Text
            End If
            rrcd1.Fields("Banca").Value = ""
            If Not IsNt(Banca.Text) Then
                rrcd1.Fields("Banca").Value = Banca.Text
            End If
            On Error Resume Next
            ' For this company setting, Mnemo is the text after the first space, for example "Alfa
            ' Beta": Len 9, InStr 5, Right(…, 4) gives "Beta". If there is no space, InStr returns
            ' 0 and the whole name is kept.
            If LCase(Nome_Azienda) = "asia" Then
                rrcd1.Fields("Mnemo").Value = Microsoft.VisualBasic.Right(rrcd1.Fields("nomesocietà").Value, Len(rrcd1.Fields("nomesocietà").Value) - InStr(1, rrcd1.Fields("nomesocietà").Value, " "))
            Else
                rrcd1.Fields("Mnemo").Value = rrcd1.Fields("nomesocietà").Value
            End If
            ' Clearing Err here means the check below sees only an error raised by Update, not the
            ' field errors suppressed earlier.
            Err.Clear()
            rrcd1.Update()
            ' A failed insert is cancelled and closed, and Errore is set so the caller can tell
            ' that nothing was saved.
            If Err.Number <> 0 Then
                MsgBox(Err.Description)
                rrcd1.CancelUpdate()
                rrcd1.Close()
                Errore = True
                Exit Sub
            End If
            ' From here on Id_Fornitore holds the new id. Later saves therefore take the update
            ' branch, and new person rows link to this company.
            Id_Fornitore = rrcd1.Fields("Idcontatto").Value
            Id_ConInfo = Id_Fornitore
            rrcd1.Close()
            Close_rrcd()


            ' If no id came back, the sub returns after a message.
            If IsNt(Id_Fornitore) Then

                MsgBox(S_NonCompleto)
                Exit Sub

            End If

        Else
            ' If opening the row fails, ErrRecord shows the error and Resume Next carries on with
            ' the EOF test.
            On Error GoTo ErrRecord
            rrcd1.Open("Select * from contatti Where idContatto = " & Id_Fornitore, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            ' When no row has this id, nothing is written and the recordset is only closed.
            If rrcd1.EOF = False Then
                On Error Resume Next
                rrcd1.Fields("nomesocietà").Value = Mid(Nomesocietà.Text, 1, 50)

                rrcd1.Fields("Indirizzo").Value = Indirizzo.Text
                rrcd1.Fields("Città").Value = DataCombo1.Text
                rrcd1.Fields("statooprovincia").Value = statooprovincia.Text
                rrcd1.Fields("cap").Value = Cap.Text
                rrcd1.Fields("IdStato").Value = 0
                rrcd1.Fields("IdStato").Value = C_Stato
                rrcd1.Fields("telefonoufficio").Value = telefonoufficio.Text
                rrcd1.Fields("numerofax").Value = Numerofax.Text
                rrcd1.Fields("indirizzopostaelettronica").Value = Indirizzopostaelettronica.Text
                rrcd1.Fields("IDPagamento").Value = 0
                rrcd1.Fields("IDPagamento").Value = C_Pagamento
                '_______________________ GRUPPO_____________________________
                rrcd1.Fields("IdGruppo").Value = 0
                rrcd1.Fields("IdGruppo").Value = C_IdGruppo
                'PRIMO CONTATTO
                rrcd1.Fields("ChiamatoDa").Value = C_primo_contatto
                'TIPO DI ANAGRAFICA
                rrcd1.Fields("Idtipoanagrafica").Value = C_tipo_contatto
                'NOTE 
                rrcd1.Fields("Note").Value = Note_contatto.Text
                'SEDE
                rrcd1.Fields("idsede").Value = C_Sede
                'CODICEFICALE-P_IV
                rrcd1.Fields("Codicefiscale").Value = Codice_fiscale.Text
                ' Unlike the insert branch, the bank fields below are assigned the textbox value
                ' even when it is empty. The 0 or "" written just before survives only if that
                ' assignment fails.
                rrcd1.Fields("PartitaIva").Value = P_iva.Text
                'PAGAMENTO 
                rrcd1.Fields("IDPagamento").Value = C_Pagamento
                'CAB-ABI
                rrcd1.Fields("Cab").Value = 0
                rrcd1.Fields("Cab").Value = Cab.Text
                rrcd1.Fields("Abi").Value = 0
                rrcd1.Fields("Abi").Value = Abi.Text
                rrcd1.Fields("Cin").Value = ""
                rrcd1.Fields("Cin").Value = Cin.Text
                rrcd1.Fields("IBAN").Value = ""
                If Not IsNt(IBAN.Text) Then

                    rrcd1.Fields("IBAN").Value = IBAN.Text

                End If
                rrcd1.Fields("BIC").Value = ""
                rrcd1.Fields("BIC").Value = BIC.Text
                rrcd1.Fields("ccorrente").Value = ""
                rrcd1.Fields("ccorrente").Value = C_Corrente.Text
                ' DataScaContr is cleared first, so an empty closing date on the form removes the
                ' stored one.
                rrcd1.Fields("DataScaContr").Value = ""
                If Not IsNt(DataChiusura.Text) Then

                    rrcd1.Fields("DataScaContr").Value = DataChiusura.Text

                End If
                rrcd1.Fields("Intestatario").Value = ""
                rrcd1.Fields("Intestatario").Value = Intestatario.Text
                rrcd1.Fields("Banca").Value = ""
                rrcd1.Fields("Banca").Value = Banca.Text
                If LCase(Nome_Azienda) = "asia" Then
                    rrcd1.Fields("Mnemo").Value = Microsoft.VisualBasic.Right(rrcd1.Fields("nomesocietà").Value, Len(rrcd1.Fields("nomesocietà").Value) - InStr(1, rrcd1.Fields("nomesocietà").Value, " "))
                Else
                    rrcd1.Fields("Mnemo").Value = rrcd1.Fields("nomesocietà").Value
                End If
                ' Errors are reported again for Update. After the message, Resume Next continues
                ' at the Close, so a failed update still closes the recordset.
                On Error GoTo ErrRecord
                rrcd1.Update()
            End If
            rrcd1.Close()
            Id_ConInfo = Id_Fornitore

        End If
        Exit Sub
' After the message, Resume Next continues at the statement after the failing one instead of
' leaving the sub. Errore is not set on this path.
ErrRecord:
        MsgBox(Err.Description)
        Resume Next
    End Sub
    ''' <summary>
    ''' Needs a first name, and returns silently without one. An empty C_idfunzione adds a new
    ''' person row. Otherwise the first row with that idfunzione is opened and edited.
    ''' </summary>
    Private Sub Salvataggio_contatto()
        If IsNt(Nome.Text) Then Nome.Focus() : Exit Sub
        If IsNt(C_idfunzione) Then
            TblInput = "select * from contattidaelenco"
            rrcd1.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            rrcd1.AddNew()
        Else
            TblInput = "select * from contattidaelenco where idfunzione =" & C_idfunzione
            rrcd1.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            rrcd1.MoveFirst()
        End If
        On Error GoTo ErrContatto
        ' The person row is linked to the current company, so Salvataggio must have set
        ' Id_Fornitore before this runs.
        rrcd1.Fields("idContatto").Value = Id_Fornitore
        rrcd1.Fields("telefonoufficio").Value = C_telefono_ufficio.Text
        rrcd1.Fields("TelefonoCellulare").Value = C_telefono_cellulare.Text
        rrcd1.Fields("numerofax").Value = C_numero_fax.Text
        rrcd1.Fields("indirizzopostaelettronica").Value = C_indirizzopostaelettronica.Text
        rrcd1.Fields("nome").Value = Nome.Text
        rrcd1.Fields("Note").Value = C_note_contatto.Text
        rrcd1.Fields("cognome").Value = Cognome.Text
        ' Only the function and note writes from here on are error-tolerant. Failures in the
        ' fields above are reported.
        On Error Resume Next
        rrcd1.Fields("Funzione").Value = DataCombo5.Text
        rrcd1.Fields("Note").Value = C_note_contatto.Text
        On Error GoTo ErrContatto
        rrcd1.Update()
        Close_rrcd()
        Ridimensiona()
        Exit Sub
' The handler does not resume, so the sub ends here after the error is shown.
ErrContatto:
        MsgBox(Err.Description)
        ' CancelUpdate is called only while an add or edit is pending, because with no pending
        ' change there is nothing to cancel.
        If rrcd1.EditMode <> ADODB.EditModeEnum.adEditNone Then rrcd1.CancelUpdate()
        rrcd1.Close()
    End Sub

End Class
