' Lists the supplier instalments that are due, lets the user tick which ones to pay, then issues
' the ticked ones as one numbered batch and prints it. On load, CaricaImporti fills a working
' table whose name ends in NomePc and sets bloccata = 1 on each source row in fornitoripagamenti
' so it is held while listed. Ridimensiona shows that table in DataGrid1 and CalcolaTotale sums
' the ticked amounts; the S, N, Z and X keys change the emetti flag. Command2 copies the ticked
' rows into FornitoriEmettiPagamenti under a new batch number, unlocks the rest and prints, while
' Command4 unlocks every listed row and closes. The recordsets rrcd0 and rrcd1 and the sql string
' are shared by several methods, so each recordset is closed before it is opened again.
Imports System.Windows.Forms
Imports System.Drawing
Imports ADODB
Imports System.Globalization.CultureInfo
Partial Friend Class PagamentiEmissione1
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' Command used by Ridimensiona to read the grid rows through the cs connection.
	''' </summary>
	Dim Command01 As New SqlClient.SqlCommand
	''' <summary>
	''' Current grid row and first visible row, saved by the double-click and key handlers so
	''' Ridimensiona can restore them after a reload.
	''' </summary>
	Dim PosDgv1 As Integer
	Dim PosStart1 As Integer
	''' <summary>
	''' Text of the last query loaded into the grid.
	''' </summary>
	Dim StringaExportDataGrid1 As String
	Dim C_Stato As Double
	Dim valida As Boolean
	Dim dirSelected As String
	Dim NumeroPagamento As Double
	Dim NumeroPagamentoDistinta As Double
	''' <summary>
	''' PP is the running progress-bar value and P is the step per record. Both are recomputed
	''' before each loop.
	''' </summary>
	Dim PP As Decimal
	Dim P As Decimal
	Dim NumeroPagamentoInizio As Double
	''' <summary>
	''' Batch number taken by Command2_Click and read by StampaDistinta to pick the rows to print.
	''' </summary>
	Dim NumeroDistinta As Double
	Dim NumeroFattura As String
	Dim QuantePagamento As Double
	Dim ccorrente As String
	Dim CodAbi As String
	Dim CodCab As String
	Dim CodiceSia As String
	Dim idCliente As String
	Dim DataComodo As Date
	Dim iii As Double
	Dim StringaFattura As String
	Dim Firma As String
	Dim StringaDistinta As String
	''' <summary>
	''' Issues the ticked rows as one batch. It returns without any message if the bank, the date or
	''' the amount is missing, if the amount is negative, or if the date is not a valid date.
	''' </summary>
	Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
		If IsNothing.IsNt(Id_banca) = True Then Exit Sub
		If IsNothing.IsNt(Data.Text) = True Then Exit Sub
		If IsNothing.IsNt(ImportoEmissione.Text) = True Then Exit Sub
		If ImportoEmissione.Text < 0 Then Exit Sub
		'Devo darli un numero progressivo delle distinte
		If IsDate(Data.Text) = False Then Exit Sub
		Close_rrcd()
		On Error GoTo ERRLAB
		' Row id 4 of tabellariba holds the last batch number. If the row is missing it is created
		' with 0, so the first batch gets number 1. For example, a stored 7 gives batch 8, and 8
		' is written back.
		sql = "select * from tabellariba where id = 4"
		rrcd0.Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
		If rrcd0.EOF = True Then
			rrcd0.AddNew()
			rrcd0.Fields("id").Value = 4
			rrcd0.Fields("Valore").Value = 0
		End If
		If IsNothing.IsNt(rrcd0.Fields("Valore").Value) = True Then
			NumeroDistinta = 1
		Else
			NumeroDistinta = rrcd0.Fields("Valore").Value + 1
		End If
		' The new number is saved before any row is copied, so it is used up even if every row
		' later fails.
		rrcd0.Fields("Valore").Value = NumeroDistinta
		rrcd0.Update()
		rrcd0.Close()
		' Only the rows ticked in the grid, where emetti is non-zero, are issued.
		rrcd0.Open("select * from FornitoriPreparaPagamenti" & NomePc & " where not emetti =0", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
		ProgressBar1.Visible = True
		If rrcd0.EOF = False Then
			rrcd0.MoveLast()
			PP = 0
			P = 0
			' MoveLast comes before RecordCount, and MoveFirst then restarts the loop. For
			' example, a Maximum of 100 with 8 rows gives a step of 12.5.
			P = ProgressBar1.Maximum / rrcd0.RecordCount
			rrcd0.MoveFirst()
		End If

		' Aggiungo i record nella $pagamenti
		Dim rs As ADODB.Recordset = rrcd1
		rs.Open("FornitoriEmettiPagamenti", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
		' From here on, an error on a row jumps to ERRRIGA, which drops that row and moves on to
		' the next one.
		On Error GoTo ERRRIGA
		
		Do While rrcd0.EOF = False
			rs.AddNew()
			rs.Fields("IdScadenziario").Value = rrcd0.Fields("IdScadenziario").Value
			rs.Fields("idDebito").Value = rrcd0.Fields("idDebito").Value
			rs.Fields("idtransazione").Value = rrcd0.Fields("idtransazione").Value
			rs.Fields("idFornitore").Value = rrcd0.Fields("idFornitore").Value
			rs.Fields("IdProgetto").Value = rrcd0.Fields("IdProgetto").Value

			rs.Fields("NumeroFattura").Value = rrcd0.Fields("NumeroFattura").Value
			rs.Fields("DataFattura").Value = rrcd0.Fields("DataFattura").Value
			rs.Fields("DataEmissione").Value = rrcd0.Fields("DataEmissione").Value
			rs.Fields("DataScadenza").Value = rrcd0.Fields("DataScadenza").Value
			rs.Fields("ImportoRitenuta").Value = rrcd0.Fields("ImportoRitenuta").Value
			rs.Fields("ImportoPagamento").Value = rrcd0.Fields("ImportoPagamento").Value
			rs.Fields("IdBanca").Value = rrcd0.Fields("IdBanca").Value
			rs.Fields("pagato").Value = rrcd0.Fields("pagato").Value
			rs.Fields("presentata").Value = rrcd0.Fields("presentata").Value
			' Every row in the batch gets this number and today's date. StampaDistinta selects on
			' exactly these two values.
			rs.Fields("NumeroDistinta").Value = NumeroDistinta
			rs.Fields("Datapresentazione").Value = Today
			rs.Fields("Note").Value = rrcd0.Fields("Note").Value


			' Each row takes its own payment number from F_NumeroPagamento, so the counter
			' advances once for each row reached.
			rs.Fields("NumeroPagamento").Value = F_NumeroPagamento()

			rs.Fields("Abi").Value = rrcd0.Fields("Abi").Value
			rs.Fields("Cab").Value = rrcd0.Fields("Cab").Value
			rs.Fields("ccorrente").Value = rrcd0.Fields("ccorrente").Value
			rs.Fields("Cin").Value = rrcd0.Fields("Cin").Value
			rs.Fields("IBAN").Value = rrcd0.Fields("IBAN").Value
			rs.Fields("Intestatario").Value = rrcd0.Fields("Intestatario").Value
			' The holder name copied from the working table is replaced by the value from contatti
			' for this supplier.
			rs.Fields("Intestatario").Value = CaricaValore("contatti", "intestatario", "idcontatto", rs.Fields("idFornitore").Value)
			' IdProgetto is likewise replaced by the value stored in Partitadoppia for the same
			' transaction.
			rs.Fields("IdProgetto").Value = CaricaValore("Partitadoppia", "IdProgetto", "idtransazione", rs.Fields("idtransazione").Value)
			rs.Fields("emetti").Value = rrcd0.Fields("emetti").Value
			rs.Update()
			' The issued instalment stays locked, so later preparations do not list it again.
			sql = "update fornitoripagamenti set bloccata = 1 where id = " & rrcd0.Fields("IdScadenziario").Value
			EseguiSqlComm(sql)
			' When the next step would pass Maximum, PP restarts at 0 so the bar value stays in
			' range. With a step of 12.5, the ninth row would start again from 12.5.
			If CDec(PP + P) > CDec(ProgressBar1.Maximum) Then PP = 0
			PP = PP + P
			ProgressBar1.Value = CInt(PP)
			' Each copied row is deleted from the working table. The second pass below then sees
			' only the rows that were not ticked or not issued.
			rrcd0.Delete(AffectEnum.adAffectCurrent)
NonEmessa:
			rrcd0.MoveNext()
		Loop
		' After the loop, errors go back to ERRLAB, which shows the message and continues with the
		' next statement.
		On Error GoTo ERRLAB
		
		rs.Close()
		rs = Nothing

		' The rows that were not chosen or not issued are unlocked, so the next preparation lists
		' them again.
		rrcd1.Open("select * from FornitoriPreparaPagamenti" & NomePc, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
		ProgressBar1.Visible = True
		If rrcd1.EOF = False Then
			rrcd1.MoveLast()
			PP = 0
			P = 0
			' Same step calculation as above, now over the rows left in the working table.
			P = ProgressBar1.Maximum / rrcd1.RecordCount
			rrcd1.MoveFirst()
		End If
		
		Do While rrcd1.EOF = False
			
			sql = "update fornitoripagamenti set bloccata =0 where id = " & rrcd1.Fields("IdScadenziario").Value
			EseguiSqlComm(sql)
            If CDec(PP + P) > CDec(ProgressBar1.Maximum) Then PP = 0
			PP = PP + P
			ProgressBar1.Value = CInt(PP)
			
			rrcd1.MoveNext()
		Loop
		rrcd1.Close()
		ProgressBar1.Visible = False
		
		' Today is passed so the print matches the Datapresentazione written on each issued row.
		Dim DataStampa As Date = Today
		Call StampaDistinta(NumeroDistinta, DataStampa)
		' Closing the form runs PagamentiEmissione1_FormClosed.
		Close()
		Exit Sub
' Resume Next continues after the failing statement, so an error outside the row loop does not
' stop the issue or the print.
ERRLAB: 
		MsgBox(Err.Description)
		Resume Next
ERRRIGA: 
		' A row that fails to be issued is shown and left, neither locked nor taken from the
		' working table, so the unlocking below frees it for the next preparation.
		MsgBox(Err.Description)
		rs.CancelUpdate()
		Resume NonEmessa
	End Sub
	''' <summary>
	''' Row id 2 of tabellariba holds the last payment number. The stored value is raised by one, or
	''' set to 1 when it is null, then saved and returned. For example, 41 becomes 42. It has no
	''' error handler of its own, so an error is handled by the caller's active handler.
	''' </summary>
	Private Function F_NumeroPagamento() As Integer
		Dim NumeroFattura As New ADODB.Recordset
		Dim numero As Integer
		numero = 0
		sql = "select * from tabellariba where id = 2"
		
		NumeroFattura.Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
		
		If IsNothing.IsNt(NumeroFattura.Fields("Valore").Value) = True Then
			NumeroFattura.Fields("Valore").Value = 1
		Else
			NumeroFattura.Fields("Valore").Value = NumeroFattura.Fields("Valore").Value + 1
		End If
		NumeroFattura.Update()
		numero = NumeroFattura.Fields("Valore").Value
		NumeroFattura.Close()
		NumeroFattura = Nothing
		Return numero
	End Function
	''' <summary>
	''' Cancels the preparation. Every row still in the working table has its lock cleared, nothing
	''' is issued, and the form closes.
	''' </summary>
	Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
		On Error Resume Next
		' A read-only recordset is enough here because the unlocking is done by separate update
		' statements.
		rrcd1.Open("select * from FornitoriPreparaPagamenti" & NomePc, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
		ProgressBar1.Visible = True
		If rrcd1.EOF = False Then
			rrcd1.MoveLast()
			PP = 0
			P = 0
			P = ProgressBar1.Maximum / rrcd1.RecordCount
			rrcd1.MoveFirst()
		End If

		Do While rrcd1.EOF = False
			
			On Error GoTo ERRLAB
			
			sql = "update fornitoripagamenti set bloccata =0 where id = " & rrcd1.Fields("IdScadenziario").Value
			EseguiSqlComm(sql)
			If CDec(PP + P) > CDec(ProgressBar1.Maximum) Then PP = 0
			PP = PP + P
			ProgressBar1.Value = CInt(PP)
			
			rrcd1.MoveNext()
		Loop
		rrcd1.Close()
		ProgressBar1.Visible = False
		Close()
		Exit Sub
ERRLAB: 
		MsgBox(Err.Description)
		Resume Next
	End Sub
	''' <summary>
	''' Shows the sum of ImportoPagamento plus ImportoRitenuta over the rows with Emetti = 1, with
	''' two decimals. For example, 100.00 and 250.50 with no withholding show 350.50.
	''' </summary>
	Private Sub CalcolaTotale()
		Dim Somma As Decimal
		
		Dim rec As New ADODB.Recordset
		sql = "SELECT     "
		sql = sql & vbCrLf & " Sum(FornitoriPreparaPagamenti" & NomePc & ".ImportoPagamento + FornitoriPreparaPagamenti" & NomePc & ".ImportoRitenuta) as ImportoDistinta"
		sql = sql & vbCrLf & " FROM         "
		sql = sql & vbCrLf & " FornitoriPreparaPagamenti" & NomePc
		sql = sql & vbCrLf & " Where  FornitoriPreparaPagamenti" & NomePc & ".Emetti = 1"

		rec.Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
		Somma = 0
		
		Dim rec1 As ADODB.Recordset
		' The SUM query returns one row. When nothing is ticked its value is null, the addition
		' fails under Resume Next, and Somma stays 0.
		Do While rec.EOF = False
			rec1 = rec
			On Error Resume Next
			Somma = Somma + rec1.Fields("ImportoDistinta").Value
			
			rec1.MoveNext()
			rec1 = Nothing
		Loop
		rec.Close()
		
		TotaleDistinta.Text = FormatNumber(Somma, 2)
	End Sub
	''' <summary>
	''' Only saves the current and first visible row indexes for Ridimensiona to restore.
	''' </summary>
	Private Sub DataGrid1_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataGrid1.DoubleClick
		
		If IsNothing.IsNt(DataGrid1.Rows.Count) = True Then Exit Sub
		On Error Resume Next
		
		PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
		
		PosDgv1 = DataGrid1.CurrentRow.Index
		
	End Sub
	''' <summary>
	''' F12 resets the row height. S and N tick or untick the current row, and Z and X tick or
	''' untick every row. After each change, the grid and the total are reloaded.
	''' </summary>
	Private Sub DataGrid1_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DataGrid1.KeyUp
		On Error Resume Next
		If DataGrid1 Is Nothing Then Exit Sub
		If IsNothing.IsNt(DataGrid1.Rows.Count) = True Then Exit Sub
		
		PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
		PosDgv1 = DataGrid1.CurrentRow.Index
		If eventArgs.KeyCode = System.Windows.Forms.Keys.F12 Then
			DataGrid1.RowTemplate.Height = 19
			Exit Sub
		End If
		On Error Resume Next
		If eventArgs.KeyCode = System.Windows.Forms.Keys.S Then
			
			' The row is identified by IdNum, which is read by name from the hidden column the
			' grid loads.
			sql = "update FornitoriPreparaPagamenti" & NomePc & " set emetti = 1 where IdNum = " & DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("IdNum").Value
			EseguiSqlComm(sql)
			
			Call Ridimensiona()
			CalcolaTotale()

		End If
		If eventArgs.KeyCode = System.Windows.Forms.Keys.N Then
			
			sql = "update FornitoriPreparaPagamenti" & NomePc & " set emetti = 0 where IdNum = " & DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("IdNum").Value
			EseguiSqlComm(sql)
			
			On Error Resume Next
			On Error Resume Next
			Call Ridimensiona()
			On Error Resume Next
			CalcolaTotale()

		End If
		If eventArgs.KeyCode = System.Windows.Forms.Keys.Z Then
			
			sql = "update FornitoriPreparaPagamenti" & NomePc & " set emetti = 1 "
			EseguiSqlComm(sql)
			
			On Error Resume Next
			Call Ridimensiona()
			On Error Resume Next
			CalcolaTotale()

		End If
		If eventArgs.KeyCode = System.Windows.Forms.Keys.X Then
			
			sql = "update FornitoriPreparaPagamenti" & NomePc & " set emetti = 0 "
			EseguiSqlComm(sql)
			
			On Error Resume Next
			On Error Resume Next
			Call Ridimensiona()
			On Error Resume Next
			CalcolaTotale()

		End If
	End Sub
	''' <summary>
	''' Recreates the view Estrazionepagamentidistinta over the issued rows that have the form's
	''' batch number and the given presentation date, then prints the report
	''' DistintaPagamentiStampa. The view is rebuilt on each call because its filter is fixed in its
	''' text.
	''' </summary>
	Private Sub StampaDistinta(ByRef numero As Double, ByRef data As Date)
		
		sql = " SELECT "
		sql = sql & vbCrLf & " *"
		sql = sql & vbCrLf & " FROM         "
		sql = sql & vbCrLf & " FornitoriEmettiPagamenti "
		sql = sql & vbCrLf & " where "
		sql = sql & vbCrLf & " NumeroDistinta = " & NumeroDistinta
		sql = sql & vbCrLf & " and"
		sql = sql & vbCrLf & " DataPresentazione = " & StringaData(data)
		
		On Error Resume Next
		' The drop error is ignored, so the first run, when the view does not exist yet, still
		' continues to the create.
		EseguiSqlComm("drop view Estrazionepagamentidistinta ")

		On Error Resume Next
		EseguiSqlComm("create view [Estrazionepagamentidistinta] as (" & sql & ")")
		RefreshLinks()
		Me.Cursor = Cursors.AppStarting
		AccessReport(Percorso_db, "DistintaPagamentiStampa", 2)
		Me.Cursor = Cursors.Default
	End Sub
	''' <summary>
	''' The load order matters. The working table is filled first, then the bank name for Id_banca
	''' is shown, and only then are the grid and the total read from the table.
	''' </summary>
	Private Sub PagamentiEmissione1_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		On Error GoTo ERRLAB
		Call CaricaImporti()
		
		Combo1.Text = CaricaValore("conti", "nomeconto", "idconto", Id_banca)
		Call Ridimensiona()
		CalcolaTotale()
		
		Exit Sub
ERRLAB: 
		MsgBox(Err.Description)
		Resume Next
	End Sub
	''' <summary>
	''' Rebuilds this workstation's working table from the instalments in fornitoripagamenti that
	''' are unlocked, still owed and due.
	''' </summary>
	Private Sub CaricaImporti()
		' Resume Next makes the CREATE TABLE harmless when the table already exists. The delete
		' that follows then empties the earlier contents.
		On Error Resume Next
		sql = " CREATE TABLE FornitoriPreparaPagamenti" & NomePc
		sql = sql & vbCrLf & " ("
		sql = sql & vbCrLf & " IdNum int NOT NULL identity(1,1),"
		sql = sql & vbCrLf & " IdScadenziario int NULL,"
		sql = sql & vbCrLf & " Iddebito int NULL,"
		sql = sql & vbCrLf & " idTransazione int NULL,"
		sql = sql & vbCrLf & " IdFornitore int NULL,"
		sql = sql & vbCrLf & " IdProgetto int NULL,"
		sql = sql & vbCrLf & " NumeroFattura nvarchar(50) NULL,"
		sql = sql & vbCrLf & " DataFattura smalldatetime NULL,"
		sql = sql & vbCrLf & " DataEmissione smalldatetime NULL,"
		sql = sql & vbCrLf & " DataPresentazione smalldatetime NULL,"
		sql = sql & vbCrLf & " DataScadenza smalldatetime NULL,"
		sql = sql & vbCrLf & " ImportoPagamento money NULL,"
		sql = sql & vbCrLf & " ImportoRitenuta money NULL,"
		sql = sql & vbCrLf & " IDBanca int NULL,"
		sql = sql & vbCrLf & " Pagato bit NULL,"
		sql = sql & vbCrLf & " Presentata bit NULL,"
		sql = sql & vbCrLf & " Note ntext NULL,"
		
		sql = sql & vbCrLf & " NumeroPagamento int NULL,"
		sql = sql & vbCrLf & " Abi nvarchar(5) NULL,"
		sql = sql & vbCrLf & " Cab nvarchar(5) NULL,"
		sql = sql & vbCrLf & " CCorrente nvarchar(12) NULL,"
		sql = sql & vbCrLf & " Cin nvarchar(1) NULL,"
		sql = sql & vbCrLf & " Iban char(27) NULL,"
		sql = sql & vbCrLf & " Intestatario  nvarchar(50) NULL,"
		sql = sql & vbCrLf & " Emetti  Bit Not Null"
		sql = sql & vbCrLf & " )"
		EseguiSqlComm(sql)
		sql = " delete from  FornitoriPreparaPagamenti" & NomePc
		EseguiSqlComm(sql)
		' Null amounts paid become 0 so the arithmetic in the query does not turn null.
		EseguiSqlComm("update fornitoripagamenti set importopagato =0 where importopagato is null")
		sql = "SELECT     "
		sql = sql & vbCrLf & " FornitoriPagamenti.ID,"
		sql = sql & vbCrLf & " FornitoriPagamenti.IdFornitore,"
		sql = sql & vbCrLf & " FornitoriPagamenti.IdData,"
		sql = sql & vbCrLf & " FornitoriPagamenti.DataPagamento,"
		sql = sql & vbCrLf & " FornitoriPagamenti.ImportoPagamento, "
		sql = sql & vbCrLf & " FornitoriPagamenti.ImportoPagato,"
		' Saldo is the amount due minus the payments summed from fornitoriratepagamenti for that
		' instalment, or the full amount when there are no payments. For example, 1000 with
		' payments of 300 gives 700.
		sql = sql & vbCrLf & " case when sum(importopagamento-P.importopagato) is null then sum(importopagamento) else sum(importopagamento-P.importopagato)  end As Saldo, "
		sql = sql & vbCrLf & " FornitoriPagamenti.IDPagamento, "
		sql = sql & vbCrLf & " FornitoriPagamenti.IDBanca,"
		sql = sql & vbCrLf & " FornitoriPagamenti.Pagato, "
		sql = sql & vbCrLf & " FornitoriPagamenti.DataPagato, "
		sql = sql & vbCrLf & " FornitoriPagamenti.IdProgetto, "
		sql = sql & vbCrLf & " FornitoriPagamenti.idTransazione,"
		sql = sql & vbCrLf & " FornitoriPagamenti.idsede, "
		sql = sql & vbCrLf & " FornitoriPagamenti.numerofattura, "
		sql = sql & vbCrLf & " FornitoriPagamenti.IdDebito, "
		sql = sql & vbCrLf & " contatti.cin, "
		sql = sql & vbCrLf & " contatti.Iban, "
		sql = sql & vbCrLf & " contatti.Bic, "
		sql = sql & vbCrLf & " contatti.Banca,"
		sql = sql & vbCrLf & " contatti.Intestatario , "
		sql = sql & vbCrLf & " contatti.Abi, "
		sql = sql & vbCrLf & " contatti.Cab, "
		sql = sql & vbCrLf & " contatti.CCorrente"
		sql = sql & vbCrLf & " From Fornitoripagamenti left  join (select idrata, sum(importopagato) as importopagato from fornitoriratepagamenti group by idrata) P on P.idrata=fornitoripagamenti.id"
		sql = sql & vbCrLf & " INNER JOIN contatti ON FornitoriPagamenti.IdFornitore = contatti.IdContatto"
		sql = sql & vbCrLf & " where     "
		' Rows already locked are left out, whether they are held by another preparation or were
		' already issued.
		sql = sql & vbCrLf & " (FornitoriPagamenti.Bloccata IS NULL OR  FornitoriPagamenti.Bloccata = 0) "
		sql = sql & vbCrLf & " GROUP BY    "
		sql = sql & vbCrLf & " FornitoriPagamenti.ID,"
		sql = sql & vbCrLf & " FornitoriPagamenti.IdFornitore,"
		sql = sql & vbCrLf & " FornitoriPagamenti.IdData,"
		sql = sql & vbCrLf & " FornitoriPagamenti.DataPagamento,"
		sql = sql & vbCrLf & " FornitoriPagamenti.ImportoPagamento, "
		sql = sql & vbCrLf & " FornitoriPagamenti.ImportoPagato,"
		sql = sql & vbCrLf & " FornitoriPagamenti.IDPagamento, "
		sql = sql & vbCrLf & " FornitoriPagamenti.IDBanca,"
		sql = sql & vbCrLf & " FornitoriPagamenti.Pagato, "
		sql = sql & vbCrLf & " FornitoriPagamenti.DataPagato, "
		sql = sql & vbCrLf & " FornitoriPagamenti.IdProgetto, "
		sql = sql & vbCrLf & " FornitoriPagamenti.idTransazione,"
		sql = sql & vbCrLf & " FornitoriPagamenti.idsede, "
		sql = sql & vbCrLf & " FornitoriPagamenti.numerofattura, "
		sql = sql & vbCrLf & " FornitoriPagamenti.IdDebito, "
		sql = sql & vbCrLf & " contatti.cin, "
		sql = sql & vbCrLf & " contatti.Iban, "
		sql = sql & vbCrLf & " contatti.Bic, "
		sql = sql & vbCrLf & " contatti.Banca,"
		sql = sql & vbCrLf & " contatti.Intestatario , "
		sql = sql & vbCrLf & " contatti.Abi, "
		sql = sql & vbCrLf & " contatti.Cab, "
		sql = sql & vbCrLf & " contatti.CCorrente"
		sql = sql & vbCrLf & " HAVING     "
		' Fully paid instalments, with a remaining balance of 0, are dropped.
		sql = sql & vbCrLf & " NOT sum(importopagamento-coalesce(P.importopagato,0)) = 0"
		
		' Due dates before the day after the chosen date are kept, so that day itself is included.
		' For example, a date on the 15th gives "< the 16th". DateSerial rolls day 31 + 1 over
		' into the next month.
		sql = sql & vbCrLf & " and datapagamento < " & StringaData(DateSerial(Year(CDate(PagamentiEmissione.Data.Text)), Month(CDate(PagamentiEmissione.Data.Text)), DateAndTime.Day(CDate(PagamentiEmissione.Data.Text)) + 1))
		On Error GoTo ERRLAB
		rrcd0.Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
		ProgressBar1.Visible = True
		If rrcd0.EOF = False Then
			rrcd0.MoveLast()
			PP = 0
			P = 0
			P = ProgressBar1.Maximum / rrcd0.RecordCount
			rrcd0.MoveFirst()
		End If
		
		Dim rs As ADODB.Recordset = rrcd1
		rs.Open("FornitoriPreparaPagamenti" & NomePc, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
		On Error GoTo ERRRIGA
		
		Do While rrcd0.EOF = False
			
			rs.AddNew()
			' The source id is kept as IdScadenziario. All later lock and unlock updates find the
			' instalment through it.
			rs.Fields("IdScadenziario").Value = rrcd0.Fields("id").Value
			rs.Fields("idDebito").Value = rrcd0.Fields("idDebito").Value
			rs.Fields("idFornitore").Value = rrcd0.Fields("idFornitore").Value
			rs.Fields("NumeroFattura").Value = rrcd0.Fields("NumeroFattura").Value
			rs.Fields("DataFattura").Value = rrcd0.Fields("iddata").Value
			' The chosen date is written as both emission and presentation date. Because
			' presentata is 0, Ridimensiona still shows the row.
			rs.Fields("DataEmissione").Value = PagamentiEmissione.Data.Text
			rs.Fields("Datapresentazione").Value = PagamentiEmissione.Data.Text
			rs.Fields("DataScadenza").Value = rrcd0.Fields("DataPagamento").Value
			' With no withholding, ImportoPagamento equals the remaining balance.
			rs.Fields("ImportoRitenuta").Value = 0
			rs.Fields("ImportoPagamento").Value = rrcd0.Fields("saldo").Value - rs.Fields("ImportoRitenuta").Value
			rs.Fields("IdBanca").Value = Id_banca
			rs.Fields("idtransazione").Value = rrcd0.Fields("idtransazione").Value
			rs.Fields("pagato").Value = 0
			rs.Fields("presentata").Value = 0
			' The payment number stays 0 until Command2_Click assigns a real one.
			rs.Fields("NumeroPagamento").Value = 0
			rs.Fields("Abi").Value = rrcd0.Fields("Abi").Value
			rs.Fields("Cab").Value = rrcd0.Fields("Cab").Value
			rs.Fields("ccorrente").Value = rrcd0.Fields("ccorrente").Value
			rs.Fields("Cin").Value = rrcd0.Fields("Cin").Value
			rs.Fields("IBAN").Value = rrcd0.Fields("IBAN").Value
			rs.Fields("Intestatario").Value = rrcd0.Fields("Intestatario").Value
			' Every row starts unticked, and the user ticks rows with the keys.
			rs.Fields("emetti").Value = 0
			rs.Update()

			' Locks the instalment while it sits in the working table.
			sql = "update fornitoripagamenti set bloccata = 1 where id = " & rrcd0.Fields("id").Value
			EseguiSqlComm(sql)
			If CDec(PP + P) > CDec(ProgressBar1.Maximum) Then PP = 0
			PP = PP + P
			
			ProgressBar1.Value = CInt(PP)

NonCaricata:
			rrcd0.MoveNext()
		Loop
		On Error GoTo ERRLAB
		rs.Close()
		rs = Nothing
		
		On Error GoTo ERRLAB
		rrcd0.Close()
		ProgressBar1.Visible = False
		Exit Sub
' Here errors are skipped silently and no message is shown.
ERRLAB: 
		Resume Next
ERRRIGA: 
		' A row that fails to enter the working table is not locked, so the next preparation
		' lists it again.
		rs.CancelUpdate()
		Resume NonCaricata
	End Sub
	''' <summary>
	''' Errors are ignored, so closing the form always reaches Back_Form.
	''' </summary>
	Private Sub PagamentiEmissione1_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		On Error Resume Next
		Close_rrcd()
		Back_Form()
	End Sub
	''' <summary>
	''' Loads the working-table rows that are not yet presented into DataGrid1, joined to contatti
	''' for the company name and sorted by invoice number, invoice date and due date.
	''' </summary>
	Private Sub Ridimensiona()
		On Error Resume Next
		sql = "SELECT     "
		sql = sql & vbCrLf & " TOP 100 PERCENT "
		sql = sql & vbCrLf & " contatti.NomeSocietà, "
		sql = sql & vbCrLf & " FornitoriPreparaPagamenti" & NomePc & ".NumeroFattura, "
		sql = sql & vbCrLf & " FornitoriPreparaPagamenti" & NomePc & ".DataFattura, "
		sql = sql & vbCrLf & " FornitoriPreparaPagamenti" & NomePc & ".DataScadenza, "
		sql = sql & vbCrLf & " FornitoriPreparaPagamenti" & NomePc & ".ImportoPagamento , "
		sql = sql & vbCrLf & " FornitoriPreparaPagamenti" & NomePc & ".Emetti,"
		' The column positions follow this SELECT order: 0 name, 1 invoice number, 2 invoice date,
		' 3 due date, 4 amount, 5 Emetti, 6 IdNum. The index-based formatting below depends on
		' this order.
		sql = sql & vbCrLf & " FornitoriPreparaPagamenti" & NomePc & ".IdNum"
		sql = sql & vbCrLf & " FROM         "
		sql = sql & vbCrLf & " contatti "
		sql = sql & vbCrLf & " INNER JOIN"
		sql = sql & vbCrLf & " FornitoriPreparaPagamenti" & NomePc & " ON contatti.IdContatto = FornitoriPreparaPagamenti" & NomePc & ".IdFornitore"
		sql = sql & vbCrLf & " Where FornitoriPreparaPagamenti" & NomePc & ".DataPresentazione Is Null or FornitoriPreparaPagamenti" & NomePc & ".presentata =0 "
		sql = sql & vbCrLf & " ORDER BY "
		sql = sql & vbCrLf & " FornitoriPreparaPagamenti" & NomePc & ".NumeroFattura, "
		sql = sql & vbCrLf & " FornitoriPreparaPagamenti" & NomePc & ".DataFattura, "
		sql = sql & vbCrLf & " FornitoriPreparaPagamenti" & NomePc & ".DataScadenza"
		Call Apri_Cs()
		Elenco = New DataTable
		Command01 = cs.CreateCommand
		Command01.CommandText = sql
		StringaExportDataGrid1 = Command01.CommandText
		
		Elenco.Clear()
		Elenco.Load(Command01.ExecuteReader())
		
		Command01.Dispose()

		DataGrid1.InitializeLifetimeService()
		Dim bindingSource1 As New BindingSource(Elenco, Nothing)
		DataGrid1.ReadOnly = False
		DataGrid1.DataSource = bindingSource1

		
		If DataGrid1.DataSource Is Nothing = False Then
			For Each column As System.Windows.Forms.DataGridViewColumn In DataGrid1.Columns
				
                ' Each header cell is wrapped in an auto-filter header cell, which is built from
                ' the original one.
                column.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(column.HeaderCell)
                column.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2!, GraphicsUnit.Pixel)
			Next 
		End If

		DataGrid1.RowTemplate.Height = 19
		cs.Close()
		' The grid is read-only because changes are made only through the key handler's update
		' statements.
		DataGrid1.ReadOnly = True
		On Error Resume Next
		For i = 0 To DataGrid1.Columns.Count - 1
			DataGrid1.Columns(i).ReadOnly = True
			
		Next
		DataGrid1.Columns(0).Visible = True
		
		DataGrid1.Columns(0).HeaderText = "Nome "
		DataGrid1.Columns(0).Width = 480

		For i = 4 To 4
			DataGrid1.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
			DataGrid1.Columns(i).Width = 110
			DataGrid1.Columns(i).DefaultCellStyle.Format = "#,##0.00"
		Next
		' This loop runs after the amount column was set to 110, so column 4 ends up at 120 wide.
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
		' IdNum stays in the data for the key handler but is hidden from view.
		DataGrid1.Columns(6).Visible = False

		On Error Resume Next
		DataGrid1.Rows(0).Selected = False
		' Restores the scroll position and the selected row that were saved before the reload.
		If IsNothing.IsNt(PosDgv1) = True Then Exit Sub
		DataGrid1.FirstDisplayedScrollingRowIndex = PosStart1
		DataGrid1.Rows(DataGrid1.FirstDisplayedScrollingRowIndex).Selected = False
		DataGrid1.Rows(0).Selected = False
		DataGrid1.Rows(PosDgv1).Selected = True
	End Sub
End Class
