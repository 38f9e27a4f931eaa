' Maintains the stati table from one form: a read-only grid lists its rows, double-clicking copies
' a row into the DescStato and IsoValuta boxes, and pressing Enter in IsoValuta saves them through
' an ADO recordset. C_Stato carries the id of the row being edited between Visualizza, Salvataggio
' and AggiornaValute, and Azzera resets it to 0 for a fresh entry. After a save, AggiornaValute
' may add the typed currency to valute for idsede 1. Ridimensiona rebuilds the grid after each
' save and restores the scroll position and selection captured on double-click.
Option Strict Off
Option Explicit On

Friend Class Stati
	Inherits System.Windows.Forms.Form
	Dim Command As New SqlClient.SqlCommand
	''' <summary>
	''' Row indexes held as Double: the first visible row and the selected row, saved on
	''' double-click so Ridimensiona can return to them after a reload.
	''' </summary>
	Private PosStart1 As Double
	Private PosDgv1 As Double
	Dim StringaExportDataGrid1 As String
	Dim Stringa_query As String
	Dim sql_1 As String
	
	''' <summary>
	''' Id of the stati row being edited, read from grid column 0 by Visualizza and set to 0 by
	''' Azzera and on load.
	''' </summary>
	Dim C_Stato As Double
	Private StatusStrip1 As New StatusStrip
	Private FilterStatusLabel As New ToolStripStatusLabel
	Private WithEvents ShowAllLabel As ToolStripStatusLabel = New ToolStripStatusLabel("Show &All")
	
	Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
		Azzera()
		DescStato.Focus()
	End Sub
	
	Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
		' Rows left without a description are removed before the form closes.
		TblInput = "delete from stati where descstato is null"
		EseguiSqlComm(TblInput)
		Close_rrcd()
		Me.Close()
	End Sub
	
	Private Sub DataCombo1_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
		If Asc(e.KeyChar) = 13 Then
			IsoValuta.Focus()
		End If
	End Sub
	
	Private Sub DataGrid1_DblClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataGrid1.DoubleClick
		If IsNt(DataGrid1.Rows.Count) Then Exit Sub
		On Error Resume Next
		' Capture the position before Visualizza so a later reload can scroll back here.
		PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
		PosDgv1 = DataGrid1.CurrentRow.Index
		
		Visualizza()
		DescStato.Focus()
	End Sub
	
	Private Sub DescStato_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DescStato.Enter
		With DescStato
			.Select(0, Len(.Text))
		End With
	End Sub
	
	Private Sub DescStato_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles DescStato.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		
		If KeyAscii = 13 Then
			IsoValuta.Focus()
		End If
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	
	Private Sub Stati_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		On Error Resume Next

		On Error Resume Next
		Ridimensiona()
		C_Stato = 0
	End Sub
	
	''' <summary>
	''' Loads stati with a SqlClient command into a DataTable and binds it through a BindingSource.
	''' It adds auto-filter header cells, makes every column read-only, hides column 0 (IdStato) and
	''' reselects the saved row. On Error Resume Next lets it carry on with an empty grid, where
	''' Rows(0) does not exist.
	''' </summary>
	Private Sub Ridimensiona()
		On Error Resume Next
		Stringa_query = "SELECT  IdStato, DescStato, IdNazionaleStato, IsoValuta from stati order by DescStato"
		Apri_Cs()
		Dim TebleData As DataTable
		Dim bss As BindingSource

		TebleData = New DataTable
		Command = cs.CreateCommand()
		Command.CommandText = Stringa_query
		StringaExportDataGrid1 = Command.CommandText

		TebleData.Clear()
		TebleData.Load(Command.ExecuteReader)

		Command.Dispose()

		DataGrid1.InitializeLifetimeService()

		'Creazione Binding Source
		bss = New BindingSource(TebleData, Nothing)
		DataGrid1.ReadOnly = False
		'Riempimento
		DataGrid1.DataSource = bss

		Dim column As DataGridViewColumn
		If Not DataGrid1.DataSource Is Nothing Then
			For Each column In DataGrid1.Columns
				column.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(column.HeaderCell)
				column.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2!, GraphicsUnit.Pixel)
			Next column
		End If

		DataGrid1.AutoResizeColumns()
		DataGrid1.AutoResizeRows()

		cs.Close()
		DataGrid1.ReadOnly = True
		
		For i = 0 To DataGrid1.Columns.Count - 1
			DataGrid1.Columns(i).ReadOnly = True
		Next 
		
		On Error Resume Next
		DataGrid1.Columns(0).Visible = False
		DataGrid1.Rows(0).Selected = False
		' The scroll position must be restored before selecting PosDgv1, or the selected row could
		' sit off screen.
		If IsNt(PosDgv1) = False Then
			DataGrid1.FirstDisplayedScrollingRowIndex = PosStart1
			DataGrid1.Rows(DataGrid1.FirstDisplayedScrollingRowIndex).Selected = False
			DataGrid1.Rows(0).Selected = False
			DataGrid1.Rows(PosDgv1).Selected = True
		End If
	End Sub
	
	
	
	''' <summary>
	''' Inserts or updates one stati row from the two text boxes, then refreshes currencies and the
	''' grid.
	''' </summary>
	Private Sub Salvataggio()
		
		If IsNt(DescStato.Text) Or LCase(DescStato.Text) = "" Then Exit Sub
		
		' With no current id, look the description up first, so that a duplicate name overwrites
		' the existing row after confirmation instead of adding a second one.
		If IsNt(C_Stato) Then
			TblInput = "select * from stati where  descstato like '" & Controlla_Likestringa(DescStato.Text) & "'"
			rrcd1.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
			
			If rrcd1.EOF = False Then
				If MsgBox(S_SicSostituire, MsgBoxStyle.YesNo) = MsgBoxResult.No Then
					rrcd1.Close()
					Exit Sub
				End If
			Else
				rrcd1.AddNew()
			End If
		Else
			' With a known id, that row is edited in place.
			TblInput = "select * from stati where idstato = " & C_Stato
			
			rrcd1.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
			rrcd1.MoveFirst()
		End If
		On Error Resume Next

		With rrcd1
			.Fields("DescStato").Value = DescStato.Text
			.Fields("IsoValuta").Value = Trim(IsoValuta.Text)
		End With
		
		rrcd1.Update()
		' A failed Update sets Errore so IsoValuta_KeyPress keeps the typed values on screen, and
		' the pending change is cancelled.
		If Err.Number <> 0 Then
			Errore = True
			MsgBox(Err.Description)
			rrcd1.CancelUpdate()
		End If
		On Error Resume Next
		
		' An insert does not change C_Stato, so AggiornaValute works with the id held before the
		' save.
		Close_rrcd()
		AggiornaValute()
		Ridimensiona()
	End Sub
	
	''' <summary>
	''' Adds the typed currency to valute (idsede 1) when no row with that description exists. It is
	''' skipped for state 1 and for "euro". Example: " Euro " passes the untrimmed check on the next
	''' lines but becomes "euro" after Trim and LCase, so nothing is inserted.
	''' </summary>
	Private Sub AggiornaValute()
		If IsNt(C_Stato) Then Exit Sub
		If IsNt(IsoValuta.Text) Then Exit Sub
		If LCase(IsoValuta.Text) = "euro" Then Exit Sub
		
		Close_rrcd()
		If C_Stato <> 1 Then
			If LCase(Trim(IsoValuta.Text)) Like "euro" = False Then
				TblInput = "select * from valute where Idsede = 1 AND descrizione ='" & Replace(Trim(IsoValuta.Text), "'", "''") & "'"
				
				rrcd1.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
				If rrcd1.EOF Then
					rrcd1.AddNew()
					' New currency id is one past F_MaxIdValuta.
					rrcd1.Fields("id").Value = F_MaxIdValuta + 1
					rrcd1.Fields("descrizione").Value = Trim(IsoValuta.Text)
					rrcd1.Fields("idsede").Value = 1
					rrcd1.Update()
				End If
				rrcd1.Close()
			End If
			
			' Repeats the lookup once for each elencosedi row of this state, and errors inside the
			' loop are ignored.
			TblInput = "Select * from elencosedi where idstato =" & C_Stato
			rrcd2.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
			
			On Error Resume Next
			While rrcd2.EOF = False
				sql = "select * from valute where Idsede = 1 AND  descrizione like '" & Replace(LCase(Trim(IsoValuta.Text)), "'", "''") & "'"
				
				rrcd1.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
				If rrcd1.EOF Then
					rrcd1.AddNew()
					rrcd1.Fields("id").Value = F_MaxIdValuta + 1
					rrcd1.Fields("descrizione").Value = Trim(rrcd10.Fields("IsoValuta").Value)
					rrcd1.Fields("idsede").Value = 1
					rrcd1.Update()
				End If
				rrcd1.Close()
				
				rrcd2.MoveNext()
			End While
			Close_rrcd()
		End If
	End Sub
	
	''' <summary>
	''' Copies the current grid row into the edit boxes and makes its id current.
	''' </summary>
	Private Sub Visualizza()
		If IsNt(DataGrid1.RowCount) Then Exit Sub
		
		C_Stato = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells(0).Value
		' A null description leaves the previous text in DescStato.
		If IsNt(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("DescStato").Value) = False Then _
			DescStato.Text = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("DescStato").Value
		If IsNt(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("IsoValuta").Value) = False Then
			IsoValuta.Text = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("IsoValuta").Value
		Else
			IsoValuta.Text = ""
		End If
	End Sub
	
	Private Sub Azzera()
		C_Stato = 0
		DescStato.Text = ""
		On Error Resume Next
		IsoValuta.Text = ""
	End Sub
	
	Private Sub Stati_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		On Error Resume Next
		Back_Form()
	End Sub
	
	Private Sub IsoValuta_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles IsoValuta.Enter
		With IsoValuta
			.Select(0, Len(.Text))
		End With
	End Sub
	
	Private Sub IsoValuta_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles IsoValuta.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		
		' Enter saves the entry. Only a save without error clears the boxes for the next entry and
		' returns focus to DescStato.
		If KeyAscii = 13 Then
			Errore = False
			
			Salvataggio()
			Ridimensiona()
			
			If Errore = False Then
				Azzera()
				Ridimensiona()
				DescStato.Focus()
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

		If eventArgs.KeyCode = Keys.F12 Then
			' The new height only applies to rows created afterwards, that is, at the next reload.
			DataGrid1.RowTemplate.Height = 19
		Else

		End If
	End Sub

End Class
