' Load fixes the customer or supplier mode and fills the contact list and the default period.
' Choosing a contact, pressing Enter in a date box or clicking Check1 all call Ridimensiona, which
' rebuilds the grid and the total from C_Contatto, the two dates and the checkbox. Closing resets
' the shared Id_Scelta and returns through Back_Form.
Option Strict Off
Option Explicit On

''' <summary>
''' Invoice picker of the schedules menu: Id_Scelta 21 lists a customer's invoices (ClientiCrediti,
''' collections in ClientiRateIncassi) for the statement and the reminders, 22 a supplier's
''' (FornitoriDebiti, FornitoriRatePagamenti) for the ledger. For the contact chosen it shows each
''' invoice of the period with what is paid and what is still due; it exports the list to Excel
''' or opens the contact's ledger (Partitario).
''' </summary>
Friend Class Scegli_Fatture
    Inherits System.Windows.Forms.Form

    Dim Clienti As Boolean
    Dim C_Contatto As Double
    Private valida As Boolean

    Private Sub Scegli_Fatture_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Only 22 selects suppliers; any other value, 0 included, gives the customer mode.
        Clienti = (Id_Scelta <> 22)
        Label21.Text = IIf(Clienti, "Estratto Conto Clienti", "Partitario Fornitori")
        Me.Text = Label21.Text
        Dim Tabella As String = IIf(Clienti, "ClientiCrediti", "FornitoriDebiti")
        ' Both tables hold the contact in IdFornitore, so one query serves both modes and lists
        ' only contacts with at least one invoice.
        CaricaCB(DataCombo1, "SELECT C.IdContatto, C.NomeSocietà FROM contatti C WHERE EXISTS (SELECT IdFornitore FROM " & Tabella & " D WHERE D.IdFornitore = C.IdContatto) ORDER BY C.NomeSocietà", "NomeSocietà", "IdContatto")
        DataInizio.Text = DateSerial(Year(Today), 1, 1)
        DataFine.Text = Today
        Check1.Checked = True
    End Sub

    Private Sub Ridimensiona()
        ' Returns without touching the grid while the contact or a date is unusable, so the rows
        ' already shown stay on screen.
        If IsNt(C_Contatto) Then Exit Sub
        If IsDate(DataInizio.Text) = False Or IsDate(DataFine.Text) = False Then Exit Sub
        On Error GoTo L0
        Dim Tabella As String = IIf(Clienti, "ClientiCrediti", "FornitoriDebiti")
        Dim Pagamenti As String = IIf(Clienti, "ClientiRateIncassi", "FornitoriRatePagamenti")
        ' COALESCE turns "no payments" into 0, so Residuo stays a number. For example, an invoice
        ' of 1000 with payments of 300 and 200 gives Pagato 500 and Residuo 500.
        Dim Pagato As String = "COALESCE((SELECT SUM(P.ImportoPagato) FROM " & Pagamenti & " P WHERE P.IdDebito = D.IdDebito), 0)"
        sql = "SELECT D.IdDebito, D.idTransazione, D.NumeroFattura AS Fattura, D.DataEmissione AS Data, D.Descrizione,"
        sql = sql & " D.ImportoDebito AS Importo, " & Pagato & " AS Pagato, D.ImportoDebito - " & Pagato & " AS Residuo,"
        ' Scadenza is the earliest DataPagamento in a different table from the one Pagato sums,
        ' and is NULL when the invoice has none.
        sql = sql & " (SELECT MIN(R.DataPagamento) FROM " & IIf(Clienti, "ClientiIncassi", "FornitoriPagamenti") & " R WHERE R.IdDebito = D.IdDebito) AS Scadenza"
        ' BETWEEN includes both dates. @p0, @p1 and @p2 follow the argument order of the
        ' CaricaGrigliaParam call below.
        sql = sql & " FROM " & Tabella & " D WHERE D.IdFornitore = @p0 AND D.DataEmissione BETWEEN @p1 AND @p2"
        ' Only the invoices still open.
        If Check1.Checked Then sql = sql & " AND D.ImportoDebito - " & Pagato & " <> 0"
        ' The test is "<> 0", so invoices with a negative residual stay listed too.
        sql = sql & " ORDER BY D.DataEmissione"
        CaricaGrigliaParam(DataGrid1, sql, C_Contatto, CDate(DataInizio.Text), CDate(DataFine.Text))
        ' The columns come from the new binding, so they can be hidden only after the grid is
        ' loaded.
        DataGrid1.Columns("IdDebito").Visible = False
        DataGrid1.Columns("idTransazione").Visible = False
        Dim Totale As Decimal = 0
        For Each r As DataGridViewRow In DataGrid1.Rows
            ' The total covers the rows in the grid, so it follows the Check1 filter.
            Totale += r.Cells("Residuo").Value
        Next
        TotaleResiduo.Text = FormatNumber(Totale, 2)
        Exit Sub
' On an error in the query or the sum, the message is shown and TotaleResiduo keeps its previous
' value.
L0:
        MsgBox(Err.Description)
    End Sub

    Private Sub DataCombo1_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataCombo1.SelectionChangeCommitted
        If DataCombo1.SelectedValue Is Nothing Then Exit Sub
        C_Contatto = DataCombo1.SelectedValue
        Ridimensiona()
    End Sub

    Private Sub Data_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles DataInizio.KeyPress, DataFine.KeyPress
        ' Only Enter (code 13) validates the date and requeries.
        If Asc(eventArgs.KeyChar) <> 13 Then Exit Sub
        Dim Casella As TextBox = eventSender
        Val_Data = Casella.Text
        ' Formatta_data works on the shared Val_Data and reports through valida.
        Formatta_data(Val_Data, valida)
        ' A rejected date is selected so the user can retype it, and no query is run.
        If valida = False Then Casella.SelectAll() : Exit Sub
        Casella.Text = Val_Data
        Ridimensiona()
    End Sub

    Private Sub Check1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Check1.Click
        Ridimensiona()
    End Sub

    ' Esporta: the list of the contact's invoices to Excel.
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        If DataGrid1.Rows.Count = 0 Then MsgBox(S_NoRcd) : Exit Sub
        Me.Cursor = Cursors.WaitCursor
        EsportaGrigliaXls(DataGrid1, Label21.Text & " " & DataCombo1.Text & " " & DataInizio.Text & " - " & DataFine.Text)
        Me.Cursor = Cursors.Default
    End Sub

    ' Partitario: the contact's ledger.
    Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
        If IsNt(C_Contatto) Then Exit Sub
        ' Partitario is opened with the contact passed in the shared Id_Fornitore.
        Id_Fornitore = C_Contatto
        LoadForm("Partitario", False)
    End Sub

    Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
        Me.Close()
    End Sub

    Private Sub Scegli_Fatture_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        On Error Resume Next
        ' The mode is reset so that the next caller has to set Id_Scelta again.
        Id_Scelta = 0
        Back_Form()
    End Sub
End Class
