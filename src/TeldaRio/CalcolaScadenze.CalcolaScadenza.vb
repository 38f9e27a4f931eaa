' Builds the payment schedule of a supplier debt: for each instalment from the first unpaid one,
' it works out a due date from the payment terms and writes that date and a share of the amount
' into the table named by NomeTabellaPagamento. The terms come from CondizioniPagamento through
' rrcd7. An optional CondizioniPagamentoDecorrenza row loads the module-level Giorno, Giorno1-3
' and mese1-3 values, which snap the day and skip months. The sub relies on shared state it does
' not open itself: an open cn, rrcd7 closed on entry, rcTemp positioned on the purchase
' transaction, and rrcdScadenza when no debt id is passed. Existing instalment rows are found by
' debt and instalment number, so a repeat call overwrites them instead of duplicating them.
Imports ADODB
Partial Module CalcolaScadenze
    ''' <summary>
    ''' Arguments are ByRef and the caller sees their changes: IDPagamento may be filled from the
    ''' supplier, and idDebito may be taken from rrcdScadenza.
    ''' </summary>
    Public Sub Calcola_scadenza(ByRef idFornitore As Object, ByRef ImportoDebito As Object, ByRef idDebito As Object, ByRef DataEmissione As Object, ByRef IDPagamento As Object)
        ' Until the loop starts, errors are skipped silently. If a query fails, the values read
        ' from it keep their defaults; for example, NrRate stays 0 and is then raised to 1.
        On Error Resume Next
        Dim ImportoDebitoSpecifico As Decimal
        Dim sqlR As String
        Dim Rate As Integer
        Dim NrRate As Short
        Dim y As Short
        Dim rcArrotondamenti As ADODB.Recordset
        Dim RateScadenza As Integer
        Dim RateFatturaPagate As Integer
        Dim MyScadenza As Short
        Dim AnniExtra As Short
        Dim MyDueDate As Date
        Dim dt As Date
        Dim NumeroScadenze As Short
        Dim GGScadenza As Short
        Dim MMScadenza As Short
        Dim AAScadenza As Short
        Dim MeseScadenzaNew As Short
        Dim sqlT As String


        ' With no amount there is nothing to schedule, so the sub leaves before touching any
        ' table. ImportoDebitoSpecifico holds the part of the debt not yet given to an instalment
        ' written in this call.
        If IsNt(ImportoDebito) Then Exit Sub
        ImportoDebitoSpecifico = CDec(ImportoDebito)
        rcArrotondamenti = New ADODB.Recordset
        ' The supplier's default terms fill the ByRef IDPagamento, so the caller gets them back
        ' and they are stored on every instalment row.
        If IsNt(IDPagamento) Then
            '============TROVO IL TIPO DI PAGAMENTO DELLA FAT ACQ
            sqlT = "select * from Contatti where idcontatto = " & CLng(idFornitore)
            ' rcArrotondamenti is reused for the decorrenza lookup, so it must be closed here
            ' before it is opened again.
            rcArrotondamenti.Open(sqlT, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            IDPagamento = rcArrotondamenti.Fields("IDPagamento").Value
            rcArrotondamenti.Close()
        End If
        'Trovo la tipologia di sottoconto per il debito fornitore
        sqlR = "select * from CondizioniPagamento where idpagamento = " & CLng(IDPagamento)
        rrcd7.Open(sqlR, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
        'Condizione si modifica 14/12/2011
        If rrcd7.EOF() Then
            rrcd7.Close()
            sqlR = "select * from CondizioniPagamento order by idpagamento"
            rrcd7.Open(sqlR, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
            'Passaggio vecchio cliente
        Else
            'Passaggio standard
        End If
        RateFatturaPagate = 0
        RateScadenza = 0
        ' RateScadenza keeps the configured count and drives both the loop and the split of the
        ' amount. NrRate only serves as the value of the NrRate column when the table has no rows
        ' for this debt yet.
        NrRate = rrcd7.Fields("NrRate").Value
        RateScadenza = NrRate
        ' The count from NumeroRateFornitoriPagate sets where the loop starts, so instalments up
        ' to that number are not rewritten.
        RateFatturaPagate = NumeroRateFornitoriPagate(idDebito)
        If NrRate <= 0 Then NrRate = 1
        '==================GESTIONE DECORRENZA
        If Not IsNt(rrcd7.Fields("IDDecorrenza").Value) Then
            sqlR = "select * from CondizioniPagamentoDecorrenza where iddecorrenza = " & CLng(rrcd7.Fields("IDDecorrenza").Value)
            rcArrotondamenti.Open(sqlR, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
            If Not rcArrotondamenti.EOF Then
                Giorno = rcArrotondamenti.Fields("GiornoScadenza").Value
                Giorno1 = rcArrotondamenti.Fields("GiornoScadenza1").Value
                Giorno2 = rcArrotondamenti.Fields("GiornoScadenza2").Value
                Giorno3 = rcArrotondamenti.Fields("GiornoScadenza3").Value
                If Not IsNt(rcArrotondamenti.Fields("mese1").Value) Then
                    mese1 = rcArrotondamenti.Fields("mese1").Value
                Else
                    mese1 = 0
                End If

                If Not IsNt(rcArrotondamenti.Fields("mese2").Value) Then
                    mese2 = rcArrotondamenti.Fields("mese2").Value
                Else
                    mese2 = 0
                End If
                If Not IsNt(rcArrotondamenti.Fields("mese3").Value) Then
                    mese3 = rcArrotondamenti.Fields("mese3").Value
                Else
                    mese3 = 0
                End If
            Else
                mese1 = 0
                mese2 = 0
                mese3 = 0
                Giorno = 0
                Giorno1 = 0
                Giorno2 = 0
                Giorno3 = 0
            End If
            rcArrotondamenti.Close()
        Else
            mese1 = 0 : mese2 = 0 : mese3 = 0
            Giorno = 0 : Giorno1 = 0 : Giorno2 = 0 : Giorno3 = 0
        End If
        ' dt drops any time part of DataEmissione, so every due date is a plain date.
        dt = DateSerial(Year(DataEmissione), Month(DataEmissione), DateAndTime.Day(DataEmissione))

        If RateScadenza = 0 Then RateScadenza = 1
        ' If every instalment is counted as paid, the start is pulled back to the last one, so the
        ' loop still runs for it.
        If RateFatturaPagate + 1 > RateScadenza Then RateFatturaPagate = RateScadenza - 1
        For y = RateFatturaPagate + 1 To RateScadenza
            Dim sqlStringaScritture As String

            ' Inside the loop, any error before the due date is built jumps to errore1, which
            ' closes rrcd7 and ends the sub, so the remaining instalments are not written.
            On Error GoTo errore1

            '================CALCOLO DATA SCADENZA
            MeseScadenzaNew = y
            ' Instalment y reads its day offset from Scadenza1 to Scadenza12, or from Oltre12 for
            ' the 13th. For y above 13 no case matches and MyScadenza keeps the previous value.
            Select Case y
                Case 1
                    MyScadenza = rrcd7.Fields("Scadenza1").Value
                Case 2
                    MyScadenza = rrcd7.Fields("Scadenza2").Value
                Case 3
                    MyScadenza = rrcd7.Fields("Scadenza3").Value
                Case 4
                    MyScadenza = rrcd7.Fields("Scadenza4").Value
                Case 5
                    MyScadenza = rrcd7.Fields("Scadenza5").Value
                Case 6
                    MyScadenza = rrcd7.Fields("Scadenza6").Value
                Case 7
                    MyScadenza = rrcd7.Fields("Scadenza7").Value
                Case 8
                    MyScadenza = rrcd7.Fields("Scadenza8").Value
                Case 9
                    MyScadenza = rrcd7.Fields("Scadenza9").Value
                Case 10
                    MyScadenza = rrcd7.Fields("Scadenza10").Value
                Case 11
                    MyScadenza = rrcd7.Fields("Scadenza11").Value
                Case 12
                    MyScadenza = rrcd7.Fields("Scadenza12").Value
                Case 13
                    MyScadenza = rrcd7.Fields("Oltre12").Value
            End Select
            If MyScadenza <> 0 Then
                ' By precedence this is (12*MyScadenza)\360, which splits the offset into whole
                ' 30-day months and leftover days. For example, 45 gives AnniExtra 1 and
                ' NumeroScadenze 15, and 60 gives 2 and 0.
                AnniExtra = CShort(12 * MyScadenza \ 360)
            End If
            NumeroScadenze = CShort(MyScadenza - AnniExtra * 30)
            GGScadenza = DateAndTime.Day(dt)
            MMScadenza = Month(dt)
            AAScadenza = Year(dt)
            GGScadenza = GGScadenza + NumeroScadenze
            MMScadenza = MMScadenza + AnniExtra


            ' For a non-negative offset, the leftover days are below 30, so the day is at most 60
            ' and one subtraction of 31 is enough. For example, 20 March plus 45 gives day 35,
            ' which becomes 4, and month 3+1+1 = 5, so the date is 4 May.
            Select Case GGScadenza
                Case Is > 31
                    GGScadenza = GGScadenza - 31
                    MMScadenza = MMScadenza + 1
            End Select
            Select Case MMScadenza
                Case Is > 12
                    MMScadenza = MMScadenza - 12
                    AAScadenza = AAScadenza + 1
            End Select

            ' Snapping picks a branch by which days are set, counting from Giorno onward. A
            ' pattern with a gap, such as Giorno 0 with Giorno1 set, matches no branch and leaves
            ' the day as computed.
            If Giorno = 0 And Giorno1 = 0 And Giorno2 = 0 And Giorno3 = 0 Then
                '==============AZIONE LO STESSO PER TUTTI I MESI
            Else
                ' When the date rolls into the next month and that month is mese1, mese2 or mese3,
                ' it moves one more month and the day becomes 10. The three checks run in
                ' sequence, so with mese1 8 and mese2 9, a roll into August ends on 10 October.
                If Giorno <> 0 And Giorno1 <> 0 And Giorno2 <> 0 And Giorno3 <> 0 Then
                    Select Case GGScadenza
                        Case Is <= CShort(Giorno)
                            GGScadenza = CShort(Giorno)
                        Case CShort(Giorno + 1) To CShort(Giorno1)
                            GGScadenza = CShort(Giorno1)

                        Case CShort(Giorno1 + 1) To CShort(Giorno2)
                            GGScadenza = CShort(Giorno2)
                        Case CShort(Giorno2 + 1) To CShort(Giorno3)
                            GGScadenza = CShort(Giorno3)
                        Case Else
                            GGScadenza = CShort(Giorno)
                            MMScadenza = MMScadenza + 1
                            Select Case MMScadenza
                                Case CShort(mese1)
                                    MMScadenza = MMScadenza + 1
                                    GGScadenza = 10
                            End Select
                            Select Case MMScadenza
                                Case CShort(mese2)
                                    MMScadenza = MMScadenza + 1
                                    GGScadenza = 10
                            End Select
                            Select Case MMScadenza
                                Case CShort(mese3)
                                    MMScadenza = MMScadenza + 1
                                    GGScadenza = 10
                            End Select
                    End Select


                End If
                ' The day moves up to the first configured day at or after it, or past the last
                ' one to Giorno of the next month. With days 10, 20 and 30, day 4 becomes 10, day
                ' 25 becomes 30, and day 31 becomes the 10th of the following month.
                If Giorno <> 0 And Giorno1 <> 0 And Giorno2 <> 0 And Giorno3 = 0 Then
                    Select Case GGScadenza
                        Case Is <= CShort(Giorno)
                            GGScadenza = CShort(Giorno)
                        Case CShort(Giorno + 1) To CShort(Giorno1)
                            GGScadenza = CShort(Giorno1)

                        Case CShort(Giorno1 + 1) To CShort(Giorno2)
                            GGScadenza = CShort(Giorno2)
                        Case Else
                            GGScadenza = CShort(Giorno)
                            MMScadenza = MMScadenza + 1
                            Select Case MMScadenza
                                Case CShort(mese1)
                                    MMScadenza = MMScadenza + 1
                                    GGScadenza = 10
                            End Select
                            Select Case MMScadenza
                                Case CShort(mese2)
                                    MMScadenza = MMScadenza + 1
                                    GGScadenza = 10
                            End Select
                            Select Case MMScadenza
                                Case CShort(mese3)
                                    MMScadenza = MMScadenza + 1
                                    GGScadenza = 10
                            End Select


                    End Select


                End If
                If Giorno <> 0 And Giorno1 <> 0 And Giorno2 = 0 And Giorno3 = 0 Then
                    Select Case GGScadenza
                        Case Is <= CShort(Giorno)
                            GGScadenza = CShort(Giorno)
                        Case CShort(Giorno + 1) To CShort(Giorno1)
                            GGScadenza = CShort(Giorno1)
                        Case Else
                            GGScadenza = CShort(Giorno)
                            MMScadenza = MMScadenza + 1
                            Select Case MMScadenza
                                Case CShort(mese1)
                                    MMScadenza = MMScadenza + 1
                                    GGScadenza = 10
                            End Select
                            Select Case MMScadenza
                                Case CShort(mese2)
                                    MMScadenza = MMScadenza + 1
                                    GGScadenza = 10
                            End Select
                            Select Case MMScadenza
                                Case CShort(mese3)
                                    MMScadenza = MMScadenza + 1
                                    GGScadenza = 10
                            End Select

                    End Select


                End If
                ' Here a single Select tests the excluded months, so only the first match moves
                ' the date, unlike the sequential checks in the branches above.
                If Giorno <> 0 And Giorno1 = 0 And Giorno2 = 0 And Giorno3 = 0 Then
                    Select Case GGScadenza
                        Case Is <= CShort(Giorno)
                            GGScadenza = CShort(Giorno)
                        Case Else
                            GGScadenza = CShort(Giorno)
                            MMScadenza = MMScadenza + 1
                            Select Case MMScadenza
                                Case CShort(mese1)
                                    MMScadenza = MMScadenza + 1
                                    GGScadenza = 10
                                Case CShort(mese2)
                                    MMScadenza = MMScadenza + 1
                                    GGScadenza = 10
                                Case CShort(mese2)
                                    MMScadenza = MMScadenza + 1
                                    GGScadenza = 10
                            End Select
                    End Select

                End If
            End If

            ' Every date, snapped or not, goes through the excluded months once more: a month
            ' equal to mese1, mese2 or mese3 moves one month later with day 10, and only the first
            ' match applies.
            Select Case MMScadenza
                Case CShort(mese1)
                    MMScadenza = MMScadenza + 1
                    GGScadenza = 10
                Case CShort(mese2)
                    MMScadenza = MMScadenza + 1
                    GGScadenza = 10
                Case CShort(mese3)
                    MMScadenza = MMScadenza + 1
                    GGScadenza = 10
            End Select
            ' This second wrap catches months added by rolling and skipping; for example, 12 plus
            ' 1 becomes January of the next year.
            Select Case MMScadenza
                Case Is > 12
                    MMScadenza = MMScadenza - 12
                    AAScadenza = AAScadenza + 1
            End Select
            ' DateSerial with day 0 gives the last day of the previous month, so this clamps late
            ' days to the real month length. Day 29 in February gives 28 or 29 by leap year, and
            ' day 31 in April gives 30. Day 30 in a month listed below becomes that month's last
            ' day, so 30 January turns into 31 January.
            Select Case GGScadenza
                Case Is < 29
                    MyDueDate = DateSerial(AAScadenza, MMScadenza, GGScadenza)
                Case 29
                    '=========CONTROLLO FEBBRAIO
                    Select Case MMScadenza
                        Case 2
                            MyDueDate = DateSerial(AAScadenza, MMScadenza + 1, 0)
                        Case Else
                            MyDueDate = DateSerial(AAScadenza, MMScadenza, GGScadenza)
                    End Select
                Case 30
                    '========CONTROLLO ESPRESSIONI MESE CON 30gg
                    Select Case MMScadenza
                        Case 1, 2, 3, 5, 7, 8, 10, 12
                            MyDueDate = DateSerial(AAScadenza, MMScadenza + 1, 0)
                        Case Else
                            MyDueDate = DateSerial(AAScadenza, MMScadenza, GGScadenza)
                    End Select
                Case 31
                    MyDueDate = DateSerial(AAScadenza, MMScadenza + 1, 0)
            End Select


            ' From here errors are skipped until errore4 is set, so a failed max query leaves Rate
            ' and NrRate with their earlier values.
            On Error Resume Next
            If IsNt(MyDueDate) Then
                MyDueDate = DateSerial(AAScadenza, MMScadenza, GGScadenza)
            End If
            sqlStringaScritture = NomeTabellaPagamento
            ' Without a debt id, the one on rrcdScadenza's current row is used and, being ByRef,
            ' returned to the caller.
            If IsNt(idDebito) Then
                idDebito = rrcdScadenza.Fields("idDebito").Value
            End If

            Dim rScadenzaResidua As Recordset

            rScadenzaResidua = New ADODB.Recordset
            ' The maximum over existing rows feeds NrRate; for example, stored RataNr values 1 and
            ' 2 make NrRate 3. With no rows, the aggregate returns one null row, so NrRate keeps
            ' the value from the payment terms.
            sqlS = "select max(RataNr) as rataNr, max(RataNr) as NrRate from " & sqlStringaScritture
            sqlS = sqlS & " where iddebito =  " & CLng(idDebito)
            rScadenzaResidua.Open(sqlS, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
            If Not rScadenzaResidua.EOF Then
                If Not IsNt(rScadenzaResidua.Fields("RataNr").Value) Then
                    Rate = rScadenzaResidua.Fields("RataNr").Value + 1
                    NrRate = rScadenzaResidua.Fields("NrRate").Value + 1
                End If
            Else
                Rate = 1
                NrRate = Rate
            End If
            On Error GoTo errore4
            rScadenzaResidua.Close()
            If IsNt(Rate) Then Rate = 1
            sqlS = "select * from " & sqlStringaScritture
            ' The row is looked up by debt and instalment number y. A missing one is added and an
            ' existing one is overwritten, so repeat runs update rows instead of adding more.
            sqlS = sqlS & " where iddebito =  " & CLng(idDebito) & " and RataNr = " & MeseScadenzaNew
            On Error GoTo errore4
            rScadenzaResidua.Open(sqlS, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If rScadenzaResidua.EOF Then
                rScadenzaResidua.AddNew()
            End If
            rScadenzaResidua.Fields("DataPagamento").Value = DateSerial(Year(MyDueDate), Month(MyDueDate), DateAndTime.Day(MyDueDate))
            rScadenzaResidua.Fields("iddata").Value = DataEmissione
            rScadenzaResidua.Fields("idDebito").Value = idDebito
            rScadenzaResidua.Fields("idFornitore").Value = idFornitore
            rScadenzaResidua.Fields("NrRate").Value = NrRate
            rScadenzaResidua.Fields("RataNr").Value = MeseScadenzaNew
            ' rcTemp must sit on the transaction's row. The note quotes the purchase invoice
            ' number, or the transaction number when that is null.
            rScadenzaResidua.Fields("idtransazione").Value = rcTemp.Fields("idtransazione").Value
            If Not IsNt(rcTemp.Fields("NumerofatturaAcquisto").Value) Then
                rScadenzaResidua.Fields("Note").Value = "Scadenza " & rcTemp.Fields("NumerofatturaAcquisto").Value
            Else
                rScadenzaResidua.Fields("Note").Value = "Scadenza " & rcTemp.Fields("numerotransazione").Value
            End If
            rScadenzaResidua.Fields("IDPagamento").Value = IDPagamento
            ' The \ operator divides as whole numbers. For example, 100 over 3 instalments gives
            ' 33 each, ImportoDebitoSpecifico drops to 67, 34 and then 1, and the last instalment
            ' becomes 33+1 = 34, for a total of 100. Only instalments written in this call are
            ' subtracted, so the last one takes whatever is left of the full amount.
            rScadenzaResidua.Fields("ImportoPagamento").Value = Math.Round(ImportoDebito \ RateScadenza, 2)
            ImportoDebitoSpecifico = ImportoDebitoSpecifico - rScadenzaResidua.Fields("ImportoPagamento").Value
            If MeseScadenzaNew = RateScadenza Then
                rScadenzaResidua.Fields("ImportoPagamento").Value = rScadenzaResidua.Fields("ImportoPagamento").Value + ImportoDebitoSpecifico
            End If
            ' The id is read again after Update, once the row has been written, so ApriSql.Stringa
            ' ends with the saved row's id.
            ApriSql.Stringa = rScadenzaResidua.Fields("id").Value
            rScadenzaResidua.Update()
            ApriSql.Stringa = rScadenzaResidua.Fields("id").Value
            rScadenzaResidua.Close()
        Next y
' Normal completion of the loop also falls through to this label, so rrcd7 is closed on both the
' error path and the normal path before the sub leaves.
errore1:
        rrcd7.Close()
        Exit Sub
errore4:
        ' errore4 shows the error and resumes at the statement after the failing one, so a failed
        ' field write or Update does not stop the remaining instalments.
        MsgBox(Err.Description)
        Resume Next

    End Sub
End Module
