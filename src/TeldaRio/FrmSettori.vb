' Shows the settori table in DataGrid1 and saves edits to its Tipo column. Ridimensiona reads
' every row, ordered by Tipo, through the SqlClient connection cs into elenco and binds it to the
' grid with auto-filter column headers. It then restores the selected row and scroll position
' saved in PosDgv1 and PosStart1. The cell click, enter and begin-edit handlers store those
' positions and the row's IdSettore in N_Riga. CellEndEdit uses them to update or add the record
' through an ADODB recordset on cn, then reloads. Command4 deletes rows whose Tipo is null or
' empty before closing.
Imports System.Data.SqlClient
Partial Class FrmSettori
    ''' <summary>
    ''' IdSettore of the current row; when no settori record has this id, the save in CellEndEdit
    ''' adds a new record.
    ''' </summary>
    Private N_Riga As Integer
    Private Command01 As New SqlCommand
    ''' <summary>
    ''' PosDgv1 is the current row index and PosStart1 is the first visible row; Ridimensiona uses
    ''' both to return to the same place after a reload.
    ''' </summary>
    Private PosDgv1 As Integer
    Private PosStart1 As Integer
    Private StringaExportDataGrid1 As String
    Private elenco As New DataTable

    Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Me.Close()
    End Sub
    Private Sub Ridimensiona()
        ' Errors while loading show their message and close cs.
        On Error GoTo ErroreCaricamento
        sql = "select * from settori "
        sql += vbCrLf & "  " & "Order by Tipo"
        SalvaInTxtComando(sql)
        Apri_Cs()
        elenco = New DataTable
        Command01 = cs.CreateCommand

        Command01.CommandText = sql
        StringaExportDataGrid1 = Command01.CommandText
        elenco.Clear()
        elenco.Load((Command01.ExecuteReader))
        Command01.Dispose()
        ' The rebinding runs inside CellEndEdit too; its failures are skipped as before.
        On Error Resume Next
        DataGrid1.InitializeLifetimeService()

        ' The BindingSource wraps elenco, and each column's header is replaced by an auto-filter
        ' header built from the old one.
        Dim dv As New BindingSource(elenco, Nothing)
        DataGrid1.ReadOnly = False
        DataGrid1.DataSource = dv
        If DataGrid1.DataSource IsNot Nothing Then
            Dim col As DataGridViewColumn
            For Each col In DataGrid1.Columns
                col.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(col.HeaderCell)
            Next
        End If
        DataGrid1.AutoResizeColumns()
        DataGrid1.RowTemplate.Height = 19
        ' The rows now live in elenco, so cs can be closed while the grid stays filled.
        cs.Close()
        DataGrid1.Columns(0).ReadOnly = False
        DataGrid1.Columns(0).Visible = False
        DataGrid1.Columns(1).Width = 200
        On Error Resume Next
        DataGrid1.Rows(0).Selected = False
        ' Out-of-range positions are skipped by On Error Resume Next: if PosDgv1 is 5 and the
        ' reload returns 3 rows, Rows(5) raises an error and nothing is selected.
        If IsNt(PosDgv1) = False Then
            DataGrid1.FirstDisplayedScrollingRowIndex = PosStart1
            DataGrid1.Rows(DataGrid1.FirstDisplayedScrollingRowIndex).Selected = False
            DataGrid1.Rows(0).Selected = False
            DataGrid1.Rows(PosDgv1).Selected = True
        End If
        Exit Sub
ErroreCaricamento:
        MsgBox(Err.Description, MsgBoxStyle.Exclamation)
        cs.Close()
    End Sub

    Private Sub FrmSettori_FormClosed(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        On Error Resume Next
        Cursor.Current = Cursors.Default
        Back_Form()
    End Sub

    Private Sub FrmSettori_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error Resume Next
        Ridimensiona()
    End Sub
    Private Sub DataGrid1_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles DataGrid1.CellBeginEdit

        ' Saved before editing so the reload in CellEndEdit can return to this row and scroll
        ' offset.
        PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
        PosDgv1 = 0
        PosDgv1 = DataGrid1.CurrentRow.Index
        N_Riga = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("IdSettore").Value()
    End Sub
    Private Sub DataGrid1_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGrid1.CellClick
        If IsNt(DataGrid1.Rows.Count) = True Then
        Else
            PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
            PosDgv1 = 0
            PosDgv1 = DataGrid1.CurrentRow.Index
            N_Riga = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("IdSettore").Value()
        End If
    End Sub
    Private Sub DataGrid1_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGrid1.CellEndEdit
        Dim rs As ADODB.Recordset
        ' A blank Tipo is not saved. Blank rows are deleted when the window is closed with
        ' Command4. Tipo is read from the row's bound record: Mono's grid gives the new row's cells
        ' their empty default until the edit has ended.
        If IsNt(DataGrid1.Rows(DataGrid1.CurrentRow.Index).DataBoundItem("Tipo")) = True Then
        Else
            If IsNt(N_Riga) = True Then
                Riga = 0
            End If


            ' Reuses the shared recordset rrcd1; Command4 calls Close_rrcd before the form closes.
            rs = rrcd1

            ' The dynamic cursor with optimistic locking lets the same recordset both add and
            ' update.
            rs.Open("select * from settori  " & _
                " where idsettore=" & N_Riga, cn, _
                ADODB.CursorTypeEnum.adOpenDynamic, _
                ADODB.LockTypeEnum.adLockOptimistic)
            ' EOF means no record has id N_Riga (for example 0), so the edit is inserted as a new
            ' record.
            If rs.EOF = True Then
                rs.AddNew()
            End If
            ' Reads from row PosDgv1, which was saved when the edit began, not from whichever row
            ' is current now.
            rs.Fields("Tipo").Value = DataGrid1.Rows(PosDgv1).DataBoundItem("Tipo")
            rs.Update()
            rs.Close()
            rs = Nothing


            N_Riga = 0
            ' The reload shows any id the database assigned and re-sorts by Tipo, so the current
            ' row is read again afterwards.
            Ridimensiona()
            PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
            PosDgv1 = 0
            PosDgv1 = DataGrid1.CurrentRow.Index
            N_Riga = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("IdSettore").Value()
        End If
    End Sub
    Private Sub DataGrid1_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGrid1.CellEnter
        If IsNt(DataGrid1.Rows.Count) = True Then
        Else
            PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
            PosDgv1 = 0
            PosDgv1 = DataGrid1.CurrentRow.Index
            N_Riga = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("IdSettore").Value()
        End If
    End Sub

    Private Sub Command4_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command4.Click
        ' Clearing a cell can leave Tipo null or empty, so the two deletes remove both kinds. Not
        ' Tipo > '' matches the empty string.
        TblInput = "delete from settori where Tipo is null"
        EseguiSqlComm(TblInput)
        TblInput = "delete from settori where not Tipo >''"
        EseguiSqlComm(TblInput)
        Close_rrcd()
        Me.Close()
        On Error Resume Next
    End Sub

    Private Sub DataGrid1_CellLeave(sender As Object, e As DataGridViewCellEventArgs) Handles DataGrid1.CellLeave

    End Sub
End Class
