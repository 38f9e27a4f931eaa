' Corrects a Ri.Ba. bank batch by rewriting its double-entry journal rows in the PartitaDoppia
' table, and drives the form's entry controls. RegistraPrimaNota deletes every row for the
' transaction number. It then adds one header row that puts the batch total on the chosen account,
' followed by one row per grid line on each supplier's linked account, all through the shared
' recordset rrcd4. Visualizza_Riga and Azzera_Riga move one grid row into the edit controls or
' clear them. The key and focus handlers check the transaction date, build a description of up to
' 60 characters and pass focus from field to field.
Option Strict Off
Option Explicit On

Partial Friend Class Correggi_DistintaRiba
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds all journal rows for N_Pagamento from the form fields and the grid, then calls
    ''' AggiornaScadCanc and closes the recordsets. The order matters: delete, then header row, then
    ''' detail rows, then the due-date update.
    ''' </summary>
    Private Sub RegistraPrimaNota()

        ' An empty batch amount exits quietly. The three checks below also set Errore_Dati so the
        ' caller can tell missing data apart. Each exit puts the cursor back to the default.
        If IsNothing.IsNt(ImportoDistinta.Text) Then Me.Cursor = System.Windows.Forms.Cursors.Default : Exit Sub
        If IsNothing.IsNt(C_contoCp) Then Errore_Dati = True : Me.Cursor = System.Windows.Forms.Cursors.Default : Exit Sub
        If IsNothing.IsNt(DataTransazione.Text) Then Errore_Dati = True : Me.Cursor = System.Windows.Forms.Cursors.Default : Exit Sub
        If IsNothing.IsNt(DescrizionePagamento.Text) Then Errore_Dati = True : Me.Cursor = System.Windows.Forms.Cursors.Default : Exit Sub

        ' From here until the sign checks, a runtime error shows its message and carries on with
        ' the next statement (Resume Next at Errore_Salva), so later steps still run after a
        ' failure.
        On Error GoTo Errore_Salva

        ' Deleting the existing rows first means saving the same transaction twice replaces its
        ' entries instead of duplicating them. CDbl makes the number numeric before it goes into
        ' the SQL text.
        sql = "delete from PartitaDoppia"
        sql = sql & vbCrLf
        sql = sql & " WHERE NumeroTransazione = "
        sql = sql & CStr(CDbl(N_Pagamento.Text))
        EseguiSqlComm(sql)


        With rrcd4
            ' This select runs right after the delete, so it returns no rows. It is opened as an
            ' updatable keyset with pessimistic locking only so AddNew can append new rows through
            ' it.
            sql = "Select * from PartitaDoppia"
            sql = sql & vbCrLf
            sql = sql & " WHERE NumeroTransazione = "
            sql = sql & CStr(CDbl(N_Pagamento.Text))
            .Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            .AddNew()
            .Fields("Correzione").Value = 0
            .Fields("numerotransazione").Value = N_Pagamento.Text
            .Fields("dataTransazione").Value = DataTransazione.Text
            .Fields("DataReport").Value = DataTransazione.Text
            .Fields("Description").Value = DescrizionePagamento.Text
            .Fields("Ref_Nr").Value = ""
            .Fields("idContatto").Value = 0
            .Fields("IdConto").Value = Conto_Collegato(.Fields("idgruppo").Value)
            ' The header row ends up on the bank account C_contoCp. This replaces the
            ' Conto_Collegato value written just above.
            .Fields("idconto").Value = C_contoCp
            .Fields("importodepositi").Value = 0
            .Fields("importoprelievi").Value = 0
            .Fields("eurodepositi").Value = 0
            .Fields("europrelievi").Value = 0
            ' Adding 0 makes the text box value numeric under Option Strict Off. The whole batch
            ' total goes in as a deposit.
            .Fields("eurodepositi").Value = ImportoDistinta.Text + 0
            .Fields("europrelievi").Value = 0
            .Fields("importoprelievi").Value = 0
            .Fields("importodepositi").Value = 0
            ' Sign normalisation keeps each amount pair non-negative. For example, eurodepositi =
            ' -150 becomes europrelievi = 150 and eurodepositi = 0, and the same swap applies to
            ' the importo pair.
            If .Fields("europrelievi").Value < 0 Then .Fields("eurodepositi").Value = .Fields("europrelievi").Value * -1 : .Fields("europrelievi").Value = 0
            If .Fields("eurodepositi").Value < 0 Then .Fields("europrelievi").Value = .Fields("eurodepositi").Value * -1 : .Fields("eurodepositi").Value = 0
            If .Fields("importoprelievi").Value < 0 Then .Fields("importodepositi").Value = .Fields("importoprelievi").Value * -1 : .Fields("importoprelievi").Value = 0
            If .Fields("importodepositi").Value < 0 Then .Fields("importoprelievi").Value = .Fields("importodepositi").Value * -1 : .Fields("importodepositi").Value = 0
            ' From here on, errors are ignored without notice, so a missing field such as DValuta
            ' or IdValuta does not stop the save.
            On Error Resume Next

            rrcd4.Fields("DValuta").Value = 0
            rrcd4.Fields("AValuta").Value = 0

            ' The importo columns copy the euro amounts only when IdValuta is 1001. Otherwise they
            ' stay 0.
            If rrcd4.Fields("IdValuta").Value = 1001 Then
                rrcd4.Fields("importodepositi").Value = rrcd4.Fields("eurodepositi").Value
                rrcd4.Fields("importoprelievi").Value = rrcd4.Fields("europrelievi").Value
            End If

            ' Multiplying by 0 always leaves DValuta and AValuta at zero, whatever the amounts
            ' are.
            rrcd4.Fields("DValuta").Value = rrcd4.Fields("importodepositi").Value * 0
            rrcd4.Fields("AValuta").Value = rrcd4.Fields("importoprelievi").Value * 0

            Cn_rcd1Update(rrcd4)
        End With

        On Error Resume Next

        Ridimensiona()

        On Error Resume Next

        ' Adds one detail row per grid line, reusing the still-open rrcd4. C_rig is form-level
        ' state, so it is left equal to the row count after the loop.
        C_rig = 0
        Do Until C_rig = DataGrid2.Rows.Count

            With rrcd4

                .AddNew()
                .Fields("Correzione").Value = 0
                .Fields("numerotransazione").Value = N_Pagamento.Text
                ' The report date is the row's due date, while the transaction date stays the one
                ' on the form.
                .Fields("DataReport").Value = DataGrid2.Rows(C_rig).Cells("DataScadenza").Value
                .Fields("dataTransazione").Value = DataTransazione.Text
                .Fields("Description").Value = "Ri.Ba. al " & DataGrid2.Rows(C_rig).Cells("DataScadenza").Value
                .Fields("Description").Value = .Fields("Description").Value & " Fatt. " & DataGrid2.Rows(C_rig).Cells("NFatture").Value
                ' Drops a trailing " - " separator left by the invoice list. For example, "Fatt. 7
                ' - " (10 characters) becomes "Fatt. 7 " because Left keeps 8 characters and the
                ' last three become empty.
                .Fields("Description").Value = Strings.Left(CStr(.Fields("Description").Value), Len(.Fields("Description").Value) - 2) & Replace(Strings.Right(.Fields("Description").Value, 3), " - ", "")
                .Fields("Ref_Nr").Value = ""
                .Fields("idContatto").Value = DataGrid2.Rows(C_rig).Cells("idFornitore").Value
                ' The account is found in two steps: the contact gives its group, and the group
                ' gives its linked account.
                .Fields("idGruppo").Value = IdGruppoRiLeggi(.Fields("idContatto").Value)
                .Fields("IdConto").Value = Conto_Collegato(.Fields("idgruppo").Value)
                .Fields("importodepositi").Value = 0
                .Fields("importoprelievi").Value = 0
                .Fields("eurodepositi").Value = 0
                .Fields("europrelievi").Value = 0
                .Fields("importodepositi").Value = 0
                .Fields("importoprelievi").Value = 0
                .Fields("eurodepositi").Value = 0
                ' Each installment is booked as a withdrawal, the opposite side of the header's
                ' deposit. A negative amount is swapped to deposit by the checks below.
                .Fields("europrelievi").Value = DataGrid2.Rows(C_rig).Cells("ImportoRiba").Value
                If .Fields("europrelievi").Value < 0 Then .Fields("eurodepositi").Value = .Fields("europrelievi").Value * -1 : .Fields("europrelievi").Value = 0
                If .Fields("eurodepositi").Value < 0 Then .Fields("europrelievi").Value = .Fields("eurodepositi").Value * -1 : .Fields("eurodepositi").Value = 0

                If .Fields("importoprelievi").Value < 0 Then .Fields("importodepositi").Value = .Fields("importoprelievi").Value * -1 : .Fields("importoprelievi").Value = 0

                If .Fields("importodepositi").Value < 0 Then .Fields("importoprelievi").Value = .Fields("importodepositi").Value * -1 : .Fields("importodepositi").Value = 0

                rrcd4.Fields("DValuta").Value = 0
                rrcd4.Fields("AValuta").Value = 0

                If rrcd4.Fields("IdValuta").Value = 1001 Then
                    rrcd4.Fields("importodepositi").Value = rrcd4.Fields("eurodepositi").Value
                    rrcd4.Fields("importoprelievi").Value = rrcd4.Fields("europrelievi").Value
                End If

                rrcd4.Fields("DValuta").Value = rrcd4.Fields("importodepositi").Value * 0
                rrcd4.Fields("AValuta").Value = rrcd4.Fields("importoprelievi").Value * 0

                Cn_rcd1Update(rrcd4)

            End With
            C_rig = C_rig + 1

        Loop


        ' Runs only after every journal row has been written, so the due-date update sees the full
        ' batch.
        AggiornaScadCanc()

        On Error Resume Next

        Ridimensiona()

        Close_rrcd()

        Exit Sub
Errore_Salva:
        MsgBox(Err.Description)
        Resume Next

    End Sub
    ''' <summary>
    ''' Copies grid row C_rig into the edit controls. Errors are ignored, so a missing column just
    ''' leaves its control unchanged. Each value is copied only when IsNt reports it as not empty.
    ''' </summary>
    Private Sub Visualizza_Riga()

        On Error Resume Next

        If IsNothing.IsNt(DataGrid2.Rows.Count) Then Exit Sub

        C_insoluta = DataGrid2.Rows(C_rig).Cells("IdNum").Value
        C_Contatto = DataGrid2.Rows(C_rig).Cells("idFornitore").Value
        If IsNothing.IsNt(C_Contatto) = False Then
            DataCombo1.Text = F_RagioneSociale(C_Contatto)
            Id_Cliente = 0
        End If
        If IsNothing.IsNt(DataGrid2.Rows(C_rig).Cells("europrelievi").Value) = False Then
            ImportoRiba.Text = FormatNumber(DataGrid2.Rows(C_rig).Cells("ImportoRiba").Value, 2)
        End If
        If IsNothing.IsNt(DataGrid2.Rows(C_rig).Cells("Abi").Value) = False Then
            ' The "00000" format pads bank codes to five digits, so 123 shows as "00123".
            Abi.Text = Format(DataGrid2.Rows(C_rig).Cells("Abi").Value, "00000")
        End If
        If IsNothing.IsNt(DataGrid2.Rows(C_rig).Cells("Cab").Value) = False Then
            Cab.Text = Format(DataGrid2.Rows(C_rig).Cells("Cab").Value, "00000")
        End If
        If IsNothing.IsNt(DataGrid2.Rows(C_rig).Cells("ccorente").Value) = False Then
            CCorrente.Text = Format(DataGrid2.Rows(C_rig).Cells("ccorente").Value, "00000")
        End If
        If IsNothing.IsNt(DataGrid2.Rows(C_rig).Cells("Banca").Value) = False Then
            Datacombo2.Text = DataGrid2.Rows(C_rig).Cells("Banca").Value
        End If
        If IsNothing.IsNt(DataGrid2.Rows(C_rig).Cells("NumeroRiba").Value) = False Then
            NumeroRiba = DataGrid2.Rows(C_rig).Cells("NumeroRiba").Value
        End If
        If IsNothing.IsNt(DataGrid2.Rows(C_rig).Cells("Nfattura").Value) = False Then
            ' Trims the trailing separator in the same way as the journal description built in
            ' RegistraPrimaNota.
            Fatture.Text = Strings.Left(DataGrid2.Rows(C_rig).Cells("NFatture").Value, Len(DataGrid2.Rows(C_rig).Cells("NFatture").Value) - 2) & Replace(Strings.Right(DataGrid2.Rows(C_rig).Cells("NFatture").Value, 3), " - ", "")
        End If
        If IsNothing.IsNt(DataGrid2.Rows(C_rig).Cells("DataScadenza").Value) = False Then
            DataScadenza.Text = DataGrid2.Rows(C_rig).Cells("DataScadenza").Value
        End If
    End Sub
    ''' <summary>
    ''' Resets the selected-row state (C_insoluta, C_Contatto, Id_Cliente, NumeroRiba) and clears
    ''' the edit controls. ImportoRiba ends up holding 0 from the later assignment.
    ''' </summary>
    Private Sub Azzera_Riga()
        C_insoluta = 0
        C_Contatto = 0
        Id_Cliente = 0
        DataCombo1.Text = ""
        ImportoRiba.Text = FormatNumber(0, 2)
        Abi.Text = ""
        Cab.Text = ""
        CCorrente.Text = ""
        Datacombo2.Text = ""
        DataCombo1.Text = ""
        ImportoRiba.Text = 0
        NumeroRiba = 0
        DataScadenza.Text = ""
    End Sub
    Private Sub Azzera()

        Me.Close()
    End Sub
    ''' <summary>
    ''' Fills DataCombo3 with banks that have a positive IDContobancasbf. It shows NomeBanca and
    ''' keeps the id as the value.
    ''' </summary>
    Private Sub CaricaConti()
        sql = "select IDContobancasbf As idconto,"
        sql = sql & vbCrLf
        sql = sql & " NomeBanca as nomeconto"
        sql = sql & vbCrLf
        sql = sql & " from  banca where IDContobancasbf > 0 and not IDContobancasbf is null"
        sql = sql & vbCrLf
        sql = sql & " ORDER BY  NomeBanca "
        CaricaCB(DataCombo3, sql, "nomeconto", "idconto")
    End Sub
    Private Sub Datatransazione_Enter(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles DataTransazione.Enter
        ' An empty date defaults to today, and the whole text is selected so typing overwrites it.
        If IsNothing.IsNt(DataTransazione.Text) Then DataTransazione.Text = Today
        With DataTransazione
            .Select(0, Len(.Text))
        End With
    End Sub
    Private Sub Datatransazione_KeyPress(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles DataTransazione.KeyPress
        Dim Cancel As Boolean
        Dim d As Object
        Dim kc As Short = Asc(eventArgs.KeyChar)
        Dim K1 As String
        If kc = System.Windows.Forms.Keys.Enter Then
            If IsNothing.IsNt(DataTransazione.Text) Then GoTo EventExitSub
            K1 = DataTransazione.Text
            ' Formatta_data rewrites K1 and sets Cancel. When Cancel stays False, the text is
            ' reselected and focus stays put. When it is True, the formatted date is written back
            ' and checked with DataDefinitivaLeggi before focus moves to DataCombo3.
            Formatta_data(K1, Cancel)
            If Not Cancel Then
                DataTransazione.SelectionStart = 0
                DataTransazione.SelectionLength = Len(DataTransazione.Text)
                DataTransazione.Focus()
            Else
                DataTransazione.Text = K1
                d = CDate(DataTransazione.Text)
                If DataDefinitivaLeggi(d) = False Then
                    MsgBox(S_WrongDate)
                    DataTransazione.Focus()
                Else
                    DataCombo3.Focus()
                End If
            End If
        End If

EventExitSub:

        ' Writes the key back. A code of 0 marks the key as handled so the box does not process
        ' it.
        eventArgs.KeyChar = Chr(kc)
        If kc = 0 Then
            eventArgs.Handled = True
        End If

    End Sub
    Private Sub DataCombo1_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataCombo1.SelectionChangeCommitted

        If DataCombo1.SelectedValue Is Nothing Then Exit Sub
        ' Stores the chosen contact for later use and shows its balance from Speso_budget,
        ' formatted to two decimals.
        C_Contatto = DataCombo1.SelectedValue
        DataCombo1.Text = DataCombo1.SelectedItem.ToString
        If IsNothing.IsNt(C_Contatto) = False Then
            Variabile_passaggio = C_Contatto
            Saldo1.Text = FormatNumber(Speso_budget(C_Contatto, 0, 0, 0, 0), 2)
            Datacombo2.Focus()
        End If
    End Sub
    Private Sub DataCombo1_Enter(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles DataCombo1.Enter
        ' Reloads the contact list every time the combo gets focus, so it reflects any recent
        ' changes.
        CaricaCBContatti(DataCombo1)
        With DataCombo1
            .Select(0, Len(.Text))
        End With
    End Sub
    Private Sub DataCombo1_KeyPress(ByVal eventSender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DataCombo1.KeyPress
        If Asc(e.KeyChar) = System.Windows.Forms.Keys.Enter Then
            If IsNothing.IsNt(C_Contatto) = False Then
                Saldo1.Text = FormatNumber(Speso_budget(C_Contatto, 0, 0, 0, 0), 2)
                Datacombo2.Focus()
            End If
        End If

    End Sub
    Private Sub DataCombo2_Enter(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles Datacombo2.Enter
        With Datacombo2
            .Select(0, Len(.Text))
        End With
    End Sub
    Private Sub DataCombo2_KeyPress(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Datacombo2.KeyPress
        Dim kc As Short = Asc(eventArgs.KeyChar)
        If kc = System.Windows.Forms.Keys.Tab Then
            Datacombo2.Focus()
        ElseIf kc = System.Windows.Forms.Keys.Enter Then

            If IsNothing.IsNt(Datacombo2.Text) Then GoTo EventExitSub

            ' On Enter, builds the description from the bank text and adds the contact name unless
            ' it is already in it. For example, "Banca Alfa" with contact "Beta" becomes "Banca
            ' Alfa Beta". The result is cut to 60 characters and the amount field is enabled.
            Cd_descrizione = Datacombo2.Text

            If (Cd_descrizione Like "*" & DataCombo1.Text & "*") = False Then Cd_descrizione = Cd_descrizione & " " & DataCombo1.Text

            If Len(Cd_descrizione) > 60 Then Cd_descrizione = Mid(Cd_descrizione, 1, 60)

            Datacombo2.Text = Mid(Cd_descrizione, 1, 60)
            ImportoRiba.Enabled = True
            Abi.Focus()

        End If
EventExitSub:

        eventArgs.KeyChar = Chr(kc)
        If kc = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub DataCombo2_Leave(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles Datacombo2.Leave
        On Error Resume Next

        ' The nonzero length counts as True, so the description is capped at 60 characters
        ' whenever it is not empty.
        If Len(Cd_descrizione) Then Cd_descrizione = Mid(Cd_descrizione, 1, 60)
    End Sub
    Private Sub DataScadenza_Enter(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles DataScadenza.Enter
        With DataScadenza
            .Select(0, Len(.Text))
        End With
    End Sub

End Class
