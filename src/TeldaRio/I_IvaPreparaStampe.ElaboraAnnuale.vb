' Rebuilds the LiquidazioneIva table as the yearly VAT settlement for the year typed in Anno.
' ElaboraAnnuale empties the table. It can then add a carry-over row from the IvaMensile credit
' balance of the previous 31 December. Next it groups the year's non-intra partitadoppia movements
' and folds each group into one LiquidazioneIva row, keyed by a derived sigla and the VAT section.
' The shared recordsets rrcd0 and rrcd1 are reused throughout, so each must be closed before it is
' reopened. The settlement then calls ElaboraIntraAnnuale, Close_rrcd and Ridimensiona in that
' order.
Partial Friend Class I_IvaPreparaStampe
	Inherits System.Windows.Forms.Form
	
	Private Sub ElaboraAnnuale()
		
		
		' A blank year stops here, before the table is emptied, so the previous settlement
		' survives.
		If IsNothing.IsNt(Anno.Text) Then
			MsgBox("Seleziona l'anno")
			Anno.Focus()
			Exit Sub
		End If
		
		' Mese_Prima is always 31 December of the year before, so the carry-over question is always asked.
		Mese_Prima = DateSerial(Anno.Text - 1, 12, 31)
		
		' The table must start empty because later groups look up existing rows by sigla and
		' section and add to them, so leftover rows would inflate this year's totals.
		EseguiSqlComm("delete  from liquidazioneiva")
		EseguiSqlComm("delete  from liquidazioneiva")
		
		If Month(Mese_Prima) = 12 Then
			' Answering No jumps to salta and skips the carry-over row; DetrazioneDiretta is set
			' here only on Yes and is never reset in this method.
			If MsgBox("Deduco il credito dell'anno precedente?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then GoTo salta
			
			DetrazioneDiretta = True
		End If
		
		
		' From here on, any error runs ERRORE, which shows the message, saves the current SQL text
		' and resumes at the next statement, so the run carries on after a failed step.
		On Error GoTo ERRORE
		
		
		
		TblInput = " select * from IvaMensile where iddata = " & StringaData(Mese_Prima)
		rrcd0.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
		
		TblInput = " select * from LiquidazioneIva "
		rrcd1.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
		
		While Not rrcd0.EOF
			
			' Only a strictly positive SaldoCredito produces a carry-over row, so a zero or
			' negative balance brings nothing forward.
			If rrcd0.Fields("iddata").Value = Mese_Prima And rrcd0.Fields("SaldoCredito").Value > 0 Then
				
				' The AP row uses section 0 and treatment 0 and is dated 31 December of the chosen
				' year. All amount fields are zeroed before the credit is written into
				' AIvaDeducibile, so later sums never start from Null.
				rrcd1.AddNew()
				rrcd1.Fields("periodo").Value = DateSerial(Anno.Text, 12, 31)
				rrcd1.Fields("Sigla").Value = "AP"
				rrcd1.Fields("SezIva").Value = 0
				rrcd1.Fields("IdValuta").Value = 1001
				rrcd1.Fields("TraIva").Value = 0
				rrcd1.Fields("descrizione").Value = "Riporto dal periodo precedente"
				rrcd1.Fields("Aliquota").Value = 0
				rrcd1.Fields("QuotaDeduzione").Value = 100
				rrcd1.Fields("AImponibileValuta").Value = 0
				rrcd1.Fields("AImponibileEuro").Value = 0
				rrcd1.Fields("AIvaDeducibile").Value = 0
				rrcd1.Fields("AIvaNonDeducibile").Value = 0
				rrcd1.Fields("VImponibileValuta").Value = 0
				rrcd1.Fields("VImponibileEuro").Value = 0
				rrcd1.Fields("VIvaDebito").Value = 0
				
				rrcd1.Fields("AIvaDeducibile").Value = rrcd0.Fields("SaldoCredito").Value
				
				rrcd1.Update()
				
			End If
			
			rrcd0.MoveNext()
		End While
		
		' Both recordsets are closed here because the grouping step below reopens them with new
		' queries.
		rrcd0.Close()
		rrcd1.Close()
		
salta: 

        ' Sums deposits and withdrawals, in currency and in euro, per treatment, section, VAT
        ' type, rate and deduction quota. Only rows from the chosen year with a section and a
        ' TraIva above 1 are included. Results are ordered by TraIva.
        TblInput = " SELECT " 
		TblInput = TblInput & " IvaTrattamento.Sigla as Sigla," 
		TblInput = TblInput & " partitadoppia.SezIva," 
		TblInput = TblInput & " partitadoppia.TipoIva," 
		TblInput = TblInput & " partitadoppia.TraIva," 
		TblInput = TblInput & " partitadoppia.Aliquota," 
		TblInput = TblInput & " partitadoppia.QuotaDeduzione," 
		TblInput = TblInput & " Sum(partitadoppia.ImportoDepositi) AS [SommaDiImportoDepositi], " 
		TblInput = TblInput & " Sum(partitadoppia.ImportoPrelievi) AS [SommaDiImportoPrelievi]," 
		TblInput = TblInput & " Sum(partitadoppia.EuroDepositi) AS [SommaDiEuroDepositi], " 
		TblInput = TblInput & " Sum(partitadoppia.EuroPrelievi) AS [SommaDiEuroPrelievi]," 
		TblInput = TblInput & " IvaTrattamento.Sigla, IvaTipoTrattamento.Sigla," 
		TblInput = TblInput & " IvaTipoTrattamento.Tipo," 
		TblInput = TblInput & " IvaTipoTrattamento.Descrizione," 
		TblInput = TblInput & " IvaTipoTrattamento.DetrazioneIva" 
		TblInput = TblInput & " FROM partitadoppia " 
		TblInput = TblInput & " INNER JOIN IvaTrattamento ON partitadoppia.TraIva = " 
		TblInput = TblInput & " IvaTrattamento.IdNum " 
		TblInput = TblInput & " INNER JOIN IvaTipoTrattamento ON IvaTrattamento.Tipo = IvaTipoTrattamento.Tipo"
		TblInput = TblInput & " inner join ivasezionale on partitadoppia.SezIva=ivasezionale.id"
		TblInput = TblInput & " where not intra =1 and ( Year(DataTransazione)=" & CInt(Anno.Text) & ") "
		
		Mese_Ultimo = DataComodo
		
		TblInput = TblInput & "  AND (Not (partitadoppia.SezIva) Is Null) AND ((partitadoppia.TraIva)>1)"
		
		TblInput = TblInput & " GROUP BY " 
		TblInput = TblInput & " IvaTrattamento.Sigla, partitadoppia.SezIva, " 
		TblInput = TblInput & " partitadoppia.TipoIva, " 
		TblInput = TblInput & " partitadoppia.TraIva, " 
		TblInput = TblInput & " partitadoppia.Aliquota, " 
		TblInput = TblInput & " partitadoppia.QuotaDeduzione, " 
		TblInput = TblInput & " IvaTrattamento.Sigla, " 
		TblInput = TblInput & " IvaTipoTrattamento.Sigla, " 
		TblInput = TblInput & " IvaTipoTrattamento.Tipo, " 
		TblInput = TblInput & " IvaTipoTrattamento.Descrizione, " 
		TblInput = TblInput & " IvaTipoTrattamento.DetrazioneIva" 
		TblInput = TblInput & " order BY partitadoppia.TraIva"

        Dim aili As Integer
        On Error GoTo ERRORE
        rrcd0.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

		While Not rrcd0.EOF
			
			
			' Int drops the decimals of the rate, so treatment sigla N1 with rate 10.5 gives key
			' N1_10.
			aili = Int(rrcd0.Fields("Aliquota").Value)
			Sigla = rrcd0.Fields("Sigla").Value & "_" & aili
			
			' Keys are remapped so that VAT rows share one row per rate. Tipo_IvaPD becomes
			' P_rate, and Tipo_IvaND becomes F_rate when it has no deduction quota or P_rate when
			' it does. Any other sigla starting with IVA becomes I_rate.
			If rrcd0.Fields("TraIva").Value = Tipo_IvaPD Then
				
				Sigla = "P_" & aili
				
			ElseIf rrcd0.Fields("TraIva").Value = Tipo_IvaND Then 
				
				If IsNothing.IsNt(rrcd0.Fields("QuotaDeduzione").Value) Then
					Sigla = "F_" & aili
				Else
					Sigla = "P_" & aili
				End If
				
			ElseIf Strings.Left(Sigla, 3) = "IVA" Then  
				
				Sigla = "I_" & aili
				
			End If
			
			TblInput = " select * from LiquidazioneIva"
			' The key is the sigla plus the section. For treatment type 7 the deduction quota is
			' also matched, so each quota gets its own row. Str writes the number with a period
			' for the decimal point whatever the locale.
			TblInput = TblInput & " where sigla = '" & Replace(Sigla, "'", "''") & "'" & " and SezIva = " & rrcd0.Fields("SezIva").Value
			If rrcd0.Fields("Tipo").Value = 7 Then
				TblInput = TblInput & " and QuotaDeduzione = " & Str(rrcd0.Fields("QuotaDeduzione").Value)
			End If
			
			rrcd1.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
			
			' When no row matches, a new zeroed row is started. Otherwise the group is added to
			' the first matching row.
			If rrcd1.EOF = True Then
				
				rrcd1.AddNew()
                On Error GoTo ERRORE
				

                rrcd1.Fields("periodo").Value = DateSerial(Anno.Text, 12, 31)
                ' The stored sigla keeps only its first five characters, so AB12_10 is saved as
                ' AB12_.
                rrcd1.Fields("Sigla").Value = Mid(Sigla, 1, 5)
                rrcd1.Fields("SezIva").Value = rrcd0.Fields("SezIva").Value
                rrcd1.Fields("TraIva").Value = rrcd0.Fields("TraIva").Value
                If Not IsNothing.IsNt(rrcd0.Fields("descrizione").Value) Then rrcd1.Fields("descrizione").Value = rrcd0.Fields("descrizione").Value
                If Not IsNothing.IsNt(rrcd0.Fields("Aliquota").Value) Then
                    ' Rates 41 and 74 switch DetrazioneDiretta on, but only when they are first
                    ' met on a new row.
                    If rrcd0.Fields("Aliquota").Value = 41 Or rrcd0.Fields("Aliquota").Value = 74 Then
                        DetrazioneDiretta = True
                    End If
                End If
                rrcd1.Fields("Aliquota").Value = rrcd0.Fields("Aliquota").Value
                rrcd1.Fields("QuotaDeduzione").Value = rrcd0.Fields("QuotaDeduzione").Value
                rrcd1.Fields("AImponibileValuta").Value = 0
                rrcd1.Fields("AImponibileEuro").Value = 0
                rrcd1.Fields("AIvaDeducibile").Value = 0
                rrcd1.Fields("AIvaNonDeducibile").Value = 0
                rrcd1.Fields("VImponibileValuta").Value = 0
                rrcd1.Fields("VImponibileEuro").Value = 0
                rrcd1.Fields("VIvaDebito").Value = 0

            Else

                rrcd1.MoveFirst()

            End If

            ' Purchase types, meaning those starting with A or equal to RA, accumulate deposits
            ' minus withdrawals. For example, 100 deposited and 20 withdrawn adds 80. Ordinary
            ' treatments go to taxable amounts, Tipo_Iva and Tipo_IvaPD go to deductible VAT, and
            ' Tipo_IvaND goes to non-deductible VAT.
            If Strings.Left(rrcd0.Fields("tipoiva").Value, 1) = "A" Or rrcd0.Fields("tipoiva").Value = "RA" Then

				If rrcd0.Fields("TraIva").Value <> Tipo_IvaND And rrcd0.Fields("TraIva").Value <> Tipo_IvaPD And rrcd0.Fields("TraIva").Value <> Tipo_Iva Then
					
					' The currency total is built from the Importo sums, while the euro total
					' below comes from the Euro sums.
					If Not IsNothing.IsNt(rrcd0.Fields("SommaDiEuroDepositi").Value) Then rrcd1.Fields("AImponibileValuta").Value = rrcd1.Fields("AImponibileValuta").Value + rrcd0.Fields("SommaDiImportoDepositi").Value
					If Not IsNothing.IsNt(rrcd0.Fields("SommaDiImportoPrelievi").Value) Then rrcd1.Fields("AImponibileValuta").Value = rrcd1.Fields("AImponibileValuta").Value - rrcd0.Fields("SommaDiImportoPrelievi").Value
					
					If Not IsNothing.IsNt(rrcd0.Fields("SommaDiEuroDepositi").Value) Then rrcd1.Fields("AImponibileEuro").Value = rrcd1.Fields("AImponibileEuro").Value + rrcd0.Fields("SommaDiEuroDepositi").Value
					If Not IsNothing.IsNt(rrcd0.Fields("SommaDiEuroPrelievi").Value) Then rrcd1.Fields("AImponibileEuro").Value = rrcd1.Fields("AImponibileEuro").Value - rrcd0.Fields("SommaDiEuroPrelievi").Value
					
				ElseIf rrcd0.Fields("TraIva").Value = Tipo_Iva Then 
					
					If Not IsNothing.IsNt(rrcd0.Fields("SommaDiEuroDepositi").Value) Then rrcd1.Fields("AIvaDeducibile").Value = rrcd1.Fields("AIvaDeducibile").Value + rrcd0.Fields("SommaDiEuroDepositi").Value
					If Not IsNothing.IsNt(rrcd0.Fields("SommaDiEuroPrelievi").Value) Then rrcd1.Fields("AIvaDeducibile").Value = rrcd1.Fields("AIvaDeducibile").Value - rrcd0.Fields("SommaDiEuroPrelievi").Value
					
				ElseIf rrcd0.Fields("TraIva").Value = Tipo_IvaPD Then 
					
					If Not IsNothing.IsNt(rrcd0.Fields("SommaDiEuroDepositi").Value) Then rrcd1.Fields("AIvaDeducibile").Value = rrcd1.Fields("AIvaDeducibile").Value + rrcd0.Fields("SommaDiEuroDepositi").Value
					If Not IsNothing.IsNt(rrcd0.Fields("SommaDiEuroPrelievi").Value) Then rrcd1.Fields("AIvaDeducibile").Value = rrcd1.Fields("AIvaDeducibile").Value - rrcd0.Fields("SommaDiEuroPrelievi").Value
					
				ElseIf rrcd0.Fields("TraIva").Value = Tipo_IvaND Then 
					
					If Not IsNothing.IsNt(rrcd0.Fields("SommaDiEuroDepositi").Value) Then rrcd1.Fields("AIvaNonDeducibile").Value = rrcd1.Fields("AIvaNonDeducibile").Value + rrcd0.Fields("SommaDiEuroDepositi").Value
					If Not IsNothing.IsNt(rrcd0.Fields("SommaDiEuroPrelievi").Value) Then rrcd1.Fields("AIvaNonDeducibile").Value = rrcd1.Fields("AIvaNonDeducibile").Value - rrcd0.Fields("SommaDiEuroPrelievi").Value
					
				End If
				
			ElseIf rrcd0.Fields("TraIva").Value <> Tipo_IvaND And rrcd0.Fields("TraIva").Value <> Tipo_IvaPD And rrcd0.Fields("TraIva").Value <> Tipo_Iva Then 
				
				If Not IsNothing.IsNt(rrcd0.Fields("SommaDiEuroDepositi").Value) Then rrcd1.Fields("VImponibileValuta").Value = rrcd1.Fields("VImponibileValuta").Value - rrcd0.Fields("SommaDiEuroDepositi").Value
				If Not IsNothing.IsNt(rrcd0.Fields("SommaDiEuroPrelievi").Value) Then rrcd1.Fields("VImponibileValuta").Value = rrcd1.Fields("VImponibileValuta").Value + rrcd0.Fields("SommaDiEuroPrelievi").Value
				
				If Not IsNothing.IsNt(rrcd0.Fields("SommaDiEuroDepositi").Value) Then rrcd1.Fields("VImponibileEuro").Value = rrcd1.Fields("VImponibileEuro").Value - rrcd0.Fields("SommaDiEuroDepositi").Value
				If Not IsNothing.IsNt(rrcd0.Fields("SommaDiEuroPrelievi").Value) Then rrcd1.Fields("VImponibileEuro").Value = rrcd1.Fields("VImponibileEuro").Value + rrcd0.Fields("SommaDiEuroPrelievi").Value
				
			ElseIf rrcd0.Fields("TraIva").Value = Tipo_Iva Then 
				
				' VAT on this side collects as debt, with the same reversed sign as the taxable
				' amounts.
				If Not IsNothing.IsNt(rrcd0.Fields("SommaDiEuroDepositi").Value) Then rrcd1.Fields("VIvaDebito").Value = rrcd1.Fields("VIvaDebito").Value - rrcd0.Fields("SommaDiEuroDepositi").Value
				If Not IsNothing.IsNt(rrcd0.Fields("SommaDiEuroPrelievi").Value) Then rrcd1.Fields("VIvaDebito").Value = rrcd1.Fields("VIvaDebito").Value + rrcd0.Fields("SommaDiEuroPrelievi").Value
				
			End If
			
			On Error GoTo ERRORE
            ' The save covers both a new row and an updated one. rrcd1 is closed each time because
            ' the next group reopens it with a different filter.
            rrcd1.Update()
			rrcd1.Close()
			
			rrcd0.MoveNext()
		End While
		
		rrcd0.Close()
		
		' Runs only after every grouped domestic total has been written and rrcd0 is closed.
		ElaboraIntraAnnuale()
		
		Close_rrcd()
		
		' Errors while resizing are ignored, so the form still finishes after a resize failure.
		On Error Resume Next
		Ridimensiona()
		Exit Sub
		
' The SQL text in TblInput is saved for inspection, and Resume Next continues with the next
' statement, so one failed group does not stop the loop.
ERRORE: 
		MsgBox(Err.Description)
		SalvaInTxtComando(TblInput)
        Resume Next
	End Sub

End Class
