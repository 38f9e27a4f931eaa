' Builds an installment schedule for a debt. It reads one payment condition through the shared
' recordset rrcd7 and its date rule through rrcd3, then fills the shared arrays DataPagamento and
' ImportoPagamento at indexes 1 to NrRata and sets NumeroRate. Each date is the issue date plus
' that installment's day offset, moved past excluded months, snapped to the rule's fixed payment
' days and then fitted to the real length of the month. The amounts split the debt into whole
' units, with the remainder on the last installment. Callers read the results from this shared
' module state after the call, and every exit path calls Close_rrcd.
Partial Module CalcolaScadenze

    Public Sub Calcola_Data_scadenza(ByRef ImportoDebito As Decimal, ByRef DataEmissione As DateTime, ByRef IDPagamento As Double)
        Dim DataScad As DateTime
        Dim Y As Short
        Dim M As Short
        Dim DataApp As DateTime
        Dim Anno As Short
        Dim Mese As Short
        Dim GiornoData As Short
        Dim NrRata As Short
        Dim K As Short
        Dim D As Short
        Dim condizione As String
        'Carica l'elenco delle condizioni e delle decorrenze di pagamento

        On Error Resume Next
        ' If IsNt holds for the payment id, it falls back to condition 1; because IDPagamento is
        ' ByRef, the caller sees the replacement.
        If IsNt(IDPagamento) = True Then
            IDPagamento = 1
        End If
        ' At most two lookups happen: an unknown id is retried once as condition 1, and if
        ' condition 1 is also missing the sub closes the recordsets and returns without touching
        ' the schedule arrays.
        Do
            condizione = "select * from CondizioniPagamento where idpagamento = " & IDPagamento
            rrcd7.Open(condizione, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If rrcd7.EOF Then
                If IDPagamento = 1 Then
                    Call Close_rrcd()
                    Exit Sub
                End If
                IDPagamento = 1
                rrcd7.Close()
            Else
                Exit Do
            End If
        Loop

        rrcd7.MoveFirst()
        ' The default decorrenza 1 is written into the recordset field itself, which was opened as
        ' a keyset with a pessimistic lock, not into a local variable.
        If IsNt(rrcd7("IDDecorrenza").Value) = True Then
            rrcd7("IDDecorrenza").Value = 1
        End If


        rrcd3.Open("select * from CondizioniPagamentoDecorrenza where iddecorrenza = " & rrcd7("IDDecorrenza").Value, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        rrcd3.MoveFirst()


        ' There is always at least one installment, so the division by NrRata below never sees
        ' zero.
        NrRata = rrcd7("NrRate").Value
        If NrRata <= 0 Then
            NrRata = 1
        End If
        NumeroRate = NrRata


        ' Both arrays get NrRata+1 slots; only indexes 1 to NrRata are filled, and index 0 stays
        ' unused.
        ReDim DataPagamento(NrRata)
        ReDim ImportoPagamento(NrRata)

        ' The fixed days Giorno to Giorno3 and the excluded months mese1 to mese3 are module state
        ' read by the loop; a missing excluded month becomes 0, which no month number from 1 to 12
        ' matches.
        If IsNt(rrcd7("IDDecorrenza").Value) = False Then

            Giorno = rrcd3("GiornoScadenza").Value
            Giorno1 = rrcd3("GiornoScadenza1").Value
            Giorno2 = rrcd3("GiornoScadenza2").Value
            Giorno3 = rrcd3("GiornoScadenza3").Value
            If IsNt(rrcd3("mese1").Value) = False Then
                mese1 = rrcd3("mese1").Value
            Else
                mese1 = 0
            End If
            If IsNt(rrcd3("mese2").Value) = False Then
                mese2 = rrcd3("mese2").Value
            Else
                mese2 = 0
            End If
            If IsNt(rrcd3("mese3").Value) = False Then
                mese3 = rrcd3("mese3").Value
            Else
                mese3 = 0
            End If
        End If

        ' Only the date part of the issue date is kept. DataScad does not change inside the loop,
        ' so every offset counts from the issue date and not from the previous installment.
        DataScad = Dateserial(Year(DataEmissione), Month(DataEmissione), DateAndTime.Day(DataEmissione))

        For K = 1 To NrRata

            'SCELGO QUALE SCADENZA DEL PAGAMENTO ANALIZZARE
            On Error GoTo Errore
            ' Installments 1 to 12 take their day offset from Scadenza1 to Scadenza12, and the
            ' thirteenth takes it from Oltre12.
            Select Case K
                Case 1
                    Y = rrcd7("Scadenza1").Value
                Case 2
                    Y = rrcd7("Scadenza2").Value
                Case 3
                    Y = rrcd7("Scadenza3").Value
                Case 4
                    Y = rrcd7("Scadenza4").Value
                Case 5
                    Y = rrcd7("Scadenza5").Value
                Case 6
                    Y = rrcd7("Scadenza6").Value
                Case 7
                    Y = rrcd7("Scadenza7").Value
                Case 8
                    Y = rrcd7("Scadenza8").Value
                Case 9
                    Y = rrcd7("Scadenza9").Value
                Case 10
                    Y = rrcd7("Scadenza10").Value
                Case 11
                    Y = rrcd7("Scadenza11").Value
                Case 12
                    Y = rrcd7("Scadenza12").Value
                Case 13
                    Y = rrcd7("Oltre12").Value
            End Select

            ' The day offset is split into 30-day months and leftover days, since (12*Y)\360
            ' equals Y\30. For example, Y=75 gives M=2 and D=15, while Y=0 gives no shift.
            If Y Then

                M = (12 * Y) \ 360

            Else
                M = 0
            End If

            D = Y - (M * 30)

            GiornoData = DateAndTime.Day(DataScad)
            Mese = Month(DataScad)
            Anno = Year(DataScad)

            GiornoData = GiornoData + D
            Mese = Mese + M
            ' Every month counts as 31 days at this step: day 20 plus D=15 gives 35, which becomes
            ' day 4 of the next month. The real month length is handled further down.
            Select Case GiornoData
                Case Is > 31
                    GiornoData = GiornoData - 31
                    Mese = Mese + 1
            End Select
            Select Case Mese
                Case Is > 12
                    Mese = Mese - 12
                    Anno = Anno + 1
            End Select
            ' A date that falls in an excluded month moves to day 10 of the following month. The
            ' three checks run in order, so with mese1=8 and mese2=9 an August date moves to
            ' September and then to October 10.
            Select Case Mese
                Case mese1
                    Mese = Mese + 1
                    GiornoData = 10
            End Select
            Select Case Mese
                Case mese2
                    Mese = Mese + 1
                    GiornoData = 10
            End Select
            Select Case Mese
                Case mese3
                    Mese = Mese + 1
                    GiornoData = 10
            End Select

            ' With no fixed days set, the computed day stands. Otherwise the day is snapped
            ' forward to the first fixed day at or after it, and the ranges take the fixed days as
            ' ascending from Giorno to Giorno3.
            If Giorno = 0 And Giorno1 = 0 And Giorno2 = 0 And Giorno3 = 0 Then
            Else
                ' With all four fixed days set, a day past Giorno3 rolls to Giorno of the next
                ' month, which again skips excluded months.
                If Not Giorno = 0 And Not Giorno1 = 0 And Not Giorno2 = 0 And Not Giorno3 = 0 Then
                    Select Case GiornoData
                        Case Is <= Giorno
                            GiornoData = Giorno
                        Case Giorno + 1 To Giorno1

                            GiornoData = Giorno1
                        Case Giorno1 + 1 To Giorno2

                            GiornoData = Giorno2
                        Case Giorno2 + 1 To Giorno3

                            GiornoData = Giorno3
                        Case Else

                            GiornoData = Giorno
                            Mese = Mese + 1
                            Select Case Mese
                                Case mese1
                                    Mese = Mese + 1
                            End Select
                            Select Case Mese
                                Case mese2
                                    Mese = Mese + 1
                            End Select
                            Select Case Mese
                                Case mese3
                                    Mese = Mese + 1
                            End Select
                    End Select
                End If

                ' The same snapping applies for three, two or one fixed days. Patterns with a zero
                ' before a non-zero day, such as Giorno=0 and Giorno1=15, match no branch and
                ' leave the day unchanged.
                If Not Giorno = 0 And Not Giorno1 = 0 And Not Giorno2 = 0 And Not Giorno3 = 0 Then
                ElseIf Not Giorno = 0 And Not Giorno1 = 0 And Not Giorno2 = 0 And Giorno3 = 0 Then
                    Select Case GiornoData
                        Case Is <= Giorno
                            GiornoData = Giorno
                        Case Giorno + 1 To Giorno1

                            GiornoData = Giorno1
                        Case Giorno1 + 1 To Giorno2

                            GiornoData = Giorno2

                        Case Else

                            GiornoData = Giorno
                            Mese = Mese + 1
                            Select Case Mese
                                Case mese1
                                    Mese = Mese + 1
                            End Select
                            Select Case Mese
                                Case mese2
                                    Mese = Mese + 1
                            End Select
                            Select Case Mese
                                Case mese3
                                    Mese = Mese + 1
                            End Select
                    End Select
                ElseIf Not Giorno = 0 And Not Giorno1 = 0 And Giorno2 = 0 And Giorno3 = 0 Then
                    ' With Giorno=10 and Giorno1=25, day 18 becomes 25 and day 28 becomes the 10th
                    ' of the next month.
                    Select Case GiornoData
                        Case Is <= Giorno
                            GiornoData = Giorno
                        Case Giorno + 1 To Giorno1

                            GiornoData = Giorno1

                        Case Else

                            GiornoData = Giorno
                            Mese = Mese + 1
                            Select Case Mese
                                Case mese1
                                    Mese = Mese + 1
                            End Select
                            Select Case Mese
                                Case mese2
                                    Mese = Mese + 1
                            End Select
                            Select Case Mese
                                Case mese3
                                    Mese = Mese + 1
                            End Select
                    End Select
                ElseIf Not Giorno = 0 And Giorno1 = 0 And Giorno2 = 0 And Giorno3 = 0 Then
                    Select Case GiornoData
                        Case Is <= Giorno
                            GiornoData = Giorno
                        Case Else
                            GiornoData = Giorno
                            Mese = Mese + 1
                            ' Here only the first matching excluded month is skipped, because the
                            ' three cases share one Select, unlike the separate checks in the
                            ' branches above.
                            Select Case Mese
                                Case mese1
                                    Mese = Mese + 1
                                Case mese2
                                    Mese = Mese + 1
                                Case mese3
                                    Mese = Mese + 1
                            End Select
                    End Select
                End If
            End If

            ' The roll to the next month can pass December, so the year is wrapped again.
            Select Case Mese
                Case Is > 12
                    Mese = Mese - 12
                    Anno = Anno + 1
            End Select

            'SISTEMA IL GIORNO SE SI TRATTA DI FEBBRAIO

            Select Case GiornoData
                ' Days below 29 fit every month. DateSerial(Anno, Mese + 1, 0) gives the last day
                ' of Mese, and its roll-over handles leap years and Mese=12.
                Case Is < 29
                    DataApp = DateSerial(Anno, Mese, GiornoData)
                Case 29
                    Select Case Mese
                        Case 2
                            DataApp = DateSerial(Anno, Mese + 1, 0)
                        Case Else
                            DataApp = DateSerial(Anno, Mese, GiornoData)
                    End Select
                ' Day 30 in the listed months becomes the month's last day, so in January it
                ' becomes the 31st and in February the 28th or 29th; in 30-day months it stays the
                ' 30th.
                Case 30
                    Select Case Mese
                        Case 1
                            DataApp = DateSerial(Anno, Mese + 1, 0)
                        Case 2
                            DataApp = DateSerial(Anno, Mese + 1, 0)
                        Case 3
                            DataApp = DateSerial(Anno, Mese + 1, 0)
                        Case 5
                            DataApp = DateSerial(Anno, Mese + 1, 0)
                        Case 7
                            DataApp = DateSerial(Anno, Mese + 1, 0)
                        Case 8
                            DataApp = DateSerial(Anno, Mese + 1, 0)
                        Case 10
                            DataApp = DateSerial(Anno, Mese + 1, 0)
                        Case 12
                            DataApp = DateSerial(Anno, Mese + 1, 0)
                        Case Else
                            DataApp = DateSerial(Anno, Mese, GiornoData)
                    End Select
                ' Day 31 becomes the last day of the month whichever case is taken.
                Case 31
                    Select Case Mese
                        Case 4
                            DataApp = DateSerial(Anno, Mese + 1, 0)
                        Case 6
                            DataApp = DateSerial(Anno, Mese + 1, 0)
                        Case 9
                            DataApp = DateSerial(Anno, Mese + 1, 0)
                        Case 11
                            DataApp = DateSerial(Anno, Mese + 1, 0)
                        Case Else
                            DataApp = DateSerial(Anno, Mese + 1, 0)
                    End Select
                ' Days above 31 assign nothing, so DataApp keeps its earlier value.
                Case Else
            End Select

            ' Errors from here to the end of the iteration are ignored; the next iteration turns
            ' the jump to Errore back on.
            On Error Resume Next
            If IsNt(DataApp) = True Then
                DataApp = DateSerial(Anno, Mese, GiornoData)
            End If


            DataPagamento(K) = DateSerial(Year(DataApp), Month(DataApp), DateAndTime.Day(DataApp))
            ' This is integer division, so every installment except the last is a whole amount and
            ' the last takes the rest: 1000.40 over 3 gives 333, 333 and 334.40.
            ImportoPagamento(K) = ImportoDebito \ NrRata
            If K = NrRata Then
                ImportoPagamento(K) = ImportoDebito - ((ImportoDebito \ NrRata) * (NrRata - 1))
            End If
        Next
        ' On normal completion this skips the error handler.
        GoTo Uscita

Errore:
        ' Err is copied before Close_rrcd runs, so the caller gets the original error even if the
        ' cleanup changes Err.
        Dim NumErr As Integer = Err.Number
        Dim SrcErr As String = Err.Source
        Dim DescErr As String = Err.Description
        Call Close_rrcd()
        Err.Raise(NumErr, SrcErr, DescErr)
Uscita:
        Call Close_rrcd()
        Exit Sub
        Resume Uscita
    End Sub


End Module
