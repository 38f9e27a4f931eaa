' Code-behind for the M_Iva entry form: it handles keystrokes and focus in the amount,
' invoice-number and reference boxes, loads the per-machine templgg table into DataGrid1, and
' fills the header from that table's first Traiva = 1 row. The handlers share form-level state
' with the rest of the class: C_TipoIva and C_Valuta pick which fields get focus, and rrcd0 and
' the connections cn and cs are reused by several methods. ImportoConVirgola is the common buffer
' that amount handlers pass through ControllaVirgola before formatting. Enter (key code 13) moves
' focus to the next field, so the order in which data is entered follows these handlers.
Imports System.Data.SqlClient
Partial Class M_Iva
	Inherits System.Windows.Forms.Form

	Private Sub Importodepositi_KeyPress(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles ImportoDepositi.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		' Only Enter is acted on. Non-numeric text becomes 0,00. A positive deposit clears the
		' withdrawal and moves to the euro deposit box. A zero amount moves to the withdrawal box,
		' so only one side of the entry keeps a value.
		If KeyAscii = 13 Then
			If IsNumeric(ImportoDepositi.Text) = True Then
				ImportoConVirgola = ImportoDepositi.Text
				ControllaVirgola(ImportoConVirgola)
				ImportoDepositi.Text = FormatNumber(ImportoConVirgola, 2)
			Else
				ImportoDepositi.Text = FormatNumber(0, 2)
			End If
			' The formatted text is compared with zero through late-bound conversion. For example,
			' "1.250,00" counts as greater than 0, while "0,00" sends focus to ImportoPrelievi.
			If ImportoDepositi.Text > 0 Then
				ImportoPrelievi.Text = 0
				Eurodepositi.Enabled = True
				Eurodepositi.Focus()
			Else
				ImportoPrelievi.Enabled = True
				ImportoPrelievi.Focus()
			End If
		End If
		' KeyAscii is not changed in this handler, so the key is written back as typed and is
		' marked handled only if its code is 0.
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then eventArgs.Handled = True
	End Sub

	Private Sub Importodepositi_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ImportoDepositi.Leave
		' The same normalisation as on Enter, run on leaving the box. Errors are ignored, so a
		' value that cannot be formatted stays as typed.
		On Error Resume Next
		If IsNumeric(ImportoDepositi.Text) = True Then
			ImportoConVirgola = ImportoDepositi.Text
			ControllaVirgola(ImportoConVirgola)
			ImportoDepositi.Text = FormatNumber(ImportoConVirgola, 2)
		End If
	End Sub

	Private Sub Importoprelievi_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ImportoPrelievi.Enter
		With ImportoPrelievi
			' Selecting the whole text on entry means the next typed digit replaces the old
			' amount.
			.Select(0, Len(.Text))
		End With
	End Sub

	Private Sub Importoprelievi_KeyPress(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles ImportoPrelievi.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		If KeyAscii = 13 Then
			If IsNumeric(ImportoPrelievi.Text) = True Then
				ImportoConVirgola = ImportoPrelievi.Text
				ControllaVirgola(ImportoConVirgola)
				ImportoPrelievi.Text = FormatNumber(ImportoConVirgola, 2)
			End If
			If IsNumeric(ImportoPrelievi.Text) = False Then
				ImportoPrelievi.Text = FormatNumber(0, 2)
			End If
			' A deposit already present wins and focus goes to the euro deposit box. Otherwise a
			' positive withdrawal forces the deposit to "0,00" and moves to the euro withdrawal
			' box. A zero withdrawal leaves focus where it is.
			If IsNt(ImportoDepositi.Text) = False Then
				Eurodepositi.Enabled = True
				Eurodepositi.Focus()
			Else
				If ImportoPrelievi.Text > 0 Then
					ImportoDepositi.Text = "0,00"
					Europrelievi.Enabled = True
					Europrelievi.Focus()
				Else
				End If
			End If
		Else

		End If
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then eventArgs.Handled = True
	End Sub

	Private Sub Importoprelievi_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ImportoPrelievi.Leave
		On Error Resume Next
		If IsNumeric(ImportoPrelievi.Text) = True Then
			ImportoConVirgola = ImportoPrelievi.Text
			ControllaVirgola(ImportoConVirgola)
			ImportoPrelievi.Text = FormatNumber(ImportoConVirgola, 2)
		End If
	End Sub

	Private Sub NumeroFattura_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles NumeroFattura.Enter
		With NumeroFattura
			.Select(0, Len(.Text))
		End With
	End Sub

	Private Sub NumeroFattura_KeyPress(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles NumeroFattura.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		If KeyAscii = 13 Then
			' The contact id is joined into the SQL text, while the invoice number goes in as an
			' ADO parameter bound to the "?" placeholder.
			If IsNt(NumeroFattura.Text) = False And IsNt(C_Contatto) = False Then
				TblInput = " select *"
				TblInput = TblInput + " from partitadoppia"
				TblInput = TblInput + " where"
				TblInput = TblInput + " idcontatto = " & C_Contatto
				TblInput = TblInput + " and "
				TblInput = TblInput + " numerofatturaacquisto = ?"
				Dim CmdFattura As New ADODB.Command
				CmdFattura.ActiveConnection = cn
				CmdFattura.CommandText = TblInput
				CmdFattura.CommandType = ADODB.CommandTypeEnum.adCmdText
				' Math.Max keeps the declared parameter size at least 1. A 7-character invoice
				' number gives size 7.
				CmdFattura.Parameters.Append(CmdFattura.CreateParameter("numerofattura", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(NumeroFattura.Text)), NumeroFattura.Text))
				rrcd0.Open(CmdFattura, , ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockReadOnly)
				' A match means this contact already has an invoice with that number. The
				' localized message strings are set before S_Ask is shown.
				If rrcd0.EOF = False Then
					ITA = "E' già stata registrata una fattura con lo stesso numero" & vbCrLf & "Vuoi registrare ugualmente ?"
					ENG = "Invoice number already exists, double it?"
					ESP = "Ya existe el número de la factura, el doble que?"
					POR = "Número da fatura já existe, duplicá-la?"
					FRA = "Numéro de facture existe déjà, le doubler?"
					' Yes keeps the duplicate and moves on to DataCombo3. No reselects the number
					' for editing. rrcd0 is closed on both paths because the same recordset object
					' is reopened elsewhere in the class.
					If MsgBox(S_Ask, MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
						rrcd0.Close()
						DataCombo3.Focus()
						Exit Sub
					Else
						rrcd0.Close()
						With NumeroFattura
							.Select(0, Len(.Text))
						End With
						Exit Sub
					End If
				End If
				rrcd0.Close()
			End If
			DataCombo3.Focus()
		End If
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then eventArgs.Handled = True
	End Sub

	''' <summary>
	''' The handler is wired to Click. Checking one box clears the other and reloads through
	''' CaricaDcBitem. Unchecking a box only clears it, so both can end up unchecked without a
	''' reload.
	''' </summary>
	Private Sub CheckBox1_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CheckBox1.Click
		If eventSender.Checked Then
			CheckBox2.Checked = False
			CaricaDcBitem()
		End If
	End Sub

	Private Sub CheckBox2_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CheckBox2.Click
		If eventSender.Checked Then
			CheckBox1.Checked = False
			CaricaDcBitem()
		End If
	End Sub

	Private Sub Ref_Nr_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Ref_Nr.Enter
		With Ref_Nr
			.Select(0, Len(.Text))
		End With
	End Sub

	Private Sub Ref_Nr_KeyPress(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Ref_Nr.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		If KeyAscii = 13 Then
			' The currency combo is enabled and given a white background whenever Enter is pressed
			' here.
			DataCombo3.BackColor = ColorTranslator.FromOle(&HFFFFFF)
			DataCombo3.Enabled = True
			' Currency ids above 1001 go to the currency-amount boxes, others to the euro boxes.
			' Types A and VR start on the deposit side. For example, C_Valuta 1002 with type V
			' focuses ImportoPrelievi.
			If C_Valuta > 1001 Then
				If C_TipoIva = "A" Or C_TipoIva = "VR" Then
					ImportoDepositi.Focus()
				Else
					ImportoPrelievi.Focus()
				End If
			Else
				If C_TipoIva = "A" Or C_TipoIva = "VR" Then
					Eurodepositi.Focus()
				Else
					Europrelievi.Focus()
				End If
			End If
		End If
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then eventArgs.Handled = True
	End Sub

	Private Sub Ridimensiona()
		' The table name is built per machine from NomePc. The grid code below sets columns by
		' position, so the order of this SELECT fixes their meaning: 0 IDNum, 1 budgetitem, 2
		' NomeConto, 3 Description, 4 Ref_Nr, 5–8 amounts, 9 onward ids.
		Stringa_sql = " SELECT "
		Stringa_sql = Stringa_sql & " templgg" & NomePc & ".IDNum,"
		Stringa_sql = Stringa_sql & " gruppicoge.BudgetItem As budgetitem, "
		Stringa_sql = Stringa_sql & " gruppicoge.dettagli as NomeConto,"
		Stringa_sql = Stringa_sql & " templgg" & NomePc & ".Description, "
		Stringa_sql = Stringa_sql & " templgg" & NomePc & ".Ref_Nr, "
		Stringa_sql = Stringa_sql & " templgg" & NomePc & ".ImportoDepositi, "
		Stringa_sql = Stringa_sql & " templgg" & NomePc & ".ImportoPrelievi, "
		Stringa_sql = Stringa_sql & " templgg" & NomePc & ".euroDepositi, "
		Stringa_sql = Stringa_sql & " templgg" & NomePc & ".euroPrelievi, "
		Stringa_sql = Stringa_sql & " templgg" & NomePc & ".idContatto , "
		Stringa_sql = Stringa_sql & " templgg" & NomePc & ".idconto, "
		Stringa_sql = Stringa_sql & " templgg" & NomePc & ".idGruppo, "
		Stringa_sql = Stringa_sql & " templgg" & NomePc & ".IdValuta, "
		Stringa_sql = Stringa_sql & " templgg" & NomePc & ".IdProgetto,"
		Stringa_sql = Stringa_sql & " templgg" & NomePc & ".numerofatturaacquisto,"
		Stringa_sql = Stringa_sql & " templgg" & NomePc & ".datafattura, "
		Stringa_sql = Stringa_sql & " templgg" & NomePc & ".correzione, "
		Stringa_sql = Stringa_sql & " templgg" & NomePc & ".IdAreaBil, "
		Stringa_sql = Stringa_sql & " templgg" & NomePc & ".idMacro, "
		Stringa_sql = Stringa_sql & " templgg" & NomePc & ".IdGruppi, "
		Stringa_sql = Stringa_sql & " templgg" & NomePc & ".Idquadro, "
		Stringa_sql = Stringa_sql & " templgg" & NomePc & ".idModulo "
		Stringa_sql = Stringa_sql & " FROM "
		Stringa_sql = Stringa_sql & " templgg" & NomePc & " "
		' The left join keeps rows whose idGruppo has no match in gruppicoge; those rows show
		' empty Budget Item and Conto cells.
		Stringa_sql = Stringa_sql & " left JOIN gruppicoge ON templgg" & NomePc & ".idGruppo = gruppicoge.IDGruppo"
		Apri_Cs()
		Dim dt As New System.Data.DataTable
		Command01 = cs.CreateCommand
		Command01.CommandText = Stringa_sql
		' The query text is kept in StringaExportDataGrid1 alongside the grid it fills.
		StringaExportDataGrid1 = Command01.CommandText
		dt.Clear()
		dt.Load(Command01.ExecuteReader)
		Command01.Dispose()
		DataGrid1.InitializeLifetimeService()
		Dim bs As New BindingSource()
		bs.DataSource = dt
		DataGrid1.ReadOnly = False
		DataGrid1.DataSource = bs
		If Not DataGrid1.DataSource Is Nothing Then
			For Each column As DataGridViewColumn In DataGrid1.Columns
				' Each header cell is wrapped in an auto-filter header cell, and a 10.2-pixel font
				' is set, before the columns are auto-sized.
				column.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(column.HeaderCell)
				column.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2!, GraphicsUnit.Pixel)
			Next
		End If
		DataGrid1.AutoResizeColumns()
		DataGrid1.AutoResizeRows()
		cs.Close()
		DataGrid1.Refresh()
		DataGrid1.ReadOnly = True
		' From here errors are skipped, so a result with fewer columns than expected leaves the
		' later settings undone instead of stopping the form.
		On Error Resume Next
		For i = 0 To DataGrid1.Columns.Count - 1
			DataGrid1.Columns(i).ReadOnly = True
		Next i
		DataGrid1.Columns(0).Visible = False 'COLONNA DELL'IDNum
		DataGrid1.Columns(1).HeaderText = "Budget Item"
		DataGrid1.Columns(2).HeaderText = "Conto"
		DataGrid1.Columns(3).HeaderText = "Descrizione"
		DataGrid1.Columns(4).Visible = False 'reference
		DataGrid1.Columns(5).HeaderText = "DARE"
		DataGrid1.Columns(6).HeaderText = "AVERE"
		DataGrid1.Columns(7).HeaderText = "€ DARE"
		DataGrid1.Columns(8).HeaderText = "€ AVERE"
		For i = 0 To DataGrid1.Columns.Count - 1
			DataGrid1.Columns(i).ReadOnly = True
		Next i
		' Everything from idContatto (index 9) onward is hidden. Indices 5 to 8 (DARE, AVERE, €
		' DARE, € AVERE) get two-decimal, right-aligned formatting.
		For i = 9 To DataGrid1.Columns.Count - 1
			DataGrid1.Columns(i).Visible = False
		Next i
		For i = 5 To 8
			DataGrid1.Columns(i).DefaultCellStyle.Format = "#,##0.00"
			DataGrid1.Columns(i).Width = 80
			DataGrid1.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
		Next
		' Index 12 is IdValuta, already hidden by the loop above.
		DataGrid1.Columns(12).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
		On Error Resume Next
	End Sub

	Private Sub Prepara_inserimento()
		' The grid is reloaded last, so it shows the table as left by Azzera, CalcolaContropartite
		' and CalcolaTotaliPCP.
		Call Azzera()
		Call CalcolaContropartite()
		Call CalcolaTotaliPCP()
		Call Ridimensiona()
		Me.Cursor = Cursors.Default
		On Error Resume Next
	End Sub

	Private Sub Visualizza_Valuta()
		' With no currency set, it is taken from the first distinct non-null idValuta in the
		' working table. On an empty table, the resumed error leaves C_Valuta unchanged before the
		' description lookup.
		If IsNt(C_Valuta) = False Then
			DataCombo3.Text = CaricaValore("valute", "descrizione", "id", C_Valuta)
		Else
			TblInput = "Select idValuta from templgg" & NomePc & " where not idValuta is null group by idValuta"
			rrcd0.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockReadOnly)
			On Error Resume Next
			rrcd0.MoveFirst()
			C_Valuta = rrcd0!IdValuta
			rrcd0.Close()
			DataCombo3.Text = CaricaValore("valute", "descrizione", "id", C_Valuta)
		End If
	End Sub

	Private Sub VisualizzaIntestazione()
		RegistroIva.Text = C_TipoIva
		Dim rs As ADODB.Recordset
		Dim rs01 As ADODB.Recordset
		' Types A and AR label the contact as supplier and check RadioButton3. V, VR and VD label
		' it as client and check RadioButton2. English is used only when Id_LinguaClient is "EN".
		If C_TipoIva = "A" Then
			If Id_LinguaClient = "EN" Then
				Label5.Text = "Supplier"
			Else
				Label5.Text = "Fornitore"
			End If
			RadioButton3.Checked = True
		ElseIf C_TipoIva = "AR" Then
			If Id_LinguaClient = "EN" Then
				Label5.Text = "Supplier"
			Else
				Label5.Text = "Fornitore"
			End If
			RadioButton3.Checked = True
		ElseIf C_TipoIva = "V" Then
			If Id_LinguaClient = "EN" Then
				Label5.Text = "Client"
			Else
				Label5.Text = "Cliente"
			End If
			RadioButton2.Checked = True
		ElseIf C_TipoIva = "VR" Then
			If Id_LinguaClient = "EN" Then
				Label5.Text = "Client"
			Else
				Label5.Text = "Cliente"
			End If
			RadioButton2.Checked = True
		ElseIf C_TipoIva = "VD" Then
			If Id_LinguaClient = "EN" Then
				Label5.Text = "Client"
			Else
				Label5.Text = "Cliente"
			End If
			RadioButton2.Checked = True
		End If
		' Only purchase types A and AR allow an invoice number. Any other type clears C_TipoIva
		' and leaves before the table is read.
		If C_TipoIva = "A" Or C_TipoIva = "AR" Then
			NumeroFattura.Enabled = True
		ElseIf C_TipoIva = "V" Or C_TipoIva = "VR" Then
			NumeroFattura.Enabled = False
		ElseIf C_TipoIva = "VD" Then
			NumeroFattura.Enabled = False
		Else
			C_TipoIva = ""
			Exit Sub
		End If
		rs = New ADODB.Recordset
		' rs01 and rs refer to the same recordset, so the rs! reads below come from the row rs01
		' opened.
		rs01 = rs
		rs01.Open("select * from Templgg" & NomePc & " where Traiva = 1", cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockReadOnly)
		If rs01.EOF = False Then
			C_traiva = rs01!Traiva
			C_IdQuadro = rs01!idQuadro
			C_idMacro = rs01!idMacro
			C_IdGruppi = rs01!IdGruppi
			C_IdModulo = rs01!IDModulo
			Data.Text = rs01!DataTransazione
			If IsNt(rs!idContatto) = False Then
				C_Creditore = rs!idContatto
			End If
			C_Valuta = rs!idvaluta
			' When both sides hold numbers, the withdrawal overwrites the deposit in each total
			' box. For example, depositi 100 and prelievi 40 leave TotFEuro at 40,00.
			If IsNumeric(rs!eurodepositi) = True Then
				TotFEuro.Text = FormatNumber(rs!eurodepositi.Value, 2)
			End If
			If IsNumeric(rs!europrelievi) = True Then
				TotFEuro.Text = FormatNumber(rs!europrelievi.Value, 2)
			End If
			If IsNumeric(rs!importodepositi) = True Then
				TotFValuta.Text = FormatNumber(rs!importodepositi.Value, 2)
			End If
			If IsNumeric(rs!importoprelievi) = True Then
				TotFValuta.Text = FormatNumber(rs!importoprelievi.Value, 2)
			End If
			' The project is reset to 0 on every header load, and the currency is read from the
			' row again.
			C_Progetto = 0
			C_Valuta = rs!idValuta
			If IsNt(rs!NumerofatturaAcquisto) = False Then
				NumeroFattura.Text = rs!NumerofatturaAcquisto
			End If
			If IsNt(rs!DataFattura) = False Then
				DataFattura.Text = rs!DataFattura
			End If
			If IsNt(rs!Correzione) = False Then
				Check3.CheckState = CheckState.Checked
			Else
				Check3.CheckState = CheckState.Unchecked
			End If
			If IsNt(rs!Traiva) = False Then C_traiva = rs!Traiva
		End If
		rs01.Close()
		' The contact name is looked up from C_Creditore even when no Traiva row was found, in
		' which case the earlier value is used.
		C_intesta.Text = CaricaValore("contatti", "NomeSocietà", "idcontatto", C_Creditore)
		If IsNt(C_traiva) = False Then
			Call VisualizzaTrattamentoIva()
		End If
		Call Visualizza_Valuta()
		' The row counter is reset, and the transaction number is shown before focus goes to the
		' contact field.
		N_riga = 0
		Nrmov.Text = N_transizione
		C_intesta.Focus()
		rs01 = Nothing
	End Sub
End Class
