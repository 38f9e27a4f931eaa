''' <summary>
''' Shows the settori table, ordered by Tipo, in an editable grid with filterable column headers,
''' and writes edits to Tipo back to the database. Ridimensiona reloads the grid from cs and
''' restores the scroll position and the selected row. The cell click, enter and begin-edit handlers
''' share three fields: the current row index, the first visible row and that row's IdSettore.
''' CellEndEdit uses those fields to pick the record to save through rrcd1 on cn, then reloads the
''' grid and captures the fields again.
''' </summary>
Friend Class TraduciTabelle
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' IdSettore of the row last clicked, entered or edited; CellEndEdit uses it in the where
    ''' clause to pick the settori record to save.
    ''' </summary>
    Dim N_Riga As Integer
    Dim Command01 As SqlClient.SqlCommand = New SqlClient.SqlCommand
    ''' <summary>
    ''' Current row index and first visible row, kept so that Ridimensiona can restore the selection
    ''' and the scroll position after rebuilding the grid.
    ''' </summary>
    Private PosDgv1 As Integer
    Private PosStart1 As Integer
    Private StringaExportDataGrid1 As String
    Private elenco As DataTable = New DataTable
    Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Close()
    End Sub
    ''' <summary>
    ''' Each call builds a fresh DataTable, so rows saved elsewhere appear too; On Error Resume Next
    ''' lets any failing step, such as an empty grid, pass silently.
    ''' </summary>
    Private Sub Ridimensiona()
        On Error Resume Next
        sql = "select * from settori "
        sql += vbCrLf & "  Order by Tipo"
        SalvaInTxtComando(sql)
        Apri_Cs()
        elenco = New DataTable
        Command01 = cs.CreateCommand
        Command01.CommandText = sql
        StringaExportDataGrid1 = Command01.CommandText
        elenco.Clear()
        elenco.Load(Command01.ExecuteReader)
        Command01.Dispose()

        DataGrid1.InitializeLifetimeService()
        Dim src = New BindingSource(elenco, Nothing)
        DataGrid1.ReadOnly = False
        DataGrid1.DataSource = src
        If DataGrid1.DataSource IsNot Nothing Then
            For Each clm As DataGridViewColumn In DataGrid1.Columns
                ' Wrapping each header cell in an auto-filter header cell lets the user filter
                ' that column from its header.
                clm.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(clm.HeaderCell)
            Next
        End If
        DataGrid1.AutoResizeColumns()
        DataGrid1.RowTemplate.Height = 19
        cs.Close()
        DataGrid1.Columns(0).ReadOnly = False
        DataGrid1.Columns(0).Visible = False
        DataGrid1.Columns(1).Width = 200
        On Error Resume Next
        DataGrid1.Rows(0).Selected = False
        ' After a reload the grid scrolls back and reselects, e.g. with PosStart1=10 and
        ' PosDgv1=14 it shows row 10 at the top and selects row 14.
        If Not IsNt(PosDgv1) Then
            DataGrid1.FirstDisplayedScrollingRowIndex = PosStart1
            DataGrid1.Rows(DataGrid1.FirstDisplayedScrollingRowIndex).Selected = False
            DataGrid1.Rows(0).Selected = False
            DataGrid1.Rows(PosDgv1).Selected = True

        End If

    End Sub
    Private Sub TraduciBItems_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
        On Error Resume Next
        DataGrid1.Height = Me.Height - 50
        DataGrid1.Width = Me.Width - 50
    End Sub

    Private Sub TraduciBItems_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        On Error Resume Next

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Back_Form()
    End Sub
    Private Sub TraduciBItems_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        On Error Resume Next

        Ridimensiona()
    End Sub
    Private Sub DataGrid1_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles DataGrid1.CellBeginEdit

        ' Records the position and key before editing starts, so CellEndEdit knows which row and
        ' record the new value belongs to.
        PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
        PosDgv1 = 0
        PosDgv1 = DataGrid1.CurrentRow.Index
        N_Riga = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("IdSettore").Value
    End Sub
    Private Sub DataGrid1_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGrid1.CellClick
        If IsNt(DataGrid1.Rows.Count) Then Return

        PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
        PosDgv1 = 0
        PosDgv1 = DataGrid1.CurrentRow.Index
        N_Riga = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("IdSettore").Value
    End Sub
    Private Sub DataGrid1_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGrid1.CellEndEdit

        If IsNt(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("Tipo").Value) Then Return

        If IsNt(N_Riga) Then Riga = 0
        With rrcd1
            ' Keyset cursor with pessimistic locking on the matching idsettore; when no record
            ' matches (EOF), a new one is appended, so editing a row with no matching key inserts
            ' instead of updating.
            .Open("select * from settori  where idsettore=" & N_Riga, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If .EOF Then .AddNew()
            ' Reads from the saved row index PosDgv1, not from the event's row, so that index must
            ' still point at the edited row.
            .Fields("Tipo").Value = DataGrid1.Rows(PosDgv1).Cells("Tipo").Value
            .Update()
            .Close()
        End With
        N_Riga = 0
        ' The grid is rebuilt from the table, then the position and key are read again from the
        ' rebuilt rows.
        Ridimensiona()
        PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
        PosDgv1 = 0
        PosDgv1 = DataGrid1.CurrentRow.Index
        N_Riga = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("IdSettore").Value


    End Sub
    Private Sub DataGrid1_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGrid1.CellEnter
        If IsNt(DataGrid1.Rows.Count) Then Return

        PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
        PosDgv1 = 0
        PosDgv1 = DataGrid1.CurrentRow.Index
        N_Riga = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("IdSettore").Value
    End Sub
    Private Sub DataGrid1_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGrid1.CellLeave
    End Sub
End Class
