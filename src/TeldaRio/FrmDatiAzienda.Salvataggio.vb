' Edits a single company record in the DatiAzienda table. On load the form fills the payment,
' fiscal-regime and town lists and then calls Visualizza. Committing a town sets C_Id, and leaving
' the town box looks that id up in comuni to fill postcode, province, country and country code.
' Committing a country sets C_Stato and its code. Salvataggio requires a name and a town, then
' edits the first DatiAzienda row or adds one if the table is empty, and sets Errore when a check
' fails. C_Id, C_Stato, C_Pagamento, C_incasso and C_RegimeFiscale carry values between the
' handlers.
Partial Friend Class FrmDatiAzienda
    Inherits System.Windows.Forms.Form

    Public WithEvents Intestatario As System.Windows.Forms.TextBox
    Public WithEvents Banca As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Country list; its text is set from the stati table by id, and a committed item's value
    ''' becomes C_Stato.
    ''' </summary>
    Public WithEvents DataCombo2 As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' Town list loaded from comuni with IdNum as the value, which becomes C_Id when an item is
    ''' committed.
    ''' </summary>
    Public WithEvents DataCombo1 As System.Windows.Forms.ComboBox
    Public WithEvents DCPagamento2 As System.Windows.Forms.ComboBox
    Public WithEvents DCPagamento1 As System.Windows.Forms.ComboBox

    Private Sub DCPagamento2_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DCPagamento2.Enter

        ' When a payment id is held, the box shows its CondizioniPagamento description on entry,
        ' and the whole text is then selected so typing replaces it.
        If IsNothing.IsNt(C_Pagamento) = False Then
            DCPagamento2.Text = CaricaValoriControlli.CaricaValore("CondizioniPagamento", "Descrizione", "IDPagamento", C_Pagamento)
        End If
        DCPagamento2.Select(0, Len(DCPagamento2.Text))

    End Sub

    Private Sub DCPagamento2_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DCPagamento2.KeyPress

        ' Enter moves focus to the tax code box.
        If Asc(e.KeyChar) = 13 Then
            Codice_fiscale.Focus()
        End If

    End Sub


    Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
        Me.Close()
    End Sub


    Private Sub DataCombo1_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataCombo1.SelectionChangeCommitted

        ' A commit with no selected value leaves C_Id unchanged; otherwise DataCombo1_Leave later
        ' uses the IdNum taken here.
        If DataCombo1.SelectedValue Is Nothing Then Exit Sub
        C_Id = 0
        C_Id = DataCombo1.SelectedValue
        DataCombo1.Text = DataCombo1.GetItemText(DataCombo1.SelectedItem)
        Cap.Focus()

    End Sub
    Private Sub DataCombo1__KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DataCombo1.KeyUp

        ' F3 without Shift opens frmComuni, with the wait cursor shown while it loads.
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F3 And eventArgs.Shift = 0 Then
            Me.Cursor = System.Windows.Forms.Cursors.AppStarting
            TreatForms.LoadForm("frmComuni", True)
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End If

    End Sub

    Private Sub DataCombo1_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataCombo1.Enter

        DataCombo1.Select(0, Len(DataCombo1.Text))

    End Sub

    Private Sub DataCombo1_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DataCombo1.KeyPress

        ' Enter moves on to the postcode only when a town has been typed or chosen.
        If Asc(e.KeyChar) = 13 Then
            If IsNothing.IsNt(DataCombo1.Text) = False Then
                Cap.Focus()
            End If
        End If

    End Sub
    Private Sub DataCombo1_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataCombo1.Leave

        Dim rs As ADODB.Recordset
        If IsNothing.IsNt(DataCombo1.Text) = False Then
            rs = New ADODB.Recordset
            With rs
                ' C_Id is set only when a list item is committed, so typed text that was never
                ' picked from the list still finds the previous id, or 0 after start-up.
                sql = "select * from comuni where IdNum =" & C_Id
                .Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

                ' With no matching town, or a town whose name is not the text in the box,
                ' postcode, province and country are left as they were.
                If .EOF OrElse .Fields("DES_COMUNE").Value & "" <> DataCombo1.Text Then
                    .Close()
                    Exit Sub
                End If
                ' For a numeric 123, Stringa is "00123". With Cap empty, the prefixes "" and "001"
                ' differ, so Cap becomes the raw "123". Being shorter than 4, it is rebuilt as
                ' "00" & 123 = "00123". A Cap whose first three digits already match is kept as
                ' typed.
                If IsNothing.IsNt(.Fields("COD_CAP").Value) = False Then
                    Stringa = Format(.Fields("COD_CAP").Value, "00000")
                    If Microsoft.VisualBasic.Left(Cap.Text, 3) <> Microsoft.VisualBasic.Left(Stringa, 3) Then
                        Cap.Text = .Fields("COD_CAP").Value
                    End If
                    ' Each length check rebuilds the text from the raw database value, not from
                    ' the current text, so only one branch is needed to reach five characters.
                    If Len(Cap.Text) < 1 Then
                        Cap.Text = "00000"
                    End If
                    If Len(Cap.Text) < 2 Then
                        Cap.Text = "0000" & .Fields("COD_CAP").Value
                    End If
                    If Len(Cap.Text) < 3 Then
                        Cap.Text = "000" & .Fields("COD_CAP").Value
                    End If
                    If Len(Cap.Text) < 4 Then
                        Cap.Text = "00" & .Fields("COD_CAP").Value
                    End If
                    If Len(Cap.Text) < 5 Then
                        Cap.Text = "0" & .Fields("COD_CAP").Value
                    End If
                End If
                If IsNothing.IsNt(.Fields("DES_PROVIN").Value) = False Then
                    statooprovincia.Text = .Fields("DES_PROVIN").Value
                End If
                ' The town's country id replaces C_Stato, and both the country name and its code
                ' are read from stati for that id.
                If IsNothing.IsNt(.Fields("IdStato").Value) = False Then
                    C_Stato = .Fields("IdStato").Value
                    DataCombo2.Text = CaricaValoriControlli.CaricaValore("stati", "DescStato", "idstato", C_Stato)
                    IdPaese.Text = CaricaValoriControlli.CaricaValore("stati", "Code", "idstato", C_Stato)
                End If
                .Close()
            End With
        End If

    End Sub

    Private Sub DataCombo2_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DataCombo2.KeyPress

        Dim KeyAscii As Short = Asc(e.KeyChar)
        ' Enter or Tab with a country id held is marked handled so the combo ignores the key, then
        ' the code is refreshed and focus moves to IdPaese.
        If KeyAscii = 13 Or KeyAscii = 9 Then
            If IsNothing.IsNt(C_Stato) = False Then
                e.Handled = True
                IdPaese.Text = CaricaValoriControlli.CaricaValore("stati", "Code", "idstato", C_Stato)
                IdPaese.Focus()
            End If
        End If

    End Sub

    Private Sub DataCombo2_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataCombo2.SelectionChangeCommitted
        If DataCombo2.SelectedValue Is Nothing Then Exit Sub
        ' Any error in the assignment or lookups below is skipped and the next statement runs.
        On Error Resume Next
        C_Stato = DataCombo2.SelectedValue
        DataCombo2.Text = DataCombo2.GetItemText(DataCombo2.SelectedItem)
        IdPaese.Text = CaricaValoriControlli.CaricaValore("stati", "Code", "idstato", C_Stato)
        IdPaese.Focus()
    End Sub
    Private Sub FrmDatiAzienda_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        ' The first On Error Resume Next already covers the whole procedure, so a failing list
        ' load does not stop the others or Visualizza.
        On Error Resume Next
        ' Both payment lists show Descrizione and carry IDPagamento as their value.
        CaricaValoriControlli.CaricaCB(DCPagamento2, "SELECT IDPagamento, Descrizione FROM  CondizioniPagamento  order by Descrizione", "Descrizione", "IDPagamento")
        CaricaValoriControlli.CaricaCB(DCPagamento1, "SELECT IDPagamento, Descrizione FROM  CondizioniPagamento  order by Descrizione", "Descrizione", "IDPagamento")
        ' The fiscal-regime list shows Nome and carries Code as its value.
        CaricaValoriControlli.CaricaCB(DcFisco, "SELECT Code, Nome FROM  FE_RegimeFiscale  order by Code", "Nome", "Code")
        On Error Resume Next
        CaricaValoriControlli.CaricaCB(DataCombo1, "SELECT * from comuni order by des_comune", "des_comune", "IdNum")
        On Error Resume Next
        ' Visualizza runs after all lists are filled.
        Visualizza()

    End Sub
    ''' <summary>
    ''' Empties the main identity and address boxes and resets the payment, collection and country
    ''' ids to 0. Other boxes are left as they are.
    ''' </summary>
    Private Sub Azzera()

        IdContatto.Text = ""
        Nomesocietà.Text = ""
        Indirizzo.Text = ""
        DataCombo1.Text = ""
        ' Errors from here to the end of the procedure are skipped.
        On Error Resume Next
        DCPagamento1.Text = ""
        statooprovincia.Text = ""
        Cap.Text = ""
        DataCombo2.Text = ""
        C_Pagamento = 0
        C_incasso = 0
        C_Stato = 0

    End Sub

    ''' <summary>
    ''' The company name and the town are required. On a missing value a message is shown, focus
    ''' goes to the box, Errore is set and nothing is written.
    ''' </summary>
    Private Sub Salvataggio()
        If IsNothing.IsNt(Nomesocietà.Text) Then
            Risposta = MsgBox(S_WrongData, MsgBoxStyle.Critical)
            Nomesocietà.Focus()
            Errore = True
            Exit Sub
        End If
        If DataCombo1.Text = "" Or IsNothing.IsNt(DataCombo1.Text) = True Then
            Risposta = MsgBox(S_WrongData, MsgBoxStyle.Critical)
            DataCombo1.Focus()
            Errore = True
            Exit Sub
        End If

        ' rrcd1 is opened keyset with pessimistic locking, so the row stays locked for editing
        ' until Update.
        rrcd1.Open("Select * from DatiAzienda", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        ' An empty table gets a new row. Otherwise the first row is overwritten, so this code only
        ' ever maintains one company row.
        If rrcd1.EOF = True Then
            rrcd1.AddNew()
        Else
            rrcd1.MoveFirst()
        End If
        rrcd1.Fields("nome").Value = Nomesocietà.Text
        ' Optional text fields left empty keep whatever the row already held. Ids, Abi, Cin and
        ' the bank strings are instead reset to 0 or "".
        If IsNothing.IsNt(Indirizzo.Text) = False Then
            rrcd1.Fields("Via").Value = Indirizzo.Text
        End If
        If IsNothing.IsNt(DataCombo1.Text) = False Then
            rrcd1.Fields("città").Value = DataCombo1.Text
        End If
        If IsNothing.IsNt(statooprovincia.Text) = False Then
            ' The province is appended in parentheses to the town, e.g. "Roma" and "RM" give "Roma
            ' (RM)". The field depends on writing the town first.
            rrcd1.Fields("città").Value = rrcd1.Fields("città").Value & " (" & statooprovincia.Text & ")"
        End If
        If IsNothing.IsNt(Cap.Text) = False Then
            rrcd1.Fields("cap").Value = Cap.Text
        End If
        ' A missing country, payment or collection id is stored as 0 rather than left unchanged.
        If IsNothing.IsNt(C_Stato) = False Then
            rrcd1.Fields("IdStato").Value = C_Stato
        Else
            rrcd1.Fields("IdStato").Value = 0
        End If

        If IsNothing.IsNt(C_Pagamento) = False Then
            rrcd1.Fields("IDPagamento").Value = C_Pagamento
        Else
            rrcd1.Fields("IDPagamento").Value = 0
        End If
        If IsNothing.IsNt(C_incasso) = False Then
            rrcd1.Fields("IdIncasso").Value = C_incasso
        Else
            rrcd1.Fields("IdIncasso").Value = 0
        End If
        If IsNothing.IsNt(telefonoufficio.Text) = False Then
            rrcd1.Fields("telefonoufficio").Value = telefonoufficio.Text
        End If
        If IsNothing.IsNt(Numerofax.Text) = False Then
            rrcd1.Fields("numerofax").Value = Numerofax.Text
        End If

        If IsNothing.IsNt(Indirizzopostaelettronica.Text) = False Then
            rrcd1.Fields("indirizzopostaelettronica").Value = Indirizzopostaelettronica.Text
        End If

        If IsNothing.IsNt(Web.Text) = False Then
            rrcd1.Fields("sito").Value = Web.Text
        End If

        If IsNothing.IsNt(Codice_fiscale.Text) = False Then
            rrcd1.Fields("Codicefiscale").Value = Codice_fiscale.Text
        End If

        If IsNothing.IsNt(p_iva.Text) = False Then
            rrcd1.Fields("PartitaIva").Value = p_iva.Text
        End If

        If IsNothing.IsNt(Cab.Text) = False Then
            rrcd1.Fields("Cab").Value = Cab.Text
        End If
        ' Unlike Cab, an empty Abi or Cin is written as 0.
        If IsNothing.IsNt(Abi.Text) = False Then
            rrcd1.Fields("Abi").Value = Abi.Text
        Else
            rrcd1.Fields("Abi").Value = 0
        End If
        If IsNothing.IsNt(Cin.Text) = False Then
            rrcd1.Fields("Cin").Value = Cin.Text
        Else
            rrcd1.Fields("Cin").Value = 0
        End If

        If IsNothing.IsNt(IBAN.Text) = False Then
            rrcd1.Fields("IBAN").Value = IBAN.Text
        Else
            rrcd1.Fields("IBAN").Value = ""
        End If

        If IsNothing.IsNt(BIC.Text) = False Then
            rrcd1.Fields("BIC").Value = BIC.Text
        Else
            rrcd1.Fields("BIC").Value = ""
        End If
        If IsNothing.IsNt(C_Corrente.Text) = False Then
            rrcd1.Fields("CCorrente").Value = C_Corrente.Text
        Else
            rrcd1.Fields("CCorrente").Value = ""
        End If
        If IsNothing.IsNt(Intestatario.Text) = False Then
            rrcd1.Fields("Intestatario").Value = Intestatario.Text
        Else
            rrcd1.Fields("Intestatario").Value = ""
        End If
        If IsNothing.IsNt(Banca.Text) = False Then
            rrcd1.Fields("Banca").Value = Banca.Text
        Else
            rrcd1.Fields("Banca").Value = ""
        End If
        ' From here on every field is written directly from its box, so empty boxes overwrite the
        ' stored values with empty text.
        rrcd1.Fields("idtipoazienda").Value = 0
        rrcd1.Fields("Codice_FattEl").Value = Codice_FattEl.Text
        rrcd1.Fields("CodiceINPS").Value = CodiceINPS.Text
        rrcd1.Fields("CodiceINAIL").Value = CodiceINAIL.Text
        rrcd1.Fields("StatoLiquidazione").Value = StatoLiquidazione.Text
        ' RegimeFiscale is "" when no regime id is held. IIf evaluates both branches before
        ' choosing.
        rrcd1.Fields("RegimeFiscale").Value = IIf(IsNothing.IsNt(C_RegimeFiscale), "", C_RegimeFiscale)
        rrcd1.Fields("RegimeFisco").Value = DcFisco.Text
        rrcd1.Fields("AttivitaIG").Value = AttivitaIG.Text
        rrcd1.Fields("Attivita").Value = Attivita.Text
        rrcd1.Fields("Sedi").Value = Sedi.Text
        rrcd1.Fields("PEC").Value = PEC.Text
        rrcd1.Fields("OrganoGoverno").Value = OrganoGoverno.Text
        rrcd1.Fields("RappresentanteLegale").Value = RappresentanteLegale.Text
        rrcd1.Fields("CFRappresentanteLegale").Value = CFRappresentanteLegale.Text
        ' An empty share-capital box is stored as 0; otherwise the text is handed to the field as
        ' is.
        rrcd1.Fields("CapitaleSociale").Value = IIf(IsNothing.IsNt(CapitaleSociale.Text), 0, CapitaleSociale.Text)
        ' The check state is stored as its numeric value: 0 unchecked, 1 checked, 2 indeterminate.
        rrcd1.Fields("SocioUnico").Value = SocioUnico.CheckState
        rrcd1.Fields("SezioneRU").Value = SezioneRU.Text
        rrcd1.Fields("NumeroREA").Value = NumeroREA.Text
        rrcd1.Fields("IdPaese").Value = IdPaese.Text
        ' Update writes the row and releases the lock. The recordset is then closed before
        ' Close_rrcd is called.
        rrcd1.Update()
        rrcd1.Close()
        Close_rrcd()

    End Sub
End Class
