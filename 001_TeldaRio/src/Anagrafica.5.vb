Option Strict Off
Option Explicit On
Partial Friend Class Anagrafica
	Inherits System.Windows.Forms.Form
	
	Private Sub CaricaTipoAnagr()
		'qui carico tutti i tipo anagrafica da mostrare e non
		sql = "SELECT IdTipoAnagrafica,tipoanagrafe from tipoanagrafica  order by tipoanagrafe"
		' The first matching screen wins: the two payroll screens offer only types 3, 4, 5 and 7,
		' the two Loco screens only type 7, and any other caller gets every type.
		If IsLd("gestionebustepagadipendenti") = True Then
			sql = "SELECT IdTipoAnagrafica,tipoanagrafe from tipoanagrafica "
			sql = sql & vbCrLf & " Where "
			sql = sql & vbCrLf & " IdTipoAnagrafica = 3 "
			sql = sql & vbCrLf & " Or IdTipoAnagrafica = 4  "
			sql = sql & vbCrLf & " Or IdTipoAnagrafica = 5  "
			sql = sql & vbCrLf & " Or IdTipoAnagrafica = 7 "
			sql = sql & vbCrLf & " order by tipoanagrafe"
		ElseIf IsLd("gestionebustepagadipendentiinserimento") = True Then
			sql = "SELECT IdTipoAnagrafica,tipoanagrafe from tipoanagrafica "
			sql = sql & vbCrLf & " Where "
			sql = sql & vbCrLf & " IdTipoAnagrafica = 3 "
			sql = sql & vbCrLf & " Or IdTipoAnagrafica = 4  "
			sql = sql & vbCrLf & " Or IdTipoAnagrafica = 5  "
			sql = sql & vbCrLf & " Or IdTipoAnagrafica = 7 "
			sql = sql & vbCrLf & " order by tipoanagrafe"
			
		ElseIf IsLd("GestioneBustePagaLocoCorrezione") = True Then
			sql = "SELECT IdTipoAnagrafica,tipoanagrafe from tipoanagrafica "
			sql = sql & vbCrLf & " Where "
			sql = sql & vbCrLf & " IdTipoAnagrafica = 7 "
			sql = sql & vbCrLf & " order by tipoanagrafe"
			
		ElseIf IsLd("GestioneBustePagaLoco") = True Then
			sql = "SELECT IdTipoAnagrafica,tipoanagrafe from tipoanagrafica "
			sql = sql & vbCrLf & " Where "
			sql = sql & vbCrLf & " IdTipoAnagrafica = 7 "
			sql = sql & vbCrLf & " order by tipoanagrafe"
			
		Else
			sql = "SELECT IdTipoAnagrafica,tipoanagrafe from tipoanagrafica "
			sql = sql & vbCrLf & " order by tipoanagrafe"
		End If
		
		CaricaCB(DataTipoAnagr, sql, "TipoAnagrafe", "IdTipoAnagrafica")
		' A missing type becomes 0 so CaricaValore always gets a number.
		If IsNt(C_tipo_contatto) Then C_tipo_contatto = 0
		DataTipoAnagr.Text = CaricaValore("tipoanagrafica", "TipoAnagrafe", "IdTipoAnagrafica", C_tipo_contatto)
	End Sub
	
	Private Sub DataTipoAnagr_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataTipoAnagr.Enter
		
		DataTipoAnagr.Text = CaricaValore("tipoanagrafica", "TipoAnagrafe", "IdTipoAnagrafica", C_tipo_contatto)
		If Not IsNt(Id_Fornitore) Then
			' Any ledger row for this contact colours the combo and jumps to DataChiusura without
			' selecting its text. The recordset is closed on both branches so it can be opened
			' again.
			TblInput = "select * from partitadoppia where idcontatto = " & Val(Id_Fornitore)
			rrcd1.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
			If Not rrcd1.EOF Then
				DataTipoAnagr.BackColor = System.Drawing.ColorTranslator.FromOle(&HC0FFFF)
				DataChiusura.Focus()
				rrcd1.Close()
				Exit Sub
			Else
				DataTipoAnagr.BackColor = System.Drawing.ColorTranslator.FromOle(&HFFFFC0)
				rrcd1.Close()
			End If
		End If
		With DataTipoAnagr
			DataTipoAnagr.Select(0, Len(DataTipoAnagr.Text))
		End With
	End Sub
	
	Private Sub DataTipoAnagr_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DataTipoAnagr.KeyPress
		' Enter (13) or Tab (9) puts back the stored type, throwing away anything typed, and moves
		' on only when a type is already set.
		If Asc(e.KeyChar) = 13 Or Asc(e.KeyChar) = 9 Then
			If Not IsNt(C_tipo_contatto) Then
				
				DataTipoAnagr.Text = CaricaValore("tipoanagrafica", "TipoAnagrafe", "IdTipoAnagrafica", C_tipo_contatto)
				Nomesocietà.Focus()
				Exit Sub
			End If
		End If
	End Sub
	
	Private Sub DataGrid1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
		
		If IsNt(DataGrid1.Rows.Count) Then Exit Sub
		
		On Error Resume Next
		' passo alla Sub visualizza_contatto()
		'qui prendo la posizione di partenza il primo record che vedo e la riga in cui mi posiziono
		PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
		PosDgv1 = DataGrid1.CurrentRow.Index
		Visualizza_contatto()
		Cognome.Focus()
	End Sub
	
	Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
		'se è tutto ok puo   proseguire se no esce senza fare nulla
		If IsNt(Nomesocietà.Text) Then Exit Sub
		' Errore is cleared first so an error from an earlier save does not block this one.
		Errore = False
		Salvataggio()
		' prima salva il contatto attuale dopo prova ad aggiungere
		' un contatto poi cerca   quello che hai appena inserito nella
		'griglia e poi ti riposizi sul campo in cui dovevi inserire l'informazione
		Salvataggio_contatto()
		Ridimensiona()
		' The fields are cleared only when both saves succeeded, so failed input stays on screen.
		If Not Errore Then Azzera_contatto()
		Nome.Focus()
	End Sub
	
	Private Sub Command1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
		C_idfunzione = 0
		Azzera_contatto()
		Nome.Focus()
	End Sub
	
	Private Sub DataGrid1_ColumnHeaderMouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
		'This property gets the default DataGridViewRow that is used as a template to create all the remaining rows in the control
		'This is used to only set the RowTemplate.Height property and RowTemplate.ReadOnly
		DataGrid1.RowTemplate.ReadOnly = False
		' ReadOnly is turned off while the height is set, then turned back on.
		DataGrid1.RowTemplate.Height = 19
		DataGrid1.RowTemplate.ReadOnly = True
	End Sub
	
	Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
		Errore = False
		Salvataggio()
		If Not Errore Then
			Frame2.Enabled = True
			Nome.Focus()
			' DonazioniInfo opens only after a good save and only when Id_ConInfo is set.
			If Not IsNt(Id_ConInfo) Then LoadForm("DonazioniInfo", True)
		End If
	End Sub
End Class
