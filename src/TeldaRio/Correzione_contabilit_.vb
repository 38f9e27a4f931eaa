' Lists double-entry transactions dated after the balance date that carry no VAT section, one grid
' row per transaction number, date, description and site. The list can be narrowed to ten numbers
' either side of the number typed in Text1. Loading the form seeds Text1 from the counter table
' and fills the grid through Ridimensiona, which every reload path reuses. Double-clicking a row
' stores its number, date, site and scroll position in shared fields, which the delete and
' correction buttons then read. After a delete the grid is reloaded and the stored row is selected
' again.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports ADODB
Friend Class Correzione_contabilità
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' Site of the selected transaction. It is reset to Id_sedeglobale on each grid reload and
	''' overwritten with the row's idsede on double-click, so the buttons act on the site of the
	''' clicked row.
	''' </summary>
	Dim C_Sede As Double
	Dim Command01 As SqlClient.SqlCommand = New SqlClient.SqlCommand
	''' <summary>
	''' Index of the double-clicked row and of the first visible row at that moment; Ridimensiona
	''' uses both to scroll back and reselect that row after a reload.
	''' </summary>
	Dim PosDgv1 As Integer
	Dim PosStart1 As Integer
	''' <summary>
	''' Date of the selected transaction, checked with ControllaDate before a delete or a
	''' correction.
	''' </summary>
	Dim D_Transazione As Object

	''' <summary>
	''' Holds the SQL text of the last query loaded into the grid.
	''' </summary>
	Dim StringaExportDataGrid1 As String
	Dim sql As String


	' DataGridView Filter

	' Fields
	Private StatusStrip1 As New System.Windows.Forms.StatusStrip
	Private FilterStatusLabel As New System.Windows.Forms.ToolStripStatusLabel
    Private WithEvents ShowAllLabel As New System.Windows.Forms.ToolStripStatusLabel("Show &All")


	''' <summary>
	''' Rebuilds the grid query from the current site and Text1, then rebinds DataGrid1. Only
	''' transactions dated after F_DataBilancio with seziva null or zero are listed, and the GROUP
	''' BY collapses the lines of one transaction into a single row.
	''' </summary>
	Private Sub Ridimensiona()
		C_Sede = Id_sedeglobale
		TblInput = "SELECT  "
		TblInput = TblInput & " NumeroTransazione, "
		TblInput = TblInput & " DataTransazione, "
		TblInput = TblInput & " Description, "
		TblInput = TblInput & " IdSede"
		TblInput = TblInput & " From Partitadoppia"
		TblInput = TblInput & "  where "
		TblInput = TblInput & " datatransazione > " & StringaData(F_DataBilancio())
		TblInput = TblInput & "  and "
		If IsNt(Text1.Text) = False Then
			' With Text1 = 250 the range is 240 to 260, both ends included; Option Strict Off lets
			' the text take part in the arithmetic. The trailing "and" joins the seziva condition
			' that follows.
			TblInput = TblInput & "  NumeroTransazione between " & Text1.Text - 10 & " and  " & Text1.Text + 10
			TblInput = TblInput & "  and "
		End If
		TblInput = TblInput & " (seziva is null or seziva = 0) "
		TblInput = TblInput & " GROUP BY NumeroTransazione, "
		TblInput = TblInput & " DataTransazione, "
		TblInput = TblInput & " Description, IdSede"
		TblInput = TblInput & " ORDER BY NumeroTransazione, DataTransazione"

        Apri_Cs()

		Dim Elenco As DataTable = New DataTable()
		Command01 = cs.CreateCommand
		Command01.CommandText = TblInput
		StringaExportDataGrid1 = Command01.CommandText
		Elenco.Clear()
		' Load reads the whole result into the table before the command is disposed and the
		' connection closed below.
		Elenco.Load(Command01.ExecuteReader)
		Command01.Dispose()

		DataGrid1.InitializeLifetimeService()
		Dim Sorgente_Dati_Griglia As BindingSource = New BindingSource(Elenco, Nothing)

		DataGrid1.ReadOnly = False
		DataGrid1.DataSource = Sorgente_Dati_Griglia

		If DataGrid1.DataSource IsNot Nothing Then
			Dim column As DataGridViewColumn

			For Each column In DataGrid1.Columns
				' Each column's header cell is replaced by an auto-filter header built from the
				' existing one, so the filter headers are set up again after every rebind.
				column.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(column.HeaderCell)
				column.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2!, GraphicsUnit.Pixel)
			Next
		End If

		DataGrid1.AutoResizeColumns()
		DataGrid1.AutoResizeRows()

		cs.Close()

		' The grid is writable only while binding; afterwards the grid and each of its columns are
		' set read-only.
		DataGrid1.ReadOnly = True

        ' From here on errors are skipped, so a result with fewer than three columns or no rows
        ' does not stop the header renaming or the row reselection.
        On Error Resume Next
        On Error Resume Next

        For i = 0 To DataGrid1.Columns.Count - 1

            DataGrid1.Columns(i).ReadOnly = True

        Next i


        ' Only the first three headers are renamed; the site column keeps its field name.
        DataGrid1.Columns(0).HeaderText = "N.Registrazione"
        DataGrid1.Columns(1).HeaderText = "Data Reg."
        DataGrid1.Columns(2).HeaderText = "Descrizione movimento"


        On Error Resume Next
        DataGrid1.Rows(0).Selected = False

        ' Restores the scroll position and selection saved by the double-click, so after a delete
        ' the user stays near the removed row. An index past the new row count raises an error,
        ' which is skipped.
        If IsNt(PosDgv1) = False Then

            DataGrid1.FirstDisplayedScrollingRowIndex = PosStart1
            DataGrid1.Rows(DataGrid1.FirstDisplayedScrollingRowIndex).Selected = False
            DataGrid1.Rows(0).Selected = False
            DataGrid1.Rows(PosDgv1).Selected = True

        End If
    End Sub

    ''' <summary>
    ''' Opens the correction form for the selected transaction. Nothing happens until a row has been
    ''' double-clicked, and a failed date check clears the selection so the row must be picked
    ''' again.
    ''' </summary>
    Private Sub Command3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Click


        If IsNt(C_Sede) Or IsNt(N_transizione) Then Exit Sub

        If ControllaDate(D_Transazione) = False Then
            MsgBox(S_WrongDate)
            N_transizione = Nothing
            Exit Sub
        End If

        ' The site reaches the next form through the shared Sede_Passaggio. CreaTempLgg and
        ' CaricaTempPn run in that order before LoadForm, and this form is hidden rather than
        ' closed, so FormClosed and Back_Form are not triggered here.
        Sede_Passaggio = C_Sede
        CreaTempLgg()
        CaricaTempPn()

        Me.Cursor = System.Windows.Forms.Cursors.AppStarting
        LoadForm("M_Partitadoppia_errori", True)
        Me.Hide()
        Me.Cursor = System.Windows.Forms.Cursors.Default

    End Sub


    Private Sub DataCombo1_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        ' Acts only on Enter (13) or Tab (9). Unlike Ridimensiona, this query has no balance-date
        ' filter and applies the site in a HAVING clause. It then calls Ridimensiona, whose result
        ' replaces this one in the grid.
        If Asc(e.KeyChar) = 13 Or Asc(e.KeyChar) = 9 Then

            If IsNt(C_Sede) Then Exit Sub

            Me.Cursor = Cursors.AppStarting

            TblInput = "SELECT "
            TblInput = TblInput & " NumeroTransazione, "
            TblInput = TblInput & " DataTransazione, "
            TblInput = TblInput & " Datareport, "
            TblInput = TblInput & " Description, "
            TblInput = TblInput & " IdSede, "
            TblInput = TblInput & " IdProgetto,"
            TblInput = TblInput & " tipoiva, "
            TblInput = TblInput & " seziva "
            TblInput = TblInput & " From Partitadoppia"

            If IsNt(Text1.Text) = False Then
                TblInput = TblInput & "  where "
                TblInput = TblInput & "  NumeroTransazione between " & Text1.Text - 10 & " and  " & Text1.Text + 10
            End If

            TblInput = TblInput & " GROUP BY NumeroTransazione, "
            TblInput = TblInput & " DataTransazione, "
            TblInput = TblInput & " Datareport, "
            TblInput = TblInput & " Description, "
            TblInput = TblInput & " IdSede, IdProgetto,"
            TblInput = TblInput & " tipoiva,"
            TblInput = TblInput & " seziva "
            TblInput = TblInput & " having (((IdSede) = " & C_Sede & ")"
            TblInput = TblInput & " and  seziva is null or seziva = 0) "
            TblInput = TblInput & " ORDER BY NumeroTransazione, DataTransazione"

            Apri_Cs()

            Dim Elenco As DataTable = New DataTable()
            Command01 = cs.CreateCommand
            Command01.CommandText = TblInput
            StringaExportDataGrid1 = Command01.CommandText
            Elenco.Clear()
            Elenco.Load(Command01.ExecuteReader)
            Command01.Dispose()

            DataGrid1.InitializeLifetimeService()
            Dim Sorgente_Dati_Griglia As BindingSource = New BindingSource(Elenco, Nothing)

            DataGrid1.ReadOnly = False
            DataGrid1.DataSource = Sorgente_Dati_Griglia

            If DataGrid1.DataSource IsNot Nothing Then
                Dim column As DataGridViewColumn

                For Each column In DataGrid1.Columns
                    column.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(column.HeaderCell)
                    column.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2!, GraphicsUnit.Pixel)
                Next
            End If

            DataGrid1.RowTemplate.Height = 19

            cs.Close()
            DataGrid1.Refresh()

            DataGrid1.ReadOnly = True

            On Error Resume Next
            On Error Resume Next
            Ridimensiona()

            Me.Cursor = Cursors.Default
            N_transizione = Nothing
            DataGrid1.Enabled = True
            Command2.Focus()
        End If

    End Sub

	''' <summary>
	''' Deletes the selected transaction after four steps in this order: the permission flag
	''' AB_Cancella, the date check, the check for ticked lines, and a confirmation. If any step
	''' fails, the data is left unchanged.
	''' </summary>
	Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click


		If IsNt(N_transizione) Then Exit Sub
        If AB_Cancella = False Then
            MsgBox(S_NonAutorizzato)
            Exit Sub
        End If
		If ControllaDate(D_Transazione) = False Then
			MsgBox(S_WrongDate)
			N_transizione = Nothing
			Exit Sub
		End If

		' Returns a row if any line of the transaction at this site has spunta -1 or 1, and such a
		' transaction is refused.
		TblInput = "select spunta from partitadoppia where NumeroTransazione = " & N_transizione
		TblInput = TblInput & " and idsede = " & C_Sede
		TblInput = TblInput & " GROUP BY partitadoppia.Spunta "
		TblInput = TblInput & " having ( spunta = -1 or spunta=1)"

		rrcd0.Open(TblInput, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)

		If rrcd0.EOF = False Then
			MsgBox(S_WarnRcdSpuntatoNoDel)
			Close_rrcd()
			Exit Sub
		End If
		rrcd0.Close()

		If MsgBox(S_SicuroCancella, MsgBoxStyle.YesNo + MsgBoxStyle.Question) <> MsgBoxResult.Yes Then Exit Sub

        On Error GoTo ErrorHandler
        ' This replaces the handler set just above, so an error in CancellaPn is reported below and the
        ' grid is still reloaded.
        On Error Resume Next

		' CancellaPn gets the transaction number and site stored by the double-click. The grid is
		' reloaded afterwards whether or not CancellaPn raised an error.
		CancellaPn(N_transizione, C_Sede)
		If Err.Number <> 0 Then MsgBox(Err.Description)


		Ridimensiona()
		Exit Sub

ErrorHandler:
		Resume Next
	End Sub

	Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
		Me.Close()
	End Sub

    ''' <summary>
    ''' Saves the scroll position, the row index and the row's transaction number, date and site
    ''' into the shared fields the buttons read, then moves focus to the delete button.
    ''' </summary>
    Private Sub DataGrid1_DoubleClick(sender As Object, e As EventArgs) Handles DataGrid1.DoubleClick
        On Error Resume Next

        If IsNt(DataGrid1.Rows.Count) Then Exit Sub

        On Error Resume Next

        PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
        PosDgv1 = DataGrid1.CurrentRow.Index

        N_transizione = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("numerotransazione").Value
        D_Transazione = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("dataTransazione").Value
        C_Sede = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("idsede").Value

        Command2.Focus()

    End Sub

    ''' <summary>
    ''' Text1 starts at 0 and is replaced by the counter value when contatorepd holds one, so the
    ''' first grid shows the numbers around the counter. FormatNumber then shows the value with no
    ''' decimals.
    ''' </summary>
    Private Sub Correzione_contabilità_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

		On Error Resume Next

		Text1.Text = 0
		rrcd1.Open("Select contatore from contatorepd", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
		If rrcd1.EOF = False Then
			If IsNt(rrcd1.Fields("Contatore").Value) = False Then
				Text1.Text = rrcd1.Fields("Contatore").Value
			End If
		End If
		rrcd1.Close()
		Text1.Text = FormatNumber(Text1.Text, 0)

		Ridimensiona()

	End Sub

	Private Sub Correzione_contabilità_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed


		' Back_Form runs on every close of this form, including the one from Command4.
		Back_Form()
	End Sub

	Private Sub Text1_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text1.Enter
		With Text1
			' Selecting the whole text lets typing replace the number; the grid is then reloaded
			' with the current value.
			.Select(0, Len(.Text))
		End With
		On Error Resume Next
		Ridimensiona()
		On Error Resume Next
	End Sub

	Private Sub Text1_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text1.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

		' Enter or Tab reloads the grid for the typed number; other keys pass through unchanged.
		If KeyAscii = 13 Or KeyAscii = 9 Then
			If IsNt(Text1.Text) = False Then
				On Error Resume Next
				Ridimensiona()
			End If
		End If
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub

	Private Sub DataGrid1_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DataGrid1.KeyUp
		On Error Resume Next
		If DataGrid1 Is Nothing Then Exit Sub
		' The RowTemplate height applies only to rows created after the change, so it shows at the
		' next reload.
		If eventArgs.KeyCode = Keys.F12 Then DataGrid1.RowTemplate.Height = 19

	End Sub
End Class
