' Works out the due dates of a customer document's installments and writes one row per installment
' into the clientiincassi table. The payment condition from CondizioniPagamento gives the number
' of installments and the days to each due date. An optional decorrenza row from
' CondizioniPagamentoDecorrenza gives fixed days of the month to snap to, plus up to three months
' to step over. Installments already handled, counted from riba emitted minus installments
' collected, are skipped, and the remaining amount is split among the installments still due. The
' module-level recordsets rrcd1, rrcd3, rrcd4 and rrcd7 are shared with Close_rrcd, which releases
' them on exit.
Option Explicit On

Imports ADODB

Partial Module CalcolaScadenze

    ''' <summary>
    ''' All arguments are ByRef, so an IDPagamento or idDebito filled in here, or replaced with the
    ''' fallback condition, is also seen by the caller. idtransazione selects which riba and
    ''' collections count as already handled.
    ''' </summary>
    Public Sub Calcola_ScadenzaClientiIva(ByRef idFornitore As Double, ByRef ImportoDebito As Decimal, ByRef idDebito As Double, ByRef DataEmissione As Date, ByRef IDPagamento As Double, ByRef TipoRegIva As String, ByRef rcTemp As Recordset, Optional ByRef idtransazione As Double = 0)

        ' This handler covers only the setup; from the installment loop onward, errors jump to Ecc
        ' or Ecc1 instead.
        On Error Resume Next
        If IsNt(ImportoDebito) Then Exit Sub
        Dim sqlPagamento As String
        Dim N_Rate As Short
        '******************************************************************************************
        '***Dichiarazione variabili per il calcolo delle scadenze
        Dim Giorno0 As Date
        Dim DataScadenza As Date
        Dim I As Short, NrRate As Integer
        Dim NrGiorniPerRata As Short
        Dim ddd, ma As Short
        Dim nnn, mm, mese, aaa As Short
        Dim UltimaPagata As Integer


        ' Scadenza del pagamento Nuova Codice
        '*******************************************************
        '*** Apre la tabella con i controlli sulle rate
        Dim TabellaDecorrenza As String = "CondizioniPagamentoDecorrenza"
        ' The whole decorrenza table is opened once and narrowed later with Filter, so no second
        ' query is needed.
        rrcd3.Open(TabellaDecorrenza, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        ' apre la tabella Contatti

        Dim sqlContatti As String = "select * from Contatti where idcontatto = " & idFornitore
        rrcd4.Open(sqlContatti, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        rrcd4.MoveFirst()
        ' When the caller gives no payment condition, the one stored on the contact is used.
        If IsNt(IDPagamento) Then IDPagamento = rrcd4.Fields("IDPagamento").Value

        '*****************************************************
        '*** Verifica se esiste in patto pagamento, altrimenti lo prende per contanti
        '*****************************************************
        On Error Resume Next
        ' With a keyset cursor, RecordCount is reliable only after moving to the last record,
        ' which is why there is a MoveLast and a MoveFirst around each count.
        rrcd4.MoveLast()

        Dim RecordNr2 As Short

        RecordNr2 = rrcd4.RecordCount
        rrcd4.MoveFirst()
        On Error Resume Next
        rrcd3.MoveLast()

        Dim RecordNr3 As Short

        RecordNr3 = rrcd3.RecordCount
        rrcd3.MoveFirst()
        ' Retries until a payment condition exists. An unknown IDPagamento is replaced by
        ' condition 4 and the query is reopened.
        Do
            sqlPagamento = "select * from CondizioniPagamento where idpagamento = " & IDPagamento
            rrcd7.Open(sqlPagamento, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)

            If rrcd7.EOF Then
                IDPagamento = 4
                rrcd7.Close()
            Else
                Exit Do
            End If
        Loop
        rrcd7.MoveFirst()

        '******************************************************************************************
        '***Inizializzazioni per calcolo scadenze
        UltimaPagata = 0
        NrRate = 0
        'Lesegue prendendolo dalla condizione di pagamento
        N_Rate = rrcd7.Fields("NrRate").Value
        NrRate = N_Rate
        'eSEGUE IL CALCOLO PER LA DATA DEL PAGAMENTO 
        UltimaPagata = UltimaPagata + NumeroRibaEmesse(idtransazione)
        UltimaPagata = UltimaPagata - NumeroRateClientiIncassate(idtransazione)
        ' N_Rate is the count still to be written, and it is also the divisor for each
        ' installment's amount. Forcing it to at least 1 avoids a division by zero when every
        ' installment is already handled.
        N_Rate = N_Rate - UltimaPagata
        If N_Rate <= 0 Then N_Rate = 1
        ' Without a decorrenza, every Giorno and mese is zero, so no day snapping happens.
        If IsNt(rrcd7.Fields("IDDecorrenza").Value) = False Then
            rrcd3.Filter = "iddecorrenza = " & rrcd7.Fields("IDDecorrenza").Value
            rrcd3.MoveFirst()

            Giorno = rrcd3.Fields("GiornoScadenza").Value
            Giorno1 = rrcd3.Fields("GiornoScadenza1").Value
            Giorno2 = rrcd3.Fields("GiornoScadenza2").Value
            Giorno3 = rrcd3.Fields("GiornoScadenza3").Value
            If IsNt(rrcd3.Fields("mese1").Value) = False Then mese1 = rrcd3.Fields("mese1").Value Else mese1 = 0
            If IsNt(rrcd3.Fields("mese2").Value) = False Then mese2 = rrcd3.Fields("mese2").Value Else mese2 = 0
            If IsNt(rrcd3.Fields("mese3").Value) = False Then mese3 = rrcd3.Fields("mese3").Value Else mese3 = 0
        Else
            Giorno = 0 : Giorno1 = 0 : Giorno2 = 0 : Giorno3 = 0
            mese1 = 0 : mese2 = 0 : mese3 = 0
        End If
        ' Keeps only the date part of DataEmissione, so a time of day cannot shift the
        ' calculation.
        Giorno0 = DateSerial(Year(DataEmissione), Month(DataEmissione), Microsoft.VisualBasic.DateAndTime.Day(DataEmissione))
        If NrRate = 0 Then NrRate = 1
        ' Clamping UltimaPagata to NrRate - 1 makes the loop write at least the last installment,
        ' even when the count already handled exceeds the plan.
        If (UltimaPagata + 1) > NrRate Then UltimaPagata = NrRate - 1
        For I = (UltimaPagata + 1) To NrRate
            ' An error while computing a date jumps to Ecc, which closes the recordsets and ends
            ' the method without writing the remaining installments.
            On Error GoTo Ecc
            ddd = I
            Select Case I
                Case 1
                    NrGiorniPerRata = rrcd7.Fields("Scadenza1").Value
                Case 2
                    NrGiorniPerRata = rrcd7.Fields("Scadenza2").Value
                Case 3
                    NrGiorniPerRata = rrcd7.Fields("Scadenza3").Value
                Case 4
                    NrGiorniPerRata = rrcd7.Fields("Scadenza4").Value
                Case 5
                    NrGiorniPerRata = rrcd7.Fields("Scadenza5").Value
                Case 6
                    NrGiorniPerRata = rrcd7.Fields("Scadenza6").Value
                Case 7
                    NrGiorniPerRata = rrcd7.Fields("Scadenza7").Value
                Case 8
                    NrGiorniPerRata = rrcd7.Fields("Scadenza8").Value
                Case 9
                    NrGiorniPerRata = rrcd7.Fields("Scadenza9").Value
                Case 10
                    NrGiorniPerRata = rrcd7.Fields("Scadenza10").Value
                Case 11
                    NrGiorniPerRata = rrcd7.Fields("Scadenza11").Value
                Case 12
                    NrGiorniPerRata = rrcd7.Fields("Scadenza12").Value
                Case 13
                    NrGiorniPerRata = rrcd7.Fields("Oltre12").Value
            End Select
            ' Splits the day count into whole 30-day months (ma) and leftover days (nnn). For
            ' example, 45 days gives ma = 540 \ 360 = 1 and nnn = 15, while 60 days gives ma = 2
            ' and nnn = 0.
            If NrGiorniPerRata <> 0 Then
                ma = 12 * NrGiorniPerRata \ 360 'verifica se NrgiornipeRata >= 360 in questo caso ma <> 0 e la data della scadenza deve essere aumentata.
            End If

            nnn = NrGiorniPerRata - ma * 30
            'calcolo mese in partenza
            mm = Microsoft.VisualBasic.DateAndTime.Day(Giorno0)
            mese = Microsoft.VisualBasic.DateAndTime.Month(Giorno0)
            aaa = Microsoft.VisualBasic.DateAndTime.Year(Giorno0)
            ' si veda se l'incremento creer problemi, in quel caso procedere in Dim iniziali e non qui
            mm = mm + nnn
            mese = mese + ma
            ' Example: emission on 20 March plus 45 days gives mm = 35 and mese = 4. The carry
            ' makes this mm = 4 and mese = 5, so the date is 4 May.
            Select Case mm
                Case Is > 31
                    mm = mm - 31
                    mese = mese + 1
            End Select
            Select Case mese
                Case Is > 12
                    mese = mese - 12
                    aaa = aaa + 1
            End Select

            ' Verifica se giorno di scadenza presente in scadenzario 1=26
            If Giorno = 0 And Giorno1 = 0 And Giorno2 = 0 And Giorno3 = 0 Then
                'caso verifica la decorrenza
            Else
                'caso verifica le scadenze
                If Giorno <> 0 And Giorno1 <> 0 And Giorno2 <> 0 And Giorno3 <> 0 Then
                    ' Moves the day up to the first fixed day not earlier than it. With days 10,
                    ' 20, 25 and 30, day 12 becomes 20. A day past the last fixed day goes to the
                    ' first fixed day of the next month.
                    Select Case mm
                        Case Is <= Giorno
                            mm = Giorno
                        Case Giorno + 1 To Giorno1
                            mm = Giorno1
                        Case Giorno1 + 1 To Giorno2
                            mm = Giorno2
                        Case Giorno2 + 1 To Giorno3
                            mm = Giorno3
                        Case Else
                            mm = Giorno
                            mese = mese + 1
                            ' These three checks run in sequence. A next month equal to mese1,
                            ' then mese2, then mese3 each pushes one more month and sets day 10.
                            Select Case mese
                                Case Is = mese1
                                    mese = mese + 1
                                    mm = 10
                            End Select
                            Select Case mese
                                Case Is = mese2
                                    mese = mese + 1
                                    mm = 10
                            End Select
                            Select Case mese
                                Case Is = mese3
                                    mese = mese + 1
                                    mm = 10
                            End Select
                    End Select
                End If

                'caso con verifica primo e secondo giorno di scadenza
                If Giorno <> 0 And Giorno1 <> 0 And Giorno2 <> 0 And Giorno3 <> 0 Then GoTo esci
                ' Same snapping with three fixed days. For example, with 15, 20 and 30, day 16
                ' becomes 20 and day 31 becomes 15 of the next month.
                If Giorno <> 0 And Giorno1 <> 0 And Giorno2 <> 0 And Giorno3 = 0 Then
                    Select Case mm
                        Case Is <= Giorno
                            mm = Giorno
                        Case Giorno + 1 To Giorno1
                            mm = Giorno1
                        Case Giorno1 + 1 To Giorno2
                            mm = Giorno2
                        Case Else
                            mm = Giorno
                            mese = mese + 1
                            Select Case mese
                                Case Is = mese1
                                    mese = mese + 1
                                    mm = 10
                            End Select
                            Select Case mese
                                Case Is = mese2
                                    mese = mese + 1
                                    mm = 10
                            End Select
                            Select Case mese
                                Case Is = mese3
                                    mese = mese + 1
                                    mm = 10
                            End Select
                    End Select
                End If

                'caso con verifica primo giorno di scadenza
                If Giorno <> 0 And Giorno1 <> 0 And Giorno2 <> 0 And Giorno3 = 0 Then GoTo esci
                ' Same snapping with two fixed days. For example, with 15 and 30, day 4 becomes 15
                ' and day 20 becomes 30.
                If Giorno <> 0 And Giorno1 <> 0 And Giorno2 = 0 And Giorno3 = 0 Then
                    Select Case mm
                        Case Is <= Giorno
                            mm = Giorno
                        Case Giorno + 1 To Giorno1
                            mm = Giorno1
                        Case Else
                            mm = Giorno
                            mese = mese + 1
                            Select Case mese
                                Case Is = mese1
                                    mese = mese + 1
                                    mm = 10
                            End Select
                            Select Case mese
                                Case Is = mese2
                                    mese = mese + 1
                                    mm = 10
                            End Select
                            Select Case mese
                                Case Is = mese3
                                    mese = mese + 1
                                    mm = 10
                            End Select
                    End Select
                End If

                'caso con verifica primo giorno di scadenza
                If Giorno <> 0 And Giorno1 <> 0 And Giorno2 = 0 And Giorno3 = 0 Then GoTo esci
                ' With a single fixed day, every date lands on that day, either in the same month
                ' or in the next one.
                If Giorno <> 0 And Giorno1 = 0 And Giorno2 = 0 And Giorno3 = 0 Then
                    Select Case mm
                        Case Is <= Giorno
                            mm = Giorno
                        Case Else
                            mm = Giorno
                            mese = mese + 1
                            Select Case mese
                                Case Is = mese1
                                    mese = mese + 1
                                    mm = 10
                                Case Is = mese2
                                    mese = mese + 1
                                    mm = 10
                                Case Is = mese2
                                    mese = mese + 1
                                    mm = 10
                            End Select
                    End Select
                End If

                'caso con verifica primo giorno di scadenza
                If Giorno <> 0 And Giorno1 = 0 And Giorno2 = 0 And Giorno3 = 0 Then GoTo esci
            End If
esci:
            ' Applied to every path, including dates with no decorrenza. Only the first matching
            ' excluded month applies, and it moves the date one month ahead to day 10.
            Select Case mese
                Case Is = mese1
                    mese = mese + 1
                    mm = 10
                Case Is = mese2
                    mese = mese + 1
                    mm = 10
                Case Is = mese3
                    mese = mese + 1
                    mm = 10
            End Select
            ' Month 13 may come from the step above, so the year is carried again before the date
            ' is built.
            Select Case mese
                Case Is > 12
                    mese = mese - 12
                    aaa = aaa + 1
            End Select
            ' Errors in building the date are ignored, so the fallback check below decides the
            ' value.
            On Error Resume Next
            ' These are end-of-month rules. Day 29 or 30 in February becomes the last day of February.
            ' Day 30 in a 31-day month becomes the 31st. Day 31 always becomes the last day of the
            ' month, so February 31 gives February 28 or 29.
            Select Case mm
                Case Is < 29
                    DataScadenza = DateSerial(aaa, mese, mm)
                Case Is = 29
                    Select Case mese
                        Case Is = 2
                            ' DateSerial with day 0 of the following month gives the last day of
                            ' the month, so 29 February in a non-leap year becomes 28 February.
                            DataScadenza = DateSerial(aaa, mese + 1, 0)
                        Case Else
                            DataScadenza = DateSerial(aaa, mese, mm)
                    End Select
                Case Is = 30
                    Select Case mese
                        Case Is = 1, 2, 3, 5, 7, 8, 10, 12
                            DataScadenza = DateSerial(aaa, mese + 1, 0)
                        Case Else
                            DataScadenza = DateSerial(aaa, mese, mm)
                    End Select
                Case Is = 31
                    DataScadenza = DateSerial(aaa, mese + 1, 0)
            End Select
            On Error Resume Next
            ' The fallback builds the date directly from aaa, mese and mm, and DateSerial rolls
            ' any day past the month's end into the next month.
            If IsNt(DataScadenza) Then
                DataScadenza = DateSerial(aaa, mese, mm)
            End If
            '*** fine calcolo scadenza ******************************************


            NomeTabella = "clientiincassi"

            ' When the caller gives no debt id, it is read from the current row of rcTemp, which
            ' must be positioned on the document and also supplies NumeroFattura below.
            If IsNt(idDebito) Then idDebito = rcTemp.Fields("idDebito").Value

            '*********************************************
            'Aggiorna tabella --> per ogni rata scrive un record (a condizione che importo??= 0)
            '*********************************************
            sqlS = "select * from " & NomeTabella
            ' The filter on idDebito and RataNr only opens an updatable recordset. AddNew then
            ' appends a row without looking at any row the query returned.
            sqlS = sqlS & " where iddebito =  " & idDebito & " and RataNr = " & I
            On Error GoTo Ecc1
            rrcd1.Open(sqlS, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            rrcd1.AddNew()


            'memorizza la data pagamento per tutte le rate
            rrcd1.Fields("DataPagamento").Value = DateSerial(Year(DataScadenza), Month(DataScadenza), Microsoft.VisualBasic.DateAndTime.Day(DataScadenza))
            rrcd1.Fields("iddata").Value = DataEmissione
            rrcd1.Fields("idDebito").Value = idDebito
            rrcd1.Fields("idFornitore").Value = idFornitore

            ' NrRate stores the remaining count N_Rate, not the plan's total, and RataNr stores
            ' the plan's installment number.
            rrcd1.Fields("NrRate").Value = N_Rate
            rrcd1.Fields("RataNr").Value = ddd
            rrcd1.Fields("Note").Value = "Scadenza " & rcTemp.Fields("NumeroFattura").Value
            rrcd1.Fields("IDPagamento").Value = IDPagamento
            If Riba(Id_Pagamento) Then
                rrcd1.Fields("Riba").Value = 1
            End If

            ' Sales-type registers (V, VR, RV) get the riba handling below. Other registers get
            ' only the amount split.
            If TipoRegIva = "V" Or TipoRegIva = "VR" Or TipoRegIva = "RV" Then
                ' Caso ditta fatturazione
                rrcd1.Fields("ImportoPagamento").Value = ImportoDebito \ N_Rate
                ' The last installment takes what the others leave over, including cents. For
                ' example, 100.40 over 3 installments gives 33 and 33, then 100.40 - 33 * 2 =
                ' 34.40.
                If ddd = NrRate Then
                    rrcd1.Fields("ImportoPagamento").Value = ImportoDebito - (ImportoDebito \ (NrRate - UltimaPagata)) * (NrRate - UltimaPagata - 1)
                End If
                ' Caso stato dell'importo
                If LCase(NomeTabella) = "clientiincassi" Then
                    'Caso il pagamento ?attivo con riba
                    If Riba(IDPagamento) Then
                        rrcd1.Fields("Riba").Value = True
                        'controllo se l'inserimento ?di un progetto definitivo o no


                        ControllaRibaDef(rrcd1)
                        ' When Controllo is not True after ControllaRibaDef, the riba installment
                        ' is recorded as paid at once, with its full amount on its due date.
                        If Controllo <> True Then
                            rrcd1.Fields("ImportoPagato").Value = rrcd1.Fields("ImportoPagamento").Value
                            rrcd1.Fields("DataPagato").Value = rrcd1.Fields("DataPagamento").Value
                        End If
                    End If
                End If
            Else

                ' caso studio professionale
                rrcd1.Fields("ImportoPagamento").Value = ImportoDebito \ N_Rate
                If ddd = NrRate Then
                    rrcd1.Fields("ImportoPagamento").Value = ImportoDebito - (ImportoDebito \ (NrRate - UltimaPagata)) * (NrRate - UltimaPagata - 1)
                End If
            End If
            ' The row's id is copied into ApriSql.Stringa before Update, so it must be readable on
            ' the new record at this point.
            ApriSql.Stringa = rrcd1.Fields("id").Value
            ' Esegue l'aggiornamento
            rrcd1.Update()
            rrcd1.Close()
        Next
        ' Requery refreshes the condition, decorrenza and contact recordsets before Ecc closes
        ' them, and it runs only when the loop ends normally.
        rrcd7.Requery()
        rrcd3.Requery()
        rrcd4.Requery()
' Reached after a normal finish or from an error in the date calculation, and in both cases the
' shared recordsets are closed.
Ecc:
        Close_rrcd()
        Exit Sub
' A database error while writing an installment shows its description, then continues with the
' next statement, so later fields and installments are still attempted.
Ecc1:
        MsgBox(Err.Description)
        Resume Next
        Close_rrcd()

    End Sub

End Module
