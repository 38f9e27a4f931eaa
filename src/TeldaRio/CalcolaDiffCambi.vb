' Windows form that rebuilds the exchange-difference summary table PartitaDoppiaDiffCambi for a
' date range and an optional project, then passes that range to DifferenzeCambiRegistra. The user
' picks start and end dates and a project. Pressing Enter in the end date refreshes the project
' list and a grid of currencies that have no InforEuro rate on the end date. Command1_Click checks
' the chosen rate source, deletes and regenerates the summary rows from partitadoppia, runs
' AggiornaValori, applies UIC or InforEuro rates and computes the difference column. The shared
' ApriSql.Errore flag decides in FormClosed whether the next form opens or Back_Form runs, and
' Id_Progetto, when IsNothing.IsNt reports it empty, drops the project filter from the queries.
Partial Friend Class CalcolaDiffCambi
    Inherits System.Windows.Forms.Form
    Dim passi_attuale As Decimal
    ''' <summary>
    ''' Replaced by a new command from cs each time Ridimensiona runs, so the instance created here
    ''' is not the one executed.
    ''' </summary>
    Dim Command As New System.Data.SqlClient.SqlCommand
    ''' <summary>
    ''' Holds the text of the last query Ridimensiona used to fill DataGrid1.
    ''' </summary>
    Dim StringaExportDataGrid1 As String
    Dim NomeFile As String
    ''' <summary>
    ''' Set by reference by Formatta_data in the date KeyPress handlers; when True the typed date
    ''' was accepted and Val_Data holds the text written back to the box.
    ''' </summary>
    Dim valida As Boolean
    Dim DataComodo As Date
    Dim Rig As Integer
    Private StatusStrip1 As New StatusStrip
    Private FilterStatusLabel As New ToolStripStatusLabel
    Private WithEvents ShowAllLabel As ToolStripStatusLabel = New ToolStripStatusLabel("Show &All")
    ''' <summary>
    ''' Sets ApriSql.Errore True first so any early exit leaves the form on the Back_Form path when
    ''' it closes. Both date boxes must hold dates; otherwise focus goes to the faulty box and
    ''' nothing runs.
    ''' </summary>
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        ApriSql.Errore = True
        If IsNothing.IsNt(Datainizio.Text) Or Not IsDate(Datainizio.Text) Then
            Datainizio.Focus()
            Exit Sub
        End If
        If IsNothing.IsNt(Datafine.Text) Or Not IsDate(Datafine.Text) Then
            Datafine.Focus()
            Exit Sub
        End If

        ' With the InforEuro option, looks for a cambiinfoeuro row starting exactly on the end
        ' date; if there is none, the user answers No to stop or Yes to go on without it. The
        ' recordset is closed on both paths so rrcd0 can be opened again later.
        If Option1.Checked = True Then
            sql = " select inizio as Datareport from cambiinfoeuro "
            sql = sql + vbCrLf + " where "
            sql = sql + vbCrLf + " inizio = " & StringaData(CDate(Datafine.Text))

            rrcd0.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If rrcd0.EOF Then
                'Info di Cambio Non presenti
                If MsgBox(S_InfoRateMissing, vbYesNo) = vbNo Then
                    rrcd0.Close()
                    Exit Sub
                End If
            End If
            rrcd0.Close()
        End If
        '*******************************************
        If Option4.Checked = True Then
            sql = " select inizio as Datareport from cambiUIC "
            sql = sql + vbCrLf + " where "
            sql = sql + vbCrLf + " inizio = " & StringaData(CDate(Datafine.Text))

            rrcd0.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If rrcd0.EOF Then
                'Info di Cambio Non presenti
                If MsgBox(S_InfoRateMissing, vbYesNo) = vbNo Then
                    rrcd0.Close()
                    Exit Sub
                End If
            End If
            rrcd0.Close()
        End If
CalcolaCambio:


        'Annullo Le differenze come StampaOrdinata
        On Error Resume Next

Simula:

        ' ErrLabel4 shows the message and resumes at the next statement, so a failure in the
        ' session-setting batch below does not stop the run.
        On Error GoTo ErrLabel4

        ' One batch sets the SQL Server session options (quoted identifiers, ARITHABORT, ANSI
        ' settings) on cn before the data statements run on the same connection.
        sql = " Begin TRANSACTION"
        sql = sql + " SET QUOTED_IDENTIFIER ON"
        sql = sql + " SET ARITHABORT ON"
        sql = sql + " SET NUMERIC_ROUNDABORT OFF"
        sql = sql + " SET CONCAT_NULL_YIELDS_NULL ON"
        sql = sql + " SET ANSI_NULLS ON"
        sql = sql + " SET ANSI_PADDING ON"
        sql = sql + " SET ANSI_WARNINGS ON"
        sql = sql + " Commit"

        cn.Execute(sql)
        'Cancella Record generato in segno
        If Not IsNothing.IsNt(Id_Progetto) Then

            sql = "Begin TRANSACTION"
            sql = sql + " delete from PartitaDoppiaDiffCambi where "
            sql = sql + " datatransazione between " & StringaData(CDate(Datainizio.Text))
            sql = sql + " and" & StringaData(CDate(Datafine.Text))
            If Not IsNothing.IsNt(Id_Progetto) Then
                sql = sql + " and  IdProgetto=" & CStr(Id_Progetto)
            End If
            sql = sql + " Commit"
        Else

            sql = "Begin TRANSACTION"
            sql = sql + " delete from PartitaDoppiaDiffCambi where "
            sql = sql + " datatransazione between " & StringaData(CDate(Datainizio.Text))
            sql = sql + " and" & StringaData(CDate(Datafine.Text))
            sql = sql + " Commit"
        End If
Errore0:

        ' If the delete fails, ErrLabel3 shows the error and stops the run.
        On Error GoTo ErrLabel3
ErrLabel0:

        cn.Execute(sql)


        ' Regenerates summary rows from partitadoppia movements in the range with currency id
        ' above 1001 and a group whose gruppicoge idmacro is 2 or 3, summed per account, contact,
        ' currency, project, group and both site columns. For example, a deposit of 100, a deposit
        ' of 50 and a withdrawal of 30 on the same key give one row with ImportoDepositi 150 and
        ' ImportoPrelievi 30. Each row is dated on the end date and gets NumeroTransazione -1,
        ' TassoCambio 1, zero flags and Id_sedeglobale as IdSede.
        sql = " INSERT INTO "
        sql = sql + " Partitadoppiadiffcambi"
        sql = sql + " ("
        sql = sql + "  NumeroTransazione, "
        sql = sql + "  DataTransazione,"
        sql = sql + "  IDConto, "
        sql = sql + "  IDContatto, "
        sql = sql + "  IdValuta, "
        sql = sql + "  ImportoDepositi,"
        sql = sql + "  ImportoPrelievi,"
        sql = sql + "  Description,"
        sql = sql + "  EuroDepositi, "
        sql = sql + "  EuroPrelievi,"
        sql = sql + "  IdProgetto,"
        sql = sql + "  DataReport, "
        sql = sql + "  IdSede,"
        sql = sql + "  Spunta,"
        sql = sql + "  Correzione,"
        sql = sql + "  Definito,"
        sql = sql + "  idgruppo,"
        sql = sql + "  TassoCambio,"
        sql = sql + "  IdSedeCompetenza,"
        sql = sql + "  IdSedeAmm"
        sql = sql + " )"
        sql = sql + " SELECT "
        sql = sql + "  -1, "
        sql = sql + "  " & StringaData(CDate(Datafine.Text)) & ","
        sql = sql + "  IDConto, "
        sql = sql + "  IDContatto, "
        sql = sql + "  IdValuta, "
        sql = sql + "  Sum(ImportoDepositi) as ImportoDepositi,"
        sql = sql + "  sum(ImportoPrelievi) as ImportoPrelievi,"
        sql = sql + "  'Riepilogo Saldi in Valuta',"
        sql = sql + "  Sum(EuroDepositi) as EuroDepositi,"
        sql = sql + "  sum(EuroPrelievi) as EuroPrelievi,"
        sql = sql + "  IdProgetto,"
        sql = sql + "  " & StringaData(CDate(Datafine.Text)) & " , "
        sql = sql & Id_sedeglobale & "  ,"
        sql = sql + "  0, "
        sql = sql + "  0, "
        sql = sql + "  0, "
        sql = sql + "  idgruppo,"
        sql = sql + "  1,"
        sql = sql + "  IdSedeCompetenza,"
        sql = sql + "  IdSedeAmm"
        sql = sql + " FROM partitadoppia "
        sql = sql + " where "
        sql = sql + " DataTransazione between " & StringaData(CDate(Datainizio.Text))
        sql = sql + " and " & StringaData(CDate(Datafine.Text))
        sql = sql + " and idValuta > 1001"

        If Not IsNothing.IsNt(Id_Progetto) Then
            sql = sql + " and"
            sql = sql + " IdProgetto=" & CStr(Id_Progetto)
        End If
        sql = sql + " and exists (select idgruppo from gruppicoge G where g.idgruppo = partitadoppia.idgruppo and g.idmacro between 2 and 3)"
        sql = sql + "  GROUP BY "
        sql = sql + "  IDConto, "
        sql = sql + "  IDContatto, "
        sql = sql + "  IdValuta, "
        sql = sql + "  IdProgetto,"
        sql = sql + "  IdProgetto, "
        sql = sql + "  idgruppo,"
        sql = sql + "  IdSedeCompetenza,"
        sql = sql + "  IdSedeAmm"
        ' If the insert fails, the error is shown and the run stops.
        On Error GoTo ErrLabel
ERRORE2:
        cn.Execute(sql)
        ' AggiornaValori must follow the insert because it works on the new rows' Definito and
        ' euro columns.
        AggiornaValori()

        ' Clears the InforEuro columns before a rate routine fills them; with a project chosen
        ' only that project's rows are cleared, otherwise every row in the table, not just the
        ' date range.
        sql = "UPDATE  Partitadoppiadiffcambi Set EuroDepositiInforEuro=0, EuroPrelieviInforEuro=0, DiffCambioInforEuro =0 "
        If Not IsNothing.IsNt(Id_Progetto) Then
            sql = sql & vbCrLf & " where IdProgetto = " & CStr(Id_Progetto)
        End If
        EseguiSqlComm(sql)

        ' The rate routine for the chosen source fills the InforEuro euro columns for the range;
        ' its third argument is passed as 0.
        If Option4.Checked = True Then
            Applica_UIC(CDate(Datainizio.Text), CDate(Datafine.Text), 0)
        End If
        '*******************************************
        If Option1.Checked = True Then
            Applica_InforEuro(CDate(Datainizio.Text), CDate(Datafine.Text), 0)
        End If
        '*******************************************
        'scarto il centesimo
        sql = "Update Partitadoppiadiffcambi set DiffCambioInforEuro = 0"
        If Not IsNothing.IsNt(Id_Progetto) Then

            sql = sql & vbCrLf & " where IdProgetto=" & CStr(Id_Progetto)
        End If
        EseguiSqlComm(sql)

        'sistemo l'euro report per i conti che non hanno iv e che non provengono da corrispettivi
        sql = "Update Partitadoppiadiffcambi set EuroDepositiInforEuro= 0 where EuroDepositiInforEuro is null"
        EseguiSqlComm(sql)

        sql = "Update Partitadoppiadiffcambi set EuroPrelieviInforEuro= 0 where EuroPrelieviInforEuro is null"
        EseguiSqlComm(sql)

        ' Difference equals the net rate-converted euro amount minus the net booked euro amount.
        ' For example, InforEuro deposits 120 and withdrawals 20 give 100, booked 110 and 15 give
        ' 95, so DiffCambioInforEuro is 5. Seleziona is reset to 0 on the same rows.
        sql = "Update Partitadoppiadiffcambi set Seleziona =0,  DiffCambioInforEuro = (EuroDepositiInforEuro-EuroPrelieviInforEuro)-(EuroDepositi-EuroPrelievi)"

        If Not IsNothing.IsNt(Id_Progetto) Then
            sql = sql & vbCrLf & " where IdProgetto=" & CStr(Id_Progetto)
        End If
        EseguiSqlComm(sql)

' If IsNothing.IsNt does not report the grid's row count as empty, ApriSql.Errore stays True and
' the form stays open. Otherwise the flag goes False, the recordsets are closed, and closing the
' form makes FormClosed open DifferenzeCambiRegistra.
ImportazioneRealizzata:
        ProgressBar1.Visible = False
        Cursor = Cursors.Default
        If Not IsNothing.IsNt(DataGrid1.Rows.Count) Then
            ApriSql.Errore = True
            Exit Sub
        End If
        ApriSql.Errore = False
        Call Close_rrcd()

        Me.Close()
        Exit Sub
' ErrLabel and ErrLabel3 leave ApriSql.Errore True, so a form closed after a failure goes back
' through Back_Form.
ErrLabel:
        MsgBox(Err.Number & " " & Err.Description)
        Err.Clear()


        Exit Sub
ErrLabel3:
        MsgBox(Err.Number & " " & Err.Description)
        Err.Clear()
        Exit Sub
ErrLabel4:
        MsgBox(Err.Description)
        Resume Next

    End Sub
    ''' <summary>
    ''' Called by Command1_Click right after the insert to set row-level euro values. Because every
    ''' handler clears the error before leaving, the caller is not told of a failure and carries on
    ''' with its own updates.
    ''' </summary>
    Private Sub AggiornaValori()

ErrAgg:
        On Error GoTo ErrLabel4
        ' EuroCont gets the net euro amount on every row in the table, with no date or project
        ' filter.
        sql = "update PartitaDoppiaDiffCambi set EuroCont = eurodepositi-europrelievi"
        cn.Execute(sql)

        ' aggiorno i valori di riga

        sql = "update PartitaDoppiaDiffCambi set definito = 0 "
        sql = sql + " where "
        sql = sql + " DataTransazione between " & StringaData(CDate(Datainizio.Text))
        sql = sql + " and " & StringaData(CDate(Datafine.Text))
        sql = sql + " and idValuta > 1001"

        If Not IsNothing.IsNt(Id_Progetto) Then
            sql = sql + " and"
            sql = sql + " IdProgetto=" & CStr(Id_Progetto)
        End If
        cn.Execute(sql)
        'definisce le differenze cambio
        sql = "update PartitaDoppiaDiffCambi set definito = -1 where "
        sql = sql + " (idGruppo=" & CStr(Id_GruppoDiffCambioA)
        sql = sql + " or "
        sql = sql + " idGruppo=" & CStr(Id_GruppoDiffCambioP)
        sql = sql + ") "
        sql = sql + " and "
        sql = sql + " DataTransazione between " & StringaData(CDate(Datainizio.Text))
        sql = sql + " and " & StringaData(CDate(Datafine.Text))
        sql = sql + " and idValuta > 1001"

        If Not IsNothing.IsNt(Id_Progetto) Then
            sql = sql + " and"
            sql = sql + " IdProgetto=" & CStr(Id_Progetto)
        End If
        cn.Execute(sql)


ErrAgg0:

        On Error GoTo ErrLabel5
        ' For flagged rows the Uic euro columns copy the booked euro amounts unchanged.
        sql = "update PartitaDoppiaDiffCambi set"
        sql = sql + " europrelieviUic = europrelievi,"
        sql = sql + " eurodepositiUic = eurodepositi"
        sql = sql + " where "
        sql = sql + " (Definito =-1) "
        sql = sql + " and "
        sql = sql + " DataTransazione between " & StringaData(CDate(Datainizio.Text))
        sql = sql + " and " & StringaData(CDate(Datafine.Text))
        sql = sql + " and idValuta > 1001"

        If Not IsNothing.IsNt(Id_Progetto) Then
            sql = sql + " and"
            sql = sql + " IdProgetto=" & CStr(Id_Progetto)
        End If
        cn.Execute(sql)
ErrLabel11:
        On Error GoTo ErrLabel6
        ' Flagged rows get Euroreport as the net booked euro amount; for example, 80 deposited and
        ' 30 withdrawn give 50.
        sql = "update PartitaDoppiaDiffCambi set Euroreport = eurodepositi-europrelievi "
        sql = sql + " where definito = -1 "
        sql = sql + " and "
        sql = sql + " DataTransazione between " & StringaData(CDate(Datainizio.Text))
        sql = sql + " and " & StringaData(CDate(Datafine.Text))
        sql = sql + " and idValuta > 1001"

        If Not IsNothing.IsNt(Id_Progetto) Then
            sql = sql + " and"
            sql = sql + " IdProgetto=" & CStr(Id_Progetto)
        End If
        cn.Execute(sql)

ErrLabel1:
        On Error GoTo ErrLabel7
        ' Rows with no foreign amount on either side get Euroreport 0. This filter ignores dates
        ' and currency, so it covers all of the chosen project's rows, or the whole table when no
        ' project is set.
        sql = "update PartitaDoppiaDiffCambi set Euroreport = 0 where importodepositi=0 and importoprelievi =0 "
        If Not IsNothing.IsNt(Id_Progetto) Then
            sql = sql + " and IdProgetto = " & CStr(Id_Progetto)
        End If

        cn.Execute(sql)
        Exit Sub
' Each handler shows the error and leaves the routine without running the remaining blocks.
ErrLabel4:

        MsgBox(Err.Number & " " & Err.Description)
        Err.Clear()
        Exit Sub
ErrLabel5:
        MsgBox(Err.Number & " " & Err.Description)
        Err.Clear()
        Exit Sub
ErrLabel6:
        MsgBox(Err.Number & " " & Err.Description)
        Err.Clear()

        Exit Sub
ErrLabel7:
        MsgBox(Err.Number & " " & Err.Description)
        Err.Clear()
        Exit Sub
    End Sub

    ''' <summary>
    ''' Fills DataGrid1 with the currencies in PartitaDoppiaDiffCambi that have no CambiInfoEuro row
    ''' starting on the end date, matched on currency description. If either date box is empty, the
    ''' WHERE clause is dropped and every currency in the table is listed. It checks CambiInfoEuro
    ''' whichever rate option is selected, and On Error Resume Next lets the routine run past a
    ''' failing step.
    ''' </summary>
    Private Sub Ridimensiona()

        Dim Bs As BindingSource
        Dim tbDati As DataTable
        On Error Resume Next

        sql = "SELECT     "
        sql = sql & vbCrLf & " D.IdValuta, "
        sql = sql & vbCrLf & " V.Descrizione"
        sql = sql & vbCrLf & " FROM         "
        sql = sql & vbCrLf & " PartitaDoppiaDiffCambi AS D "
        ' The left join keeps currencies that have no valute row; their Descrizione is null, so
        ' NOT EXISTS finds no match and they are listed as well.
        sql = sql & vbCrLf & " LEFT OUTER JOIN  valute AS V ON D.IdValuta = V.Id"
        If Not IsNothing.IsNt(Datainizio.Text) And Not IsNothing.IsNt(Datafine.Text) Then
            sql = sql & vbCrLf & " WHERE     "
            sql = sql & vbCrLf & " D.DataTransazione BETWEEN " & StringaData(CDate(Datainizio.Text)) & " AND " & StringaData(CDate(Datafine.Text))
            sql = sql & vbCrLf & " AND"
            sql = sql & vbCrLf & "       (NOT EXISTS"
            sql = sql & vbCrLf & "           (SELECT     IsoValuta"
            sql = sql & vbCrLf & "           FROM    CambiInfoEuro AS CC"
            sql = sql & vbCrLf & "           WHERE      (IsoValuta = V.Descrizione) AND (Inizio = " & StringaData(CDate(Datafine.Text)) & ")))"

        End If
        ' GROUP BY gives one grid row per currency instead of one row per summary record.
        sql = sql & vbCrLf & " GROUP BY D.IdValuta, V.Descrizione"
        Call Apri_Cs()

        tbDati = New DataTable
        ' cambiato rispetto a VB6
        Command = cs.CreateCommand
        Command.CommandText = sql
        StringaExportDataGrid1 = Command.CommandText

        tbDati.Clear()
        tbDati.Load(Command.ExecuteReader)
        Command.Dispose()
        DataGrid1.InitializeLifetimeService()
        ' The table is bound through a BindingSource, and each column's header cell is wrapped in
        ' a DataGridViewAutoFilterColumnHeaderCell.
        Bs = New BindingSource(tbDati, Nothing)

        DataGrid1.ReadOnly = False
        DataGrid1.DataSource = Bs
        If DataGrid1.DataSource IsNot Nothing Then
            For Each col As DataGridViewColumn In DataGrid1.Columns
                col.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(col.HeaderCell)
                col.DefaultCellStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.GraphicsUnit.Pixel)
            Next
        End If

        ' ReadOnly is lifted while binding and set again afterwards; column 0 (IdValuta) is
        ' hidden, so only the description shows, at a width of 80.
        DataGrid1.RowTemplate.Height = 19
        cs.Close()
        DataGrid1.ReadOnly = True
        On Error Resume Next
        DataGrid1.Columns(0).Visible = False
        DataGrid1.Columns(1).Width = 80
    End Sub

    Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
        Me.Close()

    End Sub

    ''' <summary>
    ''' Selecting all the text on entry lets a newly typed date replace the old one.
    ''' </summary>
    Private Sub DataFine_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Datafine.Enter

        With Datafine
            .Select(0, Len(.Text))
        End With

    End Sub
    ''' <summary>
    ''' On Enter (code 13), a non-empty end date is checked by Formatta_data, and a rejected date is
    ''' reselected and keeps focus. An accepted date is written back and stored in DateContab(1).
    ''' The currency grid and then the project list are rebuilt for the new range before focus moves
    ''' to Command1.
    ''' </summary>
    Private Sub Datafine_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Datafine.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        If KeyAscii = 13 Then
            If Not IsNothing.IsNt(Datafine.Text) Then
                Val_Data = Datafine.Text

                Formatta_data(Val_Data, valida)


                If Not valida Then
                    With Datafine

                        .Select(0, Len(.Text))

                    End With

                    Datafine.Focus()
                Else
                    'entra dall'errore
                    Datafine.Text = Val_Data
                    DateContab(1) = CDate(Datafine.Text)
                    Call Ridimensiona()
                    Call CaricaDcProgettiL()
                    Command1.Focus()
                End If
            End If
        End If

        ' The key is passed on unchanged; Handled is only set when the character code is 0.
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then

            eventArgs.Handled = True

        End If


    End Sub

    Private Sub DataInizio_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Datainizio.Enter

        With Datainizio
            .Select(0, Len(.Text))
        End With
    End Sub
    ''' <summary>
    ''' Works like the end-date handler but stores DateContab(0) and moves focus to the end date
    ''' without rebuilding the grid or the project list.
    ''' </summary>
    Private Sub DataInizio_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Datainizio.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        If KeyAscii = 13 Then
            If Not IsNothing.IsNt(Datainizio.Text) Then
                Val_Data = Datainizio.Text

                Formatta_data(Val_Data, valida)

                If Not valida Then
                    With Datainizio

                        .Select(0, Len(.Text))

                    End With

                    Datainizio.Focus()
                Else
                    'entra dall'errore
                    Datainizio.Text = Val_Data
                    Datainizio.Text = Val_Data
                    DateContab(0) = CDate(Datainizio.Text)
                    Datafine.Focus()
                End If
            End If
        End If

        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then

            eventArgs.Handled = True

        End If


    End Sub

    ''' <summary>
    ''' The committed item's value becomes Id_Progetto, so later queries are limited to that
    ''' project; with no selected value nothing changes.
    ''' </summary>
    Private Sub DcProgettoL_SelectionChangeCommitted(ByVal sender As Object, ByVal e As EventArgs) Handles DcProgettoL.SelectionChangeCommitted

        If DcProgettoL.SelectedValue Is Nothing Then
            Exit Sub
        End If
        Id_Progetto = CDbl(DcProgettoL.SelectedValue)
        DcProgettoL.Text = DcProgettoL.SelectedItem.ToString
        Datainizio.Focus()
    End Sub


    ''' <summary>
    ''' Lists only projects with movements in a currency with id above 1001 inside the range, and
    ''' GROUP BY collapses the join to one entry per project. Both dates are required, otherwise the
    ''' list is left as it is. The title of the current Id_Progetto is then put back into the box,
    ''' and a failed lookup is ignored.
    ''' </summary>
    Private Sub CaricaDcProgettiL()
        If IsNothing.IsNt(Id_Progetto) Then
            Id_Progetto = 0
        End If
        If IsNothing.IsNt(Datafine.Text) Then
            Exit Sub
        End If
        If IsNothing.IsNt(Datainizio.Text) Then
            Exit Sub
        End If

        sql = "Select id,titolobreve from progetti "
        sql = sql + vbCrLf + " INNER JOIN PARTITADOPPIA ON id = partitadoppia.IdProgetto"
        sql = sql + vbCrLf + " where idValuta > 1001"
        sql = sql + vbCrLf + " and datatransazione between " & StringaData(CDate(Datainizio.Text)) & " and " & StringaData(CDate(Datafine.Text))
        sql = sql + vbCrLf + " GROUP BY id,titolobreve "
        sql = sql + vbCrLf + " order by titolobreve"

        CaricaCB(DcProgettoL, sql, "TitoloBreve", "id")
        'cerca di reinserire il progetto che era stato selezionato
        On Error Resume Next
        DcProgettoL.Text = CaricaValore("progetti", "titolobreve", "id", Id_Progetto)
    End Sub

    ''' <summary>
    ''' On entry the box shows the title of the current project, with Id_Progetto set to 0 if it was
    ''' empty, and the text is selected so it can be typed over.
    ''' </summary>
    Private Sub DcProgettoL_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DcProgettoL.Enter
        If IsNothing.IsNt(Id_Progetto) Then
            Id_Progetto = 0

        End If
        DcProgettoL.Text = CaricaValore("progetti", "titolobreve", "id", Id_Progetto)

        With DcProgettoL

            .Select(0, Len(DcProgettoL.Text))
        End With

    End Sub

    ''' <summary>
    ''' Enter moves focus to the start date.
    ''' </summary>
    Private Sub DcProgettoL_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DcProgettoL.KeyPress
        If Asc(e.KeyChar) = System.Windows.Forms.Keys.Return Then
            Datainizio.Focus()
        End If

    End Sub
    ''' <summary>
    ''' Delete without Shift sets Id_Progetto to 0. F8 without Shift reloads the list with the
    ''' projects whose title contains the typed text. The base query has no where clause, so the
    ''' InStr check adds " where ".
    ''' </summary>
    Private Sub DcProgettoL_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DcProgettoL.KeyUp
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Delete And Not eventArgs.Shift Then
            Id_Progetto = 0
        End If
        If eventArgs.KeyCode = Windows.Forms.Keys.F8 And eventArgs.Shift = 0 Then
            sql = "Select id,titolobreve from progetti"
            Select Case InStr(1, sql, "where", CompareMethod.Binary)
                Case 0
                    sql = sql & vbCrLf & " where "
                Case Else
                    sql = sql + vbCrLf + " and "
            End Select

            sql = sql & vbCrLf & " titolobreve like '%" & Controlla_Likestringa(DcProgettoL.Text) & "%' "
            sql = sql + vbCrLf + "  order by titolobreve"

            CaricaCB(DcProgettoL, sql, "TitoloBreve", "id")
            'cerca di reinserire il progetto che era stato selezionato
            On Error Resume Next
            DcProgettoL.Text = CaricaValore("progetti", "titolobreve", "id", Id_Progetto)
            DcProgettoL.Select(0, Len(DcProgettoL.Text))

        End If


    End Sub

    ''' <summary>
    ''' Activated fires each time the form regains focus; the shared Ripeti flag is cleared before
    ''' reloading, so the project list and grid reload once per request instead of on every
    ''' activation.
    ''' </summary>
    Private Sub MascheraAttivata(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated

        If Ripeti Then

            Ripeti = False
            CaricaDcProgettiL()
            Ridimensiona()
            Datainizio.Focus()

        End If
    End Sub

    ''' <summary>
    ''' Starts with ApriSql.Errore True and no project, so closing without a successful run goes
    ''' through Back_Form.
    ''' </summary>
    Private Sub CalcolaDiffCambi_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ApriSql.Errore = True
        Id_Progetto = 0
        On Error Resume Next


    End Sub
    ''' <summary>
    ''' If the last run ended successfully, DifferenzeCambiRegistra is opened and given the same
    ''' range; otherwise the project is cleared and Back_Form runs.
    ''' </summary>
    Private Sub CalcolaDiffCambi_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed

        If ApriSql.Errore = False Then
            ReplForm("DifferenzeCambiRegistra")

            DifferenzeCambiRegistra.DataInizio.Text = Datainizio.Text
            DifferenzeCambiRegistra.DataFine.Text = Datafine.Text
        Else
            Id_Progetto = 0
            Back_Form()
        End If
    End Sub

    ''' <summary>
    ''' When Option1 becomes checked, Option4 is cleared, so Command1_Click never sees both rate
    ''' sources selected.
    ''' </summary>
    Private Sub Option1_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option1.CheckedChanged
        If eventSender.Checked Then
            If Option1.Checked Then
                Option4.Checked = False
            Else
                Option4.Checked = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Mirror of the Option1 handler: checking Option4 clears Option1.
    ''' </summary>
    Private Sub Option4_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option4.CheckedChanged
        If eventSender.Checked Then
            If Option4.Checked Then
                Option1.Checked = False
            Else
                Option1.Checked = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' F12 resets the row template height to 19, which only affects rows created after the change.
    ''' </summary>
    Private Sub DataGrid1_KeyUp(sender As Object, eventArgs As KeyEventArgs) Handles DataGrid1.KeyUp
        On Error Resume Next
        If DataGrid1 Is Nothing Then
            Exit Sub
        End If

        If eventArgs.KeyCode = Keys.F12 Then
            DataGrid1.RowTemplate.Height = 19
        End If
    End Sub


End Class
