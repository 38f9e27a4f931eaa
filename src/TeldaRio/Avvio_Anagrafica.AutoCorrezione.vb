' A start-up menu form opens the other screens of the program by name through LoadForm and hides
' itself; closing it calls Back_Form. Most buttons first check AbilitazioneUtente.AB_Inserisci and
' stop with S_NonAutorizzato when it is False. Choices reach the opened forms through shared
' fields such as Id_Progetto, Id_Anno, Id_Fornitore and Ripeti, so each is set before LoadForm
' runs. Command7 repairs the Conti table and rebuilds one project year's monthly and total figures
' from Partitadoppia before opening Gestione_budget. Button5 exports the ElencoProgettiArea list
' to an Excel sheet.
Option Strict Off
Option Explicit On
Imports ADODB
Partial Friend Class Avvio_Anagrafica
	Inherits System.Windows.Forms.Form

	Private Sub Command9_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command9.Click
		'
		If AbilitazioneUtente.AB_Inserisci = False Then
			MsgBox(S_NonAutorizzato)
			Exit Sub
		End If
		'
		
		Id_Fornitore = 0
		Me.Cursor = System.Windows.Forms.Cursors.AppStarting
		
		' The cursor shows AppStarting while the next form loads, then goes back to Default once
		' this form is hidden.
		LoadForm("ric_anagrafica", True)
		Me.Hide()
		
		Me.Cursor = System.Windows.Forms.Cursors.Default
		
	End Sub
	
	Private Sub Avvio_Anagrafica_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		On Error Resume Next
		
		' Load resets the supplier selection, shows the company name and sets Ripeti to True each
		' time the menu appears.
		Id_Fornitore = 0
		' ***
		Close_rrcd()
		Text1.Text = Nome_Azienda
		Ripeti = True
	End Sub
	
	Private Sub Avvio_Anagrafica_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		' Closing the menu hands control back through Back_Form.
		Back_Form()
	End Sub
	
	
	
	Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
		If AbilitazioneUtente.AB_Inserisci = False Then
			MsgBox(S_NonAutorizzato)
			Exit Sub
		End If
		
		'
		Me.Cursor = System.Windows.Forms.Cursors.AppStarting
		
		LoadForm("FrmDatiAzienda", True)
		Me.Hide()
		Me.Cursor = System.Windows.Forms.Cursors.Default
	End Sub
	
	Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
		
		If AbilitazioneUtente.AB_Inserisci = False Then
			MsgBox(S_NonAutorizzato)
			Exit Sub
		End If
		
		'
		Me.Cursor = System.Windows.Forms.Cursors.AppStarting
		
		LoadForm("classificazione_coge", True)
		Me.Hide()
		Me.Cursor = System.Windows.Forms.Cursors.Default
	End Sub
	
	
	
	Private Sub Command7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command7.Click
		Dim PosWhere As Integer
		Dim PosWhere2 As Integer
		
		If AbilitazioneUtente.AB_Inserisci = False Then
			MsgBox(S_NonAutorizzato)
			Exit Sub
		End If
		'
		If IsNt(Id_Progetto) Then
			Me.Cursor = System.Windows.Forms.Cursors.Default
			Exit Sub
		End If
		
		If IsNt(AnnoC.Text) Then
			AnnoC.Focus()
			Me.Cursor = System.Windows.Forms.Cursors.Default
			Exit Sub
		End If
		' ***
		If IsNumeric(AnnoC.Text) = False Then
			AnnoC.Focus()
			
			Me.Cursor = System.Windows.Forms.Cursors.Default
			Exit Sub
		End If
		' ***
		Id_Anno = CInt(AnnoC.Text)
		
		' ***
		Me.Cursor = System.Windows.Forms.Cursors.AppStarting
		'
		'-------------------------------------------------
		' Auto Correzione
		' In Caso Di Dati Corrotti
		
		sql = "update conti set nomeconto = (select dettagli from gruppicoge where idgruppo = conti.idgruppo)"
		' Names and report items are copied from the matching gruppicoge row. Accounts with no
		' matching group get NULL here, but the next delete removes those rows anyway.
		cn.Execute(sql)
		
		sql = "update conti set contoreport = (select BudgetItem from gruppicoge where idgruppo = conti.idgruppo)"
		cn.Execute(sql)
		' cancella i conti senza idgruppo
		sql = "delete from conti where not exists (Select idgruppo from gruppicoge where idgruppo=Conti.idgruppo)"
		cn.Execute(sql)
		
		
		' ***
		sql = "update conti set FirstBudget=0 where FirstBudget is NULL"
		cn.Execute(sql)
		sql = "update conti set Revisions=0 where Revisions is NULL"
		cn.Execute(sql)
		' *****
		sql = "update conti set BudgetEuro=0 where BudgetEuro is NULL"
		cn.Execute(sql)
		
		sql = "update conti set SpesoEuro=0 where SpesoEuro is NULL"
		cn.Execute(sql)
		'
		sql = "update conti set Seleziona=0 where Seleziona is NULL"
		cn.Execute(sql)
		'
		' ************************
		For i = 1 To 12
			sql = "UPDATE Conti set "
			sql = sql & vbCrLf & " Speso" & i & " ="
			sql = sql & vbCrLf & " (Select Sum(Eurodepositi-EuroPrelievi) as Tot  "
			sql = sql & vbCrLf & " FROM Partitadoppia P "
			sql = sql & vbCrLf & " WHERE     (Idconto = Conti.idConto)  "
			sql = sql & vbCrLf & " AND (Year(DataTransazione) = " & Id_Anno & ")  "
			sql = sql & vbCrLf & " AND (Month(DataTransazione) = " & i & ")  "
			' Only for December, transactions whose NumeroTransazione and idsede match a row of
			' the NomeContabilità table in the group given by Id_GruppoChiusuraE are left out of
			' the sum.
			If i = 12 Then
				sql = sql & vbCrLf & " and (NOT EXISTS"
				sql = sql & vbCrLf & " (SELECT  numerotransazione FROM  " & NomeContabilità & " AS B "
				sql = sql & vbCrLf & "  WHERE"
				sql = sql & vbCrLf & " B.NumeroTransazione =  P.NumeroTransazione"
				sql = sql & vbCrLf & " and B.idsede =  P.idsede"
				sql = sql & vbCrLf & " and ("
				sql = sql & vbCrLf & " b.idGruppo = " & Id_GruppoChiusuraE()
				sql = sql & vbCrLf & " )))  "
			End If
			sql = sql & vbCrLf & ")"
			sql = sql & vbCrLf & " WHERE  "
			'
			sql = sql & vbCrLf & " (Conti.Idprogetto = " & Id_Progetto & ")  "
			sql = sql & vbCrLf & " AND   (Conti.ANNO = " & Id_Anno & ")  "
			' *** Categoria Costo
			sql = sql & vbCrLf & " AND   (Conti.idmacro=5)  "
			' SUM over no matching rows gives NULL, so months without movements stay NULL until
			' the zero-fill loop below.
			cn.Execute(sql)
			sql = "UPDATE Conti set "
			sql = sql & vbCrLf & " Speso" & i & " ="
			sql = sql & vbCrLf & " (Select Sum(EuroPrelievi-Eurodepositi) as Tot  "
			sql = sql & vbCrLf & " FROM Partitadoppia P "
			sql = sql & vbCrLf & " WHERE     (Idconto = Conti.idConto)  "
			sql = sql & vbCrLf & " AND (Year(DataTransazione) =  " & Id_Anno & ")  "
			sql = sql & vbCrLf & " AND (Month(DataTransazione) = " & i & ")  "
			If i = 12 Then
				sql = sql & vbCrLf & " and (NOT EXISTS"
				sql = sql & vbCrLf & " (SELECT  numerotransazione FROM  " & NomeContabilità & " AS B "
				sql = sql & vbCrLf & "  WHERE"
				sql = sql & vbCrLf & " B.NumeroTransazione =  P.NumeroTransazione"
				sql = sql & vbCrLf & " and B.idsede =  P.idsede"
				sql = sql & vbCrLf & " and ("
				sql = sql & vbCrLf & " b.idGruppo = " & Id_GruppoChiusuraE()
				sql = sql & vbCrLf & " )))  "
			End If
			
			sql = sql & vbCrLf & ")"
			sql = sql & vbCrLf & " WHERE  "
			'
			sql = sql & vbCrLf & " (Conti.Idprogetto = " & Id_Progetto & ")  "
			sql = sql & vbCrLf & " AND   (Conti.ANNO = " & Id_Anno & ")  "
			'
			' *** Categoria Ricavo
			sql = sql & vbCrLf & " AND   (Conti.idmacro=3)  "
			cn.Execute(sql)
		Next 
		' *** Aggiorna Budget Anteriori
		' ***
		For i = 1 To 12
			sql = "update conti set Budget" & i & "=0 where Budget" & i & " is NULL"
			
			If Not IsNt(Id_Progetto) Then
				sql = sql & vbCrLf & "  And (IdProgetto = " & Id_Progetto & ")  "
			End If
			' ***
			If Not IsNt(Id_Anno) Then
				sql = sql & vbCrLf & "  And (ANNO = " & Id_Anno & ")  "
			End If
			' ***
			cn.Execute(sql)
			sql = "update conti Set Speso" & i & "=0 where Speso" & i & " Is NULL"
			
			If Not IsNt(Id_Progetto) Then
				sql = sql & vbCrLf & "  And (IdProgetto = " & Id_Progetto & ")  "
			End If
			' ***
			If Not IsNt(Id_Anno) Then
				sql = sql & vbCrLf & "  And (ANNO = " & Id_Anno & ")  "
			End If
			cn.Execute(sql)
		Next 
		' *** Calcolo Prime Colonne
		sql = "Update conti  set firstBudget = budget1+budget2+budget3+budget4+budget5+budget6+budget7" & _
			"+budget8+budget9+budget10+budget11+budget12"
		sql = sql & " WHERE  "
		If Not IsNt(Id_Progetto) Then
			sql = sql & "  (IdProgetto = " & Id_Progetto & ")  "
		End If
		' ***
		If Not IsNt(Id_Anno) Then
			' " WHERE " has just been appended unconditionally, so InStr finds it and the year
			' filter is joined with AND.
			PosWhere = InStr(1, sql, "WHERE")
			If PosWhere = 0 Then
				sql = sql & vbCrLf & " WHERE "
			Else
				sql = sql & vbCrLf & " AND "
			End If
			sql = sql & "  (ANNO = " & Id_Anno & ")  "
		End If
		' ***
		cn.Execute(sql)
		' *** Prima Colonna Speso
		sql = "Update conti  set SpesoEuro = Speso1+Speso2+Speso3+Speso4+Speso5+Speso6" & _
			"+Speso7+Speso8+Speso9+Speso10+Speso11+Speso12"
		sql = sql & " WHERE  "
		If Not IsNt(Id_Progetto) Then
			sql = sql & "  (IdProgetto = " & Id_Progetto & ")  "
		End If
		' ***
		If Not IsNt(Id_Anno) Then
			PosWhere2 = InStr(1, sql, "WHERE")
			If PosWhere2 = 0 Then
				sql = sql & vbCrLf & " WHERE "
			Else
				sql = sql & vbCrLf & " AND "
			End If
			sql = sql & "  (ANNO = " & Id_Anno & ")  "
		End If
		' ***
		cn.Execute(sql)
		'
		sql = "Update conti  set firstBudget = budget1+budget2+budget3+budget4+budget5+budget6+budget7" & _
			"+budget8+budget9+budget10+budget11+budget12"
		sql = sql & " WHERE     (IdProgetto = " & Id_Progetto & ")  "
		sql = sql & " AND (ANNO = " & Id_Anno & ")  "
		cn.Execute(sql)
		'
		sql = "Update conti  set SpesoEuro = Speso1+Speso2+Speso3+Speso4+Speso5+Speso6" & _
			"+Speso7+Speso8+Speso9+Speso10+Speso11+Speso12"
		sql = sql & " WHERE     (IdProgetto = " & Id_Progetto & ")  "
		sql = sql & " AND (ANNO = " & Id_Anno & ")  "
		cn.Execute(sql)
		
		' Gestione_budget opens only after every update above has run on cn.
		LoadForm("Gestione_budget", True)
		Me.Hide()
		
		Me.Cursor = System.Windows.Forms.Cursors.Default
	End Sub
	
	Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
		'
		Me.Cursor = System.Windows.Forms.Cursors.AppStarting
		' Id_Progetto is reset so the project form opens with no project, unlike the grid
		' double-click, which sets it from the selected row.
		Id_Progetto = 0
		Ripeti = True
		
		LoadForm("project", True)
		Me.Hide()
		Me.Cursor = System.Windows.Forms.Cursors.Default
	End Sub
	
	Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
		' The query is reused twice: once to read the column names and once by ExportRsetInXls for
		' the data rows.
		sql = "  Select * FROM ElencoProgettiArea"
		sql = sql & vbCrLf & "  ORDER BY  "
		sql = sql & vbCrLf & " IdArea"
		sql = sql & vbCrLf & " , Capitolo"
		sql = sql & vbCrLf & " , Tipo"
		sql = sql & vbCrLf & " , Settore"
		sql = sql & vbCrLf & " , Progetto"
		sql = sql & vbCrLf & " , Inizio"
		
		GetExcel(NomeFolderTemp & "\ExpForm.xlsx")
		MyXl.Application.Visible = True
		FocusSheet("ExpForm")
		With rrcd1
			' The recordset is opened only to write field names into row 1. When it returns no
			' rows, no header is written, and it is closed before the export.
			.Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
			
			If .EOF = False Then
				' Intestazione
				For i = 0 To .Fields.Count - 1
					MyXl.Application.Cells(1, i + 1).Value = .Fields(i).Name
				Next 
			End If
			.Close()
		End With
		' Esporta Risultati
		ExportRsetInXls("A2", sql)
		
		' Saves the workbook opened from ExpForm.xlsx under the name Booking.
		SalvaXls("Booking")
	End Sub
	
	Private Sub DataGrid1_DblClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataGrid1.DoubleClick
		' *** Per Problema DoubleClick quando è vuoto
		On Error Resume Next
		If IsNt(DataGrid1.Rows.Count) Then Exit Sub
		'
		' ***
		On Error Resume Next
		' The scroll position and the current row index are kept in PosStart1 and PosDgv1 before
		' this form is hidden.
		PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
		PosDgv1 = DataGrid1.CurrentRow.Index
		'
		' ***
		If Not IsNt(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("ID").Value) Then
			' The grid's ID cell becomes the current project, and its short title is looked up in
			' progetti for DcProg1.
			Id_Progetto = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("ID").Value
			DcProg1.Text = CaricaValore("progetti", "titolobreve", "id", Id_Progetto)
			
			LoadForm("project", True)
			
			Me.Hide()
			Me.Cursor = System.Windows.Forms.Cursors.Default
		End If
	End Sub
	
	Private Sub DataGrid1_KeyUp1(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DataGrid1.KeyUp
		' *** DataGrid ***************
		' *** Per Problema DoubleClick quando è vuoto
		On Error Resume Next
		If IsNt(DataGrid1.Rows.Count) Then Exit Sub
		
		PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
		PosDgv1 = DataGrid1.CurrentRow.Index
		' ***
		If eventArgs.KeyCode = System.Windows.Forms.Keys.F12 Then
			DataGrid1.RowTemplate.ReadOnly = False
			DataGrid1.RowTemplate.Height = 19
			DataGrid1.RowTemplate.ReadOnly = True
		Else
			Exit Sub
		End If
	End Sub
	
	Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
		'
		If AbilitazioneUtente.AB_Inserisci = False Then
			MsgBox(S_NonAutorizzato)
			Exit Sub
		End If
		'
		Me.Cursor = System.Windows.Forms.Cursors.AppStarting
		
		LoadForm("FrmSettori", True)
		Me.Hide()
		
		Me.Cursor = System.Windows.Forms.Cursors.Default
	End Sub
	
	Private Sub Command10_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command10.Click
		Me.Close()
	End Sub
	
	Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
		If IsNt(AnnoB.Text) Then Exit Sub
		If IsNumeric(AnnoB.Text) = False Then
			AnnoB.Focus()
			Exit Sub
		End If
		' The year typed in AnnoB is passed to CaricaBudgets only when it is present and numeric.
		CaricaBudgets(CInt(AnnoB.Text))
	End Sub
End Class
