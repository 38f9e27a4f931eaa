' Drives the asset-correction form's account pickers and its depreciation grid. The asset account,
' fund and quota combos each store their committed SelectedValue in a form field (C_Conto,
' C_ContoFondo, C_ContoQuota). On entry each combo sets its field to 0 when IsNt holds for it, and
' once a value is set, a commit or the Enter key moves focus forward. On load the form resets and
' fills its lookups, then closes if IsNt holds for Id_Cespite and otherwise calls Ridimensiona.
' Ridimensiona queries the depreciation rows of Id_Cespite over the shared connection cs, binds
' them to DataGrid1 and restores the scroll and selection kept in PosStart1 and PosDgv1.
Option Explicit On
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices
Partial Friend Class CespitiCorrezione
	
	Inherits System.Windows.Forms.Form

	Private Sub DCBitem_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DCBItem.SelectionChangeCommitted
		
		
		' A commit with no SelectedValue returns early, so C_Conto and focus stay as they were.
		If DCBItem.SelectedValue Is Nothing Then
			Exit Sub
		End If
		C_Conto = DCBItem.SelectedValue
		
		' GetItemText gives the display text of the chosen item, so the edit box shows that text
		' rather than whatever was typed.
		DCBItem.Text = DCBItem.GetItemText(DCBItem.SelectedItem)
		
		' Focus then moves on along the chain asset account, fund, quota, currency.
		If Not IsNt(C_Conto) Then
			DcBItemFondo.Focus()
		End If
	End Sub
	Private Sub DCBitem_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DCBItem.Enter
		' The field is reset to 0 so it holds a number whenever IsNt flags it.
		If IsNt(C_Conto) Then
			C_Conto = 0
		End If
		' Only this combo reloads its list on every entry; the fund and quota combos keep theirs.
		CaricaDcBitem()
		With DCBItem
			' Selecting the whole text lets the first keystroke replace it.
			.Select(0, Len(DCBItem.Text))
		End With
	End Sub
	
	Private Sub DCBitem_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DCBItem.KeyPress
		' Character code 13 is Enter. Focus moves to the fund combo only once an account is set;
		' otherwise it stays here.
		If Asc(e.KeyChar) = 13 Then
			If Not IsNt(C_Conto) Then
				DcBItemFondo.Focus()
			End If
		End If
	End Sub
	
	Private Sub DcBItemQuota_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DcBItemQuota.SelectionChangeCommitted
		
		If DcBItemQuota.SelectedValue Is Nothing Then
			Exit Sub
		End If
		C_ContoQuota = DcBItemQuota.SelectedValue
		
		DcBItemQuota.Text = DcBItemQuota.GetItemText(DcBItemQuota.SelectedItem)
		
		If Not IsNt(C_ContoQuota) Then
			DCValute.Focus()
		End If
	End Sub
	''' <summary>
	''' Unlike the asset account combo, this list is not reloaded on entry. Only the text is reset
	''' from GruppiCoge for the current C_ContoQuota.
	''' </summary>
	Private Sub DcBItemQuota_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DcBItemQuota.Enter
		If IsNt(C_ContoQuota) Then
			C_ContoQuota = 0
		End If
		' The text is read from GruppiCoge as BudgetItem and Dettagli joined by a space, for the
		' row whose idGruppo equals C_ContoQuota.
		DcBItemQuota.Text = CaricaValore("GruppiCoge", "BudgetItem + ' ' + Dettagli", "idGruppo", C_ContoQuota)
		
		With DcBItemQuota
			.Select(0, Len(DcBItemQuota.Text))
		End With
	End Sub
	
	Private Sub DcBItemQuota_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DcBItemQuota.KeyPress
		If Asc(e.KeyChar) = 13 Then
			If Not IsNt(C_ContoQuota) Then
				DCValute.Focus()
			End If
		End If
	End Sub
	Private Sub DcBItemFondo_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DcBItemFondo.SelectionChangeCommitted
		
		
		If DcBItemFondo.SelectedValue Is Nothing Then
			Exit Sub
		End If
		
		C_ContoFondo = DcBItemFondo.SelectedValue
		DcBItemFondo.Text = DcBItemFondo.GetItemText(DcBItemFondo.SelectedItem)
		
		If Not IsNt(C_ContoFondo) Then
			DcBItemQuota.Focus()
		End If
	End Sub
	Private Sub DcBItemFondo_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DcBItemFondo.Enter
		' On entry the fund combo only resets its field and selects its text. Its list and text
		' are left unchanged.
		If IsNt(C_ContoFondo) Then
			C_ContoFondo = 0
		End If
		With DcBItemFondo
			.Select(0, Len(DcBItemFondo.Text))
		End With
	End Sub
	
	Private Sub DcBItemFondo_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DcBItemFondo.KeyPress
		If Asc(e.KeyChar) = 13 Then
			If Not IsNt(C_ContoFondo) Then
				DcBItemQuota.Focus()
			End If
		End If
	End Sub
	''' <summary>
	''' Loads the asset's depreciation rows into a read-only grid, then restores the saved scroll
	''' and selection. A failure while loading the rows is reported and ends the load. Later, under
	''' On Error Resume Next, a failing step is skipped and the following ones still run.
	''' </summary>
	Private Sub Ridimensiona()
		On Error GoTo ErrCarica
		' The query returns one row per depreciation entry of Id_Cespite, sorted by transaction
		' date, then transaction number, then period start and end. The id is concatenated
		' straight into the where clause.
		sql = " Select     "
		sql = sql + vbCrLf + " A.IdNum"
		sql = sql + vbCrLf + " , A.DataTransazione "
		sql = sql + vbCrLf + " , A.numerotransazione"
		sql = sql + vbCrLf + " , A.DataInizio "
		sql = sql + vbCrLf + " , A.DataFine "
		sql = sql + vbCrLf + " , V.descrizione as Curr"
		sql = sql + vbCrLf + " , A.Importo as ResiduoAnno"
		sql = sql + vbCrLf + " , A.Euro  as ResiduoAnnoEuro"
		sql = sql + vbCrLf + " , P.titolobreve"
		sql = sql + vbCrLf + " , A.IdCespite"
		sql = sql + vbCrLf + " , A.IdValuta "
		sql = sql + vbCrLf + " , A.idconto   as idfondo"
		sql = sql + vbCrLf + " , A.IDCQuota"
		sql = sql + vbCrLf + " , A.idprogetto "
		sql = sql + vbCrLf + " , A.IDCondizioni "
		sql = sql + vbCrLf + " , A.idsede "
		sql = sql + vbCrLf + "  from CespitiAmmortamenti A"
		sql = sql + vbCrLf + " INNER JOIN Cespiti C on C.idcespite=A.IdCespite"
		sql = sql + vbCrLf + " Left join Valute V on v.id=A.IdValuta"
		sql = sql + vbCrLf + " Left join progetti P on p.id=A.idprogetto"
		sql = sql + vbCrLf + " where a.idcespite = " & Id_Cespite
		sql = sql + vbCrLf + " Order by"
		sql = sql + vbCrLf + "  A.DataTransazione "
		sql = sql + vbCrLf + " , A.numerotransazione"
		sql = sql + vbCrLf + " , A.DataInizio "
		sql = sql + vbCrLf + " , A.DataFine "
		sql = sql + vbCrLf + " , V.descrizione"
		sql = sql + vbCrLf + " , A.Importo"
		sql = sql + vbCrLf + " , A.Euro"
		sql = sql + vbCrLf + " , P.titolobreve"
		
		' Apri_Cs opens cs. It is closed after the load or in ErrCarica.
		Apri_Cs()
		Dim bs As BindingSource
		Dim dt As New DataTable
		Command = cs.CreateCommand
		
		Command.CommandText = sql
		' This keeps the query text as it was executed; later appends to sql do not reach this
		' copy.
		StringaExportDataGrid1 = Command.CommandText
		
		dt.Clear()
		dt.Load(Command.ExecuteReader())
		
		Command.Dispose()
		DataGrid1.InitializeLifetimeService()
		bs = New BindingSource(dt, Nothing)
		' The grid stays writable while it is bound and its header cells are replaced, and it is
		' locked again once loading ends.
		DataGrid1.ReadOnly = False
		DataGrid1.DataSource = bs
		
		If Not DataGrid1.DataSource Is Nothing Then
			For Each col As DataGridViewColumn In DataGrid1.Columns
				' Each header is wrapped in an auto-filter header cell built from the existing
				' one.
				col.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(col.HeaderCell)
				col.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2!, GraphicsUnit.Pixel)
			Next
		End If
		DataGrid1.RowTemplate.Height = 19
		cs.Close()
		
		DataGrid1.ReadOnly = True
		' From here on, errors such as a missing column index are skipped and no longer reach
		' ErrCarica.
		On Error Resume Next
		For i = 0 To DataGrid1.Columns.Count - 1
			DataGrid1.Columns.Item(i).ReadOnly = True
		Next
		sql = sql + vbCrLf + " A.IdNum"
		sql = sql + vbCrLf + " , A.DataTransazione "
		sql = sql + vbCrLf + " , A.numerotransazione"
		sql = sql + vbCrLf + " , A.DataInizio "
		sql = sql + vbCrLf + " , A.DataFine "
		sql = sql + vbCrLf + " , V.descrizione as Curr"
		sql = sql + vbCrLf + " , A.Importo as ResiduoAnno"
		sql = sql + vbCrLf + " , A.Euro  as ResiduoAnnoEuro"
		sql = sql + vbCrLf + " , P.titolobreve"
		sql = sql + vbCrLf + " , A.IdCespite"
		sql = sql + vbCrLf + " , A.IdValuta "
		sql = sql + vbCrLf + " , A.idconto   as idfondo"
		sql = sql + vbCrLf + " , A.IDCQuota"
		sql = sql + vbCrLf + " , A.idprogetto "
		sql = sql + vbCrLf + " , A.IDCondizioni "
		sql = sql + vbCrLf + " , A.idsede "
		
		' Indices follow the select list: 0 IdNum, 1 to 4 dates and transaction number, 5 Curr, 6
		' and 7 the two amounts, 8 titolobreve.
		DataGrid1.Columns(0).Visible = False
		DataGrid1.Columns(1).Width = 90
		DataGrid1.Columns(2).Width = 90
		DataGrid1.Columns(3).Width = 90
		DataGrid1.Columns(4).Width = 90
		DataGrid1.Columns(5).Width = 45
		For i = 6 To 7
			DataGrid1.Columns(i).Width = 65
			DataGrid1.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
		Next i
		DataGrid1.Columns(6).HeaderText = " Quota "
		DataGrid1.Columns(7).HeaderText = "Quota €"
		DataGrid1.Columns(8).Width = 130
		DataGrid1.Columns(8).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
		DataGrid1.Columns(8).HeaderText = "Progetto"
		' With 16 selected columns, this hides columns 9 to 15, IdCespite through idsede.
		For i = 9 To DataGrid1.Columns.Count - 1
			DataGrid1.Columns(i).Visible = False
		Next i
		On Error Resume Next
		' On an empty grid, Rows(0) raises an error that Resume Next skips.
		DataGrid1.Rows(0).Selected = False
		' PosStart1 sets the first visible row and PosDgv1 the selected row. With PosStart1 = 20
		' and PosDgv1 = 25, row 20 scrolls to the top and row 25 is selected. An index beyond the
		' rows is skipped.
		If Not IsNt(PosDgv1) Then
			DataGrid1.FirstDisplayedScrollingRowIndex = CInt(PosStart1)
			DataGrid1.Rows(DataGrid1.FirstDisplayedScrollingRowIndex).Selected = False
			DataGrid1.Rows(0).Selected = False
			DataGrid1.Rows(CInt(PosDgv1)).Selected = True
		End If
		Exit Sub
ErrCarica:
		' Only errors raised before On Error Resume Next reach here. The load stops after the
		' message and cs is closed if it exists.
		MsgBox(Err.Description, MsgBoxStyle.Exclamation)
		If cs IsNot Nothing Then cs.Close()
	End Sub
	
	Private Sub CespitiCorrezione_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Azzera()
		Visualizza()
		
		' The lookup combos are filled before the grid is loaded.
		CaricaDcAdoArea()
		CaricaDcStati()
		CaricaDcFornitori()
		CaricaDcProgettiL()
		CaricaDcConservazione()
		CaricaDcValute()
		CaricaDcTipoAcq()
		CaricaDcBitem()
		
		On Error Resume Next
		' Ridimensiona filters on Id_Cespite, so when IsNt holds for it, the form closes without
		' loading the grid.
		If IsNt(Id_Cespite) Then
			Me.Close()
		Else
			
			Ridimensiona()
		End If
		
	End Sub
End Class
