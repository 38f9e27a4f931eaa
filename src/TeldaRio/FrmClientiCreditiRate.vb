Option Strict Off
Option Explicit On

''' <summary>
''' Collections of a customer (Id_Fornitore, set by FrmClientiCrediti_C "Pagamenti") against its
''' instalments: the instalments (ClientiIncassi) with what each has received, and the
''' collections (ClientiRateIncassi, one per journal entry); a collection not yet matched
''' (IdRata 0) can be assigned to an instalment, or an assignment undone. FrmFornitoriDebitiRate
''' is the same form on the suppliers' tables.
''' </summary>
Friend Class FrmClientiCreditiRate
    Inherits System.Windows.Forms.Form

    ' The instalments table and the payments table.
    Protected Overridable ReadOnly Property TabRate As String
        Get
            Return "ClientiIncassi"
        End Get
    End Property
    Protected Overridable ReadOnly Property TabPag As String
        Get
            Return "ClientiRateIncassi"
        End Get
    End Property
    Protected Overridable ReadOnly Property Titolo As String
        Get
            Return "Incassi Clienti"
        End Get
    End Property

    Private Sub FrmClientiCreditiRate_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Label21.Text = Titolo
        Me.Text = Titolo
        Contatto.Text = CaricaValore("contatti", "nomesocietà", "idcontatto", Id_Fornitore)
        Ridimensiona()
    End Sub

    Private Sub Ridimensiona()
        On Error GoTo L0
        sql = "SELECT D.ID, D.IdDebito, D.numerofattura AS Fattura, D.RataNr AS Rata, D.NRrate AS [Nr Rate], D.DataPagamento AS Scadenza,"
        sql = sql & " D.ImportoPagamento AS Importo, COALESCE((SELECT SUM(P.ImportoPagato) FROM " & TabPag & " P WHERE P.IdRata = D.ID), 0) AS Pagato, D.Bloccata"
        sql = sql & " FROM " & TabRate & " D WHERE D.IdFornitore = @p0 ORDER BY D.DataPagamento, D.RataNr"
        CaricaGrigliaParam(DataGrid1, sql, Id_Fornitore)
        DataGrid1.Columns("ID").Visible = False
        DataGrid1.Columns("IdDebito").Visible = False

        sql = "SELECT P.ID, P.DataPagato AS Data, P.ImportoPagato AS Importo, P.IdRata, P.IdTransazione, PD.NumeroTransazione AS [Nr Reg.], PD.Description AS Descrizione"
        sql = sql & " FROM " & TabPag & " P LEFT JOIN partitadoppia PD ON PD.IdTransazione = P.IdTransazione WHERE P.IdFornitore = @p0 ORDER BY P.DataPagato"
        CaricaGrigliaParam(DataGrid2, sql, Id_Fornitore)
        DataGrid2.Columns("ID").Visible = False
        DataGrid2.Columns("IdTransazione").Visible = False

        Dim Scad, Pag As Decimal
        For Each r As DataGridViewRow In DataGrid1.Rows
            If Not IsDBNull(r.Cells("Importo").Value) Then Scad += r.Cells("Importo").Value
            Pag += r.Cells("Pagato").Value
        Next
        Scadenze.Text = FormatNumber(Scad, 2)
        Pagato.Text = FormatNumber(Pag, 2)
        Residuo.Text = FormatNumber(Scad - Pag, 2)
        Exit Sub
L0:
        MsgBox(Err.Description)
    End Sub

    ' Assegna: the payment selected goes to the instalment selected.
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        If AB_Inserisci = False Then MsgBox(S_NonAutorizzato) : Exit Sub
        Dim Rata As Object = ValoreRiga(DataGrid1, "ID")
        Dim Pagamento As Object = ValoreRiga(DataGrid2, "ID")
        If IsNt(Rata) Or IsNt(Pagamento) Then MsgBox(S_Select_Row) : Exit Sub
        EseguiSqlParam("UPDATE " & TabPag & " SET IdRata = @p0, IdDebito = @p1 WHERE ID = @p2", Rata, ValoreRiga(DataGrid1, "IdDebito"), Pagamento)
        Ridimensiona()
    End Sub

    ' Libera: the payment selected is no longer tied to an instalment.
    Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
        If AB_Inserisci = False Then MsgBox(S_NonAutorizzato) : Exit Sub
        Dim Pagamento As Object = ValoreRiga(DataGrid2, "ID")
        If IsNt(Pagamento) Then MsgBox(S_Select_Row) : Exit Sub
        EseguiSqlParam("UPDATE " & TabPag & " SET IdRata = 0, IdDebito = 0 WHERE ID = @p0", Pagamento)
        Ridimensiona()
    End Sub

    Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
        Me.Close()
    End Sub

    Private Sub FrmClientiCreditiRate_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        On Error Resume Next
        Partitario.Close()
        Back_Form()
    End Sub
End Class
