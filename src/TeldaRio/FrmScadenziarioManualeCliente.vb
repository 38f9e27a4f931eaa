' Lets the user apply the amount of one bookkeeping transaction (the partitadoppia rows for
' Id_Transizione) to a customer's installment rows in clientiincassi, listed in DataGrid2 together
' with clienticrediti and contatti. Load removes this transaction's leftover rows whose IdDebito
' is 0 or null, sets the table names and calls Visualizza_movimento, which fills the header boxes,
' the totals and the grid. Double-clicking a row runs Visualizza, which stores the row in
' C_Pagamento and C_Debito and proposes an amount; Enter or Tab in ImportoRataPagato runs
' Salvataggio, which writes or splits that row and then reloads everything. Command1 undoes what
' the transaction registered, and Command2 calls Registra_Pagamento for each partitadoppia row and
' closes the form. The shared recordsets rrcd0, rrcd1 and rrcd23 are opened and closed inside each
' method, so each must be closed before it is opened again.
Option Strict Off
Option Explicit On


Friend Class FrmScadenziarioManualeCliente
    Inherits System.Windows.Forms.Form
    Private C_Saldo As Decimal
    Private AccontoPrecedente As Decimal
    ''' <summary>
    ''' Rebuilt from cs.CreateCommand for each grid query and disposed once the DataTable has loaded
    ''' the reader.
    ''' </summary>
    Private Command02 As SqlClient.SqlCommand = New SqlClient.SqlCommand
    ''' <summary>
    ''' Index of the current grid row and of the first visible row. They are captured before a
    ''' reload and restored by Ridimensiona, so the user keeps their place.
    ''' </summary>
    Dim PosDgv2, PosStart2 As Integer
    ''' <summary>
    ''' Keeps the text of the most recent grid query. It is overwritten on every reload.
    ''' </summary>
    Private StringaExportDataGrid2 As String
    ''' <summary>
    ''' IdDebito of the row being paid. Visualizza sets it from the grid, Salvataggio re-reads it
    ''' from the saved record, and Azzera zeroes it.
    ''' </summary>
    Dim C_Debito, NumeroRigaTemp As Double
    Dim i As Integer
    ''' <summary>
    ''' Working amounts shared by Calcola_totali, Load and Command1. The last two reset them to 0.
    ''' </summary>
    Dim Importo_Adesso, Rata_Pagato, Totale_Pagamento As Double
    Dim Totale_Registrato As Double
    Dim Rata_Precedente, Importo_Residuo As Double
    Dim ImportoConVirgola As String
    ''' <summary>
    ''' Id of the grid row chosen by Visualizza. Salvataggio tests it with IsNt to choose between
    ''' adding a new row and updating this one, and Azzera sets it back to 0.
    ''' </summary>
    Dim C_Pagamento As Double
    Dim N_riga As Double
    Dim sql3 As String
    ''' <summary>
    ''' Both table names are assigned in Load. Every query built here concatenates them, so they
    ''' must be set before Visualizza_movimento runs.
    ''' </summary>
    Private NomeTabella As String
    Private NomeTabellaTotali As String
    Private StatusStrip1 As New StatusStrip()
    Private FilterStatusLabel As New ToolStripStatusLabel()
    Private WithEvents ShowAllLabel As New ToolStripStatusLabel("Show &All")

    ''' <summary>
    ''' Sums ImportoPagato over the rows already tied to Id_Transizione and shows that sum and the
    ''' residue still to place. For example, if TotalePagamento is 500 and the rows sum to 300,
    ''' TotaleRegistrato shows 300 and ResiduoPagato shows 200. It then defaults RataNr and NrRate
    ''' to "1" and selects the amount box's text so typing replaces it.
    ''' </summary>
    Private Sub Calcola_totali()
        ' Any failing step, such as a text-to-number conversion, is skipped. The target variable
        ' then keeps its earlier value.
        On Error Resume Next
        Totale_Pagamento = 0
        ' The residue is cleared before the early exit, so a form with no transaction shows 0.
        ResiduoPagato.Text = FormatNumber(Totale_Pagamento, 2)
        If IsNt(Id_Transizione) = True Then
            Exit Sub
        End If
        ' Grouping by idtransazione while filtering on one transaction gives at most one row.
        sql3 = "SELECT" & " SUM(ImportoPagato) as Totale_Registrato, SUM(ImportoPagamento) as Pagamento"
        sql3 = sql3 & " From " & NomeTabella
        sql3 = sql3 & " Where idtransazione = " & Id_Transizione
        sql3 = sql3 & " group by idtransazione"
        ' The recordset is shared and
        ' must be closed before the next call opens it again.
        rrcd23.Open(sql3, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        TotaleRegistrato.Text = FormatNumber(0, 2)
        Totale_Pagamento = 0
        ResiduoPagato.Text = FormatNumber(Totale_Pagamento, 2)
        ' The "+ 0" turns the box text into a number, which works under Option Strict Off.
        If IsNt((TotalePagamento.Text)) = False Then
            Totale_Pagamento = TotalePagamento.Text + 0
        End If
        If Not IsNt((ImportoPagatoPrecedente.Text)) And Not IsNt((C_Pagamento)) Then
            Rata_Precedente = ImportoPagatoPrecedente.Text + 0
        Else
            Rata_Precedente = 0
        End If
        If Not IsNt((ImportoRataPagato.Text)) Then
            Importo_Adesso = ImportoRataPagato.Text + 0
        Else
            Importo_Adesso = 0
        End If

        ' With a row, residue = payment total minus the registered sum. With no row (else branch),
        ' the whole payment is still residue.
        If rrcd23.EOF = False And rrcd23.BOF = False Then
            ResiduoPagato.Text = FormatNumber(Totale_Pagamento - rrcd23.Fields("Totale_Registrato").Value, 2)
            ' When the sum is null, TotaleRegistrato keeps the 0 written just above.
            If Not IsNt(rrcd23.Fields("Totale_Registrato").Value) Then
                TotaleRegistrato.Text = FormatNumber(rrcd23.Fields("Totale_Registrato").Value, 2)
            End If
            Rata_Pagato = Importo_Adesso + 0
            ResiduoPagato.Text = FormatNumber(Totale_Pagamento - rrcd23.Fields("Totale_Registrato").Value, 2)
        Else
            ResiduoPagato.Text = FormatNumber(Totale_Pagamento, 2)
        End If
        rrcd23.Close()
        If IsNt(RataNr.Text) Then
            RataNr.Text = "1"
        End If
        If IsNt(NrRate.Text) Then
            NrRate.Text = "1"
        End If
        ' The amount box gets focus with its whole text selected, ready for the next entry.
        ImportoRataPagato.Focus()
        ImportoRataPagato.SelectionStart = 0
        ImportoRataPagato.SelectionLength = Len(ImportoRataPagato.Text)
    End Sub

    ''' <summary>
    ''' Saves the amount in ImportoRataPagato against the selected row, or as a new row, then counts
    ''' the rows of the same debt and writes that count into each row's nrrate. Afterwards Azzera
    ''' clears the entry state and Visualizza_movimento reloads. In the split case, an installment
    ''' of 300 with 120 entered becomes a row of 120 due and 120 paid, plus a new open row of 180
    ''' due and 0 paid.
    ''' </summary>
    Private Sub Salvataggio()
        ' This check comes before On Error Resume Next, so an empty amount always shows the
        ' message and stops.
        If IsNt(ImportoRataPagato.Text) Then
            MsgBox(S_NonCompleto)
            ImportoRataPagato.Focus()
            Exit Sub
        End If
        On Error Resume Next
        On Error Resume Next

        ' New row: ImportoPagamento 0 and idDebito 0, with the amount paid tied to this
        ' transaction. Load and Command1 delete exactly such IdDebito = 0 rows for the
        ' transaction.
        If IsNt(C_Pagamento) = True Then
            sql = " select * from " & NomeTabella
            rrcd1.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            rrcd1.AddNew()
            On Error Resume Next
            rrcd1.Fields("idFornitore").Value = Id_Cliente
            rrcd1.Fields("NrRate").Value = NrRate.Text
            rrcd1.Fields("iddata").Value = DataPagato.Text
            rrcd1.Fields("DataPagato").Value = DataEmissione.Text
            ' The due date falls back to the payment date when no due date was typed.
            If IsNt(DataScadenza.Text) = False Then
                rrcd1.Fields("DataPagamento").Value = DataScadenza.Text
            Else
                rrcd1.Fields("DataPagamento").Value = DataPagato.Text
            End If
            rrcd1.Fields("IDPagamento").Value = C_Pagamento

            rrcd1.Fields("idDebito").Value = 0
            rrcd1.Fields("RataNr").Value = RataNr.Text
            rrcd1.Fields("Note").Value = Descrizione.Text
            ' A note left empty by Descrizione gets the default text.
            If IsNt((rrcd1.Fields("Note").Value)) Then rrcd1.Fields("Note").Value = "Saldo fattura"
            rrcd1.Fields("ImportoPagamento").Value = 0
            ' The third argument of FormatNumber is IncludeLeadingDigit, so an amount below 1 is
            ' written without its leading zero.
            rrcd1.Fields("ImportoPagato").Value = FormatNumber(ImportoRataPagato.Text, 2, TriState.False)
            rrcd1.Fields("idtransazione").Value = Id_Transizione
            rrcd1.Update()

        Else
            '//  Aggiorno il record di pagamento
            sql = " select * from " & NomeTabella & " where " & " id" & " = " & C_Pagamento
            rrcd1.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

            ' The amount equals the full installment and the row is not yet on this transaction,
            ' so the row is marked paid in full and attached.
            If rrcd1.Fields("ImportoPagamento").Value = (ImportoRataPagato.Text + 0) And Not rrcd1.Fields("idtransazione").Value = Id_Transizione Then
                rrcd1.Fields("ImportoPagato").Value = ImportoRataPagato.Text
                rrcd1.Fields("idtransazione").Value = Id_Transizione
                rrcd1.Fields("DataPagato").Value = DataPagato.Text
                rrcd1.Update()
            ElseIf IsNt(rrcd1.Fields("ImportoPagamento").Value) And rrcd1.Fields("idtransazione").Value = Id_Transizione Then
                rrcd1.Fields("ImportoPagato").Value = ImportoRataPagato.Text
                rrcd1.Fields("idtransazione").Value = Id_Transizione
                rrcd1.Fields("DataPagato").Value = DataPagato.Text
                rrcd1.Update()

            Else
                rrcd1.Fields("DataPagato").Value = DataPagato.Text

                rrcd1.Fields("ImportoPagato").Value = ImportoRataPagato.Text
                Importo_Residuo = 0
                ' The remainder is computed after ImportoPagato is set. For example, 300 due and
                ' 120 paid gives 180.
                Importo_Residuo = rrcd1.Fields("ImportoPagamento").Value - rrcd1.Fields("ImportoPagato").Value
                ' The due amount shrinks to the paid amount, so this row's Saldo becomes 0 and it
                ' leaves the unpaid part of the grid filter.
                rrcd1.Fields("ImportoPagamento").Value = rrcd1.Fields("ImportoPagato").Value
                rrcd1.Fields("idtransazione").Value = Id_Transizione

                rrcd1.Update()
                ' Read after Update so the remainder row inherits the same debt and invoice
                ' number.
                C_Debito = rrcd1.Fields("idDebito").Value
                Dim NumeroFattura As String = rrcd1.Fields("NumeroFattura").Value
                If IsNt(Importo_Residuo) = False Then
                    rrcd1.AddNew()
                    rrcd1.Fields("idFornitore").Value = Id_Cliente
                    rrcd1.Fields("NrRate").Value = NrRate.Text
                    rrcd1.Fields("iddata").Value = DataPagato.Text
                    If IsNt(DataScadenza.Text) = False Then
                        rrcd1.Fields("DataPagamento").Value = DataScadenza.Text
                    Else
                        ' Here the due date falls back to DataEmissione, while the insert branch
                        ' above falls back to DataPagato.
                        rrcd1.Fields("DataPagamento").Value = DataEmissione.Text
                    End If

                    rrcd1.Fields("IDPagamento").Value = C_Pagamento
                    rrcd1.Fields("RataNr").Value = RataNr.Text

                    rrcd1.Fields("Note").Value = Descrizione.Text
                    If IsNt((rrcd1.Fields("Note").Value)) Then rrcd1.Fields("Note").Value = "Saldo fattura"
                    ' The remainder is rounded to 2 decimals and left fully unpaid.
                    rrcd1.Fields("ImportoPagamento").Value = Math.Round(Importo_Residuo, 2)
                    rrcd1.Fields("ImportoPagato").Value = 0
                    rrcd1.Fields("idDebito").Value = C_Debito
                    ' idtransazione 0 keeps the remainder open, and the grid's second condition
                    ' still lists it.
                    rrcd1.Fields("idtransazione").Value = 0
                    rrcd1.Fields("NumeroFattura").Value = NumeroFattura
                    rrcd1.Update()
                End If

            End If
        End If
        rrcd1.Close()
        On Error Resume Next
        ' Renumbering runs only when IsNt accepts C_Debito, which covers both updated and split
        ' rows.
        If IsNt(C_Debito) = False Then
            sql = " select"
            sql = sql & vbCrLf & " count(IdDebito) as NumeroRate"
            sql = sql & vbCrLf & " from " & NomeTabella
            sql = sql & vbCrLf & " GROUP BY IdDebito"
            ' HAVING keeps only this debt's group, so the recordset holds one count. A split with
            ' two rows before gives 3.
            sql = sql & vbCrLf & " Having (((idDebito) =  " & C_Debito & "))"
            rrcd0.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            rrcd0.MoveFirst()
            NrRate.Text = rrcd0.Fields("NumeroRate").Value
            ' The count is written into every row of the debt, so all of them show the same total
            ' number of installments.
            sql = "Update " & NomeTabella & " set nrrate = " & Format(NrRate.Text) & " where idDebito = " & C_Debito
            EseguiSqlComm(sql)
            rrcd0.Close()
        End If

        ' Azzera must come before the reload so the next save does not reuse the row or debt just
        ' handled.
        Azzera()
        Visualizza_movimento()
    End Sub

    ''' <summary>
    ''' Returns the entry fields to a blank installment. Both dates take the payment date, the
    ''' counters become "1" and the amounts become 0.
    ''' </summary>
    Private Sub Azzera()
        On Error Resume Next
        C_Pagamento = 0
        DataEmissione.Text = DataPagato.Text
        DataScadenza.Text = DataPagato.Text
        RataNr.Text = "1"
        NrRate.Text = "1"
        ImportoRata.Text = FormatNumber(0, 2)
        ImportoRataPagato.Text = FormatNumber(0, 2)
        ImportoPagatoPrecedente.Text = FormatNumber(0, 2)
        AccontoPrecedente = 0
        C_Pagamento = 0
        C_Debito = 0

    End Sub

    ''' <summary>
    ''' After confirmation, it undoes what this transaction registered and reloads the grid. The
    ''' delete removes rows created by the insert branch of Salvataggio, and the update detaches the
    ''' rows it had paid.
    ''' </summary>
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        On Error Resume Next
        ' The prompt is set in each language before MsgBox shows S_Ask.
        ITA = "Azzero i pagamenti caricati adesso?"
        ENG = "Reset payments ?"
        ESP = "Reset pagos ?"
        POR = "Reset pagamentos ?"
        FRA = "Reset paiements ?"

        If MsgBox(S_Ask, MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.Yes Then
            ' Parentheses keep both conditions on this transaction. Only rows with IdDebito 0 or
            ' null are deleted.
            sql = "delete from " & " " & NomeTabella
            sql = sql & vbCrLf & " where" & " (idTransazione = " & Id_Transizione
            sql = sql & vbCrLf & " and " & " IdDebito = 0)"
            sql = sql & vbCrLf & " or (idTransazione = " & Id_Transizione
            sql = sql & vbCrLf & " and " & " IdDebito is null)"

            EseguiSqlComm(sql)

            ' Rows that stay lose their paid amount, transaction link and payment date, so they
            ' show as open again.
            sql = "update " & NomeTabella & " set " & "ImportoPagato = 0,"
            sql = sql & vbCrLf & " idTransazione = 0, " & " datapagato = null"
            sql = sql & vbCrLf & " where" & " idTransazione = " & Id_Transizione

            EseguiSqlComm(sql)

            rrcd8.MoveFirst()

            On Error Resume Next
            On Error Resume Next

            Call Ridimensiona()
            Totale_Pagamento = 0
            Totale_Registrato = 0
            Rata_Pagato = 0
            Rata_Precedente = 0
            Importo_Adesso = 0
            Importo_Residuo = 0

            ' Visualizza_movimento already reloads the grid. The statements below build the same
            ' query and bind the grid again.
            Visualizza_movimento()

            ' AND binds tighter than OR in the WHERE clause. It keeps this customer's rows with a
            ' due amount and a nonzero Saldo, plus this customer's rows whose idtransazione is 0
            ' or the current transaction.
            sql = "SELECT   " & " "
            sql = sql & "" & NomeTabella & ".ID,   "
            sql = sql & "" & NomeTabella & ".IdDebito,  "
            sql = sql & "" & NomeTabella & ".IdFornitore,  "
            sql = sql & vbCrLf & " contatti.NomeSocietà,"
            sql = sql & "" & NomeTabella & ".NRrate,  "
            sql = sql & "" & NomeTabella & ".RataNr,  "
            sql = sql & "" & NomeTabella & ".IdData,  "
            sql = sql & "" & NomeTabella & ".DataPagamento AS Scadenza,"
            sql = sql & "" & NomeTabella & ".DataPagato AS Pagato,"
            sql = sql & "" & NomeTabella & ".ImportoPagamento ,  "
            sql = sql & "" & NomeTabella & ".ImportoPagato, "

            sql = sql & vbCrLf & " (" & NomeTabella & ".ImportoPagamento" & " - " & NomeTabella & ".importoPagato" & ") As Saldo, "
            sql = sql & "" & NomeTabella & ".IdPagamento,"
            sql = sql & "" & NomeTabella & ".idtransazione, "
            sql = sql & vbCrLf & " " & NomeTabellaTotali & ".Descrizione,"
            sql = sql & "" & NomeTabella & ".note"
            sql = sql & vbCrLf & " FROM " & " " & NomeTabella
            sql = sql & vbCrLf & " left JOIN " & NomeTabellaTotali & " ON " & NomeTabella & ".iddebito = " & NomeTabellaTotali & ".IdDebito "
            sql = sql & vbCrLf & " INNER JOIN contatti ON " & NomeTabella & ".IdFornitore = contatti.IdContatto "
            sql = sql & vbCrLf & " where "
            sql = sql & "" & NomeTabella & ".idFornitore = " & Id_Cliente
            sql = sql & vbCrLf & " and "
            sql = sql & vbCrLf & " Not " & NomeTabella & ".ImportoPagamento Is Null"
            sql = sql & vbCrLf & " and "
            sql = sql & vbCrLf & " (" & NomeTabella & ".ImportoPagamento" & " - " & NomeTabella & ".importoPagato" & ") <>0 "
            sql = sql & vbCrLf & " or "
            sql = sql & "" & NomeTabella & ".idFornitore = " & Id_Cliente
            sql = sql & vbCrLf & " and "
            sql = sql & vbCrLf & "  (" & NomeTabella & ".idtransazione =0"
            sql = sql & vbCrLf & "  or " & NomeTabella & ".idtransazione =" & Id_Transizione & ")"
            sql = sql & vbCrLf & " ORDER BY " & NomeTabella & ".DataPagamento," & NomeTabella & ".DataPagato," & NomeTabella & ".IdData,  " & NomeTabella & ".RataNr  "


            Apri_Cs()
            Dim dr As SqlClient.SqlDataReader
            Scadenze = New DataTable

            Command02 = cs.CreateCommand()
            Command02.CommandText = sql
            StringaExportDataGrid2 = Command02.CommandText
            Scadenze.Clear()
            dr = Command02.ExecuteReader()
            Scadenze.Load(dr)
            Command02.Dispose()

            Dim column As DataGridViewColumn
            DataGrid2.InitializeLifetimeService()

            Dim Bsource = New BindingSource(Scadenze, Nothing)

            DataGrid2.ReadOnly = False
            DataGrid2.DataSource = Bsource

            ' Each header cell is wrapped in a DataGridViewAutoFilterColumnHeaderCell that takes
            ' the old cell. The font is set in pixels per column.
            If (Not DataGrid2.DataSource Is Nothing) Then
                For Each column In DataGrid2.Columns
                    column.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(column.HeaderCell)
                    column.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2F, GraphicsUnit.Pixel)
                Next column
            End If
            DataGrid2.RowTemplate.Height = 19
            cs.Close()

            ' The grid is made editable only while it is bound, then set back to read-only.
            DataGrid2.ReadOnly = True

            On Error Resume Next
            On Error Resume Next
            ' This second load runs only when IsNt accepts the row count. It saves the scroll
            ' position and current row, then reloads with IdData first in the ORDER BY.
            If IsNt(DataGrid2.Rows.Count) Then
                On Error Resume Next

                PosStart2 = DataGrid2.FirstDisplayedScrollingRowIndex
                PosDgv2 = 0
                PosDgv2 = DataGrid2.CurrentRow.Index

                sql = "SELECT   " & " "
                sql = sql & "" & NomeTabella & ".ID,   "
                sql = sql & "" & NomeTabella & ".IdDebito,  "
                sql = sql & "" & NomeTabella & ".IdFornitore,  "
                sql = sql & vbCrLf & " contatti.NomeSocietà,"
                sql = sql & "" & NomeTabella & ".NRrate,  "
                sql = sql & "" & NomeTabella & ".RataNr,  "
                sql = sql & "" & NomeTabella & ".IdData,  "
                sql = sql & "" & NomeTabella & ".DataPagamento AS Scadenza,"
                sql = sql & "" & NomeTabella & ".DataPagato AS Pagato,"
                sql = sql & "" & NomeTabella & ".ImportoPagamento ,  "
                sql = sql & "" & NomeTabella & ".ImportoPagato, "
                sql = sql & vbCrLf & " (" & NomeTabella & ".ImportoPagamento" & " - " & NomeTabella & ".importoPagato" & ") As Saldo, "

                sql = sql & "" & NomeTabella & ".IdPagamento,"
                sql = sql & "" & NomeTabella & ".idtransazione, "
                sql = sql & vbCrLf & " " & NomeTabellaTotali & ".Descrizione,"
                sql = sql & "" & NomeTabella & ".note"
                sql = sql & vbCrLf & " FROM " & " " & NomeTabella
                sql = sql & vbCrLf & " left JOIN " & NomeTabellaTotali & " ON " & NomeTabella & ".iddebito = " & NomeTabellaTotali & ".IdDebito "

                sql = sql & vbCrLf & " INNER JOIN contatti ON " & NomeTabella & ".IdFornitore = contatti.IdContatto "
                sql = sql & vbCrLf & " where "
                sql = sql & "" & NomeTabella & ".idFornitore = " & Id_Cliente
                sql = sql & vbCrLf & " and "
                sql = sql & vbCrLf & " Not " & NomeTabella & ".ImportoPagamento Is Null"
                sql = sql & vbCrLf & " and "
                sql = sql & vbCrLf & " (" & NomeTabella & ".ImportoPagamento" & " - " & NomeTabella & ".importoPagato" & ") <>0 "
                sql = sql & vbCrLf & " or "
                sql = sql & "" & NomeTabella & ".idFornitore = " & Id_Cliente
                sql = sql & vbCrLf & " and "
                sql = sql & vbCrLf & "  (" & NomeTabella & ".idtransazione =0"
                sql = sql & vbCrLf & "  or " & NomeTabella & ".idtransazione =" & Id_Transizione & ")"
                sql = sql & vbCrLf & " ORDER BY " & NomeTabella & ".IdData,  " & NomeTabella & ".DataPagamento ," & NomeTabella & ".DataPagato," & NomeTabella & ".RataNr  "

                Apri_Cs()
                Scadenze = New DataTable

                Command02 = cs.CreateCommand()
                Command02.CommandText = sql
                StringaExportDataGrid2 = Command02.CommandText
                Scadenze.Clear()
                dr = Command02.ExecuteReader()
                Scadenze.Load(dr)
                Command02.Dispose()

                DataGrid2.InitializeLifetimeService()

                Bsource = New BindingSource(Scadenze, Nothing)
                DataGrid2.ReadOnly = False
                DataGrid2.DataSource = Bsource
                If (Not DataGrid2.DataSource Is Nothing) Then
                    For Each column In DataGrid2.Columns
                        column.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(column.HeaderCell)
                        column.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2F, GraphicsUnit.Pixel)
                    Next column
                End If
                DataGrid2.RowTemplate.Height = 19
                cs.Close()
                DataGrid2.ReadOnly = True

                On Error Resume Next
                On Error Resume Next

            End If

        End If

        ' Ridimensiona formats the freshly bound columns and restores the saved position.
        Ridimensiona()

    End Sub

    ''' <summary>
    ''' Runs only when the customer, total, payment date and transaction all pass IsNt. It then
    ''' calls Registra_Pagamento(True) once for each partitadoppia row of the transaction and closes
    ''' the form.
    ''' </summary>
    Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click

        If IsNt((Id_Cliente)) = True Then
            Exit Sub
        End If
        If IsNt((TotalePagamento.Text)) = True Then
            Exit Sub
        End If
        If IsNt((DataPagato.Text)) = True Then
            Exit Sub
        End If
        If IsNt((Id_Transizione)) = True Then
            Exit Sub
        End If
        ScadenziarioYN = False
        sql = "SELECT " & " * from partitadoppia"
        sql = sql & vbCrLf & " where idtransazione = " & Id_Transizione

        rcTemp.Open(sql, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)
        If rcTemp.EOF = False Then
            Do While rcTemp.EOF = False
                ' These shared values are read through Registra_Pagamento. Each loop pass sets
                ' them to the same values.
                ImportoDebito = TotalePagamento.Text
                NomeTabellaRate = "ClientiIncassi"
                TabRate = "ClientiRateIncassi"

                Registra_Pagamento(True)
                rcTemp.MoveNext()
            Loop

        End If
        rcTemp.Close()
        Close()
    End Sub

    Private Sub DataGrid1_Click()
        Visualizza_movimento()
    End Sub

    ''' <summary>
    ''' The scroll position and row are saved first so the reload after a save can return to them.
    ''' </summary>
    Private Sub DataGrid2_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataGrid2.DoubleClick
        If IsNt(DataGrid2.Rows.Count) Then
            Exit Sub
        End If
        On Error Resume Next
        PosStart2 = DataGrid2.FirstDisplayedScrollingRowIndex
        PosDgv2 = DataGrid2.CurrentRow.Index

        Visualizza()
        ' Visualizza has already called Calcola_totali. This call refreshes the totals and focus
        ' again after the dates and counters changed.
        Call Calcola_totali()
    End Sub

    Private Sub Refresh_Datagrid()

    End Sub


    ''' <summary>
    ''' Loads the header from partitadoppia, recomputes the totals, then binds the grid with the
    ''' same query and column order that Ridimensiona expects. Calcola_totali has to run after the
    ''' header, because it reads TotalePagamento.
    ''' </summary>
    Private Sub Visualizza_movimento()

        N_riga = 0
        On Error Resume Next

        DataCombo1.Text = RagioneSociale(Id_Cliente)
        ' Taken from the box before the transaction row replaces it. Calcola_totali recomputes the
        ' total from the box anyway.
        Totale_Pagamento = FormatNumber(TotalePagamento.Text, 2)
        Dim rs As New ADODB.Recordset

        With rs
            .Open("select * from partitadoppia where idtransazione= " & Id_Transizione, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If rs.EOF = False Then
                DataEmissione.Text = rs.Fields("dataTransazione").Value
                ' The total is deposits minus withdrawals. For example, 1000 deposited and 0
                ' withdrawn gives 1,000.00.
                TotalePagamento.Text = FormatNumber(rs.Fields("eurodepositi").Value - rs.Fields("europrelievi").Value, 2)
                Descrizione.Text = rs.Fields("Description").Value
                ' The customer name from RagioneSociale above is replaced with the contatti lookup
                ' when the transaction exists.
                DataCombo1.Text = CaricaValore("contatti", "nomesocietà", "idcontatto", Id_Cliente)
            End If
            rs.Close()
        End With

        Call Calcola_totali()


        sql = "SELECT   " & " "
        sql = sql & "" & NomeTabella & ".ID,   "
        sql = sql & "" & NomeTabella & ".IdDebito,  "
        sql = sql & "" & NomeTabella & ".IdFornitore,  "
        sql = sql & vbCrLf & " contatti.NomeSocietà,"
        sql = sql & "" & NomeTabella & ".NRrate,  "
        sql = sql & "" & NomeTabella & ".RataNr,  "
        sql = sql & "" & NomeTabella & ".IdData,  "
        sql = sql & "" & NomeTabella & ".DataPagamento AS Scadenza,"
        sql = sql & "" & NomeTabella & ".DataPagato AS Pagato,"
        sql = sql & "" & NomeTabella & ".ImportoPagamento ,  "
        sql = sql & "" & NomeTabella & ".ImportoPagato, "

        sql = sql & vbCrLf & " (" & NomeTabella & ".ImportoPagamento" & " - " & NomeTabella & ".importoPagato" & ") As Saldo, "
        sql = sql & "" & NomeTabella & ".IdPagamento,"
        sql = sql & "" & NomeTabella & ".idtransazione, "
        sql = sql & vbCrLf & " " & NomeTabellaTotali & ".Descrizione,"
        sql = sql & "" & NomeTabella & ".note"
        sql = sql & vbCrLf & " FROM " & " " & NomeTabella
        sql = sql & vbCrLf & " left JOIN " & NomeTabellaTotali & " ON " & NomeTabella & ".iddebito = " & NomeTabellaTotali & ".IdDebito "
        sql = sql & vbCrLf & " INNER JOIN contatti ON " & NomeTabella & ".IdFornitore = contatti.IdContatto "
        sql = sql & vbCrLf & " where "
        sql = sql & "" & NomeTabella & ".idFornitore = " & Id_Cliente
        sql = sql & vbCrLf & " and "
        sql = sql & vbCrLf & " Not " & NomeTabella & ".ImportoPagamento Is Null"
        sql = sql & vbCrLf & " and "
        sql = sql & vbCrLf & " (" & NomeTabella & ".ImportoPagamento" & " - " & NomeTabella & ".importoPagato" & ") <>0 "
        sql = sql & vbCrLf & " or "
        sql = sql & "" & NomeTabella & ".idFornitore = " & Id_Cliente
        sql = sql & vbCrLf & " and "
        sql = sql & vbCrLf & "  (" & NomeTabella & ".idtransazione =0"
        sql = sql & vbCrLf & "  or " & NomeTabella & ".idtransazione =" & Id_Transizione & ")"
        ' The rows are ordered by due date, then payment date, issue date and installment number.
        sql = sql & vbCrLf & " ORDER BY " & NomeTabella & ".DataPagamento," & NomeTabella & ".DataPagato," & NomeTabella & ".IdData,  " & NomeTabella & ".RataNr  "


        Apri_Cs()
        Dim dr As SqlClient.SqlDataReader
        Scadenze = New DataTable

        Command02 = cs.CreateCommand()
        Command02.CommandText = sql
        StringaExportDataGrid2 = Command02.CommandText
        Scadenze.Clear()
        dr = Command02.ExecuteReader()
        Scadenze.Load(dr)
        Command02.Dispose()

        Dim column As DataGridViewColumn
        DataGrid2.InitializeLifetimeService()

        Dim Bsource = New BindingSource(Scadenze, Nothing)


        DataGrid2.ReadOnly = False
        DataGrid2.DataSource = Bsource

        If (Not DataGrid2.DataSource Is Nothing) Then
            For Each column In DataGrid2.Columns
                column.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(column.HeaderCell)
                column.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2F, GraphicsUnit.Pixel)
            Next column
        End If
        DataGrid2.RowTemplate.Height = 19
        cs.Close()
        DataGrid2.ReadOnly = True

        On Error Resume Next
        On Error Resume Next

        ' Second load only when IsNt accepts the row count. The only difference is that IdData
        ' comes first in the ORDER BY.
        If IsNt(DataGrid2.Rows.Count) Then
            On Error Resume Next

            PosStart2 = DataGrid2.FirstDisplayedScrollingRowIndex
            PosDgv2 = 0
            PosDgv2 = DataGrid2.CurrentRow.Index

            sql = "SELECT   " & " "
            sql = sql & "" & NomeTabella & ".ID,   "
            sql = sql & "" & NomeTabella & ".IdDebito,  "
            sql = sql & "" & NomeTabella & ".IdFornitore,  "
            sql = sql & vbCrLf & " contatti.NomeSocietà,"
            sql = sql & "" & NomeTabella & ".NRrate,  "
            sql = sql & "" & NomeTabella & ".RataNr,  "
            sql = sql & "" & NomeTabella & ".IdData,  "
            sql = sql & "" & NomeTabella & ".DataPagamento AS Scadenza,"
            sql = sql & "" & NomeTabella & ".DataPagato AS Pagato,"
            sql = sql & "" & NomeTabella & ".ImportoPagamento ,  "
            sql = sql & "" & NomeTabella & ".ImportoPagato, "
            sql = sql & vbCrLf & " (" & NomeTabella & ".ImportoPagamento" & " - " & NomeTabella & ".importoPagato" & ") As Saldo, "

            sql = sql & "" & NomeTabella & ".IdPagamento,"
            sql = sql & "" & NomeTabella & ".idtransazione, "
            sql = sql & vbCrLf & " " & NomeTabellaTotali & ".Descrizione,"
            sql = sql & "" & NomeTabella & ".note"
            sql = sql & vbCrLf & " FROM " & " " & NomeTabella
            sql = sql & vbCrLf & " left JOIN " & NomeTabellaTotali & " ON " & NomeTabella & ".iddebito = " & NomeTabellaTotali & ".IdDebito "

            sql = sql & vbCrLf & " INNER JOIN contatti ON " & NomeTabella & ".IdFornitore = contatti.IdContatto "
            sql = sql & vbCrLf & " where "
            sql = sql & "" & NomeTabella & ".idFornitore = " & Id_Cliente
            sql = sql & vbCrLf & " and "
            sql = sql & vbCrLf & " Not " & NomeTabella & ".ImportoPagamento Is Null"
            sql = sql & vbCrLf & " and "
            sql = sql & vbCrLf & " (" & NomeTabella & ".ImportoPagamento" & " - " & NomeTabella & ".importoPagato" & ") <>0 "
            sql = sql & vbCrLf & " or "
            sql = sql & "" & NomeTabella & ".idFornitore = " & Id_Cliente
            sql = sql & vbCrLf & " and "
            sql = sql & vbCrLf & "  (" & NomeTabella & ".idtransazione =0"
            sql = sql & vbCrLf & "  or " & NomeTabella & ".idtransazione =" & Id_Transizione & ")"
            sql = sql & vbCrLf & " ORDER BY " & NomeTabella & ".IdData,  " & NomeTabella & ".DataPagamento ," & NomeTabella & ".DataPagato," & NomeTabella & ".RataNr  "

            Apri_Cs()
            Scadenze = New DataTable

            Command02 = cs.CreateCommand()
            Command02.CommandText = sql
            StringaExportDataGrid2 = Command02.CommandText
            Scadenze.Clear()
            dr = Command02.ExecuteReader()
            Scadenze.Load(dr)
            Command02.Dispose()

            DataGrid2.InitializeLifetimeService()

            Bsource = New BindingSource(Scadenze, Nothing)
            DataGrid2.ReadOnly = False
            DataGrid2.DataSource = Bsource

            If (Not DataGrid2.DataSource Is Nothing) Then
                For Each column In DataGrid2.Columns
                    column.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(column.HeaderCell)
                    column.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2F, GraphicsUnit.Pixel)
                Next column
            End If
            DataGrid2.RowTemplate.Height = 19
            cs.Close()
            DataGrid2.ReadOnly = True

            On Error Resume Next
            On Error Resume Next

        End If

        Ridimensiona()
    End Sub

    ''' <summary>
    ''' NomeTabella is set first so the cleanup delete runs against clientiincassi. The delete
    ''' removes rows left by an earlier opening for this transaction with IdDebito 0 or null. Both
    ''' table names must be set before Visualizza_movimento builds its query.
    ''' </summary>
    Private Sub FrmScadenziarioManualeCliente_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error Resume Next
        NomeTabella = "clientiincassi"
        sql = "delete from " & " " & NomeTabella
        sql = sql & vbCrLf & " where" & " (idTransazione = " & Id_Transizione
        sql = sql & vbCrLf & " and " & " IdDebito = 0)"
        sql = sql & vbCrLf & " or (idTransazione = " & Id_Transizione
        sql = sql & vbCrLf & " and " & " IdDebito is null)"

        EseguiSqlComm(sql)

        Totale_Pagamento = 0
        Totale_Registrato = 0
        Rata_Pagato = 0
        Rata_Precedente = 0
        Importo_Adesso = 0
        Importo_Residuo = 0
        NomeTabella = "clientiincassi"
        NomeTabellaTotali = "clienticrediti"
        Call Visualizza_movimento()
    End Sub

    ''' <summary>
    ''' Uses fixed column positions that follow the SELECT order, 0 ID to 15 note. Adding or moving
    ''' a column in the queries shifts every header, width and format here. Under On Error Resume
    ''' Next, an index that does not exist is skipped silently.
    ''' </summary>
    Private Sub Ridimensiona()
        On Error Resume Next

        With DataGrid2

            ' The loop starts at 1, so column 0 keeps its own ReadOnly setting. The whole grid is
            ' read-only after binding anyway.
            For i = 1 To .Columns.Count - 1
                .Columns(i).ReadOnly = True
            Next

            ' Headers 0 to 4 and 12 to 13 are set but hidden below. Those ids and counters stay in
            ' the rows for Visualizza to read.
            .Columns(0).HeaderText = "Id*"
            .Columns(1).HeaderText = "Iddebito"
            .Columns(2).HeaderText = "idCreditore"
            .Columns(3).HeaderText = "Creditore"
            .Columns(4).HeaderText = "  Nr." & vbCrLf & " Rate"
            .Columns(5).HeaderText = " Rata" & vbCrLf & "  Nr."
            .Columns(6).HeaderText = " Data" & vbCrLf & "Emiss."
            .Columns(7).HeaderText = " Data " & vbCrLf & " Scad."
            .Columns(8).HeaderText = " Data " & vbCrLf & " P.to"
            .Columns(9).HeaderText = " Importo" & vbCrLf & "  Rate"
            .Columns(10).HeaderText = " Importo" & vbCrLf & " Pagato "
            .Columns(11).HeaderText = " Importo " & vbCrLf & " Saldo"
            .Columns(12).HeaderText = " idpagamento"
            .Columns(13).HeaderText = " idtransazione"
            .Columns(14).HeaderText = " Descrizione debito"
            .Columns(15).HeaderText = " Descrizione rata"

            .Columns(0).Visible = False
            .Columns(1).Visible = False
            .Columns(2).Visible = False
            .Columns(3).Visible = False
            .Columns(4).Visible = False


            .Columns(5).Width = 60
            .Columns(6).Width = 95
            .Columns(6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns(7).Width = 95
            .Columns(7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns(8).Width = 95
            .Columns(8).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns(9).Width = 100
            .Columns(9).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(10).Width = 100
            .Columns(10).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(11).Width = 100
            .Columns(11).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(12).Visible = False
            .Columns(13).Visible = False
            .Columns(14).Width = 270
            .Columns(15).Width = 270


        End With

        ' The grid shows amounts with four decimals, while the text boxes use two.
        DataGrid2.Columns(9).DefaultCellStyle.Format = "#,##0.0000"
        DataGrid2.Columns(10).DefaultCellStyle.Format = "#,##0.0000"
        DataGrid2.Columns(11).DefaultCellStyle.Format = "#,##0.0000"

        On Error Resume Next

        ' Restores the saved scroll position and row. The top visible row and row 0 are deselected
        ' first so only the saved row stays selected.
        If IsNt((PosDgv2)) = False Then
            DataGrid2.FirstDisplayedScrollingRowIndex = PosStart2
            DataGrid2.Rows(DataGrid2.FirstDisplayedScrollingRowIndex).Selected = False
            DataGrid2.Rows(0).Selected = False
            DataGrid2.Rows(PosDgv2).Selected = True
        End If


    End Sub

    ''' <summary>
    ''' Copies the current grid row into the entry fields and proposes the smaller of the row's
    ''' Saldo and the remaining residue. For example, Saldo 300 with residue 200 proposes 200, and
    ''' Saldo 150 with residue 200 proposes 150.
    ''' </summary>
    Private Sub Visualizza()
        If IsNt(DataGrid2.Rows.Item(DataGrid2.CurrentRow.Index).Cells("id").Value) = True Then
            Exit Sub
        End If

        On Error Resume Next
        ' Stored before Calcola_totali so the following save updates this row.
        C_Pagamento = DataGrid2.Rows.Item(DataGrid2.CurrentRow.Index).Cells("id").Value
        Call Calcola_totali()
        ' A blank residue is treated as zero so the comparison below still converts it.
        If IsNt(ResiduoPagato.Text) Then ResiduoPagato.Text = "0,00"
        If IsNt(DataGrid2.Rows.Item(DataGrid2.CurrentRow.Index).Cells("saldo").Value) = False Then
            If DataGrid2.Rows.Item(DataGrid2.CurrentRow.Index).Cells("saldo").Value > ResiduoPagato.Text + 0 Then
                ImportoRataPagato.Text = FormatNumber(ResiduoPagato.Text, 2)
            Else
                ImportoRataPagato.Text = FormatNumber(DataGrid2.Rows.Item(DataGrid2.CurrentRow.Index).Cells("saldo").Value, 2)
            End If

        End If
        If IsNt(DataGrid2.Rows.Item(DataGrid2.CurrentRow.Index).Cells("idDebito").Value) = False Then
            ' Rows without a debt get 0, and Salvataggio later reads the debt again from the
            ' record.
            C_Debito = DataGrid2.Rows.Item(DataGrid2.CurrentRow.Index).Cells("idDebito").Value
        Else
            C_Debito = 0
        End If


        If IsNt(DataGrid2.Rows.Item(DataGrid2.CurrentRow.Index).Cells("iddata").Value) = False Then
            ' The row's IdData (shown as Data Emiss.) becomes the payment date box.
            DataPagato.Text = FormatDateTime(DataGrid2.Rows.Item(DataGrid2.CurrentRow.Index).Cells("iddata").Value, DateFormat.ShortDate)
        End If
        If IsNt(DataGrid2.Rows.Item(DataGrid2.CurrentRow.Index).Cells("DataPagamento").Value) = False Then
            DataScadenza.Text = FormatDateTime(DataGrid2.Rows.Item(DataGrid2.CurrentRow.Index).Cells("scadenza").Value, DateFormat.ShortDate)
        End If
        If IsNt(DataGrid2.Rows.Item(DataGrid2.CurrentRow.Index).Cells("RataNr").Value) = False Then
            RataNr.Text = DataGrid2.Rows.Item(DataGrid2.CurrentRow.Index).Cells("RataNr").Value
        End If
        If IsNt(DataGrid2.Rows.Item(DataGrid2.CurrentRow.Index).Cells("NrRate").Value) = False Then
            NrRate.Text = DataGrid2.Rows.Item(DataGrid2.CurrentRow.Index).Cells("NrRate").Value
        End If
        If IsNt(DataGrid2.Rows.Item(DataGrid2.CurrentRow.Index).Cells("saldo").Value) = False Then
            ' ImportoRata shows the row's open Saldo for reference. The amount proposed for
            ' payment may be lower.
            ImportoRata.Text = FormatNumber(DataGrid2.Rows.Item(DataGrid2.CurrentRow.Index).Cells("saldo").Value, 2)
        End If

    End Sub

    ''' <summary>
    ''' Releases the shared recordsets through Close_rrcd and shows FrmScadenziarioManuale again.
    ''' </summary>
    Private Sub FrmScadenziarioManualeCliente_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Close_rrcd()
        FrmScadenziarioManuale.Visible = True
    End Sub

    ''' <summary>
    ''' When there is no residue to place, the form closes at once. Otherwise a blank amount is
    ''' filled with the residue and the counters default to "1".
    ''' </summary>
    Private Sub ImportoRataPagato_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ImportoRataPagato.Enter

        On Error Resume Next
        On Error Resume Next
        If IsNt((ResiduoPagato.Text)) Then
            Close()
            Exit Sub
        End If

        ' Caches the registered total shown in the box as a number.
        Totale_Registrato = TotaleRegistrato.Text + 0
        If IsNt(ImportoRataPagato.Text) Then
            ImportoRataPagato.Text = FormatNumber(ResiduoPagato.Text, 2)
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

    End Sub 

	''' <summary>
	''' Enter (13) and Tab (9) commit the amount. ControllaVirgola is applied to the text before it
	''' is formatted to 2 decimals and saved. A blank box is reset to 0 instead of saved.
	''' </summary>
	Private Sub ImportoRataPagato_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles ImportoRataPagato.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		If KeyAscii = 13 Or KeyAscii = 9 Then
			If IsNt(ImportoRataPagato.Text) = False Then
				ImportoConVirgola = ImportoRataPagato.Text
				ControllaVirgola(ImportoConVirgola)
				ImportoRataPagato.Text = FormatNumber(ImportoConVirgola, 2)
				Salvataggio()
				On Error Resume Next
				On Error Resume Next
				On Error Resume Next

				' Salvataggio has already reloaded the grid. These calls reapply the layout and
				' totals so the next amount can be typed straight away.
				Call Ridimensiona()
				Call Calcola_totali()

				ImportoRataPagato.Focus()
			Else
				ImportoRataPagato.Text = FormatNumber(0, 2)
				ImportoRataPagato.Focus()
			End If
			' The two formatted strings are compared. When they match, for example "500.00" and
			' "500.00", the whole payment is placed and the form closes.
			If TotalePagamento.Text = TotaleRegistrato.Text Then
				Me.Close()
			End If
		End If
		' The key character is passed back unchanged. It is marked handled only when KeyAscii is
		' 0.
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then eventArgs.Handled = True
	End Sub
    ''' <summary>
    ''' F12 resets the row template height. The template only sizes rows added later, so rows
    ''' already shown change on the next reload.
    ''' </summary>
    Private Sub DataGrid2_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DataGrid2.KeyUp

        On Error Resume Next

        If DataGrid2 Is Nothing Then Exit Sub
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F12 Then
            DataGrid2.RowTemplate.Height = 19
        End If

    End Sub


End Class
