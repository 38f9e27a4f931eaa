' Computes an invoice total from the temporary table and, once a VAT treatment is chosen, sets the
' account shown in the DCBItem combo. LeggiC_Totalefattura sums the euro columns of the rows
' flagged TraIva = 1, with a sign that depends on Tipoiva. CaricaTraiva reads the treatment type
' of C_traiva and takes the account from the contact, from ivaTabellaContiUtili, or from a full
' combo reload. Both methods open the shared rrcd21 recordset and close it before returning.
Imports vb = Microsoft.VisualBasic
Imports ADODB

Partial Friend Class I_Iva
	Inherits System.Windows.Forms.Form
	
	
	
	
	'DA UTILIZZARE SOLO QUANDO è DISPONIBILE solo Ref_ind
	Private Function LeggiC_Totalefattura() As Decimal
		' "A" and "VR" give withdrawals minus deposits, while "V", "RA" and "AR" give the reverse.
		' For example, 100 withdrawn and 30 deposited gives 70 for "A" and -70 for "V". Any other
		' type returns 0 without a query.
		If Tipoiva = "A" Or Tipoiva = "VR" Then
			TblInput = "SELECT Sum([EuroPrelievi]-[EuroDepositi]) AS TotaleFattura FROM  " & NomeTemp & " WHERE ((( " & NomeTemp & ".TraIva)=1))"
		ElseIf Tipoiva = "V" Or Tipoiva = "RA" Or Tipoiva = "AR" Then 
			TblInput = "SELECT Sum([EuroDepositi]-[EuroPrelievi]) AS TotaleFattura FROM  " & NomeTemp & " WHERE ((( " & NomeTemp & ".TraIva)=1))"
		Else
			LeggiC_Totalefattura = 0
			Exit Function
		End If
		On Error GoTo Gest_Err
		rrcd21.Open(TblInput, cn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
		LeggiC_Totalefattura = 0
		If rrcd21.EOF = False Then
			rrcd21.MoveFirst()
			' A Sum over no flagged rows still returns one row, so an empty value here gives a
			' total of 0.
			If IsNt(rrcd21.Fields("TotaleFattura").Value) = False Then
				LeggiC_Totalefattura = rrcd21.Fields("TotaleFattura").Value
			Else
				LeggiC_Totalefattura = 0
			End If
		End If
		rrcd21.Close()
		Exit Function
		
Gest_Err: 
		MsgBox(Err.Description)
		' After showing the error, execution continues with the next statement, so the caller
		' still gets the last value assigned.
		Resume Next
	End Function
	
	Private Sub CaricaTraiva()
		
		On Error GoTo Gest_Err
		Dim TipoTrattamento As Double = 0
		' TipoTrattamento stays 0 when C_traiva is empty, which leads to the final combo reload.
		If IsNt(C_traiva) = False Then TipoTrattamento = CaricaValore("ivatrattamento", "Tipo", "IdNum", C_traiva)
		' Type 1 needs a contact, so without one the focus goes back to C_intesta.
		If TipoTrattamento = 1 And IsNt(C_Contatto) Then
			C_intesta.Focus()
		ElseIf TipoTrattamento = 1 Then 
			' Cleared first: a failed lookup or a contact with no account leaves "Seleziona", not
			' the account of an earlier line.
			C_Conto = 0
			TblInput = "SELECT tipoanagrafica.IdTipoAnagrafica"
			TblInput = TblInput &  vbCrLf & ", tipoanagrafica.IDConto"
			TblInput = TblInput & vbCrLf & " FROM "
			TblInput = TblInput & vbCrLf & " contatti "
			TblInput = TblInput & vbCrLf & " INNER JOIN tipoanagrafica ON contatti.IdTipoAnagrafica = tipoanagrafica.IdTipoAnagrafica  "
			TblInput = TblInput & vbCrLf & " where idcontatto = " & C_Contatto
			rrcd21.Open(TblInput, cn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
			If rrcd21.EOF = False Then
				C_Conto = rrcd21.Fields("idconto").Value
				DataFattura.Focus()
			Else
				MsgBox("Conto del contatto non trovato")
			End If
			rrcd21.Close()
			sql = "select idGruppo, Dettagli as NomeConto from Gruppicoge where idGruppo =" & C_Conto
			Call CaricaCB(DCBItem, sql, "NomeConto", "IdGruppo")
			' From here on, errors are skipped silently instead of reaching Gest_Err.
			On Error Resume Next
			DCBItem.Text = CaricaValore("GruppiCoge", "Dettagli", "idGruppo", C_Conto)
			Ref_Nr.Focus()
		ElseIf TipoTrattamento > 89 Then 
			DCBItem.Enabled = True
			IdContoiva = 0
			TblInput = "SELECT  IdGruppo FROM ivaTabellaContiUtili"
			' Purchase types read row 1 and sale types read row 2. Any other Tipoiva has no filter
			' and takes the first row returned.
			If Tipoiva = "A" Or Tipoiva = "AR" Or Tipoiva = "RA" Then TblInput = TblInput & " where id = 1"
			If Tipoiva = "V" Or Tipoiva = "VR" Or Tipoiva = "VD" Then TblInput = TblInput & " where id = 2"
			rrcd0.Open(TblInput, cn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
			IdContoiva = rrcd0.Fields("idGruppo").Value
			C_Conto = IdContoiva
			rrcd0.Close()
			sql = "select idGruppo, Dettagli as NomeConto from Gruppicoge where idGruppo =" & C_Conto
			Call CaricaCB(DCBItem, sql, "NomeConto", "IdGruppo")
			On Error Resume Next
			DCBItem.Text = CaricaValore("GruppiCoge", "Dettagli", "idGruppo", C_Conto)
		Else
			DCBItem.Enabled = True
			CaricaDcBitem()
		End If
		' This runs after every branch, so it overrides any text set earlier.
		If IsNt(C_Conto) = False Then
			DCBItem.Text = CaricaValore("GruppiCoge", "Dettagli", "idGruppo", C_Conto)
		Else
			DCBItem.Text = "Seleziona"
		End If
		' Selecting all of the text makes typing replace it.
		DCBItem.Select(0, Len(DCBItem.Text))
		Exit Sub
		
Gest_Err: 
		MsgBox(Err.Description)
		Resume Next
	End Sub
	
End Class
