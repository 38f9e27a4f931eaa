' Two button handlers build the yearly and the periodic VAT settlement. Each runs an elaboration
' routine, replaces nulls with zero in the LiquidazioneIva amount columns and opens an Access
' report. Each also stores the summed credit and debit of LiquidazioneIva in the Ivamensile row
' for the period end date held in the shared Mese_Adesso. That end date, or Mese_Ultimo, is also
' written to the first contatorepd row. The periodic handler also moves the last-dates of every
' IvaSezionale row past the period. rrcd0, rrcd1 and rrcd2 are shared recordsets, so each must be
' closed before it is opened again.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Friend Class I_IvaPreparaStampe
	Inherits System.Windows.Forms.Form

    Private Sub Command8_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command8.Click

        ' Nothing is written unless Anno and Mese both pass the IsNothing.IsNt check;
        ' CInt(Anno.Text) below still needs Anno to be numeric.
        If IsNothing.IsNt(Anno.Text) Then Exit Sub
        If IsNothing.IsNt(Mese.Text) Then Exit Sub



        TblInput = " select * from contatorepd"
        ' A keyset cursor with a pessimistic lock lets the first row be edited and saved with
        ' Update.
        rrcd0.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        Mese_Adesso = DateSerial(CInt(Anno.Text), 12, 31)

        ' Command9_Click counts Mese in three-month steps when Liquidazione is 3, so the last
        ' period here is 4, otherwise 12. The end date is December 31 of Anno in both branches.
        If Liquidazione = 3 Then
            Mese_Adesso = DateSerial(CInt(Anno.Text), 12, 31)
            Mese.Text = 4
        Else

			Mese_Adesso  = DateSerial(CInt(Anno.Text), 12, 31)
			Mese.Text = 12
		End If


		' Only the first contatorepd row is changed; an empty table is left as it is.
		If Not rrcd0.EOF Then
			rrcd0.MoveFirst()
			rrcd0.Fields("IdDataRiepilogativo").Value = Mese_Adesso
			rrcd0.Update()
		End If

		' Closing here is needed before rrcd0 is opened again further down.
		Close_rrcd()
		
		' The flag is reset before ElaboraAnnuale, so only that routine can turn it True and
		' select the direct-deduction report.
		DetrazioneDiretta = False
		
		ElaboraAnnuale()
		
		
		' Every LiquidazioneIva row gets zero instead of null in each amount column before the
		' report reads them.
		EseguiSqlComm("update liquidazioneiva set AImponibileValuta = 0 where AImponibileValuta is null")
		EseguiSqlComm("update liquidazioneiva set AImponibileEuro = 0 where AImponibileEuro is null")
		EseguiSqlComm("update liquidazioneiva set AIvaDeducibile = 0 where AIvaDeducibile is null")
		EseguiSqlComm("update liquidazioneiva set AIvaNonDeducibile = 0 where AIvaNonDeducibile is null")
		EseguiSqlComm("update liquidazioneiva set VImponibileValuta = 0 where VImponibileValuta is null")
		EseguiSqlComm("update liquidazioneiva set VImponibileEuro = 0 where VImponibileEuro is null")
		EseguiSqlComm("update liquidazioneiva set VIvaDebito = 0 where VIvaDebito is null")
		EseguiSqlComm("update liquidazioneiva set VCorrispettivoValuta = 0 where VCorrispettivoValuta is null")
		EseguiSqlComm("update liquidazioneiva set VCorrispettivoEuro = 0 where VCorrispettivoEuro is null")
		EseguiSqlComm("update liquidazioneiva set VIvaCorrispettivo = 0 where VIvaCorrispettivo is null")
		
		
		
		'UPGRADE_WARNING: Screen property Screen.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
		Me.Cursor = System.Windows.Forms.Cursors.AppStarting
		
		
		' The report name depends on DetrazioneDiretta as left by ElaboraAnnuale.
		If DetrazioneDiretta = True Then
			AccessReport(Percorso_db,  "LiquidazioneIvaRiepilogoEuro", 2)
		Else
			AccessReport(Percorso_db,  "LiquidazioneIvaRiepilogoEuroND", 2)
		End If
		
		
		'UPGRADE_WARNING: Screen property Screen.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
		Me.Cursor = System.Windows.Forms.Cursors.Default
		
		
		If IsNothing.IsNt(Anno.Text) Then Exit Sub
		
		TblInput = " select * from contatorepd"
		rrcd0.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
		
		
		' The same Mese_Adesso is stored again in the first contatorepd row.
		If Not rrcd0.EOF Then
			rrcd0.MoveFirst()
			rrcd0.Fields("IdDataRiepilogativo").Value = Mese_Adesso
			rrcd0.Update()
		End If

		TblInput = "SELECT  "
		' The CASE turns the SUM of an empty table into 0 rather than null, so the SaldoCredito
		' subtraction below always gets numbers.
		TblInput = TblInput & " CASE WHEN SUM(AIvaDeducibile) IS NULL THEN 0 ELSE SUM(AIvaDeducibile) END AS IvaCredito, "
		TblInput = TblInput & " CASE WHEN SUM(VIvaDebito) IS NULL  THEN 0 ELSE SUM(VIvaDebito) END AS IvaDebito"
		TblInput = TblInput & " FROM         LiquidazioneIva "

        rrcd2.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        ' The key is the period end formatted as yyyyMMdd, giving one Ivamensile row per period;
        ' running the same year again finds and overwrites that row instead of adding a second
        ' one.
        TblInput = " select * from Ivamensile where iddata = '" & VB.Format(Mese_Adesso, "yyyyMMdd") & "'"

		rrcd1.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        If rrcd1.EOF = True Then
            rrcd1.AddNew()

			rrcd1.Fields("iddata").Value = Mese_Adesso
			rrcd1.Fields("Debito").Value = 0
			rrcd1.Fields("Credito").Value = 0

		Else

			rrcd1.MoveFirst()

			rrcd1.Fields("Debito").Value = 0
			rrcd1.Fields("Credito").Value = 0
			
		End If
		rrcd1.Fields("descrizione").Value = "Liquidazione periodica " & Mese_Adesso
		rrcd1.Fields("Debito").Value = rrcd2.Fields("IvaDebito").Value
		rrcd1.Fields("Credito").Value = rrcd2.Fields("ivaCredito").Value
		
		' A positive balance means credit exceeds debit: credit 1500 and debit 1200 give 300,
		' while credit 1200 and debit 1500 give -300.
		rrcd1.Fields("SaldoCredito").Value = rrcd1.Fields("Credito").Value - rrcd1.Fields("Debito").Value
		
		' Payment and link fields go back to zero on each run, so a recomputed row carries no
		' earlier payment data.
		rrcd1.Fields("Versamento").Value = 0
		rrcd1.Fields("IDPagamento").Value = 0
		rrcd1.Fields("IdBanca").Value = 0
		rrcd1.Fields("idDebito").Value = 0
		rrcd1.Fields("IdCredito").Value = 0
		
		rrcd1.Update()
		
		Close_rrcd()
		
		' From here errors are ignored, so a failure in Ridimensiona or in closing recordsets does
		' not stop the handler.
		On Error Resume Next

		On Error Resume Next
		
		Ridimensiona()

		Close_rrcd()

	End Sub


	''' <summary>
	''' Periodic settlement for the month, or the quarter when Liquidazione is 3, given in Mese.
	''' </summary>
	Private Sub Command9_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command9.Click

        DetrazioneDiretta = False
        ' ElaboraMensile runs before the checks, so it runs even when Anno or Mese is blank; the
        ' checks guard only the date arithmetic and the writes below.
        ElaboraMensile()

        If IsNothing.IsNt(Anno.Text) Then Exit Sub
        If IsNothing.IsNt(Mese.Text) OrElse Not IsNumeric(Mese.Text) Then Exit Sub

        EseguiSqlComm("update liquidazioneiva set AImponibileValuta = 0 where AImponibileValuta is null")
        EseguiSqlComm("update liquidazioneiva set AImponibileEuro = 0 where AImponibileEuro is null")
        EseguiSqlComm("update liquidazioneiva set AIvaDeducibile = 0 where AIvaDeducibile is null")
        EseguiSqlComm("update liquidazioneiva set AIvaNonDeducibile = 0 where AIvaNonDeducibile is null")
        EseguiSqlComm("update liquidazioneiva set VImponibileValuta = 0 where VImponibileValuta is null")
        EseguiSqlComm("update liquidazioneiva set VImponibileEuro = 0 where VImponibileEuro is null")
        EseguiSqlComm("update liquidazioneiva set VIvaDebito = 0 where VIvaDebito is null")
        EseguiSqlComm("update liquidazioneiva set VCorrispettivoValuta = 0 where VCorrispettivoValuta is null")
        EseguiSqlComm("update liquidazioneiva set VCorrispettivoEuro = 0 where VCorrispettivoEuro is null")
        EseguiSqlComm("update liquidazioneiva set VIvaCorrispettivo = 0 where VIvaCorrispettivo is null")


        TblInput = " select * from contatorepd"
        rrcd0.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        ' contatorepd receives Mese_Ultimo, which is set outside this file, not the end date
        ' computed below.
        Mese_Adesso = Mese_Ultimo

        If Not rrcd0.EOF Then
			rrcd0.MoveFirst()
			rrcd0.Fields("IdDataRiepilogativo").Value = Mese_Adesso
			rrcd0.Update()
		End If
		' rrcd0 is not opened again in this handler, so it is closed directly.
		rrcd0.Close()
		
		
		' Day 0 in DateSerial is the last day of the previous month. Quarterly Mese 2 gives month
		' 7, day 0, which is the last day of June. Monthly Mese 12 gives month 13, day 0, which is
		' December 31 of Anno.
		If Liquidazione = 3 Then
			Mese_Adesso = DateSerial(CInt(Anno.Text), CInt((CDbl(Mese.Text) * 3) + 1), 0)
        Else

			Mese_Adesso = DateSerial(CInt(Anno.Text), CInt(CDbl(Mese.Text) + 1), 0)
		End If
		
		
		TblInput = "SELECT  "
        TblInput = TblInput & " CASE WHEN SUM(AIvaDeducibile) IS NULL THEN 0 ELSE SUM(AIvaDeducibile) END AS IvaCredito, "
        TblInput = TblInput & " CASE WHEN SUM(VIvaDebito) IS NULL  THEN 0 ELSE SUM(VIvaDebito) END AS IvaDebito"
        TblInput = TblInput & " FROM         LiquidazioneIva "

        rrcd2.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        TblInput = " select * from Ivamensile where iddata = '" & VB.Format(Mese_Adesso, "yyyyMMdd") & "'"

        ' The period key is the same as in the annual handler, so a repeated run for the same
        ' period overwrites its row.
        rrcd1.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        If rrcd1.EOF = True Then

            rrcd1.AddNew()

            rrcd1.Fields("iddata").Value = Mese_Adesso
            rrcd1.Fields("Debito").Value = 0
            rrcd1.Fields("Credito").Value = 0

        Else

            rrcd1.MoveFirst()

            rrcd1.Fields("Debito").Value = 0
            rrcd1.Fields("Credito").Value = 0


        End If
        rrcd1.Fields("descrizione").Value = "Liquidazione periodica " & Mese_Adesso
        rrcd1.Fields("Debito").Value = rrcd2.Fields("IvaDebito").Value
        rrcd1.Fields("Credito").Value = rrcd2.Fields("ivaCredito").Value


        rrcd1.Fields("SaldoCredito").Value = rrcd1.Fields("Credito").Value - rrcd1.Fields("Debito").Value
        rrcd1.Fields("Versamento").Value = 0
        rrcd1.Fields("IDPagamento").Value = 0
        rrcd1.Fields("IdBanca").Value = 0
        rrcd1.Fields("idDebito").Value = 0
        rrcd1.Fields("IdCredito").Value = 0

        rrcd1.Update()

        ' rrcd1 must be closed before it is opened again through xrrcd1.
        rrcd1.Close()
        rrcd2.Close()

        TblInput = "SELECT  "
        TblInput = TblInput & " *"
        TblInput = TblInput & " FROM         IvaSezionale "

        Dim xrrcd1 As ADODB.Recordset
        ' xrrcd1 refers to the same Recordset object as rrcd1, so opening it reopens rrcd1;
        ' setting xrrcd1 to Nothing later clears only the local reference.
        xrrcd1 = rrcd1

        xrrcd1.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        While Not xrrcd1.EOF

            ' Each register restarts on the day after the period. A June period end gives July 1;
            ' for December, Month + 1 is 13, which DateSerial rolls to January 1 of the next year.
            xrrcd1.Fields("UltimaDataAcquisti").Value = DateSerial(Year(Mese_Adesso), Month(Mese_Adesso) + 1, 1)
            xrrcd1.Fields("UltimaDataVendite").Value = DateSerial(Year(Mese_Adesso), Month(Mese_Adesso) + 1, 1)
            xrrcd1.Fields("UltimaDataAcquistiR").Value = DateSerial(Year(Mese_Adesso), Month(Mese_Adesso) + 1, 1)
            xrrcd1.Fields("UltimaDataVenditeR").Value = DateSerial(Year(Mese_Adesso), Month(Mese_Adesso) + 1, 1)
            xrrcd1.Fields("UltimaDataCorrispettiviV").Value = DateSerial(Year(Mese_Adesso), Month(Mese_Adesso) + 1, 1)
            xrrcd1.Fields("UltimaDataCorrispettiviR").Value = DateSerial(Year(Mese_Adesso), Month(Mese_Adesso) + 1, 1)

            xrrcd1.Update()
            xrrcd1.MoveNext()
        End While


        xrrcd1.Close()
        xrrcd1 = Nothing

        ' Errors are ignored from here to the end of the handler, including in the updates and the
        ' report call.
        On Error Resume Next

        Ridimensiona()

        ' The zero-fill runs again after Ridimensiona, so the report reads zeros wherever nulls
        ' remain at that point.
        EseguiSqlComm("update liquidazioneiva set AImponibileValuta = 0 where AImponibileValuta is null")
        EseguiSqlComm("update liquidazioneiva set AImponibileEuro = 0 where AImponibileEuro is null")
        EseguiSqlComm("update liquidazioneiva set AIvaDeducibile = 0 where AIvaDeducibile is null")
        EseguiSqlComm("update liquidazioneiva set AIvaNonDeducibile = 0 where AIvaNonDeducibile is null")
        EseguiSqlComm("update liquidazioneiva set VImponibileValuta = 0 where VImponibileValuta is null")
        EseguiSqlComm("update liquidazioneiva set VImponibileEuro = 0 where VImponibileEuro is null")
        EseguiSqlComm("update liquidazioneiva set VIvaDebito = 0 where VIvaDebito is null")
        EseguiSqlComm("update liquidazioneiva set VCorrispettivoValuta = 0 where VCorrispettivoValuta is null")
        EseguiSqlComm("update liquidazioneiva set VCorrispettivoEuro = 0 where VCorrispettivoEuro is null")
        EseguiSqlComm("update liquidazioneiva set VIvaCorrispettivo = 0 where VIvaCorrispettivo is null")


        'UPGRADE_WARNING: Screen property Screen.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        Me.Cursor = System.Windows.Forms.Cursors.Default

        ' The report name depends on whether ElaboraMensile set DetrazioneDiretta to True.
        If DetrazioneDiretta = True Then
            AccessReport(Percorso_db,  "LiquidazioneIvaEuro", 2)
        Else
            AccessReport(Percorso_db,  "LiquidazioneIvaEuroND", 2)
        End If

    End Sub

    Private Sub I_IvaPreparaStampe_GotFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.GotFocus
        ' The form is made visible whenever it gets focus.
        Me.Visible = True

    End Sub

    Private Sub I_IvaPreparaStampe_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        ' Back_Form runs with errors ignored, so a failure there does not surface while the form
        ' closes.
        On Error Resume Next

        Back_Form()

    End Sub

End Class
