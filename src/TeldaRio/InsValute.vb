' Maintains the valute table of currency descriptions, using a combo box that lists the ISO
' currency codes found in stati, without euro. Choosing a code, or pressing Enter or Tab in the
' combo, leads to Salvataggio. Salvataggio asks for confirmation, then passes the query to
' ScriviValuta through the shared TblInput. ScriviValuta updates the matching row or inserts a new
' one. Rows with a null description are purged on load and after each save.
Imports System.Data.OleDb
Friend Class InsValute
	Inherits System.Windows.Forms.Form

	Dim C_Valuta As Double
	Dim ComTab1 As New SqlClient.SqlCommand
	Dim ComTab2 As New SqlClient.SqlCommand
	Dim StringaExportDataGrid1 As String
	Dim StringaExportDataGrid2 As String

	Dim StatusStrip1 As New System.Windows.Forms.StatusStrip
	Dim FilterStatusLabel As New System.Windows.Forms.ToolStripStatusLabel
	Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
		C_Valuta = 0
		Descrizione.Text = ""
		Descrizione.Focus()
	End Sub

	Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
		Me.Close()
	End Sub

	Private Sub Descrizione_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles Descrizione.SelectionChangeCommitted
		If Descrizione.SelectedValue Is Nothing Then Exit Sub
		Dim IdStato As Double
		' The combo value is an idstato, so the ISO code is read again from stati and replaces the
		' shown text before saving.
		IdStato = Descrizione.SelectedValue
		Descrizione.Text = Trim(CaricaValoriControlli.CaricaValore("stati", "isoValuta", "idstato", IdStato))
		If Not IsNt(Descrizione.Text) Then Salvataggio()
	End Sub

	Private Sub Descrizione_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Descrizione.KeyUp
		' F3 without Shift opens the stati form and hides this one.
		If eventArgs.KeyCode = System.Windows.Forms.Keys.F3 And eventArgs.Shift = 0 Then
			Me.Cursor = System.Windows.Forms.Cursors.AppStarting
			TreatForms.LoadForm("stati", True)
			Me.Hide()
			Me.Cursor = System.Windows.Forms.Cursors.Default
		End If
	End Sub

	Private Sub DataGrid1_DblClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataGrid1.DoubleClick
		If IsNt(DataGrid1.Rows.Count) Then Exit Sub
		' Column 0 is taken as the currency id and column 1 as its description, ready to be edited
		' and saved with Enter.
		C_Valuta = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells(0).Value
		Descrizione.Text = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells(1).Value
		Descrizione.Focus()
	End Sub

	Private Sub Descrizione_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Descrizione.KeyPress
		' Codes 13 and 9 are Enter and Tab; the check ignores case, so Euro becomes euro and is
		' not saved.
		If Asc(e.KeyChar) = 13 Or Asc(e.KeyChar) = 9 Then
			If Not LCase(Descrizione.Text) Like "*euro*" And Not IsNt(Descrizione.Text) Then Salvataggio()
		End If
	End Sub

	Private Sub InsValute_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		TblInput = "delete from valute where descrizione is null"
		EseguiSqlComm(TblInput)
		' Grouping gives one entry per code, bound to the highest idstato that uses it.
		sql = "select max(idstato) as idstato, isoValuta from stati where not isoValuta is null and not isoValuta like 'euro' and isoValuta > '' GROUP BY isoValuta order by isoValuta "
		CaricaValoriControlli.CaricaCB(Descrizione, sql, "IsoValuta", "idStato")
		On Error Resume Next
		C_Valuta = 0
	End Sub

	Private Sub Salvataggio()
		' This test on eur is wider than the key-press test on euro, so EUR is also refused here.
		If IsNt(Descrizione.Text) Or Descrizione.Text = "" Or LCase(Descrizione.Text) Like "*eur*" Then Exit Sub
		If MsgBox(S_Salvo(), MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.No Then
			C_Valuta = 0
			Descrizione.Text = ""
			Exit Sub
		End If
		If Descrizione.Text Like "*eur*" Then
			C_Valuta = 0
			Descrizione.Text = ""
			Exit Sub
		End If
		If Not LCase(Trim(Descrizione.Text)) Like "*eur*" Then
			' Single quotes are doubled, so O'X is written into the filter as 'O''X'.
			TblInput = "select * from valute where  " & "descrizione ='" & Replace(Trim(Descrizione.Text), "'", "''") & "'"
			ScriviValuta()
			sql = "delete  from valute where descrizione is null"
			EseguiSqlComm(sql)
			C_Valuta = 0
			On Error Resume Next
			Descrizione.Text = ""
		End If
	End Sub
	Private Sub ScriviValuta()
		rrcd1.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
		Try
			' With no matching description a row is added, with id one past F_MaxIdValuta (a max
			' of 7 gives 8) and idsede fixed to 1.
			If rrcd1.EOF Then
				rrcd1.AddNew()
				rrcd1.Fields("id").Value = F_MaxIdValuta() + 1
				rrcd1.Fields("idsede").Value = 1
			End If
			rrcd1.Fields("Descrizione").Value = Trim(Descrizione.Text)
			rrcd1.Update()
		Finally
			' A failed Update leaves a pending edit, which is cancelled so the recordset can
			' close.
			If rrcd1.EditMode <> ADODB.EditModeEnum.adEditNone Then rrcd1.CancelUpdate()
			rrcd1.Close()
		End Try
	End Sub
	Private Sub InsValute_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		On Error Resume Next
		TreatForms.Back_Form()
	End Sub

	Private Sub DataGrid1_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DataGrid1.KeyUp
		On Error Resume Next
		If DataGrid1 Is Nothing Then Exit Sub
		If eventArgs.KeyCode = Keys.F12 Then
			DataGrid1.RowTemplate.Height = 19
		End If
	End Sub
End Class
