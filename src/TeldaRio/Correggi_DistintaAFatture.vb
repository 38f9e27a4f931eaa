Option Strict Off
Option Explicit On

''' <summary>
''' Correction of an invoice-advance batch (Id_Distinta, chosen in AFattureDistintaModifica): the
''' invoices of the batch (ClientiFattureAnticipate); the batch can be moved to another advance
''' bank account, and an invoice taken out of it, which puts the invoice back among those still to
''' present (ClientiAnticipoFatture), as the batch delete does for all of them.
''' </summary>
Friend Class Correggi_DistintaAFatture
    Inherits System.Windows.Forms.Form

    Private Sub Correggi_DistintaAFatture_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' The advance accounts of the banks, as FattureAnticipo offers them.
        CaricaCB(DataCombo1, "select IDContobancaAf as idconto, NomeBanca from banca where IDContobancaAf > 0 ORDER BY NomeBanca", "NomeBanca", "idconto")
        NumeroDistinta.Text = Id_Distinta
        Ridimensiona()
    End Sub

    Private Sub Ridimensiona()
        On Error GoTo L0
        sql = "SELECT F.IdNum, F.NumeroRiba AS [Nr Riba], K.NomeSocietà AS Cliente, F.NumeroFattura AS Fattura, F.DataFattura AS [Data Fatt.],"
        sql = sql & " F.DataScadenza AS Scadenza, F.ImportoRiba AS Importo, C.NomeConto AS Banca, F.DataDistinta"
        sql = sql & " FROM ClientiFattureAnticipate F LEFT JOIN contatti K ON K.idcontatto = F.idFornitore LEFT JOIN conti C ON C.idconto = F.idBancaSbf"
        sql = sql & " WHERE F.NumeroDistinta = @p0 ORDER BY F.NumeroRiba"
        CaricaGrigliaParam(DataGrid1, sql, Id_Distinta)
        DataGrid1.Columns("IdNum").Visible = False
        Dim Totale As Decimal = 0
        For Each r As DataGridViewRow In DataGrid1.Rows
            If Not IsDBNull(r.Cells("Importo").Value) Then Totale += r.Cells("Importo").Value
        Next
        ImportoDistinta.Text = FormatNumber(Totale, 2)
        If DataGrid1.Rows.Count > 0 Then
            DataDistinta.Text = DataGrid1.Rows(0).Cells("DataDistinta").Value & ""
            DataCombo1.Text = DataGrid1.Rows(0).Cells("Banca").Value & ""
        End If
        Exit Sub
L0:
        MsgBox(Err.Description)
    End Sub

    ' Cambia banca: the whole batch goes to the advance account chosen.
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        If AB_Inserisci = False Then MsgBox(S_NonAutorizzato) : Exit Sub
        If DataCombo1.SelectedValue Is Nothing Or IsNt(DataCombo1.Text) Then DataCombo1.Focus() : Exit Sub
        EseguiSqlParam("UPDATE ClientiFattureAnticipate SET idBancaSbf = @p0 WHERE NumeroDistinta = @p1", DataCombo1.SelectedValue, Id_Distinta)
        Ridimensiona()
    End Sub

    ' Togli fattura: the invoice selected leaves the batch and can be presented again.
    Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
        If AB_Cancella = False Then MsgBox(S_NonAutorizzato) : Exit Sub
        Dim Riga As Object = ValoreRiga(DataGrid1, "IdNum")
        If IsNt(Riga) Then MsgBox(S_Select_Row) : Exit Sub
        If MsgBox(S_Sicuro(), MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.No Then Exit Sub
        EseguiSqlParam("UPDATE ClientiAnticipoFatture SET IDBanca = 0, Abi = NULL, Cab = NULL, idTransazione = 0, Presentata = 0, Datapresentazione = NULL WHERE numerofattura = @p0", ValoreRiga(DataGrid1, "Fattura"))
        EseguiSqlParam("DELETE FROM ClientiFattureAnticipate WHERE IdNum = @p0", Riga)
        Ridimensiona()
    End Sub

    Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
        Me.Close()
    End Sub

    Private Sub Correggi_DistintaAFatture_FormClosed(ByVal eventSender As Object, ByVal eventArgs As FormClosedEventArgs) Handles Me.FormClosed
        Back_Form()
    End Sub
End Class
