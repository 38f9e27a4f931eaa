' Lists suppliers with scheduled or made payments and lets the user pick one to correct, view, pay
' or rebuild. The type and supplier filters and the cutoff date feed Ridimensiona, which rebuilds
' the grid query each time. A grid click or a supplier-combo choice stores the supplier in the
' shared Id_Fornitore. Command1, Command2, Command3 and Command9 read that value and do nothing
' while it is unset. One of three check boxes can add a single HAVING filter: open balances,
' settled balances, or a ledger that disagrees with the schedule.
Option Strict Off
Option Explicit On

''' <summary>
''' Supplier twin of FrmClientiCrediti_C ("Gestione scadenze" of the Debiti page): one row per
''' supplier with its ledger balance, scheduled payments (FornitoriPagamenti) and payments made
''' (FornitoriRatePagamenti) up to DataFine; from the row clicked it opens the correction
''' (frmFornitoriDebiti), the schedule (FornitoriScadenziarioVisualizza) or the payments
''' (frmFornitoriDebitiRate), or rebuilds that supplier's schedule.
''' </summary>
Friend Class FrmFornitoriDebiti_C
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Type filter for the grid; 0 means no filter, which is how DataCombo_KeyUp drops it.
    ''' </summary>
    Dim C_TipoAnagrafica As Double

    ' The supplier kinds of CaricaDebitiScad's payments, with the set-up's Fornitori (2, 9).
    Private Const TipiFornitori As String = "(2, 3, 4, 5, 9, 10, 19)"

    Private Sub FrmFornitoriDebiti_C_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        CaricaCB(DataCombo2, "SELECT C.IdContatto, NomeSocietà From contatti C where idtipoanagrafica in " & TipiFornitori & " and exists (select idcontatto from PartitaDoppia P where P.idcontatto = C.idcontatto) ORDER BY NomeSocietà", "nomesocietà", "idcontatto")
        CaricaCB(DataCombo1, "SELECT IdTipoAnagrafica, TipoAnagrafe From TipoAnagrafica where idtipoanagrafica in " & TipiFornitori & " ORDER BY TipoAnagrafe", "TipoAnagrafe", "idTipoAnagrafica")
        On Error Resume Next
        ' Clears any supplier or customer chosen elsewhere, so the first grid shows every
        ' supplier.
        Id_Fornitore = 0
        Id_Cliente = 0
        ' The global balance: all scheduled payments less all payments made.
        saldoTotale.Text = FormatNumber(TabellaParam("SELECT COALESCE((SELECT SUM(ImportoPagamento) FROM FornitoriPagamenti), 0) - COALESCE((SELECT SUM(ImportoPagato) FROM FornitoriRatePagamenti), 0)").Rows(0)(0), 2)
        ' Under On Error Resume Next, a failing balance query leaves the total blank and still
        ' loads the grid.
        Ridimensiona()
    End Sub

    ''' <summary>
    ''' Rebuilds DataGrid3 from the current filters; any failure is shown in a message box and
    ''' leaves the grid as it was.
    ''' </summary>
    Private Sub Ridimensiona()
        On Error GoTo L0
        ' @p0 is the cutoff (exclusive), far in the future when DataFine is empty.
        Dim Fine As Date = IIf(IsDate(DataFine.Text), DataFine.Text, DateSerial(9999, 12, 31))
        ' Correlated subquery, repeated verbatim in SELECT and HAVING because SQL cannot refer to
        ' the Saldo alias there.
        Dim Pagati As String = "(SELECT SUM(ImportoPagato) FROM FornitoriRatePagamenti P WHERE P.IdFornitore = C.idcontatto AND P.DataPagato < @p0)"
        sql = "SELECT C.idcontatto, C.NomeSocietà,"
        sql = sql & " (SELECT SUM(EUROPRELIEVI - EURODEPOSITI) FROM PartitaDoppia PD WHERE PD.idcontatto = C.idcontatto AND PD.datatransazione < @p0) AS SaldoContabile,"
        ' Scheduled minus paid before the cutoff, with missing sums taken as 0; e.g. 1000
        ' scheduled and 400 paid give 600, listed under Aperti.
        sql = sql & " COALESCE(SUM(D.ImportoPagamento), 0) - COALESCE(" & Pagati & ", 0) AS Saldo,"
        sql = sql & " SUM(D.ImportoPagamento) AS Scadenze, " & Pagati & " AS Pagamenti, C.IdTipoAnagrafica"
        sql = sql & " FROM contatti C LEFT JOIN FornitoriPagamenti D ON C.IdContatto = D.IDFornitore AND D.DataPagamento < @p0"
        sql = sql & " WHERE C.idtipoanagrafica in " & TipiFornitori
        ' Keeps only suppliers with at least one schedule row or one payment row, whatever the
        ' date.
        sql = sql & " AND (EXISTS (SELECT IdFornitore FROM FornitoriRatePagamenti P WHERE P.IdFornitore = C.idcontatto) OR EXISTS (SELECT IdFornitore FROM FornitoriPagamenti P WHERE P.IdFornitore = C.idcontatto))"
        ' All three values are always passed to CaricaGrigliaParam; @p1 and @p2 appear in the text
        ' only when their filter is set.
        If Not IsNt(C_TipoAnagrafica) Then sql = sql & " AND C.IdTipoAnagrafica = @p1"
        If Not IsNt(Id_Fornitore) Then sql = sql & " AND C.idcontatto = @p2"
        sql = sql & " GROUP BY C.idcontatto, C.NomeSocietà, C.IdTipoAnagrafica"
        ' Aperti: schedule not yet paid; Chiusi: paid; Errati: the ledger differs from the schedule.
        If Check12.Checked Then sql = sql & " HAVING COALESCE(SUM(D.ImportoPagamento), 0) - COALESCE(" & Pagati & ", 0) <> 0"
        If Check11.Checked Then sql = sql & " HAVING COALESCE(SUM(D.ImportoPagamento), 0) - COALESCE(" & Pagati & ", 0) = 0"
        ' Errati compares the ledger balance with the scheduled-minus-paid balance; a supplier
        ' with no ledger rows counts as ledger 0.
        If Check10.Checked Then sql = sql & " HAVING COALESCE((SELECT SUM(EUROPRELIEVI - EURODEPOSITI) FROM PartitaDoppia PD WHERE PD.idcontatto = C.idcontatto AND PD.datatransazione < @p0), 0) - (COALESCE(SUM(D.ImportoPagamento), 0) - COALESCE(" & Pagati & ", 0)) <> 0"
        sql = sql & " ORDER BY C.NomeSocietà"
        CaricaGrigliaParam(DataGrid3, sql, Fine, C_TipoAnagrafica, Id_Fornitore)
        With DataGrid3
            .Columns(0).Visible = False
            ' Column 6 is IdTipoAnagrafica, selected only to satisfy GROUP BY.
            .Columns(6).Visible = False
            .Columns(1).HeaderText = "Fornitore"
            .Columns(1).Width = 230
            .Columns(2).HeaderText = "Saldo PN"
        End With
        Exit Sub
L0:
        MsgBox(Err.Description)
    End Sub

    Private Sub Check_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Check10.Click, Check11.Click, Check12.Click
        ' One filter at a time.
        For Each c As CheckBox In New CheckBox() {Check10, Check11, Check12}
            ' Ticking a box unticks the other two; unticking leaves the others as they are.
            If c IsNot eventSender And eventSender.Checked Then c.Checked = False
        Next
        Ridimensiona()
    End Sub

    Private Sub DataGrid3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGrid3.Click
        If DataGrid3.CurrentRow Is Nothing Then Exit Sub
        ' Selecting a row does not reload the grid; it only sets the supplier the command buttons
        ' act on.
        Id_Fornitore = ValoreRiga(DataGrid3, "idContatto")
        DataCombo2.Text = ValoreRiga(DataGrid3, "NomeSocietà")
    End Sub

    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        'Correzione
        If IsNt(Id_Fornitore) Then Exit Sub
        LoadForm("frmFornitoriDebiti", True)
        Me.Hide()
    End Sub

    Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
        'Visualizza
        If IsNt(Id_Fornitore) Then Exit Sub
        LoadForm("FornitoriScadenziarioVisualizza", True)
        Me.Hide()
    End Sub

    Private Sub Command3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Click
        'Pagamenti
        If IsNt(Id_Fornitore) Then Exit Sub
        ' Partitario is loaded with False before the payments form, which is loaded with True.
        LoadForm("Partitario", False)
        LoadForm("frmFornitoriDebitiRate", True)
        Me.Hide()
    End Sub

    Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
        Close()
    End Sub

    ''' <summary>
    ''' Wipes the supplier's schedule rows and rebuilds them from the ledger (CaricaDebitiScad).
    ''' </summary>
    Private Sub Command9_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command9.Click
        If IsNt(Id_Fornitore) Then Exit Sub
        ' Default button is No, so pressing Enter cancels the destructive rebuild.
        If MsgBox(S_Sicuro() & vbCrLf & S_Distrugge(), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2) = MsgBoxResult.No Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        ' Clears payments made, then the schedule, then the debts, for this supplier only, before
        ' CaricaDebitiScad regenerates them.
        For Each Tabella As String In New String() {"FornitoriRatePagamenti", "fornitoripagamenti", "fornitoridebiti"}
            EseguiSqlParam("delete from " & Tabella & " where idfornitore = @p0", Id_Fornitore)
        Next
        CaricaDebitiScad(Id_Fornitore)
        Ridimensiona()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub DataFine_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles DataFine.KeyPress
        ' Acts only on Enter. An empty date skips validation, so Ridimensiona uses the far-future
        ' cutoff. An invalid date leaves the grid unchanged.
        If Asc(eventArgs.KeyChar) <> 13 Then Exit Sub
        Dim valida As Boolean
        Val_Data = DataFine.Text
        If IsNt(Val_Data) = False Then
            Formatta_data(Val_Data, valida)
            If Not valida Then Exit Sub
            DataFine.Text = Val_Data
        End If
        Ridimensiona()
    End Sub

    Private Sub DataCombo1_SelectionChangeCommitted(ByVal sender As Object, ByVal e As EventArgs) Handles DataCombo1.SelectionChangeCommitted
        If DataCombo1.SelectedValue Is Nothing Then Exit Sub
        C_TipoAnagrafica = DataCombo1.SelectedValue
        Ridimensiona()
    End Sub

    Private Sub DataCombo2_SelectionChangeCommitted(ByVal sender As Object, ByVal e As EventArgs) Handles DataCombo2.SelectionChangeCommitted
        If DataCombo2.SelectedValue Is Nothing Then Exit Sub
        Id_Fornitore = DataCombo2.SelectedValue
        Ridimensiona()
    End Sub

    ' Delete in either combo drops that filter.
    Private Sub DataCombo_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataCombo1.KeyUp, DataCombo2.KeyUp
        If e.KeyCode <> Keys.Delete Then Exit Sub
        ' Delete clears the filter of whichever combo raised the event; the other filter stays.
        If sender Is DataCombo1 Then C_TipoAnagrafica = 0 Else Id_Fornitore = 0
        sender.Text = ""
        Ridimensiona()
    End Sub

    Private Sub FrmFornitoriDebiti_C_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Back_Form()
    End Sub
End Class
