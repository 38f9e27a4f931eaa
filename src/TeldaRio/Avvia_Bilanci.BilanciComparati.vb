' Handles the buttons of a balance-sheet launch form. Each handler checks the start and end dates,
' rebuilds the working balance tables with CreaTabellaBilanci, and fills them with either
' CaricaValoriBilanci or CaricaValoriBilanciCash. It then reshapes StampaBilLocale with direct SQL
' on the shared connection cn and opens a named Access report over the database at Percorso_db.
' Button4, Button9 and Button6 drop quadri 3 to 6 before reporting, and Button11 keeps them but
' prefixes their Mastro text. Button3 keeps only quadri 3 to 6 and builds the two-sided
' BilancioSezioniContra table. The handlers share the form-level sql string, cn and the recordset
' rrcd1, which is opened and closed within each step because the same object serves every query.
Imports System.Environment
Imports Microsoft.Office.Interop

Imports Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Interop.Word
Imports System.Drawing.printing

Imports System.Linq

Imports System.Data.SqlClient
Imports DGVPrinterHelper

Imports System.Data.OleDb
Imports System.Management
Imports vb = Microsoft.VisualBasic

Partial Friend Class Avvia_Bilanci
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Builds the comparative sectioned balance: it loads balances, keeps quadri 3 to 6, and
	''' chooses a debit or credit side for each area 0 to 5. It then normalises
	''' BilancioSezioniContra and opens the BilancioSezioniContraComp report.
	''' </summary>
	Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
		Dim bC_LiquidazioneConto As Boolean
		Dim sDataIniziale As String
		Dim sDataFinale As String
		Dim B_ImportoSenzaIVA As Boolean
		Dim NomeTabella As String
		
		' An empty start or end date shows S_NonCompleto and returns focus to the start date
		' before any table is touched.
		If IsNt(DataInizio.Text) Or IsNt(DataFine.Text) Then
			MsgBox(S_NonCompleto)
			DataInizio.Focus()
			Exit Sub
		End If
		
		If IsNt(DataInizio.Text) Or IsNt(DataFine.Text) Then
			MsgBox(S_NonCompleto)
			DataInizio.Focus()
			Exit Sub
		End If
		
		' A text that is not a date just moves focus to the bad field and returns, with no
		' message.
		If Not IsDate(DataInizio.Text) Then
			DataInizio.Focus()
			Exit Sub
		End If
		If Not IsDate(DataFine.Text) Then
			DataFine.Focus()
			Exit Sub
		End If
		' C_Progetto is forced to 0 here so the loader always receives a numeric project filter.
		If IsNt(C_Progetto) Then
			C_Progetto = 0
		End If
        ' CBool turns both Checked (1) and Indeterminate (2) into True, so an indeterminate box is
        ' first reset to unchecked. Only a truly checked box then passes True to the loader.
        If Check3.CheckState <> 1 Then
            Check3.CheckState = 0
        End If


        ' The form-level ordering, grouping and amount accumulators are reset before the load, so
        ' every run starts from zero.
        MemOrdine = 0
        MemIdMacro = 0
        MemIdAreaBil = 0
        memIdPr = 0
        MemIdGruppi = ""

        ImportoD = 0
        ImportoSottocontoD = 0
        ImportoContoD = 0
        ImportoMastroD = 0

        ImportoA = 0
        ImportoSottocontoA = 0
        ImportoContoA = 0
        ImportoMastroA = 0

        CreaTabellaBilanci()
        CaricaValoriBilanci( _
           "Euro", DataInizio.Text, DataFine.Text, False, CBool(Check3.CheckState), False, C_Progetto, True)
		
		
		' cancello preventivo quadri fuori bilancio 3 4 5 6
		sql = "Delete StampaBilLocale Where"
		' The NOT makes this the reverse of the other handlers: only rows with IdQuadro 3 to 6
		' survive.
		sql = sql & vbCrLf & "	NOT IdQuadro between 3 and 6 "
		cn.Execute(sql)
		
		
		Dim idareabil As Integer
		Dim idQuadro As Integer
		Dim iDareAreaBil As Double
		Dim iAvereAreaBil As Double
		
		' Each area gets its own query. The two counters are reset per area, so one area's figures
		' never decide another's side.
		For i = 0 To 5
			sql = "select * from BilancioSezioniContraContaRighe where  IdAreaBil =" & i
			iDareAreaBil = 0
			iAvereAreaBil = 0
			idareabil = i
			
			rrcd1.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
			Do While Not rrcd1.EOF
				idQuadro = rrcd1.Fields("idquadro").Value
				idareabil = i
				' For quadri 3 and 4 the debit counter takes the larger of ContaPdc and ContaIdC;
				' for 5 and 6 the credit counter does. A later row of the same kind overwrites an
				' earlier one.
				Select Case rrcd1.Fields("idquadro").Value
					Case 3
						iDareAreaBil = rrcd1.Fields("ContaPdc").Value
						If rrcd1.Fields("ContaIdC").Value > rrcd1.Fields("ContaPdc").Value Then
							iDareAreaBil = rrcd1.Fields("ContaIdC").Value
						End If
						
					Case 4
						
						iDareAreaBil = rrcd1.Fields("ContaPdc").Value
						If rrcd1.Fields("ContaIdC").Value > rrcd1.Fields("ContaPdc").Value Then
							iDareAreaBil = rrcd1.Fields("ContaIdC").Value
						End If
					Case 5
						
						iAvereAreaBil = rrcd1.Fields("ContaPdc").Value
						If rrcd1.Fields("ContaIdC").Value > rrcd1.Fields("ContaPdc").Value Then
							iAvereAreaBil = rrcd1.Fields("ContaIdC").Value
						End If
					Case 6
						iAvereAreaBil = rrcd1.Fields("ContaPdc").Value
						If rrcd1.Fields("ContaIdC").Value > rrcd1.Fields("ContaPdc").Value Then
							iAvereAreaBil = rrcd1.Fields("ContaIdC").Value
						End If
				End Select
				
				rrcd1.MoveNext()
			Loop 
			rrcd1.Close()
			' Example: quadro 3 gives 9 (ContaIdC 9 beats ContaPdc 7) and quadro 5 gives 4. Since
			' 9 > 4, the debit side is loaded with quadro 3, or quadro 4 when the area is 0. A tie
			' goes to the credit side.
			If iDareAreaBil > iAvereAreaBil Then
				idQuadro = 3
				If idareabil = 0 Then idQuadro = 4
				CaricaDareBilLocale(idareabil, idQuadro)
			Else
				
				
				' Credit side uses quadro 5, or 6 for area 0.
				idQuadro = 5
				If idareabil = 0 Then idQuadro = 6
				CaricaAvereBilLocale(idareabil, idQuadro)
			End If
			
			
			
		Next 
		
		
		' Second pass: an area that has rows with a NULL idd is loaded through CaricaDareBSC,
		' otherwise through CaricaAvereBSC.
		For i = 0 To 5
			sql = "select * from BilancioSezioniContra where  IdAreaBil =" & i & " and idd is NULL"
			rrcd1.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not rrcd1.EOF Then
                ' The recordset is closed before the loader runs so rrcd1 is free for the next
                ' query.
                rrcd1.Close()

                CaricaDareBSC(i)
            Else
                rrcd1.Close()

                CaricaAvereBSC(i)
            End If

		Next 
		
		' Every row gets Ordine 5, and IdQuadroD and IdQuadroA are later copied from it.
		sql = " UPDATE BilancioSezioniContra set Ordine  = 5 "
		cn.Execute(sql)
		
		' idareabil
		sql = " UPDATE StampaBilLocale set IdAreaBil = 99 where idgruppi Like 'V%' "
		' Groups whose code starts with V are moved to area 99 so they fall outside areas 0 to 5.
		cn.Execute(sql)
		
		' NULL balances on both sides become 0 so sums and comparisons in the report do not yield
		' NULL.
		sql = " UPDATE BilancioSezioniContra set SaldoD = 0 where  SaldoD IS NULL "
		cn.Execute(sql)
		sql = " UPDATE BilancioSezioniContra set SaldoPrD = 0 where  SaldoPrD IS NULL "
		cn.Execute(sql)
		sql = " UPDATE BilancioSezioniContra set SaldoCurrD = 0 where  SaldoCurrD IS NULL "
		cn.Execute(sql)
		sql = " UPDATE BilancioSezioniContra set SaldoCurrPrD = 0 where  SaldoCurrPrD  IS NULL "
		cn.Execute(sql)
		sql = " UPDATE BilancioSezioniContra set IdGruppiRD = IdGruppiD  where not IdGruppiD IS NULL and IdGruppiRD IS NULL"
		cn.Execute(sql)
		sql = " UPDATE BilancioSezioniContra set SaldoA = 0 where  SaldoA IS NULL "
		cn.Execute(sql)
		sql = " UPDATE BilancioSezioniContra set SaldoPrA = 0 where  SaldoPrA IS NULL "
		cn.Execute(sql)
		sql = " UPDATE BilancioSezioniContra set SaldoCurrA = 0 where  SaldoCurrA IS NULL "
		cn.Execute(sql)
		sql = " UPDATE BilancioSezioniContra set SaldoCurrPrA = 0 where  SaldoCurrPrA  IS NULL "
		cn.Execute(sql)
		sql = " UPDATE BilancioSezioniContra set IdGruppiRA = IdGruppiA  where not IdGruppiA IS NULL and IdGruppiRA IS NULL"
		cn.Execute(sql)
		' The fill order matters. D borrows from A, A borrows from D, RD from A, and RA from RD,
		' so a group code present on either side ends up in all four columns.
		sql = " UPDATE BilancioSezioniContra set IdGruppiD = IdGruppiA where idgruppiD IS NULL "
		cn.Execute(sql)
		sql = " UPDATE BilancioSezioniContra set IdGruppiA = IdGruppiD where idgruppiA IS NULL "
		cn.Execute(sql)
		sql = " UPDATE BilancioSezioniContra set IdGruppiRD = IdGruppiA where idgruppiRD IS NULL "
		cn.Execute(sql)
		sql = " UPDATE BilancioSezioniContra set IdGruppiRA = IdGruppiRD where idgruppiRA IS NULL "
		cn.Execute(sql)
		
		
		sql = " UPDATE BilancioSezioniContra set IdQuadroD = Ordine "
		cn.Execute(sql)
		sql = " UPDATE BilancioSezioniContra set IdQuadroA = Ordine "
		cn.Execute(sql)
		
		
		' Single-digit A group codes on the debit side are rewritten to two-digit form, e.g. A.3
		' becomes A.03 in IdGruppiRD. Only A.1 to A.9 are covered.
		sql = " UPDATE BilancioSezioniContra set IdGruppiRD = 'A.01' where idgruppiD = 'A.1' "
		cn.Execute(sql)
		sql = " UPDATE BilancioSezioniContra set IdGruppiRD = 'A.02' where idgruppiD = 'A.2' "
		cn.Execute(sql)
		sql = " UPDATE BilancioSezioniContra set IdGruppiRD = 'A.03' where idgruppiD = 'A.3' "
		cn.Execute(sql)
		sql = " UPDATE BilancioSezioniContra set IdGruppiRD = 'A.04' where idgruppiD = 'A.4' "
		cn.Execute(sql)
		sql = " UPDATE BilancioSezioniContra set IdGruppiRD = 'A.05' where idgruppiD = 'A.5' "
		cn.Execute(sql)
		sql = " UPDATE BilancioSezioniContra set IdGruppiRD = 'A.06' where idgruppiD = 'A.6' "
		cn.Execute(sql)
		sql = " UPDATE BilancioSezioniContra set IdGruppiRD = 'A.07' where idgruppiD = 'A.7' "
		cn.Execute(sql)
		sql = " UPDATE BilancioSezioniContra set IdGruppiRD = 'A.08' where idgruppiD = 'A.8' "
		cn.Execute(sql)
		sql = " UPDATE BilancioSezioniContra set IdGruppiRD = 'A.09' where idgruppiD = 'A.9' "
		cn.Execute(sql)
		sql = " UPDATE BilancioSezioniContra set IdAreaBil = 99 where idgruppiD Like 'V%' "
		cn.Execute(sql)
		sql = " UPDATE BilancioSezioniContra set IdAreaBil = 99 where idgruppiA Like 'V%' "
		cn.Execute(sql)
		sql = " UPDATE BilancioSezioniContra set BudgetItem = BudgetItemD WHERE not BudgetItemD is null"
		cn.Execute(sql)
		' AND binds tighter than OR, so this also runs on every row whose BudgetItem is still
		' NULL. Such rows take BudgetItemA even when it is NULL.
		sql = " UPDATE BilancioSezioniContra set BudgetItem = BudgetItemA where BudgetItemA > BudgetItemD and not BudgetItemA is null OR BudgetItem Is null"
		cn.Execute(sql)
		
		' The debit name comes from the quadro 3 row of StampaBilLocale with the same reduced
		' group and area. Where no row matches, NomeContoD stays NULL.
		sql = " UPDATE BilancioSezioniContra set NomeContoD = "
		sql = sql & vbCrLf & " (Select Nomeconto from StampaBilLocale "
		sql = sql & vbCrLf & "where "
		sql = sql & vbCrLf & "IdGruppiR  = BilancioSezioniContra.IdGruppiRD "
		sql = sql & vbCrLf & "AND IdAreaBil  = BilancioSezioniContra.IdAreaBil "
		sql = sql & vbCrLf & "AND IdQuadro  =3 "
		sql = sql & vbCrLf & "and not NomeConto IS NULL) "
		sql = sql & vbCrLf & "WHERE NomeContoD is NULL "
		cn.Execute(sql)
		
		' The credit name is filled the same way but from quadro 5 and the IdGruppiRA code.
		sql = " UPDATE BilancioSezioniContra set NomeContoA = "
		sql = sql & vbCrLf & " (Select Nomeconto from StampaBilLocale "
		sql = sql & vbCrLf & "where "
		sql = sql & vbCrLf & "IdGruppiR  = BilancioSezioniContra.IdGruppiRA "
		sql = sql & vbCrLf & "AND IdAreaBil  = BilancioSezioniContra.IdAreaBil "
		sql = sql & vbCrLf & "AND IdQuadro  =5 "
		sql = sql & vbCrLf & "and not NomeConto IS NULL) "
		sql = sql & vbCrLf & "WHERE NomeContoA is NULL "
		cn.Execute(sql)
		
		
		ProgressBar1.Visible = False
		
		' The report reads the tables just rebuilt, so it must run after all the updates above.
		AccessReport(Percorso_db, "BilancioSezioniContraComp", 2)
		
		' Close_rrcd runs once the report has been launched.
		Call Close_rrcd()
		
		Exit Sub
		If Err.Number = 20 Then Resume Next
	End Sub
	
	
	''' <summary>
	''' Loads the standard balance, removes quadri 3 to 6 and opens the BilancioNoValSPComp report.
	''' </summary>
	Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
		Dim bC_LiquidazioneConto As Boolean
		Dim sDataIniziale As String
		Dim sDataFinale As String
		Dim B_ImportoSottoContoSenzaIVA As Boolean
		Dim NomeTabella As String
		
		
		If IsNt(DataInizio.Text) Or IsNt(DataFine.Text) Then
			MsgBox(S_NonCompleto)
			DataInizio.Focus()
			Exit Sub
		End If
		
		If IsNt(DataInizio.Text) Or IsNt(DataFine.Text) Then
			MsgBox(S_NonCompleto)
			DataInizio.Focus()
			Exit Sub
		End If
		
		If Not IsDate(DataInizio.Text) Then
			DataInizio.Focus()
			Exit Sub
		End If
		If Not IsDate(DataFine.Text) Then
			DataFine.Focus()
			Exit Sub
		End If
		
		' The wait cursor is reset to default only when the handler reaches its end.
		Me.Cursor = Cursors.WaitCursor
		
        CreaTabellaBilanci()
        CaricaValoriBilanci( _
           "Euro", DataInizio.Text, DataFine.Text, False, CBool(Check3.CheckState), False, C_Progetto, True)
		
		
		' cancello preventivo quadri fuori bilancio 3 4 5 6
		sql = "Delete StampaBilLocale Where"
		' Unlike Button3, this removes rows with IdQuadro 3 to 6 and keeps everything else.
		sql = sql & vbCrLf & "	IdQuadro between 3 and 6 "
		cn.Execute(sql)
		
		
		' RefreshLinks runs after the table edits and before the report opens.
		Call RefreshLinks()
		
		AccessReport(Percorso_db, "BilancioNoValSPComp", 2)
		
		Me.Cursor = Cursors.Default
		
	End Sub
	
	
	''' <summary>
	''' Uses the cash loader, keeps every quadro and opens the BilancioNoval report.
	''' </summary>
	Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click
		Dim bC_LiquidazioneConto As Boolean
		Dim sDataIniziale As String
		Dim sDataFinale As String
		Dim B_ImportoSottoContoSenzaIVA As Boolean
		Dim NomeTabella As String
		
		
		If IsNt(DataInizio.Text) Or IsNt(DataFine.Text) Then
			MsgBox(S_NonCompleto)
			DataInizio.Focus()
			Exit Sub
		End If
		
		If IsNt(DataInizio.Text) Or IsNt(DataFine.Text) Then
			MsgBox(S_NonCompleto)
			DataInizio.Focus()
			Exit Sub
		End If
		
		If Not IsDate(DataInizio.Text) Then
			DataInizio.Focus()
			Exit Sub
		End If
		If Not IsDate(DataFine.Text) Then
			DataFine.Focus()
			Exit Sub
		End If
		
		Me.Cursor = Cursors.WaitCursor
		
        CreaTabellaBilanci()
        CaricaValoriBilanciCash( _
           "Euro", DataInizio.Text, DataFine.Text, False, CBool(Check3.CheckState), False, C_Progetto, True)
		
		' Rows with IdQuadro 3 to 6 get their group code in front of the Mastro text, e.g.
		' IdGruppiR A.01 and Mastro X give A.01 X. Other quadri are unchanged.
		sql = "Update   StampaBilLocale SET Mastro = IdGruppiR +' '+ Mastro WHERE  (IdQuadro Between 3 and 6)"
		cn.Execute(sql)
		
		Call RefreshLinks()
		
		AccessReport(Percorso_db, "BilancioNoval", 2)
		
		Me.Cursor = Cursors.Default
		
	End Sub
	
	
	''' <summary>
	''' Cash-based load with quadri 3 to 6 removed, then the BilancioNovalSP report.
	''' </summary>
	Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
		Dim bC_LiquidazioneConto As Boolean
		Dim sDataIniziale As String
		Dim sDataFinale As String
		Dim B_ImportoSottoContoSenzaIVA As Boolean
		Dim NomeTabella As String
		
		
		If IsNt(DataInizio.Text) Or IsNt(DataFine.Text) Then
			MsgBox(S_NonCompleto)
			DataInizio.Focus()
			Exit Sub
		End If
		
		If IsNt(DataInizio.Text) Or IsNt(DataFine.Text) Then
			MsgBox(S_NonCompleto)
			DataInizio.Focus()
			Exit Sub
		End If
		
		If Not IsDate(DataInizio.Text) Then
			DataInizio.Focus()
			Exit Sub
		End If
		If Not IsDate(DataFine.Text) Then
			DataFine.Focus()
			Exit Sub
		End If
		
		Me.Cursor = Cursors.WaitCursor
		
        CreaTabellaBilanci()
        CaricaValoriBilanciCash( _
           "Euro", DataInizio.Text, DataFine.Text, False, CBool(Check3.CheckState), False, C_Progetto, True)
		
		' cancello preventivo quadri fuori bilancio 3 4 5 6
		sql = "Delete StampaBilLocale Where"
		' The delete runs after the cash loader so its freshly written rows for quadri 3 to 6 are
		' removed too.
		sql = sql & vbCrLf & "	IdQuadro between 3 and 6 "
		cn.Execute(sql)
		
		Call RefreshLinks()
		
		AccessReport(Percorso_db, "BilancioNovalSP", 2)
		
		Me.Cursor = Cursors.Default
		
	End Sub
	
	
	''' <summary>
	''' Same steps as Button9 but opens BilancioNoValSPComp. It differs from Button4 only in using
	''' the cash loader.
	''' </summary>
	Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
		Dim bC_LiquidazioneConto As Boolean
		Dim sDataIniziale As String
		Dim sDataFinale As String
		Dim B_ImportoSottoContoSenzaIVA As Boolean
		Dim NomeTabella As String
		
		
		If IsNt(DataInizio.Text) Or IsNt(DataFine.Text) Then
			MsgBox(S_NonCompleto)
			DataInizio.Focus()
			Exit Sub
		End If
		
		If IsNt(DataInizio.Text) Or IsNt(DataFine.Text) Then
			MsgBox(S_NonCompleto)
			DataInizio.Focus()
			Exit Sub
		End If
		
		If Not IsDate(DataInizio.Text) Then
			DataInizio.Focus()
			Exit Sub
		End If
		If Not IsDate(DataFine.Text) Then
			DataFine.Focus()
			Exit Sub
		End If
		
		Me.Cursor = Cursors.WaitCursor
		
        CreaTabellaBilanci()
        CaricaValoriBilanciCash( _
           "Euro", DataInizio.Text, DataFine.Text, False, CBool(Check3.CheckState), False, C_Progetto, True)
		
		' cancello preventivo quadri fuori bilancio 3 4 5 6
		sql = "Delete StampaBilLocale Where"
		sql = sql & vbCrLf & "	IdQuadro between 3 and 6 "
		cn.Execute(sql)
		
		
		Call RefreshLinks()
		
		' This report name is the same one Button4 opens, so the two buttons feed one layout from
		' two different loaders.
		AccessReport(Percorso_db, "BilancioNoValSPComp", 2)
		
		Me.Cursor = Cursors.Default
		
	End Sub
	
	
End Class
