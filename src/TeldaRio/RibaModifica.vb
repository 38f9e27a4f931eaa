' Lists ClientiRiba rows not yet presented (Presentata = 0 or no DataEmissione), optionally
' narrowed to the supplier picked in DCContatti and to the invoice number typed in Numero_Ricerca.
' On load the combo is filled with suppliers that have such rows, then Ridimensiona queries, binds
' and formats DataGrid1. Committing a supplier, pressing Enter or Tab in either box, or entering
' the search box reruns Ridimensiona. A double-click stores the row position plus Id_Fornitore and
' Id_Debito; Ridimensiona uses the position to restore scrolling, and Command2 needs Id_Fornitore
' before it opens the edit form.
Option Strict Off
Option Explicit On
Imports System.Data.SqlClient

Friend Class RibaModifica
    Inherits System.Windows.Forms.Form
    Dim sql As String
    Dim Command As New SqlCommand
    Dim StringaExportDataGrid1 As String
    ''' <summary>
    ''' Scroll row and selected row saved by a double-click so that Ridimensiona can put the grid
    ''' back where it was after reloading.
    ''' </summary>
    Dim PosStart1 As Double
    Dim PosDgv1 As Double
    Dim DataDefinitiva As Date
    Dim C_Sede As Short
    Dim StatusStrip1 As New StatusStrip
    Dim FilterStatusLabel As New ToolStripStatusLabel
    Private WithEvents ShowAllLabel As New ToolStripStatusLabel("Show &All")

	''' <summary>
	''' A commit with no selected value is ignored; otherwise Id_Fornitore is set so the reload
	''' below filters on that supplier.
	''' </summary>
	Private Sub DcContatti_SelectionChangeCommitted(ByVal sender As Object, ByVal e As EventArgs) Handles DCContatti.SelectionChangeCommitted
        If DCContatti.SelectedValue Is Nothing Then Exit Sub
		Id_Fornitore = CDbl(DCContatti.SelectedValue)
		DCContatti.Text = DCContatti.SelectedItem.ToString
		Ridimensiona()
	End Sub
	Private Sub DcContatti_KeyPress(ByVal eventSender As Object, ByVal e As KeyPressEventArgs) Handles DCContatti.KeyPress
        ' Character codes 13 and 9 are Enter and Tab.
        If Asc(e.KeyChar) = 13 Or Asc(e.KeyChar) = 9 Then
            Ridimensiona()
        End If
	End Sub

	''' <summary>
	''' Rebuilds the query from the current filters, loads it into Elenco, binds it to DataGrid1 and
	''' formats the columns; errors before the Resume Next switch show a message box and stop the
	''' method.
	''' </summary>
	Private Sub Ridimensiona()
        On Error GoTo ErroreRidimensiona

        sql = "SELECT  "


		sql = sql & vbCrLf & " ClientiRiba.id,"
        sql = sql & vbCrLf & " mnemo + ' * ' + NomeSocietà as NomeSocietà,"
        sql = sql & vbCrLf & " ClientiRiba.NumeroFattura, "
        sql = sql & vbCrLf & " ClientiRiba.DataFattura, "
        sql = sql & vbCrLf & " ClientiRiba.DataEmissione, "
        sql = sql & vbCrLf & " ClientiRiba.DataScadenza, "
		sql = sql & vbCrLf & " ClientiRiba.ImportoPagamento,"

        ' IdFornitore and IdScadenziario must stay last: they are hidden by position below, and
        ' the double-click handler reads them by name.
        sql = sql & vbCrLf & " ClientiRiba.Note, ClientiRiba.IdFornitore,ClientiRiba.IdScadenziario"

        sql = sql & vbCrLf & "" _
         & " FROM ClientiRiba  " _
         & vbCrLf & " left JOIN contatti " _
         & vbCrLf & " ON ClientiRiba.IdFornitore = contatti.IdContatto" _
          & vbCrLf & " where " _
          & vbCrLf & " (ClientiRiba.Presentata = 0 or ClientiRiba.DataEmissione is null)"

        ' The supplier id is written into the SQL text, while the invoice number goes in as a
        ' parameter that is added under the same test at the AddWithValue line, so the two checks
        ' must stay in step.
        If IsNt(Id_Fornitore) = False Then sql = sql & vbCrLf & " and ClientiRiba.idfornitore = " & Id_Fornitore
        If IsNt(Numero_Ricerca.Text) = False Then sql = sql & vbCrLf & " and NumeroFattura = @NumeroFattura"

        sql = sql & vbCrLf & " order by "

        sql = sql & vbCrLf & " mnemo + ' * ' + NomeSocietà,"
		sql = sql & vbCrLf & " ClientiRiba.NumeroFattura, " _
            & vbCrLf & " ClientiRiba.DataFattura, " _
            & vbCrLf & " ClientiRiba.DataEmissione, " _
            & vbCrLf & " ClientiRiba.DataScadenza, " _
        & vbCrLf & " ClientiRiba.ImportoPagamento," _
            & vbCrLf & " ClientiRiba.IdFornitore"

        Apri_Cs()

        ' A new DataTable each call, so any earlier binding keeps its own table.
        Elenco = New System.Data.DataTable
        Command = cs.CreateCommand()
        Command.CommandText = sql
        If IsNt(Numero_Ricerca.Text) = False Then Command.Parameters.AddWithValue("@NumeroFattura", Numero_Ricerca.Text)

        StringaExportDataGrid1 = Command.CommandText

        Elenco.Clear()
        Elenco.Load(Command.ExecuteReader)
        Command.Dispose()
        DataGrid1.InitializeLifetimeService()
        ' The BindingSource gives the auto-filter header cells a source they can filter.
        Dim SourceDelleRassegne As New BindingSource(Elenco, Nothing)


        DataGrid1.ReadOnly = False

        DataGrid1.DataSource = SourceDelleRassegne

        ' Every header becomes an auto-filter cell, and cells use a 10.2-pixel font.
        If (DataGrid1.DataSource) IsNot Nothing Then
            For Each column As DataGridViewColumn In DataGrid1.Columns
                column.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(column.HeaderCell)
                column.DefaultCellStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.GraphicsUnit.Pixel)
            Next
        End If
        DataGrid1.RowTemplate.Height = 19
        cs.Close()

        DataGrid1.ReadOnly = True
        For i = 0 To DataGrid1.Columns.Count - 1
            DataGrid1.Columns(i).ReadOnly = True
        Next i

        ' Indexes follow the SELECT order: 0 id, 1 name, 2 invoice number, 3 to 5 the three dates,
        ' 6 amount, 7 Note, 8 IdFornitore, 9 IdScadenziario; adding a column to the query shifts
        ' them all.
        DataGrid1.Columns(0).Visible = False
        DataGrid1.Columns(1).Width = 380

        DataGrid1.Columns(2).Width = 100
        DataGrid1.Columns(2).HeaderText = "   Nr." & vbCrLf & " Fatt."
        DataGrid1.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        DataGrid1.Columns(3).Width = 100
        DataGrid1.Columns(3).HeaderText = " Data" & vbCrLf & " Fatt."
        DataGrid1.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

        DataGrid1.Columns(3).Width = 100
        DataGrid1.Columns(3).HeaderText = " Data" & vbCrLf & " Fatt."
        DataGrid1.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter


        ' Columns 3 to 5 are the invoice, emission and due dates, all centred at width 100.
        For i = 3 To 5
            DataGrid1.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            DataGrid1.Columns(i).Width = 100
            DataGrid1.Columns(i).Visible = True

        Next i

        DataGrid1.Columns(6).Width = 120
        DataGrid1.Columns(6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        ' For example, 1234.5 shows as 1,234.50, with separators from the current culture.
        DataGrid1.Columns(6).DefaultCellStyle.Format = "#,##0.00"

        ' With ten columns this hides 8 and 9, the two ids.
        For i = DataGrid1.Columns.Count - 2 To DataGrid1.Columns.Count - 1
            DataGrid1.Columns(i).Visible = False

        Next i
        ' From here failures such as an empty grid or an out-of-range saved row are silently
        ' skipped, so restoring the position never shows a message.
        On Error Resume Next


        ' Clears the selection the grid gives its first row, then, unless IsNt flags PosDgv1,
        ' reselects the row saved by the last double-click.
        DataGrid1.FirstDisplayedScrollingRowIndex = PosStart1
        DataGrid1.Rows(DataGrid1.FirstDisplayedScrollingRowIndex).Selected = False
        DataGrid1.Rows(0).Selected = False
        If IsNt(PosDgv1) = False Then
            DataGrid1.FirstDisplayedScrollingRowIndex = PosStart1
            DataGrid1.Rows(DataGrid1.FirstDisplayedScrollingRowIndex).Selected = False
            DataGrid1.Rows(0).Selected = False
            DataGrid1.Rows(PosDgv1).Selected = True
        End If
        Exit Sub
ErroreRidimensiona:
        MsgBox(Err.Description, MsgBoxStyle.Exclamation)
	End Sub
	Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
		' Nothing opens until a supplier is known, either from the combo or from a double-clicked
		' row.
		If IsNt(Id_Fornitore) = True Then Exit Sub
        LoadForm("RibaModificaModifica", True)
	End Sub
	Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
        Close()
	End Sub
    ''' <summary>
    ''' Errors are ignored, so with no current row the fields keep their previous values.
    ''' </summary>
    Private Sub DataGrid1_DoubleClick(sender As Object, e As EventArgs) Handles DataGrid1.DoubleClick
        On Error Resume Next
        If IsNt(DataGrid1.Rows.Count) = True Then Exit Sub
        PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
        PosDgv1 = DataGrid1.CurrentRow.Index
        Id_Fornitore = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("idFornitore").Value
        Id_Debito = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("IdScadenziario").Value

    End Sub
    ''' <summary>
    ''' Resets N_Transizione and the Nrmov box to zero before the first load.
    ''' </summary>
    Private Sub CreaTemp1()
        N_Transizione = 0
        Nrmov.Text = 0
    End Sub
	''' <summary>
	''' The inner join plus grouping lists each supplier only once, and only suppliers with at least
	''' one ClientiRiba row.
	''' </summary>
	Private Sub RibaModifica_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        CreaTemp1()
        sql = "Select "

        sql = sql & vbCrLf & " IDcontatto"
        sql = sql & vbCrLf & ", NomeSocietà as NomeSocietà"
        sql = sql & vbCrLf & " from "
        sql = sql & vbCrLf & " clientiriba"
        sql = sql & vbCrLf & " inner join contatti on clientiriba.idfornitore = contatti.idcontatto"

        sql = sql & vbCrLf & " group by"
        sql = sql & vbCrLf & " IDcontatto"
        sql = sql & vbCrLf & ", NomeSocietà"
        sql = sql & vbCrLf & " order by"
        sql = sql & vbCrLf & " NomeSocietà"


        CaricaCB(DCContatti, sql, "nomesocietà", "idcontatto")
        On Error Resume Next
        On Error Resume Next
		Ridimensiona()
		
	End Sub
	''' <summary>
	''' Back_Form runs on close with errors ignored.
	''' </summary>
	Private Sub RibaModifica_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		On Error Resume Next
		Back_Form()
	End Sub
	''' <summary>
	''' Entering the box reloads with the current filters, disables Command2 and selects the
	''' existing text so typing replaces it.
	''' </summary>
	Private Sub Numero_Ricerca_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Numero_Ricerca.Enter
		On Error Resume Next
		Ridimensiona()
		Command2.Enabled = False
		With Numero_Ricerca
			.Select(0, Len(.Text))
		End With
	End Sub
	Private Sub Numero_Ricerca_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Numero_Ricerca.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Or KeyAscii = 9 Then
            On Error Resume Next
            Ridimensiona()
        End If
        ' The key is passed back unchanged; it is swallowed only when its code is 0.
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
	End Sub
	
    
    Private Sub DataGrid1_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DataGrid1.KeyUp
        On Error Resume Next
        If DataGrid1 Is Nothing Then Exit Sub


        ' F12 resets the template height, which affects only rows created after the change.
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F12 Then
            DataGrid1.RowTemplate.Height = 19
        Else
        End If
    End Sub

End Class
