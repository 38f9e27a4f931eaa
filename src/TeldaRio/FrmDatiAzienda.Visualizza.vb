' Loads the single company-details record into the form and drives keyboard entry across its
' fields. Visualizza reads DatiAzienda through the form-level recordset rrcd1 on connection cn and
' copies the first row into the controls. It keeps the keys for payment, collection, state and tax
' regime in form-level variables and shows their descriptions through lookup helpers, then closes
' the recordset. The other handlers select a field's whole text on entry and, on Enter (Tab in a
' few fields), swallow the key and move focus to a fixed next control, so data is keyed in a set
' order. Leave handlers check the VAT number and the representative's tax code, and the tax-regime
' combo refreshes its description when a choice is committed.
Imports System
Imports System.Windows.Forms
Partial Class FrmDatiAzienda
  Inherits System.Windows.Forms.Form
  ''' <summary>
  ''' Fills the form from the first DatiAzienda row. It closes rrcd1 on both of its exits, because
  ''' ADO raises an error when Open is called on a recordset that is already open, so closing is
  ''' what lets this method run again on the same rrcd1.
  ''' </summary>
  Private Sub Visualizza()
    With rrcd1
      ' Opens with an ADODB keyset cursor and a pessimistic lock. Only the first row by ID is
      ' shown on the form.
      .Open("select * from DatiAzienda Order by ID", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
      ' An empty table leaves every control as it was; the recordset is closed before leaving so a
      ' later call can reopen it.
      If .EOF Then
        .Close()
        Exit Sub
      End If
      ' Only the key is read from this table. The description shown in the combo comes from
      ' CaricaValore, which is given the table name, the description column, the key column and
      ' the key value.
      If Not IsNt((rrcd1!IDPagamento.Value)) Then
        ' C_Pagamento outlives this method as form state, so whatever later reads it sees the key
        ' loaded here even though the combo only shows text.
        C_Pagamento = rrcd1!IDPagamento.Value
        DCPagamento2.Text = CaricaValore("CondizioniPagamento", "Descrizione", "IDPagamento", C_Pagamento)
      End If
      If Not IsNt((rrcd1!IdIncasso.Value)) Then
        C_incasso = rrcd1!IdIncasso.Value
        DCPagamento1.Text = CaricaValore("CondizioniPagamento", "Descrizione", "IDPagamento", C_incasso)
      End If
      If Not IsNt(rrcd1!nome.Value) Then Nomesocietà.Text = rrcd1!nome.Value
      If Not IsNt(rrcd1!Via.Value) Then Indirizzo.Text = rrcd1!Via.Value
      If Not IsNt(rrcd1!città.Value) Then DataCombo1.Text = rrcd1.Fields(3).Value
      If Not IsNt(rrcd1!cap.Value) Then Cap.Text = rrcd1!cap.Value
      ' State is the one key that is reset when absent: a null IdStato sets C_Stato to 0 and
      ' clears the combo, while the payment keys keep any earlier value.
      If Not IsNt(rrcd1!IdStato.Value) Then
        C_Stato = rrcd1!IdStato.Value
        DataCombo2.Text = CaricaValore("stati", "DescStato", "idstato", C_Stato)
      Else
        C_Stato = 0
        DataCombo2.Text = ""
      End If
      ' C_incasso is tested here rather than the field, so when IdIncasso was null the value left
      ' in C_incasso from before this call drives the lookup.
      If Not IsNt(C_incasso) Then
        DCPagamento1.Text = CaricaValore("CondizioniPagamento", "Descrizione", "IDPagamento", C_incasso)
      End If
      If Not IsNt(rrcd1!Codicefiscale.Value) Then Codice_fiscale.Text = rrcd1!Codicefiscale.Value
      If Not IsNt(rrcd1!telefonoufficio.Value) Then telefonoufficio.Text = rrcd1!telefonoufficio.Value
      If Not IsNt(rrcd1!numerofax.Value) Then Numerofax.Text = rrcd1!numerofax.Value
      If Not IsNt(rrcd1!indirizzopostaelettronica.Value) Then Indirizzopostaelettronica.Text = rrcd1!indirizzopostaelettronica.Value
      If Not IsNt(rrcd1!sito.Value) Then Web.Text = rrcd1!sito.Value
      If Not IsNt(rrcd1!PartitaIva.Value) Then p_iva.Text = rrcd1!PartitaIva.Value
      If Not IsNt(rrcd1!Abi.Value) Then Abi.Text = rrcd1!Abi.Value
      If Not IsNt(rrcd1!Cab.Value) Then Cab.Text = rrcd1!Cab.Value
      If Not IsNt(rrcd1!CCorrente.Value) Then C_Corrente.Text = rrcd1!CCorrente.Value
      If Not IsNt(rrcd1!Cin.Value) Then Cin.Text = rrcd1!Cin.Value
      If Not IsNt(rrcd1!IBAN.Value) Then IBAN.Text = rrcd1!IBAN.Value
      If Not IsNt(rrcd1!BIC.Value) Then BIC.Text = rrcd1!BIC.Value
      If Not IsNt(rrcd1!Intestatario.Value) Then Intestatario.Text = rrcd1!Intestatario.Value
      If Not IsNt(rrcd1!Banca.Value) Then Banca.Text = rrcd1!Banca.Value
      ' CheckState takes the integer stored in ModuloFattura: 0 leaves the box unchecked, 1 checks
      ' it and 2 shows it as indeterminate.
      Check1.CheckState = CInt(rrcd1!ModuloFattura.Value)
      OrganoGoverno.Text = rrcd1!OrganoGoverno.Value
      RappresentanteLegale.Text = rrcd1!RappresentanteLegale.Value
      CFRappresentanteLegale.Text = rrcd1!CFRappresentanteLegale.Value
      CapitaleSociale.Text = rrcd1!CapitaleSociale.Value
      ' Setting CheckState to a different value raises CheckedChanged, so loading a row whose
      ' SocioUnico differs from the box's state also runs SocioUnico_CheckedChanged and moves
      ' focus to SezioneRU.
      SocioUnico.CheckState = CInt(rrcd1!SocioUnico.Value)
      SezioneRU.Text = rrcd1!SezioneRU.Value
      NumeroREA.Text = rrcd1!NumeroREA.Value
      IdPaese.Text = rrcd1!IdPaese.Value
      Codice_FattEl.Text = rrcd1!Codice_FattEl.Value
      CodiceINPS.Text = rrcd1!CodiceINPS.Value
      CodiceINAIL.Text = rrcd1!CodiceINAIL.Value
      StatoLiquidazione.Text = "LN"
      StatoLiquidazione.Text = rrcd1!StatoLiquidazione.Value
      ' The regime key is held in C_RegimeFiscale; DcFisco shows the RegimeFisco column while
      ' RegimeFisco shows the CaricaLikeValore result for that key, the same pairing
      ' DcFisco_SelectionChangeCommitted keeps up.
      C_RegimeFiscale = rrcd1!RegimeFiscale.Value
      DcFisco.Text = rrcd1!RegimeFisco.Value
      RegimeFisco.Text = CaricaLikeValore("FE_RegimeFiscale", "Nome", "Code", C_RegimeFiscale)
      AttivitaIG.Text = rrcd1!AttivitaIG.Value
      Attivita.Text = rrcd1!Attivita.Value
      Sedi.Text = rrcd1!Sedi.Value
      PEC.Text = rrcd1!PEC.Value
      .Close()
    End With
  End Sub

  ''' <summary>
  ''' Errors raised by Back_Form are ignored, so the close runs to the end whatever that call does.
  ''' </summary>
  Private Sub FrmDatiAzienda_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
    On Error Resume Next
    Back_Form()
  End Sub
  ''' <summary>
  ''' Selecting from 0 for the full length highlights all the text, so the first key typed replaces
  ''' the old value; with empty text the length is 0 and nothing is selected. Every _Enter handler
  ''' below uses this pattern.
  ''' </summary>
  Private Sub Iban_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles IBAN.Enter
    With IBAN
      .Select(0, Len(.Text))
    End With
  End Sub

  ''' <summary>
  ''' Codes 13 and 9 are Enter and Tab. Setting Handled stops the control from processing the
  ''' character, and focus jumps to BIC.
  ''' </summary>
  Private Sub Iban_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles IBAN.KeyPress
    Dim KeyAscii As Short = Asc(e.KeyChar)
    If KeyAscii = 13 Or KeyAscii = 9 Then
      e.Handled = True
      BIC.Focus()
    End If
  End Sub
  Private Sub Indirizzo_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Indirizzo.Enter
    With Indirizzo
      .Select(0, Len(.Text))
    End With
  End Sub

  ''' <summary>
  ''' Enter moves on to DataCombo1; the other keys, Tab included, reach the text box as usual.
  ''' </summary>
  Private Sub Indirizzo_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Indirizzo.KeyPress
    Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
    If KeyAscii = 13 Then
      eventArgs.Handled = True
      DataCombo1.Focus()
    End If
  End Sub
  Private Sub IndirizzoPostaElettronica_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Indirizzopostaelettronica.Enter
    With Indirizzopostaelettronica
      .Select(0, Len(.Text))
    End With
  End Sub
  Private Sub IndirizzoPostaElettronica_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Indirizzopostaelettronica.KeyPress
    Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
    If KeyAscii = 13 Then
      eventArgs.Handled = True
      Web.Focus()
    End If
  End Sub

  Private Sub Intestatario_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Intestatario.Enter
    With Intestatario
      .Select(0, Len(.Text))
    End With
  End Sub

  ''' <summary>
  ''' On Enter an empty holder is filled with the company name before focus moves to Check1. With On
  ''' Error Resume Next, an error in that copy does not stop the focus change.
  ''' </summary>
  Private Sub Intestatario_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Intestatario.KeyPress
    Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
    If KeyAscii = 13 Then
      eventArgs.Handled = True
      If IsNothing.IsNt(Intestatario.Text) Then
        On Error Resume Next
        Intestatario.Text = Nomesocietà.Text
      End If
      Check1.Focus()
    End If
  End Sub
  Private Sub Nomesocietà_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Nomesocietà.Enter
    With Nomesocietà
      .Select(0, Len(.Text))
    End With
  End Sub
  ''' <summary>
  ''' Enter is handled only when IsNothing.IsNt is false for the text; otherwise the key passes
  ''' through and focus stays on the company name. OrganoGoverno, RappresentanteLegale,
  ''' StatoLiquidazione, SezioneRU, NumeroREA, Codice_FattEl, CodiceINPS and CodiceINAIL follow the
  ''' same rule.
  ''' </summary>
  Private Sub Nomesocietà_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Nomesocietà.KeyPress
    Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
    If KeyAscii = 13 And Not IsNothing.IsNt(Nomesocietà.Text) Then
      eventArgs.Handled = True
      Indirizzo.Focus()
    End If
  End Sub

  Private Sub NumeroFax_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Numerofax.Enter
    With Numerofax
      .Select(0, Len(.Text))
    End With
  End Sub

  Private Sub NumeroFax_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Numerofax.KeyPress
    Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
    If KeyAscii = 13 Then
      eventArgs.Handled = True
      Indirizzopostaelettronica.Focus()
    End If
  End Sub

  ''' <summary>
  ''' Proposes the VAT number from the tax code before selecting the text. The copy happens only
  ''' when the tax code has a value, the VAT box has none and the tax code is all numeric: with
  ''' 01234567890 in the tax code and an empty VAT box, the VAT box gets 01234567890, while a code
  ''' with letters such as ABC123 is not copied.
  ''' </summary>
  Private Sub P_iva_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles p_iva.Enter
    If Not IsNothing.IsNt(Codice_fiscale.Text) And IsNothing.IsNt(p_iva.Text) Then
      If IsNumeric(Codice_fiscale.Text) Then p_iva.Text = Codice_fiscale.Text
    End If
    With p_iva
      .Select(0, Len(.Text))
    End With
  End Sub

  Private Sub P_iva_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles p_iva.KeyPress
    Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
    If KeyAscii = 13 Then
      eventArgs.Handled = True
      OrganoGoverno.Focus()
    End If
  End Sub

  ''' <summary>
  ''' Empty text skips the check. The extra parentheses make the argument an expression, so even a
  ''' ByRef parameter of ControllaPIva cannot write back into p_iva.Text. CodiceOk is not read after
  ''' the call, so focus is never pulled back here.
  ''' </summary>
  Private Sub P_iva_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles p_iva.Leave
    Dim CodiceOk As Boolean
    If p_iva.Text = "" Then Exit Sub
    ControllaPIva((p_iva.Text), CodiceOk)
  End Sub

  Private Sub StatoOProvincia_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles statooprovincia.Enter
    With statooprovincia
      .Select(0, Len(.Text))
    End With
  End Sub

  ''' <summary>
  ''' Enter or Tab jumps to OrganoGoverno, the same target the VAT field uses.
  ''' </summary>
  Private Sub StatoOProvincia_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles statooprovincia.KeyPress
    Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
    If KeyAscii = 13 Or KeyAscii = 9 Then
      eventArgs.Handled = True
      OrganoGoverno.Focus()
    End If
  End Sub

  Private Sub TelefonoUfficio_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles telefonoufficio.Enter
    With telefonoufficio
      .Select(0, Len(.Text))
    End With
  End Sub

  Private Sub TelefonoUfficio_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles telefonoufficio.KeyPress
    Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
    If KeyAscii = 13 Then
      eventArgs.Handled = True
      Numerofax.Focus()
    End If
  End Sub
  Private Sub Web_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Web.Enter
    With Web
      .Select(0, Len(.Text))
    End With
  End Sub
  ''' <summary>
  ''' Web ends the contact chain telefonoufficio, Numerofax, Indirizzopostaelettronica, Web and
  ''' hands focus to ComboFattura.
  ''' </summary>
  Private Sub Web_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Web.KeyPress
    Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
    If KeyAscii = 13 Then
      eventArgs.Handled = True
      ComboFattura.Focus()
    End If
  End Sub
  Private Sub OrganoGoverno_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OrganoGoverno.Enter
    With OrganoGoverno
      .Select(0, Len(.Text))
    End With
  End Sub

  Private Sub OrganoGoverno_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles OrganoGoverno.KeyPress
    Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
    If KeyAscii = 13 And Not IsNothing.IsNt(OrganoGoverno.Text) Then
      eventArgs.Handled = True
      RappresentanteLegale.Focus()
    End If
  End Sub

  Private Sub RappresentanteLegale_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles RappresentanteLegale.Enter
    With RappresentanteLegale
      .Select(0, Len(.Text))
    End With
  End Sub

  Private Sub RappresentanteLegale_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles RappresentanteLegale.KeyPress
    Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
    If KeyAscii = 13 And Not IsNothing.IsNt(RappresentanteLegale.Text) Then
      eventArgs.Handled = True
      CFRappresentanteLegale.Focus()
    End If
  End Sub

  Private Sub CFRappresentanteLegale_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CFRappresentanteLegale.Enter
    With CFRappresentanteLegale
      .Select(0, Len(.Text))
    End With
  End Sub

  Private Sub CFRappresentanteLegale_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles CFRappresentanteLegale.KeyPress
    Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
    If KeyAscii = 13 Then
      eventArgs.Handled = True
      CapitaleSociale.Focus()
    End If
  End Sub
  ''' <summary>
  ''' Upper-cases the code, then validates it. An all-numeric code such as 12345678901 is accepted
  ''' without calling CFISC; any other code goes to CFISC with CodiceOk, which starts False, and if
  ''' CodiceOk is still False afterwards focus is put back on the field.
  ''' </summary>
  Private Sub CFRappresentanteLegale_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CFRappresentanteLegale.Leave
    Dim CodiceOk As Boolean
    If CFRappresentanteLegale.Text = "" Then Exit Sub
    CFRappresentanteLegale.Text = UCase(CFRappresentanteLegale.Text)
    If Not IsNumeric(CFRappresentanteLegale.Text) Then CFISC(CFRappresentanteLegale.Text, CodiceOk) Else CodiceOk = True
    If Not CodiceOk Then CFRappresentanteLegale.Focus()
  End Sub
  ''' <summary>
  ''' Errors while selecting the text are ignored.
  ''' </summary>
  Private Sub CapitaleSociale_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CapitaleSociale.Enter
    On Error Resume Next
    With CapitaleSociale
      .Select(0, Len(.Text))
    End With
  End Sub

  ''' <summary>
  ''' On Enter the amount is normalised to two decimals before focus moves to StatoLiquidazione.
  ''' Numeric text goes through ImportoConVirgola and ControllaVirgola, then FormatNumber with 2
  ''' decimals. Anything else, for example abc, is replaced by zero formatted with two decimals in
  ''' the current locale. Focus moves on in both cases.
  ''' </summary>
  Private Sub CapitaleSociale_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles CapitaleSociale.KeyPress
    Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
    If KeyAscii = 13 Then
      eventArgs.Handled = True
      If IsNumeric(CapitaleSociale.Text) And Not IsNothing.IsNt(CapitaleSociale.Text) Then
        ImportoConVirgola = CapitaleSociale.Text
        ControllaVirgola(ImportoConVirgola)
        CapitaleSociale.Text = FormatNumber(ImportoConVirgola, 2)
      Else
        CapitaleSociale.Text = FormatNumber(0, 2)
      End If
      StatoLiquidazione.Focus()
    End If
  End Sub
  Private Sub StatoLiquidazione_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles StatoLiquidazione.Enter
    With StatoLiquidazione
      .Select(0, Len(.Text))
    End With
  End Sub
  Private Sub StatoLiquidazione_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles StatoLiquidazione.KeyPress
    Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
    If KeyAscii = 13 And Not IsNothing.IsNt(StatoLiquidazione.Text) Then
      eventArgs.Handled = True
      SezioneRU.Focus()
    End If
  End Sub

  ''' <summary>
  ''' Any change to the box sends focus to SezioneRU, including changes made in code.
  ''' </summary>
  Private Sub SocioUnico_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SocioUnico.CheckedChanged
    SezioneRU.Focus()
  End Sub

  Private Sub SezioneRU_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SezioneRU.Enter
    With SezioneRU
      .Select(0, Len(.Text))
    End With
  End Sub

  Private Sub SezioneRU_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles SezioneRU.KeyPress
    Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
    If KeyAscii = 13 And Not IsNothing.IsNt(SezioneRU.Text) Then
      eventArgs.Handled = True
      NumeroREA.Focus()
    End If
  End Sub

  Private Sub NumeroREA_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles NumeroREA.Enter
    With NumeroREA
      .Select(0, Len(.Text))
    End With
  End Sub

  Private Sub NumeroREA_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles NumeroREA.KeyPress
    Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
    If KeyAscii = 13 And Not IsNothing.IsNt(NumeroREA.Text) Then
      eventArgs.Handled = True
      Codice_FattEl.Focus()
    End If
  End Sub

  Private Sub Codice_FattEl_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Codice_FattEl.Enter
    With Codice_FattEl
      .Select(0, Len(.Text))
    End With
  End Sub

  Private Sub Codice_FattEl_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Codice_FattEl.KeyPress
    Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
    If KeyAscii = 13 And Not IsNothing.IsNt(Codice_FattEl.Text) Then
      eventArgs.Handled = True
      CodiceINPS.Focus()
    End If
  End Sub
  Private Sub CodiceINPS_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CodiceINPS.Enter
    With CodiceINPS
      .Select(0, Len(.Text))
    End With
  End Sub
  Private Sub CodiceINPS_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles CodiceINPS.KeyPress
    Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
    If KeyAscii = 13 And Not IsNothing.IsNt(CodiceINPS.Text) Then
      eventArgs.Handled = True
      CodiceINAIL.Focus()
    End If
  End Sub
  Private Sub CodiceINAIL_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CodiceINAIL.Enter
    With CodiceINAIL
      .Select(0, Len(.Text))
    End With
  End Sub
  Private Sub CodiceINAIL_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles CodiceINAIL.KeyPress
    Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
    If KeyAscii = 13 And Not IsNothing.IsNt(CodiceINAIL.Text) Then
      eventArgs.Handled = True
      DcFisco.Focus()
    End If
  End Sub

  ''' <summary>
  ''' SelectionChangeCommitted fires only for a choice made by the user, not when code sets the
  ''' text. A null SelectedValue leaves C_RegimeFiscale and both texts unchanged.
  ''' </summary>
  Private Sub DcFisco_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DcFisco.SelectionChangeCommitted
    If DcFisco.SelectedValue Is Nothing Then Exit Sub
    ' The key is stored before RegimeFisco is refreshed, because the lookup on the following lines
    ' uses C_RegimeFiscale.
    C_RegimeFiscale = DcFisco.SelectedValue
    DcFisco.Text = DcFisco.GetItemText(DcFisco.SelectedItem)
    RegimeFisco.Text = CaricaLikeValore("FE_RegimeFiscale", "Nome", "Code", C_RegimeFiscale)
    Attivita.Focus()
  End Sub
  Private Sub DcFisco_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DcFisco.Enter
    DcFisco.Select(0, Len(DcFisco.Text))
  End Sub

  ''' <summary>
  ''' Enter with text moves focus to Attivita. The key is not marked handled, and when
  ''' IsNothing.IsNt is true for the text the handler returns and focus stays on the combo.
  ''' </summary>
  Private Sub DcFisco_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DcFisco.KeyPress
    If Asc(e.KeyChar) = 13 Then
      If IsNothing.IsNt(DcFisco.Text) Then Exit Sub
      Attivita.Focus()
    End If
  End Sub
  Private Sub AttivitaIG_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles AttivitaIG.Enter
    With AttivitaIG
      .Select(0, Len(.Text))
    End With
  End Sub

  ''' <summary>
  ''' Only Tab is handled here; Enter in AttivitaIG is processed by the control as usual.
  ''' </summary>
  Private Sub AttivitaIG_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles AttivitaIG.KeyPress
    Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
    If KeyAscii = 9 Then
      eventArgs.Handled = True
      Attivita.Focus()
    End If
  End Sub
  ''' <summary>
  ''' Attivita is where the regime combo hands focus, and it ends the chain.
  ''' </summary>
  Private Sub Attivita_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Attivita.Enter
    With Attivita
      .Select(0, Len(.Text))
    End With
  End Sub
End Class
