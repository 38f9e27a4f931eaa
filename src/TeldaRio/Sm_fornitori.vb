' Load lists the contacts of the supplier kinds and, if Id_Fornitore is already set, shows its
' name and its ledger. Picking another supplier writes Id_Fornitore and reloads through
' Ridimensiona, which queries the ledger rows and totals four amount columns by position. The
' choice stays in the shared Id_Fornitore after the form closes.
Option Strict Off
Option Explicit On

''' <summary>
''' Supplier twin of Sm_Conti: the ledger rows of the supplier Id_Fornitore (or the one chosen
''' here), with the totals Dare, Avere and balance in currency and in euro.
''' </summary>
Friend Class Sm_fornitori
    Inherits System.Windows.Forms.Form

    Private Sub Sm_fornitori_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' The supplier kinds of CaricaDebitiScad.
        CaricaCB(DataCombo1, "SELECT IdContatto, NomeSocietà FROM contatti WHERE idtipoanagrafica in (3, 4, 5, 10, 19) ORDER BY NomeSocietà", "NomeSocietà", "IdContatto")
        ' The name is written into the combo text, and SelectedValue is not set.
        If Not IsNt(Id_Fornitore) Then DataCombo1.Text = CaricaValore("contatti", "nomesocietà", "idcontatto", Id_Fornitore)
        Ridimensiona()
    End Sub

    Private Sub Ridimensiona()
        If IsNt(Id_Fornitore) Then Exit Sub
        On Error GoTo L0
        sql = "SELECT P.DataTransazione AS Data, P.NumeroTransazione AS [Nr Reg.], gruppicoge.BudgetItem, conti.NomeConto, P.Description, P.Ref_Nr,"
        sql = sql & " P.NumeroFatturaAcquisto AS Fattura, P.importoDepositi, P.importoPrelievi, P.euroDepositi, P.euroPrelievi"
        ' The LEFT JOINs keep rows without an account or group, with those columns NULL.
        sql = sql & " FROM partitadoppia P LEFT JOIN Conti ON P.IDConto = Conti.IdConto LEFT JOIN gruppicoge ON P.idGruppo = gruppicoge.IDGruppo"
        sql = sql & " WHERE P.IdContatto = @p0 ORDER BY P.DataTransazione, P.NumeroTransazione"
        CaricaGrigliaParam(DataGrid1, sql, Id_Fornitore)
        ' There are four totals, T(0) to T(3), for cells 7 to 10: importoDepositi,
        ' importoPrelievi, euroDepositi and euroPrelievi.
        Dim T(3) As Decimal
        For Each r As DataGridViewRow In DataGrid1.Rows
            ' The index is positional, so reordering the SELECT columns changes which amounts are
            ' totalled.
            For n As Integer = 0 To 3
                If Not IsDBNull(r.Cells(7 + n).Value) Then T(n) += r.Cells(7 + n).Value
            Next
        Next
        Dare.Text = FormatNumber(T(0), 2)
        avere.Text = FormatNumber(T(1), 2)
        ' The balance is Dare minus Avere. For example, deposits of 500 and withdrawals of 200
        ' give 300.
        saldo.Text = FormatNumber(T(0) - T(1), 2)
        Eurodare.Text = FormatNumber(T(2), 2)
        Euroavere.Text = FormatNumber(T(3), 2)
        saldoeuro.Text = FormatNumber(T(2) - T(3), 2)
        Exit Sub
L0:
        MsgBox(Err.Description)
    End Sub

    Private Sub DataCombo1_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataCombo1.SelectionChangeCommitted
        If DataCombo1.SelectedValue Is Nothing Then Exit Sub
        Id_Fornitore = DataCombo1.SelectedValue
        Ridimensiona()
    End Sub

    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        Close()
    End Sub

    Private Sub Sm_fornitori_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        On Error Resume Next
        Back_Form()
    End Sub
End Class
