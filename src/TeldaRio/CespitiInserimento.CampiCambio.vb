' Drives keyboard entry on the form: Enter, and for amount fields also Tab, normalises a field's
' text and moves focus along fixed chains (Titolo, Marca, DCStato, DCContatti; NumeroFattura,
' DataInProcedura; Prezzo, Quantita, Euro, QuotaAmm, QuotaAmmAcc, Command2; DCAreaAttivita,
' DCTipoAcq, DcProcAcq, Command2). Combo boxes are filled from database queries through CaricaCB.
' They show the caption that CaricaValore finds for the id kept in shared fields such as C_Stato,
' C_TipoAcq and C_Procedura. Leaving Prezzo or Quantita recomputes Importo and then Euro, which is
' either copied or converted by Cambio from a dated rate table. F3 on several combos opens a
' related form with Ripeti set, and entering DcProcAcq recomputes the procedure ids from type,
' area, amount and the DataInProcedura date.
Partial Friend Class CespitiInserimento
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' F8 filters the contact list by the typed text and F3 opens the Anagrafica form. Shift = 0
    ''' compares the Boolean Shift flag with False, so both keys act only when Shift is not held.
    ''' </summary>
    Private Sub DCContatti_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DCContatti.KeyUp
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F8 And eventArgs.Shift = 0 Then
            sql = "SELECT  "
            sql = sql & vbCrLf & " IdContatto, "
            sql = sql & vbCrLf & " NomeSocietà as nomesocietà "
            sql = sql & vbCrLf & " From contatti C "
            ' Contacts whose idtipoanagrafica is 1, 6, 8, 12 or 13 are left out of the list.
            sql = sql & vbCrLf & " where NOT ("
            sql = sql & vbCrLf & "   idtipoanagrafica = 1 "
            sql = sql & vbCrLf & "                      or idtipoanagrafica = 8   "
            sql = sql & vbCrLf & "                      or idtipoanagrafica = 6   "
            sql = sql & vbCrLf & "                      or idtipoanagrafica = 12   "
            sql = sql & vbCrLf & "                      or idtipoanagrafica = 13 )  "
            ' The query already contains the word where at this point, so InStr returns a position
            ' above 0 and the Case Else branch appends and. The where branch is reached only if
            ' the text above no longer has its own filter.
            Select Case InStr(1, sql, "where")
                Case Is = 0
                    sql = sql & vbCrLf & " where "
                Case Else
                    sql = sql & vbCrLf & " and "
            End Select
            ' The typed text goes through Controlla_Likestringa and is wrapped in % on both sides,
            ' so typing ross matches every company name that contains ross anywhere.
            sql = sql & vbCrLf & " nomesocietà like '%" & Controlla_Likestringa(DCContatti.Text) & "%' "
            sql = sql & vbCrLf & " ORDER BY NomeSocietà "
            ' CaricaCB receives the query plus nomesocietà as the display column and idcontatto as
            ' the value column.
            CaricaCB(DCContatti, sql, "nomesocietà", "idcontatto")
            ' From here to the end of the handler runtime errors are skipped, so a failed caption
            ' lookup still leaves the list loaded and the text selected.
            On Error Resume Next
            ' After reloading, the combo shows the caption for the stored C_Contatto instead of
            ' the typed filter, and all of it is selected so the next keystroke replaces it.
            DCContatti.Text = CaricaValore("contatti", "nomesocietà", "idcontatto", C_Contatto)
            With DCContatti
                .Select(0, Len(.Text))
            End With
        End If
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F3 And eventArgs.Shift = 0 Then
            ' Ripeti is set before LoadForm opens Anagrafica, and the AppStarting cursor is shown
            ' only while LoadForm runs.
            Ripeti = True
            Me.Cursor = System.Windows.Forms.Cursors.AppStarting
            LoadForm("Anagrafica", True)
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Stores the chosen value in C_Stato and shows its caption. When SelectedValue is Nothing the
    ''' handler leaves C_Stato as it was.
    ''' </summary>
    Private Sub DCStato_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DCStato.SelectionChangeCommitted
        If DCStato.SelectedValue Is Nothing Then
            Exit Sub
        End If
        C_Stato = DCStato.SelectedValue
        DCStato.Text = DCStato.GetItemText(DCStato.SelectedItem)
        ' Focus moves on to DCContatti only when IsNt(C_Stato) is false.
        If Not IsNt(C_Stato) Then
            DCContatti.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Fills DCStato with every row of Stati sorted by DescStato and then shows the caption for
    ''' C_Stato. C_Stato is set to 0 first when IsNt reports it.
    ''' </summary>
    Private Sub CaricaDcStati()
        If IsNt(C_Stato) Then
            C_Stato = 0
        End If
        sql = "SELECT  "
        sql = sql & vbCrLf & " IdStato"
        sql = sql & vbCrLf & " ,DescStato"
        sql = sql & vbCrLf & " From Stati"
        sql = sql & vbCrLf & " order by DescStato"
        CaricaCB(DCStato, sql, "DescStato", "idStato")
        ' Errors from the caption lookup are skipped, so an id with no matching row does not stop
        ' the form from loading.
        On Error Resume Next
        DCStato.Text = CaricaValore("Stati", "DescStato", "idStato", C_Stato)
    End Sub

    ''' <summary>
    ''' Each time the combo gains focus, its text is reset to the caption stored for C_Stato, which
    ''' drops any unsaved typing. The text is then selected whole.
    ''' </summary>
    Private Sub DCStato_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DCStato.Enter
        If IsNt(C_Stato) Then
            C_Stato = 0
        End If
        DCStato.Text = CaricaValore("Stati", "DescStato", "idStato", C_Stato)
        With DCStato
            .Select(0, Len(.Text))
        End With
    End Sub

    Private Sub DCStato_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DCStato.KeyPress
        ' Enter (character 13) shows the stored caption again and moves to DCContatti. When no
        ' state is stored, focus stays here.
        If Asc(e.KeyChar) = 13 Then
            If Not IsNt(C_Stato) Then
                DCStato.Text = CaricaValore("Stati", "DescStato", "idStato", C_Stato)
                DCContatti.Focus()
            End If
        End If
    End Sub

    Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Selecting all text on entry lets the first keystroke replace the field. The other Enter
    ''' handlers in this class use the same pattern.
    ''' </summary>
    Private Sub Marca_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Marca.Enter
        With Marca
            .Select(0, Len(.Text))
        End With
    End Sub
    'UPGRADE_WARNING: Le impostazioni predefinite dell'evento KeyPress Ã¨ cambiato da MSForms.TextBox.KeyPress a System.Windows.Forms.TextBox.KeyPress. Fare clic qui per ulteriori informazioni: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="DDC4DBD3-D20A-43EC-B7EF-03DB2D506243"'
    Private Sub Marca_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Marca.KeyPress
        ' KeyAscii is written back to KeyChar unchanged. Handled is set only for character 0,
        ' which this handler never produces, so typed keys reach the text box as usual.
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            ' Enter moves to DCStato only when Marca has text.
            If Not IsNt(Marca.Text) Then
                DCStato.Focus()
            End If
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub Prezzo_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Prezzo.Enter
        With Prezzo
            .Select(0, Len(.Text))
        End With
    End Sub
    'UPGRADE_WARNING: Le impostazioni predefinite dell'evento KeyPress Ã¨ cambiato da MSForms.TextBox.KeyPress a System.Windows.Forms.TextBox.KeyPress. Fare clic qui per ulteriori informazioni: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="DDC4DBD3-D20A-43EC-B7EF-03DB2D506243"'
    Private Sub Prezzo_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Prezzo.KeyPress
        ' Enter or Tab (character 9) normalises Prezzo to two decimals, recomputes Importo and
        ' Euro, and then moves to Quantita.
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Or KeyAscii = 9 Then
            ' From here on each failing statement is skipped and execution continues with the next
            ' one, so focus still moves on even when the text is not numeric.
            On Error Resume Next
            If Not IsNt(Prezzo.Text) Then
                ' ImportoConVirgola is a shared field that goes through ControllaVirgola before it
                ' is formatted to two decimals. Empty input becomes 0,00.
                ImportoConVirgola = Prezzo.Text
                ControllaVirgola(ImportoConVirgola)
                Prezzo.Text = FormatNumber(ImportoConVirgola, 2)
            Else
                Prezzo.Text = "0,00"
            End If
            If Not IsNt(Prezzo.Text) And Not IsNt(Quantita.Text) Then
                ' Example: Prezzo 12,50 and Quantita 4,00 give Valore 50, shown as 50,00 in
                ' Importo. The third FormatNumber argument is IncludeLeadingDigit, so with
                ' TriState.False a value such as 0,5 is shown as ,50.
                Dim Valore As Decimal = (CDbl(Prezzo.Text) + 0) * (CDbl(Quantita.Text) + 0)
                Importo.Text = FormatNumber(Valore, 2, TriState.[False])
                ' When C_Valuta is 1001, Euro copies the product. Otherwise Euro takes the amount
                ' from Cambio, which reads Importo, so Importo has to be assigned before this
                ' branch.
                If C_Valuta = 1001 Then
                    Euro.Text = FormatNumber(Valore, 2, TriState.[False])
                Else
                    Euro.Text = FormatNumber(Cambio, 2, TriState.[False])
                End If
            End If
            ' Prezzo hands focus to Quantita, which hands it to Euro, so both fields pass through
            ' the same recomputation.
            Quantita.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub Euro_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Euro.Enter
        Dim ImportoValuta As Double
        ImportoValuta = CDbl(Importo.Text)
        If IsDate(DataInProcedura.Text) Then ImportoValuta = F_CambioProcedura(ImportoValuta, DCValute.Text, DataInProcedura.Text)
        ' Selecting all the text lets a typed amount replace the computed Euro value.
        With Euro
            .Select(0, Len(.Text))
        End With
    End Sub
    'UPGRADE_WARNING: Le impostazioni predefinite dell'evento KeyPress Ã¨ cambiato da MSForms.TextBox.KeyPress a System.Windows.Forms.TextBox.KeyPress. Fare clic qui per ulteriori informazioni: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="DDC4DBD3-D20A-43EC-B7EF-03DB2D506243"'
    Private Sub Euro_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Euro.KeyPress
        ' Enter or Tab accepts a typed Euro amount, normalised to two decimals (empty becomes
        ' 0,00), without touching Importo, and then moves to QuotaAmm. Leaving Prezzo or Quantita
        ' again overwrites this value.
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Or KeyAscii = 9 Then
            On Error Resume Next
            If Not IsNt(Euro.Text) Then
                ImportoConVirgola = Euro.Text
                ControllaVirgola(ImportoConVirgola)
                Euro.Text = FormatNumber(ImportoConVirgola, 2)
            Else
                Euro.Text = "0,00"
            End If
            QuotaAmm.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub Quantita_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Quantita.Enter
        With Quantita
            .Select(0, Len(.Text))
        End With
    End Sub
    'UPGRADE_WARNING: Le impostazioni predefinite dell'evento KeyPress Ã¨ cambiato da MSForms.TextBox.KeyPress a System.Windows.Forms.TextBox.KeyPress. Fare clic qui per ulteriori informazioni: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="DDC4DBD3-D20A-43EC-B7EF-03DB2D506243"'
    Private Sub Quantita_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Quantita.KeyPress
        ' Mirrors Prezzo_KeyPress with the same product formula, so any change to the calculation
        ' must be made in both handlers. Here focus then moves to Euro.
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Or KeyAscii = 9 Then
            On Error Resume Next
            If Not IsNt(Quantita.Text) Then
                ImportoConVirgola = Quantita.Text
                ControllaVirgola(ImportoConVirgola)
                Quantita.Text = FormatNumber(ImportoConVirgola, 2)
            Else
                Quantita.Text = "0,00"
            End If
            If Not IsNt(Prezzo.Text) And Not IsNt(Quantita.Text) Then
                Dim Valore As Decimal = (CDbl(Prezzo.Text) + 0) * (CDbl(Quantita.Text) + 0)
                Importo.Text = FormatNumber(Valore, 2, TriState.[False])
                If C_Valuta = 1001 Then
                    Euro.Text = FormatNumber(Valore, 2, TriState.[False])
                Else
                    Euro.Text = FormatNumber(Cambio, 2, TriState.[False])
                End If
            End If
            Euro.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub QuotaAmm_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles QuotaAmm.Enter
        With QuotaAmm
            .Select(0, Len(.Text))
        End With
    End Sub
    'UPGRADE_WARNING: Le impostazioni predefinite dell'evento KeyPress Ã¨ cambiato da MSForms.TextBox.KeyPress a System.Windows.Forms.TextBox.KeyPress. Fare clic qui per ulteriori informazioni: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="DDC4DBD3-D20A-43EC-B7EF-03DB2D506243"'
    Private Sub QuotaAmm_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles QuotaAmm.KeyPress
        ' Normalises QuotaAmm to two decimals on Enter or Tab and moves to QuotaAmmAcc.
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Or KeyAscii = 9 Then
            On Error Resume Next
            If Not IsNt(QuotaAmm.Text) Then
                ImportoConVirgola = QuotaAmm.Text
                ControllaVirgola(ImportoConVirgola)
                QuotaAmm.Text = FormatNumber(ImportoConVirgola, 2)
            Else
                QuotaAmm.Text = "0,00"
            End If
            QuotaAmmAcc.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub QuotaAmmAcc_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles QuotaAmmAcc.Enter
        With QuotaAmmAcc
            .Select(0, Len(.Text))
        End With
    End Sub
    'UPGRADE_WARNING: Le impostazioni predefinite dell'evento KeyPress Ã¨ cambiato da MSForms.TextBox.KeyPress a System.Windows.Forms.TextBox.KeyPress. Fare clic qui per ulteriori informazioni: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="DDC4DBD3-D20A-43EC-B7EF-03DB2D506243"'
    Private Sub QuotaAmmAcc_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles QuotaAmmAcc.KeyPress
        ' Applies the same normalisation to QuotaAmmAcc, after which focus goes to Command2 at the
        ' end of the amount chain.
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Or KeyAscii = 9 Then
            On Error Resume Next
            If Not IsNt(QuotaAmmAcc.Text) Then
                ImportoConVirgola = QuotaAmmAcc.Text
                ControllaVirgola(ImportoConVirgola)
                QuotaAmmAcc.Text = FormatNumber(ImportoConVirgola, 2)
            Else
                QuotaAmmAcc.Text = "0,00"
            End If
            Command2.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub Titolo_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Titolo.Enter
        With Titolo
            .Select(0, Len(.Text))
        End With
    End Sub

    Private Sub NumeroFattura_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles NumeroFattura.Enter
        With NumeroFattura
            .Select(0, Len(.Text))
        End With
    End Sub
    'UPGRADE_WARNING: Le impostazioni predefinite dell'evento KeyPress Ã¨ cambiato da MSForms.TextBox.KeyPress a System.Windows.Forms.TextBox.KeyPress. Fare clic qui per ulteriori informazioni: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="DDC4DBD3-D20A-43EC-B7EF-03DB2D506243"'
    Private Sub Titolo_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Titolo.KeyPress
        ' Enter moves to Marca only when Titolo has text, so an empty title keeps the focus.
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            If Not IsNt(Titolo.Text) Then
                Marca.Focus()
            End If
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    'UPGRADE_WARNING: Le impostazioni predefinite dell'evento KeyPress Ã¨ cambiato da MSForms.TextBox.KeyPress a System.Windows.Forms.TextBox.KeyPress. Fare clic qui per ulteriori informazioni: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="DDC4DBD3-D20A-43EC-B7EF-03DB2D506243"'
    Private Sub NumeroFattura_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles NumeroFattura.KeyPress
        ' Enter moves from the invoice number to DataInProcedura.
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            If Not IsNt(NumeroFattura) Then
                DataInProcedura.Focus()
            End If
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Converts Importo into the returned amount. It uses the rate for the currency code in
    ''' DCValute on the first filled date among DataTransazione, DataInstallazione and DataAcquisto.
    ''' It returns 0 when no currency is set or when no rate row matches.
    ''' </summary>
    Private Function Cambio() As Decimal
        Dim sconto As Decimal
        Cambio = 0
        If IsNt(DCValute.Text) Then
            Exit Function
        End If
        Dim M_DataDoc As Date
        ' DateSerial rebuilds each date from its parts, which drops any time of day. When none of
        ' the three dates is filled, M_DataDoc keeps the default Date value.
        If Not IsNt(DataTransazione.Text) Then
            M_DataDoc = DateSerial(Year(DataTransazione.Text), Month(DataTransazione.Text), DateAndTime.Day(DataTransazione.Text))
        Else
            If Not IsNt(DataInstallazione.Text) Then
                M_DataDoc = DateSerial(Year(DataInstallazione.Text), Month(DataInstallazione.Text), DateAndTime.Day(DataInstallazione.Text))
            Else
                If Not IsNt(DataAcquisto.Text) Then
                    M_DataDoc = DateSerial(Year(DataAcquisto.Text), Month(DataAcquisto.Text), DateAndTime.Day(DataAcquisto.Text))
                End If
            End If
        End If
        If Not IsDate(M_DataDoc) Or IsNt(M_DataDoc) Then
            Exit Function
        End If
        sql = "select * from "
        ' F_UsaUic decides whether the rate comes from CambiUIC or CambiInfoEuro. Both tables are
        ' queried with the same columns.
        If F_UsaUic() Then
            sql = sql & vbCrLf & " CambiUIC  "
        Else
            sql = sql & vbCrLf & " CambiInfoEuro  "
        End If
        sql = sql & vbCrLf & " where ("
        ' The paired comparisons mean inizio <= date and fine >= date, so both boundary days of a
        ' period count. Ordering by Inizio descending puts the latest-starting period first, and
        ' only that first row is read.
        sql = sql & vbCrLf & " (inizio <" & StringaData(M_DataDoc)
        sql = sql & vbCrLf & " or inizio = " & StringaData(M_DataDoc) & ")"
        sql = sql & vbCrLf & " and  "
        sql = sql & vbCrLf & " (fine >" & StringaData(M_DataDoc)
        sql = sql & vbCrLf & " or fine = " & StringaData(M_DataDoc) & ")"
        sql = sql & vbCrLf & ") AND "
        sql = sql & vbCrLf & " ("
        ' Single quotes in the currency code are doubled so the text stays a single SQL literal.
        sql = sql & vbCrLf & " isoValuta = '" & Replace(DCValute.Text, "'", "''")
        sql = sql & "' )"
        sql = sql & vbCrLf & " ORDER BY Inizio desc"
        sconto = 0
        ' Importo is used as the amount only when C_Valuta exceeds 1001. Otherwise sconto stays 0
        ' and a found rate yields 0.
        If Not IsNt(Importo.Text) And C_Valuta > 1001 Then
            sconto = CDec(Importo.Text)
        End If
        ' The shared recordset rrcd30 is opened on cn before On Error Resume Next, so a failure to
        ' open raises to the caller. Errors after that point are skipped, and Close still runs.
        rrcd30.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        On Error Resume Next
        If rrcd30.EOF Or rrcd30.BOF Then
            Cambio = 0
        Else
            Dim VarCambio As Decimal
            If Not IsNt(rrcd30.Fields("Tasso").Value) Then
                ' Tasso is scaled by 1000000 and rounded, and the quotient is scaled back by the
                ' same factor. Example: Importo 100 with Tasso 1.0856 gives VarCambio 1085600, and
                ' 100 / 1085600 * 1000000 = 92.1149..., returned as 92.11.
                VarCambio = Math.Round(rrcd30.Fields("Tasso").Value * 1000000)
            End If
            If IsNt(VarCambio) Then
                Cambio = 0
            Else
                Cambio = Math.Round(((sconto + 0) / VarCambio) * 1000000, 2)
            End If
        End If
        rrcd30.Close()
    End Function

    'UPGRADE_WARNING: Event DCValute.KeyUp може викликатись, коли форма ініціалізується. Клацніть для отримання додаткової інформації: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub DCValute_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DCValute.KeyUp
        ' F3 opens InsValute with Ripeti set, as the other F3 handlers do with their own forms.
        If e.KeyCode = System.Windows.Forms.Keys.F3 And e.Shift = 0 Then
            Ripeti = True
            Me.Cursor = System.Windows.Forms.Cursors.AppStarting
            LoadForm("InsValute", True)
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End If
    End Sub


    'UPGRADE_WARNING: Event DcProcAcq.KeyUp може викликатись, коли форма ініціалізується. Клацніть для отримання додаткової інформації: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub DcProcAcq_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DcProcAcq.KeyUp
        ' F3 here opens CespitiTender.
        If e.KeyCode = System.Windows.Forms.Keys.F3 And e.Shift = 0 Then
            Ripeti = True
            Me.Cursor = System.Windows.Forms.Cursors.AppStarting
            LoadForm("CespitiTender", True)
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End If
    End Sub


    'UPGRADE_WARNING: Event DCConservazione.KeyUp може викликатись, коли форма ініціалізується. Клацніть для отримання додаткової інформації: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub DCConservazione_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DCConservazione.KeyUp
        ' F3 here opens CespitiConservazione.
        If e.KeyCode = System.Windows.Forms.Keys.F3 And e.Shift = 0 Then
            Ripeti = True
            Me.Cursor = System.Windows.Forms.Cursors.AppStarting
            LoadForm("CespitiConservazione", True)
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Loads CespitiTipoBene into DCTipoAcq, setting C_TipoAcq to 0 when IsNt reports it. It then
    ''' shows the captions for both C_TipoAcq and C_Procedura, skipping any lookup errors.
    ''' </summary>
    Private Sub CaricaDcTipoAcq()
        If IsNt(C_TipoAcq) Then
            C_TipoAcq = 0
        End If
        sql = "SELECT  "
        sql = sql & vbCrLf & " ID, "
        sql = sql & vbCrLf & " Descrizione "
        sql = sql & vbCrLf & " From CespitiTipoBene "
        sql = sql & vbCrLf & " ORDER BY Descrizione"
        CaricaCB(DCTipoAcq, sql, "Descrizione", "ID")
        On Error Resume Next
        DCTipoAcq.Text = CaricaValore("CespitiTipoBene", "Descrizione", "ID", C_TipoAcq)
        DcProcAcq.Text = CaricaValore("CespitiProceduraAcquisti", "Descrizione", "ID", C_Procedura)
    End Sub

    ''' <summary>
    ''' A committed type choice is stored in C_TipoAcq. CaricaDcProcAcq then reloads the procedure
    ''' list before focus reaches DcProcAcq, whose Enter handler recomputes the procedure.
    ''' </summary>
    Private Sub DcTipoAcq_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DCTipoAcq.SelectionChangeCommitted
        If DCTipoAcq.SelectedValue Is Nothing Then
            Exit Sub
        End If
        C_TipoAcq = DCTipoAcq.SelectedValue
        DCTipoAcq.Text = DCTipoAcq.GetItemText(DCTipoAcq.SelectedItem)
        If Not IsNt(C_TipoAcq) Then
            CaricaDcProcAcq()
            DcProcAcq.Focus()
        End If
    End Sub

    Private Sub DcTipoAcq_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DCTipoAcq.Enter
        With DCTipoAcq
            DCTipoAcq.Select(0, Len(DCTipoAcq.Text))
        End With
    End Sub

    ''' <summary>
    ''' Enter shows the stored type caption again and moves to DcProcAcq only when a type is stored.
    ''' </summary>
    Private Sub DcTipoAcq_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DCTipoAcq.KeyPress
        If Asc(e.KeyChar) = 13 Then
            If Not IsNt(C_TipoAcq) Then
                DCTipoAcq.Text = CaricaValore("CespitiTipoBene", "Descrizione", "ID", C_TipoAcq)
                DcProcAcq.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The area is kept as the combo's display text, not as a value, and VeriricaProcedura later
    ''' passes that text to F_ProceduraTender.
    ''' </summary>
    Private Sub DCAreaAttivita_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DCAreaAttivita.SelectionChangeCommitted
        If IsNt(DCAreaAttivita.Text) Then
            Exit Sub
        End If
        C_Area = DCAreaAttivita.Text
        DCTipoAcq.Focus()
    End Sub

    ''' <summary>
    ''' Enter moves to Command2 only when C_Procedura holds a procedure.
    ''' </summary>
    Private Sub DcProcAcq_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DcProcAcq.KeyPress
        If Asc(e.KeyChar) = 13 Then
            If Not IsNt(C_Procedura) Then
                Command2.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each time DcProcAcq gains focus, both C_Procedura and C_ProceduraO are recomputed from the
    ''' current type, area, Euro amount and DataInProcedura, so the caption follows the latest
    ''' entries. Euro.Text is converted to Double for each call, so Euro should hold a number when
    ''' the combo is entered.
    ''' </summary>
    Private Sub DcProcAcq_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DcProcAcq.Enter
        Call VeriricaProcedura(C_Procedura, C_TipoAcq, C_Area, Euro.Text)
        Call VeriricaProcedura(C_ProceduraO, C_TipoAcq, C_Area, Euro.Text)
        DCTipoAcq.Text = CaricaValore("CespitiTipoBene", "Descrizione", "ID", C_TipoAcq)
        DcProcAcq.Text = CaricaValore("CespitiProceduraAcquisti", "Descrizione", "ID", C_Procedura)
        With DcProcAcq
            .Select(0, Len(.Text))
        End With
    End Sub

    ''' <summary>
    ''' The parameters C_ProceduraO, C_TipoAcq and C_Area share names with the form's fields, so
    ''' inside this method those names refer to the arguments. Only the ByRef C_ProceduraO writes
    ''' back to the caller's variable.
    ''' </summary>
    Private Sub VeriricaProcedura(ByRef C_ProceduraO As Double, ByVal C_TipoAcq As Double, ByVal C_Area As String, ByVal Euro As Double)
        ' The result is reset to 0 first, so any early exit below leaves the caller's procedure id
        ' at 0.
        C_ProceduraO = 0
        If IsNt(DataInProcedura.Text) Then
            Exit Sub
        End If
        If IsNt(C_TipoAcq) Then
            Exit Sub
        End If
        If IsNt(C_Area) Then
            Exit Sub
        End If
        ' An empty DataInProcedura and one that is not a valid date are both rejected. Only after
        ' these checks is F_ProceduraTender called with type, area and amount.
        If Not IsDate(DataInProcedura.Text) Then
            Exit Sub
        End If
        C_ProceduraO = F_ProceduraTender(C_TipoAcq, C_Area, Euro)
    End Sub
End Class
