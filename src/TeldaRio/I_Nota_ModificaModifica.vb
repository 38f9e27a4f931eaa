''' <summary>
''' Lets the user pick a note header to modify. Pressing Enter or Tab in Anno (only when IsNt does
''' not hold for its text), entering Numero_Ricerca, or pressing Enter or Tab there runs
''' Ridimensiona. Ridimensiona lists the notes of that year dated after the definitive date,
''' optionally near a given number. Double-clicking a row stores the note id, date, transaction and
''' branch in shared variables and enables Command2. Command2 then opens i_Nota_Modifica with them.
''' Loading the form clears that shared selection, and closing it calls Back_Form.
''' </summary>
Friend Class I_Nota_ModificaModifica
	Inherits System.Windows.Forms.Form
	
	Private Stringa_sql As String
	''' <summary>
	''' Holds the text of the last query run by Ridimensiona, parameter placeholder included.
	''' </summary>
	Private StringaExportDataGrid1 As String
	Private Command As SqlClient.SqlCommand = New SqlClient.SqlCommand
	''' <summary>
	''' Refreshed from LaDataDef on every search; only notes dated strictly after it are listed.
	''' </summary>
	Private DataDefinitiva As Date
	Private C_Sede As Short
	Private StatusStrip1 As StatusStrip = New StatusStrip
	Private FilterStatusLabel As System.Windows.Forms.ToolStripStatusLabel = New ToolStripStatusLabel
    Private WithEvents ShowAllLabel As ToolStripStatusLabel = New ToolStripStatusLabel("Show &All")

	''' <summary>
	''' Rebuilds the query, loads every matching row into Elenco, binds it to DataGrid1 and lays out
	''' the columns, replacing whatever the grid showed before.
	''' </summary>
	Private Sub Ridimensiona()
		DataDefinitiva = LaDataDef
		Stringa_sql = "SELECT  Notaintestazione.IdNum,"
		Stringa_sql = Stringa_sql & " Notaintestazione.NumeroNota,"
		Stringa_sql = Stringa_sql & " Notaintestazione.DataNota,"
		Stringa_sql = Stringa_sql & " Notaintestazione.idcontatto,"
		Stringa_sql = Stringa_sql & " contatti.NomeSocietà," 
		Stringa_sql = Stringa_sql & " Notaintestazione.idNota,"
		Stringa_sql = Stringa_sql & " Notaintestazione.idsede,"
		Stringa_sql = Stringa_sql & " Notaintestazione.numerotransazione"
		
		Stringa_sql = Stringa_sql & " FROM Notaintestazione  left JOIN contatti ON Notaintestazione.IDContatto = contatti.IdContatto"
		Stringa_sql = Stringa_sql & " where "
		
		' The cutoff date is written into the text through StringaData, while the year goes in as
		' the @Anno parameter filled from Anno.Text.
		Stringa_sql = Stringa_sql & " Notaintestazione.DataNota > " & StringaData(DataDefinitiva)
		Stringa_sql = Stringa_sql & " and year(Notaintestazione.DataNota) = @Anno"
		If Not IsNt(Numero_Ricerca.Text) Then
			' Numero_Ricerca.Text is read as a number by Val here, so text that is no number counts
			' as 0. Entering 50 lists notes 40 to 60 of that year.
			Stringa_sql = Stringa_sql & " and Notaintestazione.NumeroNota between " & Val(Numero_Ricerca.Text) - 10 & " and " & Val(Numero_Ricerca.Text) + 10
		End If
		
		Stringa_sql = Stringa_sql & " order by "
		Stringa_sql = Stringa_sql & " Notaintestazione.NumeroNota,"
		Stringa_sql = Stringa_sql & " Notaintestazione.DataNota,"
		Stringa_sql = Stringa_sql & " Notaintestazione.idcontatto,"
		Stringa_sql = Stringa_sql & " contatti.NomeSocietà"
		
		' The connection opened here stays open until the rows are bound and the column headers
		' are wrapped, and is closed further down.
		Apri_Cs()
		Elenco = New DataTable()
		Command = cs.CreateCommand
		Command.CommandText = Stringa_sql
		Command.Parameters.AddWithValue("@Anno", Anno.Text)
		StringaExportDataGrid1 = Command.CommandText
		
		Elenco.Clear()

		' Load reads the whole result before the command is disposed, so the grid works from the
		' in-memory table, not from the reader.
		Elenco.Load(Command.ExecuteReader())
		Command.Dispose()

		DataGrid1.InitializeLifetimeService()
		Dim Binding As BindingSource = New BindingSource(Elenco, Nothing)

		DataGrid1.ReadOnly = False
		DataGrid1.DataSource = Binding
		If DataGrid1.DataSource IsNot Nothing Then
			For Each col As DataGridViewColumn In DataGrid1.Columns
				' Each header is wrapped in an auto-filter header cell. The columns exist only
				' once a source is bound, which is why the wrapping comes after DataSource is set.
				col.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(col.HeaderCell)
				col.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2!, _
					GraphicsUnit.Pixel)
			Next
		End If
		
		DataGrid1.RowTemplate.Height = 19
		
		cs.Close()

		DataGrid1.ReadOnly = True
		' Column indexes follow the SELECT order: 0 IdNum, 1 NumeroNota, 2 DataNota, 3 idcontatto,
		' 4 NomeSocietà, 5 idNota, 6 idsede, 7 numerotransazione.
		DataGrid1.Columns(0).Visible = False
		DataGrid1.Columns(1).Width = 100
		DataGrid1.Columns(1).HeaderText = " Nr." & vbCrLf & " Nota"
		DataGrid1.Columns(2).Width = 100
		DataGrid1.Columns(2).HeaderText = " Data" & vbCrLf & "  Reg."
		
		DataGrid1.Columns(3).Visible = False
		DataGrid1.Columns(3).HeaderText = ""
		DataGrid1.Columns(4).Width = 360
		DataGrid1.Columns(4).HeaderText = "Cliente"
	 
		' This assignment replaces the header set two lines above, so column 4 shows this text.
		DataGrid1.Columns(4).HeaderText = "Tipo" & vbCrLf & "Fatt."
		  
		
		DataGrid1.Columns(5).Visible = False
		
				
		DataGrid1.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
		DataGrid1.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
		
		' Columns 5 to 7 are hidden but still hold the values that the double-click reads by name.
		For i = 5 To DataGrid1.Columns.Count - 1 ' colonne nn selezionate
			DataGrid1.Columns(i).Visible = False
		Next i
		For i = 0 To DataGrid1.Columns.Count - 1 ' colonne readonly
			DataGrid1.Columns(i).ReadOnly = True
		Next i
	End Sub
	
	Private Sub Anno_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Anno.Enter
		With Anno
			.Select(0, Len(.Text))
		End With
	End Sub
	
	Private Sub Anno_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Anno.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		' Enter (13) or Tab (9) starts a search only when IsNt does not hold for Anno.Text; focus
		' then moves to the number box.
		If KeyAscii = 13 Or KeyAscii = 9 Then
			If Not IsNt(Anno.Text) Then
				Ridimensiona()
				Numero_Ricerca.Focus()
			End If
		End If
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub

	Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
        ' verofalso is cleared before opening the modify form; if it comes back True, this form
        ' stays visible with Command2 enabled, otherwise the button is disabled and the form
        ' hidden.
        If Not IsNt(Id_Nota) And Not IsNt(N_transizione) And Not IsNt(Sede_Passaggio) Then
            verofalso = False
            Me.Cursor = Cursors.WaitCursor
            LoadForm("i_Nota_Modifica", True)
            Me.Cursor = Cursors.Default
            If verofalso Then Exit Sub
            Command2.Enabled = False
            Me.Hide()
        End If
	End Sub
	
	Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
		Me.Close()
	End Sub
	
	Private Sub DataGrid1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGrid1.DoubleClick
		' Any failing step is skipped; without a current row (an empty list) nothing is picked, and
		' the button stays as the search left it.
		On Error Resume Next
		If DataGrid1.CurrentRow Is Nothing Then Exit Sub
		Me.Cursor = Cursors.WaitCursor
          
  
		' This value is overwritten a few lines down by the idnota cell, so Id_Nota ends up
		' holding the note id.
		Id_Nota = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("NumeroNota").Value

        Data_Nota = FormatDateTime(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("DataNota").Value, DateFormat.ShortDate)
		N_transizione = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("numerotransazione").Value
		Id_Nota = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("idnota").Value
		Sede_Passaggio = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("idsede").Value
		Nrmov.Text = N_transizione
        ' When DataDefinitivaLeggi rejects the note's date, Id_Nota is reset to 0 and Close_rrcd
        ' is called before leaving.
        If Not DataDefinitivaLeggi(Data_Nota) Then
            Me.Cursor = Cursors.Default
            Id_Nota = 0
            Close_rrcd()
            Command2.Enabled = True
            Command2.Focus()
            Exit Sub
        End If


		Command2.Enabled = True
		Me.Cursor = Cursors.Default
		Command2.Focus()
	End Sub
	
	Private Sub I_Nota_ModificaModifica_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        ' Clears the selection shared with other forms, so a pick made earlier does not reach
        ' Command2.
        Close_rrcd()
		Id_Nota = 0
		C_Sede = 0
		N_transizione = 0
		Nrmov.Text = 0
		On Error Resume Next
		Anno.Focus()
	End Sub
	
	Private Sub I_Nota_ModificaModifica_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		On Error Resume Next
        Back_Form()
		
	End Sub
	
	Private Sub Numero_Ricerca_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Numero_Ricerca.Enter
		On Error Resume Next
		' Entering the number box refreshes the list and disables Command2 until a row is
		' double-clicked again.
		Ridimensiona()
		Command2.Enabled = False
		With Numero_Ricerca
			.Select(0, Len(.Text))
		End With
		
	End Sub
	
	Private Sub Numero_Ricerca_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Numero_Ricerca.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		If KeyAscii = 13 Or KeyAscii = 9 Then
			Ridimensiona()
		End If
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	
	Private Sub DataGrid1_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DataGrid1.KeyUp
		On Error Resume Next
        If DataGrid1 Is Nothing Then Exit Sub
        ' F12 sets the row template back to 19, the height Ridimensiona uses; it applies to rows
        ' created after the change.
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F12 Then
            DataGrid1.RowTemplate.Height = 19
        End If
	End Sub

End Class
