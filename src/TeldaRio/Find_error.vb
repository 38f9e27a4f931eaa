' Finds inconsistent double-entry transactions in the PartitaDoppia table and shows each kind of
' problem in its own grid. Ticking Check1 to Check5 runs a matching diagnostic query, and Check10
' hands its work to Estrai10 and Ridimensiona10. Each query handler follows the same path: it
' builds the shared sql string, opens the shared connection cs with Apri_Cs, and loads the rows
' through Command01 into a new DataTable. It then binds that table to its grid, adds filter
' headers, closes cs and keeps the query text in its StringaExportDataGrid variable. Ticking one
' box clears the others, and the form stays disabled while a query runs.
Option Strict Off
Option Explicit On
Imports System.Data.OleDb
Partial Friend Class Find_error
    Inherits System.Windows.Forms.Form
#Region "Codice generato da Progettazione Windows Form "
	''' <summary>
	''' WithEvents lets Handles clauses attach to these controls. DataGrid2 to DataGrid5 are filled
	''' by the Check2 to Check5 handlers below.
	''' </summary>
	Public WithEvents DataGrid10 As System.Windows.Forms.DataGridView
	Public WithEvents DataGrid9 As System.Windows.Forms.DataGridView
	Public WithEvents DataGrid8 As System.Windows.Forms.DataGridView
	Public WithEvents DataGrid7 As System.Windows.Forms.DataGridView
	Public WithEvents DataGrid6 As System.Windows.Forms.DataGridView
	Public WithEvents DataGrid4 As System.Windows.Forms.DataGridView
	Public WithEvents DataGrid3 As System.Windows.Forms.DataGridView
	Public WithEvents DataGrid2 As System.Windows.Forms.DataGridView
	Public WithEvents DataGrid5 As System.Windows.Forms.DataGridView
	Public WithEvents Button2 As System.Windows.Forms.Button
	Private WithEvents ShowAllLabel As System.Windows.Forms.ToolStripStatusLabel
#End Region 
    Private Sub Check1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Check1.Click

        ' CheckState 1 is Checked, so unticking a box leaves its grid as it is and runs nothing.
        If Check1.CheckState = 1 Then
            sql = "SELECT "
            sql = sql & vbCrLf & " E.DataTransazione,"
            sql = sql & vbCrLf & " E.NumeroTransazione,"
            ' Nets euro deposits against euro withdrawals per transaction, currency and site. For
            ' example, 100 deposited and 90 withdrawn gives a differenza of 10.
            sql = sql & vbCrLf & " sum(E.eurodepositi-E.europrelievi) as differenza,"
            sql = sql & vbCrLf & " valute.Descrizione as Valuta, E.IdSede"
            sql = sql & vbCrLf & " FROM PartitaDoppia as E "
            sql = sql & vbCrLf & " LEFT JOIN valute  "
            sql = sql & vbCrLf & " ON valute.id = E.IdValuta "
            sql = sql & vbCrLf & " where  "
            ' Rows whose seziva is 0 or NULL are kept; any other seziva value leaves the row out
            ' of every total.
            sql = sql & vbCrLf & " (e.seziva = 0 or e.seziva is null) "
            ' The date text from StringaData is pasted straight into the SQL, so only rows dated
            ' strictly after LaDataDef are checked.
            sql = sql & vbCrLf & " and E.datatransazione > " & StringaData(LaDataDef)
            sql = sql & vbCrLf & " group BY "
            sql = sql & vbCrLf & " E.DataTransazione,"
            sql = sql & vbCrLf & " E.NumeroTransazione,"
            sql = sql & vbCrLf & " valute.Descrizione, E.IdSede"
            sql = sql & vbCrLf & " having"
            ' Both this test and the one below leave out groups that net to exactly zero. The 100
            ' against 90 group is listed, while a 100 against 100 group is not.
            sql = sql & vbCrLf & " sum(E.eurodepositi-E.europrelievi) > 0 "
            sql = sql & vbCrLf & " or "
            sql = sql & vbCrLf & " sum(E.eurodepositi-E.europrelievi) < 0 "
            sql = sql & vbCrLf & " ORDER BY "
            sql = sql & vbCrLf & " E.NumeroTransazione"

            ' The command below is created from cs, so the connection must be opened here first
            ' and closed only after the rows are read.
            Apri_Cs()
            Dim DataTable As System.Data.DataTable = New System.Data.DataTable
            Dim bindingSource As System.Windows.Forms.BindingSource
            Dim column As DataGridViewColumn
            DataTable.Clear()
            DataGrid1.InitializeLifetimeService()
            ' Binding an empty table first clears any old result from the grid before the query
            ' runs.
            bindingSource = New System.Windows.Forms.BindingSource(DataTable, Nothing)
            DataGrid1.ReadOnly = False
            DataGrid1.DataSource = bindingSource
            Me.Cursor = Cursors.AppStarting
            ' Disabling the form blocks further clicks until the load finishes; the form is
            ' enabled again just before Ridimensiona1.
            Me.Enabled = False
            ' Clearing the other boxes shows that only one check is active. Their handlers act
            ' only on CheckState 1, so clearing them runs no other query.
            Check2.CheckState = 0
            Check3.CheckState = 0
            Check4.CheckState = 0
            Check5.CheckState = 0
            Check6.CheckState = 0
            Check7.CheckState = 0
            Check9.CheckState = 0
            Check10.CheckState = 0
            Command01 = cs.CreateCommand
            Command01.CommandText = sql
            ' Keeps the exact SQL behind the grid's current contents in a variable separate from
            ' sql, which the next handler will overwrite.
            StringaExportDataGrid1 = Command01.CommandText
            DataTable.Clear()
            ' Load reads the reader to the end and builds the table's columns from the SELECT
            ' list, so the grid's columns follow the query's aliases.
            DataTable.Load(Command01.ExecuteReader)
            Command01.Dispose()

            DataGrid1.InitializeLifetimeService()
            ' The grid is bound again to a new BindingSource so that its columns are generated
            ' from the loaded table's schema.
            bindingSource = New System.Windows.Forms.BindingSource(DataTable, Nothing)
            DataGrid1.ReadOnly = False
            DataGrid1.DataSource = bindingSource
            If Not DataGrid1.DataSource Is Nothing Then

                For Each column In DataGrid1.Columns
                    column.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(column.HeaderCell)
                    column.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2!, GraphicsUnit.Pixel)
                Next

            End If
            DataGrid1.RowTemplate.Height = 19
            cs.Close()
            ' The grid is made read-only only after loading, so users can browse and filter the
            ' results but cannot edit them.
            DataGrid1.ReadOnly = True
            On Error GoTo 0
            ' From here to the end of the handler, a failing statement is skipped instead of
            ' raising an error.
            On Error Resume Next


            Me.Enabled = True
            Ridimensiona1()
            Me.Cursor = Cursors.Default
        End If
    End Sub
    Private Sub Check10_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Check10.Click
        ' Check10 only clears the other boxes and then calls Estrai10 and Ridimensiona10; it
        ' builds no SQL here.
        If Check10.CheckState = 1 Then
            Check1.CheckState = 0
            Check2.CheckState = 0
            Check3.CheckState = 0
            Check4.CheckState = 0
            Check5.CheckState = 0
            Check6.CheckState = 0
            Check7.CheckState = 0
            Check9.CheckState = 0
            Estrai10()
            Ridimensiona10()
        End If
    End Sub
    Private Sub Check2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Check2.Click

        If Check2.CheckState = 1 Then
            sql = "SELECT "
            sql = sql & vbCrLf & " E.DataTransazione,"
            sql = sql & vbCrLf & " E.NumeroTransazione,"
            ' Unlike Check1, this query uses the Importo amount columns instead of the euro ones
            ' and does not group by site.
            sql = sql & vbCrLf & " sum(E.Importodepositi-E.Importoprelievi) as differenza,"
            sql = sql & vbCrLf & " valute.Descrizione as Valuta"
            sql = sql & vbCrLf & " FROM PartitaDoppia as E "
            sql = sql & vbCrLf & " LEFT JOIN valute  "
            sql = sql & vbCrLf & " ON valute.id = E.IdValuta "
            sql = sql & vbCrLf & " where  "
            sql = sql & vbCrLf & " (e.seziva = 0 or e.seziva is null) "
            sql = sql & vbCrLf & " and E.datatransazione > " & StringaData(LaDataDef)
            sql = sql & vbCrLf & " group BY "
            sql = sql & vbCrLf & " E.DataTransazione,"
            sql = sql & vbCrLf & " E.NumeroTransazione,"
            sql = sql & vbCrLf & " valute.Descrizione"
            sql = sql & vbCrLf & " having"
            sql = sql & vbCrLf & " sum(E.Importodepositi-E.Importoprelievi) > 0 "
            sql = sql & vbCrLf & " or "
            ' This query has no ORDER BY, so the rows come back in whatever order the database
            ' returns.
            sql = sql & vbCrLf & " sum(E.Importodepositi-E.Importoprelievi) < 0 " & vbCrLf


            Apri_Cs()
            Dim DataTable As System.Data.DataTable = New System.Data.DataTable
            Dim bindingSource As System.Windows.Forms.BindingSource
            Dim column As DataGridViewColumn
            DataTable.Clear()
            DataGrid2.InitializeLifetimeService()
            bindingSource = New System.Windows.Forms.BindingSource(DataTable, Nothing)
            DataGrid2.ReadOnly = False
            DataGrid2.DataSource = bindingSource
            Me.Cursor = Cursors.AppStarting
            Me.Enabled = False
            Check1.CheckState = 0
            Check3.CheckState = 0
            Check4.CheckState = 0
            Check5.CheckState = 0
            Check6.CheckState = 0
            Check7.CheckState = 0
            Check9.CheckState = 0
            Check10.CheckState = 0
            Command01 = cs.CreateCommand
            Command01.CommandText = sql
            StringaExportDataGrid2 = Command01.CommandText
            DataTable.Clear()
            DataTable.Load(Command01.ExecuteReader)
            Command01.Dispose()

            DataGrid2.InitializeLifetimeService()
            bindingSource = New System.Windows.Forms.BindingSource(DataTable, Nothing)
            DataGrid2.ReadOnly = False
            DataGrid2.DataSource = bindingSource
            If Not DataGrid2.DataSource Is Nothing Then

                For Each column In DataGrid2.Columns
                    column.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(column.HeaderCell)
                    column.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2!, GraphicsUnit.Pixel)
                Next

            End If
            DataGrid2.RowTemplate.Height = 19
            cs.Close()
            DataGrid2.ReadOnly = True
            On Error GoTo 0
            On Error Resume Next


            Me.Enabled = True
            Ridimensiona2()
            Me.Cursor = Cursors.Default
        End If
    End Sub
    Private Sub Check3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Check3.Click

        If Check3.CheckState = 1 Then
            sql = "SELECT "
            sql = sql & vbCrLf & " E.DataTransazione,"
            sql = sql & vbCrLf & " E.NumeroTransazione,"
            sql = sql & vbCrLf & " sum(eurodepositi-europrelievi) as differenza,"
            sql = sql & vbCrLf & " valute.Descrizione as Valuta"
            sql = sql & vbCrLf & " FROM PartitaDoppia as E "
            sql = sql & vbCrLf & " LEFT JOIN valute  "
            sql = sql & vbCrLf & " ON valute.id = E.IdValuta "
            sql = sql & vbCrLf & " where  (e.seziva = 0 or e.seziva is null) "
            sql = sql & vbCrLf & " and E.datatransazione > " & StringaData(LaDataDef)
            sql = sql & vbCrLf & " group BY "
            sql = sql & vbCrLf & " E.DataTransazione,"
            sql = sql & vbCrLf & " E.NumeroTransazione,"
            ' idValuta and idgruppo are grouped on so that the HAVING clause below can test them
            ' without aggregating.
            sql = sql & vbCrLf & " E.idValuta,"
            sql = sql & vbCrLf & " E.idgruppo,"
            sql = sql & vbCrLf & " valute.Descrizione"
            sql = sql & vbCrLf & " having "
            ' Lists transactions with a currency of 0 or NULL or a group of 0, whatever their
            ' balance; differenza is shown only for context.
            sql = sql & vbCrLf & " E.idValuta = 0 "
            sql = sql & vbCrLf & " or "
            sql = sql & vbCrLf & " E.idgruppo = 0 "
            sql = sql & vbCrLf & " or "
            sql = sql & vbCrLf & " E.idValuta is null "
            sql = sql & vbCrLf & " ORDER BY "
            sql = sql & vbCrLf & " E.NumeroTransazione"


            Apri_Cs()
            Dim DataTable As System.Data.DataTable = New System.Data.DataTable
            Dim bindingSource As System.Windows.Forms.BindingSource
            Dim column As DataGridViewColumn
            DataGrid3.InitializeLifetimeService()
            bindingSource = New System.Windows.Forms.BindingSource(DataTable, Nothing)
            DataGrid3.ReadOnly = False
            DataGrid3.DataSource = bindingSource
            Me.Cursor = Cursors.AppStarting
            Me.Enabled = False
            Check1.CheckState = 0
            Check2.CheckState = 0
            Check4.CheckState = 0
            Check5.CheckState = 0
            Check6.CheckState = 0
            Check7.CheckState = 0
            Check9.CheckState = 0
            Check10.CheckState = 0
            Command01 = cs.CreateCommand
            Command01.CommandText = sql
            StringaExportDataGrid3 = Command01.CommandText
            DataTable.Clear()
            DataTable.Load(Command01.ExecuteReader)
            Command01.Dispose()

            DataGrid3.InitializeLifetimeService()
            bindingSource = New System.Windows.Forms.BindingSource(DataTable, Nothing)
            DataGrid3.ReadOnly = False
            DataGrid3.DataSource = bindingSource
            If Not DataGrid3.DataSource Is Nothing Then

                For Each column In DataGrid3.Columns
                    column.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(column.HeaderCell)
                    column.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2!, GraphicsUnit.Pixel)
                Next

            End If
            DataGrid3.RowTemplate.Height = 19
            cs.Close()
            DataGrid3.ReadOnly = True
            On Error GoTo 0
            On Error Resume Next


            Me.Enabled = True
            Ridimensiona3()
            Me.Cursor = Cursors.Default
        End If


    End Sub

    Private Sub Check4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Check4.Click

        If Check4.CheckState = 1 Then
            sql = " SELECT "
            sql = sql & vbCrLf & " E.DataTransazione,"
            sql = sql & vbCrLf & " E.NumeroTransazione,"
            sql = sql & vbCrLf & " sum(eurodepositi-europrelievi) as differenza,"
            sql = sql & vbCrLf & " valute.Descrizione as Valuta"
            sql = sql & vbCrLf & " FROM PartitaDoppia as E "
            sql = sql & vbCrLf & " LEFT JOIN valute  "
            sql = sql & vbCrLf & " ON valute.id = E.IdValuta "
            sql = sql & vbCrLf & " where  (e.seziva = 0 or e.seziva is null) "
            ' A row is listed when its account is positive but conti has no row with the same
            ' idconto and idProgetto, or when its IDGruppo has no row in Gruppicoge. For example,
            ' idconto 5 with project 2 is listed when conti holds only 5 with project 3. An
            ' idconto of 0 skips the first test.
            sql = sql & vbCrLf & " and ((not exists "
            sql = sql & vbCrLf & " (select idconto from conti where conti.idconto = E.idconto and idProgetto=E.idprogetto) "
            sql = sql & vbCrLf & " AND ( E.idconto > 0)) "
            sql = sql & vbCrLf & " Or (Not EXISTS  (SELECT  IDGruppo  FROM  Gruppicoge   WHERE      (IDGruppo = E.IDGruppo))))"
            ' Because of the parentheses above, the seziva filter, the combined account and group
            ' test, and this date filter must all hold.
            sql = sql & vbCrLf & " And E.datatransazione > " & StringaData(LaDataDef)
            sql = sql & vbCrLf & " group BY "
            sql = sql & vbCrLf & " E.DataTransazione,"
            sql = sql & vbCrLf & " E.NumeroTransazione,"
            sql = sql & vbCrLf & " valute.Descrizione"
            sql = sql & vbCrLf & " ORDER BY "
            sql = sql & vbCrLf & " E.NumeroTransazione"

            Apri_Cs()
            Dim DataTable As System.Data.DataTable = New System.Data.DataTable
            DataTable.Clear()
            Dim bindingSource As System.Windows.Forms.BindingSource
            Dim column As DataGridViewColumn
            Me.Cursor = Cursors.AppStarting
            DataGrid4.InitializeLifetimeService()
            bindingSource = New System.Windows.Forms.BindingSource(DataTable, Nothing)
            DataGrid4.ReadOnly = False
            DataGrid4.DataSource = bindingSource
            Me.Enabled = False
            ' Errors from here on jump to ErrHand. The statements before this line run without
            ' that handler.
            On Error GoTo ErrHand
            Check1.CheckState = 0
            Check2.CheckState = 0
            Check3.CheckState = 0
            Check5.CheckState = 0
            Check6.CheckState = 0
            Check7.CheckState = 0
            Check9.CheckState = 0
            Check10.CheckState = 0

            Command01 = cs.CreateCommand
            Command01.CommandText = sql
            StringaExportDataGrid4 = Command01.CommandText
            DataTable.Clear()
            DataTable.Load(Command01.ExecuteReader)
            Command01.Dispose()

            DataGrid4.InitializeLifetimeService()
            bindingSource = New System.Windows.Forms.BindingSource(DataTable, Nothing)
            DataGrid4.ReadOnly = False
            DataGrid4.DataSource = bindingSource
            If Not DataGrid4.DataSource Is Nothing Then

                For Each column In DataGrid4.Columns
                    column.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(column.HeaderCell)
                    column.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2!, GraphicsUnit.Pixel)
                Next

            End If
            DataGrid4.RowTemplate.Height = 19
            cs.Close()
            DataGrid4.ReadOnly = True
            ' Drops the ErrHand handler before the rest of the success path, so later failures are
            ' skipped and do not re-enter the error block.
            On Error GoTo 0
            On Error Resume Next


            Me.Enabled = True
            Ridimensiona4()
            Me.Cursor = Cursors.Default

            ' Stops the success path before the handler code below.
            Exit Sub
ErrHand:
            ' Shows the error text and passes the failing SQL to SalvaInTxtComando. The handler
            ' then closes cs and re-enables the form so the user can go on.
            MsgBox(Err.Description)
            SalvaInTxtComando(sql)
            On Error GoTo 0
            ' Resume Next here means a failure while closing cs cannot leave the form disabled.
            On Error Resume Next
            cs.Close()
            Me.Enabled = True
            Me.Cursor = Cursors.Default
        End If

    End Sub
    Private Sub Check5_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Check5.Click
        If Check5.CheckState = 1 Then
            sql = "SELECT "
            sql = sql & vbcrlf & " E.DataTransazione,"
            sql = sql & vbcrlf & " E.NumeroTransazione,"
            sql = sql & vbCrLf & " sum(eurodepositi-europrelievi) as differenza,"
            sql = sql & vbcrlf & " valute.Descrizione as Valuta"
            sql = sql & vbcrlf & " FROM PartitaDoppia as E "
            ' The inner join drops entries whose idconto matches no account, so only entries with
            ' an existing account are compared.
            sql = sql & vbcrlf & " INNER JOIN conti  "
            sql = sql & vbcrlf & " ON conti.idconto = E.idconto "
            sql = sql & vbcrlf & " LEFT JOIN valute  "
            sql = sql & vbcrlf & " ON valute.id = E.IdValuta "
            sql = sql & vbcrlf & " where  "
            ' Lists entries whose project differs from their account's project, for example 4
            ' against 7. If either project is NULL, the comparison is unknown and the row is not
            ' listed. This query does not apply the seziva filter.
            sql = sql & vbCrLf & " (Not (conti.idprogetto = E.idprogetto) )"
            sql = sql & vbcrlf & " and E.datatransazione > " & StringaData(LaDataDef)
            sql = sql & vbcrlf & " group BY "
            sql = sql & vbcrlf & " E.DataTransazione,"
            sql = sql & vbcrlf & " E.NumeroTransazione,"
            sql = sql & vbcrlf & " valute.Descrizione"
            sql = sql & vbCrLf & " ORDER BY "
            sql = sql & vbcrlf & " E.NumeroTransazione"


            Apri_Cs()
            Dim DataTable As System.Data.DataTable = New System.Data.DataTable
            Dim bindingSource As System.Windows.Forms.BindingSource
            Dim column As DataGridViewColumn
            DataTable.Clear()
            DataGrid5.InitializeLifetimeService()
            bindingSource = New System.Windows.Forms.BindingSource(DataTable, Nothing)
            ' From here on, a failing statement jumps to ErrHand, which shows the message and
            ' re-enables the form.
            On Error GoTo ErrHand
            DataGrid5.DataSource = bindingSource
            Me.Cursor = Cursors.AppStarting
            Me.Enabled = False
            Check1.CheckState = 0
            Check2.CheckState = 0
            Check3.CheckState = 0
            Check4.CheckState = 0
            Check6.CheckState = 0
            Check7.CheckState = 0
            Check9.CheckState = 0
            Check10.CheckState = 0

            Command01 = cs.CreateCommand
            Command01.CommandText = sql
            ' Stored before the query runs, so it holds the text even if the load below fails.
            StringaExportDataGrid5 = Command01.CommandText
            DataTable.Clear()
            DataTable.Load(Command01.ExecuteReader)
            Command01.Dispose()

            DataGrid5.InitializeLifetimeService()
            bindingSource = New System.Windows.Forms.BindingSource(DataTable, Nothing)
            ' ReadOnly is turned off while the grid is rebound and the headers are replaced, then
            ' turned on again below.
            DataGrid5.ReadOnly = False
            DataGrid5.DataSource = bindingSource
            If Not DataGrid5.DataSource Is Nothing Then

                For Each column In DataGrid5.Columns
                    column.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(column.HeaderCell)
                    column.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2!, GraphicsUnit.Pixel)
                Next

            End If

            ' The row height of 19 suits the 10.2-pixel font set on each column above.
            DataGrid5.RowTemplate.Height = 19
            cs.Close()
            DataGrid5.ReadOnly = True
            On Error GoTo 0
            On Error Resume Next


            Me.Enabled = True
            ' Runs only after the form is enabled again, at the end of a successful load.
            Ridimensiona5()
            Me.Cursor = Cursors.Default
            Exit Sub
ErrHand:
            ' Same recovery as in Check4: the message is shown, the SQL is saved, cs is closed and
            ' the form is enabled again.
            MsgBox(Err.Description)
            SalvaInTxtComando(sql)
            On Error GoTo 0
            On Error Resume Next
            ' Closing cs here releases the connection opened by Apri_Cs when the query fails
            ' partway through.
            cs.Close()
            Me.Enabled = True
            Me.Cursor = Cursors.Default
        End If
    End Sub

End Class
