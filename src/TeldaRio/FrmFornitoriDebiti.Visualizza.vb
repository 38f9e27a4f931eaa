' Shows one supplier's invoices, their instalments and the payments on each instalment in a grid,
' and copies the chosen row into the form's edit controls. On load the form fills its combos and
' resets the current instalment and invoice to 0. It then calls Ridimensiona to query and bind the
' grid, and Calcola_Saldi for the balances. Visualizza reads the current grid row and writes the
' values into shared variables: C_Rata, C_Debito, C_transazione and C_Pagamento. Id_Fornitore
' selects the supplier in every query here, so it must be set before the form loads.
Imports System.Data.SqlClient

Imports ADODB

Partial Friend Class FrmFornitoriDebiti
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds the rows of Ridimensiona's query. Each call creates a new table, and a BindingSource
    ''' over it feeds DataGrid1.
    ''' </summary>
    Public WithEvents Debiti As System.Data.DataTable

    Public WithEvents DataCombo1 As ComboBox

    Public WithEvents DCRata As System.Windows.Forms.ComboBox

    ''' <summary>
    ''' Built on the connection cs just for the grid query and disposed once the reader has been
    ''' loaded.
    ''' </summary>
    Dim Command01 As SqlClient.SqlCommand

    ''' <summary>
    ''' Keeps the SQL text last used to fill the grid.
    ''' </summary>
    Dim StringaExportDataGrid1 As String


    ''' <summary>
    ''' The order matters. The supplier and payment-term combos are filled first, and the current
    ''' instalment and invoice are zeroed so no earlier selection survives. The grid and balances
    ''' follow, then the instalment and ledger-entry combos.
    ''' </summary>
    Private Sub FrmFornitoriDebiti_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        ' The combo gets only the one contact whose id is Id_Fornitore.
        CaricaValoriControlli.CaricaCB(DataCombo1, "SELECT  IdContatto, NomeSocietà, idpagamento From contatti where idcontatto = " & Id_Fornitore, "nomesocietà", "idcontatto")

        ' From here on, a failing step is skipped and loading carries on, so a bad lookup leaves
        ' its control empty instead of stopping the form.
        On Error Resume Next
        On Error Resume Next

        DataCombo1.Text = CaricaValoriControlli.CaricaValore("contatti", "nomesocietà", "idcontatto", Id_Fornitore)

        CaricaValoriControlli.CaricaCB(DcConPag, "SELECT IDPagamento, Descrizione FROM CondizioniPagamento ORDER BY descrizione", "Descrizione", "IDPagamento")

        On Error Resume Next

        C_Rata = 0

        C_Debito = 0

        Call Ridimensiona()

        Calcola_Saldi()

        sql = "SELECT  "
        sql = sql & vbCrLf & " Id,"
        sql = sql & vbCrLf & " DataPagamento"
        sql = sql & vbCrLf & " FROM  "
        sql = sql & vbCrLf & " FornitoriPagamenti "
        sql = sql & vbCrLf & " where "
        sql = sql & vbCrLf & " IDFornitore = " & Id_Fornitore
        sql = sql & vbCrLf & " order by DataPagamento "

        ' Lists this supplier's instalments by due date, showing DataPagamento and keeping Id as
        ' the value.
        CaricaValoriControlli.CaricaCB(DCRata, sql, "DataPagamento", "Id")

        On Error Resume Next

        ' Only this supplier's ledger entries dated after LaDataDef() with europrelievi above zero
        ' are listed. Day and month are not zero-padded, so day 5 of month 3 gives "5/3/" followed
        ' by the year and the description.
        sql = "SELECT  "
        sql = sql & vbCrLf & " Idtransazione,"
        sql = sql & vbCrLf & " CAST(DAY(DataTransazione) AS NVARchar(2)) + '/' + CAST(MONTH(DataTransazione) AS NVARchar(2)) "
        sql = sql & vbCrLf & "                        + '/' + CAST(YEAR(DataTransazione) AS NVARChar(4)) + ' ' + Description "
        sql = sql & vbCrLf & " as description, DataTransazione"
        sql = sql & vbCrLf & " FROM  "
        sql = sql & vbCrLf & " partitadoppia "
        sql = sql & vbCrLf & " where "
        sql = sql & vbCrLf & " idcontatto = " & Id_Fornitore
        sql = sql & vbCrLf & " and "
        sql = sql & vbCrLf & " datatransazione > " & StringaData(LaDataDef())
        sql = sql & vbCrLf & " and "
        sql = sql & vbCrLf & " europrelievi > 0"
        sql = sql & vbCrLf & " order by  "
        sql = sql & vbCrLf & " DataTransazione "
        CaricaValoriControlli.CaricaCB(DcPn, sql, "Description", "IdTransazione")

        On Error Resume Next
        LoadForm("Partitario", False)


    End Sub


    ''' <summary>
    ''' Runs the supplier query into a fresh DataTable, binds it to DataGrid1, sets column captions,
    ''' widths and formats, then restores the earlier scroll position and selection.
    ''' </summary>
    Private Sub Ridimensiona()

        On Error Resume Next

        ' There is one row per instalment and payment: an instalment paid in two parts appears
        ' twice with the same ImportoPagamento. Because the query starts from contatti with left
        ' joins, a supplier with no instalments still yields one row whose invoice columns are all
        ' null.
        sql = "SELECT  "
        sql = sql & vbCrLf & " FornitoriDebiti.NumeroFattura,"
        sql = sql & vbCrLf & " FornitoriDebiti.DataEmissione,"
        sql = sql & vbCrLf & " FornitoriDebiti.Descrizione, "
        sql = sql & vbCrLf & " FornitoriDebiti.ImportoDebito, "
        sql = sql & vbCrLf & " fornitoripagamenti.NrRate, "
        sql = sql & vbCrLf & " fornitoripagamenti.RataNr, "
        sql = sql & vbCrLf & " fornitoripagamenti.DataPagamento,"
        sql = sql & vbCrLf & " FornitoriPagamenti.ImportoPagamento,"
        sql = sql & vbCrLf & " FornitoriRatePagamenti.ImportoPagato as Pagato,"
        sql = sql & vbCrLf & " CondizioniPagamento.Descrizione AS ModoPagamento,  "
        ' errScad is 0 only when the invoice total equals this instalment's amount. An invoice of
        ' 1000 split into two instalments of 500 gives 1 on each row. errPag is 0 when the payments
        ' recorded for this instalment add up to its amount. A missing instalment, invoice or
        ' payment compares as NULL and gives 1.
        sql = sql & vbCrLf & " CASE WHEN dbo.FornitoriDebiti.ImportoDebito = dbo.FornitoriPagamenti.ImportoPagamento THEN 0 ELSE 1 END AS errScad, "
        ' The subquery sums every payment of the instalment, not just the joined one, so
        ' duplicated rows of the same instalment carry the same flag.
        sql = sql & vbCrLf & " CASE WHEN dbo.FornitoriPagamenti.ImportoPagamento = (SELECT SUM(R2.ImportoPagato) FROM dbo.FornitoriRatePagamenti R2 WHERE R2.IdRata = dbo.FornitoriPagamenti.Id) THEN 0 ELSE 1 END AS errPag, "
        sql = sql & vbCrLf & " FornitoriDebiti.IdPagamento, "
        sql = sql & vbCrLf & " FornitoriDebiti.IDFornitore,"
        sql = sql & vbCrLf & " FornitoriDebiti.IdTransazione,"
        sql = sql & vbCrLf & " FornitoriDebiti.IdDebito,"
        sql = sql & vbCrLf & " fornitoripagamenti.ID as idRate "
        sql = sql & vbCrLf & " FROM  "
        sql = sql & vbCrLf & " contatti "
        sql = sql & vbCrLf & " left join FornitoriPagamenti "
        sql = sql & vbCrLf & " on contatti.idcontatto = FornitoriPagamenti.idfornitore"
        sql = sql & vbCrLf & " left join FornitoriDebiti "
        sql = sql & vbCrLf & " ON FornitoriDebiti.IdDebito = FornitoriPagamenti.IdDebito"
        sql = sql & vbCrLf & " left join FornitoriratePagamenti "
        sql = sql & vbCrLf & " ON Fornitoriratepagamenti.IdRata = FornitoriPagamenti.Id"
        sql = sql & vbCrLf & " left join CondizioniPagamento"
        sql = sql & vbCrLf & " ON FornitoriDebiti.IdPagamento = CondizioniPagamento.IDPagamento"
        sql = sql & vbCrLf & " where "
        sql = sql & vbCrLf & " contatti.IDcontatto = " & Id_Fornitore
        sql = sql & vbCrLf & " ORDER BY "
        sql = sql & vbCrLf & " FornitoriDebiti.DataEmissione, "
        sql = sql & vbCrLf & " FornitoriDebiti.NumeroFattura,"
        sql = sql & vbCrLf & " fornitoripagamenti.DataPagamento,"
        sql = sql & vbCrLf & " FornitoriDebiti.ImportoDebito"
        ' Apri_Cs opens cs. The connection is closed once the reader is loaded, and the grid then
        ' works on the disconnected Debiti table.
        Call Apri_Cs()
        Debiti = New DataTable
        Command01 = cs.CreateCommand
        Command01.CommandText = sql
        StringaExportDataGrid1 = Command01.CommandText
        Debiti.Clear()
        Debiti.Load(Command01.ExecuteReader)
        Command01.Dispose()

        DataGrid1.InitializeLifetimeService()
        Dim prezzi01 As New BindingSource(Debiti, Nothing)

        DataGrid1.ReadOnly = False
        DataGrid1.DataSource = prezzi01

        ' Each header is wrapped in an auto-filter header cell that keeps the existing header.
        If DataGrid1.DataSource IsNot Nothing Then
            For Each c As DataGridViewColumn In DataGrid1.Columns
                c.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(c.HeaderCell)
                c.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2!, GraphicsUnit.Pixel)
            Next
        End If

        DataGrid1.RowTemplate.Height = 19

        cs.Close()
        DataGrid1.ReadOnly = True

        With DataGrid1

            ' Indexes follow the SELECT order: 0 NumeroFattura through 8 Pagato, 9 ModoPagamento,
            ' 10 errScad, 11 errPag. Index 12 onward are the id columns.
            For i = 0 To .Columns.Count - 1
                .Columns(i).ReadOnly = True
            Next

            .Columns(0).HeaderText = " Num.F."
            .Columns(1).HeaderText = " Data "
            .Columns(2).HeaderText = "Descrizione"
            .Columns(3).HeaderText = "Importo"
            .Columns(6).HeaderText = "Scadenza"
            .Columns(7).HeaderText = "Rata"
            .Columns(8).HeaderText = "Pagamenti"

            .Columns(0).Width = 100
            .Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns(1).Width = 90
            .Columns(2).Width = 400
            .Columns(3).Width = 120
            .Columns(4).Width = 50
            .Columns(5).Width = 50
            .Columns(6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns(6).Width = 100
            .Columns(7).Width = 100

            .Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(8).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(9).Width = 400
        End With

        With DataGrid1
            ' Four decimals with group separators, so 1234.5 shows as 1,234.5000 in a culture
            ' using comma grouping.
            .Columns(3).DefaultCellStyle.Format = "#,##0.0000"
            .Columns(7).DefaultCellStyle.Format = "#,##0.0000"
            .Columns(8).DefaultCellStyle.Format = "#,##0.0000"

            .Columns(9).DefaultCellStyle.Format = "#,##0.0000"

            ' Hides IdPagamento, IDFornitore, IdTransazione, IdDebito and idRate. Visualizza still
            ' reads them by column name.
            For i = 12 To .Columns.Count - 1
                .Columns(i).Visible = False
            Next i

            On Error Resume Next
            .Rows(0).Selected = False

            ' When PosDgv1 holds a position, the grid scrolls back to PosStart1 and reselects that
            ' row. An index past the last row raises an error that is skipped.
            If Not IsNt(PosDgv1) Then
                .FirstDisplayedScrollingRowIndex = PosStart1
                .Rows(.FirstDisplayedScrollingRowIndex).Selected = False
                .Rows(0).Selected = False
                .Rows(PosDgv1).Selected = True

            End If

        End With


    End Sub

    ''' <summary>
    ''' Stores the chosen payment term in C_Pagamento and moves focus to the description.
    ''' </summary>
    Private Sub DcConPag_SelectionChangeCommitted(ByVal sender As Object, ByVal e As EventArgs) Handles DcConPag.SelectionChangeCommitted

        If DcConPag.SelectedValue Is Nothing Then Exit Sub

        On Error Resume Next

        C_Pagamento = DcConPag.SelectedValue
        DcConPag.Text = DcConPag.GetItemText(DcConPag.SelectedItem)


        Descrizione.Focus()

    End Sub

    Private Sub Visualizza()
        On Error Resume Next


        ' A row without an invoice, such as the single null row of a supplier with no instalments,
        ' leaves every field as it was.
        If IsNt(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("idDebito").Value) Then Exit Sub

        C_Rata = 0
        C_Debito = 0
        C_transazione = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("idtransazione").Value

        If Not IsNt(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("idDebito").Value) Then
            C_Rata = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("idRate").Value
            C_Debito = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("idDebito").Value
            C_transazione = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("idtransazione").Value

            Descrizione.Text = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("descrizione").Value

            FatturaNr.Text = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("NumeroFattura").Value

            C_Pagamento = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("IDPagamento").Value

            ' The payment term falls back in order: the invoice's own term, then the ledger entry
            ' of this row's transaction, then the supplier's default.
            If IsNt(C_Pagamento) Then
                C_Pagamento = CaricaValoriControlli.CaricaValore("Partitadoppia", "IDpagamento", "IDTRANSAZIONE", C_transazione)

            End If

            ' Before the supplier fallback, Id_Fornitore is refreshed from the supplier combo.
            If IsNt(C_Pagamento) Then
                Id_Fornitore = DataCombo1.SelectedValue
                C_Pagamento = CaricaValoriControlli.CaricaValore("contatti", "IDpagamento", "IDcontatto", Id_Fornitore)

            End If


            ' Number and issue date are reloaded from FornitoriDebiti by C_Debito, replacing the
            ' values just copied from the grid.
            DcConPag.Text = CaricaValoriControlli.CaricaValore("condizionipagamento", "descrizione", "Idpagamento", C_Pagamento)
            FatturaNr.Text = CaricaValoriControlli.CaricaValore("FornitoriDebiti", "NumeroFattura", "IdDebito", C_Debito)
            DataEmissione.Text = CaricaValoriControlli.CaricaValore("FornitoriDebiti", "DataEmissione", "IdDebito", C_Debito)

        End If

        Check1.CheckState = System.Windows.Forms.CheckState.Unchecked
        ' The box is checked whenever the lookup of bloccata returns something IsNt does not treat
        ' as empty.
        If Not IsNt(CaricaValoriControlli.CaricaValore("FornitoriDebiti", "bloccata", "IdDebito", C_Debito)) Then Check1.CheckState = System.Windows.Forms.CheckState.Checked

        On Error Resume Next

        With rrcd30

            ' Selects the matching entry in the ledger combo when the transaction exists. Only
            ' entries loaded into DcPn at form load can be shown there.
            .Open("select * from partitadoppia where idtransazione = " & C_transazione, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If Not .EOF Then DcPn.SelectedValue = .Fields("idtransazione").Value
            .Close()
        End With

        ' Shows the due date of the selected instalment in the instalment combo.
        If Not IsNt(C_Rata) Then
            DCRata.Text = CaricaValoriControlli.CaricaValore("FornitoriPagamenti", "datapagamento", "Id", C_Rata)
        End If

        If Not IsNt(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("Note").Value) Then
            Descrizione.Text = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("Note").Value
        End If

        ' Each field below is written only when the cell has a value, so a null cell leaves the
        ' previous row's text in place.
        If Not IsNt(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("RataNr").Value) Then
            RataNr.Text = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("RataNr").Value
        End If

        If Not IsNt(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("NrRate").Value) Then
            NrRate.Text = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("NrRate").Value
        End If

        If Not IsNt(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("DataPagamento").Value) Then
            DataScadenza.Text = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("DataPagamento").Value
        End If

        If Not IsNt(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("ImportoPagamento").Value) Then
            ' The instalment amount is shown with two decimals, while the grid shows four.
            ImportoRata.Text = FormatNumber(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("ImportoPagamento").Value, 2)
        End If

        If IsNt(C_Pagamento) Then
            C_transazione = C_Debito
            C_Pagamento = CaricaValoriControlli.CaricaValore("Partitadoppia", "IDpagamento", "IDTRANSAZIONE", C_transazione)
        End If

        If IsNt(C_Pagamento) Then
            Id_Fornitore = DataCombo1.SelectedValue
            C_Pagamento = CaricaValoriControlli.CaricaValore("contatti", "IDpagamento", "IDcontatto", Id_Fornitore)
        End If

        ' Balances are recomputed for the newly selected invoice and instalment.
        Calcola_Saldi()

        Descrizione.Focus()

    End Sub

End Class
