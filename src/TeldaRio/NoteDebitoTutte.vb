' Loads the project list on open, then Ridimensiona queries NoteDiDebito joined to conti and
' progetti, fills DataGrid1 and sums the amounts into two totals. The shared Id_Progetto sets the
' filter: choosing a project stores its id, Delete sets it to 0, and each change runs Ridimensiona
' again. Command1 exports what the grid shows, and closing calls Back_Form.
Option Strict Off
Option Explicit On

''' <summary>
''' All the debit notes (NoteDiDebito), one row per note and account, of every project or of the
''' project chosen, with whether each is already posted (IdNumeroTransazioneRegistrato) and the
''' totals; the list goes to Excel.
''' </summary>
Friend Class NoteDebitoTutte
    Inherits System.Windows.Forms.Form

    Private Sub NoteDebitoTutte_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        CaricaCB(DataCombo3, "SELECT ID, titolobreve FROM progetti ORDER BY titolobreve", "titolobreve", "id")
        ' A project already chosen before the form opens is shown in the box, and the first load
        ' uses it as the filter.
        If Not IsNt(Id_Progetto) Then DataCombo3.Text = CaricaValore("progetti", "titolobreve", "id", Id_Progetto)
        Ridimensiona()
    End Sub

    Private Sub Ridimensiona()
        On Error GoTo L0
        sql = "SELECT N.IDNota AS Nr, N.DataNotaDebito AS Data, P.titolobreve AS Progetto, C.NomeConto AS Conto, N.Descrizione,"
        sql = sql & " N.EuroImponibile AS Imponibile, N.QuotaForfait AS Forfait, N.EuroDepositi AS Importo,"
        sql = sql & " N.IdNumeroTransazioneRegistrato AS [Nr Reg.]"
        ' The LEFT JOINs keep notes with no matching account or project, with Conto or Progetto
        ' left blank. The project filter below then drops them, because their idprogetto is NULL.
        sql = sql & " FROM NoteDiDebito N LEFT JOIN conti C ON C.idconto = N.idconto LEFT JOIN progetti P ON P.id = C.idprogetto"
        If Not IsNt(Id_Progetto) Then sql = sql & " WHERE C.idprogetto = @p0"
        sql = sql & " ORDER BY N.IDNota, N.DataNotaDebito"
        ' Id_Progetto is passed in both cases, though @p0 appears in the query only when a project
        ' is set.
        CaricaGrigliaParam(DataGrid1, sql, Id_Progetto)
        Dim Totale, Registrate As Decimal
        For Each r As DataGridViewRow In DataGrid1.Rows
            ' A note with a NULL amount counts in neither total.
            If IsDBNull(r.Cells("Importo").Value) Then Continue For
            Totale += r.Cells("Importo").Value
            ' For example, notes of 100 and 50 where only the first has Nr Reg. give Totale 150.00
            ' and Registrate 100.00.
            If Not IsNt(r.Cells("Nr Reg.").Value) Then Registrate += r.Cells("Importo").Value
        Next
        TotaleNote.Text = FormatNumber(Totale, 2)
        TotaleRegistrate.Text = FormatNumber(Registrate, 2)
        Exit Sub
L0:
        MsgBox(Err.Description)
    End Sub

    Private Sub DataCombo3_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataCombo3.SelectionChangeCommitted
        ' With nothing selected, the filter and the grid stay as they were.
        If DataCombo3.SelectedValue Is Nothing Then Exit Sub
        Id_Progetto = DataCombo3.SelectedValue
        Ridimensiona()
    End Sub

    ' Delete in the project box shows the notes of every project.
    Private Sub DataCombo3_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataCombo3.KeyUp
        If e.KeyCode <> Keys.Delete Then Exit Sub
        Id_Progetto = 0
        DataCombo3.Text = ""
        Ridimensiona()
    End Sub

    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        If DataGrid1.Rows.Count = 0 Then MsgBox(S_NoRcd) : Exit Sub
        EsportaGrigliaXls(DataGrid1, "Note di Debito " & DataCombo3.Text)
    End Sub

    Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
        Me.Close()
    End Sub

    Private Sub NoteDebitoTutte_FormClosed(ByVal eventSender As Object, ByVal eventArgs As FormClosedEventArgs) Handles Me.FormClosed
        Back_Form()
    End Sub
End Class
