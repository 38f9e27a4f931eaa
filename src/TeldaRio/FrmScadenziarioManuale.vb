' Lists the movement rows of the table named Movimenti plus NomePc where Pagato minus Incassato
' minus Saldo is not zero, joined to the contact's company name, in a read-only grid with
' filterable headers. Double-clicking a row stores its grid index and its contact and transaction
' ids in Id_Cliente and Id_Transizione. It also refreshes the customer and supplier due totals and
' keeps the row's Saldo in Importo. Command1 then opens the customer or supplier schedule form,
' prefilled from that stored row, and hides this form. Command2 opens the same form without
' prefilling. On close the templgg table is emptied before Back_Form runs.
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports ADODB
Imports Microsoft.Office.Interop

Friend Class FrmScadenziarioManuale
    Inherits System.Windows.Forms.Form

    Dim C_Saldo As Decimal
    ''' <summary>
    ''' Rebuilt on each Ridimensiona call and wrapped in a BindingSource that DataGrid2 displays.
    ''' </summary>
    Public WithEvents primanota As DataTable = New DataTable()
    Dim AccontoPrecedente As Decimal
    Dim Command02 As SqlCommand = New SqlCommand()
    ''' <summary>
    ''' PosDgv2 is the grid row index set on double-click, or in Ridimensiona. Command1 reads its
    ''' date and description from that row, so the index stays 0 until a row is chosen.
    ''' </summary>
    Dim PosDgv2 As Integer, PosStart2 As Integer

    ''' <summary>
    ''' Holds the SQL text of the last grid query.
    ''' </summary>
    Dim StringaExportDataGrid2 As String
    Dim C_Pagamento_Old As Double
    Dim NumeroRigaTemp As Double
    Dim Importo_Adesso As Double

    Dim Rata_Pagato As Double
    Dim Totale_Pagamento As Double
    Dim Totale_Registrato As Double
    Dim Rata_Precedente As Double
    Dim Importo_Residuo As Double
    Dim ImportoConVirgola As String
    Dim C_Pagamento As Double
    Dim N_riga As Double, NomeTabella As String

    ''' <summary>
    ''' Saldo of the double-clicked row. It is passed unchanged to the supplier form and with its
    ''' sign flipped to the customer form.
    ''' </summary>
    Dim Importo As Decimal

    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        ' Under On Error Resume Next, a failing step such as a missing cell is skipped, and the
        ' remaining fields are still filled before the form hides.
        On Error Resume Next
        If IsNt(Id_Transizione) Then
            Exit Sub
        End If
        If IsNt(Id_Cliente) Then
            Exit Sub
        End If

        If Option1.Checked = True Then
            'azzera il pagamento precedente cliente
            Dim ImportoCliente As Decimal = Importo * -1
            LoadForm("frmScadenziarioManualeCliente", True)
            frmScadenziarioManualeCliente.TotalePagamento.Text =
                FormatNumber(ImportoCliente, 2)
            ' Takes the grid row recorded at the last double-click.
            frmScadenziarioManualeCliente.DataPagato.Text =
            DataGrid2.Rows(PosDgv2).Cells("DataTransazione").Value
            frmScadenziarioManualeCliente.Descrizione.Text =
            DataGrid2.Rows(PosDgv2).Cells("Description").Value
            Hide()
        Else

            ' The supplier branch passes Importo with its original sign.
            LoadForm("frmScadenziarioManualeFornitore", True)
            frmScadenziarioManualeFornitore.TotalePagamento.Text =
                FormatNumber(Importo, 2)
            frmScadenziarioManualeFornitore.DataPagato.Text =
                 DataGrid2.Rows(PosDgv2).Cells("DataTransazione").Value
            frmScadenziarioManualeFornitore.Descrizione.Text =
                 DataGrid2.Rows(PosDgv2).Cells("Description").Value

            Hide()
        End If
        Exit Sub

    End Sub

    ''' <summary>
    ''' Opens the chosen schedule form without setting amount, date or description. Unlike Command1,
    ''' it does not check Id_Cliente.
    ''' </summary>
    Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
        If IsNt(Id_Transizione) Then
            Exit Sub
        End If
        If Option1.Checked = True Then
            LoadForm("frmScadenziarioManualeCliente", True)
            Me.Hide()
        Else
            LoadForm("frmScadenziarioManualeFornitore", True)
            Me.Hide()
        End If
    End Sub


    Private Sub DataGrid2_DoubleClick(sender As Object, e As EventArgs) Handles DataGrid2.DoubleClick

        If IsNt(DataGrid2.Rows.Count) Then
            Exit Sub
        End If
        On Error Resume Next
        ' The scroll position and current row are kept so Command1 can later read back this same
        ' row.
        PosStart2 = DataGrid2.FirstDisplayedScrollingRowIndex

        PosDgv2 = 0

        PosDgv2 = DataGrid2.CurrentRow.Index

        ' These ids are what Command1 and Command2 test before opening a schedule form.
        Id_Cliente = DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("idContatto").Value
        Id_Transizione = DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("idtransazione").Value

        ' Both totals are recomputed on every double-click.
        TotaleScadCliente.Text = FormatNumber(SaldoScadClienti(), 2)
        TotaleScadFornitore.Text = FormatNumber(SaldoScadFornitori(), 2)

        Importo = CDec(DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("Saldo").Value)
        ' Option1 is checked, selecting the customer path in Command1 and Command2, when IsNt is
        ' false for the customer total text. Otherwise the supplier path is used.
        If Not IsNt(TotaleScadCliente.Text) Then
            Option1.Checked = True

        Else
            Option1.Checked = False
        End If
    End Sub

    Private Sub FrmScadenziarioManuale_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim Tabella As String

        ' Hides any of these forms that IsLd reports as loaded. The same list is hidden again at
        ' the end of Ridimensiona.
        If IsLd("PagamentiEmissione3") Then PagamentiEmissione3.Hide()

        If IsLd("correzione_contabilità") Then Correzione_contabilità.Hide()

        If IsLd("i_partita_doppia_ConValuta") Then I_partita_doppia_ConValuta.Hide()

        If IsLd("PagamentiEmissione3") Then PagamentiEmissione3.Hide()

        If IsLd("M_Partitadoppia_errori") Then M_Partitadoppia_Errori.Hide()
        If IsLd("IncassoDonorPrivato") Then IncassoDonorPrivato.Hide()
        If IsLd("M_Partitadoppia_errori") Then M_Partitadoppia_Errori.Hide()
        If IsLd("S_Partita_doppia_aa") Then S_Partita_doppia_aa.Hide()
        If IsLd("S_Partita_doppia_dd") Then S_Partita_doppia_dd.Hide()

        On Error Resume Next

        On Error Resume Next
        Tabella = "Movimenti" & NomePc
        ' Totals show zero until a row is double-clicked.
        TotaleScadCliente.Text = FormatNumber(0, 2)
        TotaleScadFornitore.Text = FormatNumber(0, 2)
        On Error Resume Next
        Ridimensiona()
    End Sub

    ''' <summary>
    ''' Builds and runs the query and binds the result to DataGrid2 with auto-filter headers. It
    ''' then sets headers, widths, visibility, alignment and number formats by column position.
    ''' </summary>
    Private Sub Ridimensiona()
        On Error Resume Next

        On Error Resume Next

        Dim Tabella As String = "Movimenti" & NomePc
        sql = " SELECT     contatti.NomeSocietà, "
        sql = sql & Tabella & ".*, "
        ' Example: Pagato 100, Incassato 30, Saldo 70 gives Differenza 0, and the WHERE below
        ' drops that row. With Saldo 60 it gives 10, and the row is listed.
        sql = sql & Tabella & ".Pagato - " & Tabella & ".Incassato - " & Tabella & ".Saldo AS Differenza"


        sql = sql & vbCrLf & " FROM         " & Tabella & " INNER JOIN"
        sql = sql & vbCrLf & " contatti ON " & Tabella & ".IDContatto = contatti.IdContatto"

        sql = sql & vbCrLf & " Where (Not (" & Tabella & ".Pagato - " & Tabella & ".Incassato - " & Tabella & ".Saldo = 0))"


        Apri_Cs()

        primanota = New DataTable
        Command02 = cs.CreateCommand()
        Command02.CommandText = sql
        StringaExportDataGrid2 = Command02.CommandText
        primanota.Clear()
        ' Load consumes the whole reader. The connection is closed only later, at cs.Close, after
        ' the grid is bound.
        primanota.Load(Command02.ExecuteReader)
        Command02.Dispose()

        DataGrid2.InitializeLifetimeService()
        Dim bs As BindingSource = New BindingSource(primanota, Nothing)
        DataGrid2.ReadOnly = False
        DataGrid2.DataSource = bs


        If Not DataGrid2.DataSource Is Nothing Then
            For Each column As DataGridViewColumn In DataGrid2.Columns
                ' Each header is replaced by an auto-filter header cell built from the old one,
                ' which adds per-column filtering to the bound data.
                column.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(column.HeaderCell)
                column.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2, GraphicsUnit.Pixel)
            Next
        End If
        DataGrid2.RowTemplate.Height = 19

        cs.Close()

        ' The grid is made read-only after binding, and the loop below also marks every column
        ' after the first read-only.
        DataGrid2.ReadOnly = True
        ' When IsNt holds for the row count, the position is recorded and the form closes itself.
        If IsNt(DataGrid2.Rows.Count) Then
            On Error Resume Next
            PosStart2 = DataGrid2.FirstDisplayedScrollingRowIndex

            PosDgv2 = 0

            PosDgv2 = DataGrid2.CurrentRow.Index
            Me.Close()

        End If

        'Imposta larghezza e colonne
        With DataGrid2
            ' Column indexes follow the SELECT: NomeSocietà first, then the movement table's
            ' columns, then Differenza last. A change to the query or to that table's column order
            ' shifts every index below.
            For i = 1 To .Columns.Count - 1
                .Columns(i).ReadOnly = True
            Next i

            'Formatta le intestazioni delle colonne:
            .Columns(0).HeaderText = "Nome"
            .Columns(1).HeaderText = "N. Reg."
            .Columns(2).HeaderText = "Data"
            .Columns(7).HeaderText = "Importo"
            .Columns(8).HeaderText = "Saldo " & vbCrLf & "Sc.Cliente"
            .Columns(9).HeaderText = "Saldo " & vbCrLf & "Sc.Forn."
            .Columns(10).HeaderText = "Differenza"

            .Columns(0).Width = 450
            .Columns(1).Visible = False
            .Columns(2).Width = 100
            .Columns(3).Visible = False
            .Columns(4).Visible = False
            .Columns(5).Width = 220
            .Columns(6).Visible = False
            .Columns(7).Width = 120


            .Columns(8).Visible = False
            .Columns(9).Visible = False
            ' Hides the last column, the computed Differenza.
            .Columns(.Columns.Count - 1).Visible = False

            'String a destra
            .Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            'Date al centro
            .Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            'String a destra
            .Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            'String a sinistra
            .Columns(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            'String a destra
            .Columns(6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(8).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(9).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(10).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        End With


        'Imposta formato valuta delle colonne da 7 a 10
        DataGrid2.Columns(7).DefaultCellStyle.Format = "#,##0.0000"
        ' A value of 1234.5 displays as 1,234.5000, with separators taken from the current
        ' culture.
        DataGrid2.Columns(8).DefaultCellStyle.Format = "#,##0.0000"
        DataGrid2.Columns(9).DefaultCellStyle.Format = "#,##0.0000"
        DataGrid2.Columns(10).DefaultCellStyle.Format = "#,##0.0000"

        ' Repeats the hiding done in the Load handler, now after the grid has been filled.
        If IsLd("PagamentiEmissione3") Then PagamentiEmissione3.Hide()
        If IsLd("correzione_contabilità") Then Correzione_contabilità.Hide()
        If IsLd("i_partita_doppia_ConValuta") Then I_partita_doppia_ConValuta.Hide()
        If IsLd("PagamentiEmissione3") Then PagamentiEmissione3.Hide()
        If IsLd("M_Partitadoppia_errori") Then M_Partitadoppia_Errori.Hide()
        If IsLd("IncassoDonorPrivato") Then IncassoDonorPrivato.Hide()
        If IsLd("M_Partitadoppia_errori") Then M_Partitadoppia_Errori.Hide()
        If IsLd("S_Partita_doppia_aa") Then S_Partita_doppia_aa.Hide()
        If IsLd("S_Partita_doppia_dd") Then S_Partita_doppia_dd.Hide()
    End Sub


    ''' <summary>
    ''' Runs Close_rrcd, empties templgg through cnn, then calls Back_Form. An error in any step is
    ''' skipped so the later steps still run.
    ''' </summary>
    Private Sub FrmScadenziarioManuale_FormClosed(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        On Error Resume Next
        Close_rrcd()
        cnn.Execute("Delete * from templgg")
        Back_Form()
    End Sub

    Private Sub DataGrid2_KeyUp(eventSender As Object, eventArgs As KeyEventArgs) Handles DataGrid2.KeyUp
        On Error Resume Next
        If DataGrid2 Is Nothing Then
            Exit Sub
        End If
        ' F12 resets the row template height to 19, which sizes only rows created afterwards, not
        ' rows already shown.
        If eventArgs.KeyCode = Keys.F12 Then
            DataGrid2.RowTemplate.Height = 19
        Else

        End If
    End Sub
End Class
