' Lists every asset with its project and condition in a grid, and lets the user give the selected
' asset the condition chosen in the combo. On load the combo is filled first and the grid second.
' The grid is rebuilt by Ridimensiona after each filter change and after each update, so it shows
' the stored conditions again.
Option Strict Off
Option Explicit On

''' <summary>
''' The state of conservation of the assets: each asset with its condition (Cespiti.IDCondizioni,
''' a row of CespitiConservazione); a condition chosen in the list is given to the asset selected.
''' </summary>
Friend Class CespitiStatoConservazione
    Inherits System.Windows.Forms.Form

    Private Sub CespitiStatoConservazione_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' The combo must be filled before Ridimensiona runs, because Ridimensiona reads its
        ' SelectedValue to build the filter.
        CaricaCB(DcConservazione, "SELECT ID, Descrizione FROM CespitiConservazione ORDER BY Descrizione", "Descrizione", "ID")
        Ridimensiona()
    End Sub

    Private Sub Ridimensiona()
        On Error GoTo L0
        sql = "SELECT Cespiti.IdCespite, Cespiti.Titolo, Cespiti.Marca, Cespiti.DataAcquisto, Progetti.TitoloBreve AS Progetto,"
        sql = sql & " CespitiConservazione.Descrizione AS Conservazione"
        ' The LEFT JOINs keep assets that have no condition or no project, with those columns left
        ' empty.
        sql = sql & " FROM Cespiti LEFT JOIN CespitiConservazione ON Cespiti.IDCondizioni = CespitiConservazione.ID"
        sql = sql & " LEFT JOIN Progetti ON Cespiti.IdProgetto = Progetti.ID"
        ' The filter applies only when a condition is selected and Check1 is ticked; otherwise
        ' every asset is listed.
        If DcConservazione.SelectedValue IsNot Nothing And Check1.Checked Then sql = sql & " WHERE Cespiti.IDCondizioni = @p0"
        sql = sql & " ORDER BY Cespiti.Titolo"
        CaricaGrigliaParam(DataGrid1, sql, DcConservazione.SelectedValue)
        ' IdCespite is loaded but hidden, because Command1_Click reads it from the selected row.
        DataGrid1.Columns("IdCespite").Visible = False
        Exit Sub
L0:
        MsgBox(Err.Description)
    End Sub

    ' Only the assets in the condition chosen.
    Private Sub Check1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Check1.Click, DcConservazione.SelectionChangeCommitted
        Ridimensiona()
    End Sub

    ' Aggiorna: the asset selected takes the condition chosen.
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        ' The checks run in order: permission, then a selected row, then a chosen condition. The
        ' first one that fails exits without updating.
        If AB_Inserisci = False Then MsgBox(S_NonAutorizzato) : Exit Sub
        Dim Cespite As Object = ValoreRiga(DataGrid1, "IdCespite")
        If IsNt(Cespite) Then MsgBox(S_Select_Row) : Exit Sub
        If DcConservazione.SelectedValue Is Nothing Or IsNt(DcConservazione.Text) Then DcConservazione.Focus() : Exit Sub
        EseguiSqlParam("UPDATE Cespiti SET IDCondizioni = @p0 WHERE IdCespite = @p1", DcConservazione.SelectedValue, Cespite)
        Ridimensiona()
    End Sub

    Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
        Me.Close()
    End Sub

    Private Sub CespitiStatoConservazione_FormClosed(ByVal eventSender As Object, ByVal eventArgs As FormClosedEventArgs) Handles Me.FormClosed
        Back_Form()
    End Sub
End Class
