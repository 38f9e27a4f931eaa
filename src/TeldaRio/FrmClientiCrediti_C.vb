' Lists the contacts of registry types 1, 6, 8, 12 and 13 in a grid, with their ledger balance,
' scheduled collections, collected instalments and outstanding balance, and sums an overall
' balance into saldoTotale. Ridimensiona builds one SQL text from the form's filter state
' (C_TipoAnagrafica, Id_Cliente, the DataFine cutoff and the three checkboxes), runs it and
' rebinds DataGrid3. The combo, checkbox, date and key handlers change that state and then call
' Ridimensiona. Grid clicks and combo picks set Id_Cliente, which the buttons copy into
' Id_Fornitore before opening other forms. Load fills both combos and resets both ids to 0 before
' the first refresh.
#Region "Imports"

Imports System.Data.SqlClient

#End Region
Partial Friend Class FrmClientiCrediti_C
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Overall balance: total ImportoDebito in ClientiCrediti minus total ImportoPagato in
    ''' ClientiRateIncassi, across all contacts and dates.
    ''' </summary>
    Dim C_Saldo As Decimal
    ''' <summary>
    ''' Type filter read by Ridimensiona. A DataCombo1 pick sets it, and Delete in DataCombo1 resets
    ''' it to 0.
    ''' </summary>
    Dim C_TipoAnagrafica As Double
    ''' <summary>
    ''' Created again from cs on each Ridimensiona call and disposed once the reader has loaded.
    ''' </summary>
    Dim Command03 As New SqlCommand
    ''' <summary>
    ''' Saved by DataGrid3_Click and restored at the end of Ridimensiona, so the scroll position and
    ''' selected row survive a reload.
    ''' </summary>
    Dim PosDgv3, PosStart3 As Integer
    ''' <summary>
    ''' Holds a copy of the last SQL text run by Ridimensiona.
    ''' </summary>
    Dim StringaExportDataGrid3 As String
    Dim P As Double
    Dim C_fornitore As Double
    Dim Id_Pagamento As Double
    Dim Id_Debito As Double
    Dim C_Pagamento As Double
    Dim PP As Double
    ''' <summary>
    ''' Output flag of Formatta_data in Datafine_KeyPress. False means the typed date was rejected.
    ''' </summary>
    Dim valida As Boolean

    Dim StatusStrip1 As New StatusStrip
    Dim FilterStatusLabel As New ToolStripStatusLabel
    Dim WithEvents ShowAllLabel As ToolStripStatusLabel = _
     New ToolStripStatusLabel("Show &All")

    ''' <summary>
    ''' Checking one of Check10, Check11 and Check12 clears the other two. Each box adds its own
    ''' HAVING clause in Ridimensiona, so two checked boxes would give a statement with two HAVING
    ''' keywords.
    ''' </summary>
    Private Sub Check10_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Check10.Click


        With Check10
            Select Case .CheckState
                Case System.Windows.Forms.CheckState.Checked
                    Check12.CheckState = System.Windows.Forms.CheckState.Unchecked
                    Check11.CheckState = System.Windows.Forms.CheckState.Unchecked
            End Select
        End With
        ' Runs on both check and uncheck, so clearing a box also drops its condition at once.
        Ridimensiona()

    End Sub

    Private Sub Check11_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Check11.Click

        With Check11
            Select Case .CheckState
                Case System.Windows.Forms.CheckState.Checked
                    Check12.CheckState = System.Windows.Forms.CheckState.Unchecked
                    Check10.CheckState = System.Windows.Forms.CheckState.Unchecked
            End Select
        End With
        Ridimensiona()

    End Sub

    Private Sub Check12_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Check12.Click

        With Check12
            Select Case .CheckState
                Case System.Windows.Forms.CheckState.Checked
                    Check11.CheckState = System.Windows.Forms.CheckState.Unchecked
                    Check10.CheckState = System.Windows.Forms.CheckState.Unchecked
            End Select
        End With
        Ridimensiona()

    End Sub

    ''' <summary>
    ''' Copies the selected contact into Id_Fornitore before the forms load. Hide, unlike Close,
    ''' does not raise FormClosed, so Back_Form is not called here.
    ''' </summary>
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        'Correzione
        If IsNt(Id_Cliente) Then Exit Sub
        Id_Fornitore = Id_Cliente
        LoadForm("Partitario", False)
        LoadForm("frmClientiCrediti", True)
        Me.Hide()

    End Sub
    ''' <summary>
    ''' With no contact selected, the handler does nothing.
    ''' </summary>
    Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
        'Visualizza
        If IsNt(Id_Cliente) Then Exit Sub
        Id_Fornitore = Id_Cliente
        LoadForm("ClientiScadenziarioVisualizza", True)
        Me.Hide()
    End Sub
    ''' <summary>
    ''' Same hand-off as Command1; only the second form loaded differs.
    ''' </summary>
    Private Sub Command3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Click
        'Pagamenti
        If IsNt(Id_Cliente) Then Exit Sub
        Id_Fornitore = Id_Cliente
        LoadForm("Partitario", False)
        LoadForm("frmClientiCreditiRate", True)
        Me.Hide()
    End Sub
    Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
        Close()
    End Sub

    ''' <summary>
    ''' After a confirm box that defaults to No, removes every row of the selected contact from six
    ''' tables. Each delete is a separate statement keyed on idfornitore, and the grid is refreshed
    ''' afterwards.
    ''' </summary>
    Private Sub Command9_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command9.Click
        If IsNt(Id_Cliente) Then Exit Sub
        If MsgBox(S_Sicuro() & vbCrLf & S_Distrugge(), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2) = MsgBoxResult.No Then
            Exit Sub
        End If
        ' The wait cursor stays on until all six deletes and the reload have finished.
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        EseguiSqlComm("delete from fornitoripagamenti where idfornitore= " & Id_Cliente)
        EseguiSqlComm("delete from fornitoridebiti  where idfornitore= " & Id_Cliente)
        EseguiSqlComm("delete from Clienticrediti where idfornitore= " & Id_Cliente)
        EseguiSqlComm("delete from clientiincassi where idfornitore= " & Id_Cliente)
        EseguiSqlComm("delete from FornitoriRatePagamenti where idfornitore= " & Id_Cliente)
        EseguiSqlComm("delete from ClientiRateIncassi where  idfornitore= " & Id_Cliente)
        CaricaCreditiScad(Id_Cliente)
        Ridimensiona()
        ProgressBar1.Visible = False
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' Selects the whole date on entry, so typing replaces it instead of appending.
    ''' </summary>
    Private Sub DataFine_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataFine.Enter
        With DataFine
            .Select(0, Len(.Text))
        End With
    End Sub

    ''' <summary>
    ''' Enter validates the cutoff and refreshes. Ridimensiona reads DataFine.Text again itself, so
    ''' any text that passes IsDate is also used by a refresh triggered from elsewhere.
    ''' </summary>
    Private Sub Datafine_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles DataFine.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            If IsNt(DataFine.Text) Then GoTo DataFalse
            Val_Data = DataFine.Text
            ' Val_Data is written back to the box afterwards, so the text ends up in the form
            ' Formatta_data produces.
            Formatta_data(Val_Data, valida)
            If Not valida Then GoTo DataFalse
            DataFine.Text = Val_Data
            Ridimensiona()
        End If
DataFalse:
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Records the clicked contact and its position without reloading. Because Id_Cliente is now
    ''' set, the next Ridimensiona call lists only this contact.
    ''' </summary>
    Private Sub DataGrid3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGrid3.Click
        If IsNt(DataGrid3.Rows.Count) Then Exit Sub
        On Error Resume Next
        PosStart3 = DataGrid3.FirstDisplayedScrollingRowIndex
        ' Reset first: if there is no current row, the next line fails under Resume Next and the
        ' restore uses row 0.
        PosDgv3 = 0
        PosDgv3 = DataGrid3.CurrentRow.Index
        Id_Cliente = DataGrid3.Rows(DataGrid3.CurrentRow.Index).Cells("idContatto").Value
        DataCombo2.Text = CaricaValore("Contatti", "Nomesocietà", "idcontatto", Id_Cliente)
    End Sub

    ''' <summary>
    ''' Loads both filter combos, clears both ids, computes the overall balance, then fills the grid
    ''' once.
    ''' </summary>
    Private Sub FrmClientiCrediti_C_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        ' Contact list for DataCombo2: contacts of the five listed types that have PartitaDoppia
        ' rows. GROUP BY collapses the one row per ledger entry that the join produces.
        sql = "SELECT C.IdContatto, NomeSocietà "
        sql &= vbCrLf & "From "
        sql &= vbCrLf & "contatti C "
        sql &= vbCrLf & "inner join PartitaDoppia P on P.idcontatto= C.idcontatto "
        sql &= vbCrLf & " where   "
        sql &= vbCrLf & " ( " & vbCrLf
        sql &= vbCrLf & "   idtipoanagrafica = 1 "
        sql &= vbCrLf & "                      or idtipoanagrafica = 8   "
        sql &= vbCrLf & "                      or idtipoanagrafica = 6   "
        sql &= vbCrLf & "                      or idtipoanagrafica = 12   "
        sql &= vbCrLf & "                      or idtipoanagrafica = 13   "
        sql &= vbCrLf & "  )"
        sql &= vbCrLf & "Group By C.IdContatto, NomeSocietà "
        sql &= vbCrLf & "ORDER BY NomeSocietà"
        CaricaCB(DataCombo2, sql, "nomesocietà", "idcontatto")
        On Error Resume Next
        ' Type list for DataCombo1, limited to the same five types used in every query here.
        sql = "SELECT TipoAnagrafica.IdTipoAnagrafica, TipoAnagrafica.TipoAnagrafe From TipoAnagrafica "
        sql &= vbCrLf & " where   "
        sql &= vbCrLf & " ( " & vbCrLf
        sql &= vbCrLf & " ( " & vbCrLf
        sql &= vbCrLf & "   idtipoanagrafica = 1 "
        sql &= vbCrLf & "                      or idtipoanagrafica = 8   "
        sql &= vbCrLf & "                      or idtipoanagrafica = 6   "
        sql &= vbCrLf & "                      or idtipoanagrafica = 12   "
        sql &= vbCrLf & "                      or idtipoanagrafica = 13   "
        sql &= vbCrLf & "  )"
        sql &= vbCrLf & "  )"
        sql &= vbCrLf & " ORDER BY TipoAnagrafica.TipoAnagrafe"
        CaricaCB(DataCombo1, sql, "TipoAnagrafe", "idTipoAnagrafica")

        On Error Resume Next
        On Error Resume Next
        ' Both ids start at 0 so the first grid load is not narrowed to a contact.
        Id_Fornitore = 0
        Id_Cliente = 0


        '----- calcola il SALDO GLOBALE
        TblInput2 = "SELECT SUM(ImportoDebito) AS sommafatture FROM ClientiCrediti "
        ' SUM over an empty table still returns one row holding NULL, so EOF is rarely true.
        ' Assigning that NULL to a Decimal fails and Resume Next skips it, leaving C_Saldo at 0.
        rrcd0.Open((TblInput2), cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic, ADODB.CommandTypeEnum.adCmdUnspecified)
        On Error Resume Next
        If Not rrcd0.EOF Then
            rrcd0.MoveFirst()
            C_Saldo = rrcd0.Fields("sommafatture").Value
        Else
            C_Saldo = 0
        End If
        rrcd0.Close()
        TblInput2 = "SELECT sum( ImportoPagato) AS sommafatture FROM ClientiRateIncassi"
        rrcd0.Open((TblInput2), cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic, ADODB.CommandTypeEnum.adCmdUnspecified)
        If Not rrcd0.EOF Then
            rrcd0.MoveFirst()
            ' Example: credits 5,000.00 and collected instalments 1,800.00 give 3,200.00. A NULL
            ' total fails here the same way and leaves C_Saldo unchanged.
            C_Saldo = C_Saldo - rrcd0.Fields("sommafatture").Value
        End If
        saldoTotale.Text = FormatNumber(C_Saldo, 2)
        rrcd0.Close()

        Ridimensiona()

    End Sub
    ''' <summary>
    ''' Rebuilds and runs the grid query from the current filters. The columns come out in a fixed
    ''' order (0 idcontatto, 1 NomeSocietà, 2 SaldoContabile, 3 Saldo, 4 Scadenze, 5 Pagamenti, 6
    ''' IdTipoAnagrafica), and the formatting below depends on that order.
    ''' </summary>
    Private Sub Ridimensiona()
        ' Resume Next covers the whole method. A failing statement, including the query itself, is
        ' skipped and the rest still runs, so the grid can end up bound to an empty table.
        On Error Resume Next
        sql = "SELECT  " & vbCrLf
        sql &= vbCrLf & " C.idcontatto, " & vbCrLf
        sql &= vbCrLf & " C.NomeSocietà, " & vbCrLf
        ' SaldoContabile is deposits minus withdrawals in PartitaDoppia. It is NULL for a contact
        ' with no ledger rows before the cutoff.
        sql &= vbCrLf & " (SELECT     SUM(EURODEPOSITI-EUROPRELIEVI) AS Expr1" & vbCrLf
        sql &= vbCrLf & "               FROM   PartitaDoppia As PD" & vbCrLf
        sql &= vbCrLf & "               Where (idcontatto = C.idcontatto) " & vbCrLf
        If Not IsNt(DataFine.Text) And IsDate(DataFine.Text) Then
            sql &= vbCrLf & "               and datatransazione < " & MinoreStringaData(CDate(DataFine.Text))
        End If
        sql &= vbCrLf & "               ) as SaldoContabile," & vbCrLf
        sql &= vbCrLf & " (COALESCE(SUM(D.ImportoPagamento), 0)-" & vbCrLf
        sql &= vbCrLf & " (SELECT     COALESCE(SUM(ImportoPagato), 0) AS Expr1" & vbCrLf
        sql &= vbCrLf & "               FROM   ClientiRateIncassi AS P" & vbCrLf
        sql &= vbCrLf & "               Where (IdFornitore = C.idcontatto) " & vbCrLf
        If Not IsNt(DataFine.Text) And IsDate(DataFine.Text) Then
            sql &= vbCrLf & "               and P.datapagato < " & MinoreStringaData(CDate(DataFine.Text))
        End If
        ' Saldo is the scheduled amount minus the collected instalments, e.g. Scadenze 1,200.00
        ' and Pagamenti 500.00 give 700.00. A contact with no ClientiRateIncassi rows before the
        ' cutoff counts 0 collected, and one with no ClientiIncassi rows before it 0 scheduled.
        sql &= vbCrLf & "               )) as Saldo," & vbCrLf
        ' Unlike Saldo, Scadenze and Pagamenti have no COALESCE, so they show empty rather than 0
        ' when there are no rows.
        sql &= vbCrLf & " SUM(D.ImportoPagamento) AS Scadenze," & vbCrLf
        sql &= vbCrLf & " (SELECT     SUM(ImportoPagato) AS Expr1" & vbCrLf
        sql &= vbCrLf & "               FROM   ClientiRateIncassi AS P" & vbCrLf
        sql &= vbCrLf & "               Where (IdFornitore = C.idcontatto) " & vbCrLf
        If Not IsNt(DataFine.Text) And IsDate(DataFine.Text) Then
            sql &= vbCrLf & "               and P.datapagato < " & MinoreStringaData(CDate(DataFine.Text))
        End If
        sql &= vbCrLf & "               ) as Pagamenti," & vbCrLf
        sql &= vbCrLf & " C.IdTipoAnagrafica " & vbCrLf
        sql &= vbCrLf & " FROM contatti C " & vbCrLf
        sql &= vbCrLf & " left join ClientiIncassi D" & vbCrLf
        sql &= vbCrLf & " ON C.IdContatto = D.IDFornitore" & vbCrLf
        ' The cutoff is strict: rows dated on DataFine itself are excluded, here and in every
        ' subquery. It sits in the join, so a contact with no ClientiIncassi row before the date
        ' is still listed, with no scheduled amount.
        If Not IsNt(DataFine.Text) And IsDate(DataFine.Text) Then
            sql &= vbCrLf & " and D.datapagamento < " & MinoreStringaData(CDate(DataFine.Text))
        End If
        ' The EXISTS tests have no date limit. A contact whose rows all fall on or after the
        ' cutoff is still listed, with empty or zero amounts.
        sql &= vbCrLf & " where "
        sql &= vbCrLf & "       (" & vbCrLf
        sql &= vbCrLf & "           ( EXISTS" & vbCrLf
        sql &= vbCrLf & "              (SELECT     idfornitore AS Expr1" & vbCrLf
        sql &= vbCrLf & "              FROM   ClientiRateIncassi AS P" & vbCrLf
        sql &= vbCrLf & "              Where (IdFornitore = C.idcontatto)" & vbCrLf
        sql &= vbCrLf & "              ))" & vbCrLf
        sql &= vbCrLf & " OR      ( EXISTS" & vbCrLf
        sql &= vbCrLf & "              (SELECT     idfornitore AS Expr1" & vbCrLf
        sql &= vbCrLf & "              FROM   ClientiIncassi AS P" & vbCrLf
        sql &= vbCrLf & "              Where  (IdFornitore = C.idcontatto)" & vbCrLf
        sql &= vbCrLf & "              ))" & vbCrLf
        sql &= vbCrLf & "            )" & vbCrLf
        sql &= vbCrLf & " and "
        sql &= vbCrLf & "  " & vbCrLf
        sql &= vbCrLf & "  ( idtipoanagrafica = 1 "
        sql &= vbCrLf & "                      or idtipoanagrafica = 8   "
        sql &= vbCrLf & "                      or idtipoanagrafica = 6   "
        sql &= vbCrLf & "                      or idtipoanagrafica = 12   "
        sql &= vbCrLf & "                      or idtipoanagrafica = 13   "
        sql &= vbCrLf & "  )"
        ' Optional narrowing to the type picked in DataCombo1, on top of the fixed five-type list.
        If Not IsNt(C_TipoAnagrafica) Then
            sql &= vbCrLf & " and  IdTipoAnagrafica=" & C_TipoAnagrafica
        End If
        ' Optional narrowing to a single contact, set by a grid click or a DataCombo2 pick.
        If Not IsNt(Id_Cliente) Then
            sql &= vbCrLf & " and C.idcontatto =" & Id_Cliente
        End If
        sql &= vbCrLf & " GROUP BY " & vbCrLf
        sql &= vbCrLf & " C.idcontatto, " & vbCrLf
        sql &= vbCrLf & " C.NomeSocietà" & vbCrLf
        sql &= vbCrLf & ", C.IdTipoAnagrafica " & vbCrLf
        ' Check12 keeps only contacts whose Saldo, computed exactly as in the SELECT, is not zero.
        If Check12.CheckState = System.Windows.Forms.CheckState.Checked Then
            sql &= vbCrLf & " having "
            sql &= vbCrLf & " (COALESCE(SUM(D.ImportoPagamento), 0)-" & vbCrLf
            sql &= vbCrLf & " (SELECT     COALESCE(SUM(ImportoPagato), 0) AS Expr1" & vbCrLf
            sql &= vbCrLf & "               FROM   ClientiRateIncassi AS P" & vbCrLf
            sql &= vbCrLf & "               Where (IdFornitore = C.idcontatto) " & vbCrLf
            If Not IsNt(DataFine.Text) And IsDate(DataFine.Text) Then
                sql &= vbCrLf & "               and P.datapagato < " & MinoreStringaData(CDate(DataFine.Text))
            End If
            sql &= vbCrLf & "               )) <> 0" & vbCrLf
        End If
        ' Check11 keeps only contacts whose Saldo is exactly zero.
        If Check11.CheckState = System.Windows.Forms.CheckState.Checked Then
            sql &= vbCrLf & " having "
            sql &= vbCrLf & " (COALESCE(SUM(D.ImportoPagamento), 0)-" & vbCrLf
            sql &= vbCrLf & " (SELECT     COALESCE(SUM(ImportoPagato), 0) AS Expr1" & vbCrLf
            sql &= vbCrLf & "               FROM   ClientiRateIncassi AS P" & vbCrLf
            sql &= vbCrLf & "               Where (IdFornitore = C.idcontatto) " & vbCrLf
            If Not IsNt(DataFine.Text) And IsDate(DataFine.Text) Then
                sql &= vbCrLf & "               and P.datapagato < " & MinoreStringaData(CDate(DataFine.Text))
            End If
            sql &= vbCrLf & "               )) = 0" & vbCrLf
        End If
        ' Check10 keeps contacts whose ledger balance differs from Saldo. For example, 650.00
        ' against 700.00 gives -50.00 and stays, while 700.00 against 700.00 drops out. A NULL
        ' ledger balance makes the difference NULL, so that contact is dropped too.
        If Check10.CheckState = System.Windows.Forms.CheckState.Checked Then
            sql &= vbCrLf & " having "
            sql &= vbCrLf & " (SELECT     SUM(EURODEPOSITI-EUROPRELIEVI) AS Expr1" & vbCrLf
            sql &= vbCrLf & "               FROM   PartitaDoppia As PD" & vbCrLf
            sql &= vbCrLf & "               Where (idcontatto = C.idcontatto) " & vbCrLf
            If Not IsNt(DataFine.Text) And IsDate(DataFine.Text) Then
                sql &= vbCrLf & "               and PD.datatransazione < " & MinoreStringaData(CDate(DataFine.Text))
            End If
            sql &= vbCrLf & "               ) -" & vbCrLf
            sql &= vbCrLf & " (COALESCE(SUM(D.ImportoPagamento), 0)-" & vbCrLf
            sql &= vbCrLf & " (SELECT     COALESCE(SUM(ImportoPagato), 0) AS Expr1" & vbCrLf
            sql &= vbCrLf & "               FROM   ClientiRateIncassi AS P" & vbCrLf
            sql &= vbCrLf & "               Where (IdFornitore = C.idcontatto) " & vbCrLf
            If Not IsNt(DataFine.Text) And IsDate(DataFine.Text) Then
                sql &= vbCrLf & "               and P.datapagato < " & MinoreStringaData(CDate(DataFine.Text))
            End If
            sql &= vbCrLf & "               )) <>0" & vbCrLf
        End If

        sql &= vbCrLf & " ORDER BY " & vbCrLf
        sql &= vbCrLf & " C.NomeSocietà" & vbCrLf
        sql &= vbCrLf & ", C.IdTipoAnagrafica " & vbCrLf
        ' A new DataTable on each call means no rows from an earlier filter carry over.
        Apri_Cs()
        SaldiFornitori = New DataTable
        Command03 = cs.CreateCommand()
        Command03.CommandText = sql
        StringaExportDataGrid3 = Command03.CommandText
        SaldiFornitori.Clear()
        SaldiFornitori.Load(Command03.ExecuteReader())
        Command03.Dispose()
        DataGrid3.InitializeLifetimeService()
        Dim bindSource As BindingSource = _
        New BindingSource(SaldiFornitori, Nothing)

        DataGrid3.ReadOnly = False
        ' RowTemplate height applies to rows created from now on, so it is set before the new data
        ' source is bound.
        DataGrid3.RowTemplate.Height = 19
        DataGrid3.DataSource = bindSource
        If Not DataGrid3.DataSource Is Nothing Then
            For Each column As DataGridViewColumn In Me.DataGrid3.Columns
                ' Each header cell is wrapped in an auto-filter header cell and keeps its text.
                ' The wrapping is redone for every column on every reload, because rebinding
                ' creates new columns.
                column.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(column.HeaderCell)
                column.DefaultCellStyle.Font = New Drawing.Font("Microsoft Sans Serif", 10.2F, System.Drawing.GraphicsUnit.Pixel)
            Next
        End If
        cs.Close()
        ' Editing is allowed only while binding; afterwards the grid is read-only.
        DataGrid3.ReadOnly = True

        On Error Resume Next
        On Error Resume Next
        With DataGrid3
            ' Starts at 1 because column 0, the id, is hidden.
            For i = 1 To .Columns.Count - 1
                .Columns(i).ReadOnly = True
            Next
            ' Column 3 keeps its SQL name, Saldo, and column 6, the type id, is hidden.
            .Columns(0).HeaderText = "idCreditore"
            .Columns(1).HeaderText = "Creditore"
            .Columns(2).HeaderText = "Saldo PN"
            .Columns(4).HeaderText = "Scadenze"
            .Columns(5).HeaderText = "Pagamenti"

            .Columns(0).Visible = False

            .Columns(1).Width = 230
            .Columns(2).Width = 120
            .Columns(3).Width = 120
            .Columns(4).Width = 120
            .Columns(5).Width = 120
            .Columns(6).Visible = False

            .Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        End With
        ' Money columns 2 to 5 use thousands separators and two decimals, so 1234.5 displays as
        ' 1,234.50.
        For i = 2 To 5
            DataGrid3.Columns(i).DefaultCellStyle.Format = "#,##0.00"
        Next
        On Error Resume Next
        ' Restores the saved scroll and selection. If the reload returned fewer rows, the failing
        ' lines are skipped.
        DataGrid3.FirstDisplayedScrollingRowIndex = PosStart3
        DataGrid3.Rows(DataGrid3.FirstDisplayedScrollingRowIndex).Selected = False
        ' Clears the grid's default selection of the first row before the saved row is selected.
        DataGrid3.Rows(0).Selected = False
        DataGrid3.Rows(PosDgv3).Selected = True
    End Sub

    ''' <summary>
    ''' Runs on Close, for example from Command4, but not when a button hides the form.
    ''' </summary>
    Private Sub FrmClientiCrediti_C_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Back_Form()
    End Sub

    Private Sub Nome_KeyPress(ByRef KeyAscii As Short)
        ' Key code 13 (Enter) refreshes the grid.
        If KeyAscii = 13 Then Ridimensiona()
    End Sub

    Private Sub DataGrid3_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DataGrid3.KeyUp
        On Error Resume Next
        If DataGrid3 Is Nothing Then Exit Sub
        ' F12 resets the template height, which affects only rows created after this.
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F12 Then
            DataGrid3.RowTemplate.Height = 19
            Exit Sub
        End If

    End Sub

    Private Sub DataCombo2_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataCombo2.KeyUp
        ' Delete without Shift clears the contact filter and refreshes. e.Shift = 0 holds when
        ' Shift is up.
        If e.KeyCode = Keys.Delete And e.Shift = 0 Then
            Id_Cliente = 0
            On Error Resume Next
            Ridimensiona()
        End If
    End Sub

    ''' <summary>
    ''' A committed pick sets the type filter and refreshes, then moves focus to the contact combo.
    ''' The contact list itself is not narrowed to that type.
    ''' </summary>
    Private Sub DataCombo1_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles DataCombo1.SelectionChangeCommitted
        If DataCombo1.SelectedValue Is Nothing Then
            Exit Sub
        Else
            Me.Cursor = System.Windows.Forms.Cursors.AppStarting
            C_TipoAnagrafica = DataCombo1.SelectedValue
            DataCombo1.Text = DataCombo1.GetItemText(DataCombo1.SelectedItem)
            Ridimensiona()
            DataCombo2.Focus()
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End If
    End Sub
    Private Sub DataCombo1_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DataCombo1.KeyUp


        ' Delete without Shift clears the type filter and refreshes.
        If eventArgs.KeyCode = Keys.Delete And eventArgs.Shift = 0 Then
            C_TipoAnagrafica = 0
            On Error Resume Next
            Ridimensiona()
        End If
    End Sub

    ''' <summary>
    ''' A committed pick narrows the grid to that single contact.
    ''' </summary>
    Private Sub DataCombo2_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles DataCombo2.SelectionChangeCommitted
        If DataCombo2.SelectedValue Is Nothing Then
            Exit Sub
        Else
            Id_Cliente = DataCombo2.SelectedValue
            DataCombo2.Text = DataCombo2.GetItemText(DataCombo2.SelectedItem)
            Ridimensiona()
        End If
    End Sub

    Private Sub DataCombo2_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataCombo2.Enter
        On Error Resume Next
        ' Reloads the name for the current Id_Cliente, so the text matches the contact the grid is
        ' filtered on, then selects it all.
        DataCombo2.Text = CaricaValore("contatti", "nomesocietà", "idcontatto", Id_Cliente)
        With DataCombo2
            .Select(0, Len(.Text))
        End With
    End Sub

    Private Sub DataCombo2_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DataCombo2.KeyPress
        ' Character 46 (".") clears Id_Cliente without refreshing, so the contact filter is
        ' dropped only on the next Ridimensiona call.
        If Asc(e.KeyChar) = 46 Then
            Id_Cliente = 0
            DataCombo2.Text = CaricaValore("contatti", "nomesocietà", "idcontatto", Id_Cliente)
        End If
    End Sub
End Class
