' Sums the rows of a per-machine temporary ledger (templgg plus NomePc) by IVA treatment type into
' the form's total boxes, moves the sezionale's last registration date forward, loads one
' temporary row back into the editing fields, and handles choosing the IVA type and the sezionale.
' The shared Tipoiva code is set by the Combo4 handlers and decides the sign of every sum and
' which date column is updated. Tipoiva must be set before the sezionale is chosen, because
' DCSezionale_Enter otherwise sends focus back to Combo4. The chosen sezionale becomes
' Sezionale_Iva, which is the key MemorizzaData uses.
Partial Friend Class I_Iva
	Inherits System.Windows.Forms.Form
	
	
	''' <summary>
	''' Runs one Sum query per group of IvaTrattamento.Tipo values over the temporary ledger joined
	''' on TraIva, and writes each result to two decimals into its own box. The invoice total uses
	''' the opposite sign from the other groups. With Tipoiva "A", a Tipo 1 row with EuroPrelievi
	''' 122 and EuroDepositi 0 shows 122,00, while a Tipo 2 row with the same amounts adds -122,00
	''' to the counterpart total.
	''' </summary>
	Private Sub CalcolaTotaliPCP()
		Dim Rs As ADODB.Recordset

        If IsNothing.IsNt(Tipoiva) Then
            Exit Sub
        End If
        ' Until Resume Next is switched on below, any error shows its description and execution
        ' continues after the failing statement.
        On Error GoTo ErrGestione

        sql = "SELECT "
		If Tipoiva = "A" Or Tipoiva = "VR" Then
			sql = sql & vbCrLf & "  Sum(EuroPrelievi-EuroDepositi) AS Euro"
		ElseIf Tipoiva = "V" Or Tipoiva = "AR" Then 
			sql = sql & vbCrLf & "  Sum(EuroDepositi-EuroPrelievi) AS Euro"
		End If
        sql = sql & vbCrLf & " from templgg" & NomePc & " INNER JOIN IvaTrattamento IT ON templgg" & NomePc & ".TraIva = IT.IdNum"
		
		sql = sql & vbCrLf & " where IT.Tipo = 1"
		
		' rrcd30 is a shared recordset, so every query below closes it before the next Open.
		' Setting Rs to Nothing only drops the local reference.
		Rs = rrcd30
		Rs.Open((sql), cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
		' Only this box is reset before the EOF test. The boxes below are reset only when a row
		' comes back, so an empty result leaves their previous text.
		TotaleFattura.Text = "0,00"
		If Not Rs.EOF Then
            ' A Sum over no matching rows yields Null, and in that case the box keeps 0,00.
            If Not IsNothing.IsNt(Rs.Fields("euro").Value) Then
                TotaleFattura.Text = FormatNumber(Rs.Fields("euro").Value, 2)
            End If
		End If
		Rs.Close()
		Rs = Nothing

		sql = "SELECT "
		If Tipoiva = "A" Or Tipoiva = "VR" Then
			sql = sql & vbCrLf & "  Sum(EuroDepositi-EuroPrelievi) AS Euro"
		ElseIf Tipoiva = "V" Or Tipoiva = "AR" Then 
			sql = sql & vbCrLf & "  Sum(EuroPrelievi-EuroDepositi) AS Euro"
		End If
		sql = sql & vbCrLf & " from templgg" & NomePc & " INNER JOIN IvaTrattamento IT ON templgg" & NomePc & ".TraIva = IT.IdNum"
		
		
		'LEGGIAMO I TOTALI PER LE CONTROPARTITE
		sql = sql & vbCrLf & " where IT.Tipo  between 2 and 8"


		Rs = rrcd30
		Rs.Open((sql), cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
		If Not Rs.EOF Then
			TotaleContropartite.Text = "0,00"
            If Not IsNothing.IsNt(Rs.Fields("euro").Value) Then
                TotaleContropartite.Text = FormatNumber(Rs.Fields("euro").Value, 2)
            End If
		End If
		Rs.Close()
		Rs = Nothing
		
		sql = "SELECT "
		If Tipoiva = "A" Or Tipoiva = "VR" Then
			sql = sql & vbCrLf & "  Sum(EuroDepositi-EuroPrelievi) AS Euro"
		ElseIf Tipoiva = "V" Or Tipoiva = "AR" Then 
			sql = sql & vbCrLf & "  Sum(EuroPrelievi-EuroDepositi) AS Euro"
		End If
		sql = sql & vbCrLf & " from templgg" & NomePc & " INNER JOIN IvaTrattamento IT ON templgg" & NomePc & ".TraIva = IT.IdNum"
		
		
		' Only Tipo 99 rows feed IvaDeducibile, and the next query feeds only Tipo 98 rows into
		' IvaNonDed; both use the counterpart sign.
		sql = sql & vbCrLf & " where IT.Tipo  =99"

		
		Rs = rrcd30
		Rs.Open((sql), cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
		If Not Rs.EOF Then
			IvaDeducibile.Text = "0,00"
            If Not IsNothing.IsNt(Rs.Fields("euro").Value) Then
                IvaDeducibile.Text = FormatNumber(Rs.Fields("euro").Value, 2)
            End If
		End If
		Rs.Close()
		Rs = Nothing
		
		sql = "SELECT "
		If Tipoiva = "A" Or Tipoiva = "VR" Then
			sql = sql & vbCrLf & "  Sum(EuroDepositi-EuroPrelievi) AS Euro"
		ElseIf Tipoiva = "V" Or Tipoiva = "AR" Then 
			sql = sql & vbCrLf & "  Sum(EuroPrelievi-EuroDepositi) AS Euro"
		End If
		sql = sql & vbCrLf & " from templgg" & NomePc & " INNER JOIN IvaTrattamento IT ON templgg" & NomePc & ".TraIva = IT.IdNum"
		
		sql = sql & vbCrLf & " where IT.Tipo  =98"

		
		Rs = rrcd30
		Rs.Open((sql), cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
		If Not Rs.EOF Then
			IvaNonDed.Text = "0,00"
            If Not IsNothing.IsNt(Rs.Fields("euro").Value) Then
                IvaNonDed.Text = FormatNumber(Rs.Fields("euro").Value, 2)
            End If
		End If
		Rs.Close()
		Rs = Nothing
		

		' This query covers every Tipo above 1, including 98 and 99. It also sums the currency
		' amounts so that a rate can be derived.
		sql = "SELECT "
		If Tipoiva = "A" Or Tipoiva = "VR" Then
			sql = sql & vbCrLf & "  Sum(ImportoDepositi-ImportoPrelievi) AS Valuta,"
			sql = sql & vbCrLf & "  Sum(EuroDepositi-EuroPrelievi) AS Euro"

		ElseIf Tipoiva = "V" Or Tipoiva = "AR" Then 
			sql = sql & vbCrLf & "  Sum(ImportoPrelievi-ImportoDepositi) AS Valuta,"
			sql = sql & vbCrLf & "  Sum(EuroPrelievi-EuroDepositi) AS Euro"
		End If
		sql = sql & vbCrLf & " from templgg" & NomePc & " INNER JOIN IvaTrattamento IT ON templgg" & NomePc & ".TraIva = IT.IdNum"
		
		
		'LEGGIAMO I TOTALI PER LE CONTROPARTITE
		sql = sql & vbCrLf & " where IT.Tipo  >1"
		
		
		Rs = rrcd30
		Rs.Open((sql), cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
		If Not Rs.EOF Then
			TotaleCPartite.Text = "0,00"
            ' The rate defaults to 1,00. It is replaced only when both sums are present and the
            ' euro sum is not zero, which keeps the division from dividing by zero.
            TassoCambio.Text = "1,00"
            If Not IsNothing.IsNt(Rs.Fields("euro").Value) Then
                TotaleCPartite.Text = FormatNumber(Rs.Fields("euro").Value, 2)
            End If
			If Not IsNothing.IsNt(Rs.Fields("euro").Value) AndAlso Not IsNothing.IsNt(Rs.Fields("Valuta").Value) AndAlso CDec(Rs.Fields("euro").Value) <> 0 Then
				' The currency total is divided by the euro total to six decimals, so Valuta 200
				' and Euro 160 give 1,250000.
				TassoCambio.Text = FormatNumber(Rs.Fields("Valuta").Value / Rs.Fields("euro").Value, 6)
			End If
		End If
		Rs.Close()
		Rs = Nothing
		
		' OraPuoi is cleared before the type test, so it ends False even when the method exits on
		' that test.
		OraPuoi = False
		If Tipoiva <> "A" And Tipoiva <> "VR" And Tipoiva <> "V" And Tipoiva <> "AR" Then
			Exit Sub
		End If
        C_TotaleFattura = LeggiC_Totalefattura()
        ' From here on, errors are skipped silently instead of going through ErrGestione.
        On Error Resume Next
        EseguiSqlComm("delete from " & NomeTempTotali)
		
		' TROVA CONTROPARTITE SENZA I.V.A.
        sql = "SELECT  Sum(IvaEuro) AS IvaEuro FROM " & NomeTempTotali

        Rs = rrcd1
        Rs.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        ' C_TotaleContropartite starts from the IvaEuro sum of NomeTempTotali. It falls back to 0
        ' when there is no row or the sum is Null.
        C_TotaleContropartite = 0
        If Not Rs.EOF Then
            If Not IsNothing.IsNt(Rs.Fields("IvaEuro").Value) Then
                C_TotaleContropartite = CDec(Rs.Fields("IvaEuro").Value)
            Else
                C_TotaleContropartite = 0
            End If
        Else

        End If

        Rs.Close()
        Rs = Nothing

        If IsNothing.IsNt(C_TotaleContropartite) Then
            C_TotaleContropartite = 0
        End If

        ' Adds the taxable amount of NomeTemp rows with TraIva above 1, signed like the
        ' counterparts: depositi minus prelievi for A and VR, and the reverse for V and AR.
        If Tipoiva = "A" Or Tipoiva = "VR" Then
            sql = "SELECT Sum(EuroDepositi-EuroPrelievi) AS ImponibileEuro FROM " & NomeTemp & "  WHERE (((" & NomeTemp & " .TraIva)>1))"
		Else
			sql = "SELECT Sum(EuroPrelievi-EuroDepositi) AS ImponibileEuro FROM " & NomeTemp & "  WHERE (((" & NomeTemp & " .TraIva)>1))"
		End If
		On Error Resume Next
		Rs = rrcd30
		Rs.Open((sql), cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
		If Not Rs.EOF Then
            ' Field 0 is ImponibileEuro, and a Null sum leaves C_TotaleContropartite unchanged.
            If Not IsNothing.IsNt(Rs.Fields(0).Value) Then
                C_TotaleContropartite = C_TotaleContropartite + Rs.Fields(0).Value
            End If
		End If
		Rs.Close()
		Rs = Nothing
		
		Exit Sub
ErrGestione: 
		MsgBox(Err.Description)
		Resume Next
	End Sub
	
	''' <summary>
	''' Moves the sezionale's last purchase date (for A and AR) or last sales date (for V, VR and
	''' VD) forward to Data, but only when Data is later. For example, a stored day 10 with an
	''' entered day 15 of the same month updates the row, while an entered day 5 does not.
	''' </summary>
	Private Sub MemorizzaData()
		On Error Resume Next
        TblInput = " select * from ivasezionale where id = " & Sezionale_Iva
        ' With Resume Next, errors inside this block are skipped without a message. The shared
        ' rrcd0 is closed at the end so it can be reopened.
        rrcd0.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
		If Not rrcd0.EOF Then
			rrcd0.MoveFirst()
			If Tipoiva = "A" Or Tipoiva = "AR" Then
				If CDate(Data.Text) > CDate(rrcd0.Fields("UltimaDataAcquisti").Value) Then
                    rrcd0.Fields("UltimaDataAcquisti").Value = Data.Text
					rrcd0.Update
				End If
			Else
				If Tipoiva = "V" Or Tipoiva = "VR" Or Tipoiva = "VD" Then
					If CDate(Data.Text) > CDate(rrcd0.Fields("UltimaDatavendite").Value) Then
                        rrcd0.Fields("UltimaDatavendite").Value = Data.Text
						rrcd0.Update
					End If
				End If
			End If
		End If
		rrcd0.Close()
		
		Data.Focus()
	End Sub
	''' <summary>
	''' Fills the editing fields from the NomeTemp row whose idtransazione equals N_riga, showing
	''' amounts to two decimals. A Null IdGruppo becomes account 0. Description and IdProgetto are
	''' overwritten only when the row holds a value, and a set TraIva goes to C_traiva before
	''' VisualizzaTrattamentoIva runs.
	''' </summary>
	Private Sub VisualizzaIva()
		Dim Rs As ADODB.Recordset
		On Error Resume Next

        If IsNothing.IsNt(N_riga) Then
            Exit Sub
        End If
        ' A fresh recordset is used here; if no row matches, the field reads fail silently under
        ' Resume Next.
        Rs = New ADODB.Recordset
		Rs.Open("Select * from  " & NomeTemp & " where idtransazione=" & N_riga, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        C_Conto = IIf(Not IsNothing.IsNt(Rs.Fields("IdGruppo").Value), Rs.Fields("IdGruppo").Value, 0)
		DCBItem.Text = CaricaValore("GruppiCoge", "Dettagli", "idGruppo", C_Conto)
		ImportoDepositi.Text = FormatNumber(Rs.Fields("ImportoDepositi").Value, 2)
		ImportoPrelievi.Text = FormatNumber(Rs.Fields("ImportoPrelievi").Value, 2)
		Eurodepositi.Text = FormatNumber(Rs.Fields("eurodepositi").Value, 2)
		Europrelievi.Text = FormatNumber(Rs.Fields("europrelievi").Value, 2)
        If Not IsNothing.IsNt(Rs.Fields("Description").Value) Then
            Descrizione.Text = Rs.Fields("Description").Value
        End If
        If Not IsNothing.IsNt(Rs.Fields("IdProgetto").Value) Then
            C_Progetto = Rs.Fields("IdProgetto").Value
        End If
		If Not IsNothing.IsNt(Rs.Fields("Traiva").Value) Then
			C_traiva = Rs.Fields("Traiva").Value
			If Not IsNothing.IsNt(C_traiva) Then
				VisualizzaTrattamentoIva()
			End If
		End If
		Rs.Close()
	End Sub
	
	''' <summary>
	''' Keeps only codes shorter than three characters and stores the trimmed text in Tipoiva. For
	''' P, S, PD and PS it sets C_TipoIva to A, V, AR and VR. Codes starting with V hide
	''' RadioButton3 and check RadioButton2, every other code does the reverse, and then the
	''' sezionale list is enabled and focused.
	''' </summary>
	Private Sub Combo4_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Combo4.SelectedIndexChanged
		If Not IsNothing.IsNt(Combo4.Text) And Len(Combo4.Text) < 3 Then
			Tipoiva = Trim(Combo4.Text)
			If Tipoiva = "P" Then
				C_TipoIva = "A"
			End If
			If Tipoiva = "S" Then
				C_TipoIva = "V"
			End If
			If Tipoiva = "PD" Then
				C_TipoIva = "AR"
			End If
			If Tipoiva = "PS" Then
				C_TipoIva = "VR"
			End If
			
			If Tipoiva Like "V*" Then
				RadioButton3.Visible = False
				RadioButton2.Checked = True
			Else
				RadioButton2.Visible = False
				RadioButton3.Checked = True
			End If
			DCSezionale.Enabled = True
			DCSezionale.Focus()
		End If
	End Sub
	
	Private Sub Combo4_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Combo4.Enter
		On Error Resume Next
		With Combo4
			' Selects all the text on entry so that typing replaces the previous code.
			.Select(0, Len(.Text))
		End With
	End Sub
	
	Private Sub Combo4_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Combo4.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		' 13 and 9 are the Enter and Tab characters, and either one confirms the typed code.
		If KeyAscii = 13 Or KeyAscii = 9 Then
			If Not IsNothing.IsNt(Combo4.Text) And Len(Combo4.Text) < 3 Then
				Tipoiva = Trim(Combo4.Text)
				' The short codes P, S, PD and PS are rewritten in Tipoiva itself to A, V, AR and
				' VR, the forms the rest of the class tests.
				If Tipoiva = "P" Then
					Tipoiva = "A"
				End If
				If Tipoiva = "S" Then
					Tipoiva = "V"
				End If
				If Tipoiva = "PD" Then
					Tipoiva = "AR"
				End If
				If Tipoiva = "PS" Then
					Tipoiva = "VR"
				End If
				DCSezionale.Focus()
			End If
		End If
	End Sub
	
	''' <summary>
	''' Applies the same mapping, then sets the party label in English or Italian: supplier for A
	''' and AR, client for V, VR and VD. Invoice number entry stays enabled only for A and AR, and
	''' any other code clears Tipoiva. Text of three or more characters keeps the previous Tipoiva.
	''' </summary>
	Private Sub Combo4_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Combo4.Leave
		Label22.Visible = True
		NumeroFattura.Enabled = True
		If Not IsNothing.IsNt(Combo4.Text) And Len(Combo4.Text) < 3 Then
			Tipoiva = Trim(Combo4.Text)
			If Tipoiva = "P" Then
				Tipoiva = "A"
			End If
			If Tipoiva = "S" Then
				Tipoiva = "V"
			End If
			If Tipoiva = "PD" Then
				Tipoiva = "AR"
			End If
			If Tipoiva = "PS" Then
				Tipoiva = "VR"
			End If
		End If
		If Tipoiva = "A" Then
			If Id_LinguaClient = "EN" Then
				Label5.Text = "Supplier"
			Else
				Label5.Text = "Fornitore"
			End If
			RadioButton3.Checked = True
        ElseIf Tipoiva = "AR" Then
            If Id_LinguaClient = "EN" Then
                Label5.Text = "Supplier"
            Else
                Label5.Text = "Fornitore"
            End If
            RadioButton3.Checked = True
        ElseIf Tipoiva = "V" Then
            If Id_LinguaClient = "EN" Then
                Label5.Text = "Client"
            Else
                Label5.Text = "Cliente"
            End If
            RadioButton2.Checked = True
        ElseIf Tipoiva = "VR" Then
            If Id_LinguaClient = "EN" Then
                Label5.Text = "Client"
            Else
                Label5.Text = "Cliente"
            End If
            RadioButton2.Checked = True
        ElseIf Tipoiva = "VD" Then
            If Id_LinguaClient = "EN" Then
                Label5.Text = "Client"
            Else
                Label5.Text = "Cliente"
            End If
            RadioButton2.Checked = True
        End If
        If Tipoiva = "A" Or Tipoiva = "AR" Then
            NumeroFattura.Enabled = True
        ElseIf Tipoiva = "V" Or Tipoiva = "VR" Then 
			NumeroFattura.Enabled = False
		ElseIf Tipoiva = "VD" Then 
			NumeroFattura.Enabled = False
		Else
			Tipoiva = ""
		End If
	End Sub
	
	
	''' <summary>
	''' A null selection is ignored. Otherwise CaricaDataReg runs, and a date earlier than C_DataDef
	''' is moved to the first day of the following month.
	''' </summary>
	Private Sub DCSezionale_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DCSezionale.SelectionChangeCommitted
		If DCSezionale.SelectedValue Is Nothing Then
			
		Else
			Sezionale_Iva = DCSezionale.SelectedValue
			DCSezionale.Text = DCSezionale.GetItemText(DCSezionale.SelectedItem)
			If Not IsNothing.IsNt(Sezionale_Iva) Then
				Call CaricaDataReg()
				' DateSerial rolls an overflowing month over, so a C_DataDef in month 12 of year Y
				' gives day 1 of month 1 of year Y+1.
				If CDate(Data.Text) < C_DataDef Then Data.Text = DateSerial(Year(C_DataDef), Month(C_DataDef) + 1, 1)
				Data.Enabled = True
				Data.Focus()
			End If
		End If
	End Sub
	
	Private Sub DCSezionale_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DCSezionale.Enter
		' Without an IVA type the sezionale cannot be entered, so focus goes back to Combo4;
		' otherwise the whole text is selected.
		If IsNothing.IsNt(Tipoiva) Then
			Combo4.Focus()
		Else
			On Error Resume Next
			With DCSezionale
				.Select(0, Len(.Text))
			End With
		End If
	End Sub
	
End Class
