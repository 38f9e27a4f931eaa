''' <summary>
''' Lists supplier payment batches presented after the date from LaDataDef, one row per batch, date
''' and bank with the summed payment amount, and lets the user delete a batch or pass it on for
''' issuing. Ridimensiona rebuilds the grid on load, on each search and after a deletion. A
''' double-click stores the batch number and bank in Id_Distinta and Id_banca, which are shared
''' outside this class, and enables both buttons. Command1 clears each payment's link and then
''' deletes the batch rows. Command2 hands the amount to PagamentiEmissione2 and hides this form.
''' PosDgv1 and PosStart1 carry the selected row and scroll position across reloads.
''' </summary>
Friend Class PagamentiDistintaModifica
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Ridimensiona replaces this with a new table on every reload, so the grid never shows stale
    ''' rows.
    ''' </summary>
    Public WithEvents Elenco As New DataTable
    Dim Command01 As New SqlClient.SqlCommand
    ''' <summary>
    ''' PosDgv1 and PosStart1 are set on double-click and read by Ridimensiona to reselect the row
    ''' and restore the scroll position after the grid is rebuilt.
    ''' </summary>
    Dim PosDgv1 As Integer
    Dim PosStart1 As Integer
    Dim StringaExportDataGrid1 As String
    Private DataDefinitiva As DateTime

    Private C_Sede As Short
    ''' <summary>
    ''' PP is the running progress value and P the step per record during a deletion.
    ''' </summary>
    Private PP As Decimal
    Private P As Decimal
    Dim StatusStrip1 As StatusStrip = New StatusStrip()
    Dim FilterStatusLabel As ToolStripStatusLabel = New ToolStripStatusLabel()
    Private WithEvents ShowAllLabel As ToolStripStatusLabel = New ToolStripStatusLabel("Show &All")


    ''' <summary>
    ''' Builds the grouped query, loads it into a new DataTable and binds it through a
    ''' BindingSource. It then gives each column an autofilter header, formats the columns and
    ''' restores the previous selection; On Error Resume Next lets a failing step be skipped.
    ''' </summary>
    Private Sub Ridimensiona()
        On Error Resume Next

        sql = "Select "
        sql = sql & vbCrLf & " NumeroDistinta,"
        sql = sql & vbCrLf & " DataPresentazione,"
        sql = sql & vbCrLf & " contatti.nomesocietà,"
        sql = sql & vbCrLf & " sum(ImportoPagamento) as Importo,"
        sql = sql & vbCrLf & " IDBanca"
        sql = sql & vbCrLf & " from "
        sql = sql & vbCrLf & " FornitoriEmettiPagamenti inner join contatti on contatti.idcontatto = FornitoriEmettiPagamenti.idbanca"

        sql = sql & vbCrLf & " where DataPresentazione > " & StringaData(LaDataDef())

        ' An optional search number narrows the list to one batch. Val("12abc") gives 12 and Str
        ' turns that into " 12"; text with no leading digits gives 0.
        If IsNt(Numero_Ricerca.Text) = False Then
            sql = sql & vbCrLf & "  and NumeroDistinta =" & Str(Val(Numero_Ricerca.Text))
        End If

        ' Grouping by every selected column except the sum yields one row per batch and bank. For
        ' example, payments of 100 and 250.50 in batch 7 give a single row with Importo 350.50.
        sql = sql & vbCrLf & " group by"
        sql = sql & vbCrLf & " NumeroDistinta,"
        sql = sql & vbCrLf & " DataPresentazione,"
        sql = sql & vbCrLf & " contatti.nomesocietà,"
        sql = sql & vbCrLf & " IDBanca"

        sql = sql & vbCrLf & " order by"
        sql = sql & vbCrLf & " NumeroDistinta,"
        sql = sql & vbCrLf & " DataPresentazione,"
        sql = sql & vbCrLf & " contatti.nomesocietà"


        Apri_Cs()

        Elenco = New DataTable

        Command01 = cs.CreateCommand()

        Command01.CommandText = sql

        ' Keeps the text of the last query run for the grid.
        StringaExportDataGrid1 = Command01.CommandText


        Elenco.Clear()
        Elenco.Load(Command01.ExecuteReader)

        Command01.Dispose()

        DataGrid1.InitializeLifetimeService()

        Dim binding As New BindingSource(Elenco, Nothing)

        DataGrid1.ReadOnly = False
        DataGrid1.DataSource = binding

        If Not DataGrid1.DataSource Is Nothing Then
            For Each c As DataGridViewColumn In DataGrid1.Columns
                c.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(c.HeaderCell)
                c.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2!, GraphicsUnit.Pixel)
            Next c
        End If

        DataGrid1.RowTemplate.Height = 19

        cs.Close()
        DataGrid1.ReadOnly = True

        On Error Resume Next

        On Error Resume Next
        For i = 0 To DataGrid1.Columns.Count - 1
            DataGrid1.Columns(i).ReadOnly = True
        Next

        ' Column indexes follow the SELECT order: 0 NumeroDistinta, 1 DataPresentazione, 2
        ' nomesocietà, 3 Importo, 4 IDBanca.
        DataGrid1.Columns(0).Width = 100
        DataGrid1.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        DataGrid1.Columns(1).Width = 100
        DataGrid1.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        DataGrid1.Columns(2).Width = 450

        DataGrid1.Columns(3).Width = 100
        DataGrid1.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight


        ' IDBanca stays in the grid, though hidden, because the double-click handler reads it by
        ' name.
        DataGrid1.Columns(4).Visible = False
        DataGrid1.Columns(5).Visible = False

        ' Shows 1234.5 as 1,234.50, with separators from the current culture.
        DataGrid1.Columns(3).DefaultCellStyle.Format = "#,##0.00"


        On Error Resume Next

        ' The grid selects its first row on binding, so that selection is cleared; the saved
        ' scroll position and row are then restored unless IsNt flags PosDgv1.
        DataGrid1.Rows(0).Selected = False
        If IsNt(PosDgv1) = False Then
            DataGrid1.FirstDisplayedScrollingRowIndex = PosStart1
            DataGrid1.Rows(DataGrid1.FirstDisplayedScrollingRowIndex).Selected = False
            DataGrid1.Rows(0).Selected = False
            DataGrid1.Rows(PosDgv1).Selected = True
        End If

    End Sub

    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click

        ' Does nothing until a batch has been chosen by double-click.
        If IsNt(Id_Distinta) = True Then Exit Sub
        If MsgBox(S_Sicuro, MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub

        ' From here on, an error shows its message and execution resumes at the following
        ' statement, so one bad record does not stop the loop.
        On Error GoTo pippo

        rrcd1.Open("select * from FornitoriEmettiPagamenti where numerodistinta=" & Id_Distinta, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        ProgressBar1.Visible = True
        ' The record count is read from the last position before returning to the first. With
        ' Maximum 100 and 8 records, the step P is 12.5.
        If rrcd1.EOF = False Then
            rrcd1.MoveLast()
            PP = 0
            P = 0
            P = ProgressBar1.Maximum / rrcd1.RecordCount
            rrcd1.MoveFirst()
        End If

        Do While rrcd1.EOF = False

            ' Clears bloccata on the schedule row that this batch entry refers to through
            ' IdScadenziario.
            sql = "update fornitoripagamenti set bloccata =0 where id = " & rrcd1.Fields("IdScadenziario").Value

            EseguiSqlComm(sql)

            ' Only the payments of the batch's own transaction go; a payment posted to the ledger stays.
            EseguiSqlComm("delete from fornitoriratepagamenti where idrata = " & rrcd1.Fields("IdScadenziario").Value & " and idtransazione = " & rrcd1.Fields("IdTransazione").Value)

            ' Wraps PP back to 0 instead of letting it pass Maximum, because a ProgressBar rejects
            ' a Value above Maximum.
            If (PP + P) > ProgressBar1.Maximum Then PP = 0

            PP = PP + P
            ProgressBar1.Value = PP

            rrcd1.MoveNext()
        Loop
        rrcd1.Close()
        ProgressBar1.Visible = False

        '''''''''''''''''''''''''
        ''''''''DELETE
        '''''''''''''''''''''''''
        sql = "delete "
        ' The batch rows are removed only after the loop, because the loop reads IdScadenziario
        ' and IdTransazione from them.
        sql = sql & vbCrLf & " FROM "
        sql = sql & vbCrLf & " FornitoriEmettiPagamenti  "
        sql = sql & vbCrLf & " where "
        sql = sql & vbCrLf & " NumeroDistinta = " & Id_Distinta

        EseguiSqlComm(sql)


        On Error Resume Next
        ' Reloads the list without the deleted batch. Clearing Id_Distinta makes both button
        ' handlers exit until a new row is double-clicked.
        Call Ridimensiona()

        Id_Distinta = 0
        Numero_Ricerca.Text = ""

        Exit Sub
pippo:

        MsgBox(Err.Description)
        ' Resume Next continues with the statement after the one that failed.
        Resume Next

    End Sub

    Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
        If IsNt(Id_Distinta) = True Then Exit Sub
        ' The amount presented is the batch's, as PagamentiEmissione hands its own to PagamentiEmissione1.
        PagamentiEmissione2.ImportoEmissione.Text = FormatNumber(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("Importo").Value, 2)
        ' The form is hidden rather than closed, so FormClosed and Back_Form do not run here.
        LoadForm("PagamentiEmissione2", True)
        Me.Hide()
    End Sub

    Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
        ' Closing raises FormClosed, which calls Back_Form.
        Me.Close()
    End Sub

    Private Sub DataGrid1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGrid1.DoubleClick

        On Error Resume Next


        If IsNt(DataGrid1.Rows.Count) = True Then Exit Sub
        On Error Resume Next

        ' Saves the scroll position and row so that Ridimensiona can restore them after a reload.
        PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
        PosDgv1 = 0
        PosDgv1 = DataGrid1.CurrentRow.Index

        Id_Distinta = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("NumeroDistinta").Value
        ' The batch's own bank, which PagamentiEmissione2 issues it through.
        Id_banca = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("IDBanca").Value
        N_transizione = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("NumeroTransazione").Value
        ' Both buttons act on Id_Distinta, so they are enabled only when the row yielded a batch
        ' number.
        If IsNt(Id_Distinta) = True Then
            Command1.Enabled = False
            Command2.Enabled = False
        Else
            Command1.Enabled = True
            Command2.Enabled = True
            Command2.Focus()
        End If




    End Sub

    Private Sub PagamentiDistintaModifica_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error Resume Next

        ' Starts with no batch chosen, so both buttons begin disabled.
        Id_Distinta = 0

        If IsNt(Id_Distinta) = True Then
            Command1.Enabled = False
            Command2.Enabled = False
        Else
            Command1.Enabled = True
            Command2.Enabled = True
            Command2.Focus()
        End If

        On Error Resume Next
        Call Ridimensiona()
    End Sub


    Private Sub PagamentiDistintaModifica_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        On Error Resume Next
        Back_Form()
    End Sub

    Private Sub Numero_Ricerca_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Numero_Ricerca.Enter
        ' Entering the search box reloads the list and disables both buttons. Selecting the whole
        ' text lets a new number replace the old one as it is typed.
        On Error Resume Next
        Call Ridimensiona()
        Command2.Enabled = False
        Command1.Enabled = False
        With Numero_Ricerca
            .Select(0, Len(.Text))
        End With
    End Sub

    Private Sub Numero_Ricerca_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Numero_Ricerca.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)


        ' Enter (13) or Tab (9) runs the search with the typed number.
        If KeyAscii = 13 Or KeyAscii = 9 Then
            On Error Resume Next
            On Error Resume Next
            Call Ridimensiona()

        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub


    Private Sub DataGrid1_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DataGrid1.KeyUp
        On Error Resume Next
        If DataGrid1 Is Nothing = True Then Exit Sub
        ' F12 resets the template row height to 19; RowTemplate affects only rows created after
        ' the change.
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F12 Then
            DataGrid1.RowTemplate.Height = 19
        End If
    End Sub


End Class
