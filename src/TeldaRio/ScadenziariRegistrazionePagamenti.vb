' Lets the user tick unpaid supplier instalments and post their payment to the journal. The upper
' grid lists FornitoriPagamenti instalments whose payments in FornitoriRatePagamenti do not add up
' to the amount. The lower grid totals the ticked ones by supplier. The tick is kept in the
' table's Seleziona column rather than in the grid, so handlers that change it write SQL and then
' call Ridimensiona to reload both grids. Command1 runs Registra_PrimaNota, which gives a supplier
' one journal number, writes a line per instalment plus one bank line from Aggiorna_pn, and
' records a payment against the instalment it posts.
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.ComponentModel
Imports System.Data.OleDb
Imports Microsoft.Office.Interop

Friend Class ScadenziariRegistrazionePagamenti
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' The fields ending in 2 serve DataGrid2, the per-supplier totals of ticked instalments. Those
    ''' ending in 1 serve DataGrid1, the list of unpaid instalments.
    ''' </summary>
    Dim Command02 As SqlCommand = New SqlCommand
    ''' <summary>
    ''' Selected row and first visible row of DataGrid2. DataGrid2_Click saves them and the end of
    ''' Ridimensiona restores them after the grid is rebuilt.
    ''' </summary>
    Dim PosDgv2 As Integer
    Dim PosStart2 As Integer
    ''' <summary>
    ''' Text of the query that last filled DataGrid2, assigned on every reload.
    ''' </summary>
    Dim StringaExportDataGrid2 As String
    Dim Command01 As SqlCommand = New SqlCommand
    ''' <summary>
    ''' Selected row and first visible row of DataGrid1. Most handlers save them just before calling
    ''' Ridimensiona or Ripristina, which scroll back to PosStart1 and reselect PosDgv1 on the
    ''' rebuilt grid.
    ''' </summary>
    Dim PosDgv1 As Integer
    Dim PosStart1 As Integer
    Dim StringaExportDataGrid1 As String
    Dim Val_Data As String
    Dim Val_data1 As Date
    ''' <summary>
    ''' PP is the running value of ProgressBar1 during Registra_PrimaNota, and P is the step added
    ''' per posted record.
    ''' </summary>
    Dim PP As Double
    Dim P As Double
    ''' <summary>
    ''' Journal number of the supplier group being posted. AggiornaProgressivoPrimaNotaserie sets
    ''' it, and Aggiorna_pn reads it, so the bank line gets the same numerotransazione as that
    ''' supplier's lines.
    ''' </summary>
    Dim iii As Double
    Dim SaveText As String
    ''' <summary>
    ''' Shared scratch text for every statement the form builds. Its value means something only
    ''' right after the code that fills it.
    ''' </summary>
    Dim sql As String
    ''' <summary>
    ''' Working copy of the typed amount, handed to ControllaVirgola before it is formatted back
    ''' into the box.
    ''' </summary>
    Dim ImportoConVirgola As String

    ''' <summary>
    ''' idGruppo of the bank group picked in DCBItem. It stays set between postings until another
    ''' bank is chosen.
    ''' </summary>
    Dim C_IdConto As Double
    Dim C_IdGruppo As Double
    ''' <summary>
    ''' id of the instalment picked by double-clicking DataGrid1. ImportoPagamento_KeyPress writes
    ''' the typed amount to this row and then sets it back to 0, so a second Enter with no new
    ''' double-click only refreshes.
    ''' </summary>
    Dim N_riga As Double

    ''' <summary>
    ''' Check1 switches the project and city columns and joins on or off, so both grids must be
    ''' rebuilt.
    ''' </summary>
    Private Sub Check1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Check1.Click
        Ridimensiona()
    End Sub

    Private Sub Command8_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command8.Click
        EsportaInExcel()
    End Sub

    ''' <summary>
    ''' Keyboard commands on the instalment list. F12 drops the column filter, Ctrl+[ or F3 shows
    ''' the help text, Ctrl+Z ticks every listed unpaid instalment and Ctrl+X unticks every listed
    ''' one.
    ''' </summary>
    Private Sub DataGrid1_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DataGrid1.KeyUp

        On Error Resume Next
        If DataGrid1 Is Nothing Then
            Exit Sub
        End If
        ' Position is saved before any command so that the reload at the end returns to the same
        ' row.
        PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
        PosDgv1 = DataGrid1.CurrentRow.Index
        If eventArgs.KeyCode = Windows.Forms.Keys.F12 Then
            Call DataGridViewAutoFilterColumnHeaderCell.RemoveFilter(DataGrid1)
            DataGrid1.RowTemplate.Height = 19
            Exit Sub
        End If
        ' And binds tighter than Or, so the help text appears for Ctrl+[ or for F3 alone.
        If eventArgs.Control And eventArgs.KeyCode = Windows.Forms.Keys.OemOpenBrackets Or eventArgs.KeyCode = Windows.Forms.Keys.F3 Then
            MsgBox(S_InfoCtrlZ_SelectAll & vbCrLf & S_InfoCtrlX_UnSelectAll & vbCrLf)
        End If

        On Error Resume Next
        If IsNt(DataGrid1.Rows.Count) Then Exit Sub

        PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
        PosDgv1 = DataGrid1.CurrentRow.Index

        ' The grid is reloaded first, so the loop below walks rows that match the table as it is
        ' now.
        If eventArgs.Control And eventArgs.KeyCode = Windows.Forms.Keys.Z Then
            Call Ridimensiona()
            On Error Resume Next
            C_rig = 0
            Reof = 0
            Reof = DataGrid1.Rows.Count
            ' Only the rows present in the grid are visited. Instalments left out by the Nome
            ' filter or the due-date cutoff keep their tick as it was.
            Do Until C_rig = Reof
                ' The tick is written only when the stored ImportoPagato column of the instalment
                ' is null or below ImportoPagamento, so a fully paid row is never ticked.
                sql = "update fornitoripagamenti  set seleziona = 1 where  id = " & DataGrid1.Rows.Item(C_rig).Cells("id").Value
                sql = sql & vbCrLf & " and (  ImportoPagamento > ImportoPagato or ImportoPagato is null)"
                EseguiSqlComm(sql)
                '  Terminare seleziona
                If Not IsNt(DataGrid1.Rows.Item(C_rig).Cells("ImportoPagato").Value) Then
                    If Not IsNt(DataGrid1.Rows.Item(C_rig).Cells("ImportoPagamento").Value - DataGrid1.Rows.Item(C_rig).Cells("ImportoPagato").Value) Then
                        With rrcd0
                            .Open("select * from fornitoripagamenti   fornitoripagamenti where id = " & DataGrid1.Rows.Item(C_rig).Cells("id").Value, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                            ' Opening the bare table name gives an updatable recordset used only
                            ' to append the remainder row.
                            rrcd1.Open("fornitoripagamenti", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                            If Not .EOF Then
                                rrcd1.AddNew()
                                rrcd1.Fields("ImportoPagamento").Value = DataGrid1.Rows.Item(C_rig).Cells("ImportoPagamento").Value - DataGrid1.Rows.Item(C_rig).Cells("ImportoPagato").Value
                                rrcd1.Fields("idDebito").Value = .Fields("idDebito").Value
                                rrcd1.Fields("idFornitore").Value = .Fields("idFornitore").Value
                                ' Unlike the split in ImportoPagamento_KeyPress, here both NrRate
                                ' and RataNr move up by one, and no paid amount or date is copied
                                ' to the new row.
                                rrcd1.Fields("NrRate").Value = .Fields("NrRate").Value + 1
                                rrcd1.Fields("RataNr").Value = .Fields("RataNr").Value + 1
                                rrcd1.Fields("iddata").Value = .Fields("iddata").Value
                                rrcd1.Fields("DataPagamento").Value = .Fields("DataPagamento").Value
                                rrcd1.Fields("Note").Value = .Fields("Note").Value
                                rrcd1.Fields("IDPagamento").Value = .Fields("IDPagamento").Value
                                rrcd1.Fields("IdBanca").Value = .Fields("IdBanca").Value
                                rrcd1.Fields("idtransazione").Value = .Fields("idtransazione").Value
                                rrcd1.Fields("idsede").Value = .Fields("idsede").Value
                                rrcd1.Fields("NumeroFattura").Value = .Fields("NumeroFattura").Value
                                rrcd1.Fields("Bloccata").Value = .Fields("Bloccata").Value
                                rrcd1.Fields("Riba").Value = 0
                                rrcd1.Fields("presentata").Value = 0
                                rrcd1.Fields("Seleziona").Value = 1
                                rrcd1.Update()
                                ' Lowering the original to the paid amount makes the sum of its
                                ' payments equal to it, so the unpaid filter in Ridimensiona no
                                ' longer lists it.
                                .Fields("ImportoPagamento").Value = DataGrid1.Rows.Item(C_rig).Cells("ImportoPagato").Value
                                .Fields("Seleziona").Value = 0
                                .Update()
                            End If
                            rrcd1.Close()
                            .Close()
                        End With
                    End If
                End If
                C_rig = C_rig + 1
            Loop
            ' A second reload shows the remainder rows and the new total in TotalePagamento.
            Call Ridimensiona()
        End If
        ' Ctrl+X clears the tick on the listed rows only. The prompt in Nome_KeyPress clears the
        ' whole table.
        If eventArgs.Control And eventArgs.KeyCode = Windows.Forms.Keys.X Then
            On Error Resume Next
            C_rig = 0
            Reof = 0
            Reof = DataGrid1.Rows.Count
            Do Until C_rig = Reof
                ' Each statement runs on its own, and On Error Resume Next carries the loop past a
                ' failing row.
                EseguiSqlComm(" update fornitoripagamenti  set seleziona = 0 where id = " & DataGrid1.Rows.Item(C_rig).Cells("id").Value)
                C_rig = C_rig + 1
            Loop
            Call Ridimensiona()
        End If
    End Sub

    Private Sub DCBItem_SelectionChangeCommitted(ByVal sender As Object, ByVal e As EventArgs) Handles DCBItem.SelectionChangeCommitted

        If DCBItem.SelectedValue Is Nothing Then
        Else
            ' C_IdConto becomes the group of the bank line in Aggiorna_pn, and Command1 refuses
            ' to post without it.
            C_IdConto = DCBItem.SelectedValue
            DCBItem.Text = DCBItem.GetItemText(DCBItem.SelectedItem)
            Ref_Nr.Focus()
        End If
    End Sub
    ''' <summary>
    ''' On entry the combo shows the GruppiCoge description of the stored C_IdConto, so its text
    ''' matches the group that will be posted even after free typing.
    ''' </summary>
    Private Sub DCBItem_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DCBItem.Enter
        If Not IsNt(C_IdConto) Then
            DCBItem.Text = CaricaValore("GruppiCoge", "Dettagli", "idGruppo", C_IdConto)
        Else
            DCBItem.Text = ""
        End If
        ' The whole text is selected so that typing replaces it.
        DCBItem.Select(0, Len(DCBItem.Text))
    End Sub


    ''' <summary>
    ''' Enter (13) or Tab (9) moves on to the reference field, the last input before posting.
    ''' </summary>
    Private Sub DCBItem_KeyPress(ByVal eventSender As Object, ByVal e As KeyPressEventArgs) Handles DCBItem.KeyPress
        If Asc(e.KeyChar) = 13 Or Asc(e.KeyChar) = 9 Then
            Ref_Nr.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Posts the ticked instalments. The dates and the bank are checked in focus order and focus is
    ''' sent back to the first bad field. A refused check leaves all ticks in place.
    ''' </summary>
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        On Error Resume Next
        PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
        PosDgv1 = 0
        PosDgv1 = DataGrid1.CurrentRow.Index
        ' IsDate is checked again here because the KeyPress handlers let focus move on without a
        ' valid date.
        If Not IsDate(Iddata.Text) Then
            MsgBox(S_EnterDate)

            Iddata.Focus()
            Exit Sub
        End If
        If Not IsDate(Data_report.Text) Then
            MsgBox(S_EnterDate)

            Data_report.Focus()
            Exit Sub
        End If

        ' The payment date must pass both DataDefinitivaLeggi and ControllaDate before anything is
        ' written.
        If Not DataDefinitivaLeggi(CDate(Iddata.Text)) Then
            MsgBox(S_WrongDate, MsgBoxStyle.Exclamation)
            Iddata.Focus()
        Else
            If IsNt(C_IdConto) Then
                MsgBox(S_MancaConto, MsgBoxStyle.Exclamation)
                DCBItem.Focus()
                Exit Sub
            End If
            If Not ControllaDate(Iddata.Text) Then
                MsgBox(S_WrongDate, MsgBoxStyle.Critical)
                Exit Sub
            End If
            ' Ripristina rebuilds the grids without the Nome filter. Registra_PrimaNota does not
            ' read the grid but builds its own query from the table.
            Call Ripristina()
            On Error Resume Next

            DataGrid1.Rows(0).Selected = True

            Me.Cursor = Cursors.AppStarting

            ' Registra_PrimaNota takes only ticked rows that also pass the current cutoff and Nome
            ' filter.
            Call Registra_PrimaNota()

            Call Close_rrcd()
            ' After posting, every tick in the table is cleared, including ticks on rows the
            ' posting query did not select.
            EseguiSqlComm("update fornitoripagamenti set seleziona =0")
            Ridimensiona()
            Me.Cursor = Cursors.Default
            ProgressBar1.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Open recordsets are closed before the form goes away.
    ''' </summary>
    Private Sub Command7_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command7.Click
        Close_rrcd()
        Me.Close()
    End Sub
    ''' <summary>
    ''' Iddata must hold a date before the report date can be entered. Otherwise focus is sent back.
    ''' </summary>
    Private Sub Data_report_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Data_report.Enter

        If Not IsDate(Iddata.Text) Then
            Iddata.Focus()
            Exit Sub
        End If
        With Data_report
            .Select(0, Len(.Text))
        End With


    End Sub
    ''' <summary>
    ''' On Enter or Tab, Formatta_data normalises the typed date in PD and reports success in
    ''' Result. A good date is written back and focus moves to the bank combo.
    ''' </summary>
    Private Sub Data_report_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Data_report.KeyPress

        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Or KeyAscii = 9 Then
            Dim PD As String = Data_report.Text
            Dim Result As Boolean
            Call Formatta_data(PD, Result)
            If Not Result Then
                Data_report.SelectionStart = 0
                Data_report.SelectionLength = Len(Data_report.Text)
                Data_report.Focus()

            Else
                Data_report.Text = PD
                DCBItem.Enabled = True
                DCBItem.Visible = True
                DCBItem.TabStop = True
                DCBItem.Focus()
                Exit Sub
            End If
            ' These lines run only when formatting failed. Focus still ends on the bank combo
            ' after the text is selected, and Command1 catches a bad date later with IsDate.
            DCBItem.Enabled = True
            DCBItem.Visible = True
            DCBItem.TabStop = True
            DCBItem.Focus()
        End If

        ' KeyAscii is never set to 0 in this handler, so the key is never marked handled and the
        ' character reaches the box.
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If

    End Sub
    ''' <summary>
    ''' A click in the Seleziona column toggles the tick in the table itself and then reloads.
    ''' Clicks in other columns do nothing.
    ''' </summary>
    Private Sub DataGrid1_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DataGrid1.CellMouseClick

        On Error Resume Next
        If DataGrid1 Is Nothing Then
            Exit Sub
        End If
        If IsNt(DataGrid1.Rows.Count) Then
            Exit Sub
        End If
        ' Header clicks arrive with RowIndex -1 and are ignored.
        If e.RowIndex < 0 Then Exit Sub
        Dim ColName As String = DataGrid1.Columns(e.ColumnIndex).Name
        Select Case LCase(ColName)
            Case "seleziona"
                ' The value from ControllaCheckCell is negated before it is stored, so -1 is
                ' written as 1 and 0 stays 0.
                Dim RelMen As Integer = ControllaCheckCell(DataGrid1, e.ColumnIndex)
                PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
                C_rig = DataGrid1.CurrentRow.Index
                N_riga = 0
                N_riga = DataGrid1.Rows.Item(C_rig).Cells("id").Value
                PosDgv1 = DataGrid1.CurrentRow.Index
                sql = "update fornitoripagamenti set Seleziona= " & RelMen * -1
                sql = sql & vbCrLf & " where  id=" & N_riga
                cn.Execute(sql)
                On Error Resume Next
                Call Ridimensiona()
        End Select
    End Sub

    ''' <summary>
    ''' Prepares the row for amount entry. The amount box gets the still-open part and ImportoRata
    ''' the full instalment, and ImportoPagamento_KeyPress compares the two.
    ''' </summary>
    Private Sub DataGrid1_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataGrid1.DoubleClick


        On Error Resume Next
        If IsNt(DataGrid1.Rows.Count) Then Exit Sub
        On Error Resume Next
        PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
        PosDgv1 = 0
        PosDgv1 = DataGrid1.CurrentRow.Index

        C_rig = DataGrid1.CurrentRow.Index
        N_riga = 0
        ' N_riga carries the instalment id to ImportoPagamento_KeyPress.
        N_riga = DataGrid1.Rows.Item(C_rig).Cells("id").Value
        ImportoPagamento.Text = DataGrid1.Rows.Item(C_rig).Cells("ImportoPagamento").Value
        If Not IsNt(DataGrid1.Rows.Item(C_rig).Cells("ImportoPagato").Value) Then
            ' Adding 0 forces the text into a number before the subtraction. Example: instalment
            ' 1,000 with 400 paid puts 600 in the box.
            ImportoPagamento.Text = ImportoPagamento.Text + 0 - DataGrid1.Rows.Item(C_rig).Cells("ImportoPagato").Value
        End If
        ' Formatting with two decimals makes ImportoRata comparable as text with the amount box,
        ' which ImportoPagamento_KeyPress formats the same way.
        ImportoRata.Text = FormatNumber(DataGrid1.Rows.Item(C_rig).Cells("ImportoPagamento").Value, 2)
        ImportoPagamento.Focus()

    End Sub

    Private Sub ScadenziariRegistrazionePagamenti_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
        On Error Resume Next
        ' The grid keeps a 29-pixel margin to the form's right edge, and Label21 spans the top of
        ' the form.
        DataGrid1.Width = Me.Width - 29
        Label21.Width = Me.Width
        Label21.SetBounds(0, 0, Me.Width, 0, BoundsSpecified.X Or BoundsSpecified.Y Or BoundsSpecified.Width)
    End Sub

    ''' <summary>
    ''' Every session starts with no ticks, because the flags left in the table are cleared before
    ''' the first load.
    ''' </summary>
    Private Sub ScadenziariRegistrazionePagamenti_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        EseguiSqlComm("update fornitoripagamenti set seleziona =0")
        On Error Resume Next
        sql = "SELECT "
        sql += vbCrLf & " IdGruppo, Dettagli "
        sql += vbCrLf & " From GruppiCoge WHERE "
        ' The bank combo lists the GruppiCoge groups with IdMacro 1 whose IdGruppi starts with
        ' C.IV, sorted by description.
        sql += vbCrLf & " (IdMacro=1 )  and IdGruppi like ('C.IV%')"
        sql += vbCrLf & " ORDER BY Dettagli"
        CaricaCB(DCBItem, sql, "Dettagli", "idGruppo")

        On Error Resume Next
        ' The handler label comes straight after the call, so focus lands on the due-date box
        ' whether or not Ridimensiona fails.
        On Error GoTo ErrorHandler
        Call Ridimensiona()
ErrorHandler:
        DataScadenza.Focus()
    End Sub
    ''' <summary>
    ''' Rebuilds both grids from the table and restores the saved positions. Handlers call it after
    ''' changing ticks, amounts, filters or Check1. The list applies the unpaid rule, the due-date
    ''' cutoff and the Nome filter, while the totals grid reads only the ticks.
    ''' </summary>
    Private Sub Ridimensiona()
        With rrcd1
            ' The total covers every ticked row in the table, not only the rows the filters show.
            ' With nothing ticked, SUM gives null and the box shows 0.00.
            .Open(" SELECT sum(Importopagamento) as Totale FROM fornitoripagamenti   where not seleziona =0", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
            If Not .EOF Then
                If Not IsNt(.Fields("Totale").Value) Then
                    TotalePagamento.Text = FormatNumber(.Fields("Totale").Value, 2)
                Else
                    TotalePagamento.Text = FormatNumber(0, 2)
                End If
                .Close()
            End If
        End With

        On Error Resume Next
        sql = "SELECT     TOP (100) PERCENT"
        sql += vbCrLf & " contatti.NomeSocietà,"
        sql += vbCrLf & " FornitoriPagamenti.Seleziona,"
        sql += vbCrLf & " FornitoriDebiti.DataEmissione,"
        sql += vbCrLf & " FornitoriDebiti.NumeroFattura,"
        sql += vbCrLf & " FornitoriDebiti.Descrizione,"
        sql += vbCrLf & " FornitoriPagamenti.DataPagamento,"
        sql += vbCrLf & " FornitoriPagamenti.ImportoPagamento,"
        ' DataPagato is the latest payment date across the whole debt, while ImportoPagato sums
        ' the payments linked to this instalment by IdRata.
        sql += vbCrLf & " (select max(datapagato) as Data from FornitoriRatePagamenti where FornitoriPagamenti.IDdebito = FornitoriRatePagamenti.Iddebito) as DataPagato,"
        sql += vbCrLf & " (select sum(ImportoPagato) as ImportoPagato from FornitoriRatePagamenti where FornitoriPagamenti.ID = FornitoriRatePagamenti.IdRata) as ImportoPagato,"
        sql += vbCrLf & " FornitoriPagamenti.ID , "
        sql += vbCrLf & " FornitoriPagamenti.IdDebito,"
        sql += vbCrLf & " partitadoppia.idsedecompetenza,"
        sql += vbCrLf & " FornitoriPagamenti.idFornitore"
        sql += vbCrLf & " From FornitoriDebiti"
        sql += vbCrLf & " Inner Join"
        sql += vbCrLf & " FornitoriPagamenti ON FornitoriDebiti.IdDebito = FornitoriPagamenti.IdDebito"
        sql += vbCrLf & " Inner Join"
        sql += vbCrLf & " contatti ON FornitoriPagamenti.IdFornitore = contatti.IdContatto"
        sql += vbCrLf & " Inner Join"
        sql += vbCrLf & " partitadoppia ON FornitoriPagamenti.idTransazione = partitadoppia.IDTransazione"
        ' With Check1 unchecked the project and branch tables are joined, which makes titolobreve
        ' and E.città usable in the ORDER BY below.
        If Check1.CheckState = System.Windows.Forms.CheckState.Unchecked Then
            sql += vbCrLf & " Left Join progetti ON partitadoppia.IdProgetto = progetti.ID"
            sql += vbCrLf & " Left Join ElencoSedi AS E ON partitadoppia.IdSedeCompetenza = E.IdSede"
        End If
        ' An instalment stays listed when its payments do not sum to its amount or when it has
        ' none. Example: 1,000 with 400 paid stays, and 1,000 with 1,000 paid drops out.
        sql += vbCrLf & " where (not "
        sql += vbCrLf & " FornitoriPagamenti.ImportoPagamento= (select sum(ImportoPagato) as ImportoPagato from FornitoriRatePagamenti where FornitoriPagamenti.ID = FornitoriRatePagamenti.Idrata)"
        sql += vbCrLf & " or "
        sql += vbCrLf & " not exists"
        sql += vbCrLf & " (select idrata from FornitoriRatePagamenti where FornitoriPagamenti.ID = FornitoriRatePagamenti.idrata))"

        If Not IsNt(DataScadenza.Text) Then
            ' The cutoff is strict: only instalments due before the entered date are listed.
            sql += vbCrLf & " and FornitoriPagamenti.DataPagamento <" & MinoreStringaData(CDate(DataScadenza.Text))
        End If
        If Not IsNt(Nome.Text) Then
            ' A single quote in the name is doubled so it stays inside the LIKE literal, and the %
            ' on both sides matches any part of the company name.
            sql = sql & vbCrLf & " and contatti.nomesocietà like '%" & Replace(Nome.Text, "'", "''") & "%'"
        End If

        sql += vbCrLf & " Order By"
        sql += vbCrLf & " contatti.NomeSocietà,"
        sql += vbCrLf & " FornitoriPagamenti.DataPagamento"
        If Check1.CheckState = System.Windows.Forms.CheckState.Unchecked Then
            sql += vbCrLf & " , titolobreve"
            sql += vbCrLf & " , E.città"
        End If

        Call Apri_Cs()
        ' A fresh DataTable per reload replaces the old binding instead of merging rows into it.
        Elenco = New DataTable
        Command01 = cs.CreateCommand
        Command01.CommandText = sql
        StringaExportDataGrid1 = Command01.CommandText
        Elenco.Clear()
        Elenco.Load(Command01.ExecuteReader())
        Command01.Dispose()
        DataGrid1.InitializeLifetimeService()
        Dim BS As New BindingSource(Elenco, Nothing)
        DataGrid1.ReadOnly = False
        DataGrid1.DataSource = BS
        If Not DataGrid1.DataSource Is Nothing Then
            For Each c As DataGridViewColumn In DataGrid1.Columns
                ' Each header is wrapped in an auto-filter cell. F12 in DataGrid1_KeyUp removes
                ' the filter again.
                c.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(c.HeaderCell)
                c.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2!, GraphicsUnit.Pixel)
            Next
        End If
        ' The grid is left read-only, so ticks change only through the click and key handlers that
        ' write to the table.
        DataGrid1.RowTemplate.Height = 19
        cs.Close()
        DataGrid1.ReadOnly = True


        On Error Resume Next

        On Error Resume Next
        ' The loop runs once and hides only the last column.
        For i = DataGrid1.Columns.Count - 1 To DataGrid1.Columns.Count - 1
            DataGrid1.Columns.Item(i).Visible = False
        Next
        For i = 0 To DataGrid1.Columns.Count - 1
            DataGrid1.Columns.Item(i).ReadOnly = True
        Next

        ' Headers and widths are set by position, so they rely on the SELECT order: 0 supplier, 1
        ' Seleziona, 2 issue date, 3 invoice, 4 description, 5 due date, 6 amount, 7 last payment,
        ' 8 paid so far.
        DataGrid1.Columns.Item(2).HeaderText = "Debito"

        DataGrid1.Columns.Item(0).Width = 350
        DataGrid1.Columns.Item(1).Width = 50
        DataGrid1.Columns.Item(2).Width = 100
        DataGrid1.Columns.Item(2).HeaderText = "Emissione"
        DataGrid1.Columns.Item(3).Width = 100
        DataGrid1.Columns.Item(3).HeaderText = "N.Fattura"
        DataGrid1.Columns.Item(4).Width = 250
        DataGrid1.Columns.Item(5).HeaderText = "Scad."
        DataGrid1.Columns.Item(5).Width = 100
        DataGrid1.Columns.Item(6).HeaderText = "Rata"
        DataGrid1.Columns.Item(6).Width = 120
        DataGrid1.Columns.Item(6).HeaderText = "Rate"
        DataGrid1.Columns.Item(7).HeaderText = "Ultimo Pag."
        DataGrid1.Columns.Item(7).Width = 100
        DataGrid1.Columns.Item(8).Width = 120
        DataGrid1.Columns.Item(8).HeaderText = "Acconti"
        If Check1.CheckState = System.Windows.Forms.CheckState.Checked Then
            DataGrid1.Columns.Item(9).Visible = False
            DataGrid1.Columns.Item(10).Visible = False
        Else
            DataGrid1.Columns.Item(9).Width = 250
            DataGrid1.Columns.Item(9).HeaderText = "Progetto competenza"
        End If
        ' Columns from index 11 on carry ids and are hidden.
        For i = 11 To DataGrid1.Columns.Count - 1
            DataGrid1.Columns.Item(i).Visible = False
        Next
        For i = 0 To DataGrid1.Columns.Count - 1
            DataGrid1.Columns.Item(i).ReadOnly = True
        Next


        ' Amount and paid columns show two decimals with thousands separators, right-aligned.
        DataGrid1.Columns.Item(6).DefaultCellStyle.Format = "#,##0.00"
        DataGrid1.Columns.Item(6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        DataGrid1.Columns.Item(8).DefaultCellStyle.Format = "#,##0.00"
        DataGrid1.Columns.Item(8).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        ' The totals grid sums the ticked instalments per supplier, per project and city as well
        ' when Check1 is unchecked. It applies neither the unpaid rule, the cutoff nor the Nome
        ' filter.
        sql = "SELECT     TOP (100) PERCENT"
        sql += vbCrLf & " contatti.NomeSocietà,"
        If Check1.CheckState = System.Windows.Forms.CheckState.Unchecked Then
            sql += vbCrLf & " progetti.TitoloBreve as progetto,"
            sql += vbCrLf & " E.città, "
        End If
        sql += vbCrLf & " sum(FornitoriPagamenti.ImportoPagamento) as Pagamento"

        sql += vbCrLf & " From FornitoriPagamenti "
        sql += vbCrLf & " Inner Join"
        sql += vbCrLf & " contatti ON FornitoriPagamenti.IdFornitore = contatti.IdContatto"
        If Check1.CheckState = System.Windows.Forms.CheckState.Unchecked Then
            sql += vbCrLf & " Inner Join"
            sql += vbCrLf & " partitadoppia ON FornitoriPagamenti.idTransazione = partitadoppia.IDTransazione"
            sql += vbCrLf & " Left Join progetti ON partitadoppia.IdProgetto = progetti.ID"
            sql += vbCrLf & " Left Join ElencoSedi AS E ON partitadoppia.IdSedeCompetenza = E.IdSede"
        End If
        sql += vbCrLf & " where not "
        sql += vbCrLf & " FornitoriPagamenti.seleziona = 0"

        sql += vbCrLf & " group By"
        sql += vbCrLf & " contatti.NomeSocietà"
        If Check1.CheckState = System.Windows.Forms.CheckState.Unchecked Then
            sql += vbCrLf & ", Titolobreve"
            sql += vbCrLf & ", E.città"
        End If
        sql += vbCrLf & " Order By"
        sql += vbCrLf & " contatti.NomeSocietà"
        If Check1.CheckState = System.Windows.Forms.CheckState.Unchecked Then
            sql += vbCrLf & ", Titolobreve"
            sql += vbCrLf & ", E.città"
        End If
        Call Apri_Cs()
        Pagamenti = New DataTable
        Command02 = cs.CreateCommand
        Command02.CommandText = sql
        StringaExportDataGrid2 = Command02.CommandText
        Pagamenti.Clear()
        Pagamenti.Load(Command02.ExecuteReader())
        Command02.Dispose()
        DataGrid2.InitializeLifetimeService()
        Dim BS1 As New BindingSource(Pagamenti, Nothing)
        DataGrid2.ReadOnly = False
        DataGrid2.DataSource = BS1
        If Not DataGrid2.DataSource Is Nothing Then
            For Each c As DataGridViewColumn In DataGrid2.Columns
                c.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(c.HeaderCell)
                c.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2!, GraphicsUnit.Pixel)
            Next
        End If
        DataGrid2.RowTemplate.Height = 19
        cs.Close()
        DataGrid2.ReadOnly = True


        On Error Resume Next
        For i = 0 To DataGrid2.Columns.Count - 1
            DataGrid2.Columns.Item(i).ReadOnly = True
        Next
        DataGrid2.Columns.Item(0).Width = 250
        ' The amount column is index 3 when project and city are shown and index 1 otherwise, so
        ' the format follows Check1.
        If Not Check1.CheckState = System.Windows.Forms.CheckState.Checked Then
            DataGrid2.Columns.Item(1).Width = 250
            DataGrid2.Columns.Item(2).Width = 120
            DataGrid2.Columns.Item(3).Width = 100
            DataGrid2.Columns.Item(3).DefaultCellStyle.Format = "#,##0.00"
            DataGrid2.Columns.Item(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        Else
            DataGrid2.Columns.Item(1).Width = 120
            DataGrid2.Columns.Item(1).DefaultCellStyle.Format = "#,##0.00"
            DataGrid2.Columns.Item(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        End If

        On Error Resume Next

        ' Rebinding selects the first row, so that selection is cleared before the saved one is
        ' restored.
        DataGrid1.Rows(0).Selected = False
        DataGrid2.Rows(0).Selected = False

        ' The saved first visible row is restored before the saved selection, so the selected row
        ' comes back into view where it was.
        If Not IsNt(PosDgv1) Then
            DataGrid1.FirstDisplayedScrollingRowIndex = PosStart1
            DataGrid1.Rows(DataGrid1.FirstDisplayedScrollingRowIndex).Selected = False
            DataGrid1.Rows(0).Selected = False
            DataGrid1.Rows(PosDgv1).Selected = True
        End If
        If Not IsNt(PosDgv2) Then
            DataGrid2.FirstDisplayedScrollingRowIndex = PosStart2
            DataGrid2.Rows(DataGrid2.FirstDisplayedScrollingRowIndex).Selected = False
            DataGrid2.Rows(0).Selected = False
            DataGrid2.Rows(PosDgv2).Selected = True
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the grids as Ridimensiona does, with three differences. The Nome filter is left
    ''' out, TitoloBreve and Città are selected as columns 9 and 10 when Check1 is unchecked, and
    ''' only DataGrid1's position is restored. Command1 calls it just before posting.
    ''' </summary>
    Private Sub Ripristina()
        With rrcd1
            ' Same total as in Ridimensiona: all ticked rows in the table, 0.00 when none.
            .Open(" SELECT sum(Importopagamento) as Totale FROM fornitoripagamenti   where not seleziona =0", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
            If Not .EOF Then
                If Not IsNt(.Fields("Totale").Value) Then
                    TotalePagamento.Text = FormatNumber(.Fields("Totale").Value, 2)
                Else
                    TotalePagamento.Text = FormatNumber(0, 2)
                End If
                .Close()
            End If
        End With

        On Error Resume Next
        sql = "SELECT     TOP (100) PERCENT"
        sql += vbCrLf & " contatti.NomeSocietà,"
        sql += vbCrLf & " FornitoriPagamenti.Seleziona,"
        sql += vbCrLf & " FornitoriDebiti.DataEmissione,"
        sql += vbCrLf & " FornitoriDebiti.NumeroFattura,"
        sql += vbCrLf & " FornitoriDebiti.Descrizione,"
        sql += vbCrLf & " FornitoriPagamenti.DataPagamento,"
        sql += vbCrLf & " FornitoriPagamenti.ImportoPagamento,"
        sql += vbCrLf & " (select max(datapagato) as Data from FornitoriRatePagamenti where FornitoriPagamenti.IDdebito = FornitoriRatePagamenti.Iddebito) as DataPagato,"
        sql += vbCrLf & " (select sum(ImportoPagato) as ImportoPagato from FornitoriRatePagamenti where FornitoriPagamenti.ID = FornitoriRatePagamenti.IdRata) as ImportoPagato,"
        ' The two added columns push the ids to index 11 and after, where the hiding loop below
        ' covers them.
        If Check1.CheckState = System.Windows.Forms.CheckState.Unchecked Then
            sql += vbCrLf & " progetti.TitoloBreve,"
            sql += vbCrLf & " E.Città,"
        End If
        sql += vbCrLf & " FornitoriPagamenti.ID , "
        sql += vbCrLf & " FornitoriPagamenti.IdDebito,"
        sql += vbCrLf & " FornitoriPagamenti.idFornitore"
        sql += vbCrLf & " From FornitoriDebiti"
        sql += vbCrLf & " Inner Join"
        sql += vbCrLf & " FornitoriPagamenti ON FornitoriDebiti.IdDebito = FornitoriPagamenti.IdDebito"
        sql += vbCrLf & " Inner Join"
        sql += vbCrLf & " contatti ON FornitoriPagamenti.IdFornitore = contatti.IdContatto"
        sql += vbCrLf & " Inner Join"
        sql += vbCrLf & " partitadoppia ON FornitoriPagamenti.idTransazione = partitadoppia.IDTransazione"
        If Check1.CheckState = System.Windows.Forms.CheckState.Unchecked Then
            sql += vbCrLf & " Left Join progetti ON partitadoppia.IdProgetto = progetti.ID"
            sql += vbCrLf & " Left Join ElencoSedi AS E ON partitadoppia.IdSedeCompetenza = E.IdSede"
        End If
        ' Same unpaid rule as Ridimensiona: payments summing to something other than the amount,
        ' or no payments at all.
        sql += vbCrLf & " where (not "
        sql += vbCrLf & " FornitoriPagamenti.ImportoPagamento= (select sum(ImportoPagato) as ImportoPagato from FornitoriRatePagamenti where FornitoriPagamenti.ID = FornitoriRatePagamenti.Idrata)"
        sql += vbCrLf & " or "
        sql += vbCrLf & " not exists"
        sql += vbCrLf & " (select idrata from FornitoriRatePagamenti where FornitoriPagamenti.ID = FornitoriRatePagamenti.idrata))"
        If Not IsNt(DataScadenza.Text) Then
            sql += vbCrLf & " and FornitoriPagamenti.DataPagamento <" & MinoreStringaData(CDate(DataScadenza.Text))
        End If
        sql += vbCrLf & " Order By"
        sql += vbCrLf & " contatti.NomeSocietà,"
        sql += vbCrLf & " FornitoriPagamenti.DataPagamento"
        If Check1.CheckState = System.Windows.Forms.CheckState.Unchecked Then
            sql += vbCrLf & " , titolobreve"
            sql += vbCrLf & " , E.città"
        End If

        Call Apri_Cs()
        Elenco = New DataTable
        Command01 = cs.CreateCommand
        Command01.CommandText = sql
        StringaExportDataGrid1 = Command01.CommandText
        Elenco.Clear()
        Elenco.Load(Command01.ExecuteReader())
        Command01.Dispose()
        DataGrid1.InitializeLifetimeService()
        Dim BS As New BindingSource(Elenco, Nothing)
        DataGrid1.ReadOnly = False
        DataGrid1.DataSource = BS
        If Not DataGrid1.DataSource Is Nothing Then
            For Each c As DataGridViewColumn In DataGrid1.Columns
                c.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(c.HeaderCell)
                c.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2!, GraphicsUnit.Pixel)
            Next
        End If
        DataGrid1.RowTemplate.Height = 19
        cs.Close()
        DataGrid1.ReadOnly = True


        On Error Resume Next

        On Error Resume Next
        For i = DataGrid1.Columns.Count - 1 To DataGrid1.Columns.Count - 1
            DataGrid1.Columns.Item(i).Visible = False
        Next
        For i = 0 To DataGrid1.Columns.Count - 1
            DataGrid1.Columns.Item(i).ReadOnly = True
        Next

        DataGrid1.Columns.Item(2).HeaderText = "Debito"

        DataGrid1.Columns.Item(0).Width = 350
        DataGrid1.Columns.Item(1).Width = 50
        DataGrid1.Columns.Item(2).Width = 100
        DataGrid1.Columns.Item(2).HeaderText = "Emissione"
        DataGrid1.Columns.Item(3).Width = 100
        DataGrid1.Columns.Item(3).HeaderText = "N.Fattura"
        DataGrid1.Columns.Item(4).Width = 250
        DataGrid1.Columns.Item(5).HeaderText = "Scad."
        DataGrid1.Columns.Item(5).Width = 100
        DataGrid1.Columns.Item(6).HeaderText = "Rata"
        DataGrid1.Columns.Item(6).Width = 120
        DataGrid1.Columns.Item(6).HeaderText = "Rate"
        DataGrid1.Columns.Item(7).HeaderText = "Ultimo Pag."
        DataGrid1.Columns.Item(7).Width = 100
        DataGrid1.Columns.Item(8).Width = 120
        DataGrid1.Columns.Item(8).HeaderText = "Acconti"
        ' With Check1 checked, columns 9 and 10 are ids and are hidden. Otherwise column 9 is the
        ' project title.
        If Check1.CheckState = System.Windows.Forms.CheckState.Checked Then
            DataGrid1.Columns.Item(9).Visible = False
            DataGrid1.Columns.Item(10).Visible = False
        Else
            DataGrid1.Columns.Item(9).Width = 250
            DataGrid1.Columns.Item(9).HeaderText = "Progetto competenza"
        End If
        For i = 11 To DataGrid1.Columns.Count - 1
            DataGrid1.Columns.Item(i).Visible = False
        Next
        For i = 0 To DataGrid1.Columns.Count - 1
            DataGrid1.Columns.Item(i).ReadOnly = True
        Next


        DataGrid1.Columns.Item(6).DefaultCellStyle.Format = "#,##0.00"
        DataGrid1.Columns.Item(6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        DataGrid1.Columns.Item(8).DefaultCellStyle.Format = "#,##0.00"
        DataGrid1.Columns.Item(8).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        On Error Resume Next
        DataGrid1.Rows(0).Selected = False

        If Not IsNt(PosDgv1) Then
            DataGrid1.FirstDisplayedScrollingRowIndex = PosStart1
            DataGrid1.Rows(DataGrid1.FirstDisplayedScrollingRowIndex).Selected = False
            DataGrid1.Rows(0).Selected = False
            DataGrid1.Rows(PosDgv1).Selected = True
        End If

        ' Same per-supplier totals of ticked rows as in Ridimensiona.
        sql = "SELECT     TOP (100) PERCENT"
        sql += vbCrLf & " contatti.NomeSocietà,"
        If Check1.CheckState = System.Windows.Forms.CheckState.Unchecked Then
            sql += vbCrLf & " progetti.TitoloBreve as progetto,"
            sql += vbCrLf & " E.città, "
        End If
        sql += vbCrLf & " sum(FornitoriPagamenti.ImportoPagamento) as Pagamento"

        sql += vbCrLf & " From FornitoriPagamenti "
        sql += vbCrLf & " Inner Join"
        sql += vbCrLf & " contatti ON FornitoriPagamenti.IdFornitore = contatti.IdContatto"
        If Check1.CheckState = System.Windows.Forms.CheckState.Unchecked Then
            sql += vbCrLf & " Inner Join"
            sql += vbCrLf & " partitadoppia ON FornitoriPagamenti.idTransazione = partitadoppia.IDTransazione"
            sql += vbCrLf & " Left Join progetti ON partitadoppia.IdProgetto = progetti.ID"
            sql += vbCrLf & " Left Join ElencoSedi AS E ON partitadoppia.IdSedeCompetenza = E.IdSede"
        End If
        sql += vbCrLf & " where not "
        sql += vbCrLf & " FornitoriPagamenti.seleziona = 0"

        sql += vbCrLf & " group By"
        sql += vbCrLf & " contatti.NomeSocietà"
        If Check1.CheckState = System.Windows.Forms.CheckState.Unchecked Then
            sql += vbCrLf & ", Titolobreve"
            sql += vbCrLf & ", E.città"
        End If
        sql += vbCrLf & " Order By"
        sql += vbCrLf & " contatti.NomeSocietà"
        If Check1.CheckState = System.Windows.Forms.CheckState.Unchecked Then
            sql += vbCrLf & ", Titolobreve"
            sql += vbCrLf & ", E.città"
        End If
        Call Apri_Cs()
        Pagamenti = New DataTable
        Command02 = cs.CreateCommand
        Command02.CommandText = sql
        StringaExportDataGrid2 = Command02.CommandText
        Pagamenti.Clear()
        Pagamenti.Load(Command02.ExecuteReader())
        Command02.Dispose()
        DataGrid2.InitializeLifetimeService()
        Dim BS1 As New BindingSource(Pagamenti, Nothing)
        DataGrid2.ReadOnly = False
        DataGrid2.DataSource = BS1
        If Not DataGrid2.DataSource Is Nothing Then
            For Each c As DataGridViewColumn In DataGrid2.Columns
                c.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(c.HeaderCell)
                c.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2!, GraphicsUnit.Pixel)
            Next
        End If
        DataGrid2.RowTemplate.Height = 19
        cs.Close()
        DataGrid2.ReadOnly = True


        On Error Resume Next
        For i = 0 To DataGrid2.Columns.Count - 1
            DataGrid2.Columns.Item(i).ReadOnly = True
        Next
        DataGrid2.Columns.Item(0).Width = 250
        If Not Check1.CheckState = System.Windows.Forms.CheckState.Checked Then
            DataGrid2.Columns.Item(1).Width = 250
            DataGrid2.Columns.Item(2).Width = 120
            DataGrid2.Columns.Item(3).Width = 100
            DataGrid2.Columns.Item(3).DefaultCellStyle.Format = "#,##0.00"
            DataGrid2.Columns.Item(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        Else
            DataGrid2.Columns.Item(1).Width = 120
            DataGrid2.Columns.Item(1).DefaultCellStyle.Format = "#,##0.00"
            DataGrid2.Columns.Item(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        End If

    End Sub
    ''' <summary>
    ''' Writes the journal for the ticked instalments. Rows are read ordered by supplier, and a
    ''' change of supplier closes the running group with a bank line from Aggiorna_pn. The final
    ''' group is closed after the loop.
    ''' </summary>
    Private Sub Registra_PrimaNota()
        Dim C_Contatto, C_Progetto, Importo As Double
        C_Progetto = 0
        C_Contatto = 0
        Importo = 0
        ' rrcd25 is opened on the payments table only to append one record per posted instalment.
        TblInput = "select * from fornitoriratepagamenti "
        rrcd25.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)


        sql = "SELECT     TOP (100) PERCENT"
        sql += vbCrLf & " contatti.NomeSocietà,"
        sql += vbCrLf & " FornitoriPagamenti.Seleziona,"
        sql += vbCrLf & " FornitoriDebiti.DataEmissione,"
        sql += vbCrLf & " FornitoriDebiti.NumeroFattura,"
        sql += vbCrLf & " FornitoriDebiti.Descrizione,"
        sql += vbCrLf & " FornitoriPagamenti.DataPagamento,"
        sql += vbCrLf & " FornitoriPagamenti.ImportoPagamento,"
        sql += vbCrLf & " (select max(datapagato) as Data from FornitoriRatePagamenti where FornitoriPagamenti.IDdebito = FornitoriRatePagamenti.Iddebito) as DataPagato,"
        sql += vbCrLf & " (select sum(ImportoPagato) as ImportoPagato from FornitoriRatePagamenti where FornitoriPagamenti.ID = FornitoriRatePagamenti.IdRata) as ImportoPagato,"
        If Check1.CheckState = System.Windows.Forms.CheckState.Unchecked Then
            sql += vbCrLf & " progetti.TitoloBreve,"
            sql += vbCrLf & " E.Città,"
        End If
        sql += vbCrLf & " FornitoriPagamenti.ID , "
        sql += vbCrLf & " FornitoriPagamenti.IdDebito,"
        sql += vbCrLf & " FornitoriPagamenti.idFornitore"
        sql += vbCrLf & " From FornitoriDebiti"
        sql += vbCrLf & " Inner Join"
        sql += vbCrLf & " FornitoriPagamenti ON FornitoriDebiti.IdDebito = FornitoriPagamenti.IdDebito"
        sql += vbCrLf & " Inner Join"
        sql += vbCrLf & " contatti ON FornitoriPagamenti.IdFornitore = contatti.IdContatto"
        sql += vbCrLf & " Inner Join"
        sql += vbCrLf & " partitadoppia ON FornitoriPagamenti.idTransazione = partitadoppia.IDTransazione"
        If Check1.CheckState = System.Windows.Forms.CheckState.Unchecked Then
            sql += vbCrLf & " Left Join progetti ON partitadoppia.IdProgetto = progetti.ID"
            sql += vbCrLf & " Left Join ElencoSedi AS E ON partitadoppia.IdSedeCompetenza = E.IdSede"
        End If
        sql += vbCrLf & " where (not "
        sql += vbCrLf & " FornitoriPagamenti.ImportoPagamento= (select sum(ImportoPagato) as ImportoPagato from FornitoriRatePagamenti where FornitoriPagamenti.ID = FornitoriRatePagamenti.Idrata)"
        sql += vbCrLf & " or "
        sql += vbCrLf & " not exists"
        sql += vbCrLf & " (select idrata from FornitoriRatePagamenti where FornitoriPagamenti.ID = FornitoriRatePagamenti.idrata))"

        If Not IsNt(DataScadenza.Text) Then
            sql += vbCrLf & " and FornitoriPagamenti.DataPagamento <" & MinoreStringaData(CDate(DataScadenza.Text))
        End If
        If Not IsNt(Nome.Text) Then
            sql = sql & vbCrLf & " and contatti.nomesocietà like '%" & Replace(Nome.Text, "'", "''") & "%'"
        End If

        ' Only ticked rows are taken, on top of the same unpaid, cutoff and Nome conditions the
        ' list uses.
        sql += vbCrLf & " and FornitoriPagamenti.Seleziona = 1 "

        ' Sorting by supplier name keeps a supplier's instalments together, which the change test
        ' on idFornitore below needs to give each group one journal number.
        sql += vbCrLf & " Order By"
        sql += vbCrLf & " contatti.NomeSocietà,"
        sql += vbCrLf & " FornitoriPagamenti.DataPagamento"
        If Check1.CheckState = System.Windows.Forms.CheckState.Unchecked Then
            sql += vbCrLf & " , titolobreve"
            sql += vbCrLf & " , E.città"
        End If
        rrcd5.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        ' No transaction has id 0, so this opens an empty updatable recordset used only for
        ' AddNew.
        Tbloutput1 = "select * from partitadoppia where idtransazione =0"
        rrcd4.Open(Tbloutput1, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not IsNt(rrcd5.EOF) Then

            rrcd5.MoveLast()
            ' P is the progress step per record. Example: Maximum 100 and 4 records give 25.
            P = ProgressBar1.Maximum / rrcd5.RecordCount
            PP = 0
            DataGrid1.Rows(0).Selected = True
        End If
        On Error GoTo ErrorHandler
        Do Until rrcd5.EOF

            ' C_Contatto starts at 0, so the first record opens the first group without writing a
            ' bank line.
            If C_Contatto = 0 Then



                C_Contatto = rrcd5.Fields("idFornitore").Value
                ' A new journal number is drawn for the group and shown to the user with the
                ' supplier name.
                Call AggiornaProgressivoPrimaNotaserie(iii)
                MsgBox(S_I_Nome & rrcd5.Fields("nomesocietà").Value & vbCrLf & S_InfoRcdNr & iii)
                Importo = 0

            End If
            ' On a change of supplier, the previous group's bank line is written while iii and
            ' Importo still belong to that group. Then the new group is opened. Example: supplier
            ' A with 300 and 200 gives two lines and a bank line of 500 under A's number before B
            ' starts.
            If Not C_Contatto = rrcd5.Fields("idFornitore").Value Then
                Call Aggiorna_pn(Importo, C_Progetto, C_Contatto)
                C_Contatto = rrcd5.Fields("idFornitore").Value
                Call AggiornaProgressivoPrimaNotaserie(iii)
                MsgBox(S_I_Nome & rrcd5.Fields("nomesocietà").Value & vbCrLf & S_InfoRcdNr & iii)
                Importo = 0

            End If
            ' The supplier line puts the instalment amount on the deposit side, and Importo
            ' collects it for the group's bank line.
            rrcd4.AddNew()
            rrcd4.Fields("idContatto").Value = C_Contatto
            rrcd4.Fields("idconto").Value = 0
            ' The supplier line goes on the group of the supplier's contact type, as its invoice did.
            rrcd4.Fields("IdGruppo").Value = IdGruppoRiLeggi(C_Contatto)
            rrcd4.Fields("idprogetto").Value = 10000001
            rrcd4.Fields("idsedeamm").Value = Id_sedeglobale
            rrcd4.Fields("dataTransazione").Value = Iddata.Text
            rrcd4.Fields("idsede").Value = Id_sedeglobale
            rrcd4.Fields("idsedecompetenza").Value = Id_sedeglobale
            rrcd4.Fields("numerotransazione").Value = iii
            rrcd4.Fields("Description").Value = "Pagamento " & Strings.Left(rrcd5.Fields("descrizione").Value, 50)
            rrcd4.Fields("Ref_Nr").Value = Ref_Nr.Text
            rrcd4.Fields("importodepositi").Value = 0
            rrcd4.Fields("importoprelievi").Value = 0
            rrcd4.Fields("europrelievi").Value = 0
            rrcd4.Fields("eurodepositi").Value = rrcd5.Fields("ImportoPagamento").Value
            Importo = Importo + rrcd5.Fields("ImportoPagamento").Value
            rrcd4.Fields("DataReport").Value = Data_report.Text
            rrcd4.Fields("IdValuta").Value = 1001
            ' A negative amount moves to the other side as a positive one. Example: eurodepositi
            ' -50 becomes europrelievi 50 and eurodepositi 0. The four checks cover both sides in
            ' euro and in local amount.
            If rrcd4.Fields("europrelievi").Value < 0 Then
                rrcd4.Fields("eurodepositi").Value = rrcd4.Fields("europrelievi").Value * -1
                rrcd4.Fields("europrelievi").Value = 0
            End If
            If rrcd4.Fields("eurodepositi").Value < 0 Then
                rrcd4.Fields("europrelievi").Value = rrcd4.Fields("eurodepositi").Value * -1
                rrcd4.Fields("eurodepositi").Value = 0
            End If
            If rrcd4.Fields("importoprelievi").Value < 0 Then
                rrcd4.Fields("importodepositi").Value = rrcd4.Fields("importoprelievi").Value * -1
                rrcd4.Fields("importoprelievi").Value = 0
            End If
            If rrcd4.Fields("importodepositi").Value < 0 Then
                rrcd4.Fields("importoprelievi").Value = rrcd4.Fields("importodepositi").Value * -1
                rrcd4.Fields("importodepositi").Value = 0
            End If
            rrcd4.Fields("Spunta").Value = 0
            rrcd4.Fields("Correzione").Value = 0
            rrcd4.Fields("definito").Value = 0
            On Error Resume Next
            rrcd4.Fields("DValuta").Value = 0
            rrcd4.Fields("AValuta").Value = 0
            ' For IdValuta 1001 the local amounts copy the euro ones. DValuta and AValuta always
            ' end at 0 because they are multiplied by 0.
            If rrcd4.Fields("IdValuta").Value = 1001 Then
                rrcd4.Fields("importodepositi").Value = rrcd4.Fields("eurodepositi").Value
                rrcd4.Fields("importoprelievi").Value = rrcd4.Fields("europrelievi").Value
            End If
            rrcd4.Fields("DValuta").Value = rrcd4.Fields("importodepositi").Value * 0
            rrcd4.Fields("AValuta").Value = rrcd4.Fields("importoprelievi").Value * 0
            ' The first Update stores the row so that IdNum can be read back and used to build
            ' idtransazione.
            rrcd4.Update()
            ' IdTransazione as the other journal writers give it (IdNum * 1000 + branch).
            rrcd4.Fields("idtransazione").Value = rrcd4.Fields("IdNum").Value * 1000 + Id_sedeglobale
            ' The payment record is linked to the journal line through idtransazione, and the
            ' second Update stores that id on the line.
            rrcd25.AddNew()
            rrcd25.Fields("idtransazione").Value = rrcd4.Fields("idtransazione").Value
            rrcd4.Update()
            rrcd25.Fields("DataPagato").Value = Iddata.Text
            rrcd25.Fields("IdBanca").Value = 0
            ' IdRata links the payment to the instalment. ImportoPagato is the whole instalment
            ' amount, so the instalment's payments reach its amount and it leaves the unpaid list.
            rrcd25.Fields("IdRata").Value = rrcd5.Fields("id").Value
            rrcd25.Fields("idDebito").Value = rrcd5.Fields("idDebito").Value
            rrcd25.Fields("idFornitore").Value = C_Contatto
            rrcd25.Fields("ImportoPagato").Value = rrcd5.Fields("ImportoPagamento").Value
            rrcd25.Update()
            PP = PP + P
            ' When the running value passes Maximum, it wraps back to one step.
            If PP > ProgressBar1.Maximum Then PP = P
            ProgressBar1.Value = PP

            rrcd5.MoveNext()
        Loop
        ' The last supplier's group has no following change of supplier, so its bank line is
        ' written here.
        If Not IsNt(Importo) Then Aggiorna_pn(Importo, C_Progetto, C_Contatto)
        ' Rows still without idtransazione, such as the bank lines from Aggiorna_pn, get IdNum *
        ' 1000 + branch here.
        EseguiSqlComm("UPDATE partitadoppia set IdTransazione = IdNum *1000 + " & Id_sedeglobale & " where idtransazione is null")
        Close_rrcd()
        Exit Sub
' A failing statement inside the loop is skipped and the loop goes on with the next statement.
ErrorHandler:
        Resume Next

    End Sub
    ''' <summary>
    ''' Writes the bank side of one supplier's payment. This is a single withdrawal line of Importo
    ''' on the group C_IdConto with idContatto 0 and the same numerotransazione iii as the supplier
    ''' lines. Its description is "Saldo fatture " plus the supplier name, cut to 60 characters.
    ''' </summary>
    Private Sub Aggiorna_pn(ByRef Importo As Double, ByRef C_Progetto As Double, ByRef C_Contatto As Double)
        On Error Resume Next
        ' IsNt decides on the total before any line is added.
        If IsNt(Importo) Then Exit Sub
        rrcd4.AddNew()
        rrcd4.Fields("idprogetto").Value = 10000001
        rrcd4.Fields("idsedeamm").Value = Id_sedeglobale
        rrcd4.Fields("dataTransazione").Value = Iddata.Text
        rrcd4.Fields("Ref_Nr").Value = Ref_Nr.Text
        rrcd4.Fields("importodepositi").Value = 0
        rrcd4.Fields("importoprelievi").Value = 0
        rrcd4.Fields("eurodepositi").Value = 0
        ' The group total goes on the withdrawal side, opposite the supplier lines' deposits.
        rrcd4.Fields("europrelievi").Value = Importo
        rrcd4.Fields("IdValuta").Value = 1001
        rrcd4.Fields("idContatto").Value = 0
        ' The bank combo gives a GruppiCoge group, so the line goes on that group with no account.
        rrcd4.Fields("idconto").Value = 0
        rrcd4.Fields("IdGruppo").Value = C_IdConto
        rrcd4.Fields("DataReport").Value = Data_report.Text
        ApriSql.Stringa = "Saldo fatture "
        ' The supplier name is read from contatti by CaricaValore and appended to the fixed prefix
        ' before the cut to 60 characters.
        ApriSql.Stringa = ApriSql.Stringa & CaricaValore("contatti", "NomeSocietà ", "idcontatto", C_Contatto)
        rrcd4.Fields("Description").Value = Strings.Left(ApriSql.Stringa, 60)
        rrcd4.Fields("idsede").Value = Id_sedeglobale
        rrcd4.Fields("idsedecompetenza").Value = Id_sedeglobale
        rrcd4.Fields("numerotransazione").Value = iii
        ' A negative total moves to the deposit side. Example: Importo -80 gives eurodepositi 80
        ' and europrelievi 0.
        If rrcd4.Fields("europrelievi").Value < 0 Then
            rrcd4.Fields("eurodepositi").Value = rrcd4.Fields("europrelievi").Value * -1
            rrcd4.Fields("europrelievi").Value = 0
        End If
        If rrcd4.Fields("eurodepositi").Value < 0 Then
            rrcd4.Fields("europrelievi").Value = rrcd4.Fields("eurodepositi").Value * -1
            rrcd4.Fields("eurodepositi").Value = 0
        End If
        If rrcd4.Fields("importoprelievi").Value < 0 Then
            rrcd4.Fields("importodepositi").Value = rrcd4.Fields("importoprelievi").Value * -1
            rrcd4.Fields("importoprelievi").Value = 0
        End If
        If rrcd4.Fields("importodepositi").Value < 0 Then
            rrcd4.Fields("importoprelievi").Value = rrcd4.Fields("importodepositi").Value * -1
            rrcd4.Fields("importodepositi").Value = 0
        End If
        rrcd4.Fields("Spunta").Value = 0
        rrcd4.Fields("Correzione").Value = 0
        rrcd4.Fields("definito").Value = 0
        On Error Resume Next
        rrcd4.Fields("DValuta").Value = 0
        rrcd4.Fields("AValuta").Value = 0
        ' For IdValuta 1001 the local amounts copy the euro ones, and the value fields are
        ' multiplied down to 0.
        If rrcd4.Fields("IdValuta").Value = 1001 Then
            rrcd4.Fields("importodepositi").Value = rrcd4.Fields("eurodepositi").Value
            rrcd4.Fields("importoprelievi").Value = rrcd4.Fields("europrelievi").Value
        End If
        rrcd4.Fields("DValuta").Value = rrcd4.Fields("importodepositi").Value * 0
        rrcd4.Fields("AValuta").Value = rrcd4.Fields("importoprelievi").Value * 0
        ' idtransazione is not set here. Registra_PrimaNota fills it with its closing UPDATE.
        rrcd4.Update()

    End Sub

    Private Sub ScadenziariRegistrazionePagamenti_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        On Error Resume Next
        ' Recordsets are closed before Back_Form runs.
        Call Close_rrcd()
        Back_Form()


    End Sub
    Private Sub DataScadenza_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataScadenza.Enter
        With DataScadenza
            ' Selecting the whole text lets a new date replace the old one.
            .Select(0, Len(.Text))
        End With
    End Sub

    ''' <summary>
    ''' On Enter or Tab a valid cutoff date is normalised, checked with ControllaDate and applied by
    ''' reloading the list, and then focus moves to the payment date.
    ''' </summary>
    Private Sub DataScadenza_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles DataScadenza.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Or KeyAscii = 9 Then
            Dim PD As String = DataScadenza.Text
            Dim Result As Boolean
            Call Formatta_data(PD, Result)
            If Not Result Then
                DataScadenza.SelectionStart = 0
                DataScadenza.SelectionLength = Len(DataScadenza.Text)
                DataScadenza.Focus()
            Else
                DataScadenza.Text = PD
                ' A date refused by ControllaDate keeps focus here with the text selected, and no
                ' reload happens.
                If Not ControllaDate(CDate(DataScadenza.Text)) Then
                    MsgBox(S_WrongDate, MsgBoxStyle.Critical)
                    DataScadenza.Focus()
                    DataScadenza.SelectionStart = 0
                    DataScadenza.SelectionLength = Len(DataScadenza.Text)
                    Exit Sub
                End If
                Call Ridimensiona()
                Iddata.Focus()
            End If
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub


    Private Sub Iddata_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Iddata.Enter
        If IsNt(Iddata.Text) Then
            ' An empty payment date defaults to today on entry.
            Iddata.Text = Today
        End If
        With Iddata
            .Select(0, Len(.Text))
        End With
    End Sub
    ''' <summary>
    ''' On Enter or Tab the payment date is normalised and checked with ControllaDate before focus
    ''' moves on to the report date.
    ''' </summary>
    Private Sub Iddata_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Iddata.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Or KeyAscii = 9 Then
            Dim PD As String = Iddata.Text
            Dim Result As Boolean
            Call Formatta_data(PD, Result)
            If Not Result Then
                Iddata.SelectionStart = 0
                Iddata.SelectionLength = Len(Iddata.Text)
                Iddata.Focus()
            Else
                Iddata.Text = PD
                If Not ControllaDate(CDate(Iddata.Text)) Then
                    MsgBox(S_WrongDate, MsgBoxStyle.Critical)
                    Iddata.Focus()
                    Iddata.SelectionStart = 0
                    Iddata.SelectionLength = Len(Iddata.Text)
                    Exit Sub
                End If
                ' The report date copies the payment date only when it is still empty, so a report
                ' date already typed is kept.
                If IsNt(Data_report.Text) Then
                    Data_report.Text = Iddata.Text
                End If
                Data_report.Focus()
            End If
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub ImportoPagamento_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ImportoPagamento.Enter
        On Error Resume Next
        With ImportoPagamento
        End With
        With ImportoPagamento
            ' The amount is selected on entry so that typing replaces the suggested open amount.
            .Select(0, Len(.Text))
        End With
    End Sub
    ''' <summary>
    ''' Saves the amount typed for the double-clicked instalment. A different amount splits the
    ''' instalment, and then the row is ticked and the grids reload.
    ''' </summary>
    Private Sub ImportoPagamento_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles ImportoPagamento.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Or KeyAscii = 9 Then
            ' Text that is not numeric, such as the Digita Importo placeholder, is ignored and
            ' nothing is written.
            If Not IsNumeric(ImportoPagamento.Text) Then Exit Sub
            On Error Resume Next
            ImportoConVirgola = ImportoPagamento.Text
            Call ControllaVirgola(ImportoConVirgola)

            ' The box is reformatted to two decimals, which is the form the comparison with
            ' ImportoRata below relies on.
            ImportoPagamento.Text = FormatNumber(ImportoConVirgola, 2)
            If Not IsNt(N_riga) Then


                With rrcd1

                    ' The typed amount replaces the instalment's ImportoPagamento before any split
                    ' is made.
                    .Open(" SELECT * FROM fornitoripagamenti   where id = " & N_riga, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
                    If Not .EOF Then
                        .MoveFirst()
                        If Not IsNt(ImportoPagamento.Text) Then

                            .Fields("ImportoPagamento").Value = ImportoPagamento.Text
                        Else
                            .Fields("Seleziona").Value = 0
                        End If
                        .Update()
                    End If
                    .Close()
                End With
                ' A typed amount that differs from the instalment splits it. A new unticked
                ' instalment is added for the difference, with the same RataNr and NrRate one
                ' higher. Example: ImportoRata 1,000.00 and 600 typed leave this row at 600 and
                ' add a row of 400. The payments already made move to the new row, so this row
                ' holds only the amount typed to pay: with 400 paid of 1,000, the row of 400 is
                ' settled by them and the row of 600 closes once posted.
                If Not IsNt(ImportoRata.Text) And Not IsNt(ImportoPagamento.Text) And Not ImportoPagamento.Text = ImportoRata.Text Then
                    sql = "select * from  fornitoripagamenti   where id=" & N_riga
                    With rrcd0
                        sql = "select * from  fornitoripagamenti   where id=" & N_riga
                        .Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                        rrcd1.Open("fornitoripagamenti", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                        If Not .EOF Then
                            rrcd1.AddNew()
                            rrcd1.Fields("ImportoPagamento").Value = ImportoRata.Text + 0 - (ImportoPagamento.Text + 0)
                            rrcd1.Fields("idDebito").Value = .Fields("idDebito").Value
                            rrcd1.Fields("idFornitore").Value = .Fields("idFornitore").Value
                            rrcd1.Fields("NrRate").Value = .Fields("NrRate").Value + 1
                            rrcd1.Fields("RataNr").Value = .Fields("RataNr").Value
                            rrcd1.Fields("iddata").Value = .Fields("iddata").Value
                            rrcd1.Fields("DataPagamento").Value = .Fields("DataPagamento").Value
                            rrcd1.Fields("Note").Value = .Fields("Note").Value
                            rrcd1.Fields("IDPagamento").Value = .Fields("IDPagamento").Value
                            rrcd1.Fields("IdBanca").Value = .Fields("IdBanca").Value
                            ' Paid flags, payment date and paid amount are copied to the new row
                            ' along with the rest of the instalment data.
                            rrcd1.Fields("pagato").Value = .Fields("pagato").Value
                            rrcd1.Fields("DataPagato").Value = .Fields("DataPagato").Value
                            rrcd1.Fields("ImportoPagato").Value = .Fields("ImportoPagato").Value
                            rrcd1.Fields("idtransazione").Value = .Fields("idtransazione").Value
                            rrcd1.Fields("idsede").Value = .Fields("idsede").Value
                            rrcd1.Fields("NumeroFattura").Value = .Fields("NumeroFattura").Value
                            rrcd1.Fields("Bloccata").Value = .Fields("Bloccata").Value
                            rrcd1.Fields("Riba").Value = 0
                            rrcd1.Fields("presentata").Value = 0
                            rrcd1.Fields("Seleziona").Value = 0
                            rrcd1.Update()
                            EseguiSqlParam("update fornitoriratepagamenti set idrata = @p0 where idrata = @p1", rrcd1.Fields("id").Value, N_riga)
                        End If
                        rrcd1.Close()
                        .Close()
                    End With
                End If
                ' The edited row is ticked. Then any row in the table with an amount below 1, such
                ' as 0.40, is unticked.
                If Not IsNt(ImportoPagamento.Text) Then
                    sql = "update fornitoripagamenti  set seleziona=1 where id=" & N_riga
                    EseguiSqlComm(sql)
                    sql = "update fornitoripagamenti  set seleziona=0 where importopagamento<1"
                    EseguiSqlComm(sql)
                End If
                Call Close_rrcd()
                ' Clearing the box and ImportoRata after the write means the next amount needs a
                ' new double-click.
                ImportoPagamento.Text = "Digita Importo"

                ImportoRata.Text = 0
            End If
            On Error Resume Next
            If IsNt(DataGrid1.Rows.Count) Then Exit Sub
            On Error Resume Next
            PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
            PosDgv1 = 0
            PosDgv1 = DataGrid1.CurrentRow.Index
            Call Ridimensiona()
            ' N_riga goes back to 0 only after the reload, so the refresh keeps its saved
            ' position.
            N_riga = 0
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub


    ''' <summary>
    ''' Copies DataGrid1 into a workbook through the clipboard. The sheet is then autosized and
    ''' saved under the form's name.
    ''' </summary>
    Private Sub EsportaInExcel()
        If DataGrid1 Is Nothing Then Exit Sub
        Dim NomeFileExcelDaCreare As String
        Dim Nome_Foglio As String
        ' The workbook is ExpForm.xlsx in the temporary folder, prepared by GetExcel, and the
        ' paste goes to the sheet of the same name.
        NomeFileExcelDaCreare = NomeFolderTemp & "\ExpForm.xlsx"
        Call GetExcel(NomeFileExcelDaCreare)
        MyXl.Application.Visible = True
        Nome_Foglio = "ExpForm"
        Call FocusSheet(Nome_Foglio)
        ' Selecting all rows and putting them on the clipboard replaces whatever the user had
        ' copied.
        DataGrid1.SelectAll()
        Dim contenuto As DataObject = DataGrid1.GetClipboardContent()
        ' An empty grid yields no clipboard content, and the export stops before pasting.
        If contenuto Is Nothing Then Exit Sub
        System.Windows.Forms.Clipboard.SetDataObject(contenuto)
        xlSheet.Range("A1").Activate()
        xlSheet.Paste()
        xlSheet.Cells.Select()
        xlSheet.Cells.RowHeight = 14.4
        xlSheet.Cells.EntireColumn.AutoFit()
        xlSheet.Cells.EntireRow.AutoFit()
        xlSheet.Columns("A:A").Select()
        ' Column A is deleted and the rest shifted left, so the pasted columns start at A.
        MyXl.Selection.Delete(Shift:=Excel.XlDirection.xlToLeft)
        Dim NFileXls1 As String = Me.Name
        Call SalvaXls(NFileXls1)
    End Sub
    ''' <summary>
    ''' Enter in the name box offers to clear every tick in the table. The list is reloaded with the
    ''' name filter whatever the answer.
    ''' </summary>
    Private Sub Nome_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Nome.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            If MsgBox(S_AskClear, vbCritical + vbYesNo) = vbYes Then
                sql = "update fornitoripagamenti    set seleziona = 0"
                EseguiSqlComm(sql)
            End If
            Call Ridimensiona()

        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub DataGrid2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DataGrid2.Click

        ' Clicking DataGrid2 only saves its position, which the end of Ridimensiona restores.
        If IsNt(DataGrid2.Rows.Count) Then Exit Sub
        On Error Resume Next
        PosStart2 = DataGrid2.FirstDisplayedScrollingRowIndex
        PosDgv2 = DataGrid2.CurrentRow.Index

    End Sub
    Private Sub DataGrid2_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DataGrid2.KeyUp
        On Error Resume Next
        If DataGrid2 Is Nothing Then
            Exit Sub
        End If
        ' F12 here resets only the row height. DataGrid2 keeps its column filter.
        If eventArgs.KeyCode = Windows.Forms.Keys.F12 Then
            DataGrid2.RowTemplate.Height = 19
        Else
        End If


    End Sub
    Private StatusStrip1 As New System.Windows.Forms.StatusStrip
    Private FilterStatusLabel As New System.Windows.Forms.ToolStripStatusLabel
    Private WithEvents ShowAllLabel As New System.Windows.Forms.ToolStripStatusLabel("Show &All")

End Class
