' Lets the user choose a bank account, a cutoff date and an amount for issuing supplier payments,
' and shows what is still owed on supplier instalments. Ridimensiona fills two grids, the
' outstanding balance per supplier and per due date, from one subquery that nets each instalment
' against the sum of its recorded payments. CalcolaTotale adds up the per-date balances due before
' the chosen date and pre-fills the amount with that sum. Command2 needs a chosen bank (the shared
' Id_banca), a valid date and a non-negative amount, then passes date and amount to
' PagamentiEmissione1. Grid scroll and selection positions are kept in fields so each reload can
' restore them.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports ADODB
Imports System.Management

Friend Class PagamentiEmissione
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Command01 and its grid fields serve DataGrid1, the per-supplier grid; Command02 and its
    ''' fields mirror them for DataGrid2, the per-due-date grid.
    ''' </summary>
    Dim Command01 As New SqlCommand
    ''' <summary>
    ''' PosDgv1 is the selected row and PosStart1 the first visible row. They are saved on double
    ''' click and re-applied by Ridimensiona after the data is reloaded.
    ''' </summary>
    Dim PosDgv1 As Integer
    Dim PosStart1 As Integer
    ''' <summary>
    ''' Keeps the exact SQL text last used to fill DataGrid1.
    ''' </summary>
    Dim StringaExportDataGrid1 As String
    Dim Command02 As New SqlCommand
    Dim PosDgv2 As Integer
    Dim PosStart2 As Integer
    Dim StringaExportDataGrid2 As String
    Dim ImportoConVirgola As String
    Dim C_Stato As Double
    ''' <summary>
    ''' Written by Formatta_data in Data_KeyPress and read right after it to decide whether the
    ''' typed date is accepted.
    ''' </summary>
    Dim valida As Boolean
    Dim C_Cassa As Double
    Dim C_Banca As Double
    Dim C_Banca1 As Double
    Private StatusStrip1 As New System.Windows.Forms.StatusStrip
    Private FilterStatusLabel As New System.Windows.Forms.ToolStripStatusLabel
    Private WithEvents ShowAllLabel As System.Windows.Forms.ToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel("Show &All")

    Public Sub New()
        MyBase.new()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call.
    End Sub
    ''' <summary>
    ''' Each guard exits silently, so a click with missing data does nothing. The emptiness check
    ''' comes before CDbl so that empty text is never converted.
    ''' </summary>
    Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click

        If IsNt(Id_banca) Then Exit Sub
        If IsNt(Data.Text) Then Exit Sub
        If IsNt(ImportoEmissione.Text) Then Exit Sub
        If CDbl(ImportoEmissione.Text) < 0 Then Exit Sub
        If IsDate(Data.Text) = False Then Exit Sub
        ' The date and amount are copied into the next form's fields. This form is hidden, not
        ' closed, so FormClosed and Back_Form do not run here.
        LoadForm("PagamentiEmissione1", True)
        PagamentiEmissione1.Data.Text = Data.Text
        PagamentiEmissione1.ImportoEmissione.Text = ImportoEmissione.Text
        Me.Hide()
    End Sub
    Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
        Me.Close()
    End Sub
    Private Sub Data_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Data.Enter
        With Data
            .Select(0, Len(.Text))
        End With
    End Sub
    ''' <summary>
    ''' Enter (13) or Tab (9) validates the date. An invalid date is selected in full and keeps the
    ''' focus. A valid one is written back in the form Formatta_data produced, the total is
    ''' recomputed, and the focus moves to the amount.
    ''' </summary>
    Private Sub Data_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Data.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Or KeyAscii = 9 Then
            Val_Data = Data.Text
            Formatta_data(Val_Data, valida)
            If valida = False Then
                Data.SelectionStart = 0
                Data.SelectionLength = Len(Data.Text)
                Data.Focus()
            Else
                Data.Text = Val_Data
                CalcolaTotale()
                ImportoEmissione.Focus()
            End If
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub
    ''' <summary>
    ''' Sets the shared Id_banca that Command2 requires, then recomputes the total for the current
    ''' date.
    ''' </summary>
    Private Sub DataCombo1_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles DataCombo1.SelectionChangeCommitted
        If DataCombo1.SelectedValue Is Nothing Then Exit Sub
        Id_banca = DataCombo1.SelectedValue
        DataCombo1.Text = DataCombo1.GetItemText(DataCombo1.SelectedItem)
        CalcolaTotale()
        Data.Focus()
    End Sub
    ''' <summary>
    ''' An empty date becomes today. An unparsable date leaves the totals and grids unchanged.
    ''' </summary>
    Private Sub CalcolaTotale()
        If IsNt(Data.Text) Then Data.Text = Today
        If IsDate(Data.Text) = False Then Exit Sub
        Dim RsTemp As Recordset
        Dim AppoggioData As Date
        Dim Totale As Decimal
        RsTemp = New Recordset
        ' DateSerial rebuilds the date from its year, month and day, which drops any time part
        ' before it reaches MinoreStringaData.
        AppoggioData = DateSerial(Year(Data.Text), Month(Data.Text), Microsoft.VisualBasic.DateAndTime.Day(Data.Text))
        sql = "SELECT "
        ' With the left join, an instalment with no payment yet counts for its whole amount.
        sql = sql & vbCrLf & " sum(importopagamento-coalesce(P.importopagato,0)) As Totale "
        sql = sql & vbCrLf & " From Fornitoripagamenti left  join (select idrata, sum(importopagato) as importopagato from fornitoriratepagamenti group by idrata) P on P.idrata=fornitoripagamenti.id"
        ' Only unblocked instalments count, the same filter DataGrid2 uses. The per-supplier grid
        ' does not apply it.
        sql = sql & vbCrLf & " where bloccata =0"
        sql = sql & vbCrLf & " group by Datapagamento"
        sql = sql & vbCrLf & " having "
        ' An instalment with no payment yet counts for its whole amount.
        sql = sql & vbCrLf & " sum(importopagamento-coalesce(P.importopagato,0)) <>0"
        ' HAVING can test Datapagamento because it is a grouping column. Example: groups dated 10
        ' Jan owing 300 (500 due minus 200 paid) and 20 Jan owing 150, with cutoff 15 Jan, give a
        ' total of 300.
        sql = sql & vbCrLf & " and Datapagamento < " & MinoreStringaData(AppoggioData)
        RsTemp.Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        Totale = 0
        Do While RsTemp.EOF = False
            With RsTemp
                ' Once set, this stays active for the rest of the procedure. A field value that
                ' cannot be added, such as a Null, is skipped, and so are later errors in Close
                ' and formatting.
                On Error Resume Next
                Totale = Totale + .Fields("Totale").Value
            End With
            RsTemp.MoveNext()
        Loop
        RsTemp.Close()
        TotalePortafoglio.Text = FormatNumber(Totale, 2)
        ' The amount is pre-filled with the whole overdue balance. The user can then overwrite it
        ' in ImportoEmissione_KeyPress.
        ImportoEmissione.Text = Totale
        ImportoEmissione.Text = FormatNumber(ImportoEmissione.Text, 2)
        ' The grids are reloaded after every total recalculation, so both views reflect the
        ' current database state.
        Ridimensiona()
    End Sub
    ''' <summary>
    ''' Fills the bank combo with the accounts of macro 1 whose idgruppi starts with C.IV, leaving
    ''' out those whose contoreport ends in .0. Each entry shows the name followed by contoreport.
    ''' </summary>
    Private Sub CaricaConti()
        sql = "SELECT "
        sql = sql & vbCrLf & " idconto, "
        sql = sql & vbCrLf & " NomeConto+ ' ' + contoreport as NomeConto"
        sql = sql & vbCrLf & " from "
        sql = sql & vbCrLf & " conti "
        sql = sql & vbCrLf & " where IdMacro = 1 and idgruppi like 'C.IV%' and not contoreport like '%.0'"
        sql = sql & vbCrLf & " order by nomeconto"
        CaricaCB(DataCombo1, sql, "NomeConto", "idConto")
        On Error Resume Next
    End Sub
    Private Sub DataGrid1_DoubleClick(sender As Object, e As EventArgs) Handles DataGrid1.DoubleClick
        If IsNt(DataGrid1.Rows.Count) Then Exit Sub
        On Error Resume Next
        ' The saved positions let Ridimensiona put the view back where it was.
        PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
        PosDgv1 = DataGrid1.CurrentRow.Index
        ' The row is a supplier, so the bank stays the one chosen in DataCombo1, whose name is
        ' shown again.
        DataCombo1.Text = CaricaValore("conti", "nomeconto + ' ' + contoreport", "idconto", Id_banca)
    End Sub
    ''' <summary>
    ''' Ripeti is a shared flag. When it is set, the grids are reloaded once on reactivation, and
    ''' the flag is cleared first so later activations do not reload again.
    ''' </summary>
    Private Sub PagamentiEmissione_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        If Ripeti = True Then
            Ripeti = False
            Ridimensiona()
        End If
    End Sub
    Private Sub PagamentiEmissione_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Null importopagato values in fornitoripagamenti are turned into 0 before anything is
        ' shown.
        EseguiSqlComm("update fornitoripagamenti set importopagato=0 where importopagato is null")
        Ridimensiona()
        Ripeti = False
        On Error Resume Next
        ' DataGrid2 is ordered by Datapagamento, so its last row is the latest due date, and that
        ' becomes the default cutoff. With an empty grid the index is -1, the error is skipped,
        ' and CalcolaTotale then falls back to today.
        DataGrid2.Rows(DataGrid2.Rows.Count - 1).Selected = True
        Data.Text = DataGrid2.Rows(DataGrid2.Rows.Count - 1).Cells("scadenza").Value
        ' CalcolaTotale calls Ridimensiona again, so the grids are loaded twice on startup. The
        ' bank list is filled last.
        CalcolaTotale()
        CaricaConti()
    End Sub
    Private Sub PagamentiEmissione_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        On Error Resume Next
        Back_Form()
    End Sub
    ''' <summary>
    ''' Despite its name, this reloads both grids from the database. The On Error Resume Next at the
    ''' top covers the whole routine, so a failing query leaves the grids partly set up.
    ''' </summary>
    Private Sub Ridimensiona()
        On Error Resume Next
        sql = "SELECT "
        sql = sql & vbCrLf & " idcontatto, "
        sql = sql & vbCrLf & " NomeSocietà,"
        sql = sql & vbCrLf & " sum(importopagamento-coalesce(P.importopagato,0)) As Totale "
        sql = sql & vbCrLf & " From "
        sql = sql & vbCrLf & " Fornitoripagamenti left  join (select idrata, sum(importopagato) as importopagato from fornitoriratepagamenti group by idrata) P on P.idrata=fornitoripagamenti.id"
        ' The inner join drops instalments whose idfornitore has no row in contatti.
        sql = sql & vbCrLf & " inner join contatti C on C.idcontatto = fornitoripagamenti.idfornitore"
        sql = sql & vbCrLf & " GROUP BY "
        sql = sql & vbCrLf & " idcontatto, "
        sql = sql & vbCrLf & " NomeSocietà"
        ' Suppliers whose balance nets to exactly zero are hidden, and so are dates in the second
        ' query.
        sql = sql & vbCrLf & " having sum(importopagamento-coalesce(P.importopagato,0))<>0"
        sql = sql & vbCrLf & " order by nomesocietà"
        ' Apri_Cs opens the shared cs connection. It is closed after each grid is loaded, so the
        ' second query opens it again.
        Apri_Cs()
        Elenco = New DataTable
        Command01 = cs.CreateCommand
        Command01.CommandText = sql
        StringaExportDataGrid1 = Command01.CommandText
        Elenco.Clear()
        Elenco.Load(Command01.ExecuteReader)
        Command01.Dispose()
        DataGrid1.InitializeLifetimeService()
        Dim source As New BindingSource(Elenco, Nothing)
        DataGrid1.ReadOnly = False
        DataGrid1.DataSource = source
        If Not DataGrid1.DataSource Is Nothing Then
            For Each column As DataGridViewColumn In DataGrid1.Columns
                ' Each header cell is wrapped in an auto-filter cell that keeps the original
                ' header.
                column.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(column.HeaderCell)
                column.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2!, GraphicsUnit.Pixel)
            Next
        End If
        DataGrid1.RowTemplate.Height = 19
        cs.Close()
        DataGrid1.ReadOnly = True
        For i = 0 To DataGrid1.Columns.Count - 1
            DataGrid1.Columns(i).ReadOnly = True
        Next
        ' Column 0 is idcontatto, hidden but still in the bound row. Only Totale lies beyond
        ' column 1, so the amount formatting loop covers just that column.
        DataGrid1.Columns(0).Visible = False
        DataGrid1.Columns(1).HeaderText = "Nome "
        DataGrid1.Columns(1).ReadOnly = True
        DataGrid1.Columns(1).Width = 520
        For i = 2 To DataGrid1.Columns.Count - 1
            DataGrid1.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            DataGrid1.Columns(i).Width = 110
            DataGrid1.Columns(i).DefaultCellStyle.Format = "#,##0.00"
        Next
        sql = "SELECT "
        sql = sql & vbCrLf & " Datapagamento As Scadenza, "
        sql = sql & vbCrLf & " sum(importopagamento-coalesce(P.importopagato,0)) As Totale "
        sql = sql & vbCrLf & " From Fornitoripagamenti left  join (select idrata, sum(importopagato) as importopagato from fornitoriratepagamenti group by idrata) P on P.idrata=fornitoripagamenti.id"
        sql = sql & vbCrLf & " where bloccata =0"
        sql = sql & vbCrLf & " group by Datapagamento"
        sql = sql & vbCrLf & " having "
        sql = sql & vbCrLf & " sum(importopagamento-coalesce(P.importopagato,0)) <>0"
        sql = sql & vbCrLf & " order by Datapagamento"
        Apri_Cs()
        Portafoglio = New DataTable
        Command02 = cs.CreateCommand
        Command02.CommandText = sql
        StringaExportDataGrid2 = Command02.CommandText
        Portafoglio.Clear()
        Portafoglio.Load(Command02.ExecuteReader)
        Command02.Dispose()
        DataGrid2.InitializeLifetimeService()
        Dim source1 As New BindingSource(Portafoglio, Nothing)
        DataGrid2.ReadOnly = False
        DataGrid2.DataSource = source1
        If Not DataGrid2.DataSource Is Nothing Then
            For Each column As DataGridViewColumn In DataGrid2.Columns
                column.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(column.HeaderCell)
                column.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2!, GraphicsUnit.Pixel)
            Next
        End If
        DataGrid2.RowTemplate.Height = 19
        cs.Close()
        DataGrid2.ReadOnly = True
        DataGrid2.Columns(0).Width = 100
        DataGrid2.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        DataGrid2.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        DataGrid2.Columns(1).Width = 110
        DataGrid2.Columns(1).DefaultCellStyle.Format = "#,##0.00"
        On Error Resume Next
        ' Selection is cleared first, then the saved row is selected again. If the reload has
        ' fewer rows, the out-of-range index errors and is skipped.
        DataGrid1.Rows(0).Selected = False
        If IsNt(PosDgv1) = False Then
            DataGrid1.FirstDisplayedScrollingRowIndex = PosStart1
            DataGrid1.Rows(DataGrid1.FirstDisplayedScrollingRowIndex).Selected = False
            DataGrid1.Rows(0).Selected = False
            DataGrid1.Rows(PosDgv1).Selected = True
        End If
        If IsNt(PosDgv2) = False Then
            DataGrid2.FirstDisplayedScrollingRowIndex = PosStart2
            DataGrid2.Rows(DataGrid2.FirstDisplayedScrollingRowIndex).Selected = False
            DataGrid2.Rows(0).Selected = False
            DataGrid2.Rows(PosDgv2).Selected = True
        End If
    End Sub
    Private Sub ImportoEmissione_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ImportoEmissione.Enter
        With ImportoEmissione
            .Select(0, Len(.Text))
        End With
    End Sub
    ''' <summary>
    ''' Enter or Tab normalises the amount: ControllaVirgola works on the copy in ImportoConVirgola,
    ''' the result is shown with two decimals, and an empty field becomes 0.00. Err is cleared first
    ''' so that only this step decides whether the focus moves on to Command2.
    ''' </summary>
    Private Sub ImportoEmissione_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles ImportoEmissione.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Or KeyAscii = 9 Then
            Err.Clear()
            If IsNt(ImportoEmissione.Text) = False Then
                ImportoConVirgola = ImportoEmissione.Text
                ControllaVirgola(ImportoConVirgola)
                ImportoEmissione.Text = FormatNumber(ImportoConVirgola, 2)
            Else
                ImportoEmissione.Text = FormatNumber(0, 2)
            End If
            If IsNt(Err.Number) Then
                Command2.Focus()
            Else
                ImportoEmissione.Focus()
            End If
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub
    ''' <summary>
    ''' Only the position is stored, for Ridimensiona to restore. Clicking a due date does not
    ''' change the Data field.
    ''' </summary>
    Private Sub DataGrid2_Click(sender As Object, e As EventArgs) Handles DataGrid2.Click
        If IsNt(DataGrid2.Rows.Count) Then Exit Sub
        On Error Resume Next
        PosStart2 = DataGrid2.FirstDisplayedScrollingRowIndex
        PosDgv2 = DataGrid2.CurrentRow.Index
    End Sub
    Private Sub DataGrid1_KeyUp(eventSender As Object, eventArgs As KeyEventArgs) Handles DataGrid1.KeyUp
        On Error Resume Next
        If DataGrid1 Is Nothing Then Exit Sub
        ' RowTemplate.Height applies to rows created after this point, such as those from the next
        ' reload.
        If eventArgs.KeyCode = Keys.F12 Then DataGrid1.RowTemplate.Height = 19
    End Sub
    Private Sub DataGrid2_KeyUp(eventSender As Object, eventArgs As KeyEventArgs) Handles DataGrid2.KeyUp
        On Error Resume Next
        If DataGrid2 Is Nothing Then Exit Sub
        If eventArgs.KeyCode = Keys.F12 Then DataGrid2.RowTemplate.Height = 19
    End Sub
End Class
