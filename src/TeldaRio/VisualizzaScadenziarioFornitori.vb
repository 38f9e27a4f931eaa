' Shows, read-only, the payment schedule of the supplier in Id_Fornitore. On load the form builds
' a query over that supplier's installments, joined to the contact and, where one exists, to the
' originating debt. It opens the shared connection cs with Apri_Cs, reads the rows into the shared
' Elenco table, closes cs, and binds the table to DataGrid1 with filterable headers and a fixed
' column layout. Closing the form hands control back through Back_Form.
#Region "Option and Imports"
#Region "Option"

Option Strict Off

#End Region
#Region "Imports"

#End Region
#End Region
Friend Class VisualizzaScadenziarioFornitori
	Inherits System.Windows.Forms.Form
    Private Const MARGIN_SIZE As Short = 60
    Dim M_bDragOK As Boolean
    Dim M_iDragCol As Short
    Dim xdn, ydn As Short

#Region "Dichiarazione Variabili"
    Dim PosDgv1 As Integer
    Dim PosStart1 As Integer
    ''' <summary>
    ''' Holds the exact SQL text used to fill DataGrid1, set during load.
    ''' </summary>
    Dim StringaExportDataGrid1 As String
#Region "Tabelle"
#End Region
#End Region

    Private Sub VisualizzaScadenziarioFornitori_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        ' With no supplier there is nothing to filter on, so the form closes before any query
        ' runs.
        If IsNothing.IsNt(Id_Fornitore) = True Then
            Me.Close()
            Exit Sub
        End If

        sql = "SELECT  "
        sql = sql & vbCrLf & " FornitoriDebiti.DataEmissione as [Data Em.],"
        sql = sql & vbCrLf & " FornitoriDebiti.numerofattura,"
        sql = sql & vbCrLf & " FornitoriPagamenti.IdData as [Data Scad], "
        sql = sql & vbCrLf & " FornitoriPagamenti.DataPagamento as [Data Pag.],"
        sql = sql & vbCrLf & " FornitoriPagamenti.NRrate,"
        sql = sql & vbCrLf & " FornitoriPagamenti.RataNr, "
        sql = sql & vbCrLf & " FornitoriDebiti.Descrizione, "
        sql = sql & vbCrLf & " cast((FornitoriDebiti.ImportoDebito)  AS decimal(18, 2)) As Debito, "
        sql = sql & vbCrLf & " cast((FornitoriPagamenti.ImportoPagamento)  AS decimal(18, 2)) As Scadenze,"
        sql = sql & vbCrLf & " cast((FornitoriPagamenti.ImportoPagato)  AS decimal(18, 2)) As Pagato"
        sql = sql & vbCrLf & " FROM  "
        sql = sql & vbCrLf & " contatti inner join FornitoriPagamenti"
        sql = sql & vbCrLf & " ON contatti.IdContatto = FornitoriPagamenti.IDFornitore"
        ' The left join keeps installments that have no matching debt row; for those, issue date,
        ' invoice number, description and Debito come back empty.
        sql = sql & vbCrLf & " left join  FornitoriDebiti ON "
        sql = sql & vbCrLf & " FornitoriDebiti.IdDebito = FornitoriPagamenti.IdDebito"
        sql = sql & vbCrLf & " where "
        sql = sql & vbCrLf & " FornitoriPagamenti.IDFornitore = " & Id_Fornitore

        ' Rows are grouped by invoice issue date, then due date, payment date and installment
        ' number, so the installments of one invoice appear in sequence.
        sql = sql & vbCrLf & " ORDER BY "
        sql = sql & vbCrLf & " FornitoriDebiti.DataEmissione, "
        sql = sql & vbCrLf & " FornitoriPagamenti.IdData, "
        sql = sql & vbCrLf & " FornitoriPagamenti.DataPagamento,"
        sql = sql & vbCrLf & " FornitoriPagamenti.RataNr, "
        sql = sql & vbCrLf & " FornitoriDebiti.ImportoDebito"

        Apri_Cs()

        Elenco = New DataTable

        Dim cmd As SqlClient.SqlCommand

        cmd = cs.CreateCommand

        cmd = cs.CreateCommand
        cmd.CommandText = sql

        StringaExportDataGrid1 = cmd.CommandText

        Elenco.Clear()
        ' Load reads the whole result into Elenco, so the grid works from this in-memory copy
        ' after cs is closed below.
        Elenco.Load(cmd.ExecuteReader)
        cmd.Dispose()

        DataGrid1.InitializeLifetimeService()

        Dim dtBindingSource As New System.Windows.Forms.BindingSource(Elenco, Nothing)
        DataGrid1.ReadOnly = False
        DataGrid1.DataSource = dtBindingSource

        If DataGrid1.DataSource IsNot Nothing Then
            For Each column As DataGridViewColumn In DataGrid1.Columns
                ' Each header cell is wrapped in an auto-filter cell built from the original
                ' header, so the column keeps its caption and gains per-column filtering.
                column.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(column.HeaderCell)
                column.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2, GraphicsUnit.Pixel)
            Next
        End If

        DataGrid1.RowTemplate.Height = 19
        cs.Close()

        DataGrid1.ReadOnly = True
        ' From here on, errors are skipped, so if the query returns fewer columns, the width and
        ' format statements for the missing indexes are passed over.
        On Error Resume Next
        On Error Resume Next


        With DataGrid1
            .Columns(0).Width = 100
            .Columns(1).Width = 100
            .Columns(2).Width = 100
            .Columns(3).Width = 100
            .Columns(4).Width = 50
            .Columns(5).Width = 50
            .Columns(6).Width = 300
            Dim x As Short
            ' Indexes 7 to 9 are Debito, Scadenze and Pagato from the query. For example, 1234.5
            ' shows right-aligned as 1,234.50 under a culture that uses comma grouping.
            For x = 7 To 9
                .Columns(x).DefaultCellStyle.Format = "#,##0.00"
                .Columns(x).Width = 120
                .Columns(x).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

            Next

            For x = 0 To .Columns.Count - 1
                .Columns(x).ReadOnly = True
            Next
        End With


        Close_rrcd()

    End Sub

    Private Sub VisualizzaScadenziarioFornitori_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        On Error Resume Next
        Call Back_Form()

    End Sub
    Private Sub CmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdClose.Click
        Me.Close()

    End Sub

    Private Sub DataGrid1_KeyUp(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DataGrid1.KeyUp
        On Error Resume Next
        If DataGrid1 Is Nothing Then Exit Sub

        Select Case eventArgs.KeyCode

            Case System.Windows.Forms.Keys.F12
                ' F12 restores the row height of 19 set on load.
                DataGrid1.RowTemplate.Height = 19

        End Select
    End Sub

End Class
