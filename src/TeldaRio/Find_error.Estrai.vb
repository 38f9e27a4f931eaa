' Builds two diagnostic queries over PartitaDoppia, runs them and shows the results in grids. Each
' query is a UNION of branches, and each branch lists transactions (date, number, summed
' eurodepositi minus europrelievi, currency description) that meet one condition. Estrai fills
' DataGrid9 and Estrai10 fills DataGrid10, and both follow the same steps: disable the form,
' rebuild the shared sql text, run it on cs through Command01, bind the loaded DataTable, set up
' filter headers, close the connection and re-enable. On any error after the query is built, both
' jump to Ripristina, which calls RilasciaDopoErrore and rethrows; the checkbox handlers all call
' ScegliGriglia.
Imports System.Data.SqlClient
Partial Class Find_error
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds the exact SQL text last run for DataGrid9, set just before it executes.
    ''' </summary>
    Dim StringaExportDataGrid9 As String
    ''' <summary>
    ''' Holds the exact SQL text last run for DataGrid10, set the same way by Estrai10.
    ''' </summary>
    Dim StringaExportDataGrid10 As String
    ''' <summary>
    ''' Lists DataGrid9's transactions after LaDataDef that meet any of the union's conditions;
    ''' Check10 decides whether the zero-sum branch is included.
    ''' </summary>
    Private Sub Estrai()
        Dim BindingSource1 As BindingSource
        Dim DataTable1 As DataTable
        Dim column As DataGridViewColumn

        ' The cursor changes and the form is disabled until the query ends; both success and
        ' Ripristina restore them.
        Cursor = Cursors.AppStarting
        Enabled = False

        ' sql is assigned here, not declared, and each call rebuilds it from scratch. Because
        ' plain UNION (not UNION ALL) joins the branches, identical rows from different branches
        ' appear once.
        sql = "SELECT "
        sql = sql + vbCrLf + " E.DataTransazione,"
        sql = sql + vbCrLf + " E.NumeroTransazione,"
        sql = sql + vbCrLf + " sum(eurodepositi-europrelievi) as differenza,"
        sql = sql + vbCrLf + " valute.Descrizione as Valuta"
        sql = sql + vbCrLf + " FROM PartitaDoppia as E "
        sql = sql + vbCrLf + " LEFT JOIN valute  "
        sql = sql + vbCrLf + " ON valute.id = E.IdValuta "
        sql = sql + vbCrLf + " where ( e.seziva = 0 or e.seziva is null) "
        ' The comparison is strictly greater, so transactions dated exactly LaDataDef are left
        ' out. Every branch repeats this filter with the literal that StringaData builds.
        sql = sql + vbCrLf + " and E.datatransazione > " & StringaData(LaDataDef)
        ' Grouping also by idValuta and idgruppo can split one transaction into several rows. For
        ' example, deposit 100 in one group and withdrawal 60 in another gives rows of 100 and -60
        ' instead of a single 40.
        sql = sql + vbCrLf + " group BY "
        sql = sql + vbCrLf + " E.DataTransazione,"
        sql = sql + vbCrLf + " E.NumeroTransazione,"
        sql = sql + vbCrLf + " E.idValuta,"
        sql = sql + vbCrLf + " E.idgruppo,"
        sql = sql + vbCrLf + " valute.Descrizione"
        sql = sql + vbCrLf + " having "
        ' These HAVING tests use only grouping columns, so they act as row filters: groups whose
        ' currency or idgruppo is zero or null.
        sql = sql + vbCrLf + " E.idValuta = 0 "
        sql = sql + vbCrLf + " or "
        sql = sql + vbCrLf + " E.idgruppo = 0 "
        sql = sql + vbCrLf + " or "
        sql = sql + vbCrLf + " E.idgruppo is null"
        sql = sql + vbCrLf + " or "
        sql = sql + vbCrLf + " E.idValuta is null "

        ' Second branch: rows whose idgruppo has no match in gruppicoge.
        sql = sql + vbCrLf + vbCrLf + " UNION SELECT "
        sql = sql + vbCrLf + " E.DataTransazione,"
        sql = sql + vbCrLf + " E.NumeroTransazione,"
        sql = sql + vbCrLf + " sum(E.eurodepositi-E.europrelievi) as differenza,"
        sql = sql + vbCrLf + " valute.Descrizione as Valuta"
        sql = sql + vbCrLf + " FROM PartitaDoppia as E "
        sql = sql + vbCrLf + " LEFT JOIN valute  "
        sql = sql + vbCrLf + " ON valute.id = E.IdValuta "
        sql = sql + vbCrLf + " where  "
        sql = sql + vbCrLf + " (e.seziva = 0 or e.seziva is null) "
        sql = sql + vbCrLf + " and E.datatransazione > " & StringaData(LaDataDef)
        sql = sql + vbCrLf + " and  "
        sql = sql + vbCrLf + " not exists(select idgruppo from gruppicoge where gruppicoge.idgruppo =E.idgruppo) "

        sql = sql + vbCrLf + " group BY "
        sql = sql + vbCrLf + " E.DataTransazione,"
        sql = sql + vbCrLf + " E.NumeroTransazione,"
        sql = sql + vbCrLf + " valute.Descrizione"

        ' The zero-sum branch is added only while Check10 is not checked, so checking it shortens
        ' the result.
        If Not Check10.CheckState = CheckState.Checked Then

            sql = sql + vbCrLf + vbCrLf + " UNION SELECT "
            sql = sql + vbCrLf + " E.DataTransazione,"
            sql = sql + vbCrLf + " E.NumeroTransazione,"
            sql = sql + vbCrLf + " sum(eurodepositi-europrelievi) as differenza,"
            sql = sql + vbCrLf + " valute.Descrizione as Valuta"
            sql = sql + vbCrLf + " FROM PartitaDoppia as E "
            sql = sql + vbCrLf + " LEFT JOIN valute  "
            sql = sql + vbCrLf + " ON valute.id = E.IdValuta "
            sql = sql + vbCrLf + " where  (e.seziva = 0 or e.seziva is null) "

            sql = sql + vbCrLf + " and E.datatransazione > " & StringaData(LaDataDef)

            sql = sql + vbCrLf + " group BY "

            sql = sql + vbCrLf + " E.DataTransazione,"
            sql = sql + vbCrLf + " E.NumeroTransazione,"
            ' Grouping by IDNum sums each IDNum separately. An IDNum with eurodepositi 50 and
            ' europrelievi 50 sums to 0 and is listed.
            sql = sql + vbCrLf + " E.IDNum,"
            sql = sql + vbCrLf + " valute.Descrizione"
            sql = sql + vbCrLf + " having "
            ' SUM skips null terms, so it is null only when every row's difference is null, for
            ' example when one amount column is null on all rows.
            sql = sql + vbCrLf + " sum(E.eurodepositi-E.europrelievi) = 0 or  sum(E.eurodepositi-E.europrelievi) is null"

        End If

        ' Rows with a positive idconto where conti has no row for that idconto and the row's own
        ' idProgetto.
        sql = sql + vbCrLf + vbCrLf + " UNION SELECT "
        sql = sql + vbCrLf + " E.DataTransazione,"
        sql = sql + vbCrLf + " E.NumeroTransazione,"
        sql = sql + vbCrLf + " sum(eurodepositi-europrelievi) as differenza,"
        sql = sql + vbCrLf + " valute.Descrizione as Valuta"
        sql = sql + vbCrLf + " FROM PartitaDoppia as E "
        sql = sql + vbCrLf + " LEFT JOIN valute  "
        sql = sql + vbCrLf + " ON valute.id = E.IdValuta "
        sql = sql + vbCrLf + " where  ((e.seziva = 0 or e.seziva is null)) "
        sql = sql + vbCrLf + " and not exists "
        sql = sql + vbCrLf + " (select idconto from conti where conti.idconto = E.idconto and idProgetto=E.idprogetto) "
        sql = sql + vbCrLf + " AND ( E.idconto > 0) "
        sql = sql + vbCrLf + " and E.datatransazione > " & StringaData(LaDataDef)
        sql = sql + vbCrLf + " group BY "
        sql = sql + vbCrLf + " E.DataTransazione,"
        sql = sql + vbCrLf + " E.NumeroTransazione,"
        sql = sql + vbCrLf + " valute.Descrizione"

        ' With the LEFT JOIN, a missing conti row gives a null idprogetto, the comparison becomes
        ' unknown and the row drops out. This branch therefore keeps only accounts that exist
        ' under a different project.
        sql = sql + vbCrLf + vbCrLf + " UNION SELECT "
        sql = sql + vbCrLf + " E.DataTransazione,"
        sql = sql + vbCrLf + " E.NumeroTransazione,"
        sql = sql + vbCrLf + " sum(eurodepositi-europrelievi) as differenza,"
        sql = sql + vbCrLf + " valute.Descrizione as Valuta"
        sql = sql + vbCrLf + " FROM PartitaDoppia as E "
        sql = sql + vbCrLf + " LEFT JOIN conti  "
        sql = sql + vbCrLf + " ON conti.idconto = E.idconto "
        sql = sql + vbCrLf + " LEFT JOIN valute  "
        sql = sql + vbCrLf + " ON valute.id = E.IdValuta "
        sql = sql + vbCrLf + " where  "
        sql = sql + vbCrLf + " ( not E.IdProgetto =conti.idprogetto ) "
        sql = sql + vbCrLf + " AND ( E.IdConto > 0  ) "

        sql = sql + vbCrLf + " and E.datatransazione > " & StringaData(LaDataDef)
        sql = sql + vbCrLf + " group BY "
        sql = sql + vbCrLf + " E.DataTransazione,"
        sql = sql + vbCrLf + " E.NumeroTransazione,"
        sql = sql + vbCrLf + " valute.Descrizione"


        ' Rows whose IdGruppo appears in tipoanagrafica while idcontatto is 0 or null.
        sql = sql + vbCrLf + vbCrLf + " UNION SELECT "
        sql = sql + vbCrLf + " E.DataTransazione,"
        sql = sql + vbCrLf + " E.NumeroTransazione,"
        sql = sql + vbCrLf + " sum(E.eurodepositi-E.europrelievi) as differenza,"
        sql = sql + vbCrLf + " valute.Descrizione as Valuta"
        sql = sql + vbCrLf + " FROM PartitaDoppia as E "
        sql = sql + vbCrLf + " LEFT JOIN valute  "
        sql = sql + vbCrLf + " ON valute.id = E.IdValuta "
        sql = sql + vbCrLf + " where  "
        sql = sql + vbCrLf + " (e.seziva = 0 or e.seziva is null) "
        sql = sql + vbCrLf + " and E.datatransazione > " & StringaData(LaDataDef)
        sql = sql + vbCrLf + " and exists (select IdGruppo from tipoanagrafica T where t.IdGruppo=e.IdGruppo and (e.idcontatto=0 or e.idcontatto is null))"
        sql = sql + vbCrLf + " group BY "
        sql = sql + vbCrLf + " E.DataTransazione,"
        sql = sql + vbCrLf + " E.NumeroTransazione,"
        sql = sql + vbCrLf + " valute.Descrizione"


        ' The reverse case: idcontatto is set, but the row's IdGruppo is not in tipoanagrafica.
        sql = sql + vbCrLf + vbCrLf + " UNION SELECT "
        sql = sql + vbCrLf + " E.DataTransazione,"
        sql = sql + vbCrLf + " E.NumeroTransazione,"
        sql = sql + vbCrLf + " sum(E.eurodepositi-E.europrelievi) as differenza,"
        sql = sql + vbCrLf + " valute.Descrizione as Valuta"
        sql = sql + vbCrLf + " FROM PartitaDoppia as E "
        sql = sql + vbCrLf + " LEFT JOIN valute  "
        sql = sql + vbCrLf + " ON valute.id = E.IdValuta "
        sql = sql + vbCrLf + " where  "
        sql = sql + vbCrLf + " (e.seziva = 0 or e.seziva is null) "
        sql = sql + vbCrLf + " and E.datatransazione > " & StringaData(LaDataDef)
        sql = sql + vbCrLf + " and (e.idcontatto>0 ) and (not e.idcontatto is null)"
        sql = sql + vbCrLf + " and not exists (select IdGruppo from tipoanagrafica T where t.IdGruppo=e.IdGruppo )"
        sql = sql + vbCrLf + " group BY "
        sql = sql + vbCrLf + " E.DataTransazione,"
        sql = sql + vbCrLf + " E.NumeroTransazione,"
        sql = sql + vbCrLf + " valute.Descrizione"

        ' This ORDER BY sorts the whole union, not only the last branch.
        sql = sql + vbCrLf + " ORDER BY "
        sql = sql + vbCrLf + " E.DataTransazione,"
        sql = sql + vbCrLf + " E.NumeroTransazione"


        ' The handler is armed only from here, so failures in Apri_Cs, the query, binding or
        ' header setup all go to Ripristina.
        On Error GoTo Ripristina
        Apri_Cs()

        DataTable1 = New DataTable

        ' Apri_Cs is called first so that cs is ready before the command is created on it.
        Command01 = cs.CreateCommand
        Command01.CommandText = sql
        StringaExportDataGrid9 = Command01.CommandText

        DataTable1.Clear()

        ' Load reads the whole result into DataTable1, so the command and the connection can be
        ' released afterwards.
        DataTable1.Load(Command01.ExecuteReader)
        Command01.Dispose()

        DataGrid9.InitializeLifetimeService()
        BindingSource1 = New BindingSource(DataTable1, Nothing)
        ' The grid is writable only while it is bound and its headers are replaced; the read-only
        ' state is set again at the end.
        DataGrid9.ReadOnly = False
        DataGrid9.DataSource = BindingSource1

        If DataGrid9.DataSource IsNot Nothing Then


            ' The headers are replaced after every bind, each auto-filter header being built from
            ' the current one. Every column also gets a 10.2-pixel font.
            For Each column In DataGrid9.Columns
                column.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(column.HeaderCell)
                column.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2!, GraphicsUnit.Pixel)
            Next


        End If

        DataGrid9.RowTemplate.Height = 19


        ' The rows are already in DataTable1, so closing cs does not empty the grid.
        cs.Close()


        DataGrid9.ReadOnly = True

        ' Turning off the handler here stops the restore steps from jumping back into Ripristina.
        On Error Resume Next
        Enabled = True
        Cursor = Cursors.Default
        ' Exit Sub keeps the success path from running into the error block below.
        Exit Sub

Ripristina:
        ' The exception is captured before cleanup, so the original error is what reaches the
        ' caller.
        Dim errore As Exception = Err.GetException()
        RilasciaDopoErrore()
        Throw errore

    End Sub
    ''' <summary>After a failed query of Estrai or Estrai10: the command and the connection are released and the form is usable again.</summary>
    Private Sub RilasciaDopoErrore()
        ' Command01 is null if the failure happened before CreateCommand; on later failures it is
        ' disposed here.
        If Command01 IsNot Nothing Then Command01.Dispose()
        If cs IsNot Nothing Then cs.Close()
        Enabled = True
        Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Builds a query like Estrai's for DataGrid10. Its branches skip the closing descriptions and
    ''' it adds a negative-amount branch, but it has no zero-sum branch and no Check10 test.
    ''' </summary>
    Private Sub Estrai10()
        Dim BindingSource1 As BindingSource
        Dim DataTable1 As DataTable
        Dim column As DataGridViewColumn

        Cursor = Cursors.AppStarting
        Enabled = False

        sql = "SELECT "
        sql = sql + vbCrLf + " E.DataTransazione,"
        sql = sql + vbCrLf + " E.NumeroTransazione,"
        sql = sql + vbCrLf + " sum(eurodepositi-europrelievi) as differenza,"
        sql = sql + vbCrLf + " valute.Descrizione as Valuta"
        sql = sql + vbCrLf + " FROM PartitaDoppia as E "
        sql = sql + vbCrLf + " LEFT JOIN valute  "
        sql = sql + vbCrLf + " ON valute.id = E.IdValuta "
        sql = sql + vbCrLf + " where  (e.seziva = 0 or e.seziva is null) "
        ' This branch matches 'Chiusura Progetto' exactly, whereas the later branches use LIKE
        ' with a trailing %, which also excludes any description that starts with that text.
        sql = sql + vbCrLf + " and not E.description ='Chiusura periodo di rendicontazione' "
        sql = sql + vbCrLf + " and not E.description ='Chiusura Progetto' "
        sql = sql + vbCrLf + " and E.datatransazione > " & StringaData(LaDataDef)
        sql = sql + vbCrLf + " group BY "
        sql = sql + vbCrLf + " E.DataTransazione,"
        sql = sql + vbCrLf + " E.NumeroTransazione,"
        sql = sql + vbCrLf + " E.idValuta,"
        sql = sql + vbCrLf + " E.idgruppo,"
        sql = sql + vbCrLf + " valute.Descrizione"
        sql = sql + vbCrLf + " having "
        sql = sql + vbCrLf + " E.idValuta = 0 "
        sql = sql + vbCrLf + " or "
        sql = sql + vbCrLf + " E.idgruppo = 0 "
        sql = sql + vbCrLf + " or "
        sql = sql + vbCrLf + " E.idgruppo is null"
        sql = sql + vbCrLf + " or "
        sql = sql + vbCrLf + " E.idValuta is null "
        sql = sql + vbCrLf + " or "
        sql = sql + vbCrLf + " E.idgruppo is null "


        ' Rows whose idgruppo is not in gruppicoge, with the same description exclusions.
        sql = sql + vbCrLf + vbCrLf + " UNION SELECT "
        sql = sql + vbCrLf + " E.DataTransazione,"
        sql = sql + vbCrLf + " E.NumeroTransazione,"
        sql = sql + vbCrLf + " sum(E.eurodepositi-E.europrelievi) as differenza,"
        sql = sql + vbCrLf + " valute.Descrizione as Valuta"
        sql = sql + vbCrLf + " FROM PartitaDoppia as E "
        sql = sql + vbCrLf + " LEFT JOIN valute  "
        sql = sql + vbCrLf + " ON valute.id = E.IdValuta "
        sql = sql + vbCrLf + " where  "
        sql = sql + vbCrLf + " (e.seziva = 0 or e.seziva is null) "
        sql = sql + vbCrLf + " and "
        sql = sql + vbCrLf + " not E.description ='Chiusura periodo di rendicontazione' "
        sql = sql + vbCrLf + " and not E.description  like 'Chiusura Progetto%' "
        sql = sql + vbCrLf + " and E.datatransazione > " & StringaData(LaDataDef)
        sql = sql + vbCrLf + " and  "
        sql = sql + vbCrLf + " not exists(select idgruppo from gruppicoge where gruppicoge.idgruppo =E.idgruppo) "
        sql = sql + vbCrLf + " group BY "
        sql = sql + vbCrLf + " E.DataTransazione,"
        sql = sql + vbCrLf + " E.NumeroTransazione,"
        sql = sql + vbCrLf + " valute.Descrizione"

        ' Rows where any of the four amount columns is negative. Grouping by idtransazione gives
        ' one row per idtransazione, so one transaction can yield several rows.
        sql = sql + vbCrLf + vbCrLf + " UNION SELECT "
        sql = sql + vbCrLf + " E.DataTransazione,"
        sql = sql + vbCrLf + " E.NumeroTransazione,"
        sql = sql + vbCrLf + " sum(eurodepositi-europrelievi) as differenza,"
        sql = sql + vbCrLf + " valute.Descrizione as Valuta"
        sql = sql + vbCrLf + " FROM PartitaDoppia as E "
        sql = sql + vbCrLf + " LEFT JOIN valute  "
        sql = sql + vbCrLf + " ON valute.id = E.IdValuta "
        sql = sql + vbCrLf + " where (( e.seziva = 0 or e.seziva is null) "
        sql = sql + vbCrLf + " and not (E.description ='Chiusura periodo di rendicontazione' )"
        sql = sql + vbCrLf + " and not (E.description  like 'Chiusura Progetto%') "
        sql = sql + vbCrLf + " and (E.datatransazione > " & StringaData(LaDataDef) & ")"
        sql = sql + vbCrLf + ") and ( "
        sql = sql + vbCrLf + " eurodepositi <0 "
        sql = sql + vbCrLf + " or europrelievi < 0 "
        sql = sql + vbCrLf + " or  importodepositi< 0 "
        sql = sql + vbCrLf + " or importoprelievi<0)"
        sql = sql + vbCrLf + " group BY "
        sql = sql + vbCrLf + " E.DataTransazione,"
        sql = sql + vbCrLf + " E.NumeroTransazione,"
        sql = sql + vbCrLf + " E.idtransazione,"
        sql = sql + vbCrLf + " valute.Descrizione"

        ' Same account/project test as Estrai's: a positive idconto with no conti row for that
        ' idconto and idProgetto.
        sql = sql + vbCrLf + vbCrLf + " UNION SELECT "
        sql = sql + vbCrLf + " E.DataTransazione,"
        sql = sql + vbCrLf + " E.NumeroTransazione,"
        sql = sql + vbCrLf + " sum(eurodepositi-europrelievi) as differenza,"
        sql = sql + vbCrLf + " valute.Descrizione as Valuta"
        sql = sql + vbCrLf + " FROM PartitaDoppia as E "
        sql = sql + vbCrLf + " LEFT JOIN valute  "
        sql = sql + vbCrLf + " ON valute.id = E.IdValuta "
        sql = sql + vbCrLf + " where  ((e.seziva = 0 or e.seziva is null)) "
        sql = sql + vbCrLf + " and not E.description ='Chiusura periodo di rendicontazione' "
        sql = sql + vbCrLf + " and not E.description  like 'Chiusura Progetto%' "
        sql = sql + vbCrLf + " and not exists "
        sql = sql + vbCrLf + " (select idconto from conti where conti.idconto = E.idconto and idProgetto=E.idprogetto) "
        sql = sql + vbCrLf + " AND ( E.idconto > 0) "
        sql = sql + vbCrLf + " and E.datatransazione > " & StringaData(LaDataDef)
        sql = sql + vbCrLf + " group BY "
        sql = sql + vbCrLf + " E.DataTransazione,"
        sql = sql + vbCrLf + " E.NumeroTransazione,"
        sql = sql + vbCrLf + " valute.Descrizione"

        ' The LEFT JOIN with a null comparison again keeps only accounts found in conti under a
        ' different project.
        sql = sql + vbCrLf + vbCrLf + " UNION SELECT "
        sql = sql + vbCrLf + " E.DataTransazione,"
        sql = sql + vbCrLf + " E.NumeroTransazione,"
        sql = sql + vbCrLf + " sum(eurodepositi-europrelievi) as differenza,"
        sql = sql + vbCrLf + " valute.Descrizione as Valuta"
        sql = sql + vbCrLf + " FROM PartitaDoppia as E "
        sql = sql + vbCrLf + " LEFT JOIN conti  "
        sql = sql + vbCrLf + " ON conti.idconto = E.idconto "
        sql = sql + vbCrLf + " LEFT JOIN valute  "
        sql = sql + vbCrLf + " ON valute.id = E.IdValuta "
        sql = sql + vbCrLf + " where  "
        sql = sql + vbCrLf + "  (Not (conti.idprogetto = E.idprogetto))"
        sql = sql + vbCrLf + " AND ( E.idconto > 0) "

        sql = sql + vbCrLf + " and E.datatransazione > " & StringaData(LaDataDef)
        sql = sql + vbCrLf + " group BY "
        sql = sql + vbCrLf + " E.DataTransazione,"
        sql = sql + vbCrLf + " E.NumeroTransazione,"
        sql = sql + vbCrLf + " valute.Descrizione"


        ' Rows with a group listed in tipoanagrafica but no idcontatto.
        sql = sql + vbCrLf + vbCrLf + " UNION SELECT "
        sql = sql + vbCrLf + " E.DataTransazione,"
        sql = sql + vbCrLf + " E.NumeroTransazione,"
        sql = sql + vbCrLf + " sum(E.eurodepositi-E.europrelievi) as differenza,"
        sql = sql + vbCrLf + " valute.Descrizione as Valuta"
        sql = sql + vbCrLf + " FROM PartitaDoppia as E "
        sql = sql + vbCrLf + " LEFT JOIN valute  "
        sql = sql + vbCrLf + " ON valute.id = E.IdValuta "
        sql = sql + vbCrLf + " where  "
        sql = sql + vbCrLf + " (e.seziva = 0 or e.seziva is null) "
        sql = sql + vbCrLf + " and "
        sql = sql + vbCrLf + " not E.description ='Chiusura periodo di rendicontazione' "
        sql = sql + vbCrLf + " and not E.description  like 'Chiusura Progetto%' "
        sql = sql + vbCrLf + " and E.datatransazione > " & StringaData(LaDataDef)
        sql = sql + vbCrLf + " and exists (select idGruppo from tipoanagrafica T where t.idGruppo=e.idGruppo and (e.idcontatto=0 or e.idcontatto is null))"
        sql = sql + vbCrLf + " group BY "
        sql = sql + vbCrLf + " E.DataTransazione,"
        sql = sql + vbCrLf + " E.NumeroTransazione,"
        sql = sql + vbCrLf + " valute.Descrizione"


        ' Rows with an idcontatto whose group is absent from tipoanagrafica.
        sql = sql + vbCrLf + vbCrLf + " UNION SELECT "
        sql = sql + vbCrLf + " E.DataTransazione,"
        sql = sql + vbCrLf + " E.NumeroTransazione,"
        sql = sql + vbCrLf + " sum(E.eurodepositi-E.europrelievi) as differenza,"
        sql = sql + vbCrLf + " valute.Descrizione as Valuta"
        sql = sql + vbCrLf + " FROM PartitaDoppia as E "
        sql = sql + vbCrLf + " LEFT JOIN valute  "
        sql = sql + vbCrLf + " ON valute.id = E.IdValuta "
        sql = sql + vbCrLf + " where  "
        sql = sql + vbCrLf + " (e.seziva = 0 or e.seziva is null) "
        sql = sql + vbCrLf + " and "
        sql = sql + vbCrLf + " not E.description ='Chiusura periodo di rendicontazione' "
        sql = sql + vbCrLf + " and not E.description  like 'Chiusura Progetto%' "
        sql = sql + vbCrLf + " and E.datatransazione > " & StringaData(LaDataDef)
        sql = sql + vbCrLf + " and (e.idcontatto>0 ) and (not e.idcontatto is null)"
        sql = sql + vbCrLf + " and not exists (select idGruppo from tipoanagrafica T where t.idGruppo=e.idGruppo )"
        sql = sql + vbCrLf + " group BY "
        sql = sql + vbCrLf + " E.DataTransazione,"
        sql = sql + vbCrLf + " E.NumeroTransazione,"
        sql = sql + vbCrLf + " valute.Descrizione"


        sql = sql + vbCrLf + " ORDER BY "
        sql = sql + vbCrLf + " E.DataTransazione,"
        sql = sql + vbCrLf + " E.NumeroTransazione"


        ' SalvaInTxtComando receives the finished query text before anything is executed.
        SalvaInTxtComando(sql)

        ' From here on, errors follow the same Ripristina path as in Estrai.
        On Error GoTo Ripristina
        Apri_Cs()

        DataTable1 = New DataTable

        Command01 = cs.CreateCommand
        Command01.CommandText = sql
        ' The executed text is kept for DataGrid10, just as StringaExportDataGrid9 is for
        ' DataGrid9.
        StringaExportDataGrid10 = Command01.CommandText

        DataTable1.Clear()

        ' The whole result is loaded into the table before the command is disposed and the grid is
        ' bound.
        DataTable1.Load(Command01.ExecuteReader)
        Command01.Dispose()

        DataGrid10.InitializeLifetimeService()
        BindingSource1 = New BindingSource(DataTable1, Nothing)
        DataGrid10.ReadOnly = False
        DataGrid10.DataSource = BindingSource1

        If DataGrid10.DataSource IsNot Nothing Then


            ' The auto-filter headers and the font are rebuilt after the new binding, as in
            ' Estrai.
            For Each column In DataGrid10.Columns
                column.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(column.HeaderCell)
                column.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2!, GraphicsUnit.Pixel)
            Next


        End If

        DataGrid10.RowTemplate.Height = 19


        ' Closing cs after loading leaves the bound DataTable intact.
        cs.Close()


        DataGrid10.ReadOnly = True

        ' The handler is disabled so that re-enabling the form cannot re-enter Ripristina.
        On Error Resume Next
        Enabled = True
        Cursor = Cursors.Default
        Exit Sub

Ripristina:
        ' The exception is captured first, then cs and Command01 are released, the form is
        ' re-enabled and the same exception is rethrown.
        Dim errore As Exception = Err.GetException()
        RilasciaDopoErrore()
        Throw errore
    End Sub
    ''' <summary>
    ''' Each checkbox change goes through ScegliGriglia, so every box triggers the same selection
    ''' logic.
    ''' </summary>
    Private Sub Check1_CheckedChanged(sender As Object, e As EventArgs) Handles Check1.CheckedChanged

        ScegliGriglia()

    End Sub

    Private Sub Check2_CheckedChanged(sender As Object, e As EventArgs) Handles Check2.CheckedChanged
        ScegliGriglia()
    End Sub

    Private Sub Check8_CheckedChanged(sender As Object, e As EventArgs)

        ScegliGriglia()
    End Sub

    Private Sub Check9_CheckedChanged(sender As Object, e As EventArgs) Handles Check9.CheckedChanged
        ScegliGriglia()
    End Sub

    Private Sub Check4_CheckedChanged(sender As Object, e As EventArgs) Handles Check4.CheckedChanged
        ScegliGriglia()
    End Sub

    Private Sub Check5_CheckedChanged(sender As Object, e As EventArgs) Handles Check5.CheckedChanged
        ScegliGriglia()
    End Sub

    Private Sub Check6_CheckedChanged(sender As Object, e As EventArgs) Handles Check6.CheckedChanged
        ScegliGriglia()
    End Sub

    ''' <summary>
    ''' Check10 also decides, inside Estrai, whether the zero-sum branch is part of the query.
    ''' </summary>
    Private Sub Check10_CheckedChanged(sender As Object, e As EventArgs) Handles Check10.CheckedChanged
        ScegliGriglia()
    End Sub

    Private Sub Check7_CheckedChanged(sender As Object, e As EventArgs) Handles Check7.CheckedChanged
        ScegliGriglia()
    End Sub

    Private Sub Check3_CheckedChanged(sender As Object, e As EventArgs) Handles Check3.CheckedChanged
        ScegliGriglia()
    End Sub
End Class
