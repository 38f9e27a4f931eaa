' Shows the funzione table (id and description) in an editable grid with filterable headers,
' writes each edited description back to the database, and deletes rows with blank descriptions
' when the close button is pressed. The cell events keep C_Funzione, PosDgv1 and PosStart1
' pointing at the current row. CellEndEdit relies on them to find the record to update, then calls
' Ridimensiona, which reloads the grid and uses the same fields to restore the scroll position and
' selection.
Option Strict Off
Option Explicit On

Imports ADODB
Imports System
Imports System.Data
Imports System.Runtime.InteropServices.Marshal
Imports System.Data.SqlClient


Partial Friend Class Frm_funzione
	Inherits System.Windows.Forms.Form


	''' <summary>
	''' Idfunzione of the grid's current row, refreshed on every click, cell entry and edit start;
	''' CellEndEdit uses it as the key of the record to update.
	''' </summary>
	Dim C_Funzione As Integer

	Dim Command01 As New SqlCommand
	' Variabili per allineamento DataGrid1
	Dim PosDgv1, PosStart1 As Integer
	''' <summary>
	''' Keeps the SQL text of the last grid load.
	''' </summary>
	Dim StringaExportDataGrid1 As String
    Dim elenco As New DataTable

    Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Me.Close()
        Exit Sub
    End Sub

    ''' <summary>
    ''' Reloads the whole table into a fresh DataTable and rebinds the grid, so edits saved
    ''' elsewhere appear at once. With On Error Resume Next, a failing step such as Rows(0) on an
    ''' empty grid is skipped instead of stopping the reload.
    ''' </summary>
    Private Sub Ridimensiona()
        '==============================
        ' carico le funzioni
        '==============================
        On Error Resume Next

        sql = "SELECT Idfunzione, Descrizionefunzione From funzione  ORDER BY descrizionefunzione"
        SalvaInTxtComando(sql)
        Apri_Cs()
        elenco = New DataTable

        Command01 = cs.CreateCommand
        Command01.CommandText = sql

        StringaExportDataGrid1 = Command01.CommandText
        elenco.Clear()
        ' Column order follows the SELECT: index 0 is Idfunzione and index 1 is the description,
        ' which is why the code below hides column 0 and widens column 1.
        elenco.Load(Command01.ExecuteReader())
        Command01.Dispose()
        DataGrid1.InitializeLifetimeService()

        Dim bc As New BindingSource(elenco, Nothing)
        DataGrid1.ReadOnly = False
        DataGrid1.DataSource = bc

        If DataGrid1.DataSource IsNot Nothing Then
            For Each col As DataGridViewColumn In DataGrid1.Columns
                ' Each existing header cell is wrapped in an auto-filter header cell, so every
                ' column gets a filter drop-down.
                col.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(col.HeaderCell)
            Next
        End If
        DataGrid1.AutoResizeColumns()
        DataGrid1.RowTemplate.Height = 19
        cs.Close()
        ' rende l'ID non visibile
        DataGrid1.Columns(0).ReadOnly = False
        DataGrid1.Columns(0).Visible = False
        DataGrid1.Columns(1).Width = 200

        ' posizionamento su DataGrid1
        On Error Resume Next

        ' Clears the default first-row selection, then scrolls back to PosStart1 and reselects row
        ' PosDgv1 as they were saved before the reload.
        DataGrid1.Rows(0).Selected = False
        If Not IsNt(PosDgv1) Then
            DataGrid1.FirstDisplayedScrollingRowIndex = PosStart1
            DataGrid1.Rows(DataGrid1.FirstDisplayedScrollingRowIndex).Selected = False
            DataGrid1.Rows(0).Selected = False

            DataGrid1.Rows(PosDgv1).Selected = True
        End If

    End Sub

    Private Sub Frm_funzione_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        On Error Resume Next
        Cursor.Current = Cursors.Default
        Back_Form()
        Exit Sub
    End Sub

    Private Sub Frm_funzione_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' DESCRIZIONE:  correzione per aggiornamento richiesta,
        ' MOTIVO:       serve ad aggiornare la griglia subito e leggere
        '                subito la nuova variabile
        On Error Resume Next
        Call Ridimensiona()
        Exit Sub
    End Sub

    ''' <summary>
    ''' Captures the row and its id before editing starts, so CellEndEdit writes to the record that
    ''' was being edited.
    ''' </summary>
    Private Sub DataGrid1_CellBeginEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles DataGrid1.CellBeginEdit
        '=====================================
        ' Richiesta
        '=====================================

        PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
        PosDgv1 = Nothing
        PosDgv1 = DataGrid1.CurrentRow.Index

        C_Funzione = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("Idfunzione").Value
        Exit Sub
    End Sub
    Private Sub DataGrid1_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGrid1.CellClick
        '=====================================
        ' Richiesta
        '=====================================
        If IsNt(DataGrid1.Rows.Count) Then
            Exit Sub
        End If

        PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
        PosDgv1 = Nothing
        PosDgv1 = DataGrid1.CurrentRow.Index

        C_Funzione = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("Idfunzione").Value
        Exit Sub

    End Sub

    ''' <summary>
    ''' Saves the edited description. Example: for id 7 it opens "select * from Funzione  where
    ''' Idfunzione=7", sets the field and updates it. If no record matches, EOF is true and AddNew
    ''' inserts a new record instead.
    ''' </summary>
    Private Sub DataGrid1_CellEndEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGrid1.CellEndEdit
        Dim rrcd019 As ADODB.Recordset

        If IsNt(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("Descrizionefunzione").Value) Then
            Exit Sub
        End If

        If IsNt(C_Funzione) Then
            Riga = 0
        End If


        rrcd019 = rrcd1

        ' C_Funzione is an Integer, so once it has been cleared with Nothing it is 0 and the query
        ' looks for Idfunzione=0.
        rrcd019.Open("select * from Funzione  where Idfunzione=" & C_Funzione, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        If rrcd019.EOF Then
            rrcd019.AddNew()
        End If
        rrcd019.Fields("Descrizionefunzione").Value = DataGrid1.Rows(PosDgv1).Cells("Descrizionefunzione").Value

        rrcd019.Update()

        rrcd019.Close()
        rrcd019 = Nothing

		' Clears the key before the reload; the position and key are read again from the refreshed
		' grid below.
		C_Funzione = Nothing

        Call Ridimensiona()

        ' riposiziona la datagrid
        PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
        PosDgv1 = Nothing
        PosDgv1 = DataGrid1.CurrentRow.Index

        C_Funzione = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("Idfunzione").Value
    End Sub

    Private Sub DataGrid1_CellEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGrid1.CellEnter

        If IsNt(DataGrid1.Rows.Count) Then
            Exit Sub
        End If
        PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
        PosDgv1 = Nothing

        PosDgv1 = DataGrid1.CurrentRow.Index

        C_Funzione = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("Idfunzione").Value
    End Sub


    ''' <summary>
    ''' Two deletes are needed: a NULL description makes "not Descrizionefunzione &gt;''" unknown
    ''' rather than true, so the first statement removes NULL rows and the second removes the
    ''' remaining blank ones.
    ''' </summary>
    Private Sub Command4_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command4.Click
        TblInput = "delete from Funzione where Descrizionefunzione is null"
        EseguiSqlComm(TblInput)
        TblInput = "delete from Funzione where not Descrizionefunzione >''"
        EseguiSqlComm(TblInput)

        Call Close_rrcd()
        Me.Close()
    End Sub

    Private Sub DataGrid1_CellLeave(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGrid1.CellLeave
    End Sub
End Class
