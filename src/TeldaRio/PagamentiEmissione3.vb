' Supplier payments are prepared, selected, posted and exported as fixed-width bank transfer
' records. On load, open supplier instalments are copied into a per-machine staging table and
' locked with bloccata = 1. The grid then lists unpresented rows from FornitoriEmettiPagamenti,
' and the S, N, Z and X keys toggle their Emetti flag. Emissione groups the flagged rows by
' supplier and due date into payments, writes the header, payment records and trailer through
' AggiungiPagamento, and posts ledger entries to PartitaDoppia. Much of the state passes between
' methods through module fields and shared recordsets (rrcd0, rrcd1, rrcd20), so the call order
' matters.
Imports System.Math
Partial Friend Class PagamentiEmissione3
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Grid data source, rebuilt on every Ridimensiona call; its columns are read-only, so all
    ''' changes go through SQL updates keyed on IdNum.
    ''' </summary>
    Public WithEvents Elenco As New System.Data.DataTable
    Private Command01 As New SqlClient.SqlCommand
	''' <summary>
	''' Index of the current grid row, and below it the first visible row; the grid handlers save
	''' both before a reload so Ridimensiona can restore the selection and scroll position.
	''' </summary>
	Private PosDgv1 As Integer
	Private PosStart1 As Integer
	''' <summary>
	''' Holds the text of the last query used to fill the grid.
	''' </summary>
	Private StringaExportDataGrid1 As String

	Private C_Stato As Double
	Private valida As Boolean
    Private rcd As New ADODB.Recordset
    Private dirSelected As String
	''' <summary>
	''' Running payment number loaded from tabellariba row id 2, incremented once per payment and
	''' written back at the end of Emissione, so numbering carries on across runs.
	''' </summary>
	Dim NumeroPagamento As Double
    ''' <summary>
    ''' Sequence of the payment within the current file, restarted at 0 by Emissione; it becomes
    ''' R10B, the key repeated in every record of that payment.
    ''' </summary>
    Dim NumeroPagamentoDistinta As Double

    ''' <summary>
    ''' Progress bar accumulator PP and per-record step P, shared by every loop that drives
    ''' ProgressBar1.
    ''' </summary>
    Dim PP As Decimal
    Dim P As Decimal

    Dim NumeroPagamentoInizio As Double
    Dim NumeroDistinta As Double
    ''' <summary>
    ''' List of invoices in the current payment, built as "number del date - " for each detail row;
    ''' CaricaTI50 uses it and it is stored in NFatture.
    ''' </summary>
    Dim NumeroFattura As String
    ''' <summary>
    ''' Count of payments written to the file; CaricaTIEF uses it for the trailer totals.
    ''' </summary>
    Dim QuantePagamento As Double

    ''' <summary>
    ''' Own bank account, ABI and CAB codes, set by CaricaTIRB before any payment record is built.
    ''' </summary>
    Dim ccorrente As String
    Dim CodAbi As String
    Dim CodCab As String

    Dim CodiceSia As String

    Dim idCliente As String
    Dim DataComodo As Date

    ''' <summary>
    ''' Transaction number passed to AggiornaProgressivoPrimaNota and stamped on detail rows,
    ''' distinta rows and every ledger entry of one emission.
    ''' </summary>
    Dim iii As Double

    Dim StringaFattura As String

    ''' <summary>
    ''' Company name captured by CaricaTI20 and truncated to 20 characters in record 60.
    ''' </summary>
    Dim Firma As String
    Dim StringaDistinta As String


    Private Sub Command1_Click()
		

    End Sub

    ''' <summary>
    ''' Confirms a distinta in two passes: unselected rows are released and removed, then the
    ''' remaining rows get the presentation and value dates before the report is printed and the
    ''' form closes.
    ''' </summary>
    Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click

        If IsNt(Id_banca) Then Exit Sub
        If IsNt(ImportoEmissione.Text) Then Exit Sub
        If ImportoEmissione.Text < 0 Then Exit Sub
        If Not IsDate(Data.Text) Then Data.Focus() : Exit Sub
        If IsNt(Data.Text) Then Data.Focus() : Exit Sub
        If Not IsDate(DataValuta.Text) Then DataValuta.Focus() : Exit Sub
        If IsNt(DataValuta.Text) Then DataValuta.Focus() : Exit Sub
        ' First pass covers only rows of distinta Id_Distinta with emetti = 0.
        rrcd1.Open("select * from " _
                            & "FornitoriEmettiPagamenti" & _
                            " where " _
                            & "emetti = 0 and " _
                            & "numerodistinta=" & Id_Distinta _
                            , cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        ProgressBar1.Visible = True
        ' MoveLast then MoveFirst brackets the RecordCount read, so the loop starts again from the
        ' first record; P is the progress step per record.
        If Not rrcd1.EOF Then
            rrcd1.MoveLast()
            PP = 0
            P = 0
            P = (ProgressBar1.Maximum() / rrcd1.RecordCount)
            rrcd1.MoveFirst()
        End If
        Do While Not rrcd1.EOF
            ' Clears the lock that CaricaImporti set, so the instalment can be picked up again
            ' later.
            sql = "update fornitoripagamenti set bloccata =0 where id = " & rrcd1!IdScadenziario
            EseguiSqlComm(sql)

            ' Removes only the current staging row (affect-current); MoveNext then advances past
            ' it.
            rrcd1.Delete(1)
            ' Wraps the bar instead of overflowing it: with Maximum 100 and 4 records P is 25,
            ' giving 25, 50, 75, 100, and a fifth step would reset PP to 0 before adding.
            If (PP + P) > ProgressBar1.Maximum Then PP = 0
            PP = PP + P
            ProgressBar1.Value = PP
            rrcd1.MoveNext()
        Loop
        rrcd1.Close()
        ProgressBar1.Visible = False


        ' Second pass takes every row still in the distinta, now only the selected ones, and
        ' stamps the dates typed on the form.
        rrcd1.Open("select * from " _
                             & "FornitoriEmettiPagamenti" & _
                             " where " _
                             & "numerodistinta=" & Id_Distinta _
                             , cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        ProgressBar1.Visible = True
        If Not rrcd1.EOF Then
            rrcd1.MoveLast()
            PP = 0
            P = 0
            P = (ProgressBar1.Maximum() / rrcd1.RecordCount)
            rrcd1.MoveFirst()
        End If
        Do While Not rrcd1.EOF
            rrcd1!Datapresentazione = Data.Text
            rrcd1!DataValuta = DataValuta.Text
            rrcd1.Update()
            If (PP + P) > ProgressBar1.Maximum Then PP = 0
            PP = PP + P
            ProgressBar1.Value = PP
            rrcd1.MoveNext()
        Loop
        rrcd1.Close()
        ' From here on, errors from the reload, the total or the report are ignored so the form
        ' still closes.
        On Error Resume Next
        On Error Resume Next
        Ridimensiona()
        CalcolaTotale()
        ' Runs after the dates are saved, because StampaDistinta filters on DataPresentazione
        ' equal to Data.
        StampaDistinta()


        Me.Close()


    End Sub
    ''' <summary>
    ''' Builds one bank payment per supplier and due date from the rows flagged emetti = 1, writes
    ''' the file records and distinta rows, and posts the ledger entries. It then updates the
    ''' schedules and saves the payment counter.
    ''' </summary>
    Private Sub Emissione()

        If IsNt(dirSelected) Then Exit Sub
        If IsNt(ImportoEmissione.Text) Then Exit Sub
        If IsNt(Id_banca) Then Exit Sub
        TotaleDistinta.Text = 0
        NumeroPagamento = 0
        QuantePagamento = 0


        NumeroPagamentoDistinta = 0
        DataComodo = DateSerial(Year(Data.Text), Month(Data.Text), DateAndTime.Day(Data.Text) + 1)

        ' Grouping example: two flagged rows for one supplier due on the same day, worth 100 and
        ' 50.25, become a single payment of 150.25 with conta 2 and the highest invoice number.
        sql = "SELECT     "
        sql += vbCrLf & " IdFornitore AS IdFornitore, "
        sql += vbCrLf & " DataScadenza AS DataScadenza, "
        sql += vbCrLf & " CAST(SUM(ImportoPagamento)  AS decimal(18, 2)) AS ImportoPagamento, "
        sql += vbCrLf & " MAX(NumeroFattura) AS NumeroFattura, "
        sql += vbCrLf & " MAX(DataEmissione) AS DataEmissione, "
        sql += vbCrLf & " MAX(DataFattura) AS DataFattura, "
        sql += vbCrLf & " COUNT(IdFornitore) AS conta"
        sql += vbCrLf & " From "
        sql += vbCrLf & " FornitoriEmettiPagamenti"
        sql += vbCrLf & " WHERE     "
        sql += vbCrLf & " (emetti =1) "
        sql += vbCrLf & " GROUP BY "
        sql += vbCrLf & " IdFornitore, "
        sql += vbCrLf & " DataScadenza"
        sql += vbCrLf & " having "
        ' Groups whose net total is zero or negative, for instance credit notes that outweigh
        ' invoices, never become payments.
        sql += vbCrLf & " SUM(ImportoPagamento)  > 0"
        sql += vbCrLf & " order by "
        sql += vbCrLf & " DataScadenza,  "
        sql += vbCrLf & " idfornitore  "
        rrcd1.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        ' With nothing flagged, the user is told and all shared recordsets are closed before
        ' leaving.
        If rrcd1.EOF Then MsgBox(S_NoRcd) : Close_rrcd() : Exit Sub

        ' The transaction number and the file header must exist before the loop; CaricaTIRB opens
        ' and closes rrcd0 before rrcd0 is reopened below.
        AggiornaProgressivoPrimaNota(iii)
        CaricaTIRB()


        sql = "select * from datiazienda"
        rrcd20.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        CodiceSia = rrcd20!CodiceSia
        rrcd20.Close()



        ' Row id 2 of tabellariba stores the last payment number used.
        sql = "select * from tabellariba where  id = 2"

        rrcd0.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        NumeroPagamento = rrcd0!Valore

        ' First number this run will assign, since each payment increments the counter before use.
        NumeroPagamentoInizio = NumeroPagamento + 1

        NumeroPagamentoDistinta = 0
        rrcd0.Close()
        ' Opened as a whole table so AddNew can append one distinta row per payment.
        rrcd2.Open("Pagamentodistinte", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        Do While Not rrcd1.EOF

            ' Extra guard on the grouped amount; zero or negative groups are skipped without using
            ' a payment number.
            If rrcd1!ImportoPagamento < 0 Or rrcd1!ImportoPagamento = 0 Then
            Else
                NumeroPagamento = NumeroPagamento + 1

                NumeroPagamentoDistinta = NumeroPagamentoDistinta + 1


                ' Supplier id right-aligned in 12 characters, later written into R10Q.
                idCliente = RSet(rrcd1!idFornitore, 12)

                ' rrcd0 now holds the supplier contact; CaricaTI10, 17, 30 and 40 read bank data,
                ' name and address from it, and it stays open until Aggiorna has run.
                sql = "select * from contatti where idcontatto = " & rrcd1!idFornitore

                rrcd0.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

                ' Detail rows behind this group: same supplier and due date, still selected and
                ' not yet presented.
                sql = "select * from " _
                            & vbCrLf & " FornitoriEmettiPagamenti Where"

                sql = sql & vbCrLf & " idFornitore = " & rrcd1!idFornitore
                sql = sql & vbCrLf & " and" & _
                            vbCrLf & " DataScadenza = " & StringaData(rrcd1!DataScadenza)
                sql = sql & vbCrLf & " and " _
                            & vbCrLf & " Presentata =0 "

                sql = sql & vbCrLf & " and " _
                        & vbCrLf & " emetti =1 "

                rrcd20.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                NumeroFattura = ""
                Do While Not rrcd20.EOF

                    With rrcd20

                        .Fields!NumeroPagamento = NumeroPagamento


                        ' This disables error trapping for the rest of the procedure, so later
                        ' failures do not stop the loop.
                        On Error Resume Next

                        .Fields!Abi = rrcd0!Abi
                        .Fields!Cab = rrcd0!Cab
                        .Fields!Banca = rrcd0!Banca
                        .Fields!presentata = True
                        .Fields!Datapresentazione = Today
                        .Fields!IdBanca = Id_banca
                        .Fields!NumeroPagamento = NumeroPagamento
                        .Fields!idtransazione = iii
                        ' Each detail row appends "number del date - ", so two invoices give two
                        ' such segments; CaricaTI50 trims the trailing separator.
                        NumeroFattura = NumeroFattura & .Fields!NumeroFattura & " del " & .Fields!DataFattura & " - "
                    End With
                    rrcd20.MoveNext()
                Loop

                rrcd20.Close()

                ' Eight records per payment, in this order: 10, 16, 17, 20, 30, 40, 50, 70.
                ' CaricaTIEF relies on that count.
                CaricaTI10()
                CaricaTi16()
                CaricaTi17()
                CaricaTI20()
                CaricaTI30()
                CaricaTI40()
                CaricaTI50()
                CaricaTI70()


                ' One distinta row per payment, combining own bank data, group totals and the
                ' supplier bank taken from rrcd0.
                With rrcd2
                    .AddNew()
                    .Fields!NumeroDistinta = NumeroDistinta
                    .Fields!DataDistinta = Today
                    .Fields!MioABI = CodAbi
                    .Fields!MioCAB = CodCab
                    .Fields!MioCCorrente = ccorrente
                    .Fields!CodiceSia = CodiceSia
                    .Fields!NumeroPagamento = NumeroPagamento
                    .Fields!idFornitore = rrcd1!idFornitore
                    .Fields!NumeroFattura = rrcd1!NumeroFattura
                    .Fields!DataFattura = rrcd1!DataFattura
                    .Fields!DataScadenza = rrcd1!DataScadenza
                    ' Rounded to cents, the same value used for the file amount and the ledger
                    ' entry.
                    .Fields!ImportoPagamento = Round(rrcd1!ImportoPagamento, 2)
                    .Fields!Abi = rrcd0!Abi
                    .Fields!Cab = rrcd0!Cab
                    .Fields!ccorrente = rrcd0!ccorrente
                    .Fields!Banca = rrcd0!Banca
                    .Fields!idBancaSbf = Id_banca
                    .Fields!numerotransazione = iii
                    .Fields!NFatture = NumeroFattura
                    .Update()
                    QuantePagamento = QuantePagamento + 1


                End With

                ' Aggiorna reads the current rrcd1 group, so it must run before MoveNext.
                Aggiorna()

                rrcd0.Close()


                ' Running file total kept in the text box; CaricaTIEF and AggiornaTotale read it
                ' after the loop.
                TotaleDistinta.Text = CDbl(TotaleDistinta.Text) + Round(rrcd1!ImportoPagamento, 2)


            End If


            rrcd1.MoveNext()

        Loop
        ' The trailer and the bank-side ledger entry need the final count and total, so they come
        ' after the loop.
        CaricaTIEF()
        AggiornaTotale()
        Close_rrcd()

        ' Updates the schedules for everything posted under transaction iii.
        AggiornaScadenziari(iii, Id_sedeglobale, False)


        ' Saves the last number used, so the next run continues from NumeroPagamento + 1.
        sql = "select * from tabellariba where id = 2"

        rrcd0.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)


        rrcd0!Valore = NumeroPagamento

        rrcd0.Update()

        rrcd0.Close()

    End Sub
	''' <summary>
	''' Adds one PartitaDoppia entry crediting the bank account Id_banca with the whole distinta
	''' total under transaction iii. It is the counterpart of the per-payment withdrawals posted by
	''' Aggiorna.
	''' </summary>
	Private Sub AggiornaTotale()
        On Error Resume Next


        sql1 = "Select * from PartitaDoppia"
        rrcd4.Open(sql1, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        rrcd4.AddNew()
        rrcd4!dataTransazione = Today
        rrcd4!DataReport = Today
        rrcd4!Description = "Presentata distinta Ri.Ba. "

        rrcd4!eurodepositi = TotaleDistinta.Text
        rrcd4!europrelievi = 0


        rrcd4!idContatto = 0

        rrcd4!idconto = Id_banca

        rrcd4!numerotransazione = iii
        rrcd4!IdSede = Id_sedeglobale
        rrcd4!DValuta = 0
        rrcd4!AValuta = 0

        ' When IdValuta equals 1001, the euro amounts are copied into the importo columns;
        ' otherwise those columns keep what the new row holds.
        If rrcd4!IdValuta = 1001 Then
            rrcd4!importodepositi = rrcd4!eurodepositi
            rrcd4!importoprelievi = rrcd4!europrelievi
        Else
        End If

        ' Multiplying by zero leaves both fields at zero whatever the amounts are.
        rrcd4!DValuta = rrcd4!importodepositi * 0
        rrcd4!AValuta = rrcd4!importoprelievi * 0

        ' Cn_rcd1Update saves the new row; errors are suppressed by On Error Resume Next.
        Cn_rcd1Update(rrcd4)

        rrcd4.Close()


    End Sub

    ''' <summary>
    ''' Posts a withdrawal for the current payment group to the supplier's ledger account, which is
    ''' looked up through the contact's tipoanagrafica.
    ''' </summary>
    Private Sub Aggiorna()
        On Error Resume Next
        ' Posting stops here, with a message, when ControllaDate rejects today's date.
        If Not ControllaDate(Today) Then
            MsgBox(S_WrongDate, MsgBoxStyle.Critical) : Exit Sub
        End If
        ' The supplier's account is IDConto of its tipoanagrafica, reached through
        ' contatti.IdTipoAnagrafica.
        sql = "SELECT " _
                        & vbCrLf & " tipoanagrafica.IdTipoAnagrafica," _
                        & vbCrLf & " tipoanagrafica.TipoAnagrafe, " _
                        & vbCrLf & " tipoanagrafica.IDConto, " _
                        & vbCrLf & " tipoanagrafica.IdGruppo, " _
                        & vbCrLf & " contatti.IdContatto " _
                        & vbCrLf & " FROM " _
                        & vbCrLf & " contatti " _
                        & vbCrLf & " INNER JOIN tipoanagrafica " _
                        & vbCrLf & " ON contatti.IdTipoAnagrafica = tipoanagrafica.IdTipoAnagrafica"
        sql = sql & vbCrLf & " where " _
                         & "idcontatto = " & rrcd1!idFornitore
        rrcd21.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        Dim tappa As Double
        tappa = rrcd21!idconto
        rrcd21.Close()
        sql1 = "Select * from PartitaDoppia"
        rrcd4.Open(sql1, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        rrcd4.AddNew()
        rrcd4!dataTransazione = Today
        rrcd4!DataReport = Today
        ' The description carries the group's due date.
        rrcd4!Description = "Pagamento Scad " & rrcd1!DataScadenza
        rrcd4!idsede = Id_sedeglobale

        rrcd4!eurodepositi = 0
        rrcd4!europrelievi = Round(rrcd1!ImportoPagamento, 2)
        rrcd4!idContatto = rrcd1!idFornitore

        rrcd4!idconto = tappa


        ' DataReport is reassigned to the due date, so the entry is reported on the due date while
        ' dataTransazione stays today.
        rrcd4!DataReport = rrcd1!DataScadenza
        rrcd4!numerotransazione = iii
        rrcd4!IdSede = Id_sedeglobale
        rrcd4!DValuta = 0
        rrcd4!AValuta = 0

        If rrcd4!IdValuta = 1001 Then
            rrcd4!importodepositi = rrcd4!eurodepositi
            rrcd4!importoprelievi = rrcd4!europrelievi
        Else
        End If


        rrcd4!DValuta = rrcd4!importodepositi * 0
        rrcd4!AValuta = rrcd4!importoprelievi * 0


        Cn_rcd1Update(rrcd4)

        rrcd4.Close()

    End Sub

    ''' <summary>
    ''' Cancel path: releases the lock on every unselected staging row and closes the form; the rows
    ''' stay in the table.
    ''' </summary>
    Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
        rrcd1.Open("select * from " _
                          & "FornitoriEmettiPagamenti" & _
                          "  where emetti = 0" _
                          , cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        ProgressBar1.Visible = True
        If Not rrcd1.EOF Then
            rrcd1.MoveLast()
            PP = 0
            P = 0
            P = (ProgressBar1.Maximum() / rrcd1.RecordCount)
            rrcd1.MoveFirst()
        End If
        Do While Not rrcd1.EOF
            sql = "update fornitoripagamenti set bloccata =0 where id = " & rrcd1!IdScadenziario
            EseguiSqlComm(sql)
            If (PP + P) > ProgressBar1.Maximum Then PP = 0
            PP = PP + P
            ProgressBar1.Value = PP
            rrcd1.MoveNext()
        Loop
        rrcd1.Close()
        ProgressBar1.Visible = False
        Me.Close()
    End Sub
    ''' <summary>
    ''' Sums ImportoPagamento of all rows with Emetti = 1 and shows it with two decimals.
    ''' </summary>
    Private Sub CalcolaTotale()
        sql = "SELECT     "

        sql += vbCrLf & " Sum(FornitoriEmettiPagamenti.ImportoPagamento) as ImportoDistinta"
        sql += vbCrLf & " FROM         "
        sql += vbCrLf & " FornitoriEmettiPagamenti"
        sql += vbCrLf & " Where  FornitoriEmettiPagamenti.Emetti = 1"
        Dim totale As Decimal
        totale = 0
        rrcd0.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        Do While Not rrcd0.EOF
            With rrcd0
                On Error Resume Next
                ' If no row is flagged, SUM returns NULL; the failing addition is skipped by On
                ' Error Resume Next and the total stays 0.
                totale += .Fields("ImportoDistinta").Value

            End With
            rrcd0.MoveNext()


        Loop

        rrcd0.Close()

        ' FormatNumber with 2 decimals, for example 1234.5 is shown as 1,234.50.
        TotaleDistinta.Text = FormatNumber(totale, 2)


    End Sub

    ''' <summary>
    ''' Only records the current and first visible row; the cursor is changed and reset with no work
    ''' in between.
    ''' </summary>
    Private Sub DataGrid1_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataGrid1.DoubleClick
        If IsNt(DataGrid1.Rows.Count) Then Exit Sub
        On Error Resume Next
        PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
        PosDgv1 = DataGrid1.CurrentRow.Index
        If Not IsNt(DataGrid1.Item(0, DataGrid1.CurrentRow.Index).Value) Then
            Me.Cursor = System.Windows.Forms.Cursors.AppStarting

            Me.Cursor = System.Windows.Forms.Cursors.Default
        End If
    End Sub
    ''' <summary>
    ''' Keyboard commands on the grid. F12 clears the column filters, S and N flag or unflag the
    ''' current row, and Z and X flag or unflag every row. Each change reloads the grid and the
    ''' total.
    ''' </summary>
    Private Sub DataGrid1_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DataGrid1.KeyUp

        On Error Resume Next

        If DataGrid1 Is Nothing Then Exit Sub


        PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
        PosDgv1 = DataGrid1.CurrentRow.Index


        ' RemoveFilter clears all auto-filter header selections; the row height is reset to the
        ' value Ridimensiona uses.
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F12 Then Call DataGridViewAutoFilterColumnHeaderCell.RemoveFilter(DataGrid1) : Me.DataGrid1.RowTemplate.Height = 19 : Exit Sub

        If IsNt(DataGrid1.Rows.Count) Then Exit Sub
        On Error Resume Next
        PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
        PosDgv1 = DataGrid1.CurrentRow.Index


        ' The row is identified by the hidden IdNum column, not by its position, so sorting or
        ' filtering does not change which database row is updated.
        If eventArgs.KeyCode = System.Windows.Forms.Keys.S Then
            On Error Resume Next
            If PosDgv1 < 0 Then Exit Sub

            sql = "update FornitoriEmettiPagamenti set emetti = 1 where IdNum = " & DataGrid1.Rows.Item(DataGrid1.CurrentRow.Index).Cells("IdNum").Value
            EseguiSqlComm(sql)
            On Error Resume Next
            Ridimensiona()

            CalcolaTotale()
        End If

        If eventArgs.KeyCode = System.Windows.Forms.Keys.N Then

            On Error Resume Next
            sql = "update FornitoriEmettiPagamenti set emetti = 0 where IdNum = " & DataGrid1.Rows.Item(DataGrid1.CurrentRow.Index).Cells("IdNum").Value
            EseguiSqlComm(sql)
            On Error Resume Next

            Ridimensiona()
            On Error Resume Next
            CalcolaTotale()
        End If

        ' No WHERE clause: every row in the table is flagged, including rows hidden by a grid
        ' filter.
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Z Then

            On Error Resume Next
            sql = "update FornitoriEmettiPagamenti set emetti = 1 "
            EseguiSqlComm(sql)
            On Error Resume Next
            On Error Resume Next
            Ridimensiona()
            CalcolaTotale()
        End If

        If eventArgs.KeyCode = System.Windows.Forms.Keys.X Then

            On Error Resume Next
            sql = "update FornitoriEmettiPagamenti set emetti = 0 "
            EseguiSqlComm(sql)
            On Error Resume Next
            Ridimensiona()
            On Error Resume Next
            CalcolaTotale()

        End If



    End Sub
    ''' <summary>
    ''' Stages open supplier instalments into a table named after NomePc and locks each copied
    ''' source row with bloccata = 1. Other sessions filtering on an unlocked state skip it until it
    ''' is released.
    ''' </summary>
    Private Sub CaricaImporti()


        On Error Resume Next
        ' If the table already exists, the CREATE error is swallowed by On Error Resume Next and
        ' the next statement empties it.
        sql = " CREATE TABLE FornitoriPreparaPagamenti" & NomePc
        sql += vbCrLf & " ("
        sql += vbCrLf & " IdNum int NOT NULL identity(1,1),"
        sql += vbCrLf & " IdScadenziario int NULL,"
        sql += vbCrLf & " Iddebito int NULL,"
        sql += vbCrLf & " idTransazione int NULL,"
        sql += vbCrLf & " IdFornitore int NULL,"
        sql += vbCrLf & " IdProgetto int NULL,"
        sql += vbCrLf & " NumeroFattura nvarchar(50) NULL,"
        sql += vbCrLf & " DataFattura smalldatetime NULL,"
        sql += vbCrLf & " DataEmissione smalldatetime NULL,"
        sql += vbCrLf & " DataPresentazione smalldatetime NULL,"
        sql += vbCrLf & " DataScadenza smalldatetime NULL,"
        sql += vbCrLf & " ImportoPagamento money NULL,"
        sql += vbCrLf & " ImportoRitenuta money NULL,"
        sql += vbCrLf & " IDBanca int NULL,"
        sql += vbCrLf & " Pagato bit NULL,"
        sql += vbCrLf & " Presentata bit NULL,"
        sql += vbCrLf & " Note ntext NULL,"
        sql += vbCrLf & " NumeroPagamento int NULL,"
        sql += vbCrLf & " Abi nvarchar(5) NULL,"
        sql += vbCrLf & " Cab nvarchar(5) NULL,"
        sql += vbCrLf & " CCorrente nvarchar(12) NULL,"
        sql += vbCrLf & " Cin nvarchar(1) NULL,"
        sql += vbCrLf & " Iban char(27) NULL,"
        sql += vbCrLf & " Intestatario  nvarchar(50) NULL,"
        sql += vbCrLf & " Emetti  Bit Not Null"
        sql += vbCrLf & " )"
        EseguiSqlComm(sql)

        sql = " delete from  FornitoriPreparaPagamenti" & NomePc
        EseguiSqlComm(sql)


        ' A NULL ImportoPagato would make the Saldo subtraction NULL, so it is zeroed first.
        EseguiSqlComm("update fornitoripagamenti set importopagato =0 where importopagato is null")

        sql = "SELECT     "

        sql += vbCrLf & " FornitoriPagamenti.ID,"
        sql += vbCrLf & " FornitoriPagamenti.IdFornitore,"
        sql += vbCrLf & " FornitoriPagamenti.IdData,"
        sql += vbCrLf & " FornitoriPagamenti.DataPagamento,"
        sql += vbCrLf & " FornitoriPagamenti.ImportoPagamento, "
        sql += vbCrLf & " FornitoriPagamenti.ImportoPagato,"
        sql += vbCrLf & " FornitoriPagamenti.ImportoPagamento - FornitoriPagamenti.ImportoPagato AS Saldo,"
        sql += vbCrLf & " FornitoriPagamenti.IDPagamento, "
        sql += vbCrLf & " FornitoriPagamenti.IDBanca,"
        sql += vbCrLf & " FornitoriPagamenti.Pagato, "
        sql += vbCrLf & " FornitoriPagamenti.DataPagato, "
        sql += vbCrLf & " FornitoriPagamenti.IdProgetto, "
        sql += vbCrLf & " FornitoriPagamenti.idTransazione,"
        sql += vbCrLf & " FornitoriPagamenti.idsede, "
        sql += vbCrLf & " FornitoriPagamenti.numerofattura, "
        sql += vbCrLf & " FornitoriPagamenti.IdDebito, "
        sql += vbCrLf & " contatti.cin, "
        sql += vbCrLf & " contatti.Iban, "
        sql += vbCrLf & " contatti.Bic, "
        sql += vbCrLf & " contatti.Banca,"
        sql += vbCrLf & " contatti.Intestatario , "
        sql += vbCrLf & " contatti.Abi, "
        sql += vbCrLf & " contatti.Cab, "
        sql += vbCrLf & " contatti.CCorrente"
        sql += vbCrLf & " FROM         "
        sql += vbCrLf & " FornitoriPagamenti"
        sql += vbCrLf & "  INNER JOIN contatti ON FornitoriPagamenti.IdFornitore = contatti.IdContatto"
        sql += vbCrLf & " WHERE     "
        ' Only unlocked instalments with a nonzero balance are taken.
        sql += vbCrLf & " (FornitoriPagamenti.Bloccata IS NULL OR  FornitoriPagamenti.Bloccata = 0) "
        sql += vbCrLf & " AND NOT FornitoriPagamenti.ImportoPagamento - FornitoriPagamenti.ImportoPagato = 0"
        Dim Datacalcolo As Date
        ' DateSerial adds one day with month and year rollover, and the strict "<" then includes
        ' the whole selected day; for example, the last day of a month becomes the first of the
        ' next.
        Datacalcolo = DateSerial(Year(PagamentiEmissione.Data.Text), Month(PagamentiEmissione.Data.Text), DateAndTime.Day(PagamentiEmissione.Data.Text) + 1)
        sql += vbCrLf & " and " & "FornitoriPagamenti.datapagamento" & " < " & StringaData(Datacalcolo)

        ' From here errors show their message and Resume Next continues with the following
        ' statement, so one bad row does not stop the load.
        On Error GoTo Errore
        rrcd0.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)


        ProgressBar1.Visible = True
        If Not rrcd0.EOF Then
            rrcd0.MoveLast()
            PP = 0
            P = 0
            P = (ProgressBar1.Maximum() / rrcd0.RecordCount)
            rrcd0.MoveFirst()
        End If
        With rrcd1
            ' Opened by table name for AddNew; rrcd1 is reused later by the grid confirmation
            ' code.
            rrcd1.Open("FornitoriPreparaPagamenti" & NomePc, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            Do While Not rrcd0.EOF
                .AddNew()


                .Fields("IdScadenziario").Value = rrcd0!id
                .Fields("idDebito").Value = rrcd0!idDebito
                .Fields("idFornitore").Value = rrcd0!idFornitore
                .Fields("NumeroFattura").Value = rrcd0!NumeroFattura
                .Fields("DataFattura").Value = rrcd0!iddata
                .Fields("DataEmissione").Value = PagamentiEmissione.Data.Text
                .Fields("Datapresentazione").Value = PagamentiEmissione.Data.Text
                .Fields("DataScadenza").Value = rrcd0!DataPagamento
                .Fields("ImportoRitenuta").Value = 0
                ' Amount due is the remaining balance minus a withholding that is fixed at 0 here.
                .Fields("ImportoPagamento").Value = rrcd0!saldo - .Fields("ImportoRitenuta").Value
                .Fields("IdBanca").Value = Id_banca
                .Fields("idtransazione").Value = rrcd0!idtransazione
                .Fields("pagato").Value = 0
                .Fields("presentata").Value = 0
                .Fields("NumeroPagamento").Value = 0
                .Fields("Abi").Value = rrcd0!Abi
                .Fields("Cab").Value = rrcd0!Cab
                .Fields("ccorrente").Value = rrcd0!ccorrente
                .Fields("Cin").Value = rrcd0!Cin
                .Fields("IBAN").Value = rrcd0!IBAN
                .Fields("Intestatario").Value = rrcd0!Intestatario
                .Fields("emetti").Value = 0

                .Update()
                ' Locks the source instalment right after its copy is saved; Command2 and Command4
                ' set it back to 0.
                sql = "update fornitoripagamenti set bloccata = 1 where id = " & rrcd0!id
                EseguiSqlComm(sql)
                If (PP + P) > ProgressBar1.Maximum Then PP = 0
                PP = PP + P
                ProgressBar1.Value = PP

                rrcd0.MoveNext()

            Loop
            .Close()

        End With
        Close_rrcd()

        ProgressBar1.Visible = False
        Exit Sub
Errore:
        MsgBox(Err.Description)
        Resume Next


    End Sub

    ''' <summary>
    ''' Builds a view of the distinta rows presented on the form date and opens the Access report
    ''' DistintaPagamentiStampa on it in preview.
    ''' </summary>
    Private Sub StampaDistinta()



        sql = " SELECT "
        sql += vbCrLf & " *"
        sql += vbCrLf & " FROM         "
        sql += vbCrLf & " FornitoriEmettiPagamenti "
        sql += vbCrLf & " where "
        sql += vbCrLf & " NumeroDistinta = " & NumeroDistinta
        sql += vbCrLf & " and"
        sql += vbCrLf & " DataPresentazione = " & StringaData(CDate(Data.Text))
        On Error Resume Next
        ' The view is dropped and recreated each time because its filter values are embedded in
        ' the SQL text; the drop error on first use is ignored.
        EseguiSqlComm("drop view Estrazionepagamentidistinta ")
        On Error Resume Next
        EseguiSqlComm("create view [Estrazionepagamentidistinta] as (" _
                        & sql & ")")
        ' Refreshes the linked tables before the report opens.
        RefreshLinks()
        Me.Cursor = Cursors.AppStarting

        AccessReport(Percorso_db, "DistintaPagamentiStampa", Microsoft.Office.Interop.Access.AcView.acViewPreview)

        Me.Cursor = Cursors.Default


    End Sub

    ''' <summary>
    ''' Closes the shared recordsets, then calls Back_Form; errors are ignored so closing cannot
    ''' fail.
    ''' </summary>
    Private Sub PagamentiEmissione3_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        On Error Resume Next
        Close_rrcd()

        Back_Form()
    End Sub
	

	''' <summary>
	''' Reloads the grid with rows not yet presented, adds filterable headers, fixes column layout
	''' by position, and restores the saved selection.
	''' </summary>
	Private Sub Ridimensiona()

        On Error Resume Next

        sql = "SELECT     "
        sql += vbCrLf & " TOP 100 PERCENT "
        sql += vbCrLf & " contatti.NomeSocietà, "
        sql += vbCrLf & " FornitoriEmettiPagamenti.NumeroFattura, "
        sql += vbCrLf & " FornitoriEmettiPagamenti.DataFattura, "
        sql += vbCrLf & " FornitoriEmettiPagamenti.DataScadenza, "
        sql += vbCrLf & " FornitoriEmettiPagamenti.ImportoPagamento , "
        sql += vbCrLf & " FornitoriEmettiPagamenti.Emetti,"
        sql += vbCrLf & " FornitoriEmettiPagamenti.IdNum"
        sql += vbCrLf & " FROM         "
        sql += vbCrLf & " contatti "
        sql += vbCrLf & " INNER JOIN"
        sql += vbCrLf & " FornitoriEmettiPagamenti ON contatti.IdContatto = FornitoriEmettiPagamenti.IdFornitore"
        ' A row is listed when it has no presentation date or is not marked presented.
        sql += vbCrLf & " Where (FornitoriEmettiPagamenti.DataPresentazione Is Null) or FornitoriEmettiPagamenti.presentata =0 "
        sql += vbCrLf & " ORDER BY "
        sql += vbCrLf & " FornitoriEmettiPagamenti.NumeroFattura, "
        sql += vbCrLf & " FornitoriEmettiPagamenti.DataFattura, "
        sql += vbCrLf & " FornitoriEmettiPagamenti.DataScadenza"


        ' Apri_Cs opens cs; it is closed once the reader has filled Elenco.
        Apri_Cs()
        Elenco = New DataTable


        Command01 = cs.CreateCommand()
        'imposta il testo dei comandi
        Command01.CommandText = sql

        ' Keeps the query text of the grid.
        StringaExportDataGrid1 = Command01.CommandText

        'carica tabella
        Elenco.Clear()
        Elenco.Load(Command01.ExecuteReader)
        Command01.Dispose()
        DataGrid1.InitializeLifetimeService()


        ' Binding through a BindingSource is what lets the auto-filter header cells filter the
        ' view.
        Dim mBindingSource As New BindingSource(Elenco, Nothing)
        DataGrid1.ReadOnly = False
        DataGrid1.DataSource() = mBindingSource

        '*************inizializza filtro dati su datagrid**************
        Dim column As DataGridViewColumn
        Dim enumerator As System.Collections.IEnumerator = Nothing
        ' Each header cell is wrapped in a DataGridViewAutoFilterColumnHeaderCell, and the
        ' enumerator is disposed when it supports IDisposable.
        If (DataGrid1.DataSource() IsNot Nothing) Then
            enumerator = DataGrid1.Columns.GetEnumerator()
            Do While enumerator.MoveNext()
                column = DirectCast(enumerator.Current, DataGridViewColumn)
                column.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(column.HeaderCell)
                column.DefaultCellStyle.Font() = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, GraphicsUnit.Pixel)
            Loop
            If (TypeOf enumerator Is System.IDisposable) Then
                DirectCast(enumerator, System.IDisposable).Dispose()
            End If
        End If
        '****************************************fine inizializza filtro dati su datagrid**************************************
        Me.DataGrid1.RowTemplate.Height = 19

        cs.Close()

        DataGrid1.ReadOnly = True

        On Error Resume Next

        On Error Resume Next

        ' Every column is made read-only, so the grid never edits data in place.
        For i = 0 To DataGrid1.Columns.Count - 1
            DataGrid1.Columns.Item(i).ReadOnly = True

        Next

        ' Column indexes follow the SELECT order: 0 company name, 1 invoice, 2 invoice date, 3 due
        ' date, 4 amount, 5 Emetti, 6 IdNum.
        DataGrid1.Columns(0).Visible = True
        DataGrid1.Columns(0).HeaderText = "Nome "
        DataGrid1.Columns(0).Width = 480

      
        For i = 4 To 4
            DataGrid1.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            DataGrid1.Columns(i).Width = 110
            DataGrid1.Columns(i).DefaultCellStyle.Format = "#,##0.00"
        Next

        ' This loop runs after the amount formatting, so column 4 ends up 120 wide rather than
        ' 110.
        For i = 1 To 4
            DataGrid1.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            DataGrid1.Columns(i).Width = 120
            DataGrid1.Columns(i).Visible = True
        Next
        DataGrid1.Columns(1).HeaderText = "N.Fatt."
        DataGrid1.Columns(2).HeaderText = "Data F."
        DataGrid1.Columns(3).HeaderText = "Scadenza"
        DataGrid1.Columns(4).HeaderText = "Importo"
        DataGrid1.Columns(5).HeaderText = "Emetti"
        DataGrid1.Columns(5).Width = 70
        ' IdNum is hidden, but the S and N keys still read it by name.
        DataGrid1.Columns(6).Visible = False

        On Error Resume Next
        DataGrid1.Rows(0).Selected = False
        ' Scrolls back to the saved first row and reselects the saved current row; an index past
        ' the new row count raises an error that is ignored.
        If Not IsNt(PosDgv1) Then
            DataGrid1.FirstDisplayedScrollingRowIndex = PosStart1
            DataGrid1.Rows(DataGrid1.FirstDisplayedScrollingRowIndex).Selected = False
            DataGrid1.Rows(0).Selected = False
            DataGrid1.Rows(PosDgv1).Selected = 1
        End If


    End Sub
    ''' <summary>
    ''' Builds record 10 of the current payment from the group in rrcd1, the supplier contact in
    ''' rrcd0 and the own bank codes set by CaricaTIRB.
    ''' </summary>
    Private Sub CaricaTI10()

        TPG10.Filler3 = " "
        TPG10.R10A = "10"

        TPG10.R10B = "000000"
        ' Sequence within the file, for example the third payment gives "0000003"; records 16 to
        ' 70 copy this value.
        TPG10.R10B = Format(NumeroPagamentoDistinta, "0000000")
        ' Reuses the creation date already placed in the header.
        TPG10.R10C = TPGPG.RRBD
        TPG10.R10D = Space(6)
        ' Due date as two-digit day, two-digit month and the last two digits of the year.
        TPG10.R10E = Format(DateAndTime.Day(rrcd1!DataScadenza), "00") & Format(Month(rrcd1!DataScadenza), "00") & Strings.Right(Format(Year(rrcd1!DataScadenza), "0000"), 2)
        TPG10.R10F = "48000"


        On Error Resume Next
        Dim Importo As Decimal
        Dim StringaImporto As String
        ' Amount in cents: 1234.5 rounds to 1234.50, times 100 gives 123450, then passed through a
        ' 13-digit zero pattern.
        Importo = Int(Round(rrcd1!ImportoPagamento, 2) * 100)
        StringaImporto = Importo
        TPG10.R10G = Format(StringaImporto, "0000000000000")
        TPG10.R10H = "-"

        TPG10.R10I = Format(CodAbi, "00000")
        TPG10.R10L = Format(CodCab, "00000")
        TPG10.R10M = Format(ccorrente, "000000000000")
        TPG10.R10N = Format(rrcd0!Abi, "00000")
        TPG10.R10O = Format(rrcd0!Cab, "00000")

        TPG10.R10P = Space(12)

        TPG10.R10V = CodiceSia
        TPG10.R10U = "0"
        ' R10U is "4" when a SIA code is present, otherwise "0".
        If Not IsNt(CodiceSia) Then TPG10.R10U = "4"

        TPG10.R10Q = Format(idCliente, "0000000000000000")

        TPG10.R10S = Space(6)
        TPG10.R10R = "E"
        ' AggiungiPagamento receives the name of the record just filled.
        AggiungiPagamento("TPG10R")

    End Sub
    ''' <summary>
    ''' Record 16 carries the IBAN of the paying bank contact Id_banca.
    ''' </summary>
    Private Sub CaricaTi16()
        TPG16.R16A = ""        '                ' 1  codice record
        TPG16.R16B = "16"        '                ' 2-3    identificativo record 16 nel continuativo IT
        TPG16.R16C = RSet(TPG10.R10B, Len(TPG16.R16C))

        sql = "select * from contatti where idcontatto = " & Id_banca
        rcd.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        ' Finally closes rcd even if reading the IBAN fails, so the next payment can reopen it.
        Try
            TPG16.R16E = rcd!IBAN
        Finally
            rcd.Close()
        End Try
        TPG16.R16L = Space(83)
        AggiungiPagamento("TPG16R")

    End Sub
    ''' <summary>
    ''' Record 17 carries the supplier's IBAN from the contact held in rrcd0.
    ''' </summary>
    Private Sub CaricaTi17()
        TPG17.R17A = ""        '                ' 1  codice record
        TPG17.R17B = "17"        '                ' 2-3    identificativo record 17 nel continuativo IT
        TPG17.R17C = RSet(TPG10.R10B, Len(TPG17.R17C))

        TPG17.R17E = rrcd0!IBAN
        TPG17.R17K = Space(83)

        AggiungiPagamento("TPG17R")

    End Sub
 

    ''' <summary>
    ''' Record 20 describes the paying company from datiazienda: name, street, city and tax code,
    ''' each cut to 30 characters.
    ''' </summary>
    Private Sub CaricaTI20()
        On Error Resume Next
        TPG20.R20A = ""
        TPG20.R20B = "20"
        TPG20.R20C = RSet(TPG10.R10B, Len(TPG20.R20C))
        TPG20.R20D = Space(30)
        TPG20.R20E = Space(30)
        TPG20.R20F = Space(30)


        sql = "select * from datiazienda"
        rrcd20.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        ' The SIA code is read again here, so it stays current for later records.
        CodiceSia = rrcd20!CodiceSia

        TPG20.R20D = Mid(rrcd20!nome, 1, 30)
        TPG20.R20E = Mid(rrcd20!nome, 31, 60)
        ' Full company name kept for record 60.
        Firma = rrcd20!nome
        TPG20.R20E = Mid(rrcd20!Via, 1, 30)
        TPG20.R20F = Mid(rrcd20!città, 1, 30)
        TPG20.R20G = Mid(rrcd20!Codicefiscale, 1, 30)


        rrcd20.Close()

        TPG20.R20H = Space(4)

        AggiungiPagamento("TPG20R")

    End Sub

    ''' <summary>
    ''' Record 30 holds the supplier name split into two 30-character lines, plus its tax
    ''' identifier.
    ''' </summary>
    Private Sub CaricaTI30()
        TPG30.R30A = " "
        TPG30.R30B = "30"
        TPG30.R30C = RSet(TPG10.R10B, Len(TPG30.R30C))
        TPG30.R30D = Space(30)
        TPG30.R30E = Space(30)
        TPG30.R30F = Space(30)

        TPG30.R30D = Mid(rrcd0!nomesocietà, 1, 30)
        TPG30.R30E = Mid(rrcd0!nomesocietà, 31, 30)

        TPG30.R30G = Space(16)
        ' Uses the tax code when present, otherwise the VAT number.
        If Not IsNt(rrcd0!Codicefiscale) Then
            TPG30.R30G = rrcd0!Codicefiscale
        Else
            TPG30.R30G = rrcd0!PartitaIva
        End If

        TPG30.R30H = Space(4)

        AggiungiPagamento("TPG30R")


    End Sub
    ''' <summary>
    ''' Record 40 holds the supplier address, postal code and city, cut to the field widths.
    ''' </summary>
    Private Sub CaricaTI40()

        On Error Resume Next
        TPG40.Filler8 = " "
        TPG40.R40A = "40"
        TPG40.R40B = RSet(TPG10.R10B, Len(TPG40.R40B))
        TPG40.R40C = Space(30)
        TPG40.R40D = Space(5)
        TPG40.R40E = Space(25)
        TPG40.R40F = Space(30)

        TPG40.R40C = Strings.Left(rrcd0!indirizzo, 30)
        TPG40.R40D = rrcd0!cap
        TPG40.R40E = Strings.Left(rrcd0!città, 25)

        TPG40.filler9 = Space(20)

        AggiungiPagamento("TPG40R")


    End Sub
    ''' <summary>
    ''' Record 50 carries the invoice list from NumeroFattura, split over up to three 30-character
    ''' lines.
    ''' </summary>
    Private Sub CaricaTI50()

        On Error Resume Next
        TPG50.filler10 = " "

        TPG50.R50A = "50"
        TPG50.R50B = RSet(TPG10.R10B, Len(TPG50.R50B))

        ' Trim drops the final space and Left keeps Len - 2 characters, which removes the trailing
        ' " -" separator.
        Stringa = Strings.Left(Trim(NumeroFattura), Len(NumeroFattura) - 2)
        TPG50.R50C = Space(30)
        TPG50.R50D = Space(30)
        TPG50.R50E = Space(30)
        TPG50.R50F = Space(20)


        ' Up to 30 characters use one line, 31 to 60 use two, and longer texts use three, with
        ' anything beyond 90 characters dropped.
        If Len(Stringa) < 61 And Len(Stringa) > 30 Then

            TPG50.R50C = Mid(Stringa, 1, 30)
            TPG50.R50D = Mid(Stringa, 31, 60)
            TPG50.R50E = Space(30)


        ElseIf Len(Stringa) < 31 Then

            TPG50.R50C = Mid(Stringa, 1, 30)
            TPG50.R50D = Space(30)
            TPG50.R50E = Space(30)

        Else
            On Error Resume Next
            TPG50.R50C = Mid(Stringa, 1, 30)
            TPG50.R50D = Mid(Stringa, 31, 30)
            TPG50.R50E = Mid(Stringa, 61, 30)


        End If


        AggiungiPagamento("TPG50R")

    End Sub
    ''' <summary>
    ''' Record 60 holds the payment sequence, the first 20 characters of Firma, and the invoice
    ''' number and date of the current group.
    ''' </summary>
    Private Sub CaricaTI60()

        TPG60.Filler12 = " "
        TPG60.R60A = "60"
        TPG60.R60B = RSet(TPG10.R10B, Len(TPG60.R60B))

        TPG60.R60C = FormatIntZero(9, NumeroPagamentoDistinta, "0")
        TPG60.R60D = Mid(Firma, 1, 20)
        TPG60.R60E = Space(15)
        TPG60.R60F = Space(10)
        TPG60.R60G = Space(6)
        ' Invoice number in a nine-digit zero pattern; the date below uses the same day, month,
        ' year form as record 10.
        TPG60.R60H = Format(rrcd1!NumeroFattura, "000000000")

        TPG60.R60I = Format(DateAndTime.Day(rrcd1!DataFattura), "00") & Format(Month(rrcd1!DataFattura), "00") & Strings.Right(Format(Year(rrcd1!DataFattura), "0000"), 2)
        TPG60.filler13 = Space(34)
        AggiungiPagamento("TPG60R")


    End Sub
    ''' <summary>
    ''' Record 70 closes a payment: only its code and sequence, the rest padded with spaces.
    ''' </summary>
    Private Sub CaricaTI70()
        TPG70.filler14 = " "
        TPG70.R70A = "70"
        TPG70.R70B = RSet(TPG10.R10B, Len(TPG70.R70B))

        TPG70.filler15 = Space(110)

        AggiungiPagamento("TPG70R")

    End Sub

    ''' <summary>
    ''' Loads the own bank coordinates and the SIA code, then writes the PC header record dated
    ''' today. It must run before any payment record.
    ''' </summary>
    Private Sub CaricaTIRB()

        sql = "select * from contatti where "
        sql = sql & vbCrLf & " idContatto = " & Id_banca

        rrcd0.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        On Error Resume Next
        CodAbi = Format(rrcd0!Abi, "00000")
        CodCab = Format(rrcd0!Cab, "00000")
        ' Dots are removed and spaces become zeros, so the codes keep only digits and zeros.
        CodAbi = Replace(CodAbi, ".", "")
        CodCab = Replace(CodCab, ".", "")

        CodAbi = Replace(CodAbi, " ", "0")
        CodCab = Replace(CodCab, " ", "0")

        ccorrente = Format(rrcd0!ccorrente, "000000000000")
        ccorrente = Replace(ccorrente, ".", "")
        ccorrente = Replace(ccorrente, " ", "0")

        sql = "select * from datiazienda"
        rrcd20.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        CodiceSia = rrcd20!CodiceSia
        rrcd20.Close()



        Dim rcdAzienda As New ADODB.Recordset

        sql = "select * from datiazienda"

        rcdAzienda.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        CodiceSia = rcdAzienda!CodiceSia

        rcdAzienda.Close()


        TPGPG.filler1 = " "        '          1
        TPGPG.RRBA = "PC"        '        2-3
        TPGPG.RRBB = CodiceSia     '           4-12
        TPGPG.RRBC = Format(F_MioAbi, "00000")  '            13-17
        ' Creation date as day, month and the last two digits of the year; record 10 and the
        ' trailer copy it.
        TPGPG.RRBD = Format(DateAndTime.Day(Today), "00") & Format(Month(Today), "00") & Strings.Right(Format(Year(Today), "00"), 2)   '        18-23
        TPGPG.RRBE = Space(20)       '         24-43
        TPGPG.RRBE = Mid(StringaDistinta, 1, 20)       '         24-43
        TPGPG.RRBF = Space(6)
        TPGPG.Filler2 = Space(68)
        TPGPG.RRBG = "E"       '             132
        TPGPG.Fil3 = (Space(6))

        AggiungiPagamento("TPGPGR")

        ' rrcd0 is closed here because Emissione reopens it right after this call.
        rrcd0.Close()
    End Sub

    Private Sub AggiornaTIRB()


    End Sub
    ''' <summary>
    ''' Builds the EF trailer from the header fields, the payment count, the file total and the
    ''' record count.
    ''' </summary>
    Private Sub CaricaTIEF()
        TPGEF.filler16 = " "         '1
        TPGEF.REFA = "EF"        '         2-3
        TPGEF.REFB = TPGPG.RRBB      '        4-12  tpi record
        TPGEF.REFC = TPG10.R10I
        TPGEF.REFD = TPGPG.RRBD      '        13-18
        TPGEF.REFE = Space(20)       '         24-43
        TPGEF.REFE = Mid(StringaDistinta, 1, 20)       '         24-43
        TPGEF.filler17 = Space(6)
        ' Number of payments written, in seven digits.
        TPGEF.REFF = Format(QuantePagamento, "0000000")           '          44-50
        TPGEF.REFG = ("0")        '          51-65
        Dim Importo As Double
        Dim StringaImporto As String
        ' File total in cents from the text box, for example 1500.25 gives 150025, in a 15-digit
        ' pattern.
        Importo = Int(Round(TotaleDistinta.Text * 100))
        StringaImporto = Importo
        TPGEF.REFG = "000000000000000"
        TPGEF.REFH = Format(StringaImporto, "000000000000000")
        ' Record count is header plus trailer plus eight per payment, so 3 payments give 2 + 24 =
        ' 26.
        StringaImporto = 2 + (QuantePagamento * 8)
        TPGEF.REFI = Format(StringaImporto, "0000000")
        TPGEF.filler18 = Space(14)
        TPGEF.REFJ = "E"             '132
        TPGEF.filler19 = Space(16)

        AggiungiPagamento("TPGEFR")


    End Sub

    ''' <summary>
    ''' Stages open instalments first, then shows the bank name, fills the grid and computes the
    ''' selected total, in that order.
    ''' </summary>
    Private Sub PagamentiEmissione3_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        CaricaImporti()


        Combo1.Text = CaricaValore("contatti", "nomesocietà", "idcontatto", Id_banca)

        Ridimensiona()
        DataGrid1.Focus()

        CalcolaTotale()


    End Sub

    Private StatusStrip1 As New System.Windows.Forms.StatusStrip
    Private FilterStatusLabel As New System.Windows.Forms.ToolStripStatusLabel
    Private WithEvents ShowAllLabel As New System.Windows.Forms.ToolStripStatusLabel("Show &All")
End Class
