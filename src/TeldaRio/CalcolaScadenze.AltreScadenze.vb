' Builds the installment schedule for each record of the AltriDebiti table and writes one row per
' installment into AltridebitiPagamenti. Each debt's payment terms in CondizioniPagamento give the
' installment count and the day offset of each installment. An optional
' CondizioniPagamentoDecorrenza row adds fixed due days and up to three months to skip. Each due
' date is the issue date moved by the offset, pushed past excluded months and then snapped up to
' the next allowed due day. The amount is split evenly with the remainder on the last installment,
' and any error is rethrown only after the cleanup block has run.
Imports System.Data.OleDb
Imports ADODB
Partial Module CalcolaScadenze
    ' indica l'importo di debito totale

    Public Sub Calcola_AltreScadenze_Da_File()
        Dim i As Short
        Dim rc As Integer
        Dim x, i1, X1 As Integer
        Dim DataNuova As Date
        Dim GiornoN, MeseN, AnnoN As Short
        Dim contaImporto As Double
        Dim importosingolo As Double
        Dim NumeroRateTotali As Short
        Dim ContaRate As Short

        Dim MeseConteggio As Integer

        Dim G1, g2, g3 As Short
        Dim aux As Short
        Dim occorrenze As Short
        Dim mese1, mese2, mese3 As Short
        Dim dataScadenza As Date
        Dim numeroElementi, RNR As Short
        Dim ConnLocal As Connection = New Connection
        Dim sSql As String
        Dim d, d2, d3 As Short
        Dim errCalcolo As Exception = Nothing

        ' Any failure from here on jumps to Errore, which stores the exception and runs the
        ' cleanup before rethrowing it.
        On Error GoTo Errore
        ConnLocal.Open(ConnServer & "database=" & Nome_Db)
        sSql = "AltriDebiti"
        rrcd0.Open(sSql, ConnLocal, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        Dim connpagDecorrenza As String = "CondizioniPagamentoDecorrenza"
        rrcd3.Open(connpagDecorrenza, ConnLocal, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        Dim connPagamento As String = "select * from CondizioniPagamento "
        rrcd2.Open(connPagamento, ConnLocal, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        sSql = "AltridebitiPagamenti"
        rrcd1.Open(sSql, ConnLocal, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        ' Moving to the last record before reading RecordCount and then back to the first leaves
        ' the debts cursor at the start for the main loop.
        If rrcd0.EOF = False Then
            rrcd0.MoveLast()
            d3 = rrcd0.RecordCount()
            rrcd0.MoveFirst()
        End If

        If rrcd2.EOF = False Then
            rrcd2.MoveLast()
            d = rrcd2.RecordCount()
            rrcd2.MoveFirst()
        End If
        If rrcd3.EOF = False Then
            rrcd3.MoveLast()
            d2 = rrcd3.RecordCount()
            rrcd3.MoveFirst()
        End If
        Do While rrcd0.EOF = False

            ' A null payment id falls back to terms 4.
            IDPagamento = rrcd0.Fields("IDPagamento").Value
            If IsNothing.IsNt(IDPagamento) = True Then
                IDPagamento = 4
            Else

            End If
Lb:
            ' When no terms row matches the id, the id is replaced by 4 and the filter is tried
            ' again.
            rrcd2.Filter = "idpagamento = " & IDPagamento
            If rrcd2.EOF Then
                IDPagamento = 4
                GoTo Lb
            End If
            rrcd2.MoveFirst()

            ' A zero or negative count is raised to 1, so every debt gets at least one
            ' installment.
            NumeroRateTotali = rrcd2.Fields("NrRate").Value

            If NumeroRateTotali <= 0 Then
                NumeroRateTotali = 1
            End If

            ' When the terms have no IDDecorrenza, no due days and no excluded months apply.
            If IsNothing.IsNt(rrcd2.Fields("IDDecorrenza").Value) = False Then
                ' Only the first decorrenza row matching the id is read.
                rrcd3.Filter = "iddecorrenza = " & rrcd2.Fields("IDDecorrenza").Value
                rrcd3.MoveFirst()
                Giorno = rrcd3.Fields("GiornoScadenza").Value
                G1 = rrcd3.Fields("GiornoScadenza1").Value
                g2 = rrcd3.Fields("GiornoScadenza2").Value
                g3 = rrcd3.Fields("GiornoScadenza3").Value

                ' A null excluded month becomes 0, and 0 never matches a month number below, so it
                ' means no exclusion.
                If IsNothing.IsNt(rrcd3.Fields("mese1").Value) = False Then
                    mese1 = rrcd3.Fields("mese1").Value
                Else
                    mese1 = 0
                End If

                If IsNothing.IsNt(rrcd3.Fields("mese2").Value) = False Then
                    mese2 = rrcd3.Fields("mese2").Value
                Else
                    mese2 = 0
                End If

                If IsNothing.IsNt(rrcd3.Fields("mese3").Value) = False Then
                    mese3 = rrcd3.Fields("mese3").Value
                Else
                    mese3 = 0
                End If

            Else
                Giorno = 0
                G1 = 0
                g2 = 0
                g3 = 0
                mese1 = 0
                mese2 = 0
                mese3 = 0
            End If
            ' Rebuilding the issue date from year, month and day drops any time part.
            dataScadenza = DateSerial(Year(rrcd0.Fields("DataEmissione").Value), Month(rrcd0.Fields("DataEmissione").Value), Microsoft.VisualBasic.Day(rrcd0.Fields("DataEmissione").Value))


            ' Requery reloads the installment rows so rows written for earlier debts are seen by
            ' the filters.
            rrcd1.Requery()
            rrcd1.Filter = "iddebito = " & rrcd0.Fields("idDebito").Value

            ' dataScadenza is never changed inside this loop, so each installment's offset is
            ' measured from the issue date, not from the previous installment.
            For ContaRate = 1 To NumeroRateTotali
                Dim RateNr As Short = ContaRate

                ' Installments 1 to 12 read Scadenza1 to Scadenza12; installment 13 reads Oltre12.
                Select Case ContaRate
                    Case 1
                        aux = rrcd2.Fields("Scadenza1").Value
                    Case 2
                        aux = rrcd2.Fields("Scadenza2").Value
                    Case 3
                        aux = rrcd2.Fields("Scadenza3").Value
                    Case 4
                        aux = rrcd2.Fields("Scadenza4").Value
                    Case 5
                        aux = rrcd2.Fields("Scadenza5").Value
                    Case 6
                        aux = rrcd2.Fields("Scadenza6").Value
                    Case 7
                        aux = rrcd2.Fields("Scadenza7").Value
                    Case 8
                        aux = rrcd2.Fields("Scadenza8").Value
                    Case 9
                        aux = rrcd2.Fields("Scadenza9").Value
                    Case 10
                        aux = rrcd2.Fields("Scadenza10").Value
                    Case 11
                        aux = rrcd2.Fields("Scadenza11").Value
                    Case 12
                        aux = rrcd2.Fields("Scadenza12").Value
                    Case 13
                        aux = rrcd2.Fields("Oltre12").Value
                End Select

                If aux <> 0 Then

                    ' The offset in days is split into whole 30-day months by integer division: 90
                    ' days gives 1080 \ 360 = 3 months, and 0 days gives no months.
                    occorrenze = 12 * aux \ 360
                Else
                    occorrenze = 0
                End If

                numeroElementi = aux - (occorrenze * 30)
                GiornoN = Microsoft.VisualBasic.Day(dataScadenza)
                MeseN = Microsoft.VisualBasic.Month(dataScadenza)
                AnnoN = Microsoft.VisualBasic.Year(dataScadenza)
                ' For example, a 45-day offset gives 1 month and 15 days, so an issue on day 10 of
                ' month 3 becomes day 25 of month 4.
                GiornoN = GiornoN + numeroElementi
                MeseN = MeseN + occorrenze
                ' Any day past 31 rolls into the next month by subtracting the length of its month;
                ' days 29 to 31 are set to the month's end at element. For example, day 20 plus 15
                ' in February becomes day 7 of March.
                Select Case GiornoN
                    Case Is > 31
                        ' DateSerial with day 0 yields the last day of the month before, so this
                        ' subtracts the length of month MeseN, and month 13 is read as the next
                        ' year's January.
                        GiornoN = GiornoN - Microsoft.VisualBasic.Day(DateSerial(AnnoN, MeseN + 1, 0))
                        MeseN = MeseN + 1
                End Select

                ' Folds a month past December into the next year before the excluded-month checks.
                Select Case MeseN
                    Case Is > 12
                        MeseN = MeseN - 12
                        AnnoN = AnnoN + 1
                End Select

                Select Case MeseN
                    Case mese1
                        MeseN = MeseN + 1
                End Select

                ' The Mod form maps a month pushed to 13 by the previous check back to 1: with
                ' MeseN 12 and mese1 12, MeseN becomes 13 and is compared with mese2 as 1.
                Select Case (MeseN - 1) Mod 12 + 1
                    Case mese2
                        MeseN = MeseN + 1
                End Select

                Select Case (MeseN - 1) Mod 12 + 1
                    Case mese3
                        MeseN = MeseN + 1
                End Select


                ' With no due days the computed day stays as is; any mix of zero and non-zero days
                ' other than the four handled below also leaves it unchanged.
                If Giorno = 0 And G1 = 0 And g2 = 0 And g3 = 0 Then

                Else

                    ' The ranges assume the due days are ascending: with days 10, 15, 20 and 25,
                    ' day 12 becomes 15 and day 26 becomes day 10 of the next month.
                    If Giorno <> 0 And G1 <> 0 And g2 <> 0 And g3 <> 0 Then
                        Select Case GiornoN
                            Case Is <= Giorno
                                GiornoN = Giorno
                            Case Giorno + 1 To G1
                                GiornoN = G1
                            Case G1 + 1 To g2
                                GiornoN = g2
                            Case g2 + 1 To g3
                                GiornoN = g3
                            ' Past the last due day, the installment moves to the first due day of
                            ' the next month and that month is checked again against the excluded
                            ' months.
                            Case Else
                                GiornoN = Giorno
                                MeseN = MeseN + 1
                                Select Case MeseN
                                    Case mese1
                                        MeseN = MeseN + 1
                                End Select

                                Select Case MeseN
                                    Case mese2
                                        MeseN = MeseN + 1
                                End Select

                                Select Case MeseN
                                    Case mese3
                                        MeseN = MeseN + 1
                                End Select

                        End Select

                    End If

                    ' Jumps straight to building the date once the four-day rule has been applied.
                    If Giorno <> 0 And G1 <> 0 And g2 <> 0 And g3 <> 0 Then
                        GoTo element
                    End If

                    ' Same snapping with three due days: with 5, 15 and 25, day 16 becomes 25.
                    If Giorno <> 0 And G1 <> 0 And g2 <> 0 And g3 = 0 Then
                        Select Case GiornoN
                            Case Is <= Giorno
                                GiornoN = Giorno
                            Case Giorno + 1 To G1
                                GiornoN = G1
                            Case G1 + 1 To g2
                                GiornoN = g2
                            Case Else
                                GiornoN = Giorno
                                MeseN = MeseN + 1
                                Select Case MeseN
                                    Case mese1
                                        MeseN = MeseN + 1
                                End Select

                                Select Case MeseN
                                    Case mese2
                                        MeseN = MeseN + 1
                                End Select

                                Select Case MeseN
                                    Case mese3
                                        MeseN = MeseN + 1
                                End Select

                        End Select

                    End If
                    If Giorno <> 0 And G1 <> 0 And g2 <> 0 And g3 = 0 Then
                        GoTo element
                    End If

                    ' Same snapping with two due days: with 15 and 30, day 18 becomes 30 and day
                    ' 31 becomes day 15 of the next month.
                    If Giorno <> 0 And G1 <> 0 And g2 = 0 And g3 = 0 Then
                        Select Case GiornoN
                            Case Is <= Giorno
                                GiornoN = Giorno
                            Case Giorno + 1 To G1
                                GiornoN = G1
                            Case Else
                                GiornoN = Giorno
                                MeseN = MeseN + 1
                                Select Case MeseN
                                    Case mese1
                                        MeseN = MeseN + 1
                                End Select

                                Select Case MeseN
                                    Case mese2
                                        MeseN = MeseN + 1
                                End Select

                                Select Case MeseN
                                    Case mese3
                                        MeseN = MeseN + 1
                                End Select

                        End Select

                    End If
                    If Giorno <> 0 And G1 <> 0 And g2 = 0 And g3 = 0 Then
                        GoTo element
                    End If
                    ' With a single due day, any later day moves to that day in the next month.
                    If Giorno <> 0 And G1 = 0 And g2 = 0 And g3 = 0 Then
                        Select Case GiornoN
                            Case Is <= Giorno
                                GiornoN = Giorno
                            Case Else
                                GiornoN = Giorno
                                MeseN = MeseN + 1
                                ' Here one Select holds all three excluded months, so at most one
                                ' shift is applied, unlike the chained checks in the other
                                ' branches.
                                Select Case MeseN
                                    Case mese1
                                        MeseN = MeseN + 1
                                    Case mese2
                                        MeseN = MeseN + 1
                                    Case mese3
                                        MeseN = MeseN + 1
                                End Select

                        End Select

                    End If
                    If Giorno <> 0 And G1 = 0 And g2 = 0 And g3 = 0 Then
                        GoTo element
                    End If

                End If

element:

                ' The next-month moves above can carry the month past 12 again: day 28 of December
                ' snapped to due day 10 becomes month 13, stored as January of the next year.
                Select Case MeseN
                    Case Is > 12
                        MeseN = MeseN - 12
                        AnnoN = AnnoN + 1
                End Select

                ' Days 29 and 30 are kept except in February, where they become its last day; day
                ' 31 or more always becomes the last day of the month, so day 31 of April gives
                ' April 30.
                Select Case GiornoN
                    Case Is < 29
                        DataNuova = DateSerial(AnnoN, MeseN, GiornoN)
                    Case 29
                        Select Case MeseN
                            Case 2
                                ' DateSerial with month 3 and day 0 yields 28 or 29 February
                                ' according to the year.
                                DataNuova = DateSerial(AnnoN, MeseN + 1, 0)
                            Case Else
                                DataNuova = DateSerial(AnnoN, MeseN, GiornoN)
                        End Select

                    Case 30
                        Select Case MeseN
                            Case 2
                                DataNuova = DateSerial(AnnoN, MeseN + 1, 0)
                            Case Else
                                DataNuova = DateSerial(AnnoN, MeseN, GiornoN)
                        End Select

                    Case Is >= 31
                        DataNuova = DateSerial(AnnoN, MeseN + 1, 0)

                End Select

                ' From here on, a failing statement ends the run through the cleanup at
                ' ChiusuraPagamenti.
                On Error GoTo Errore

                'ripristinatore

                If IsNothing.IsNt(DataNuova) = True Then

                    DataNuova = DateSerial(AnnoN, MeseN, GiornoN)


                End If


                ' Looking up the row by debt and installment number makes the write an update when
                ' the row exists, so running the calculation again rewrites installments instead
                ' of adding duplicates.
                rrcd1.Filter = "iddebito =  " & rrcd0.Fields("idDebito").Value & " and RataNr = " & ContaRate
                If rrcd1.EOF Then
                    rrcd1.AddNew()
                Else
                    rrcd1.MoveFirst()
                End If
                rrcd1.Fields("DataPagamento").Value = DateSerial(Year(DataNuova), Month(DataNuova), Microsoft.VisualBasic.Day(DataNuova))
                rrcd1.Fields("DataPagamento").Value = DataNuova
                ' iddata holds the debt's issue date, not the due date.
                rrcd1.Fields("iddata").Value = rrcd0.Fields("DataEmissione").Value
                rrcd1.Fields("idDebito").Value = rrcd0.Fields("idDebito").Value
                rrcd1.Fields("idconto").Value = rrcd0.Fields("idconto").Value
                rrcd1.Fields("IDPagamento").Value = IDPagamento
                rrcd1.Fields("NrRate").Value = NumeroRateTotali
                rrcd1.Fields("RataNr").Value = ContaRate
                rrcd1.Fields("IdBanca").Value = 0
                ' \ divides whole numbers: a debt of 1000 over 3 installments gives 333 for each
                ' of the first two.
                rrcd1.Fields("ImportoPagamento").Value = rrcd0.Fields("ImportoDebito").Value \ NumeroRateTotali

                If ContaRate = NumeroRateTotali Then
                    ' The last installment takes what is left, 1000 - 333 * 2 = 334, so the
                    ' installments add up to the debt total.
                    rrcd1.Fields("ImportoPagamento").Value = rrcd0.Fields("ImportoDebito").Value - (rrcd0.Fields("ImportoDebito").Value \ NumeroRateTotali) * (NumeroRateTotali - 1)
                End If
                If IsNothing.IsNt(rrcd1.Fields("ImportoPagamento").Value) = False Then
                    rrcd1.Fields("ImportoPagamento").Value = rrcd1.Fields("ImportoPagamento").Value
                End If
                ' The note is "Scadenza " followed by the first 40 characters of the debt
                ' description.
                rrcd1.Fields("Note").Value = "Scadenza " & Mid(rrcd0.Fields("descrizione").Value, 1, 40)
                ' Update writes the row, and Requery makes it visible to the filter used for the
                ' next installment.
                rrcd1.Update()
                rrcd1.Requery()

            Next

            ' Failures while refreshing the lookup recordsets are ignored, and the error handler
            ' is set back to Errore right after.
            On Error Resume Next
            rrcd2.Requery()
            rrcd3.Requery()
            rrcd4.Requery()
            On Error GoTo Errore

            If importosingolo <> 1 Then
                contaImporto = contaImporto + importosingolo
                If contaImporto > 10000 Then contaImporto = 10000
            End If
NoAggiungi:
            ' Advances to the next debt; the loop ends when the debts recordset reaches EOF.
            rrcd0.MoveNext()

        Loop

' Cleanup runs both after a normal end and after an error, and Resume Next lets each closing step
' run even if an earlier one fails.
ChiusuraPagamenti:
        On Error Resume Next
        rrcd3.Requery()
        rrcd1.Close()

        Call Close_rrcd()

        ConnLocal.Close()

        On Error GoTo 0
        ' Rethrowing only after the connection is closed hands the original failure to the caller
        ' without leaving the recordsets open.
        If errCalcolo IsNot Nothing Then Throw errCalcolo
        Exit Sub
Errore:
        ' Resume clears the pending error and continues at the cleanup label, so the stored
        ' exception is the only trace of the failure.
        errCalcolo = Err.GetException()
        Resume ChiusuraPagamenti
        Call Close_rrcd()
    End Sub
End Module
