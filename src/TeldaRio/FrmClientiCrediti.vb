' Manages, for one contact held in the shared Id_Fornitore, the invoices stored in ClientiCrediti
' and the instalments stored in ClientiIncassi. Ridimensiona reloads both grids from the database,
' narrowed to one invoice whenever C_Riga is set. Double-clicking a grid row fills the entry
' fields, through Visualizza for DataGrid2 or the DataGrid1 handler. Salvataggio writes the
' instalment in the fields, then creates or links its invoice and recounts the invoice's
' instalments, and Azzera clears the fields. The form-level ids Id_Pagamento, C_Riga and
' C_Pagamento, with the shared Id_Debito, carry the current selection between these methods. A
' save, from Command5 or Enter/Tab in ImportoPagato, is always followed by Calcola_Saldi and a
' grid reload.
Partial Friend Class FrmClientiCrediti
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Running balance built by Calcola_Saldi: summed ImportoDebito minus summed ImportoPagamento,
    ''' for the contact and then, when Id_Debito is set, for that invoice only.
    ''' </summary>
    Dim C_Saldo As Decimal
    ''' <summary>
    ''' Re-created from cs on each Ridimensiona for the invoice query, and disposed once its reader
    ''' has filled Debiti.
    ''' </summary>
    Dim Command01 As New SqlClient.SqlCommand
    ''' <summary>
    ''' Current row index and first displayed row of DataGrid1, captured before a reload so that the
    ''' end of Ridimensiona can scroll back and reselect the same row.
    ''' </summary>
    Dim PosDgv1 As Integer
    Dim PosStart1 As Integer
    ''' <summary>
    ''' Holds the text of the last invoice query loaded into DataGrid1.
    ''' </summary>
    Dim StringaExportDataGrid1 As String
    ''' <summary>
    ''' Re-created on each Ridimensiona for the instalment query that fills Scadenze.
    ''' </summary>
    Dim Command02 As New SqlClient.SqlCommand
    ''' <summary>
    ''' Same position pair as PosDgv1/PosStart1, for DataGrid2.
    ''' </summary>
    Dim PosDgv2 As Integer
    Dim PosStart2 As Integer
    Dim StringaExportDataGrid2 As String
    ''' <summary>
    ''' IdDebito of the invoice picked in DataCombo3 or a grid row. When set, Ridimensiona narrows
    ''' both grids to it and Salvataggio stores it as the instalment's idDebito. Azzera resets it to
    ''' 0.
    ''' </summary>
    Dim C_Riga As Double
    ''' <summary>
    ''' Id of the ClientiIncassi row being edited. Salvataggio adds a new row when IsNt holds for it
    ''' and edits the row with this id otherwise. Azzera and Load reset it to 0.
    ''' </summary>
    Dim Id_Pagamento As Double
    ''' <summary>
    ''' IDPagamento of the payment condition, from DataCombo2 or from the selected invoice row (1
    ''' when that cell is empty). It is saved on both tables and passed to Riba.
    ''' </summary>
    Dim C_Pagamento As Double
    ''' <summary>
    ''' Output flag that Formatta_Data fills for the three date fields.
    ''' </summary>
    Dim valida As Boolean
    Dim StatusStrip1 As New StatusStrip
    Dim FilterStatusLabel As New ToolStripStatusLabel
    ''' <summary>
    ''' Declared WithEvents so that handlers can be attached to its Click event.
    ''' </summary>
    Private WithEvents ShowAllLabel As New ToolStripStatusLabel("Show &All")


    ''' <summary>
    ''' Saves the instalment in the fields, then ties it to an invoice. It validates the inputs,
    ''' writes ClientiIncassi through a keyset recordset with pessimistic locking, and syncs
    ''' clientiriba. It then adds or finds the ClientiCrediti row and rewrites NrRate on every
    ''' instalment of that invoice. A normal run ends at Chiusura with Azzera, so callers find the
    ''' fields empty and the ids reset.
    ''' </summary>
    Private Sub Salvataggio()

        ' The instalment amount and the due date are both required. A blank one stops the save
        ' before anything is written, with focus moved to the missing field.
        If IsNt(ImportoRata.Text) Then
            MsgBox(S_NonCompleto)
            ImportoRata.Focus()
            Exit Sub
        End If

        If IsNt(DataScadenza.Text) Then
            MsgBox(S_NonCompleto)
            DataScadenza.Focus()
            Exit Sub
        End If

        ' This delete branch needs IsNt to hold for both amount texts while an instalment is
        ' loaded. It removes that row, reloads the grids and clears the form instead of saving.
        If IsNt(ImportoRata.Text) And IsNt(ImportoPagato.Text) And Not IsNt(Id_Pagamento) Then
            sql = "delete from ClientiIncassi where id = " & Id_Pagamento
            EseguiSqlComm(sql)
            Close_rrcd()
            Id_Pagamento = 0

            '  =================================================================
            '  = Direi che per la questione del refresh (che poi  nullo),
            '  = non conta che segnali un errore....    QUI
            On Error Resume Next
            '  =================================================================
            On Error Resume Next
            ' Errors from the grid reload are ignored under the Resume Next above.
            Ridimensiona()
            Azzera()
            Exit Sub
        End If

        ' When Riba holds for the payment condition, the paid amount is forced to the instalment
        ' amount. For example, an instalment of 250,00 is saved as paid 250,00 whatever was typed.
        If Riba(C_Pagamento) Then
            ImportoPagato.Text = ImportoRata.Text
        End If

        ' An empty paid amount is written as 0 rather than left blank.
        If IsNt(ImportoPagato.Text) Then
            ImportoPagato.Text = 0
        End If

        ' With no instalment loaded, the unfiltered select is opened only to AddNew onto it. The
        ' contact and invoice keys, NrRate and the issue date in iddata are written only for a new
        ' row.
        If IsNt(Id_Pagamento) Then
            sql = " select * from ClientiIncassi"
            rrcd1.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            rrcd1.AddNew()

            ' Resume Next stays in force until the handler below is set. Failures on these
            ' insert-only fields and on RataNr are therefore skipped, not reported.
            On Error Resume Next
            rrcd1.Fields("idDebito").Value = Id_Debito
            rrcd1.Fields("idFornitore").Value = Id_Fornitore
            rrcd1.Fields("NrRate").Value = NrRate.Text
            rrcd1.Fields("iddata").Value = DataEmissione.Text
        Else
            ' Editing opens exactly the row with this id, and MoveFirst positions on it.
            sql = " select * from ClientiIncassi where id = " & Id_Pagamento
            rrcd1.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            rrcd1.MoveFirst()
        End If

        rrcd1.Fields("RataNr").Value = RataNr.Text
        ' From here on a failed write stops the save and is reported; the form keeps what was typed.
        On Error GoTo ErroreSalvataggio

        ' An invoice picked in the form overrides the stored idDebito and becomes Id_Debito, which
        ' then decides the invoice lookup further down.
        If Not IsNt(C_Riga) Then
            rrcd1.Fields("idDebito").Value = C_Riga
            Id_Debito = C_Riga
        End If

        ' The column names differ from the field names: DataScadenza goes to DataPagamento,
        ' ImportoRata to ImportoPagamento, and Descrizione to Note.
        rrcd1.Fields("DataPagamento").Value = DataScadenza.Text
        ' An instalment not yet collected keeps no collection date.
        rrcd1.Fields("DataPagato").Value = IIf(IsNt(DataPagato.Text), DBNull.Value, DataPagato.Text)
        rrcd1.Fields("ImportoPagamento").Value = ImportoRata.Text
        rrcd1.Fields("ImportoPagato").Value = ImportoPagato.Text

        rrcd1.Fields("IDPagamento").Value = C_Pagamento
        rrcd1.Fields("Note").Value = Descrizione.Text
        ' After Update, the row's id can be read, including for a row just added.
        rrcd1.Update()


        ' For a Riba condition, the saved recordset is handed to Aggiorna_Portafoglio. Otherwise,
        ' this instalment's clientiriba rows with Presentata=0 are deleted, while rows already
        ' presented stay.
        If Riba(C_Pagamento) Then
            Aggiorna_Portafoglio(rrcd1, "")
        Else
            sql = " delete "
            sql = sql & vbCrLf & " from clientiriba"
            sql = sql & vbCrLf & " where "
            sql = sql & vbCrLf & " IdScadenziario = " & rrcd1.Fields("id").Value
            sql = sql & vbCrLf & " and Presentata=0"
            EseguiSqlComm(sql)
        End If
        ' Kept so that the link update after a new invoice targets the instalment just written.
        Id_Pagamento = rrcd1.Fields("id").Value


        ' Closed so that rrcd1 can be reopened on ClientiCrediti.
        rrcd1.Close()

        ' ===== ..............
        ' prima dei crediti verso clienti
        ' qui devi vedere se è già salvato o no il credito verso dui stai facendo il pagamento
        ' quindi dovrai fare la prima add new dei crediti
        ' poi l'editing dei crediti (solo di quello altrimenti no)
        ' ===== ..............
        sql = " select * from ClientiCrediti "
        ' Without Id_Debito, the whole table is opened, only to AddNew on it or to close it.
        ' Example: with Id_Debito unset and FatturaNr "15" typed, a new invoice 15 is added. With
        ' Id_Debito set and its row found, the code jumps to Letta and leaves that invoice
        ' unchanged.
        If Not IsNt(Id_Debito) Then
            sql = sql & vbCrLf & " where iddebito = " & Id_Debito
        End If
        rrcd1.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        ' Three outcomes. Add a new invoice for a number typed with no invoice picked. Skip to
        ' Chiusura when there is no invoice, number or selection. Otherwise leave the invoice
        ' found as it is, or skip if the filtered query found nothing.
        If IsNt(Id_Debito) And Not IsNt(FatturaNr.Text) And IsNt(C_Riga) Then
            rrcd1.AddNew()
        Else
            If IsNt(Id_Debito) And IsNt(FatturaNr.Text) And IsNt(C_Riga) Then
                rrcd1.Close()
                GoTo Chiusura
            Else
                If rrcd1.EOF = False Then
                    rrcd1.MoveFirst()
                    GoTo Letta
                Else
                    rrcd1.Close()
                    GoTo Chiusura
                End If
            End If
        End If

        ' A new invoice takes its ImportoDebito from this instalment's paid amount and its
        ' descrizione from the DataCombo3 text. Its registration date equals its issue date, and
        ' Bloccata and idtransazione start at 0.
        rrcd1.Fields("NumeroFattura").Value = FatturaNr.Text
        rrcd1.Fields("idFornitore").Value = Id_Fornitore
        rrcd1.Fields("DataEmissione").Value = DataEmissione.Text
        rrcd1.Fields("NumeroFattura").Value = FatturaNr.Text
        rrcd1.Fields("ImportoDebito").Value = ImportoPagato.Text
        rrcd1.Fields("descrizione").Value = DataCombo3.Text
        rrcd1.Fields("IDPagamento").Value = C_Pagamento
        rrcd1.Fields("Bloccata").Value = 0
        rrcd1.Fields("idtransazione").Value = 0
        rrcd1.Fields("DataRegistrazione").Value = DataEmissione.Text
        rrcd1.Update()
        ' The instalment just saved belongs to the invoice made for its number.
        EseguiSqlParam("update ClientiIncassi set idDebito = @p0 where id = @p1", rrcd1.Fields("idDebito").Value, Id_Pagamento)
Letta:
        ' Both the new-invoice path and the existing-invoice path arrive here with rrcd1 on the
        ' invoice row. Its idDebito drives the recount below.
        Id_Debito = rrcd1.Fields("idDebito").Value
        rrcd1.Close()


        ' ===== Aggiorna il numero delle rate,
        ' ===== contando le rate presenti nella tabella ClientiIncassi
        sql = " select count(rataNr) as NumeroRate from ClientiIncassi where idDebito = " & Id_Debito
        ' COUNT(rataNr) counts only rows whose RataNr is not null. For example, three instalments
        ' numbered 1, 2 and 3 give NumeroRate 3, shown in NrRate.
        rrcd0.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        rrcd0.MoveFirst()
        NrRate.Text = rrcd0.Fields("NumeroRate").Value

        ' Every instalment of the invoice gets the same count, so NrRate agrees across its rows
        ' after each save.
        sql = "Update ClientiIncassi set nrrate = " & CLng(NrRate.Text) & " where idDebito = " & Id_Debito
        EseguiSqlComm(sql)

Chiusura:
        ' Close_rrcd runs on every normal exit, including the jumps that skip the invoice step.
        Close_rrcd()


        ' RataNr is made editable again, with its back colour reset, after each save.
        RataNr.BackColor = System.Drawing.ColorTranslator.FromOle(-2147483643)
        RataNr.Enabled = True
        RataNr.ReadOnly = False
        Azzera()
        Exit Sub
ErroreSalvataggio:
        ' The handler shows the message, and Resume Chiudi clears the error state before cleanup.
        ' CancelUpdate drops the pending edit so that rrcd1 can close, and Azzera is skipped on
        ' this path.
        MsgBox(Err.Description)
        Resume Chiudi
Chiudi:
        On Error Resume Next
        rrcd1.CancelUpdate()
        Close_rrcd()
    End Sub

    ''' <summary>
    ''' Clears every entry field and resets Id_Pagamento, Id_Debito and C_Riga, so that the next
    ''' save inserts a new instalment and the next reload is not narrowed to one invoice.
    ''' C_Pagamento and the combo texts keep their values, so the next instalment reuses the last
    ''' payment condition. The balances are then recalculated for the new state.
    ''' </summary>
    Private Sub Azzera()

        DataEmissione.Text = ""
        DataScadenza.Text = ""
        RataNr.Text = ""
        NrRate.Text = ""
        FatturaNr.Text = ""
        ImportoPagato.Text = "0,00"
        ImportoRata.Text = FormatNumber(0, 2)
        TotaleFattura.Text = FormatNumber(0, 2)
        SaldoFattura.Text = FormatNumber(0, 2)
        Descrizione.Text = ""
        Id_Pagamento = 0
        Id_Debito = 0
        C_Riga = 0
        Calcola_Saldi()

    End Sub
    ''' <summary>
    ''' Picking an invoice sets C_Riga to its IdDebito and loads its number and issue date from
    ''' ClientiCrediti through CaricaValore. It records the DataGrid1 position but does not reload,
    ''' so the grids are narrowed only on the next reload.
    ''' </summary>
    Private Sub DataCombo3_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataCombo3.SelectionChangeCommitted
        If DataCombo3.SelectedValue Is Nothing Then Exit Sub
        On Error Resume Next

        ' Errors are ignored here, so a selected value that cannot be assigned leaves C_Riga as it
        ' was.
        C_Riga = DataCombo3.SelectedValue
        If IsNt(C_Riga) = False Then
            On Error Resume Next
            PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
            PosDgv1 = 0
            PosDgv1 = DataGrid1.CurrentRow.Index

            FatturaNr.Text = CaricaValore("ClientiCrediti", "NumeroFattura", "IdDebito", C_Riga)
            DataEmissione.Text = CaricaValore("ClientiCrediti", "DataEmissione", "IdDebito", C_Riga)
        Else
            DataCombo3.Text = ""
        End If
        DataCombo2.Focus()
    End Sub
    ''' <summary>
    ''' Removes the loaded instalment from Clientiincassi after confirmation, then reloads and
    ''' clears the form. With no instalment loaded, it does nothing.
    ''' </summary>
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click

        ' Rimozione pagamento

        If IsNt(Id_Pagamento) Then
            Exit Sub
        End If
        If MsgBox(S_Sicuro, MsgBoxStyle.YesNo) = vbNo Then
            Exit Sub
        End If

        EseguiSqlComm("delete from Clientiincassi where id = " & Id_Pagamento)

        '  =================================================================
        '  = Direi che per la questione del refresh (che poi  nullo),
        '  = non conta che segnali un errore....    QUI
        On Error Resume Next
        '  =================================================================
        On Error Resume Next
        Ridimensiona()

        Azzera()
    End Sub

    Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
        On Error Resume Next
        ' Reload only. Any error from it is ignored.
        Ridimensiona()
    End Sub
    ''' <summary>
    ''' After confirmation, deletes the invoice C_Riga from clienticrediti. The statement touches
    ''' only that table, then the grids are reloaded and the form cleared.
    ''' </summary>
    Private Sub Command3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Click
        If IsNt(C_Riga) Then
            Exit Sub
        End If

        If MsgBox(S_Sicuro, MsgBoxStyle.YesNo) = vbNo Then
            Exit Sub
        End If

        EseguiSqlComm("delete from clienticrediti where iddebito = " & C_Riga)

        On Error Resume Next
        Ridimensiona()
        Azzera()
    End Sub
    ''' <summary>
    ''' Resets the shared contact ids before closing, so the form opens without a contact next time
    ''' unless a caller sets one.
    ''' </summary>
    Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
        Id_Fornitore = 0
        Id_Cliente = 0

        Me.Close()

    End Sub
    Private Sub Command5_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command5.Click
        ' A non-numeric paid amount stops the button before anything is saved. Otherwise,
        ' ControllaVirgola normalises the text and FormatNumber fixes it at two decimals before
        ' the save.
        If Not IsNumeric(ImportoPagato.Text) Then
            Exit Sub
        End If

        ImportoConVirgola = ImportoPagato.Text
        ControllaVirgola(ImportoConVirgola)
        ImportoPagato.Text = FormatNumber(ImportoConVirgola, 2)

        Salvataggio()
        Calcola_Saldi()
        On Error Resume Next
        Filter_Datagrid()
    End Sub
    Private Sub DataCombo2_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataCombo2.Enter
        ' Selecting the whole text on entry lets typing replace it.
        DataCombo2.Select(0, Len(DataCombo2.Text))
    End Sub
    Private Sub DataCombo2_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DataCombo2.KeyPress
        ' Enter (13) and Tab (9) walk a fixed chain. DataCombo2 leads to Descrizione, then
        ' FatturaNr, DataEmissione, DataScadenza, DataPagato, RataNr, ImportoRata and finally
        ' ImportoPagato, which saves.
        Select Case Asc(e.KeyChar)
            Case 13       'return key
                Descrizione.Focus()
            Case 9        'tab key
                Descrizione.Focus()
        End Select
    End Sub
    Private Sub DataEmissione_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataEmissione.Enter
        With DataEmissione
            .Select(0, Len(.Text))
        End With
    End Sub
    Private Sub DataEmissione_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles DataEmissione.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        ' On Enter or Tab, Formatta_Data rewrites Val_Data and sets valida. An invalid date leaves
        ' the text selected for retyping, and a valid one is written back formatted before focus
        ' moves on.
        If KeyAscii = 13 Or KeyAscii = 9 Then
            Val_Data = DataEmissione.Text
            Formatta_Data(Val_Data, valida)
            If Not valida Then
                DataEmissione.SelectionStart = 0
                DataEmissione.SelectionLength = Len(DataEmissione.Text)
                DataEmissione.Focus()
            Else
                DataEmissione.Text = Val_Data
                DataScadenza.Focus()
            End If
        End If
        ' KeyAscii is not changed in this handler, so the key passes through as typed and Handled
        ' is set only for a null character.
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Records the positions of both grids, then narrows the form to the double-clicked invoice: it
    ''' sets C_Riga, reloads, and reads the invoice details from the current row. A row with an
    ''' empty first cell instead clears the form and reloads everything.
    ''' </summary>
    Private Sub DataGrid1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGrid1.DoubleClick
        If IsNt(DataGrid1.Rows.Count) Then Exit Sub
        On Error Resume Next
        PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
        PosDgv1 = 0
        PosDgv1 = DataGrid1.CurrentRow.Index
        If IsNt(DataGrid1.Rows.Count) Then Exit Sub
        If Not IsNt(DataGrid2.Rows.Count) Then
            PosStart2 = DataGrid2.FirstDisplayedScrollingRowIndex
            PosDgv2 = DataGrid2.CurrentRow.Index
        End If

        If Not IsNt(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells(0).Value) Then
            If Not IsNt(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("idDebito").Value) Then
                C_Riga = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("idDebito").Value
                ' The reload is narrowed by the new C_Riga. The cells below are read from
                ' DataGrid1's current row after that reload.
                Ridimensiona()
                If Not IsNt(DataGrid1.Rows.Count) Then
                    FatturaNr.Text = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("NumeroFattura").Value

                    If Not IsNt(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("IDPagamento").Value) Then
                        C_Pagamento = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("IDPagamento").Value
                    Else
                        ' An invoice with no payment condition is treated as condition 1.
                        C_Pagamento = 1
                    End If

                    On Error Resume Next
                    ' Cell 8 is ModoPagamento, following the column order of the invoice query in
                    ' Ridimensiona.
                    DataCombo2.Text = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells(8).Value

                    TotaleFattura.Text = FormatNumber(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells(5).Value, 2)
                    ' Cell 4 is ImportoDebito and cell 5 is the summed ImportoPagamento of the
                    ' instalments. For example, an invoice of 1000 with instalments totalling 600
                    ' shows 600,00 in TotaleFattura and 400,00 in SaldoFattura.
                    SaldoFattura.Text = FormatNumber(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells(4).Value - DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells(5).Value, 2)
                End If
            End If

            If Not IsNt(C_Riga) Then
                FatturaNr.Text = CaricaValore("ClientiCrediti", "NumeroFattura", "IdDebito", C_Riga)
                DataEmissione.Text = CaricaValore("ClientiCrediti", "DataEmissione", "IdDebito", C_Riga)

                ' The idDebito of the current DataGrid2 row then replaces both Id_Debito and
                ' C_Riga, and DataCombo3 shows the invoice number from DataGrid1 cell 1.
                If Not IsNt(DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("idDebito").Value) Then
                    Id_Debito = DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("idDebito").Value
                    C_Riga = DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("idDebito").Value
                    If Not IsNt(C_Riga) Then
                        DataCombo3.Text = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells(1).Value
                        FatturaNr.Text = CaricaValore("ClientiCrediti", "NumeroFattura", "IdDebito", C_Riga)
                        DataEmissione.Text = CaricaValore("ClientiCrediti", "DataEmissione", "IdDebito", C_Riga)
                    Else
                        DataCombo3.Text = ""
                    End If
                End If
            Else
                DataCombo3.Text = ""
                FatturaNr.Text = ""
                DataEmissione.Text = ""
            End If
        Else
            ' Azzera resets C_Riga, so this reload lists every invoice of the contact.
            Azzera()
            On Error Resume Next
            On Error Resume Next
            Ridimensiona()
        End If
    End Sub
    ''' <summary>
    ''' Records both grid positions so that the reload inside Visualizza can restore them, then
    ''' loads the instalment and hands focus to the payment condition.
    ''' </summary>
    Private Sub DataGrid2_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGrid2.DoubleClick
        On Error Resume Next
        If IsNt(DataGrid2.Rows.Count) Then Exit Sub
        PosStart2 = DataGrid2.FirstDisplayedScrollingRowIndex
        PosDgv2 = DataGrid2.CurrentRow.Index
        If Not IsNt(DataGrid1.Rows.Count) Then
            PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
            PosDgv1 = DataGrid1.CurrentRow.Index
        End If
        Visualizza()
        DataCombo2.Focus()
    End Sub
    Private Sub Filter_Datagrid()
        ' Delegates to Ridimensiona, which rebuilds both grids.
        Ridimensiona()
    End Sub
    Private Sub DataScadenza_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataScadenza.Enter
        With DataScadenza
            .Select(0, Len(.Text))
        End With
    End Sub

    Private Sub DataScadenza_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles DataScadenza.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        ' Same date check as DataEmissione. A valid due date moves focus to DataPagato.
        If KeyAscii = 13 Or KeyAscii = 9 Then
            Val_Data = DataScadenza.Text
            Formatta_data(Val_Data, valida)
            If valida = False Then
                DataScadenza.SelectionStart = 0
                DataScadenza.SelectionLength = Len(DataScadenza.Text)
                DataScadenza.Focus()
            Else
                DataScadenza.Text = Val_Data
                DataPagato.Focus()
            End If
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub DataPagato_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataPagato.Enter
        With DataPagato
            .Select(0, Len(.Text))
        End With
    End Sub
    Private Sub DataPagato_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles DataPagato.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        ' A valid collection date moves focus to RataNr.
        If KeyAscii = 13 Or KeyAscii = 9 Then
            Val_Data = DataPagato.Text
            Formatta_data(Val_Data, valida)
            If valida = False Then
                DataPagato.SelectionStart = 0
                DataPagato.SelectionLength = Len(DataPagato.Text)
                DataPagato.Focus()
            Else
                DataPagato.Text = Val_Data
                RataNr.Focus()
            End If
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub Descrizione_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Descrizione.Enter
        With Descrizione
            .Select(0, Len(.Text))
        End With
    End Sub

    Private Sub Descrizione_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Descrizione.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        ' Enter or Tab moves focus on to FatturaNr.
        If KeyAscii = 13 Or KeyAscii = 9 Then
            FatturaNr.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub FatturaNr_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles FatturaNr.Enter
        With FatturaNr
            .Select(0, Len(.Text))
        End With
    End Sub
    Private Sub FatturaNr_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles FatturaNr.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        ' Enter or Tab moves focus on to DataEmissione.
        If KeyAscii = 13 Or KeyAscii = 9 Then
            DataEmissione.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Sets up the form for the contact. Id_Fornitore falls back to Id_Cliente, and the contact
    ''' name is shown in DataCombo1. DataCombo2 gets the payment conditions. DataCombo3 gets the
    ''' contact's invoices, each labelled with its number, a space, and the issue date as
    ''' day/month/year without leading zeros: invoice 12 issued on the fifth of March gives "12
    ''' 5/3/" plus the four-digit year.
    ''' </summary>
    Private Sub FrmClientiCrediti_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        If IsNt(Id_Fornitore) Then
            If Not IsNt(Id_Cliente) Then
                Id_Fornitore = Id_Cliente
            End If
        End If
        On Error Resume Next
        DataCombo1.Text = CaricaValore("contatti", "NomeSocietà", "IdContatto", Id_Fornitore)

        CaricaCB(DataCombo2, "SELECT IDPagamento, Descrizione FROM CondizioniPagamento ORDER BY descrizione", "Descrizione", "IDPagamento")

        On Error Resume Next
        ' From here, errori shows each error and resumes at the next statement, so a failing combo
        ' load does not stop the form from opening.
        On Error GoTo errori

        sql = "SELECT  "
        sql = sql & vbCrLf & " ClientiCrediti.IdDebito,"
        sql = sql & vbCrLf & " ClientiCrediti.NumeroFattura + ' ' +  CAST(DAY(ClientiCrediti.DataEmissione) AS NVARchar(2)) + '/' + CAST(MONTH(ClientiCrediti.DataEmissione) AS NVARchar(2)) "
        sql = sql & vbCrLf & "                        + '/' + CAST(YEAR(ClientiCrediti.DataEmissione) AS NVARChar(4))  "
        sql = sql & vbCrLf & " as description"
        sql = sql & vbCrLf & " FROM  "
        sql = sql & vbCrLf & " ClientiCrediti "
        sql = sql & vbCrLf & " where "
        sql = sql & vbCrLf & " ClientiCrediti.IDFornitore = " & Id_Fornitore
        ' The label expression is repeated in GROUP BY and ORDER BY, so each IdDebito yields one
        ' entry, sorted by its label text.
        sql = sql & vbCrLf & " GROUP BY "
        sql = sql & vbCrLf & " ClientiCrediti.IdDebito, "
        sql = sql & vbCrLf & " ClientiCrediti.NumeroFattura + ' ' +  CAST(DAY(ClientiCrediti.DataEmissione) AS NVARchar(2)) + '/' + CAST(MONTH(ClientiCrediti.DataEmissione) AS NVARchar(2)) "
        sql = sql & vbCrLf & "                        + '/' + CAST(YEAR(ClientiCrediti.DataEmissione) AS NVARChar(4))  "
        sql = sql & vbCrLf & " ORDER BY "
        sql = sql & vbCrLf & " ClientiCrediti.NumeroFattura + ' ' +  CAST(DAY(ClientiCrediti.DataEmissione) AS NVARchar(2)) + '/' + CAST(MONTH(ClientiCrediti.DataEmissione) AS NVARchar(2)) "
        sql = sql & vbCrLf & "                        + '/' + CAST(YEAR(ClientiCrediti.DataEmissione) AS NVARChar(4))"
        On Error Resume Next
        On Error GoTo errori
        CaricaCB(DataCombo3, sql, "Description", "IdDebito")

        ' Cleared so that the first save inserts a new instalment.
        Id_Pagamento = 0
        Id_Debito = 0

        On Error Resume Next
        ' Resume Next replaces errori for the reload. Calcola_Saldi reports its own errors.
        Ridimensiona()
        Calcola_Saldi()
        Exit Sub

errori:
        MsgBox(Err.Description)
        Resume Next
    End Sub
    ''' <summary>
    ''' Rebuilds both grids from the database and restores the saved positions. The invoice query
    ''' returns one row per invoice with the summed instalment amounts and paid amounts. Its column
    ''' order is fixed and other methods read cells by index: 0 IdDebito, 1 NumeroFattura, 2
    ''' DataEmissione, 3 Descrizione, 4 ImportoDebito, 5 Scadenze, 6 Pagato, 7 IdPagamento, 8
    ''' ModoPagamento, 9 IDFornitore.
    ''' </summary>
    Private Sub Ridimensiona()
        ' ==== ==============================================================
        ' ==== Carica i Dati nei DataGrid
        ' ==== ==============================================================

        On Error Resume Next

        sql = "SELECT  "
        sql = sql & vbCrLf & " ClientiCrediti.IdDebito,"
        sql = sql & vbCrLf & " ClientiCrediti.NumeroFattura,"
        sql = sql & vbCrLf & " ClientiCrediti.DataEmissione,"
        sql = sql & vbCrLf & " ClientiCrediti.Descrizione, "
        sql = sql & vbCrLf & " ClientiCrediti.ImportoDebito, "
        sql = sql & vbCrLf & " SUM(ClientiIncassi.ImportoPagamento) AS Scadenze,"
        sql = sql & vbCrLf & " SUM(ClientiIncassi.ImportoPagato) AS Pagato,"
        sql = sql & vbCrLf & " ClientiCrediti.IdPagamento, "
        sql = sql & vbCrLf & " CondizioniPagamento.Descrizione AS ModoPagamento, "
        sql = sql & vbCrLf & " ClientiCrediti.IDFornitore"
        sql = sql & vbCrLf & " FROM  "
        sql = sql & vbCrLf & " contatti "
        ' The inner join on contatti keeps only invoices whose contact exists. The left joins keep
        ' invoices with no instalments or no payment condition, whose sums and ModoPagamento then
        ' come back null.
        sql = sql & vbCrLf & " inner join ClientiCrediti "
        sql = sql & vbCrLf & " on contatti.idcontatto = ClientiCrediti.idfornitore"
        sql = sql & vbCrLf & " left join ClientiIncassi "
        sql = sql & vbCrLf & " ON ClientiCrediti.IdDebito = ClientiIncassi.IdDebito"
        sql = sql & vbCrLf & " left join CondizioniPagamento"
        sql = sql & vbCrLf & " ON ClientiCrediti.IdPagamento = CondizioniPagamento.IDPagamento"
        sql = sql & vbCrLf & " where "
        If Not IsNt(Id_Fornitore) Then
            sql = sql & vbCrLf & " ClientiCrediti.IDFornitore = " & Id_Fornitore
        End If
        ' The invoice filter starts with "and", so it joins the contact condition written just
        ' before it.
        If Not IsNt(C_Riga) Then
            sql = sql & vbCrLf & " and ClientiCrediti.IdDebito = " & C_Riga
        End If
        sql = sql & vbCrLf & " GROUP BY "
        sql = sql & vbCrLf & " ClientiCrediti.IdDebito, "
        sql = sql & vbCrLf & " ClientiCrediti.IDFornitore, "
        sql = sql & vbCrLf & " ClientiCrediti.DataEmissione, "
        sql = sql & vbCrLf & " ClientiCrediti.NumeroFattura,"
        sql = sql & vbCrLf & " ClientiCrediti.ImportoDebito,"
        sql = sql & vbCrLf & " ClientiCrediti.Descrizione, "
        sql = sql & vbCrLf & " ClientiCrediti.IdPagamento, "
        sql = sql & vbCrLf & " CondizioniPagamento.Descrizione, "
        sql = sql & vbCrLf & " contatti.nomesocietà"
        sql = sql & vbCrLf & " ORDER BY "
        sql = sql & vbCrLf & " contatti.NomeSocietà, "
        sql = sql & vbCrLf & " ClientiCrediti.DataEmissione, "
        sql = sql & vbCrLf & " ClientiCrediti.NumeroFattura,"
        sql = sql & vbCrLf & " ClientiCrediti.ImportoDebito"

        Apri_Cs()

        ' A new Debiti table is loaded from a reader on cs and bound through a BindingSource. Each
        ' column header is then wrapped in a DataGridViewAutoFilterColumnHeaderCell and given the
        ' grid font.
        Debiti = New DataTable
        Command01 = cs.CreateCommand
        Command01.CommandText = sql
        StringaExportDataGrid1 = Command01.CommandText
        Debiti.Clear()
        Debiti.Load(Command01.ExecuteReader())
        Command01.Dispose()

        DataGrid1.InitializeLifetimeService()
        Dim bs1 As New BindingSource(Debiti, Nothing)
        DataGrid1.ReadOnly = False
        DataGrid1.DataSource = bs1

        If Not DataGrid1.DataSource Is Nothing Then
            Dim column1 As DataGridViewColumn
            For Each column1 In DataGrid1.Columns
                column1.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(column1.HeaderCell)
                column1.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2F, GraphicsUnit.Pixel)
            Next
        End If

        ' Row height 19 is the same value that F12 restores in DataGrid1_KeyUp.
        DataGrid1.RowTemplate.Height = 19
        cs.Close()


        DataGrid1.ReadOnly = True
        '===============================================================================================
        On Error Resume Next
        On Error Resume Next

        ' The instalments of the contact are joined left to their invoice, so instalments whose
        ' idDebito matches no invoice still appear, with null invoice columns. They are ordered by
        ' invoice number, issue date, iddata and then DataPagato.
        sql = "SELECT "
        sql = sql & vbCrLf & " ClientiIncassi.ID, "
        sql = sql & vbCrLf & " ClientiIncassi.IdDebito, "
        sql = sql & vbCrLf & " ClientiIncassi.IdFornitore, "
        sql = sql & vbCrLf & " ClientiIncassi.NRrate,"
        sql = sql & vbCrLf & " ClientiIncassi.RataNr, "
        sql = sql & vbCrLf & " ClientiIncassi.IdData, "
        sql = sql & vbCrLf & " ClientiIncassi.DataPagamento,"
        sql = sql & vbCrLf & " ClientiCrediti.DataEmissione,"
        sql = sql & vbCrLf & " ClientiIncassi.DataPagato,"
        sql = sql & vbCrLf & " ClientiIncassi.ImportoPagamento ,"
        sql = sql & vbCrLf & " ClientiIncassi.ImportoPagato,"
        sql = sql & vbCrLf & " ClientiIncassi.Note,"
        sql = sql & vbCrLf & " ClientiCrediti.IdDebito,"
        sql = sql & vbCrLf & " ClientiCrediti.NumeroFattura"
        sql = sql & vbCrLf & " FROM  "
        sql = sql & vbCrLf & " ClientiIncassi "
        sql = sql & vbCrLf & " left join ClientiCrediti "
        sql = sql & vbCrLf & " ON ClientiCrediti.IdDebito = ClientiIncassi.IdDebito"
        sql = sql & vbCrLf & " where "
        If Not IsNt(Id_Fornitore) Then
            sql = sql & vbCrLf & " ClientiIncassi.IdFornitore = " & Id_Fornitore
        End If
        ' Same "and" chaining as the invoice query, on ClientiIncassi.IdDebito.
        If Not IsNt(C_Riga) Then
            sql = sql & vbCrLf & " and ClientiIncassi.IdDebito = " & C_Riga
        End If
        sql = sql & vbCrLf & " ORDER BY "
        sql = sql & vbCrLf & " ClientiCrediti.NumeroFattura,"
        sql = sql & vbCrLf & " ClientiCrediti.DataEmissione,"
        sql = sql & vbCrLf & " ClientiIncassi.IdData,"
        sql = sql & vbCrLf & " ClientiIncassi.DataPagato"

        Apri_Cs()
        Scadenze = New DataTable
        Command02 = cs.CreateCommand
        Command02.CommandText = sql
        StringaExportDataGrid2 = Command02.CommandText
        Scadenze.Clear()
        Scadenze.Load(Command02.ExecuteReader())
        Command02.Dispose()

        DataGrid2.InitializeLifetimeService()
        Dim bs2 As New BindingSource(Scadenze, Nothing)
        DataGrid2.ReadOnly = False
        DataGrid2.RowTemplate.Height = 19
        DataGrid2.DataSource = bs2

        If Not DataGrid2.DataSource Is Nothing Then
            Dim column2 As DataGridViewColumn
            For Each column2 In DataGrid2.Columns
                column2.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(column2.HeaderCell)
                column2.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2F, GraphicsUnit.Pixel)
            Next
        End If

        cs.Close()


        DataGrid2.ReadOnly = True

        ' ==== ==============================================================
        ' ==== ..............  'TUTTI STATICI
        ' ==== DATA GRID 1
        With DataGrid1
            ' The shared counter VariabiliComuni.i starts at 1, so column 0 keeps its own setting.
            ' Column 6 is then made writable again.
            For VariabiliComuni.i = 1 To .Columns.Count - 1
                .Columns.Item(VariabiliComuni.i).ReadOnly = True
            Next
            ' ==== ==============================================================
            ' ==== ..............  permetto il modify solo di alcune colonne
            .Columns.Item(6).ReadOnly = False
            ' ==== ==============================================================

            .Columns.Item(0).HeaderText = "Id*"
            .Columns.Item(1).HeaderText = " Num." & vbCrLf & "Fatt."
            .Columns.Item(2).HeaderText = " Data " & vbCrLf & "emiss."
            .Columns.Item(3).HeaderText = "Descrizione"
            .Columns.Item(4).HeaderText = "Importo"
            .Columns.Item(5).HeaderText = "Scadenze"
            .Columns.Item(6).HeaderText = "Pagato"
            .Columns.Item(7).HeaderText = "idpagamento"
            .Columns.Item(8).HeaderText = "Modalità pagamento"
            .Columns.Item(9).HeaderText = "Idfornitore"

            .Columns.Item(0).Visible = False
            .Columns.Item(1).Width = 80
            .Columns.Item(2).Width = 100
            .Columns.Item(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns.Item(3).Width = 150
            .Columns.Item(4).Width = 120
            .Columns.Item(5).Width = 120
            .Columns.Item(6).Width = 120
            .Columns.Item(7).Visible = False
            .Columns.Item(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns.Item(6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns.Item(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns.Item(8).Visible = False
            .Columns.Item(9).Visible = False
        End With


        ' The grids show amounts with four decimals, while the entry fields use two.
        DataGrid1.Columns.Item(4).DefaultCellStyle.Format = "#,##0.0000"
        DataGrid1.Columns.Item(5).DefaultCellStyle.Format = "#,##0.0000"
        DataGrid1.Columns.Item(6).DefaultCellStyle.Format = "#,##0.0000"

        With DataGrid2
            ' ==== ================================================================
            ' ==== ..............  Se voglio che certi campi rimangano fissi
            For VariabiliComuni.i = 1 To .Columns.Count - 1
                .Columns.Item(VariabiliComuni.i).ReadOnly = True
            Next
            ' ' ===== ==============================================================
            '  ===== ..............  Imposto Intestazione Colonne
            .Columns.Item(0).HeaderText = "Id*"
            .Columns.Item(1).HeaderText = "Iddebito"
            .Columns.Item(2).HeaderText = "idCreditore"
            .Columns.Item(3).HeaderText = "  Nr." & vbCrLf & " Rate"
            .Columns.Item(4).HeaderText = " Rata" & vbCrLf & "  Nr."
            .Columns.Item(6).HeaderText = " Data" & vbCrLf & "Emiss."
            .Columns.Item(7).HeaderText = " Data " & vbCrLf & " Scad."
            .Columns.Item(8).HeaderText = " Data " & vbCrLf & "Pagam."
            .Columns.Item(9).HeaderText = " Importo" & vbCrLf & "  Rate"
            .Columns.Item(10).HeaderText = " Importo" & vbCrLf & " Pagato "

            '  =============================================================================
            ' ==== ..............  Imposto larghezza colonne
            .Columns.Item(0).Visible = False
            .Columns.Item(1).Visible = False
            .Columns.Item(2).Visible = False
            .Columns.Item(3).Width = 60
            .Columns.Item(4).Width = 60

            .Columns.Item(5).Visible = False
            .Columns.Item(6).Width = 100
            .Columns.Item(7).Width = 100
            .Columns.Item(8).Width = 100
            .Columns.Item(9).Width = 100
            .Columns.Item(9).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns.Item(10).Width = 100
            .Columns.Item(10).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        End With

        ' Columns from 11 onward (Note and the two invoice columns) are hidden.
        For VariabiliComuni.i = 11 To DataGrid2.Columns.Count - 1
            DataGrid2.Columns.Item(VariabiliComuni.i).Visible = False
        Next

        DataGrid2.Columns(9).DefaultCellStyle.Format = "#,##0.0000"
        DataGrid2.Columns(10).DefaultCellStyle.Format = "#,##0.0000"

        On Error Resume Next
        ' Restores the view captured by the caller. For example, PosStart1 10 and PosDgv1 14
        ' scroll to row 10 and select row 14. An index beyond the new row count raises an error
        ' that Resume Next skips. Selecting a row does not move CurrentRow.
        DataGrid1.Rows(0).Selected = False
        If Not IsNt(PosDgv1) Then
            DataGrid1.FirstDisplayedScrollingRowIndex = PosStart1
            DataGrid1.Rows(DataGrid1.FirstDisplayedScrollingRowIndex).Selected = False
            DataGrid1.Rows(0).Selected = False
            DataGrid1.Rows(PosDgv1).Selected = True
        End If


        On Error Resume Next
        If Not IsNt(PosDgv2) Then
            DataGrid2.FirstDisplayedScrollingRowIndex = PosStart2
            DataGrid2.Rows(DataGrid2.FirstDisplayedScrollingRowIndex).Selected = False
            DataGrid2.Rows(0).Selected = False
            DataGrid2.Rows(PosDgv2).Selected = True
        End If
    End Sub
    ''' <summary>
    ''' Only Id_Cliente changes here. The grids and balances read Id_Fornitore, which keeps the
    ''' contact set at load.
    ''' </summary>
    Private Sub DataCombo1_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataCombo1.SelectionChangeCommitted
        If DataCombo1.SelectedValue Is Nothing Then
            Exit Sub
        End If

        Id_Cliente = DataCombo1.SelectedValue

    End Sub
    Private Sub DataCombo2_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataCombo2.SelectionChangeCommitted
        If DataCombo2.SelectedValue Is Nothing Then Exit Sub

        On Error Resume Next
        ' The chosen condition is used by the next save and by Riba.
        C_Pagamento = DataCombo2.SelectedValue
        Descrizione.Focus()
    End Sub
    ''' <summary>
    ''' Loads DataGrid2's current instalment into the fields. Azzera runs first, so a row without an
    ''' id leaves the form empty. Otherwise it sets Id_Pagamento for editing and takes the invoice
    ''' ids from the row. It then reloads narrowed to that invoice, reads the invoice data from
    ''' DataGrid1, and fills the dates and amounts. Each field is filled only when its cell has a
    ''' value, so empty cells keep Azzera's blanks.
    ''' </summary>
    Private Sub Visualizza()
        On Error Resume Next
        Azzera()

        If IsNt(DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("id").Value) Then Exit Sub
        Id_Pagamento = DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("id").Value


        If Not IsNt(DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("idDebito").Value) Then
            Id_Debito = DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("idDebito").Value
            C_Riga = DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("idDebito").Value
            If IsNt(C_Riga) = False Then
                DataCombo3.Text = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells(1).Value
                FatturaNr.Text = CaricaValore("ClientiCrediti", "NumeroFattura", "IdDebito", C_Riga)
                DataEmissione.Text = CaricaValore("ClientiCrediti", "DataEmissione", "IdDebito", C_Riga)
            Else
                DataCombo3.Text = ""
            End If
        End If


        If Not IsNt(DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("Note").Value) Then
            Descrizione.Text = DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("Note").Value
        End If

        If Not IsNt(DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("idDebito").Value) Then

            C_Riga = DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("idDebito").Value
            Ridimensiona()
            ' The reload leaves its first row current: the clicked instalment, read below, is made current again.
            DataGrid2.CurrentCell = DataGrid2.Rows(DataGrid2.DataSource.Find("ID", Id_Pagamento)).Cells(3)

            ' After the narrowed reload, DataGrid1's current row is the instalment's invoice. The
            ' number, condition (1 when empty) and Scadenze total are read from it.
            FatturaNr.Text = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("NumeroFattura").Value

            If Not IsNt(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("IDPagamento").Value) Then
                C_Pagamento = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("IDPagamento").Value
            Else
                C_Pagamento = 1
            End If

            DataCombo2.Text = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells(8).Value

            TotaleFattura.Text = FormatNumber(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells(5).Value, 2)
        End If


        ' Runs after Id_Debito is set, so SaldoFattura shows this invoice's balance.
        Calcola_Saldi()

        ' The instalment's iddata replaces the invoice issue date loaded earlier in DataEmissione.
        If Not IsNt(DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("iddata").Value) Then
            DataEmissione.Text = FormatDateTime(DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("iddata").Value, DateFormat.ShortDate)
        End If

        If Not IsNt(DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("DataPagamento").Value) Then
            DataScadenza.Text = FormatDateTime(DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("DataPagamento").Value, DateFormat.ShortDate)
        End If

        If Not IsNt(DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("DataPagato").Value) Then
            DataPagato.Text = FormatDateTime(DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("DataPagato").Value, DateFormat.ShortDate)
        End If


        If Not IsNt(DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("RataNr").Value) Then
            RataNr.Text = DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("RataNr").Value
        End If

        If Not IsNt(DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("NrRate").Value) Then
            NrRate.Text = DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("NrRate").Value
        End If

        If Not IsNt(DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("ImportoPagamento").Value) Then
            ImportoRata.Text = FormatNumber(DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("ImportoPagamento").Value, 2)

        End If
        If Not IsNt(DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("ImportoPagato").Value) Then

            ImportoPagato.Text = FormatNumber(DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("ImportoPagato").Value, 2)

        End If


        DataScadenza.Focus()
    End Sub
    ''' <summary>
    ''' Computes the balances. Saldo shows Speso_budget for the contact. C_Saldo is the contact's
    ''' summed ImportoDebito minus its summed ImportoPagamento, and Differenza is Speso_budget minus
    ''' C_Saldo. For example, invoices of 1500 with instalments of 900 give C_Saldo 600, and with
    ''' Speso_budget 2000 Differenza shows 1400,00. When Id_Debito is set, C_Saldo is recomputed for
    ''' that invoice alone before SaldoFattura shows it.
    ''' </summary>
    Private Sub Calcola_Saldi()

        On Error GoTo errori
        If Not IsNt(Id_Fornitore) Then
            Saldo.Text = FormatNumber(Speso_budget(Id_Fornitore, 0, 0, 0, 0), 2)
            sql2 = "SELECT SUM(ImportoDebito) AS sommafatture FROM ClientiCrediti where idfornitore =" & Id_Fornitore
            rrcd0.Open(sql2, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If rrcd0.EOF = False Then
                rrcd0.MoveFirst()

                If Not IsNt(rrcd0.Fields("sommafatture").Value) Then
                    C_Saldo = rrcd0.Fields("sommafatture").Value
                Else
                    C_Saldo = 0
                End If
            Else
                C_Saldo = 0
            End If
            rrcd0.Close()

            sql2 = "SELECT sum( ImportoPagamento) AS sommafatture FROM ClientiIncassi where idfornitore =" & Id_Fornitore
            rrcd0.Open(sql2, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If rrcd0.EOF = False Then

                rrcd0.MoveFirst()
                If Not IsNt(rrcd0.Fields("sommafatture").Value) Then
                    C_Saldo = C_Saldo - rrcd0.Fields("sommafatture").Value
                End If
            End If
            rrcd0.Close()
        End If
        Differenza.Text = FormatNumber(Speso_budget(Id_Fornitore, 0, 0, 0, 0) + (C_Saldo * -1), 2)
        ' An invoice of 500 with instalments of 200 leaves SaldoFattura at 300,00. A null SUM
        ' leaves the debt total unchanged.
        If Not IsNt(Id_Debito) Then
            sql2 = "SELECT SUM(ImportoDebito) AS sommafatture FROM ClientiCrediti where iddebito =" & Id_Debito
            rrcd0.Open(sql2, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If rrcd0.EOF = False Then
                rrcd0.MoveFirst()

                If Not IsNt(rrcd0.Fields("sommafatture").Value) Then
                    C_Saldo = rrcd0.Fields("sommafatture").Value
                Else
                    C_Saldo = 0
                End If
            Else
                C_Saldo = 0
            End If
            rrcd0.Close()

            sql2 = "SELECT sum( ImportoPagamento) AS sommafatture FROM ClientiIncassi where iddebito =" & Id_Debito
            rrcd0.Open(sql2, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If rrcd0.EOF = False And Not IsNt(rrcd0.Fields("sommafatture").Value) Then

                rrcd0.MoveFirst()
                If Not IsNt(rrcd0.Fields("sommafatture").Value) Then
                    C_Saldo = C_Saldo - rrcd0.Fields("sommafatture").Value
                End If
            End If
            rrcd0.Close()
        End If
        SaldoFattura.Text = FormatNumber(C_Saldo, 2)
        On Error Resume Next
        Exit Sub
errori:
        ' Shows the error and resumes at the next statement, so the remaining totals are still
        ' formatted.
        MsgBox(Err.Description)
        Resume Next
    End Sub
    Private Sub FrmClientiCrediti_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Errors from closing Partitario or from Back_Form are ignored.
        On Error Resume Next
        Partitario.Close()
        Back_Form()
    End Sub
    Private Sub ImportoPagato_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ImportoPagato.Enter
        With ImportoPagato
            .Select(0, Len(.Text))
        End With
    End Sub
    Private Sub ImportoPagato_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles ImportoPagato.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        ' Enter or Tab with a numeric amount saves just as Command5 does. Non-numeric text does
        ' nothing and the key passes through.
        If KeyAscii = 13 Or KeyAscii = 9 Then
            If Not IsNumeric(ImportoPagato.Text) Then
            Else

                ImportoConVirgola = ImportoPagato.Text
                ControllaVirgola(ImportoConVirgola)
                ImportoPagato.Text = FormatNumber(ImportoConVirgola, 2)

                Salvataggio()
                Calcola_Saldi()
                Filter_Datagrid()
            End If
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub ImportoRata_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ImportoRata.Enter
        With ImportoRata
            .Select(0, Len(.Text))
        End With
    End Sub
    Private Sub ImportoRata_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles ImportoRata.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        ' A numeric instalment amount is normalised, formatted to two decimals and followed by a
        ' move to ImportoPagato. No save happens here.
        If KeyAscii = 13 Or KeyAscii = 9 Then
            If Not IsNumeric(ImportoRata.Text) Then
            Else

                ImportoConVirgola = ImportoRata.Text
                ControllaVirgola(ImportoConVirgola)
                ImportoRata.Text = FormatNumber(ImportoConVirgola, 2)

                ImportoPagato.Focus()
            End If
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub RataNr_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles RataNr.Enter
        ' RataNr is re-enabled on every entry, as after a save.
        RataNr.Enabled = True
        RataNr.ReadOnly = False
        With RataNr
            .Select(0, Len(.Text))
        End With
    End Sub
    Private Sub RataNr_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles RataNr.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Or KeyAscii = 9 Then
            ImportoRata.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub DataGrid1_KeyUp(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DataGrid1.KeyUp
        On Error Resume Next

        If DataGrid1 Is Nothing Then Exit Sub

        ' F12 resets the row template height. The template applies to rows created afterwards, so
        ' it takes full effect on the next reload.
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F12 Then
            DataGrid1.RowTemplate.Height = 19
        Else

        End If
    End Sub
    Private Sub DataGrid2_KeyUp(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DataGrid2.KeyUp
        On Error Resume Next

        If DataGrid2 Is Nothing Then Exit Sub

        ' Same F12 handling for DataGrid2.
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F12 Then
            DataGrid2.RowTemplate.Height = 19
        Else

        End If
    End Sub
End Class
