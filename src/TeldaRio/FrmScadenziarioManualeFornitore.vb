''' <summary>
''' Lets the user spread one transaction from partitadoppia over a supplier's installments in
''' fornitoripagamenti by typing how much of the transaction goes to each one. Load removes leftover
''' unlinked rows for the transaction. Visualizza_movimento then shows the transaction amount, and
''' Ridimensiona fills DataGrid2 with the supplier's open or currently linked installments.
''' Double-clicking a row makes Visualizza copy its id, debt and dates into the edit fields;
''' pressing Enter or Tab in ImportoRataPagato makes Salvataggio write the amount, splitting a
''' partly paid installment into a paid row and a residual row. Calcola_totali keeps the unassigned
''' amount in ResiduoPagato, and Command2 passes the transaction to Registra_Pagamento once per
''' partitadoppia row. Every query depends on NomeTabella, NomeTabellaTotali, Id_Cliente and
''' Id_Transizione being set beforehand.
''' </summary>
Friend Class FrmScadenziarioManualeFornitore
    Inherits System.Windows.Forms.Form
    Dim C_Saldo As Decimal
    Dim AccontoPrecedente As Decimal
    ''' <summary>
    ''' Shared command object: each grid load replaces it with a new command created from cs and
    ''' disposes it once the reader has been loaded.
    ''' </summary>
    Dim Command02 As SqlClient.SqlCommand = New SqlClient.SqlCommand
    ''' <summary>
    ''' Index of DataGrid2's current row, captured before a reload so Ridimensiona can deselect that
    ''' row afterwards.
    ''' </summary>
    Dim PosDgv2 As Integer
    ''' <summary>
    ''' First visible row of DataGrid2, saved before a reload and written back at the end of
    ''' Ridimensiona to keep the scroll position.
    ''' </summary>
    Dim PosStart2 As Integer
    ''' <summary>
    ''' Holds the SQL text most recently used to fill DataGrid2.
    ''' </summary>
    Dim StringaExportDataGrid2 As String
    Dim C_Debito As Double
    Dim NumeroRigaTemp As Double
    Dim Importo_Adesso As Double
    Dim Rata_Pagato As Double
    Dim Totale_Pagamento As Double
    Dim Totale_Registrato As Double
    Dim Rata_Precedente As Double
    Dim Importo_Residuo As Double
    Dim ImportoConVirgola As String
    ''' <summary>
    ''' Id of the fornitoripagamenti row picked in the grid by Visualizza; Salvataggio uses it to
    ''' choose between adding a new row and updating that row, and Azzera clears it.
    ''' </summary>
    Dim C_Pagamento As Double
    Dim N_riga As Double
    Dim sql3 As String
    ''' <summary>
    ''' Installment table name. Load sets it before anything else because every statement in this
    ''' form concatenates it.
    ''' </summary>
    Dim NomeTabella As String
    ''' <summary>
    ''' Debt table joined on IdDebito to give each grid row its debt description; Load sets it
    ''' before Visualizza_movimento builds the grid.
    ''' </summary>
    Dim NomeTabellaTotali As String
    Dim StatusStrip1 As StatusStrip = New StatusStrip
    Dim FilterStatusLabel As ToolStripStatusLabel = New ToolStripStatusLabel
    ''' <summary>
    ''' Recomputes the still unassigned part of the transaction: it sums ImportoPagato over the rows
    ''' linked to Id_Transizione and subtracts that from TotalePagamento. Example: a total of
    ''' 1.500,00 with linked rows of 400 and 600 gives TotaleRegistrato 1.000,00 and ResiduoPagato
    ''' 500,00. With no linked rows the residue is the whole total.
    ''' </summary>
    Private Sub Calcola_totali()
        On Error Resume Next
        ' The residue is zeroed first so that, when the transaction id is missing and the method
        ' exits, the box shows 0,00 instead of a stale figure.
        Totale_Pagamento = 0
        ResiduoPagato.Text = FormatNumber(Totale_Pagamento, 2)
        If IsNothing.IsNt(Id_Transizione) = True Then
            Exit Sub
        End If
        ' The where clause plus group by idtransazione returns one row at most, or none when
        ' nothing is linked yet.
        sql3 = "SELECT SUM(ImportoPagato) as Totale_Registrato, SUM(ImportoPagamento) as Pagamento"
        sql3 = sql3 & " From " & NomeTabella
        sql3 = sql3 & " Where idtransazione = " & Id_Transizione
        sql3 = sql3 & " group by idtransazione"

        rrcd23.Open(sql3, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        TotaleRegistrato.Text = FormatNumber(0, 2)

        Totale_Pagamento = 0
        ResiduoPagato.Text = FormatNumber(Totale_Pagamento, 2)

        ' Transaction total comes from the textbox; when it is empty, Totale_Pagamento stays 0.
        If IsNothing.IsNt(TotalePagamento.Text) = False Then
            Totale_Pagamento = CDbl(TotalePagamento.Text) + 0
        End If
        ' Rata_Precedente takes ImportoPagatoPrecedente only when IsNothing.IsNt passes both that
        ' box and C_Pagamento as non-empty; otherwise it is 0.
        If IsNothing.IsNt(ImportoPagatoPrecedente.Text) = False And IsNothing.IsNt(C_Pagamento) = False Then
            Rata_Precedente = CDbl(ImportoPagatoPrecedente.Text) + 0
        Else
            Rata_Precedente = 0
        End If
        If IsNothing.IsNt(ImportoRataPagato.Text) = False Then
            Importo_Adesso = CDbl(ImportoRataPagato.Text) + 0
        Else
            Importo_Adesso = 0
        End If

        ' EOF and BOF both false means the aggregate returned its single row.
        If rrcd23.EOF() = False And rrcd23.BOF = False Then
            ResiduoPagato.Text = FormatNumber(Totale_Pagamento - rrcd23.Fields("Totale_Registrato").Value, 2)
            If IsNothing.IsNt(rrcd23.Fields("Totale_Registrato").Value) = False Then
                TotaleRegistrato.Text = FormatNumber(rrcd23.Fields("Totale_Registrato").Value, 2)
            End If
            Rata_Pagato = Importo_Adesso + 0
            ResiduoPagato.Text = FormatNumber(Totale_Pagamento - rrcd23.Fields("Totale_Registrato").Value, 2)
        Else
            ' No linked rows yet, so the whole transaction total is still to be assigned.
            ResiduoPagato.Text = FormatNumber(Totale_Pagamento, 2)
        End If

        rrcd23.Close()
        ' Installment number and count default to "1" when empty, so Salvataggio has values to
        ' write into RataNr and NrRate.
        If IsNothing.IsNt(RataNr.Text) Then
            RataNr.Text = "1"
        End If
        If IsNothing.IsNt(NrRate.Text) Then
            NrRate.Text = "1"
        End If

        ' Focus plus select-all on the amount box lets the user overwrite the figure directly.
        ImportoRataPagato.Focus()
        ImportoRataPagato.SelectionStart = 0
        ImportoRataPagato.SelectionLength = Len(ImportoRataPagato.Text)

    End Sub
    ''' <summary>
    ''' Writes the amount in ImportoRataPagato into the installment table for the current
    ''' transaction, recounts the installments of the affected debt, then clears the fields and
    ''' reloads the view.
    ''' </summary>
    Private Sub Salvataggio()

        ' This check runs before On Error Resume Next, so an empty amount shows the message and
        ' writes nothing.
        If IsNothing.IsNt(ImportoRataPagato.Text) = True Then
            MsgBox(S_NonCompleto)
            ImportoRataPagato.Focus()
            Exit Sub
        End If

        On Error Resume Next

        On Error Resume Next
        ' No grid row chosen: a free-standing row is added with idDebito 0 and ImportoPagamento 0
        ' that carries only the paid amount. Load and Command1 delete rows of this kind through
        ' their IdDebito = 0 condition.
        If IsNothing.IsNt(C_Pagamento) Then
            sql = " select * from " & NomeTabella
            rrcd1.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            rrcd1.AddNew()
            On Error Resume Next
            rrcd1.Fields("idFornitore").Value = Id_Cliente
            rrcd1.Fields("NrRate").Value = NrRate.Text
            ' iddata takes the payment date, while DataPagato takes DataEmissione, which
            ' Visualizza_movimento fills from the transaction date.
            rrcd1.Fields("iddata").Value = DataPagato.Text

            rrcd1.Fields("DataPagato").Value = DataEmissione.Text
            ' The due date falls back to the payment date when none was entered.
            If IsNothing.IsNt(DataScadenza.Text) = False Then
                rrcd1.Fields("DataPagamento").Value = DataScadenza.Text
            Else
                rrcd1.Fields("DataPagamento").Value = DataPagato.Text
            End If

            rrcd1.Fields("IDPagamento").Value = C_Pagamento
            rrcd1.Fields("idDebito").Value = 0
            rrcd1.Fields("RataNr").Value = RataNr.Text
            rrcd1.Fields("Note").Value = Descrizione.Text

            ' A blank description is stored as "Saldo fattura".
            If IsNothing.IsNt(rrcd1.Fields("Note").Value) Then
                rrcd1.Fields("Note").Value = "Saldo fattura"
            End If
            rrcd1.Fields("ImportoPagamento").Value = 0
            ' The amount is stored as FormatNumber text with two decimals.
            rrcd1.Fields("ImportoPagato").Value = FormatNumber(ImportoRataPagato.Text, 2, TriState.False)
            rrcd1.Fields("idtransazione").Value = Id_Transizione
            rrcd1.Update()

        Else
            ' A grid row was chosen: its record is reopened by id and one of three cases applies.
            sql = " select * from " & NomeTabella & " where  id = " & C_Pagamento
            rrcd1.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

            ' Case one: the typed amount equals the installment's full ImportoPagamento and the
            ' row is not yet linked to this transaction, so the whole installment is marked paid
            ' by it. Example: installment 600, typed 600.
            If rrcd1.Fields("ImportoPagamento").Value = CDbl(ImportoRataPagato.Text) + 0 And Not (rrcd1.Fields("idtransazione").Value = Id_Transizione) Then
                rrcd1.Fields("ImportoPagato").Value = ImportoRataPagato.Text
                rrcd1.Fields("idtransazione").Value = Id_Transizione
                rrcd1.Fields("DataPagato").Value = DataPagato.Text
                rrcd1.Update()
            Else
                ' Case two: the row is already linked to this transaction and IsNothing.IsNt flags
                ' its ImportoPagamento, so the paid amount is overwritten in place.
                If IsNothing.IsNt(rrcd1.Fields("ImportoPagamento").Value) And rrcd1.Fields("idtransazione").Value = Id_Transizione Then
                    rrcd1.Fields("ImportoPagato").Value = ImportoRataPagato.Text
                    rrcd1.Fields("idtransazione").Value = Id_Transizione
                    rrcd1.Fields("DataPagato").Value = DataPagato.Text
                    rrcd1.Update()
                Else
                    ' Case three, a partial payment: this row is cut down to the paid part and the
                    ' remainder moves to a new row. Example: installment 1.000, typed 400, so this
                    ' row becomes 400 due / 400 paid and the new row gets 600 due, 0 paid,
                    ' idtransazione 0, which keeps it open in the grid.
                    rrcd1.Fields("DataPagato").Value = DataPagato.Text
                    rrcd1.Fields("ImportoPagato").Value = ImportoRataPagato.Text
                    Importo_Residuo = 0
                    ' The residue must be computed before the next line overwrites
                    ' ImportoPagamento with the paid amount.
                    Importo_Residuo = rrcd1.Fields("ImportoPagamento").Value - rrcd1.Fields("ImportoPagato").Value
                    rrcd1.Fields("ImportoPagamento").Value = rrcd1.Fields("ImportoPagato").Value
                    rrcd1.Fields("idtransazione").Value = Id_Transizione
                    rrcd1.Update()

                    ' Debt id and invoice number are read from the updated record so the residual
                    ' row stays attached to the same debt and invoice.
                    C_Debito = rrcd1.Fields("idDebito").Value
                    Dim NumeroFattura As String = rrcd1.Fields("NumeroFattura").Value
                    If IsNothing.IsNt(Importo_Residuo) = False Then
                        ' AddNew reuses the same recordset. Here DataPagamento falls back to
                        ' DataEmissione, unlike the new-row branch above, which falls back to
                        ' DataPagato.
                        rrcd1.AddNew()
                        rrcd1.Fields("idFornitore").Value = Id_Cliente
                        rrcd1.Fields("NrRate").Value = NrRate.Text
                        rrcd1.Fields("iddata").Value = DataPagato.Text
                        If IsNothing.IsNt(DataScadenza.Text) = False Then
                            rrcd1.Fields("DataPagamento").Value = DataScadenza.Text
                        Else
                            rrcd1.Fields("DataPagamento").Value = DataEmissione.Text
                        End If
                        rrcd1.Fields("IDPagamento").Value = C_Pagamento
                        rrcd1.Fields("RataNr").Value = RataNr.Text
                        rrcd1.Fields("Note").Value = Descrizione.Text

                        If IsNothing.IsNt(rrcd1.Fields("Note").Value) Then
                            rrcd1.Fields("Note").Value = "Saldo fattura"
                        End If

                        ' Rounded to two decimals because the subtraction is done in Double.
                        rrcd1.Fields("ImportoPagamento").Value = Math.Round(Importo_Residuo, 2)
                        rrcd1.Fields("ImportoPagato").Value = 0
                        rrcd1.Fields("idDebito").Value = C_Debito
                        ' idtransazione 0 leaves the residual unpaid and keeps it visible through
                        ' the grid query's idtransazione = 0 condition.
                        rrcd1.Fields("idtransazione").Value = 0
                        rrcd1.Fields("NumeroFattura").Value = NumeroFattura
                        rrcd1.Update()

                    End If
                End If
            End If
        End If
        rrcd1.Close()
        On Error Resume Next
        ' When a debt id is known, every row of that debt gets nrrate set to the current count of
        ' its rows, so a split raises the count. Example: a debt with 2 installments that was
        ' split once now has 3 rows, and all three get nrrate 3.
        If IsNothing.IsNt(C_Debito) = False Then
            sql = " select"
            sql = sql & vbCrLf & " count(IdDebito) as NumeroRate"
            sql = sql & vbCrLf & " from " & NomeTabella
            sql = sql & vbCrLf & " GROUP BY IdDebito"
            ' HAVING on idDebito limits the grouped count to this one debt.
            sql = sql + vbCrLf + " Having (((idDebito) =  " & C_Debito & "))"
            rrcd0.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            rrcd0.MoveFirst()
            NrRate.Text = rrcd0.Fields("NumeroRate").Value
            sql = "Update " & NomeTabella & " set nrrate = " & Format(NrRate.Text) & " where idDebito = " & C_Debito
            EseguiSqlComm(sql)
            rrcd0.Close()
        End If
        ' Fields are cleared and the view reloaded only after the write, because
        ' Visualizza_movimento recomputes totals and grid from the database.
        Azzera()
        Visualizza_movimento()
    End Sub
    ''' <summary>
    ''' Resets the edit area for the next entry. Both dates default to the payment date, the
    ''' installment fields to "1" and the amounts to 0,00. The row and debt ids set by Visualizza
    ''' are cleared so a later save does not reuse them.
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
    ''' After confirmation, undoes every assignment made for this transaction and reloads the grid.
    ''' </summary>
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click

        On Error Resume Next
        ' These five texts are set just before the MsgBox(S_Ask) prompt.
        ITA = "Azzero i pagamenti caricati adesso?"
        ENG = "Reset payments ?"
        ESP = "Reset pagos ?"
        POR = "Reset pagamentos ?"
        FRA = "Reset paiements ?"

        If MsgBox(S_Ask, MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.Yes Then
            ' Rows linked to this transaction with IdDebito 0 or null, the free-standing rows
            ' Salvataggio adds, are deleted outright. The parentheses keep the transaction
            ' condition on both alternatives.
            sql = "delete from  " & NomeTabella
            sql = sql & vbCrLf & " where (idTransazione = " & Id_Transizione
            sql = sql & vbCrLf & " and  IdDebito = 0)"
            sql = sql & vbCrLf & " or (idTransazione = " & Id_Transizione
            sql = sql & vbCrLf & " and  IdDebito is null)"
            EseguiSqlComm(sql)

            ' Installment rows are unlinked instead: paid amount 0, idTransazione 0, no payment
            ' date. Rows split earlier stay split, and only their paid part is cleared: a 400/400
            ' row becomes 400/0 beside its 600/0 residual.
            sql = "update " & NomeTabella & " set ImportoPagato = 0,"
            sql = sql & vbCrLf & " idTransazione = 0,  datapagato = null"
            sql = sql & vbCrLf & " where idTransazione = " & Id_Transizione
            EseguiSqlComm(sql)

            rrcd8.MoveFirst()
            Ridimensiona()
            ' Form totals are zeroed before Visualizza_movimento recomputes them.
            Totale_Pagamento = 0
            Totale_Registrato = 0
            Rata_Pagato = 0
            Rata_Precedente = 0
            Importo_Adesso = 0
            Importo_Residuo = 0

            Visualizza_movimento()

            ' Same grid query as Ridimensiona. It selects supplier rows with a non-null
            ' ImportoPagamento and a nonzero Saldo, or supplier rows linked to no transaction or
            ' to this one. AND binds tighter than OR, so these are two alternatives, each
            ' restricted to Id_Cliente.
            sql = "SELECT    "
            sql = sql & NomeTabella & ".ID,   "
            sql = sql & NomeTabella & ".IdDebito,  "
            sql = sql & NomeTabella & ".IdFornitore,  "
            sql = sql & vbCrLf & " contatti.NomeSocietà,"
            sql = sql & NomeTabella & ".NRrate,  "
            sql = sql & NomeTabella & ".RataNr,  "
            sql = sql & NomeTabella & ".IdData,  "
            sql = sql & NomeTabella & ".DataPagamento AS Scadenza,"
            sql = sql & NomeTabella & ".DataPagato AS Pagato,"
            sql = sql & NomeTabella & ".ImportoPagamento ,  "
            sql = sql & NomeTabella & ".ImportoPagato, "
            sql = sql + vbCrLf + " (" & NomeTabella & ".ImportoPagamento - " & NomeTabella & ".importoPagato) As Saldo, "
            sql = sql & NomeTabella & ".IdPagamento,"
            sql = sql & NomeTabella & ".idtransazione, "
            sql = sql + vbCrLf + " " & NomeTabellaTotali & ".Descrizione,"
            sql = sql & NomeTabella & ".note"
            sql = sql & vbCrLf & " FROM  " & NomeTabella

            ' The left join keeps installments with no debt record, whose Descrizione is then
            ' null; the inner join drops rows whose supplier has no contatti record.
            sql = sql & vbCrLf & " left JOIN " & NomeTabellaTotali & " ON " & NomeTabella & ".iddebito = " & NomeTabellaTotali & ".IdDebito "
            sql = sql + vbCrLf + " INNER JOIN contatti ON " & NomeTabella & ".IdFornitore = contatti.IdContatto "

            sql = sql & vbCrLf & " where "
            sql = sql & NomeTabella & ".idFornitore = " & Id_Cliente
            sql = sql & vbCrLf & " and "
            sql = sql + vbCrLf + " Not " & NomeTabella & ".ImportoPagamento" + " Is Null"
            sql = sql & vbCrLf & " and "
            sql = sql + vbCrLf + " (" & NomeTabella & ".ImportoPagamento - " & NomeTabella & ".importoPagato) <>0 "
            ' this is for adesso 
            sql = sql & vbCrLf & " or "
            sql = sql & NomeTabella & ".idFornitore = " & Id_Cliente
            sql = sql & vbCrLf & " and "
            sql = sql + vbCrLf + "  (" & NomeTabella & ".idtransazione =0"
            sql = sql + vbCrLf + "  or " & NomeTabella & ".idtransazione =" & Id_Transizione & ")"
            sql = sql & vbCrLf & " ORDER BY "
            sql = sql & NomeTabella & ".DataPagamento," & NomeTabella & ".DataPagato," & NomeTabella & ".IdData,  " & NomeTabella & ".RataNr  "

            Apri_Cs()

            ' A new DataTable is filled on each load, and the grid is rebound through a new
            ' BindingSource.
            Scadenze = New DataTable
            Command02 = cs.CreateCommand
            Command02.CommandText = sql
            StringaExportDataGrid2 = Command02.CommandText
            Scadenze.Clear()
            Scadenze.Load(Command02.ExecuteReader())
            Command02.Dispose()
            DataGrid2.InitializeLifetimeService()

            Dim bSource = New BindingSource(Scadenze, Nothing)
            DataGrid2.ReadOnly = False

            DataGrid2.DataSource = bSource
            ' Each header is wrapped in a DataGridViewAutoFilterColumnHeaderCell built from the
            ' old one, and a 10.2-pixel font is applied.
            If DataGrid2.DataSource IsNot Nothing Then
                For Each c As DataGridViewColumn In DataGrid2.Columns
                    c.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(c.HeaderCell)
                    c.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2!, GraphicsUnit.Pixel)
                Next c
            End If
            DataGrid2.RowTemplate.Height = 19
            cs.Close()
            ' The grid is writable only while it is being rebound, then locked again.
            DataGrid2.ReadOnly = True


            ' When IsNothing.IsNt flags the row count, the position is saved and the grid is
            ' loaded again, this time ordered by IdData first.
            If IsNothing.IsNt(DataGrid2.Rows.Count) = True Then

                On Error Resume Next
                PosStart2 = DataGrid2.FirstDisplayedScrollingRowIndex
                PosDgv2 = 0
                PosDgv2 = DataGrid2.CurrentRow.Index

                sql = "SELECT    "
                sql = sql & NomeTabella & ".ID,   "
                sql = sql & NomeTabella & ".IdDebito,  "
                sql = sql & NomeTabella & ".IdFornitore,  "
                sql = sql & vbCrLf & " contatti.NomeSocietà,"
                sql = sql & NomeTabella & ".NRrate,  "
                sql = sql & NomeTabella & ".RataNr,  "

                sql = sql & NomeTabella & ".IdData,  "
                sql = sql & NomeTabella & ".DataPagamento AS Scadenza,"
                sql = sql & NomeTabella & ".DataPagato AS Pagato,"
                sql = sql & NomeTabella & ".ImportoPagamento ,  "
                sql = sql & NomeTabella & ".ImportoPagato, "
                sql = sql + vbCrLf + " (" & NomeTabella & ".ImportoPagamento - " & NomeTabella & ".importoPagato) As Saldo, "
                sql = sql & NomeTabella & ".IdPagamento,"
                sql = sql & NomeTabella & ".idtransazione, "
                sql = sql + vbCrLf + " " & NomeTabellaTotali & ".Descrizione,"
                sql = sql & NomeTabella & ".note"
                sql = sql & vbCrLf & " FROM  " & NomeTabella

                sql = sql & vbCrLf & " left JOIN " & NomeTabellaTotali & " ON " & NomeTabella & ".iddebito = " & NomeTabellaTotali & ".IdDebito "
                sql = sql + vbCrLf + " INNER JOIN contatti ON " & NomeTabella & ".IdFornitore = contatti.IdContatto "
                sql = sql & vbCrLf & " where "
                sql = sql & NomeTabella & ".idFornitore = " & Id_Cliente
                sql = sql & vbCrLf & " and "
                sql = sql + vbCrLf + " Not " & NomeTabella & ".ImportoPagamento" + " Is Null"
                sql = sql & vbCrLf & " and "
                sql = sql + vbCrLf + " (" & NomeTabella & ".ImportoPagamento - " & NomeTabella & ".importoPagato) <>0 "
                ' this is for adesso 
                sql = sql & vbCrLf & " or "
                sql = sql & NomeTabella & ".idFornitore = " & Id_Cliente
                sql = sql & vbCrLf & " and "
                sql = sql + vbCrLf + "  (" & NomeTabella & ".idtransazione =0"
                sql = sql + vbCrLf + "  or " & NomeTabella & ".idtransazione =" & Id_Transizione & ")"
                sql = sql & vbCrLf & " ORDER BY "
                sql = sql & NomeTabella & ".IdData,  " & NomeTabella & ".DataPagamento ,"
                sql = sql & NomeTabella & ".DataPagato," & NomeTabella & ".RataNr  "

                Apri_Cs()

                Scadenze = New DataTable
                Command02 = cs.CreateCommand
                Command02.CommandText = sql
                StringaExportDataGrid2 = Command02.CommandText
                Scadenze.Clear()
                Scadenze.Load(Command02.ExecuteReader())
                Command02.Dispose()
                DataGrid2.InitializeLifetimeService()
                bSource = New BindingSource(Scadenze, Nothing)
                DataGrid2.ReadOnly = False
                DataGrid2.DataSource = bSource
                If DataGrid2.DataSource IsNot Nothing Then
                    For Each c As DataGridViewColumn In DataGrid2.Columns
                        c.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(c.HeaderCell)
                        c.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2!, GraphicsUnit.Pixel)
                    Next c
                End If
                DataGrid2.RowTemplate.Height = 19
                cs.Close()
                DataGrid2.ReadOnly = True


            End If

        End If

        ' Ridimensiona reloads once more and applies the column layout and scroll restore, which
        ' the loads above do not.
        Ridimensiona()

    End Sub
 
 
    ''' <summary>
    ''' Guards against a missing client, total, payment date or transaction id, then calls
    ''' Registra_Pagamento once per partitadoppia row of the transaction and closes the form.
    ''' </summary>
    Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click


        If IsNothing.IsNt(Id_Cliente) = True Then
            Exit Sub
        End If

        If IsNothing.IsNt(Me.TotalePagamento.Text) = True Then
            Exit Sub
        End If

        If IsNothing.IsNt(DataPagato.Text) = True Then
            Exit Sub
        End If

        If IsNothing.IsNt(Id_Transizione) = True Then
            Exit Sub
        End If

        ' ScadenziarioYN is set to False before registration starts.
        ScadenziarioYN = False

        Dim AperturaSottoconto As Boolean
        sql = "SELECT  * from partitadoppia"
        sql = sql & vbCrLf & " where idtransazione = " & Id_Transizione

        rcTemp.Open(sql, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)
        If rcTemp.EOF = False Then
            ' On each pass the same globals are set again to the same values (ImportoDebito from
            ' the total, the two payment table names) before Registra_Pagamento is called with
            ' AperturaSottoconto False.
            While Not rcTemp.EOF
                ImportoDebito = TotalePagamento.Text
                NomeTabellaRate = "FornitoriPagamenti"
                TabRate = "FornitoriRatePagamenti"
                AperturaSottoconto = False
                Registra_Pagamento(AperturaSottoconto)
                rcTemp.MoveNext()

            End While
        End If
        ' If the transaction has no partitadoppia rows, nothing is registered but the form still
        ' closes.
        rcTemp.Close()
        Me.Close()

    End Sub
    ''' <summary>
    ''' Reloads the transaction header, the totals and the grid.
    ''' </summary>
    Private Sub DataGrid1_Click()
        Visualizza_movimento()
    End Sub
    ''' <summary>
    ''' Scroll and row positions are saved before Visualizza so Ridimensiona can restore them. The
    ''' extra Calcola_totali call refreshes the totals and returns focus to the amount box after
    ''' Visualizza has filled the fields.
    ''' </summary>
    Private Sub DataGrid2_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataGrid2.DoubleClick

        On Error Resume Next
        If IsNothing.IsNt(DataGrid2.Rows.Count) = True Then
            Exit Sub
        End If


        PosStart2 = DataGrid2.FirstDisplayedScrollingRowIndex
        PosDgv2 = 0
        PosDgv2 = DataGrid2.CurrentRow.Index
        Visualizza()
        Calcola_totali()
    End Sub
    ''' <summary>
    ''' Reads the transaction header from partitadoppia, then refreshes the totals and the grid.
    ''' </summary>
    Private Sub Visualizza_movimento()


        N_riga = 0
        On Error Resume Next


        'rintraccio i dati del cliente.
        DataCombo1.Text = RagioneSociale(Id_Cliente)
        ' This reads the box's old content; Calcola_totali later replaces Totale_Pagamento with
        ' the value reloaded below.
        Totale_Pagamento = FormatNumber(TotalePagamento.Text, 2)
        Dim rst = New ADODB.Recordset()
        rst.Open("select * from partitadoppia where idtransazione= " & Id_Transizione, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If rst.EOF = False Then
            DataEmissione.Text = rst.Fields("dataTransazione").Value
            ' The transaction total is eurodepositi minus europrelievi. Example: 1.500 deposited
            ' and 0 withdrawn shows 1.500,00.
            TotalePagamento.Text = FormatNumber(rst.Fields("eurodepositi").Value - rst.Fields("europrelievi").Value, 2)
            Descrizione.Text = rst.Fields("Description").Value
            ' The supplier name is read again from contatti, replacing the RagioneSociale value
            ' set above.
            DataCombo1.Text = CaricaValore("contatti", "nomesocietà", "idcontatto", Id_Cliente)
        End If
        rst.Close()
        rst = Nothing
        ' Calcola_totali reads TotalePagamento, so it runs only after the transaction has been
        ' read.
        Calcola_totali()


        Ridimensiona()

    End Sub
    ''' <summary>
    ''' Prepares the form: clears free-standing rows linked to this transaction, resets the totals,
    ''' sets the table names and loads the view.
    ''' </summary>
    Private Sub FrmScadenziarioManualeFornitore_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error Resume Next
        ' NomeTabella must be set before the cleanup statement that concatenates it.
        NomeTabella = "fornitoripagamenti"
        ' Uses the same IdDebito 0-or-null rule as Command1, so on opening only installment rows
        ' remain linked to the transaction.
        sql = "delete from  " & NomeTabella
        sql = sql & vbCrLf & " where (idTransazione = " & Id_Transizione
        sql = sql & vbCrLf & " and  IdDebito = 0)"
        sql = sql & vbCrLf & " or (idTransazione = " & Id_Transizione
        sql = sql & vbCrLf & " and  IdDebito is null)"
        EseguiSqlComm(sql)
        Totale_Pagamento = 0
        Totale_Registrato = 0
        Rata_Pagato = 0
        Rata_Precedente = 0
        Importo_Adesso = 0
        Importo_Residuo = 0


        NomeTabella = "fornitoripagamenti"
        ' NomeTabellaTotali is needed from this point on by the grid query that
        ' Visualizza_movimento reaches through Ridimensiona.
        NomeTabellaTotali = "fornitoridebiti"
        Visualizza_movimento()

    End Sub
    ''' <summary>
    ''' Loads DataGrid2 with the supplier's open or currently linked installments, lays out the
    ''' columns by position, and restores the saved scroll position.
    ''' </summary>
    Private Sub Ridimensiona()
        On Error Resume Next

        sql = "SELECT    "
        sql = sql & NomeTabella & ".ID,   "
        sql = sql & NomeTabella & ".IdDebito,  "
        sql = sql & NomeTabella & ".IdFornitore,  "
        sql = sql & vbCrLf & " contatti.NomeSocietà,"
        sql = sql & NomeTabella & ".NRrate,  "
        sql = sql & NomeTabella & ".RataNr,  "
        sql = sql & NomeTabella & ".IdData,  "
        sql = sql & NomeTabella & ".DataPagamento AS Scadenza,"
        sql = sql & NomeTabella & ".DataPagato AS Pagato,"
        sql = sql & NomeTabella & ".ImportoPagamento ,  "
        sql = sql & NomeTabella & ".ImportoPagato, "
        sql = sql + vbCrLf + " (" & NomeTabella & ".ImportoPagamento - " & NomeTabella & ".importoPagato) As Saldo, "
        sql = sql & NomeTabella & ".IdPagamento,"
        sql = sql & NomeTabella & ".idtransazione, "
        sql = sql + vbCrLf + " " & NomeTabellaTotali & ".Descrizione,"
        sql = sql & NomeTabella & ".note"
        sql = sql & vbCrLf & " FROM  " & NomeTabella

        sql = sql & vbCrLf & " left JOIN " & NomeTabellaTotali & " ON " & NomeTabella & ".iddebito = " & NomeTabellaTotali & ".IdDebito "
        sql = sql + vbCrLf + " INNER JOIN contatti ON " & NomeTabella & ".IdFornitore = contatti.IdContatto "

        sql = sql & vbCrLf & " where "
        sql = sql & NomeTabella & ".idFornitore = " & Id_Cliente
        sql = sql & vbCrLf & " and "
        sql = sql + vbCrLf + " Not " & NomeTabella & ".ImportoPagamento" + " Is Null"
        sql = sql & vbCrLf & " and "
        sql = sql + vbCrLf + " (" & NomeTabella & ".ImportoPagamento - " & NomeTabella & ".importoPagato) <>0 "
        ' this is for adesso 
        sql = sql & vbCrLf & " or "
        sql = sql & NomeTabella & ".idFornitore = " & Id_Cliente
        sql = sql & vbCrLf & " and "
        sql = sql + vbCrLf + "  (" & NomeTabella & ".idtransazione =0"
        sql = sql + vbCrLf + "  or " & NomeTabella & ".idtransazione =" & Id_Transizione & ")"
        sql = sql & vbCrLf & " ORDER BY "
        sql = sql & NomeTabella & ".DataPagamento," & NomeTabella & ".DataPagato," & NomeTabella & ".IdData,  " & NomeTabella & ".RataNr  "

        Apri_Cs()

        Scadenze = New DataTable
        Command02 = cs.CreateCommand
        Command02.CommandText = sql
        StringaExportDataGrid2 = Command02.CommandText
        Scadenze.Clear()
        Scadenze.Load(Command02.ExecuteReader())
        Command02.Dispose()
        DataGrid2.InitializeLifetimeService()

        Dim bSource = New BindingSource(Scadenze, Nothing)
        DataGrid2.ReadOnly = False
        DataGrid2.DataSource = bSource
        If DataGrid2.DataSource IsNot Nothing Then
            For Each c As DataGridViewColumn In DataGrid2.Columns
                c.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(c.HeaderCell)
                c.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2!, GraphicsUnit.Pixel)
            Next c
        End If
        DataGrid2.RowTemplate.Height = 19
        cs.Close()
        DataGrid2.ReadOnly = True


        ' When IsNothing.IsNt flags the row count, the position is saved and the grid is loaded
        ' again, ordered by IdData first.
        If IsNothing.IsNt(DataGrid2.Rows.Count) = True Then

            On Error Resume Next
            PosStart2 = DataGrid2.FirstDisplayedScrollingRowIndex
            PosDgv2 = 0
            PosDgv2 = DataGrid2.CurrentRow.Index

            sql = "SELECT    "
            sql = sql & NomeTabella & ".ID,   "
            sql = sql & NomeTabella & ".IdDebito,  "
            sql = sql & NomeTabella & ".IdFornitore,  "
            sql = sql & vbCrLf & " contatti.NomeSocietà,"
            sql = sql & NomeTabella & ".NRrate,  "
            sql = sql & NomeTabella & ".RataNr,  "
            sql = sql & NomeTabella & ".IdData,  "
            sql = sql & NomeTabella & ".DataPagamento AS Scadenza,"
            sql = sql & NomeTabella & ".DataPagato AS Pagato,"
            sql = sql & NomeTabella & ".ImportoPagamento ,  "
            sql = sql & NomeTabella & ".ImportoPagato, "
            sql = sql + vbCrLf + " (" & NomeTabella & ".ImportoPagamento - " & NomeTabella & ".importoPagato) As Saldo, "
            sql = sql & NomeTabella & ".IdPagamento,"
            sql = sql & NomeTabella & ".idtransazione, "
            sql = sql + vbCrLf + " " & NomeTabellaTotali & ".Descrizione,"
            sql = sql & NomeTabella & ".note"
            sql = sql & vbCrLf & " FROM  " & NomeTabella

            sql = sql & vbCrLf & " left JOIN " & NomeTabellaTotali & " ON " & NomeTabella & ".iddebito = " & NomeTabellaTotali & ".IdDebito "
            sql = sql + vbCrLf + " INNER JOIN contatti ON " & NomeTabella & ".IdFornitore = contatti.IdContatto "
            sql = sql & vbCrLf & " where "
            sql = sql & NomeTabella & ".idFornitore = " & Id_Cliente
            sql = sql & vbCrLf & " and "
            sql = sql + vbCrLf + " Not " & NomeTabella & ".ImportoPagamento" + " Is Null"
            sql = sql & vbCrLf & " and "
            sql = sql + vbCrLf + " (" & NomeTabella & ".ImportoPagamento - " & NomeTabella & ".importoPagato) <>0 "
            ' this is for adesso 
            sql = sql & vbCrLf & " or "
            sql = sql & NomeTabella & ".idFornitore = " & Id_Cliente
            sql = sql & vbCrLf & " and "
            sql = sql + vbCrLf + "  (" & NomeTabella & ".idtransazione =0"
            sql = sql + vbCrLf + "  or " & NomeTabella & ".idtransazione =" & Id_Transizione & ")"
            sql = sql & vbCrLf & " ORDER BY "
            sql = sql & NomeTabella & ".IdData,  " & NomeTabella & ".DataPagamento ,"
            sql = sql & NomeTabella & ".DataPagato," & NomeTabella & ".RataNr  "

            Apri_Cs()

            Scadenze = New DataTable
            Command02 = cs.CreateCommand
            Command02.CommandText = sql
            StringaExportDataGrid2 = Command02.CommandText
            Scadenze.Clear()
            Scadenze.Load(Command02.ExecuteReader())
            Command02.Dispose()
            DataGrid2.InitializeLifetimeService()

            bSource = New BindingSource(Scadenze, Nothing)
            DataGrid2.ReadOnly = False
            DataGrid2.DataSource = bSource
            If DataGrid2.DataSource IsNot Nothing Then
                For Each c As DataGridViewColumn In DataGrid2.Columns
                    c.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(c.HeaderCell)
                    c.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2!, GraphicsUnit.Pixel)
                Next c
            End If
            DataGrid2.RowTemplate.Height = 19
            cs.Close()
            DataGrid2.ReadOnly = True


        End If


        ' Columns are addressed by position, so indexes 0 to 15 must follow the SELECT list (ID,
        ' IdDebito, IdFornitore, NomeSocietà, NRrate, RataNr, IdData, Scadenza, Pagato,
        ' ImportoPagamento, ImportoPagato, Saldo, IdPagamento, idtransazione, Descrizione, note).
        ' Adding or moving a selected column shifts every header and width after it.
        With DataGrid2
            For VariabiliComuni.i = 1 To .Columns.Count - 1
                .Columns(VariabiliComuni.i).ReadOnly = True
            Next VariabiliComuni.i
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
            ' Ids, supplier data and the installment count are hidden; the user sees installment
            ' number, dates, amounts and the two descriptions.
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
        ' Amounts are shown with thousands separators and four decimals, although Salvataggio
        ' stores two-decimal values.
        DataGrid2.Columns(9).DefaultCellStyle.Format = "#,##0.0000"
        DataGrid2.Columns(10).DefaultCellStyle.Format = "#,##0.0000"
        DataGrid2.Columns(11).DefaultCellStyle.Format = "#,##0.0000"
        On Error Resume Next
        ' The saved scroll position is restored and the first, top and previously current rows are
        ' deselected, so no row shows as highlighted after the reload.
        If IsNothing.IsNt(PosDgv2) = False Then
            DataGrid2.FirstDisplayedScrollingRowIndex = PosStart2
            DataGrid2.Rows(DataGrid2.FirstDisplayedScrollingRowIndex).Selected = False
            DataGrid2.Rows(0).Selected = False
            DataGrid2.Rows(PosDgv2).Selected = False
        End If

    End Sub
    ''' <summary>
    ''' Copies the current grid row into the edit fields and proposes an amount to pay on it.
    ''' </summary>
    Private Sub Visualizza()

        ' This check runs before On Error Resume Next; a row without an id leaves the fields
        ' untouched.
        If IsNothing.IsNt(DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("id").Value) = True Then
            Exit Sub
        End If
        On Error Resume Next
        ' Storing the id makes the next Salvataggio update this row. Calcola_totali runs next so
        ' the residue reflects the database.
        C_Pagamento = DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("id").Value
        Calcola_totali()
        ' An empty residue is shown as the literal "0,00".
        If IsNothing.IsNt(ResiduoPagato.Text) = True Then
            ResiduoPagato.Text = "0,00"
        End If

        ' The proposed amount is the smaller of the row's Saldo and the unassigned residue.
        ' Example: Saldo 600 with residue 500 proposes 500; Saldo 300 proposes 300.
        If IsNothing.IsNt(DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("saldo").Value) = False Then
            If DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("saldo").Value > (CDbl(ResiduoPagato.Text) + 0) Then
                ImportoRataPagato.Text = FormatNumber(ResiduoPagato.Text, 2)
            Else
                ImportoRataPagato.Text = FormatNumber(DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("saldo").Value, 2)
            End If
        End If

        ' C_Debito is what Salvataggio uses afterwards to recount NrRate for this debt; rows
        ' without a debt give 0.
        If IsNothing.IsNt(DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("idDebito").Value) = False Then
            C_Debito = DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("idDebito").Value
        Else
            C_Debito = 0
        End If

        ' iddata becomes the payment date and scadenza the due date, both in short date format.
        If IsNothing.IsNt(DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("iddata").Value) = False Then
            DataPagato.Text = FormatDateTime(DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("iddata").Value, DateFormat.ShortDate)
        End If
        If IsNothing.IsNt(DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("scadenza").Value) = False Then
            DataScadenza.Text = FormatDateTime(DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("scadenza").Value, DateFormat.ShortDate)
        End If
        If IsNothing.IsNt(DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("RataNr").Value) = False Then
            RataNr.Text = DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("RataNr").Value
        End If
        If IsNothing.IsNt(DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("NrRate").Value) = False Then
            NrRate.Text = DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("NrRate").Value
        End If
        ' ImportoRata shows the row's full remaining balance, while ImportoRataPagato keeps the
        ' proposed amount.
        If IsNothing.IsNt(DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("saldo").Value) = False Then
            ImportoRata.Text = FormatNumber(DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("saldo").Value, 2)
        End If

    End Sub
    ''' <summary>
    ''' Releases the shared recordsets through Close_rrcd and shows FrmScadenziarioManuale again.
    ''' </summary>
    Private Sub FrmScadenziarioManualeFornitore_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Close_rrcd()
        My.Forms.FrmScadenziarioManuale.Visible = True
    End Sub
    Private Sub ImportoRataPagato_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ImportoRataPagato.Enter

        On Error Resume Next

        ' With no residue text, the form closes instead of taking input.
        If IsNothing.IsNt(ResiduoPagato.Text) = True Then
            Me.Close()
            Exit Sub
        End If

        ' Totale_Registrato is taken from the displayed figure.
        Totale_Registrato = CDbl(TotaleRegistrato.Text) + 0
        If IsNothing.IsNt(ImportoRataPagato.Text) = True Then
            ' An empty amount is prefilled with the whole unassigned residue.
            ImportoRataPagato.Text = FormatNumber(ResiduoPagato.Text, 2)
        End If

        If IsNothing.IsNt(RataNr.Text) Then
            RataNr.Text = "1"
        End If
        If IsNothing.IsNt(NrRate.Text) Then
            NrRate.Text = "1"
        End If
        With ImportoRataPagato
            .Select(0, Len(.Text))
        End With
    End Sub
    Private Sub ImportoRataPagato_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles ImportoRataPagato.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        ' Enter (13) or Tab (9) commits the amount; other keys pass through unchanged.
        If KeyAscii = 13 Or KeyAscii = 9 Then
            If IsNothing.IsNt(ImportoRataPagato.Text) = False Then
                ' The text is copied into ImportoConVirgola, passed to ControllaVirgola, and the
                ' result is formatted back into the box before saving.
                ImportoConVirgola = ImportoRataPagato.Text

                ControllaVirgola(ImportoConVirgola)

                ImportoRataPagato.Text = FormatNumber(ImportoConVirgola, 2)

                Salvataggio()
                On Error Resume Next
                ' After the save, the grid and totals are refreshed and focus returns for the next
                ' amount.
                Ridimensiona()
                Calcola_totali()
                ImportoRataPagato.Focus()
            Else
                ' Committing an empty box only resets it to 0,00 and saves nothing.
                ImportoRataPagato.Text = FormatNumber(0, 2)
                ImportoRataPagato.Focus()
            End If
            ' Both boxes hold FormatNumber text with two decimals, so the form closes once the
            ' recorded sum equals the transaction total, for example 1.500,00 against 1.500,00.
            If TotalePagamento.Text = TotaleRegistrato.Text Then
                Me.Close()
            End If
        End If
        ' The key is written back unchanged; only a key code of 0 would be marked handled.
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If

    End Sub
    ''' <summary>
    ''' F12 sets the row template height back to 19 pixels, which applies to rows created after the
    ''' change.
    ''' </summary>
    Private Sub DataGrid2_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DataGrid2.KeyUp
        On Error Resume Next
        If DataGrid2 Is Nothing Then Exit Sub
        If (eventArgs.KeyCode = System.Windows.Forms.Keys.F12) Then
            DataGrid2.RowTemplate.Height = 19
        Else

        End If


    End Sub

End Class
