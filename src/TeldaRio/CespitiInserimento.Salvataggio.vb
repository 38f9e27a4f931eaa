' Handles saving and clearing of the asset entry form. Command2 checks required fields in a fixed
' order, computes Importo and Euro and asks for confirmation. It then either calls Registra_PN,
' whose number in iii is shown in N_pn, or sets iii to -1, and in both cases calls Salvataggio.
' Salvataggio writes every form value into the cespiti row keyed by Id_Cespite, creating the id
' when none is set. Azzera and Command3 reset that shared state (Id_Cespite, the C_ codes and the
' text boxes) before a new entry.
Imports VB = Microsoft.VisualBasic
Partial Friend Class CespitiInserimento
    Inherits System.Windows.Forms.Form

	Private Sub Salvataggio()
		Dim a As Double
		
		' A new id is made only when IsNothing.IsNt holds for Id_Cespite. Command3 and Azzera set
		' it to 0 before a new entry.
		If IsNothing.IsNt(Id_Cespite) Then
			' The next id is the site's highest plus one. The first asset of a site gets site
			' times 100000 plus one: site 3 with no rows gives 300001, and a highest of 300017
			' gives 300018.
			rrcd2.Open("select max(idcespite) as Mas from cespiti where idsede = " & Id_sedeglobale, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
			If rrcd2.EOF Then
				a = Id_sedeglobale * 100000 + 1
			Else
				' An aggregate max returns one row even when nothing matches, with a null Mas, so
				' this branch is the usual first-asset case.
				If IsNothing.IsNt(rrcd2.Fields("mas").Value) Then
					a = Id_sedeglobale * 100000 + 1
				Else
					a = 1 + rrcd2.Fields("mas").Value
				End If
			End If
			rrcd2.Close()
			Id_Cespite = a
		End If
		
		With rrcd1
			' Reopening by id lets one routine both update an existing row and, through AddNew on
			' EOF, insert a new one.
			.Open("select * from cespiti where idcespite = " & Id_Cespite, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
			If .EOF Then
				.AddNew()
			End If
			' With Resume Next, a field that rejects its value is skipped without a message and
			' the remaining fields are still assigned.
			On Error Resume Next
			
			.Fields("numerotransazione").Value = iii
			.Fields("dataTransazione").Value = DataTransazione.Text
			.Fields("idsede").Value = Id_sedeglobale
			.Fields("idorigine").Value = C_Stato
			.Fields("DataInizioProcedura").Value = DataInProcedura.Text
			.Fields("DataAcquisto").Value = DataAcquisto.Text
			.Fields("DataInstallazione").Value = DataInstallazione.Text
			.Fields("NumeroFattura").Value = NumeroFattura.Text
			.Fields("idprogetto").Value = C_Progetto
			.Fields("idGruppo").Value = C_Conto
			.Fields("idContatto").Value = C_Contatto
			.Fields("Marca").Value = Marca.Text
			.Fields("descrizione").Value = Descrizione.Text
			.Fields("IdValuta").Value = C_Valuta
			.Fields("PrezzoUnitario").Value = Prezzo.Text
			.Fields("quantità").Value = Quantita.Text
			.Fields("QuotaAmm").Value = QuotaAmm.Text
			.Fields("QuotaAmmAcc").Value = QuotaAmmAcc.Text
			.Fields("importo").Value = Importo.Text
			.Fields("Euro").Value = Euro.Text
			.Fields("idfondo").Value = C_ContoFondo
			.Fields("idcquota").Value = C_ContoQuota
			.Fields("idcondizioni").Value = C_Conservazione
			.Fields("Titolo").Value = Titolo.Text
			.Fields("idcespite").Value = Id_Cespite
			.Fields("IdTipo").Value = C_TipoAcq
			.Fields("IdProcedura").Value = C_Procedura
			.Fields("IdProceduraO").Value = C_ProceduraO
			.Fields("AreaAttivita").Value = C_Area
			' A failed update stops the save and its message is shown.
			On Error GoTo L0
			.Update()
			.Close()
		End With
		Exit Sub
		
' Before closing, a pending edit is cancelled so rrcd1 is closed and can be reopened by the next
' save.
L0: MsgBox(Err.Description)
		If rrcd1.State <> ADODB.ObjectStateEnum.adStateClosed Then
			If rrcd1.EditMode <> ADODB.EditModeEnum.adEditNone Then rrcd1.CancelUpdate()
			rrcd1.Close()
		End If
	End Sub
	Private Sub Azzera()
		N_pn.Text = ""
		Id_Cespite = 0
		C_Stato = 0
		C_TipoAcq = 0
		C_Area = 0
		DataInProcedura.Text = ""
		DataAcquisto.Text = ""
		DataTransazione.Text = ""
		DataInstallazione.Text = ""
		C_Progetto = 0
		C_Conto = 0
		C_Contatto = 0
		Marca.Text = ""
		Descrizione.Text = ""
		C_Valuta = 0
		' Numeric boxes are reset to 0 rather than empty, so Command2's later CDbl calls on Prezzo
		' and Quantita have a number to read.
		Prezzo.Text = 0
		Quantita.Text = 0
		QuotaAmm.Text = 0
		QuotaAmmAcc.Text = 0
		Importo.Text = 0
		Euro.Text = 0
		C_ContoFondo = 0
		C_ContoQuota = 0
		C_Conservazione = 0
		Titolo.Text = ""
		NumeroFattura.Text = ""
		' The lookup lists are reloaded after their codes have been cleared.
		CaricaDcStati()
		CaricaDcFornitori()
		CaricaDcProgettiL()
		CaricaDcConservazione()
		CaricaDcValute()
	End Sub
	Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
		Dim cc As Decimal
		
		' Checks run in this order, and only the first missing value gets focus. Nothing is
		' computed or saved until all of them pass.
		If IsNothing.IsNt(Descrizione.Text) Then
			Descrizione.Focus()
		ElseIf  IsNothing.IsNt(Titolo.Text) Then 
			Titolo.Focus()
		ElseIf  IsNothing.IsNt(Marca.Text) Then 
			Marca.Focus()
		ElseIf  IsNothing.IsNt(C_Stato) Then 
			DCStato.Focus()
		ElseIf  IsNothing.IsNt(C_Valuta) Then 
			DCValute.Focus()
		ElseIf  IsNothing.IsNt(Prezzo.Text) Then 
			Prezzo.Focus()
		ElseIf  IsNothing.IsNt(Quantita.Text) Then 
			Quantita.Focus()
		ElseIf  IsNothing.IsNt(C_Progetto) Then 
			DcProgettoL.Focus()
		ElseIf  IsNothing.IsNt(QuotaAmm.Text) Then 
			QuotaAmm.Focus()
		ElseIf  IsNothing.IsNt(C_Conto) Then 
			DCBItem.Focus()
		ElseIf  IsNothing.IsNt(C_ContoFondo) Then 
			DcBItemFondo.Focus()
		ElseIf  IsNothing.IsNt(C_ContoQuota) Then 
			DcBItemQuota.Focus()
		ElseIf  IsNothing.IsNt(C_Conservazione) Then 
			DCConservazione.Focus()
		Else
			' Importo is price times quantity, rounded to two decimals for display: 12.5 and 4
			' give 50.00.
			cc = CType((CDbl(Prezzo.Text) + 0) * (CDbl(Quantita.Text) + 0), System.Decimal)
			Importo.Text = FormatNumber(cc, 2, TriState.False)
			' When C_Valuta is 1001 the amount is copied into Euro unchanged. Any other currency
			' takes its value from Cambio().
			If C_Valuta = 1001 Then
				Euro.Text = FormatNumber(cc, 2, TriState.False)
			Else
				Euro.Text = FormatNumber(Cambio(), 2, TriState.False)
			End If
			
			' On No, iii becomes -1 and the record is still saved below with that transaction
			' number. On Yes, any failed check exits before both Registra_PN and Salvataggio.
			If MsgBox(S_SalvoPn, MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.Yes Then 
				'Controllo le date
				If IsNothing.IsNt(DataTransazione.Text) Then
					DataTransazione.Focus()
					Exit Sub
				ElseIf  Not IsDate(DataTransazione.Text)  Then 
					DataTransazione.Focus()
					Exit Sub
				ElseIf  IsNothing.IsNt(C_Conto) Then 
					DcProgettoL.Focus()
					Exit Sub
				ElseIf  IsNothing.IsNt(C_Contatto) Then 
					DCContatti.Focus()
					Exit Sub
				ElseIf  IsNothing.IsNt(Euro) Then 
					Prezzo.Focus()
					Exit Sub
				ElseIf CDate(DataTransazione.Text) <= LaDataDef Then 
					DataTransazione.Focus()
					Exit Sub
				End If
				
				Registra_PN()
				N_pn.Text = iii
				
				N_Sede.Text = CaricaValore("elencosedi", "città", "idsede", Id_sedeglobale)
			Else
				iii = - 1
			End If
			' Both the confirmed and the declined paths reach this call and the save that follows.
			VeriricaProcedura(C_ProceduraO, C_TipoAcq, C_Area, Euro.Text)
			Salvataggio()
		End If
	End Sub
	Private Sub CaricaDcConservazione()
		' An empty conservation code defaults to 1 before the list is loaded.
		If IsNothing.IsNt(C_Conservazione) Then C_Conservazione = 1
		sql = "SELECT  "
		sql = sql & vbCrLf & " ID, "
		sql = sql & vbCrLf & " Descrizione "
		sql = sql & vbCrLf & " From CespitiConservazione "
		sql = sql & vbCrLf & " ORDER BY Descrizione"
		
		CaricaCB(DCConservazione, sql, "Descrizione", "ID")
		On Error GoTo L0
		' This Resume Next replaces the GoTo just above, so a failing lookup leaves the combo text
		' as it was and no message is shown.
		On Error Resume Next
		DCConservazione.Text = CaricaValore("CespitiConservazione", "Descrizione", "ID", C_Conservazione)
		
		Exit Sub
		
L0: MsgBox(Err.Description)
		
	End Sub
	Private Sub Command3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Click
		Id_Cespite = 0
		Azzera()
	End Sub
	Private Sub Command8_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command8.Click
		' Exporting needs an asset id.
		If IsNothing.IsNt(Id_Cespite) Then Exit Sub
		
		EsportaInExcel()
		
	End Sub


	Private Sub Datatransazione_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataTransazione.Enter
		DataTransazione.SelectAll()
	End Sub

	' Enter checks the date (as in CespitiCorrezione): a date before the closed period is cleared,
	' a good one moves on to the project.
	Private Sub Datatransazione_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles DataTransazione.KeyPress
		' Only Enter (13) and Tab (9) trigger the check. Other keys pass through.
		If Asc(eventArgs.KeyChar) <> 13 And Asc(eventArgs.KeyChar) <> 9 Then Exit Sub
		Dim d As String = DataTransazione.Text
		Dim ok As Boolean
		Formatta_data(d, ok)
		If ok Then
			DataTransazione.Text = d
			If CDate(d) < LaDataDef() Then DataTransazione.Text = "" Else DcProgettoL.Focus()
		ElseIf Not IsNt(d) Then
			DataTransazione.SelectAll()
			DataTransazione.Focus()
		End If
	End Sub
End Class
