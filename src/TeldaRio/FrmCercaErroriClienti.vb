' Fills the kind combo, then builds a per-customer grid that compares the summed credits with the
' summed schedule, narrowed by the chosen kind and the typed name, and totals the schedule column.
' A grid click stores the customer in Id_Cliente. The two buttons copy that value into the shared
' Id_Fornitore before opening their form and hiding this one. Closing the form hands control back
' through Back_Form.
Option Strict Off
Option Explicit On

''' <summary>
''' Customer twin of FrmCercaErroriFornitori: per customer, the invoiced credits (ClientiCrediti)
''' against the schedule (ClientiIncassi), so that a customer whose schedule does not match can be
''' corrected (frmClientiCrediti) or its schedule viewed (ClientiScadenziarioVisualizza).
''' </summary>
Friend Class FrmCercaErroriClienti
    Inherits System.Windows.Forms.Form

    Private Sub FrmCercaErroriClienti_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' The customer kinds of FrmClientiCrediti_C.
        CaricaCB(DataCombo1, "SELECT IdTipoAnagrafica, TipoAnagrafe From TipoAnagrafica where idtipoanagrafica in (1, 6, 8, 12, 13) ORDER BY TipoAnagrafe", "TipoAnagrafe", "idTipoAnagrafica")
        ' Errors raised by CaricaCB are not covered; only the steps after it skip failing
        ' statements.
        On Error Resume Next
        ' Clears any customer picked earlier, so the buttons see no selection until a row is
        ' clicked.
        Id_Cliente = 0
        ControllaScadenziari()
        Ridimensiona()
    End Sub

    Private Sub Ridimensiona()
        ' A failing query or column setup is skipped, so the total is still recomputed from
        ' whatever rows the grid holds.
        On Error Resume Next
        sql = "SELECT D.IdFornitore, C.NomeSocietà, SUM(D.ImportoDebito) AS Crediti,"
        sql = sql & " (SELECT SUM(I.ImportoPagamento) FROM ClientiIncassi I WHERE I.IdFornitore = D.IdFornitore) AS Scadenze,"
        ' If a customer has no ClientiIncassi rows, the subquery sum is null, so Scadenze and
        ' Differenza are null. Credits 500 against schedules 300 give Differenza 200.
        sql = sql & " SUM(D.ImportoDebito) - (SELECT SUM(I.ImportoPagamento) FROM ClientiIncassi I WHERE I.IdFornitore = D.IdFornitore) AS Differenza"
        sql = sql & " FROM ClientiCrediti D INNER JOIN contatti C ON C.IdContatto = D.IdFornitore"
        sql = sql & " WHERE C.idtipoanagrafica in (1, 6, 8, 12, 13)"
        ' Without a selected kind, this filter is left out and all five kinds of the WHERE are
        ' listed.
        If DataCombo1.SelectedValue IsNot Nothing And IsNt(DataCombo1.Text) = False Then sql = sql & " AND C.IdTipoAnagrafica = @p0"
        ' An empty Nome gives '%%', which matches every non-null name.
        sql = sql & " AND C.NomeSocietà LIKE '%' + @p1 + '%'"
        sql = sql & " GROUP BY D.IdFornitore, C.NomeSocietà ORDER BY C.NomeSocietà"
        CaricaGrigliaParam(DataGrid3, sql, DataCombo1.SelectedValue, Nome.Text)
        With DataGrid3
            .Columns(0).Visible = False
            .Columns(1).HeaderText = "Cliente"
            .Columns(1).Width = 280
        End With
        Dim Totale As Decimal = 0
        ' Only Scadenze is totalled, and null cells are skipped: 300, null and 200 give 500.
        For Each r As DataGridViewRow In DataGrid3.Rows
            If Not IsDBNull(r.Cells("Scadenze").Value) Then Totale += r.Cells("Scadenze").Value
        Next
        saldoTotale.Text = FormatNumber(Totale, 2)
    End Sub

    Private Sub DataGrid3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGrid3.Click
        If DataGrid3.CurrentRow Is Nothing Then Exit Sub
        ' The buttons act on the customer of the row clicked.
        Id_Cliente = ValoreRiga(DataGrid3, "IdFornitore")
    End Sub

    Private Sub DataCombo1_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataCombo1.SelectionChangeCommitted
        If DataCombo1.SelectedValue Is Nothing Then Exit Sub
        Ridimensiona()
        Nome.Focus()
    End Sub

    Private Sub Nome_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Nome.KeyUp
        ' The grid is requeried on every key release.
        Ridimensiona()
    End Sub

    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        If IsNt(Id_Cliente) Then Exit Sub
        ' As FrmClientiCrediti_C's Correzione.
        Id_Fornitore = Id_Cliente
        LoadForm("Partitario", False)
        LoadForm("frmClientiCrediti", True)
        ' Hide rather than Close, so FormClosed and Back_Form do not run here.
        Me.Hide()
    End Sub

    Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
        If IsNt(Id_Cliente) Then Exit Sub
        Id_Fornitore = Id_Cliente
        LoadForm("ClientiScadenziarioVisualizza", True)
        Me.Hide()
    End Sub

    Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
        Me.Close()
    End Sub

    Private Sub FrmCercaErroriClienti_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Back_Form()
    End Sub
End Class
