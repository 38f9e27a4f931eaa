' Holds the bank and payment part of the company data form. Enter, and for some fields Tab, moves
' focus along a fixed chain: Abi, Cab, Cin, C_Corrente, Banca, IBAN; BIC goes to Intestatario;
' DCPagamento1, DCPagamento2, Codice_fiscale, p_iva. Abi and Cab must be numeric before focus
' moves on. Each Enter handler selects the whole text so typing replaces it. The two payment
' combos write their chosen values into the shared C_incasso and C_Pagamento fields, and F3 in
' either opens the payment terms form.
Partial Class FrmDatiAzienda
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' These controls are declared WithEvents so that any handler with a Handles clause for them is
    ''' wired up automatically. They are Public, so code outside the form can read them.
    ''' </summary>
    Public WithEvents OrganoGoverno As System.Windows.Forms.TextBox
    Public WithEvents Label14 As System.Windows.Forms.Label
    Public WithEvents RappresentanteLegale As System.Windows.Forms.TextBox
    Public WithEvents Label15 As System.Windows.Forms.Label
    Public WithEvents CFRappresentanteLegale As System.Windows.Forms.TextBox
    Public WithEvents Label16 As System.Windows.Forms.Label
    Public WithEvents CapitaleSociale As System.Windows.Forms.TextBox
    Public WithEvents Label17 As System.Windows.Forms.Label
    Public WithEvents SocioUnico As System.Windows.Forms.CheckBox
    Public WithEvents Label18 As System.Windows.Forms.Label
    Public WithEvents SezioneRU As System.Windows.Forms.TextBox
    Public WithEvents Label19 As System.Windows.Forms.Label
    Public WithEvents NumeroREA As System.Windows.Forms.TextBox
    Public WithEvents Label20 As System.Windows.Forms.Label
    Public WithEvents IdPaese As System.Windows.Forms.TextBox
    Public WithEvents CodiceINAIL As System.Windows.Forms.TextBox
    Public WithEvents Label22 As System.Windows.Forms.Label
    Public WithEvents Codice_FattEl As System.Windows.Forms.TextBox
    Public WithEvents Label25 As System.Windows.Forms.Label
    Public WithEvents CodiceINPS As System.Windows.Forms.TextBox
    Public WithEvents Label34 As System.Windows.Forms.Label
    Public WithEvents StatoLiquidazione As System.Windows.Forms.TextBox
    Public WithEvents Label35 As System.Windows.Forms.Label
    Public WithEvents RegimeFisco As System.Windows.Forms.TextBox
    Public WithEvents DcFisco As System.Windows.Forms.ComboBox
    Public WithEvents Label36 As System.Windows.Forms.Label
    Public WithEvents Label37 As System.Windows.Forms.Label
    Public WithEvents Label38 As System.Windows.Forms.Label
    Public WithEvents Label39 As System.Windows.Forms.Label
    Public WithEvents PEC As System.Windows.Forms.TextBox
    Public WithEvents Label40 As System.Windows.Forms.Label

    Private Sub Abi_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Abi.Enter
        With Abi
            ' Selecting from 0 to the full length highlights the whole value, so the first
            ' keystroke overwrites it. The same pattern is used by every Enter handler here.
            .Select(0, Len(.Text))
        End With
    End Sub


    Private Sub Abi_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Abi.KeyPress
        ' Asc gives the character code of the typed key: 13 is Enter and 9 is Tab.
        Dim KeyAscii As Short = CShort(Asc(eventArgs.KeyChar))
        If KeyAscii = 13 Or KeyAscii = 9 Then
            ' Marking the key handled stops the text box from processing the Enter or Tab
            ' character itself.
            eventArgs.Handled = True
            ' IsNumeric is a numeric-value test, not a digits-only test, so "-5" passes too. An
            ' empty box fails, so the message appears and focus stays in Abi until a number is
            ' typed.
            If IsNumeric(Abi.Text) Then
                Cab.Focus()
            Else
                MsgBox(S_WrongData())
            End If
        End If
    End Sub

    Private Sub Banca_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Banca.Enter
        With Banca
            .Select(0, Len(.Text))
        End With
    End Sub


    Private Sub Banca_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Banca.KeyPress
        Dim KeyAscii As Short = CShort(Asc(eventArgs.KeyChar))
        If KeyAscii = 13 Or KeyAscii = 9 Then
            eventArgs.Handled = True
            ' After Banca, focus goes to IBAN. IBAN has no handler in this part of the form.
            IBAN.Focus()
        End If
    End Sub

    Private Sub BIC_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BIC.Enter
        With BIC
            .Select(0, Len(.Text))
        End With
    End Sub


    Private Sub C_Corrente_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles C_Corrente.Enter
        With C_Corrente
            .Select(0, Len(.Text))
        End With
    End Sub


    Private Sub C_Corrente_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles C_Corrente.KeyPress
        Dim KeyAscii As Short = CShort(Asc(eventArgs.KeyChar))
        If KeyAscii = 13 Or KeyAscii = 9 Then
            eventArgs.Handled = True
            Banca.Focus()
        End If
    End Sub

    Private Sub Cab_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Cab.Enter
        With Cab
            .Select(0, Len(.Text))
        End With
    End Sub


    Private Sub Cab_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Cab.KeyPress
        Dim KeyAscii As Short = CShort(Asc(eventArgs.KeyChar))
        If KeyAscii = 13 Or KeyAscii = 9 Then
            eventArgs.Handled = True
            ' This is the same check as Abi: a non-numeric or empty Cab keeps focus here and shows
            ' the wrong-data message.
            If IsNumeric(Cab.Text) Then
                Cin.Focus()
            Else
                MsgBox(S_WrongData())
            End If
        End If
    End Sub

    Private Sub BIC_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles BIC.KeyPress
        Dim KeyAscii As Short = CShort(Asc(eventArgs.KeyChar))
        If KeyAscii = 13 Or KeyAscii = 9 Then
            eventArgs.Handled = True
            ' BIC branches out of the bank chain and sends focus to the account holder field.
            Intestatario.Focus()
        End If
    End Sub

    Private Sub Cap_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Cap.Enter
        With Cap
            .Select(0, Len(.Text))
        End With
    End Sub


    Private Sub CAP_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Cap.KeyPress
        Dim KeyAscii As Short = CShort(Asc(eventArgs.KeyChar))
        ' Unlike Abi and Cab, only Enter (13) is trapped here. A Tab character is left to the
        ' control's default handling.
        If KeyAscii = 13 Then
            eventArgs.Handled = True
            statooprovincia.Focus()
        End If
    End Sub

    Private Sub Cin_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Cin.Enter
        With Cin
            .Select(0, Len(.Text))
        End With
    End Sub


    Private Sub Cin_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Cin.KeyPress
        Dim KeyAscii As Short = CShort(Asc(eventArgs.KeyChar))
        ' Only Enter moves on from Cin. It closes the loop back to C_Corrente and then to Banca.
        If KeyAscii = 13 Then
            eventArgs.Handled = True
            C_Corrente.Focus()
        End If
    End Sub

    Private Sub CmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdCancel.Click
        ' The Cancel button runs Salvataggio before closing, so whatever Salvataggio does happens
        ' on cancel as well.
        Salvataggio()
        Me.Close()
    End Sub

    Private Sub Codice_fiscale_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Codice_fiscale.Enter
        With Codice_fiscale
            .Select(0, Len(.Text))
        End With
    End Sub


    Private Sub Codice_fiscale_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Codice_fiscale.KeyPress
        Dim KeyAscii As Short = CShort(Asc(eventArgs.KeyChar))
        ' Enter moves from the fiscal code to p_iva. Leaving the field this way also fires the
        ' Leave validation below.
        If KeyAscii = 13 Then
            eventArgs.Handled = True
            p_iva.Focus()
        End If
    End Sub

    Private Sub Codice_fiscale_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Codice_fiscale.Leave
        Dim Okok As Boolean
        ' The expression compares (Text = "") with True, so a blank field skips validation and can
        ' be left empty.
        If Codice_fiscale.Text = "" = True Then
            Exit Sub
        End If
        ' The value is upper-cased in place before it is checked, so the stored code is always
        ' upper case.
        Codice_fiscale.Text = UCase(Codice_fiscale.Text)
        ' A non-numeric value is checked with CFISC; an all-numeric value is checked with
        ' ControllaPIva. Okok starts False, so focus is forced back unless the chosen check sets
        ' it to True through its argument.
        If IsNumeric(Codice_fiscale.Text) = False Then
            CFISC(Codice_fiscale.Text, Okok)
        Else
            ControllaPIva(Codice_fiscale.Text, Okok)
        End If
        If Okok = False Then
            ' Calling Focus inside Leave pulls the caret back, so the user cannot move off an
            ' invalid code.
            Codice_fiscale.Focus()
        End If

    End Sub

    Private Sub DCPagamento1_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DCPagamento1.SelectionChangeCommitted
        ' A commit with no selected value changes nothing, which keeps C_incasso at its previous
        ' value.
        If DCPagamento1.SelectedValue Is Nothing Then
            Exit Sub
        End If
        C_incasso = DCPagamento1.SelectedValue
        ' The box's text is reset to the display text of the chosen item, while C_incasso holds
        ' its value.
        DCPagamento1.Text = DCPagamento1.GetItemText(DCPagamento1.SelectedItem)
        DCPagamento2.Focus()
    End Sub

    Private Sub DcPagamento1_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DCPagamento1.KeyUp
        ' F3 opens the CondizioniPagamento form only when Shift is not pressed. This form is then
        ' hidden, and the wait cursor covers the load.
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F3 And eventArgs.Shift = 0 Then
            Me.Cursor = Cursors.AppStarting
            LoadForm("CondizioniPagamento", True)
            Me.Hide()
            Me.Cursor = Cursors.Default
        End If
    End Sub


    Private Sub DCPagamento1_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DCPagamento1.Enter
        ' The first payment combo cannot be entered until the company name is filled in; focus is
        ' sent back to Nomesocietà.
        If Nomesocietà.Text = "" Then
            Nomesocietà.Focus()
            Exit Sub
        End If
        With DCPagamento1
            ' When C_incasso passes the IsNt test, the combo shows the description that
            ' CaricaValore looks up in CondizioniPagamento by IDPagamento equal to C_incasso.
            If Not IsNt(C_incasso) Then
                .Text = CaricaValore("CondizioniPagamento", "Descrizione", "IDPagamento", C_incasso)
            End If
        End With
        DCPagamento1.Select(0, Len(DCPagamento1.Text))
    End Sub

    Private Sub DCPagamento1_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DCPagamento1.KeyPress
        ' Enter only moves focus. C_incasso changes only through SelectionChangeCommitted, so
        ' pressing Enter on typed text does not update it.
        If Asc(e.KeyChar) = 13 Then
            DCPagamento2.Focus()
        End If
    End Sub

    Private Sub DCPagamento2_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DCPagamento2.SelectionChangeCommitted
        If DCPagamento2.SelectedValue Is Nothing Then
            Exit Sub
        End If
        ' C_Pagamento stores the second combo's value, the same way C_incasso does for the first.
        ' Focus then moves on to the fiscal code.
        C_Pagamento = DCPagamento2.SelectedValue
        DCPagamento2.Text = DCPagamento2.GetItemText(DCPagamento2.SelectedItem)
        Codice_fiscale.Focus()
    End Sub

    Private Sub DcPagamento2_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DCPagamento2.KeyUp
        ' This is the same F3 shortcut as in the first combo, but this form stays visible after
        ' LoadForm returns.
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F3 And eventArgs.Shift = 0 Then
            Me.Cursor = Cursors.AppStarting
            LoadForm("CondizioniPagamento", True)
            Me.Cursor = Cursors.Default
        End If
    End Sub

End Class
