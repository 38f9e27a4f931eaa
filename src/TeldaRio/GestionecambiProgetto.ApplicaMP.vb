' Recalculates the euro values of a project's foreign-currency entries from the exchange-rate
' periods kept in the cambi table. Applica_MP reads the periods of one currency within a date
' range. For each period it calls Applica_Temporanea to rewrite a per-computer temporary table,
' then runs three updates on the ledger table named by NomeContabilità, and it calls
' ControllaQuadratura once at the end. AggiornaTassiVuoti fills empty period rates with the last
' explicit rate of the same currency, and TassoPrecedente derives an average rate from ledger
' balances. All of them build SQL in the shared sql string and rely on the module-level connection
' cn and on Id_Progetto being set beforehand.
Imports ADODB

Partial Module GestionecambiProgetto
	
    ''' <summary>
    ''' Derives a currency-per-euro rate for one currency of the current project by dividing the
    ''' summed net currency amount by the summed net euro amount, rounded to six decimals. It
    ''' returns 1 when the currency, Id_Progetto or the end date fails IsNt. Example: a net currency
    ''' amount of 1500 against a net euro amount of 1000 gives 1.5.
    ''' </summary>
    Function TassoPrecedente(ByRef C_Valuta As Double, ByRef DataFine As Date) As Double
        Dim Rs_ As New Recordset
        Dim TassoPrec As Double = 1
        If IsNt(C_Valuta) Then Return TassoPrec
        If IsNt(Id_Progetto) Then Return TassoPrec
        If IsNt(DataFine) Then Return TassoPrec

        sql = " SELECT"
        sql &= vbCrLf & " SUM( ImportoDepositi - ImportoPrelievi ) AS saldoValuta,"
        sql &= vbCrLf & " SUM( EuroDepositi - EuroPrelievi  ) AS SaldoEuro"
        sql &= vbCrLf & " From "
        sql &= vbCrLf & " partitadoppia "
        sql &= vbCrLf & "   inner join conti c on c.idconto = partitadoppia.idconto"
        sql &= vbCrLf & " WHERE "
        ' Values are concatenated straight into the text, so Id_Progetto and C_Valuta must already
        ' hold valid numbers.
        sql &= vbCrLf & " (IdProgetto = " & Id_Progetto
        sql &= vbCrLf & " ) "
        sql &= vbCrLf & " AND ("
        sql &= vbCrLf & " IdValuta = " & C_Valuta
        sql &= vbCrLf & " ) "
        ' StringaFinCash supplies a further filter, which together with the inner join to conti
        ' limits which accounts count toward the balance.
        sql &= vbCrLf & " AND " & StringaFinCash()
        ' The EXISTS subquery is not tied to the outer row. It only decides whether the whole sum
        ' is computed, which happens when the project has some row of this currency in the group
        ' returned by Id_GruppoApertura; otherwise the sums come back null.
        sql &= vbCrLf & " AND exists "
        sql &= vbCrLf & " (select idconto  "
        sql &= vbCrLf & " From "
        sql &= vbCrLf & " partitadoppia "
        sql &= vbCrLf & " WHERE "
        sql &= vbCrLf & " (IdProgetto = " & Id_Progetto
        sql &= vbCrLf & " ) "
        sql &= vbCrLf & " AND ("
        sql &= vbCrLf & " IdValuta = " & C_Valuta
        sql &= vbCrLf & " ) "
        sql &= vbCrLf & " AND ("
        sql &= vbCrLf & " IdGruppo = " & Id_GruppoApertura()
        sql &= vbCrLf & " ) "
        sql &= vbCrLf & " ) "

        Dim _saldoValuta As Decimal
        Dim _saldoEuro As Decimal
        With Rs_
            .Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            _saldoValuta = Decimal.Zero
            _saldoEuro = Decimal.Zero

            If Not .EOF Then
                ' A null sum, as with no matching rows, leaves the balance at zero.
                If Not IsNt(.Fields("saldoValuta").Value) Then _
                    _saldoValuta += .Fields("saldoValuta").Value
                If Not IsNt(.Fields("saldoeuro").Value) Then _
                    _saldoEuro += .Fields("saldoeuro").Value
            End If

            .Close()
        End With
        Rs_ = Nothing
        If Not IsNt(_saldoEuro) Then
            TassoPrec = Math.Round(_saldoValuta / _saldoEuro, 6) 'tassocambio.EuroInValuta
        End If

        ' A negative result or the unchanged default of 1 is also stored as text in
        ' ApriSql.Stringa.
        If TassoPrec < 0 Or TassoPrec = 1 Then
            ApriSql.Stringa = CStr(TassoPrec)
        End If

        Return TassoPrec
    End Function
	
    ''' <summary>
    ''' Fills rates forward within each currency. Rows are read ordered by currency and period, and
    ''' any row without a usable rate receives the last explicit rate other than 1 seen for the same
    ''' currency.
    ''' </summary>
    Private Sub AggiornaTassiVuoti()
        Dim ValIniz As Integer
        Dim Tasso As Double
	
        If IsNt(Id_Progetto) Then Exit Sub

        If IsNt(NomeContabilità) Then
            NomeContabilità = "Partitadoppia"
        End If

        sql = "SELECT "
        sql &= vbCrLf & " cambi.Inizio, "
        sql &= vbCrLf & " cambi.Fine, "
        sql &= vbCrLf & " cambi.Tasso, "
        sql &= vbCrLf & " cambi.TassoCalcolato, "
        sql &= vbCrLf & " cambi.IdProgetto, "
        sql &= vbCrLf & " cambi.IdValuta, "
        sql &= vbCrLf & " cambi.id "
        sql &= vbCrLf & " FROM  "
        sql &= vbCrLf & " cambi "
        sql &= vbCrLf & " where cambi.IdProgetto = " & Id_Progetto
        sql &= vbCrLf & " ORDER BY "
        sql &= vbCrLf & " cambi.IdValuta, "
        sql &= vbCrLf & " cambi.Inizio, "
        sql &= vbCrLf & " cambi.Fine "

        rrcd1.Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        Do Until rrcd1.EOF

            ' A row with a usable rate other than 1 becomes the carried rate for its currency.
            If Not IsNt(rrcd1.Fields("Tasso").Value) AndAlso _
                Not IsNt(rrcd1.Fields("Tasso").Value) AndAlso _
                Not rrcd1.Fields("Tasso").Value = 1 Then

                ValIniz = rrcd1.Fields("IdValuta").Value
                Tasso = rrcd1.Fields("Tasso").Value
            Else
				
                ' Otherwise the carried rate is copied in only when it is not 1 and the row
                ' belongs to the currency it came from, so a rate never spills into another
                ' currency. Example: currency 3 rows with Tasso 1.2, null and 1 end up as 1.2, 1.2
                ' and 1.2.
                If Tasso <> 1 And Not IsNt(Tasso) And Not IsNt(Tasso) Then
                    If ValIniz = rrcd1.Fields("IdValuta").Value Then
                        rrcd1.Fields("Tasso").Value = Tasso
                        ValIniz = rrcd1.Fields("IdValuta").Value
                        Tasso = rrcd1.Fields("Tasso").Value
				
                        ' Saves the changed row before the cursor moves on.
                        Cn_rrcd1Update(rrcd1)
                    End If
                End If
            End If
            rrcd1.MoveNext()
        Loop
        Close_rrcd()
    End Sub


    ''' <summary>
    ''' Rewrites euro withdrawals, euro deposits and the rate in this computer's temporary insertion
    ''' table for one currency and period, using a plain (unscaled) rate.
    ''' </summary>
    Private Sub Applica_Temporanea(ByRef C_Valuta As Double, ByRef Inizio As Date, ByRef Fine As Date, ByRef Tasso As Decimal, ByRef Option5 As Boolean, ByRef DataF As Integer)
        ' Any failing statement is skipped silently, so an error leaves the temporary table
        ' unchanged without a message.
        On Error Resume Next
        ' The table name is specific to the computer, built from NomePc through Controlla_stringa.
        Dim StringaNomeTemp As String = "InserimentoProgetto" & Controlla_stringa(NomePc)
        Dim _DataStart_ As String = DataStartElaborazioneCambi()
		
        sql = " update " & StringaNomeTemp & " set  "
        ' Example: with Tasso 1.25 and importoprelievi 100, the expression gives
        ' 100*1000000/1250000 = 80.00.
        sql = sql & vbCrLf & " europrelievi = round(importoprelievi * 1000000/ " & (Tasso * 1000000) & ", 2),"
        sql = sql & vbCrLf & " eurodepositi = round(importodepositi * 1000000/ " & (Tasso * 1000000) & ", 2)"
        ' Here the stored rate is rounded to two decimals, unlike the six-decimal value left in
        ' the ledger table by Applica_MP.
        sql = sql & vbCrLf & ", tassocambio = round( " & (Tasso * 1000000) & "/1000000, 2)"
        sql = sql & vbCrLf & " where "
        sql = sql & vbCrLf & " ("
        sql = sql & vbCrLf & " (Definito =0 or Definito is null) "
        sql = sql & vbCrLf & " and "
        sql = sql & vbCrLf & " ( "

        ' DataF = 1 selects the invoice date regardless of Option5; otherwise Option5 chooses the
        ' report date over the transaction date. Every update in Applica_MP repeats the same
        ' choice.
        If DataF = 1 Then
            sql = sql & vbCrLf & " datafattura "
        Else
            If Option5 Then
                sql = sql & vbCrLf & " DataReport "
            Else
                sql = sql & vbCrLf & " DataTransazione "
            End If
        End If
        sql = sql & vbCrLf & " between " & StringaData(Inizio)
        sql = sql & vbCrLf & " AND " & StringaData(Fine)
        sql = sql & vbCrLf & ") "

        sql = sql & vbCrLf & "and ("
        sql = sql & vbCrLf & " DataTransazione "
        ' Only transactions after the date returned by DataStartElaborazioneCambi are rewritten,
        ' and that value is inserted exactly as returned.
        sql = sql & vbCrLf & " > " & _DataStart_
        sql = sql & vbCrLf & " ) "

        sql = sql & vbCrLf & " and "
        sql = sql & vbCrLf & " IdValuta = " & C_Valuta
        sql = sql & vbCrLf & " and "
        sql = sql & vbCrLf & " IdProgetto = " & Id_Progetto & ")"

        cn.Execute(sql)
    End Sub
    ''' <summary>
    ''' Applies every stored rate period of one currency that starts within the given range, first
    ''' to the temporary table and then to the ledger, and afterwards checks that the project's
    ''' accounts still balance.
    ''' </summary>
    Sub Applica_MP(ByRef C_Valuta As Double, ByRef DataInizio As Date, ByRef DataFine As Date, ByRef Option5 As Boolean, ByRef DataF As Integer)
        If IsNt(NomeContabilità) Then
            NomeContabilità = "Partitadoppia"
        End If
	
        ' Passo_attuale tracks progress and is advanced by Passi for each processed period.
        Passo_attuale = 0
		
        ' Selects the periods whose start lies between DataInizio and DataFine. A period that
        ' starts before DataInizio is not applied, even if it overlaps the range.
        TblOutput = "select * from cambi  "
        TblOutput = TblOutput & " where "
		
        TblOutput = TblOutput & " (("
        TblOutput = TblOutput & " Inizio "
        TblOutput = TblOutput & " BETWEEN " & StringaData(DataInizio)
        TblOutput = TblOutput & " AND " & StringaData(DataFine)
        TblOutput = TblOutput & " )"
		
        TblOutput = TblOutput & " ) "
        TblOutput = TblOutput & " AND ("
		
        TblOutput = TblOutput & " ("
        TblOutput = TblOutput & " IdValuta = " & C_Valuta
        TblOutput = TblOutput & " ) AND"
		
        TblOutput = TblOutput & " ("
        TblOutput = TblOutput & " IdProgetto = " & Id_Progetto
        TblOutput = TblOutput & " ))"
		
        ' The newest periods come first. Where periods overlap, the one processed later (the
        ' earlier start) sets the final values of the rows they share.
        TblOutput = TblOutput & " order by idprogetto,idValuta,Inizio desc,Fine desc "
		
        ' Closing fails when rrcd30 is not open, so the error is ignored here before normal error
        ' handling resumes.
        On Error Resume Next
        rrcd30.Close()
        On Error GoTo EO_Form
        rrcd30.Open(TblOutput, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)

		
        Do Until rrcd30.EOF
            If rrcd30.EOF Or rrcd30.BOF Then
                Exit Do
            End If

            Dim TassoPartenza As Decimal = 0
            Dim TassoDocumento As Decimal = 0

            If Not IsNt(rrcd30.Fields("Tasso").Value) Then
                TassoPartenza = Math.Round(rrcd30.Fields("Tasso").Value * 1000000)
            Else
                TassoPartenza = rrcd30.Fields("TassoCalcolato").Value * 1000000
            End If
            ' Rates are carried in millionths. TassoCalcolato is preferred, then Tasso rounded,
            ' and finally 1000000 (a rate of 1) when both are missing. Example: a TassoCalcolato
            ' of 1.234567 becomes 1234567.
            TassoDocumento = rrcd30.Fields("TassoCalcolato").Value * 1000000
            If IsNt(TassoDocumento) Then
                TassoDocumento = Math.Round(rrcd30.Fields("Tasso").Value * 1000000)
            End If
			
            If IsNt(TassoPartenza) Or TassoPartenza = 1 Then
                TassoPartenza = TassoDocumento
            End If
			
            If IsNt(TassoDocumento) Then
                TassoDocumento = 1000000
            End If

            On Error GoTo EO_Form
            ' The temporary table receives the same period and rate, passed back as a plain rate
            ' by dividing by a million.
            Applica_Temporanea(C_Valuta, rrcd30.Fields("Inizio").Value, rrcd30.Fields("Fine").Value, TassoDocumento / 1000000, Option5, DataF)

            ' Euro amounts in the ledger are rewritten only for rows that are not Definito, have
            ' no SezIva set and are dated after LaDataDef. Example: importodepositi 100 at 1234567
            ' gives round(100*1000000/1234567, 2) = 81.00.
            sql = " update " & NomeContabilità & " set  "
            sql = sql & vbCrLf & " europrelievi = round(importoprelievi * 1000000/  (" & TassoDocumento & "), 2),"
            sql = sql & vbCrLf & " eurodepositi = round(importodepositi * 1000000/  (" & TassoDocumento & "), 2)"
            sql = sql & vbCrLf & " where "
            sql = sql & vbCrLf & " ("
            sql = sql & vbCrLf & " (Definito =0 or Definito is null) "
            sql = sql & vbCrLf & " and "
            sql = sql & vbCrLf & " (SezIva =0 or SezIva is null) "
            sql = sql & vbCrLf & " and "
            sql = sql & vbCrLf & " ( "
			
            If DataF = 1 Then
                sql = sql & vbCrLf & " datafattura "
            Else
                If Option5 Then
                    sql = sql & vbCrLf & " DataReport "
                Else
                    sql = sql & vbCrLf & " datatransazione "
                End If
            End If
            sql = sql & vbCrLf & " between " & StringaData(rrcd30.Fields("Inizio").Value)
            sql = sql & vbCrLf & " AND " & StringaData(rrcd30.Fields("Fine").Value)
            sql = sql & vbCrLf & ") "
            sql = sql & vbCrLf & " and ("
			
            sql = sql & vbCrLf & " DataTransazione "
            sql = sql & vbCrLf & " > " & StringaData(LaDataDef)
            sql = sql & vbCrLf & " ) "

            sql = sql & vbCrLf & " and "
            sql = sql & vbCrLf & " IdValuta = " & C_Valuta
            sql = sql & vbCrLf & " and "
            sql = sql & vbCrLf & " IdProgetto = " & Id_Progetto
            sql = sql & vbCrLf & ")"

            On Error GoTo EO_Form
            cn.Execute(sql)

            ' Report amounts use a separate filter. Rows without ReportLocked get new
            ' AvereRendiconto from withdrawals and DareRendiconto from deposits even when Definito
            ' is set, and tassocambio is stored still scaled by a million.
            sql = " update " & NomeContabilità & " set  "
            sql = sql & vbCrLf & " AvereRendiconto = round(importoprelievi * 1000000/  (" & TassoDocumento & "), 2),"
            sql = sql & vbCrLf & " DareRendiconto = round(importodepositi * 1000000/  (" & TassoDocumento & "), 2)"
            sql = sql & vbCrLf & ", tassocambio = " & TassoDocumento
            sql = sql & vbCrLf & " where "
            sql = sql & vbCrLf & " (ReportLocked =0 or ReportLocked is null) "
            sql = sql & vbCrLf & " and "
            sql = sql & vbCrLf & " ( "
			
            If DataF = 1 Then
                sql = sql & vbCrLf & " datafattura "
            Else
                If Option5 Then
                    sql = sql & vbCrLf & " DataReport "
                Else
                    sql = sql & vbCrLf & " datatransazione "
                End If
            End If
			
            sql = sql & vbCrLf & " between " & StringaData(rrcd30.Fields("Inizio").Value)
            sql = sql & vbCrLf & " AND " & StringaData(rrcd30.Fields("Fine").Value)
            sql = sql & vbCrLf & ") "
            sql = sql & vbCrLf & " and "
            sql = sql & vbCrLf & " IdValuta = " & C_Valuta
            sql = sql & vbCrLf & " and "
            sql = sql & vbCrLf & " (IdProgetto = " & Id_Progetto
            sql = sql & vbCrLf & ")"
			
            On Error GoTo EO_Form
            cn.Execute(sql)
			
            ' Divides the stored tassocambio back to a plain rate. Its WHERE clause must stay
            ' identical to the previous update; otherwise rows would be left in millionths or
            ' divided twice.
            sql = " update " & NomeContabilità & " set  "
            sql = sql & vbCrLf & " tassocambio = tassocambio/1000000"
            sql = sql & vbCrLf & " where "
            sql = sql & vbCrLf & " (ReportLocked =0 or ReportLocked is null) "
            sql = sql & vbCrLf & " and "
            sql = sql & vbCrLf & " ( "
			
            If DataF = 1 Then
                sql = sql & vbCrLf & " datafattura "
            Else
                If Option5 Then
                    sql = sql & vbCrLf & " DataReport "
                Else
                    sql = sql & vbCrLf & " datatransazione "
                End If
            End If
			
            sql = sql & vbCrLf & " between " & StringaData(rrcd30.Fields("Inizio").Value)
            sql = sql & vbCrLf & " AND " & StringaData(rrcd30.Fields("Fine").Value)
            sql = sql & vbCrLf & ") "
            sql = sql & vbCrLf & " and "
            sql = sql & vbCrLf & " IdValuta = " & C_Valuta
            sql = sql & vbCrLf & " and "
            sql = sql & vbCrLf & " (IdProgetto = " & Id_Progetto
            sql = sql & vbCrLf & ")"
			
            On Error GoTo EO_Form
            cn.Execute(sql)
			
            Passo_attuale += Passi
			
            rrcd30.MoveNext()
			
        Loop
		
        rrcd30.Close()
		
        ' Local copies are passed so that, if ControllaQuadratura takes its dates by reference,
        ' the caller's DataInizio and DataFine stay unchanged.
        Dim DI As Date = DataInizio
        Dim DF As Date = DataFine
		
        ' Runs the balance check over the whole requested range for the project after all periods
        ' are applied.
        ControllaQuadratura(DI, DF, 0, Id_Progetto, 0, False, 0, 0)
		
        On Error Resume Next
        Exit Sub
        Resume Next
		
' Any error shows its description, then Resume Next continues with the statement after the failing
' one, so one failed update does not stop the remaining periods.
EO_Form:
        MsgBox(Err.Description)
        Resume Next
		
    End Sub
End Module
