' Maintains the account group assigned to each tipoanagrafica record. Ridimensiona loads every
' record, left-joined to its gruppicoge account name, into DataGrid2; double-clicking a row runs
' Visualizza, which copies the row's id, description and group into C_Autonumber, Descrizione and
' C_Conto and remembers the grid position. Choosing an account in DataCombo3, or pressing
' Command2, runs Salvataggio. Salvataggio writes IdGruppo back through an ADODB recordset and
' reloads the grid at the remembered position, after which Azzera clears the edit state.
' Descrizione stays disabled, so it only receives text from a grid row.
Option Strict Off
Option Explicit On

Friend Class BaseContatti
	Inherits System.Windows.Forms.Form
	
	Private Command As New SqlClient.SqlCommand
	Dim StringaExportDataGrid2 As String
	''' <summary>
	''' Id of the gruppicoge account chosen for the current record; Visualizza sets it to 0 when the
	''' row has no group.
	''' </summary>
	Dim C_Conto As Double
	Dim C_tipoanagrafica As Double
	''' <summary>
	''' Id of the tipoanagrafica row being edited; Azzera and Command3 reset it to 0.
	''' </summary>
	Dim C_Autonumber As Double
	''' <summary>
	''' PosStart2 and PosDgv2 hold the first visible row and the selected row saved by Visualizza,
	''' so that Ridimensiona can restore the view after a reload.
	''' </summary>
	Dim PosStart2 As Double
	Dim PosDgv2 As Double
	Dim StatusStrip1 As New StatusStrip()
	Private FilterStatusLabel As New ToolStripStatusLabel()
	Private WithEvents ShowAllLabel As New ToolStripStatusLabel("Show &All")
	''' <summary>
	''' Both guards set the error flag, so Command2_Click and DataCombo3_SelectionChangeCommitted
	''' skip Azzera and the form keeps its values.
	''' </summary>
	Private Sub Salvataggio()
		
		If IsNt(C_Conto) Then
			MsgBox(S_MancaConto)
			Errore = True
			Exit Sub
		End If		
		If IsNt(Descrizione.Text) Then
			MsgBox(S_NonCompleto)
			ApriSql.Errore = True
			Exit Sub
		End If
		
		On Error GoTo ErrGest
		Id_Tipo = 0
		' When IsNt treats C_Autonumber as empty, id 0 is queried instead. If that finds no row,
		' the EOF branch below adds one.
		If Not IsNt(C_Autonumber) Then
			rrcd1.Open("Select * from tipoanagrafica  where IdTipoAnagrafica = " & C_Autonumber, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
		Else
			rrcd1.Open("Select * from tipoanagrafica  where IdTipoAnagrafica = " & 0, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
		End If
		
		If rrcd1.EOF Then
			rrcd1.AddNew()
		End If
		
		If IsNt(C_Autonumber) Then
			' A new row gets the highest existing id plus one. For example, if the highest
			' IdTipoAnagrafica is 7, the new row gets 8.
			rrcd1.Fields("idtipoanagrafica").Value = F_MaxN("tipoanagrafica", "IdTipoAnagrafica") + 1
			Id_Tipo = rrcd1.Fields("idtipoanagrafica").Value
		End If
		
		rrcd1.Fields("IdGruppo").Value = C_Conto
		' Only the group is written; IdConto is always reset to 0.
		rrcd1.Fields("IdConto").Value = 0
		rrcd1.Update()
		rrcd1.Close()
		
		On Error GoTo ErrGest
		
		' Reloads the grid so it shows the saved group, at the position Visualizza stored.
		Call Ridimensiona()
		
		Exit Sub
ErrGest: 
		ApriSql.Errore = True
		MsgBox(Err.Description)
		' Cancels any pending edit before closing, so the recordset is left closed for the next
		' call.
		If rrcd1.State <> ADODB.ObjectStateEnum.adStateClosed Then
			If rrcd1.EditMode <> ADODB.EditModeEnum.adEditNone Then rrcd1.CancelUpdate()
			rrcd1.Close()
		End If
	End Sub
	Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
		ApriSql.Errore = False
		If IsNt(Descrizione.Text) Then Exit Sub
		Salvataggio()
		If ApriSql.Errore Then Exit Sub
		Azzera()
		
	End Sub
	Private Sub Command3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Click
		
		C_Autonumber = 0
		Azzera()
		Descrizione.Focus()
		
	End Sub
	Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
		Me.Close()
	End Sub
	
	Private Sub DataCombo3_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataCombo3.Enter
		With DataCombo3
			.Select(0, Len(.Text))
		End With
	End Sub
	
	Private Sub DataCombo3_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DataCombo3.KeyPress
		
		' Enter (13) or Tab (9) moves on to Command2 only when an account has been chosen.
		If Asc(e.KeyChar) = 13 Or Asc(e.KeyChar) = 9 Then
			If IsNt(C_Conto) Then
				Exit Sub
			End If
			Command2.Focus()
		End If
	End Sub
	''' <summary>
	''' Committing a selection saves at once if a record is loaded. Without a description it only
	''' records the chosen account.
	''' </summary>
	Private Sub DataCombo3_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataCombo3.SelectionChangeCommitted
		If DataCombo3.SelectedValue Is Nothing Then Exit Sub
		
		On Error Resume Next		
		C_Conto = DataCombo3.SelectedValue
		DataCombo3.Text = DataCombo3.GetItemText(DataCombo3.SelectedItem)
		
		If IsNt(Descrizione.Text) Then Exit Sub
		ApriSql.Errore = False
		Salvataggio()
		If ApriSql.Errore Then Exit Sub
		Azzera()
		
	End Sub
	
	Private Sub DataGrid2_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataGrid2.DoubleClick
		
		Call Visualizza()
		
	End Sub
	Private Sub Descrizione_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Descrizione.Enter
		With Descrizione
			.Select(0, Len(.Text))
		End With
	End Sub
	
	Private Sub Descrizione_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Descrizione.KeyPress
		' Enter or Tab moves focus to the account combo.
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		If KeyAscii = 13 Or KeyAscii = 9 Then
			DataCombo3.Focus()
		End If
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	Private Sub BaseContatti_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		Descrizione.Enabled = False
		Descrizione.ReadOnly = True
		
		Descrizione.BackColor = System.Drawing.ColorTranslator.FromOle(&HC0FFFF)
		
		' The combo lists gruppicoge rows with IdMacro 1 or 2, showing Dettagli and returning
		' IdGruppo as its value.
		CaricaCB(DataCombo3, "SELECT IdGruppo, Dettagli as NomeConto FROM Gruppicoge  where  IdMacro between 1 and 2 order by nomeconto", "NomeConto", "idGruppo")
		
		Call Ridimensiona()

		Azzera()
	End Sub
	
	Private Sub Ridimensiona()
		' All errors are ignored here, so a failed query or a missing column leaves the grid
		' partly set up.
		On Error Resume Next
		sql = "SELECT "
		sql = sql & vbCrLf & " T.IdTipoAnagrafica"
		sql = sql & vbCrLf & " ,T.TipoAnagrafe "
		sql = sql & vbCrLf & " ,G.Dettagli as Conto "
		sql = sql & vbCrLf & " ,T.IdGruppo "
		sql = sql & vbCrLf & " ,G.idgruppo "
		sql = sql & vbCrLf & " FROM "
		sql = sql & vbCrLf & " tipoanagrafica AS T  "
		sql = sql & vbCrLf & " left join gruppicoge G on T.IdGruppo = G.idgruppo "
		sql = sql & vbCrLf & " order by T.IdTipoAnagrafica"

		Apri_Cs()
		Dim Table As New DataTable()
		Command = cs.CreateCommand()
		Command.CommandText = sql
		StringaExportDataGrid2 = Command.CommandText
		Table.Clear()
		' The reader's rows are copied into the DataTable, so the connection can be closed below
		' while the grid stays bound.
		Table.Load(Command.ExecuteReader())
		Command.Dispose()
		
		DataGrid2.InitializeLifetimeService()
		
		Dim b As New BindingSource(Table, Nothing)
		DataGrid2.ReadOnly = False
		DataGrid2.DataSource = b
		
		If DataGrid2.DataSource IsNot Nothing Then
			For Each col As DataGridViewColumn In DataGrid2.Columns
				' Each header is wrapped in an auto-filter header cell, so the user can filter the
				' bound rows by column values.
				col.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(col.HeaderCell)
				col.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2F, GraphicsUnit.Pixel)
			Next
		End If
		
		DataGrid2.RowTemplate.Height = 19
		
		cs.Close()
		
		DataGrid2.ReadOnly = True
		
		' Only TipoAnagrafe (column 1) and the account name Conto (column 2) stay visible; the ids
		' are hidden.
		DataGrid2.Columns(0).Visible = False
		DataGrid2.Columns(1).Width = 130	
		DataGrid2.Columns(2).Width = 300
		
		For i = 3 To DataGrid2.Columns.Count - 1
			DataGrid2.Columns(i).Visible = False
		Next i
		
		For i = 0 To DataGrid2.Columns.Count - 1
			DataGrid2.Columns(i).ReadOnly = True
		Next

		On Error Resume Next
		
		' Restores the scroll position, then moves the selection from the default first row to the
		' row that was being edited.
		If Not IsNt(PosDgv2) Then
			DataGrid2.FirstDisplayedScrollingRowIndex = PosStart2
			DataGrid2.Rows(DataGrid2.FirstDisplayedScrollingRowIndex).Selected = False
			DataGrid2.Rows(0).Selected = False
			DataGrid2.Rows(PosDgv2).Selected = True
		End If
		
	End Sub
	Private Sub Azzera()
		
		C_Autonumber = 0
		C_Conto = 0		
		
		Descrizione.Enabled = False
		Descrizione.ReadOnly = True
		Descrizione.BackColor = System.Drawing.ColorTranslator.FromOle(&HC0FFFF)
		
		Descrizione.Text = ""
		DataCombo3.Text = ""
		
	End Sub
	Private Sub Visualizza()
		' Both position fields are saved before reading the row, so the next Ridimensiona can
		' return to the same place.
		If IsNt(DataGrid2.RowCount) Then Exit Sub
		On Error Resume Next
		PosStart2 = DataGrid2.FirstDisplayedScrollingRowIndex
		PosDgv2 = DataGrid2.CurrentRow.Index
		
		Dim Row As DataGridViewRow = DataGrid2.Rows(DataGrid2.CurrentRow.Index)
		On Error GoTo 0
		
		C_Autonumber = Row.Cells("idtipoanagrafica").Value
		Descrizione.Text = Row.Cells("tipoanagrafe").Value
		' Rows with no group come through the left join as DBNull, so they map to 0.
		C_Conto = If(IsDBNull(Row.Cells("idGruppo").Value), 0, Row.Cells("idGruppo").Value)
		
		Row = Nothing
		
		' The combo shows the account name looked up from C_Conto. Focus moves there, so a new
		' choice saves right away.
		DataCombo3.Text = CaricaValore("Gruppicoge", "Dettagli", "idGruppo", C_Conto)
		DataCombo3.Focus()
		
	End Sub
	Private Sub BaseContatti_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		
		Back_Form()
		
	End Sub
	Private Sub DataGrid2_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DataGrid2.KeyUp
		On Error GoTo USCITA
		
		If DataGrid2 Is Nothing Then Exit Sub
		
		If eventArgs.KeyCode = System.Windows.Forms.Keys.F12 Then
			DataGrid2.RowTemplate.Height = 19
		Else
		End If
USCITA: 
	End Sub
	Private Sub DataCombo3_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataCombo3.KeyUp
		' F8 without Shift narrows the combo to accounts whose Dettagli contains the typed text.
		' The displayed text is then reset to the name of the current C_Conto.
		If e.KeyCode = Keys.F8 And e.Shift = 0 Then
			
			sql = "Select idgruppo,  Dettagli as nomeconto from gruppicoge where  (IdMacro between 1 And 2) AND "
			sql = sql & vbCrLf & "( Dettagli like '%" & Controlla_Likestringa(DataCombo3.Text) & "%'  )"
			sql = sql & vbCrLf & "  order by NomeConto "
			CaricaCB(DataCombo3, sql, "NomeConto", "idGruppo")
			
			DataCombo3.Text = CaricaValore("gruppicoge", "Dettagli", "idgruppo", C_Conto)
			With DataCombo3
				.Select(0, Len(.Text))
			End With
			
		End If
		
	End Sub
	
End Class
