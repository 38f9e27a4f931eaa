' Shows one customer's payment schedule in a read-only, filterable grid, and can export it to an
' Excel sheet. Loading first checks Id_Cliente, then Ridimensiona runs a single query on the
' shared connection cs, loads it into Elenco and binds it to DataGrid1. Both EsportaInExcel and
' the F12 key handler act on the grid as bound there. The connection is opened before the query
' runs and closed once the rows are loaded, or closed by the error handler if loading fails.
Option Strict Off
Option Explicit On
Imports System.Data.SqlClient
Imports Excel = Microsoft.Office.Interop.Excel

Friend Class ClientiScadenziarioVisualizza
	Inherits System.Windows.Forms.Form
	Private Const MARGIN_SIZE As Short = 60
	Dim M_bDragOK As Boolean
	Dim M_iDragCol As Short
	Dim xdn, ydn As Short

	Private Command01 As SqlCommand = New SqlCommand
	Dim PosDgv1, PosStart1 As Integer
	Dim StringaExportDataGrid1 As String

	Private WithEvents ShowAllLabel As System.Windows.Forms.ToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel("Show &All")
	Dim StatusStrip1 As System.Windows.Forms.StatusStrip = New System.Windows.Forms.StatusStrip
	Dim FilterStatusLabel As System.Windows.Forms.ToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel
	
	Private Sub Command8_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command8.Click
		EsportaInExcel()
	End Sub

	Private Sub ClientiScadenziarioVisualizza_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		' When IsNt reports Id_Cliente, the form closes before any query is built.
		If IsNt(Id_Cliente) = True Then
			Me.Close()
			Exit Sub
		End If

		Ridimensiona()
	End Sub

	Private Sub Ridimensiona()
		' An error while loading, including a failed query, stops the load and is reported to
		' the user.
		On Error GoTo ErrRidimensiona

		' The first SELECT returns one row per installment of each customer credit. The LEFT OUTER
		' JOIN on IdRata repeats an installment once per payment recorded against it, and keeps it
		' once with empty payment columns when it has none.
		sql = "SELECT  "
		sql = sql & vbCrLf & " ClientiCrediti.DataEmissione as [Data Em.],"
		sql = sql & vbCrLf & " ClientiCrediti.Descrizione, "
		sql = sql & vbCrLf & " ClientiIncassi.IdData as [Data Scad], "
		sql = sql & vbCrLf & " cast((ClientiCrediti.ImportoDebito) as decimal(18,2)) As Credito, "
		sql = sql & vbCrLf & " ClientiIncassi.DataPagamento as [Data Pag.],"
		sql = sql & vbCrLf & " cast((ClientiIncassi.ImportoPagamento) as decimal(18,2)) As Scadenze,"

		sql = sql & vbCrLf & " ClientiRateIncassi.DataPagato,"
		sql = sql & vbCrLf & " cast((ClientiRateIncassi.ImportoPagato) as decimal(18,2)) As Incasso,"
		sql = sql & vbCrLf & " progetti.TitoloBreve,"
		sql = sql & vbCrLf & " E.Città"

		sql = sql & vbCrLf & " FROM  "
		sql = sql & vbCrLf & " contatti inner join"
		sql = sql & vbCrLf & " ClientiCrediti "
		sql = sql & vbCrLf & " ON contatti.IdContatto = ClientiCrediti.IDFornitore"
		' Because these are inner joins, a credit with no matching partitadoppia or elencosedi row
		' is left out, while a missing project only leaves TitoloBreve empty.
		sql = sql & vbCrLf & " Inner Join  partitadoppia ON"
		sql = sql & vbCrLf & " ClientiCrediti.idTransazione = partitadoppia.IDTransazione"
		sql = sql & vbCrLf & " left join progetti on"
		sql = sql & vbCrLf & " partitadoppia.IdProgetto = progetti.ID "

		sql = sql & vbCrLf & " Inner Join"
		sql = sql & vbCrLf & " elencosedi E ON partitadoppia.idsedecompetenza = E.IDsede"

		sql = sql & vbCrLf & " INNER join  ClientiIncassi ON "
		sql = sql & vbCrLf & " ClientiCrediti.IdDebito = ClientiIncassi.IdDebito "
		sql = sql & vbCrLf & " LEFT OUTER JOIN"
		sql = sql & vbCrLf & " ClientiRateIncassi ON ClientiIncassi.ID = ClientiRateIncassi.IdRata"
		
		sql = sql & vbCrLf & " where "
		sql = sql & vbCrLf & " ClientiCrediti.IDFornitore = @IdCliente"

		' The second SELECT adds payments not tied to a credit. Its blank and zero values fill the
		' credit and installment columns so that column count and order match the first SELECT.
		' Column names come from the first SELECT, so Pagato appears as Incasso.
		sql = sql & vbCrLf & " UNION ALL SELECT  "
		sql = sql & vbCrLf & " '',"
		sql = sql & vbCrLf & " '', "
		sql = sql & vbCrLf & " '', "
		sql = sql & vbCrLf & " 0, "
		sql = sql & vbCrLf & " '',"
		sql = sql & vbCrLf & " 0,"

		sql = sql & vbCrLf & " clientirateincassi.DataPagato,"
		sql = sql & vbCrLf & " cast((clientirateincassi.ImportoPagato) as decimal(18,2)) As Pagato,"
		sql = sql & vbCrLf & " progetti.TitoloBreve,"
		sql = sql & vbCrLf & " E.Città"

		sql = sql & vbCrLf & " FROM  "
		sql = sql & vbCrLf & " contatti "
		
		sql = sql & vbCrLf & " inner JOIN"
		sql = sql & vbCrLf & " clientirateincassi ON contatti.IDcontatto = clientirateincassi.Idfornitore"

		sql = sql & vbCrLf & " Inner Join  partitadoppia ON"
		sql = sql & vbCrLf & " clientirateincassi.idTransazione = partitadoppia.IDTransazione"
		sql = sql & vbCrLf & " left join progetti on"
		sql = sql & vbCrLf & " partitadoppia.IdProgetto = progetti.ID "

		sql = sql & vbCrLf & " Inner Join"
		sql = sql & vbCrLf & " elencosedi E ON partitadoppia.idsedecompetenza = E.IDsede"


		sql = sql & vbCrLf & " where "
		sql = sql & vbCrLf & " clientirateincassi.IDFornitore = @IdCliente"
		' In SQL, a NULL IDdebito makes this condition unknown, so such payments are not returned.
		' Only rows with IDdebito zero or below pass.
		sql = sql & vbCrLf & " and not(clientirateincassi.IDdebito > 0)"
		' ORDER BY sorts the whole union, using the aliases defined in the first SELECT.
		sql = sql & vbCrLf & " ORDER BY "
		sql = sql & vbCrLf & " [Data Em.],"
		sql = sql & vbCrLf & " [Data Scad], "
		sql = sql & vbCrLf & " [Data Pag.],"
		sql = sql & vbCrLf & " Scadenze"

		Apri_Cs()
		Elenco = New DataTable
		Command01 = cs.CreateCommand
		Command01.CommandText = sql
		Command01.Parameters.AddWithValue("@IdCliente", Id_Cliente)
		StringaExportDataGrid1 = Command01.CommandText
		
		Elenco.Clear()
		Elenco.Load(Command01.ExecuteReader())
		Command01.Dispose()

		DataGrid1.InitializeLifetimeService()
		Dim bs As BindingSource = New BindingSource(Elenco, Nothing)
		' The grid is editable while it is bound and its header cells are swapped for auto-filter
		' cells, then set read-only once that is done.
		DataGrid1.ReadOnly = False
		DataGrid1.DataSource = bs
		If DataGrid1.DataSource IsNot Nothing Then

			For Each column As DataGridViewColumn In DataGrid1.Columns
				' Each original header cell is wrapped, so the column keeps its header while
				' gaining the filter drop-down.
				column.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(column.HeaderCell)
				column.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2F, GraphicsUnit.Pixel)

			Next

		End If

		DataGrid1.RowTemplate.Height = 19

		cs.Close()
		DataGrid1.ReadOnly = True

		' From here on, an error in formatting, such as a missing column index, is skipped instead
		' of stopping the load.
		On Error Resume Next

		With DataGrid1
			.Columns(0).Width = 100
			.Columns(1).Width = 350
			.Columns(2).Width = 100

			' Columns 3, 5 and 7 hold the amounts Credito, Scadenze and Incasso. For example,
			' 1234.5 is shown right-aligned as 1,234.50, with separators that depend on the
			' culture.
			For i = 3 To 3
				DataGrid1.Columns(i).DefaultCellStyle.Format = "#,##0.00"
				DataGrid1.Columns(i).Width = 120
				DataGrid1.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
			Next
			.Columns(4).Width = 100

			For i = 5 To 5
				DataGrid1.Columns(i).DefaultCellStyle.Format = "#,##0.00"
				DataGrid1.Columns(i).Width = 120
				DataGrid1.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
			Next

			.Columns(6).Width = 100

			For i = 7 To 7
				DataGrid1.Columns(i).DefaultCellStyle.Format = "#,##0.00"
				DataGrid1.Columns(i).Width = 120
				DataGrid1.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
			Next

			
			.Columns(8).Width = 250

			.Columns(9).Width = 150


			' Marking each column read-only keeps cells locked even though the grid's own flag was
			' toggled during binding.
			For i = 0 To .Columns.Count - 1 Step 1
				.Columns(i).ReadOnly = True
			Next
		End With

		Close_rrcd()
		Exit Sub
ErrRidimensiona:
		MsgBox("Errore nel caricamento dello scadenziario: " & Err.Description)
		' The connection is closed here too, because the failure may come after Apri_Cs opened it.
		If cs IsNot Nothing Then cs.Close()
		Exit Sub
Resume Next
	End Sub

	Private Sub ClientiScadenziarioVisualizza_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		Call Back_Form()
	End Sub

	Private Sub ClientiScadenziarioVisualizza_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
		On Error GoTo L0
		Exit Sub
L0:
		Resume Next

	End Sub

	Private Sub CmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdClose.Click
		Me.Close()
	End Sub

	Private Sub EsportaInExcel()
		Dim NomeForm As String
		Dim NomeFile As String

		If DataGrid1 Is Nothing Then Exit Sub

		' The sheet is named ExpForm inside a workbook in the temporary folder, and is saved under
		' the form's name once pasting is done.
		NomeFile = NomeFolderTemp & "\ExpForm.xlsx"
		GetExcel(NomeFile)

		MyXl.Application.Visible = True
		FocusSheet("ExpForm")


		
		Me.DataGrid1.SelectAll()
		' GetClipboardContent returns Nothing when no cells are selected, which ends the export
		' before anything is pasted. Otherwise the user's clipboard is replaced with the grid's
		' contents.
		Dim contenuto As DataObject = Me.DataGrid1.GetClipboardContent()
		If contenuto Is Nothing Then Exit Sub
		Clipboard.SetDataObject(contenuto)

		xlSheet.Range("A1").Activate()
		xlSheet.Paste()

		xlSheet.Cells.Select()
		xlSheet.Cells.RowHeight = 14.4
		xlSheet.Cells.EntireColumn.AutoFit()
		xlSheet.Cells.EntireRow.AutoFit()

		' The first pasted column is removed, and the remaining columns shift left to start at A.
		xlSheet.Columns("A:A").Select()
		MyXl.Selection.Delete(Shift:=Excel.XlDirection.xlToLeft)

		NomeForm = Me.Name
		SalvaXls(NomeForm)

	End Sub

	Private Sub DataGrid1_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DataGrid1.KeyUp
		On Error Resume Next

		If DataGrid1 Is Nothing Then Exit Sub

		' F12 restores the 19-pixel row height that Ridimensiona sets at load.
		If eventArgs.KeyCode = Windows.Forms.Keys.F12 Then
			' The template covers only rows created later, so the rows already shown are set too.
			DataGrid1.RowTemplate.Height = 19
			For Each r As DataGridViewRow In DataGrid1.Rows
				r.Height = 19
			Next
		Else


		End If
	End Sub
End Class
