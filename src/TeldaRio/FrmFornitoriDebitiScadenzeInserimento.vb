' Allocates one bank movement, the current record of the shared rrcd8 recordset, to a supplier's
' payment installments in FornitoriPagamenti. Visualizza_movimento reads the movement into the
' form and works out its signed amount. Ridimensiona fills DataGrid2 with the installments on
' offer, and Calcola_totali compares what is already registered against the movement to get the
' residuo and a proposed amount. Double-clicking a row loads it through Visualizza, and Enter or
' Tab in ImportoRataPagato saves it with Salvataggio and refreshes the view. Module-level fields
' carry the movement, supplier and selected row between these handlers; Registra_Prossimo clears
' them before moving rrcd8 to the next movement or closing the form.
Imports ADODB
Imports System.Data.SqlClient
Imports Microsoft.Office.Interop

Friend Class FrmFornitoriDebitiScadenzeInserimento

    ''' <summary>
    ''' Grid rows. Ridimensiona replaces this with a new DataTable on every refresh and binds it to
    ''' DataGrid2 through a BindingSource.
    ''' </summary>
    Public WithEvents Scadenze As New System.Data.DataTable

    Dim C_Saldo As Decimal
    Dim AccontoPrecedente As Decimal
    ''' <summary>
    ''' Recreated from cs on each Ridimensiona call and disposed once its reader has been loaded.
    ''' </summary>
    Private Command02 As New SqlClient.SqlCommand
    ''' <summary>
    ''' PosDgv2 and PosStart2 record the selected row and the first visible row at double-click, so
    ''' Ridimensiona can restore the selection and scroll position after reloading.
    ''' </summary>
    Dim PosDgv2 As Integer
    Dim PosStart2 As Integer
    ''' <summary>
    ''' Keeps the last SQL text used to fill DataGrid2.
    ''' </summary>
    Dim StringaExportDataGrid2 As String
    ''' <summary>
    ''' Id of an installment from another movement that is being split. After the new row is saved,
    ''' Salvataggio subtracts the paid amount from its ImportoPagamento and sets this back to 0.
    ''' </summary>
    Dim Id_Pagamento_Old As Double
    ''' <summary>
    ''' Id_Debito is the debt a newly added row is attached to. Id_Pagamento is the
    ''' FornitoriPagamenti row being edited, and it is zeroed when a new row is to be added instead.
    ''' </summary>
    Dim Id_Debito As Double
    Dim Id_Pagamento As Double
    Dim NumeroRigaTemp As Double
    Dim Importo_Adesso As Double
    Dim Rata_Pagato As Double
    ''' <summary>
    ''' Signed amount of the current movement. Visualizza_movimento sets it, and Calcola_totali
    ''' reloads it from the TotalePagamento text.
    ''' </summary>
    Dim Totale_Pagamento As Double
    Dim Totale_Registrato As Double
    Dim Rata_Precedente As Double
    Dim Importo_Residuo As Double
    Dim ImportoConVirgola As String
    ''' <summary>
    ''' C_fornitore, C_ProgettoRendiconto and C_transazione come from the movement; they key every
    ''' query and are written into every saved row.
    ''' </summary>
    Dim C_fornitore As Integer
    Dim C_ProgettoRendiconto As Integer
    ''' <summary>
    ''' Payment-terms id written to saved rows. It defaults to 1 when the contact has none, and a
    ''' selected grid row with its own value overrides it.
    ''' </summary>
    Dim C_Pagamento As Double
    Dim N_riga As Double
    Dim C_transazione As Double
    Private StatusStrip1 As New System.Windows.Forms.StatusStrip
    Private FilterStatusLabel As New System.Windows.Forms.ToolStripStatusLabel
    Private WithEvents ShowAllLabel As New System.Windows.Forms.ToolStripStatusLabel("Show &All")


    ''' <summary>
    ''' Sums ImportoPagato over the rows tied to this movement and supplier. The sum is shown as
    ''' TotaleRegistrato and movement minus sum as ResiduoPagato; the method then proposes an amount
    ''' and selects the amount box for typing. Example: movement 1,000 with 600 registered gives a
    ''' residuo of 400.
    ''' </summary>
    Private Sub Calcola_totali()
        On Error Resume Next
        Totale_Pagamento = 0

        ' Totale_Pagamento was just zeroed, so the residuo shows zero until the query replaces it;
        ' the early exit below leaves it that way.
        ResiduoPagato.Text = (FormatNumber((Totale_Pagamento), 2))
        If IsNt(C_transazione) Then
            Exit Sub
        End If
        ' Grouping by transaction and supplier, both fixed in the WHERE, yields at most one row,
        ' so an empty result means nothing is registered yet for this movement.
        TblInput3 = "SELECT SUM(ImportoPagato) as Totale_Registrato, SUM(ImportoPagamento) as Pagamento"
        TblInput3 = TblInput3 & " From FornitoriPagamenti"
        TblInput3 = TblInput3 & " Where idtransazione = " & C_transazione
        TblInput3 = TblInput3 & " and idFornitore = " & C_fornitore
        TblInput3 = TblInput3 & " group by idtransazione,"
        TblInput3 = TblInput3 & " idFornitore"

        ' rrcd23 is closed again at the end of the method, because the same recordset object is
        ' reopened on every call.
        rrcd23.Open(TblInput3, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic) 'Rate residuo

        TotaleRegistrato.Text = FormatNumber(0, 2)
        Totale_Pagamento = 0

        ResiduoPagato.Text = (FormatNumber((Totale_Pagamento), 2))
        ' Reading the displayed text means the residuo uses whatever amount Visualizza_movimento
        ' last wrote into TotalePagamento.
        If IsNt(TotalePagamento.Text) = False Then
            Totale_Pagamento = CDbl(TotalePagamento.Text) + 0
        End If

        ' A previous amount counts only while an existing row is being edited.
        If IsNt(ImportoPagatoPrecedente.Text) = False And IsNt(Id_Pagamento) = False Then
            Rata_Precedente = CDbl(ImportoPagatoPrecedente.Text) + 0
        Else
            Rata_Precedente = 0
        End If

        If IsNt(ImportoRataPagato.Text) = False Then
            Importo_Adesso = CDbl(ImportoRataPagato.Text) + 0
        Else
            Importo_Adesso = 0
        End If
        If rrcd23.EOF = False And rrcd23.BOF = False Then

            ResiduoPagato.Text = (FormatNumber((Totale_Pagamento) - (rrcd23.Fields("Totale_Registrato").Value), 2))

            If IsNt(rrcd23.Fields("Totale_Registrato").Value) = False Then
                TotaleRegistrato.Text = (FormatNumber((rrcd23.Fields("Totale_Registrato").Value), 2))
            End If
            Rata_Pagato = Importo_Adesso + 0

            ResiduoPagato.Text = (FormatNumber((Totale_Pagamento) - (rrcd23.Fields("Totale_Registrato").Value), 2))

            ' The selected row's Saldo is proposed when it is not above the residuo;
            ' otherwise the residuo is proposed. Example: registered 600, Saldo 800 and movement
            ' 1,000 propose 400.
            If IsNt(DataGrid2.Rows.Count) = False And IsNt(DataGrid2.Rows.Item(DataGrid2.CurrentRow.Index).Cells("Saldo").Value) = False Then
                If DataGrid2.Rows.Item(DataGrid2.CurrentRow.Index).Cells("Saldo").Value < (Totale_Pagamento - rrcd23.Fields("Totale_Registrato").Value) Or DataGrid2.Rows.Item(DataGrid2.CurrentRow.Index).Cells("Saldo").Value = (Totale_Pagamento - rrcd23.Fields("Totale_Registrato").Value) Then
                    ImportoRataPagato.Text = (FormatNumber((DataGrid2.Rows.Item(DataGrid2.CurrentRow.Index).Cells("Saldo").Value), 2))

                Else
                    ImportoRataPagato.Text = (FormatNumber((Totale_Pagamento) - (rrcd23.Fields("Totale_Registrato").Value), 2))

                End If
            End If
        Else

            ' With no registered rows the whole movement is the residuo, and the proposed amount
            ' is left as it was.
            ResiduoPagato.Text = (FormatNumber((Totale_Pagamento), 2))


        End If
        rrcd23.Close()

        ' RataNr and NrRate default to 1 because Salvataggio writes both straight into the row.
        If IsNt(RataNr.Text) Then
            RataNr.Text = "1"
        End If
        If IsNt(NrRate.Text) Then
            NrRate.Text = "1"
        End If
        ImportoRataPagato.Focus()
        ImportoRataPagato.SelectionStart = 0
        ImportoRataPagato.SelectionLength = Len(ImportoRataPagato.Text)

    End Sub
    
    ''' <summary>
    ''' Writes the amount in ImportoRataPagato to FornitoriPagamenti: it adds a row under Id_Debito
    ''' or edits row Id_Pagamento, renumbers NrRate for the debt, shrinks the split source if there
    ''' is one, and clears the form with Azzera. Example: a 1,000 installment from another movement,
    ''' paid 400, becomes a new row with 400 due and 400 paid, and the old row's ImportoPagamento
    ''' drops to 600.
    ''' </summary>
    Private Sub Salvataggio()
        'Controllo campi obbligatori
        If IsNt(ImportoRataPagato.Text) Then
            MsgBox(S_NonCompleto)
            ImportoRataPagato.Focus()
            Exit Sub
        End If
        'Salvataggio of Record
        On Error Resume Next
        On Error Resume Next
        If IsNt(Id_Pagamento) Then
            ' The whole table is opened only to call AddNew on it.
            TblInput = " select * from fornitoripagamenti"
            rrcd1.Open(TblInput, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic) 'pagamenti
            rrcd1.AddNew()
            rrcd1.Fields("idDebito").Value = Id_Debito
        Else
            TblInput = " select * from fornitoripagamenti where id = " & Id_Pagamento
            rrcd1.Open(TblInput, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic) 'pagamenti
            rrcd1.MoveFirst()
        End If
        rrcd1.Fields("idFornitore").Value = C_fornitore
        rrcd1.Fields("NrRate").Value = NrRate.Text
        rrcd1.Fields("iddata").Value = DataPagato.Text
        rrcd1.Fields("IDPagamento").Value = C_Pagamento

        rrcd1.Fields("IdProgetto").Value = C_ProgettoRendiconto
        rrcd1.Fields("RataNr").Value = RataNr.Text


        ' Descriptions containing "Rilevata" are replaced by a fixed text before they are stored.
        If Descrizione.Text Like "*Rilevata*" Then
            Descrizione.Text = "Pagamento fattura"

        End If
        rrcd1.Fields("Note").Value = Descrizione.Text
        If IsNt(rrcd1.Fields("Note").Value) Then
            rrcd1.Fields("Note").Value = "Saldo fattura"
        End If
        ' iddata takes the emission date when there is one, otherwise the paid date, which
        ' overrides the earlier assignment.
        If IsNt(DataEmissione.Text) = False Then
            rrcd1.Fields("iddata").Value = DataEmissione.Text
        Else
            rrcd1.Fields("iddata").Value = DataPagato.Text
        End If
        ' The due date is filled only when empty, so editing a row keeps its original schedule
        ' date.
        If IsNt(rrcd1.Fields("DataPagamento").Value) Then
            rrcd1.Fields("DataPagamento").Value = DataPagato.Text
        End If


        rrcd1.Fields("DataPagato").Value = DataPagato.Text
        ' The installment amount is written only for new rows or rows without one. Existing rows
        ' keep their scheduled amount, and only ImportoPagato changes.
        If IsNt(rrcd1.Fields("ImportoPagamento").Value) Or IsNt(Id_Pagamento) Then
            rrcd1.Fields("ImportoPagamento").Value = FormatNumber((ImportoRataPagato.Text), 2)
        End If
        rrcd1.Fields("ImportoPagato").Value = FormatNumber((ImportoRataPagato.Text), 2, TriState.False)

        rrcd1.Fields("idtransazione").Value = C_transazione
        ' Err is cleared so the check below sees only Update's error. On failure the edit is
        ' cancelled, and the renumbering and split steps are skipped.
        Err.Clear()
        rrcd1.Update()
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            rrcd1.CancelUpdate()
            rrcd1.Close()
            Exit Sub
        End If
        rrcd1.Close()

        On Error Resume Next
        ' Counts the debt's rows and writes that count into NrRate on each of them, so a split
        ' raises the total. Example: three rows plus the one just added give 4 everywhere.
        If IsNt(Id_Debito) = False Then
            sql = " select"
            sql = sql & vbCrLf & " count(IdDebito) as NumeroRate"
            sql = sql & vbCrLf & " from fornitoripagamenti"
            sql = sql & vbCrLf & " GROUP BY IdDebito"
            sql = sql & vbCrLf & " Having (((idDebito) =  " & Id_Debito & "))"
            rrcd0.Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)

            rrcd0.MoveFirst()
            NrRate.Text = rrcd0.Fields("NumeroRate").Value
            sql = "Update fornitoripagamenti set nrrate = " & Format(NrRate.Text) & " where idDebito = " & Id_Debito
            EseguiSqlComm(sql)

            rrcd0.Close()
        End If

        ' Subtracts the amount just saved from the original installment, so its Saldo shrinks by
        ' exactly the part moved into the new row.
        If IsNt(Id_Pagamento_Old) = False Then
            TblInput3 = "SELECT "
            TblInput3 = TblInput3 & " id,"
            TblInput3 = TblInput3 & " ImportoPagato,"
            TblInput3 = TblInput3 & " ImportoPagamento"
            TblInput3 = TblInput3 & " From FornitoriPagamenti"
            TblInput3 = TblInput3 & " Where ID = " & Id_Pagamento_Old
            rrcd1.Open(TblInput3, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)

            If rrcd1.EOF = False Then
                rrcd1.Fields("ImportoPagamento").Value = rrcd1.Fields("ImportoPagamento").Value - CDbl(Format(ImportoRataPagato.Text))
                rrcd1.Update()
            End If
            Id_Pagamento_Old = 0
            rrcd1.Close()
        End If
        Azzera()

    End Sub
    ''' <summary>
    ''' Returns the entry fields to defaults after a save: both dates become the paid date, the
    ''' counts become 1 and the amounts 0. The row ids and Id_Debito are cleared so the next entry
    ''' starts fresh.
    ''' </summary>
    Private Sub Azzera()
        On Error Resume Next
        Id_Pagamento_Old = 0
        Id_Pagamento = 0
        DataEmissione.Text = DataPagato.Text
        DataScadenza.Text = DataPagato.Text
        RataNr.Text = "1"
        NrRate.Text = "1"
        ImportoRata.Text = FormatNumber((0), 2)
        ImportoRataPagato.Text = FormatNumber((0), 2)
        ImportoPagatoPrecedente.Text = FormatNumber((0), 2)
        AccontoPrecedente = 0
        Id_Pagamento = 0
        Id_Debito = 0

    End Sub
	
    ''' <summary>
    ''' After confirmation, undoes every allocation of the current movement, then sends rrcd8 back
    ''' to its first record and reloads the form and grid.
    ''' </summary>
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        On Error Resume Next

        ITA = "Azzero i pagamenti caricati adesso?"
        ENG = "Reset payments ?"
        ESP = "Reset pagos ?"
        POR = "Reset pagamentos ?"
        FRA = "Reset paiements ?"
        If MsgBox(S_Ask, vbQuestion + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then

            ' The rows of this movement without a debt are deleted; every other row allocated to it
            ' is released: the paid amount is zeroed and the transaction link and paid date cleared.
            TblInput = "delete from  fornitoripagamenti "
            TblInput = TblInput & " where (idTransazione = " & C_transazione
            TblInput = TblInput & " and  IdDebito = 0)"

            TblInput = TblInput & " or (idTransazione = " & C_transazione
            TblInput = TblInput & " and  IdDebito is null)"

            EseguiSqlComm(TblInput)

            TblInput = "update fornitoripagamenti set ImportoPagato = 0,"
            TblInput = TblInput & " idTransazione = 0,  datapagato = null"
            TblInput = TblInput & " where idTransazione = " & C_transazione
            EseguiSqlComm(TblInput)
            ' Because of MoveFirst, the form afterwards shows the first movement of rrcd8, not
            ' necessarily the one just reset.
            rrcd8.MoveFirst()
            Totale_Pagamento = 0
            Totale_Registrato = 0
            Rata_Pagato = 0
            Rata_Precedente = 0
            Importo_Adesso = 0
            Importo_Residuo = 0
            Visualizza_movimento()
            Ridimensiona()
            On Error Resume Next

        End If

    End Sub
    ''' <summary>
    ''' Moves on to the next movement only when supplier, amount, paid date, project and transaction
    ''' are all set.
    ''' </summary>
    Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click

        If IsNt(C_fornitore) Then
            Exit Sub
        End If
        If IsNt(TotalePagamento.Text) Then
            Exit Sub
        End If
        If IsNt(DataPagato.Text) Then
            Exit Sub
        End If
        If IsNt(C_ProgettoRendiconto) Then
            Exit Sub
        End If
        If IsNt(C_transazione) Then
            Exit Sub
        End If
        Registra_Prossimo()


    End Sub

    Private Sub DataGrid1_Click()


        Visualizza_movimento()

    End Sub
    ''' <summary>
    ''' Visualizza loads the row first and Calcola_totali runs last, so Calcola_totali's proposal
    ''' (the Saldo, capped at the residuo) is what stays in ImportoRataPagato.
    ''' </summary>
    Private Sub DataGrid2_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGrid2.DoubleClick

        If IsNt(DataGrid2.Rows.Count) Then
            Exit Sub
        End If
        On Error Resume Next

        PosStart2 = DataGrid2.FirstDisplayedScrollingRowIndex
        PosDgv2 = DataGrid2.CurrentRow.Index
        Visualizza()
        Calcola_totali()

    End Sub
    Private Sub Refresh_Datagrid()
        On Error Resume Next

    End Sub
    ''' <summary>
    ''' Loads the current rrcd8 record: supplier, dates, project, description, payment terms and
    ''' signed amount. It then refreshes the totals and the grid and, when the grid has rows, loads
    ''' the current row. It stops early when idtransazione or the supplier is empty.
    ''' </summary>
    Private Sub Visualizza_movimento()

        N_riga = 0
        On Error Resume Next

        NumeroRigaTemp = rrcd8.Fields("idtransazione").Value
        N_riga = rrcd8.Fields("idtransazione").Value


        If IsNt(N_riga) Then Exit Sub
        If IsNt(rrcd8.Fields("idContatto").Value) = False Then
            C_fornitore = rrcd8.Fields("idContatto").Value
            ' The second assignment leaves the company name displayed.
            DataCombo1.Text = rrcd8.Fields("idContatto").Value
            DataCombo1.Text = rrcd8.Fields("nomesocietà").Value
        End If
        If IsNt(C_fornitore) Then Exit Sub


        C_transazione = rrcd8.Fields("idtransazione").Value
        N_riga = rrcd8.Fields("idtransazione").Value


        ' The emission date is the invoice date, falling back to the transaction date.
        If IsNt(rrcd8.Fields("DataFattura").Value) = False Then
            DataEmissione.Text = rrcd8.Fields("DataFattura").Value
        Else
            DataEmissione.Text = rrcd8.Fields("DataTransazione").Value
        End If
        DataPagato.Text = rrcd8.Fields("DataTransazione").Value
        C_ProgettoRendiconto = rrcd8.Fields("IdProgetto").Value

        Descrizione.Text = rrcd8.Fields("Description").Value


        CaricaCB(DataCombo1, "SELECT  IdContatto, NomeSocietà, idpagamento,IdTipoAnagrafica From contatti where idcontatto = " & C_fornitore, "nomesocietà", "idcontatto")
        On Error Resume Next

        C_Pagamento = CaricaValore("Contatti", "idpagamento", "idcontatto", C_fornitore)
        If IsNt(C_Pagamento) Then
            C_Pagamento = 1
        End If
        Dim TipoAnagraficaFornitore As Double
        TipoAnagraficaFornitore = CaricaValore("Contatti", "idtipoanagrafica", "idcontatto", C_fornitore)
        ' Contact types above 1 use deposits minus withdrawals; all others use withdrawals minus
        ' deposits. IdValuta 1001 selects the euro columns. Example: type 1 with withdrawals 1,200
        ' and deposits 0 gives 1,200.
        If TipoAnagraficaFornitore > 1 Then
            If rrcd8.Fields("IdValuta").Value = 1001 Then
                TotalePagamento.Text = FormatNumber((rrcd8.Fields("eurodepositi").Value - rrcd8.Fields("europrelievi").Value), 2)
                Totale_Pagamento = rrcd8.Fields("eurodepositi").Value - rrcd8.Fields("europrelievi").Value
            Else
                TotalePagamento.Text = FormatNumber((rrcd8.Fields("importodepositi").Value - rrcd8.Fields("importoprelievi").Value), 2)
                Totale_Pagamento = rrcd8.Fields("importodepositi").Value - rrcd8.Fields("importoprelievi").Value
            End If
        Else
            If rrcd8.Fields("IdValuta").Value = 1001 Then
                TotalePagamento.Text = FormatNumber((rrcd8.Fields("europrelievi").Value - rrcd8.Fields("eurodepositi").Value), 2)
                Totale_Pagamento = rrcd8.Fields("europrelievi").Value - rrcd8.Fields("eurodepositi").Value
            Else
                TotalePagamento.Text = FormatNumber((rrcd8.Fields("importoprelievi").Value - rrcd8.Fields("importodepositi").Value), 2)
                Totale_Pagamento = rrcd8.Fields("importoprelievi").Value - rrcd8.Fields("importodepositi").Value
            End If
        End If

        ' Totals run before Ridimensiona, so Calcola_totali's Saldo proposal reads the grid as it
        ' was before this reload.
        Calcola_totali()
        CondizioniPagamento.Refresh()
        Ridimensiona()
        If IsNt(DataGrid2.Rows.Count) = False Then
            Visualizza()
        End If
    End Sub
    ''' <summary>
    ''' Zeroes the running totals and shows whichever movement rrcd8 is on.
    ''' </summary>
    Private Sub FrmFornitoriDebitiScadenzeInserimento_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error Resume Next

        Totale_Pagamento = 0
        Totale_Registrato = 0
        Rata_Pagato = 0
        Rata_Precedente = 0
        Importo_Adesso = 0
        Importo_Residuo = 0
        Visualizza_movimento()

    End Sub

    ''' <summary>
    ''' Reloads DataGrid2 from FornitoriPagamenti joined with debts and contacts, through the
    ''' SqlClient connection cs, then formats the columns by position and restores the selection.
    ''' Positions 0 to 15 follow the SELECT list, and Visualizza reads cells by these indexes, so
    ''' reordering the fields breaks it.
    ''' </summary>
    Private Sub Ridimensiona()
        On Error Resume Next
        tblinput1 = "SELECT    "
        tblinput1 = tblinput1 & " FornitoriPagamenti.ID,   "
        tblinput1 = tblinput1 & " FornitoriPagamenti.IdDebito,  "
        tblinput1 = tblinput1 & " FornitoriPagamenti.IdFornitore,  "
        tblinput1 = tblinput1 & " contatti.NomeSocietà,"
        tblinput1 = tblinput1 & " FornitoriPagamenti.NRrate,  "
        tblinput1 = tblinput1 & " FornitoriPagamenti.RataNr,  "
        tblinput1 = tblinput1 & " FornitoriPagamenti.IdData,  "
        tblinput1 = tblinput1 & " FornitoriPagamenti.DataPagamento AS Scadenza,"
        tblinput1 = tblinput1 & " FornitoriPagamenti.DataPagato AS Pagato,"
        tblinput1 = tblinput1 & " FornitoriPagamenti.ImportoPagamento ,  "
        tblinput1 = tblinput1 & " FornitoriPagamenti.ImportoPagato, "
        tblinput1 = tblinput1 & " (FornitoriPagamenti.ImportoPagamento - FornitoriPagamenti.importoPagato) As Saldo, "
        tblinput1 = tblinput1 & " FornitoriPagamenti.IdPagamento,"
        tblinput1 = tblinput1 & " FornitoriPagamenti.idtransazione, "
        tblinput1 = tblinput1 & " Fornitoridebiti.Descrizione,"
        tblinput1 = tblinput1 & " FornitoriPagamenti.note"
        tblinput1 = tblinput1 & " FROM  FornitoriPagamenti "
        ' The inner joins drop any payment row without a matching debt or contact.
        tblinput1 = tblinput1 & " inner JOIN Fornitoridebiti ON FornitoriPagamenti.iddebito = Fornitoridebiti.IdDebito "
        tblinput1 = tblinput1 & " INNER JOIN contatti ON FornitoriPagamenti.IdFornitore = contatti.IdContatto "
        ' AND binds tighter than OR, so this selects the supplier's rows with an open Saldo, plus
        ' the supplier's rows linked to this transaction. Example: an installment of 500 fully
        ' paid by another movement is hidden, while the same row paid by this one is shown. With
        ' no transaction, the second branch matches every row of the supplier.
        tblinput1 = tblinput1 & " where "
        tblinput1 = tblinput1 & " FornitoriPagamenti.idFornitore = " & C_fornitore
        tblinput1 = tblinput1 & " and "
        tblinput1 = tblinput1 & " Not FornitoriPagamenti.ImportoPagamento Is Null"
        tblinput1 = tblinput1 & " and "
        tblinput1 = tblinput1 & " (FornitoriPagamenti.ImportoPagamento - FornitoriPagamenti.importoPagato) <>0 "
        tblinput1 = tblinput1 & " or "
        tblinput1 = tblinput1 & " FornitoriPagamenti.idFornitore = " & C_fornitore
        If IsNt(C_transazione) = False Then
            tblinput1 = tblinput1 & " and "
            tblinput1 = tblinput1 & "  FornitoriPagamenti.idtransazione =" & C_transazione
        End If


        tblinput1 = tblinput1 & " ORDER BY "

        tblinput1 = tblinput1 & " FornitoriPagamenti.DataPagamento,"
        tblinput1 = tblinput1 & " FornitoriPagamenti.DataPagato,"
        tblinput1 = tblinput1 & " FornitoriPagamenti.IdData,  "
        tblinput1 = tblinput1 & " FornitoriPagamenti.RataNr  "
        Apri_Cs()
        Scadenze = New DataTable()
        Command02 = cs.CreateCommand()
        Command02.CommandText = tblinput1
        StringaExportDataGrid2 = Command02.CommandText

        Scadenze.Clear()

        ' Load consumes the reader before the command is disposed; cs is closed only after
        ' binding.
        Scadenze.Load(Command02.ExecuteReader)
        Command02.Dispose()

        DataGrid2.InitializeLifetimeService()
        Dim Visualizza As BindingSource = New BindingSource(Scadenze, Nothing)
        DataGrid2.ReadOnly = False


        DataGrid2.DataSource = Visualizza

        If DataGrid2.DataSource IsNot Nothing Then
            Dim column As DataGridViewColumn
            For Each column In DataGrid2.Columns
                ' Each header is wrapped in an auto-filter header cell so the columns can be
                ' filtered from the grid.
                column.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(column.HeaderCell)
                column.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2, GraphicsUnit.Pixel)
            Next
        End If

        DataGrid2.RowTemplate.Height = 19

        cs.Close()
        ' The grid is read-only; edits go through the entry fields filled by Visualizza.
        With DataGrid2
            .ReadOnly = True
            For i = 1 To .Columns.Count - 1
                .Columns.Item(i).ReadOnly = True
            Next
            .Columns.Item(0).HeaderText = "Id*"
            .Columns.Item(1).HeaderText = "Iddebito"
            .Columns.Item(2).HeaderText = "idCreditore"
            .Columns.Item(3).HeaderText = "Creditore"
            .Columns.Item(4).HeaderText = "  Nr." & vbCrLf & " Rate"
            .Columns.Item(5).HeaderText = " Rata" & vbCrLf & "  Nr."

            .Columns.Item(6).HeaderText = " Data" & vbCrLf & "Emiss."
            .Columns.Item(7).HeaderText = " Data " & vbCrLf & " Scad."
            .Columns.Item(8).HeaderText = " Data " & vbCrLf & " P.to"

            .Columns.Item(9).HeaderText = " Importo" & vbCrLf & "  Rate"
            .Columns.Item(10).HeaderText = " Importo" & vbCrLf & " Pagato "
            .Columns.Item(11).HeaderText = " Importo " & vbCrLf & " Saldo"
            .Columns.Item(12).HeaderText = " idpagamento"
            .Columns.Item(13).HeaderText = " idtransazione"
            .Columns.Item(14).HeaderText = " Descrizione debito"
            .Columns.Item(15).HeaderText = " Descrizione rata"

            .Columns.Item(0).Visible = False
            .Columns.Item(1).Visible = False
            .Columns.Item(2).Visible = False
            .Columns.Item(3).Visible = False
            .Columns.Item(4).Visible = False
            .Columns.Item(5).Width = 60
            .Columns.Item(6).Width = 95
            .Columns.Item(6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns.Item(7).Width = 95
            .Columns.Item(7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns.Item(8).Width = 95
            .Columns.Item(8).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns.Item(9).Width = 100
            .Columns.Item(9).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns.Item(10).Width = 100
            .Columns.Item(10).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns.Item(11).Width = 100
            .Columns.Item(11).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns.Item(12).Visible = False
            .Columns.Item(13).Visible = False
            .Columns.Item(14).Width = 270
            .Columns.Item(15).Width = 270
        End With

        ' Amount columns show four decimals, while the entry fields use two.
        DataGrid2.Columns(9).DefaultCellStyle.Format = "#,##0.0000"
        DataGrid2.Columns(10).DefaultCellStyle.Format = "#,##0.0000"
        DataGrid2.Columns(11).DefaultCellStyle.Format = "#,##0.0000"

        On Error Resume Next
        ' Restores the scroll position and selection saved at double-click; On Error skips this
        ' when the saved indexes no longer exist.
        If IsNt(PosDgv2) = False Then
            DataGrid2.FirstDisplayedScrollingRowIndex = PosStart2
            DataGrid2.Rows(DataGrid2.FirstDisplayedScrollingRowIndex).Selected = False
            DataGrid2.Rows(0).Selected = False
            DataGrid2.Rows(PosDgv2).Selected = True

        End If

    End Sub

    ''' <summary>
    ''' Copies the current row into the entry fields and decides how it will be saved. A row from
    ''' another movement becomes a split source: its id goes to Id_Pagamento_Old and Id_Pagamento is
    ''' zeroed so a new row is added. A row already tied to this movement is edited in place.
    ''' </summary>
    Private Sub Visualizza()

        If IsNt(DataGrid2.Rows.Count) Then Exit Sub
        If IsNt(DataGrid2.Rows.Item(DataGrid2.CurrentRow.Index).Cells(0).Value) Then
        End If

        On Error Resume Next
        Id_Pagamento = (DataGrid2.Rows.Item(DataGrid2.CurrentRow.Index).Cells(0).Value)
        If IsNt(DataGrid2.Rows.Item(DataGrid2.CurrentRow.Index).Cells(13).Value) = False Then
            If Not DataGrid2.Rows.Item(DataGrid2.CurrentRow.Index).Cells("idtransazione").Value = rrcd8.Fields("idtransazione").Value Then
                Id_Pagamento_Old = Id_Pagamento
                Id_Pagamento = 0
                AccontoPrecedente = 0
                ImportoPagatoPrecedente.Text = (FormatNumber((AccontoPrecedente), 2))
                If IsNt(DataGrid2.Rows.Item(DataGrid2.CurrentRow.Index).Cells("Saldo").Value) = False Then
                    ImportoRataPagato.Text = (FormatNumber((DataGrid2.Rows.Item(DataGrid2.CurrentRow.Index).Cells("Saldo").Value), 2))
                End If
            Else
                ' The row's paid amount is zeroed in the database at once, so the residuo no
                ' longer counts it and the amount can be entered again.
                TblInput3 = "update FornitoriPagamenti set ImportoPagato = 0 "
                TblInput3 = TblInput3 & " Where id = " & Id_Pagamento
                EseguiSqlComm(TblInput3)
                Calcola_totali()
                ' Saldo plus ImportoPagato is the full installment, read from the grid before the
                ' zeroing. Example: 500 due with 200 paid shows Saldo 300 and proposes 500.
                If IsNt(DataGrid2.Rows.Item(DataGrid2.CurrentRow.Index).Cells("Saldo").Value + DataGrid2.Rows.Item(DataGrid2.CurrentRow.Index).Cells("ImportoPagato").Value + 0) = False Then
                    ImportoRataPagato.Text = (FormatNumber((DataGrid2.Rows.Item(DataGrid2.CurrentRow.Index).Cells("Saldo").Value + DataGrid2.Rows.Item(DataGrid2.CurrentRow.Index).Cells("ImportoPagato").Value + 0), 2))
                End If
            End If

        Else
            AccontoPrecedente = 0
            ImportoPagatoPrecedente.Text = (FormatNumber((AccontoPrecedente), 2))
        End If

        If IsNt(ResiduoPagato.Text) Then
            ResiduoPagato.Text = "0,00"
        End If
        ' Caps the proposal at the residuo; the comparison converts the ResiduoPagato text to a
        ' number. Example: installment 500 against a residuo of 350 proposes 350.
        If IsNt(DataGrid2.Rows.Item(DataGrid2.CurrentRow.Index).Cells("Saldo").Value + DataGrid2.Rows.Item(DataGrid2.CurrentRow.Index).Cells("ImportoPagato").Value + 0) = False Then
            If DataGrid2.Rows.Item(DataGrid2.CurrentRow.Index).Cells("Saldo").Value + DataGrid2.Rows.Item(DataGrid2.CurrentRow.Index).Cells("ImportoPagato").Value + 0 > ResiduoPagato.Text Or DataGrid2.Rows.Item(DataGrid2.CurrentRow.Index).Cells("Saldo").Value + DataGrid2.Rows.Item(DataGrid2.CurrentRow.Index).Cells("ImportoPagato").Value + 0 > ResiduoPagato.Text Then
                ImportoRataPagato.Text = (FormatNumber(ResiduoPagato.Text, 2))
            Else
                ImportoRataPagato.Text = (FormatNumber((DataGrid2.Rows.Item(DataGrid2.CurrentRow.Index).Cells("Saldo").Value + DataGrid2.Rows.Item(DataGrid2.CurrentRow.Index).Cells("ImportoPagato").Value + 0), 2))
            End If
        End If
        If IsNt(DataGrid2.Rows.Item(DataGrid2.CurrentRow.Index).Cells(1).Value) = False Then
            Id_Debito = DataGrid2.Rows.Item(DataGrid2.CurrentRow.Index).Cells(1).Value
        End If

        If IsNt(DataGrid2.Rows.Item(DataGrid2.CurrentRow.Index).Cells(3).Value) = False Then
            DataCombo1.Text = DataGrid2.Rows.Item(DataGrid2.CurrentRow.Index).Cells(2).Value
        End If

        If IsNt(DataGrid2.Rows.Item(DataGrid2.CurrentRow.Index).Cells(3).Value) = False Then

            C_fornitore = DataGrid2.Rows.Item(DataGrid2.CurrentRow.Index).Cells(2).Value
            DataCombo1.Text = DataGrid2.Rows.Item(DataGrid2.CurrentRow.Index).Cells(2).Value
            DataCombo1.Text = DataGrid2.Rows.Item(DataGrid2.CurrentRow.Index).Cells(3).Value
        End If
        ' Payment terms from the row override the contact's default.
        If IsNt(DataGrid2.Rows.Item(DataGrid2.CurrentRow.Index).Cells(12).Value) = False Then
            C_Pagamento = DataGrid2.Rows.Item(DataGrid2.CurrentRow.Index).Cells(12).Value
        End If

        If IsNt(DataGrid2.Rows.Item(DataGrid2.CurrentRow.Index).Cells(15).Value) = False Then
            Descrizione.Text = DataGrid2.Rows.Item(DataGrid2.CurrentRow.Index).Cells(15).Value
        End If
        If IsNt(DataGrid2.Rows.Item(DataGrid2.CurrentRow.Index).Cells(6).Value) = False Then
            DataEmissione.Text = FormatDateTime(DataGrid2.Rows.Item(DataGrid2.CurrentRow.Index).Cells(6).Value, DateFormat.ShortDate)
        End If

        If IsNt(DataGrid2.Rows.Item(DataGrid2.CurrentRow.Index).Cells(7).Value) = False Then
            DataScadenza.Text = FormatDateTime(DataGrid2.Rows.Item(DataGrid2.CurrentRow.Index).Cells(7).Value, DateFormat.ShortDate)
        End If
        If IsNt(DataGrid2.Rows.Item(DataGrid2.CurrentRow.Index).Cells(5).Value) = False Then
            RataNr.Text = DataGrid2.Rows.Item(DataGrid2.CurrentRow.Index).Cells(5).Value
        End If
        If IsNt(DataGrid2.Rows.Item(DataGrid2.CurrentRow.Index).Cells(4).Value) = False Then
            NrRate.Text = DataGrid2.Rows.Item(DataGrid2.CurrentRow.Index).Cells(4).Value
        End If
        If IsNt(DataGrid2.Rows.Item(DataGrid2.CurrentRow.Index).Cells("Saldo").Value) = False Then
            ImportoRata.Text = (FormatNumber((DataGrid2.Rows.Item(DataGrid2.CurrentRow.Index).Cells("Saldo").Value), 2))
        End If

    End Sub



    ''' <summary>
    ''' Closes the shared recordsets, empties templgg through cnn and returns through Back_Form.
    ''' </summary>
    Private Sub FrmFornitoriDebitiScadenzeInserimento_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        On Error Resume Next

        Close_rrcd()

        cnn.Execute("Delete * from templgg")


        Back_Form()

    End Sub


    ''' <summary>
    ''' Recomputes the residuo from the displayed totals. When IsNt judges it empty, the method
    ''' moves on to the next movement; otherwise it fills an empty amount with movement minus
    ''' registered and selects the text.
    ''' </summary>
    Private Sub ImportoRataPagato_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ImportoRataPagato.Enter
        On Error Resume Next
        On Error Resume Next
        ResiduoPagato.Text = CDbl(TotalePagamento.Text) - CDbl(TotaleRegistrato.Text)
        If IsNt(ResiduoPagato.Text) Then
            Registra_Prossimo()
        Else

            Totale_Registrato = CDbl(TotaleRegistrato.Text) + 0


            If IsNt(ImportoRataPagato.Text) Then
                ImportoRataPagato.Text = FormatNumber((Totale_Pagamento - Totale_Registrato), 2)
            End If
            If IsNt(RataNr.Text) Then
                RataNr.Text = "1"
            End If
            If IsNt(NrRate.Text) Then
                NrRate.Text = "1"
            End If
            With ImportoRataPagato
                .Select(0, Len(.Text))
            End With
        End If

    End Sub


    ''' <summary>
    ''' Enter and Tab compare equal to the carriage-return (13) and tab (9) characters. On either
    ''' key the method saves, reloads the grid and recalculates totals, then moves to the next
    ''' movement once the totals match.
    ''' </summary>
    Private Sub ImportoRataPagato_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles ImportoRataPagato.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        If KeyAscii = System.Windows.Forms.Keys.Enter Or KeyAscii = System.Windows.Forms.Keys.Tab Then
            If IsNt(ImportoRataPagato.Text) = False Then
                ImportoConVirgola = ImportoRataPagato.Text
                ControllaVirgola(ImportoConVirgola)
                ImportoRataPagato.Text = (FormatNumber((ImportoConVirgola), 2))
                Call Salvataggio()
                On Error Resume Next
                Ridimensiona()
                Calcola_totali()
            Else
                ImportoRataPagato.Text = (FormatNumber((0), 2))
            End If
            DataGrid2.Focus()
            ImportoRataPagato.Focus()
            ' Compares formatted text, so the movement counts as fully allocated only when both
            ' boxes show the same string.
            If TotalePagamento.Text = TotaleRegistrato.Text Then
                Registra_Prossimo()
                ImportoRataPagato.Focus()

            End If

        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If

    End Sub
    ''' <summary>
    ''' Advances rrcd8 and clears every piece of per-movement state, so nothing from the previous
    ''' movement leaks into the next save. Past the last record it empties templgg, closes the
    ''' recordsets and closes the form.
    ''' </summary>
    Private Sub Registra_Prossimo()

        If rrcd8.EOF = False Then rrcd8.MoveNext()
        If rrcd8.EOF = False Then
            Totale_Pagamento = 0
            Totale_Registrato = 0
            Rata_Pagato = 0
            Rata_Precedente = 0
            Importo_Adesso = 0
            Importo_Residuo = 0
            C_Saldo = 0
            AccontoPrecedente = 0
            Id_Debito = 0
            Id_Pagamento_Old = 0
            Id_Pagamento = 0
            i = 0
            NumeroRigaTemp = 0
            C_fornitore = 0
            C_ProgettoRendiconto = 0
            C_Pagamento = 0
            N_riga = 0
            C_transazione = 0
            Visualizza_movimento()
            ImportoRataPagato.Focus()
        Else

            cnn.Execute("Delete * from templgg")

            Close_rrcd()
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' F12 resets the row template height, which applies to rows the grid creates afterwards.
    ''' </summary>
    Private Sub DataGrid2_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DataGrid2.KeyUp
        On Error Resume Next
        If DataGrid2 Is Nothing Then Exit Sub
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F12 Then
            DataGrid2.RowTemplate.Height = 19
        End If
    End Sub

End Class
