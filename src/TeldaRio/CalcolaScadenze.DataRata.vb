' Computes the due date of one installment from an issue date, a payment-condition id and the
' installment number. The condition row gives the number of days for that installment. An optional
' linked decorrenza row gives up to four allowed days of the month and up to three excluded
' months, which are kept in module-level fields. The days are split into 30-day months plus a
' remainder and added to the issue date. The result is then moved to the next allowed day, pushed
' off excluded months and clamped to the real length of its month.
Partial Module CalcolaScadenze


    Public Function CalcolaData_scadenza(ByRef DataEmissione As Object, ByRef IDPagamento As Object, ByVal NrRata As Integer) As DateTime
        ' Any error jumps to L1, which shows the message and resumes at the next statement, so the
        ' calculation keeps running after a failure until the handler is replaced near the end.
        On Error GoTo L1
        Dim Anno As Integer
        Dim data_calcolata As Date
        Dim NRGiorni As Integer
        Dim NRMesi As Integer
        ' The issue date is the result whenever the function leaves before assigning a computed
        ' date.
        CalcolaData_scadenza = DataEmissione
        If IsNt(DataEmissione) = True Then
            Exit Function
        End If

        Dim DataScadenza As DateTime
        tblinput1 = "select * from CondizioniPagamento where idpagamento = " & IDPagamento
        ' rrcd7 is a shared recordset that must be closed on entry, and it is closed again once
        ' the day count is read so the next call can reopen it.
        rrcd7.Open(tblinput1, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
        ' When no row matches the id, the whole table is opened ordered by id, so the first
        ' condition, the one with the lowest id, supplies the day counts.
        If rrcd7.EOF Then
            rrcd7.Close()
            tblinput1 = "select * from CondizioniPagamento order by idpagamento"
            rrcd7.Open(tblinput1, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
        End If
        Dim rrof As New ADODB.Recordset
        ' The allowed days and excluded months are module-level fields; without an IDDecorrenza
        ' they are cleared.
        If Not IsNt(rrcd7.Fields("IDDecorrenza").Value) Then
            TblInput2 = "select * from CondizioniPagamentoDecorrenza where iddecorrenza = " & rrcd7.Fields("IDDecorrenza").Value
            rrof.Open(TblInput2, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
            If rrof.EOF = False Then
                Giorno = rrof.Fields("GiornoScadenza").Value
                Giorno1 = rrof.Fields("GiornoScadenza1").Value
                Giorno2 = rrof.Fields("GiornoScadenza2").Value
                Giorno3 = rrof.Fields("GiornoScadenza3").Value
                ' A month of 0 never equals a month number from 1 to 12, so a null column disables
                ' that exclusion.
                If IsNt(rrof.Fields("mese1").Value) = False Then
                    mese1 = rrof.Fields("mese1").Value
                Else
                    mese1 = 0
                End If
                If IsNt(rrof.Fields("mese2").Value) = False Then
                    mese2 = rrof.Fields("mese2").Value
                Else
                    mese2 = 0
                End If
                If IsNt(rrof.Fields("mese3").Value) = False Then
                    mese3 = rrof.Fields("mese3").Value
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
            rrof.Close()
        Else
            mese1 = 0
            mese2 = 0
            mese3 = 0
            Giorno = 0
            Giorno1 = 0
            Giorno2 = 0
            Giorno3 = 0
        End If
        ' Rebuilding the date from year, month and day drops any time of day carried by
        ' DataEmissione.
        data_calcolata = DateSerial(Year(DataEmissione), Month(DataEmissione), DateAndTime.Day(DataEmissione))
        ' Installments 1 to 12 read Scadenza1 to Scadenza12 and 13 reads Oltre12. Any other number
        ' leaves NRGiorni at 0, so the date only goes through the day snapping and month
        ' exclusions.
        Select Case NrRata
            Case 1
                NRGiorni = rrcd7.Fields("Scadenza1").Value
            Case 2
                NRGiorni = rrcd7.Fields("Scadenza2").Value
            Case 3
                NRGiorni = rrcd7.Fields("Scadenza3").Value
            Case 4
                NRGiorni = rrcd7.Fields("Scadenza4").Value
            Case 5
                NRGiorni = rrcd7.Fields("Scadenza5").Value
            Case 6
                NRGiorni = rrcd7.Fields("Scadenza6").Value
            Case 7
                NRGiorni = rrcd7.Fields("Scadenza7").Value
            Case 8
                NRGiorni = rrcd7.Fields("Scadenza8").Value
            Case 9
                NRGiorni = rrcd7.Fields("Scadenza9").Value
            Case 10
                NRGiorni = rrcd7.Fields("Scadenza10").Value
            Case 11
                NRGiorni = rrcd7.Fields("Scadenza11").Value
            Case 12
                NRGiorni = rrcd7.Fields("Scadenza12").Value
            Case 13
                NRGiorni = rrcd7.Fields("Oltre12").Value
        End Select
        rrcd7.Close()
        If NRGiorni <> 0 Then
            ' 12 * N \ 360 equals N \ 30 under integer division, so 60 days gives 2 months and 45
            ' days gives 1 month with 15 days left for nrgiorni1.
            NRMesi = (12 * NRGiorni) \ 360
        End If
        Dim nrgiorni1 As Integer = NRGiorni - (NRMesi * 30)
        Dim GG As Integer = DateAndTime.Day(data_calcolata)
        Dim MM As Integer = Month(data_calcolata)
        Anno = Year(data_calcolata)
        ' For example, an issue date of 20 January with 45 days gives GG = 35 and MM = 2. Since 35
        ' is over 31, GG becomes 4 and MM 3, which is 4 March. Day overflow is always measured
        ' against 31, whatever the month's length, and each carry runs only once.
        GG += nrgiorni1
        MM += NRMesi
        Select Case GG
            Case Is > 31
                GG -= 31
                MM += 1
        End Select
        Select Case MM
            Case Is > 12
                MM -= 12
                Anno += 1
        End Select
        'controllo  i giorni 
        If Giorno = 0 And Giorno1 = 0 And Giorno2 = 0 And Giorno3 = 0 Then

        Else
            ' With four allowed days, GG moves up to the first allowed day not before it, and past
            ' the last one it becomes the first allowed day of the next month. The ranges assume
            ' Giorno < Giorno1 < Giorno2 < Giorno3, because a To range whose start exceeds its end
            ' matches nothing.
            If Giorno <> 0 And Giorno1 <> 0 And Giorno2 <> 0 And Giorno3 <> 0 Then
                Select Case GG
                    Case Is <= Giorno
                        GG = Giorno
                    Case Giorno + 1 To Giorno1
                        GG = Giorno1
                    Case Giorno1 + 1 To Giorno2
                        GG = Giorno2
                    Case Giorno2 + 1 To Giorno3
                        GG = Giorno3
                    Case Else
                        GG = Giorno
                        MM += 1
                        Select Case MM
                            Case Is > 12
                                MM -= 12
                                Anno += 1
                        End Select
                        ' The three checks run one after another, so an excluded month moves the
                        ' date to day 10 of the following month, and consecutive excluded months
                        ' can push it on more than once.
                        Select Case MM
                            Case mese1
                                MM += 1
                                GG = 10
                        End Select
                        Select Case MM
                            Case mese2
                                MM += 1
                                GG = 10
                        End Select
                        Select Case MM
                            Case mese3
                                MM += 1
                                GG = 10
                        End Select
                End Select
            End If
            ' Each later If in this chain handles one fewer allowed day. A pattern with a zero
            ' before a nonzero day, such as Giorno 0 and Giorno1 15, matches none of them and
            ' keeps GG as computed.
            If Giorno <> 0 And Giorno1 <> 0 And Giorno2 <> 0 And Giorno3 <> 0 Then
                GoTo L0
            ElseIf Giorno <> 0 And Giorno1 <> 0 And Giorno2 <> 0 And Giorno3 = 0 Then
                ' Three allowed days are snapped the same way. Here and in the later branches, a
                ' month pushed to 13 is carried into the next year only at L0.
                Select Case GG
                    Case Is <= Giorno
                        GG = Giorno
                    Case Giorno + 1 To Giorno1
                        GG = Giorno1
                    Case Giorno1 + 1 To Giorno2
                        GG = Giorno2
                    Case Else
                        GG = Giorno
                        MM += 1
                        Select Case MM
                            Case mese1
                                MM += 1
                                GG = 10
                        End Select
                        Select Case MM
                            Case mese2
                                MM += 1
                                GG = 10
                        End Select
                        Select Case MM
                            Case mese3
                                MM += 1
                                GG = 10
                        End Select
                End Select
            End If
            If Giorno <> 0 And Giorno1 <> 0 And Giorno2 <> 0 And Giorno3 = 0 Then
                GoTo L0
            ElseIf Giorno <> 0 And Giorno1 <> 0 And Giorno2 = 0 And Giorno3 = 0 Then
                Select Case GG
                    Case Is <= Giorno
                        GG = Giorno
                    Case Giorno + 1 To Giorno1
                        GG = Giorno1
                    Case Else
                        GG = Giorno
                        MM += 1
                        Select Case MM
                            Case mese1
                                MM += 1
                                GG = 10
                        End Select
                        Select Case MM
                            Case mese2
                                MM += 1
                                GG = 10
                        End Select
                        Select Case MM
                            Case mese3
                                MM += 1
                                GG = 10
                        End Select
                End Select
            End If
            If Giorno <> 0 And Giorno1 <> 0 And Giorno2 = 0 And Giorno3 = 0 Then
                GoTo L0
            ElseIf Giorno <> 0 And Giorno1 = 0 And Giorno2 = 0 And Giorno3 = 0 Then
                ' With a single allowed day, any later day moves to that day in the following
                ' month.
                Select Case GG
                    Case Is <= Giorno
                        GG = Giorno
                    Case Else
                        GG = Giorno
                        MM += 1
                        Select Case MM
                            Case mese1
                                MM += 1
                                GG = 10
                            Case mese2
                                MM += 1
                                GG = 10
                            Case mese2
                                MM += 1
                                GG = 10
                        End Select
                End Select
            End If
            If Giorno <> 0 And Giorno1 = 0 And Giorno2 = 0 And Giorno3 = 0 Then GoTo L0
        End If
L0:

        ' A move past the last allowed day can reach month 13, so the year is carried first.
        Select Case MM
            Case Is > 12
                MM -= 12
                Anno += 1
        End Select
        ' This check runs on every path, including when no allowed days are set. For example, with
        ' mese1 = 8 an August date becomes 10 September. Only the first matching month applies in
        ' this single Select.
        Select Case MM
            Case mese1
                MM += 1
                GG = 10
            Case mese2
                MM += 1
                GG = 10
            Case mese3
                MM += 1
                GG = 10
        End Select
        ' Moving on from December reaches month 13, so the year is carried again.
        Select Case MM
            Case Is > 12
                MM -= 12
                Anno += 1
        End Select
        ' DateSerial(Anno, MM + 1, 0) is the last day of month MM. Day 29 in February, day 30 in
        ' February or a 31-day month and day 31 always become the month's last day, e.g. 30 January becomes 31
        ' January.
        Select Case GG
            Case Is < 29
                ' Days below 29 exist in every month, so they are used as they are.
                DataScadenza = DateSerial(Anno, MM, GG)
            Case 29
                Select Case MM
                    Case 2
                        DataScadenza = DateSerial(Anno, MM + 1, 0)
                    Case Else
                        DataScadenza = DateSerial(Anno, MM, GG)
                End Select
            Case 30
                Select Case MM
                    Case 1, 2
                        DataScadenza = DateSerial(Anno, MM + 1, 0)
                    Case 3
                        DataScadenza = DateSerial(Anno, MM + 1, 0)
                    Case 5
                        DataScadenza = DateSerial(Anno, MM + 1, 0)
                    Case 7
                        DataScadenza = DateSerial(Anno, MM + 1, 0)
                    Case 8
                        DataScadenza = DateSerial(Anno, MM + 1, 0)
                    Case 10
                        DataScadenza = DateSerial(Anno, MM + 1, 0)
                    Case 12
                        DataScadenza = DateSerial(Anno, MM + 1, 0)
                    Case Else
                        ' Day 30 in April, June, September or November is already the last day of
                        ' that month.
                        DataScadenza = DateSerial(Anno, MM, GG)
                End Select
            Case 31
                DataScadenza = DateSerial(Anno, MM + 1, 0)
        End Select
        ' From here on, errors are skipped silently instead of reaching L1.
        On Error Resume Next
        ' When IsNt reports the computed value, the date is rebuilt directly from Anno, MM and GG.
        If IsNt(DataScadenza) = True Then
            DataScadenza = DateSerial(Anno, MM, GG)
        End If
        CalcolaData_scadenza = DataScadenza
        Exit Function
L1:
        ' Shows the error text, then resumes at the statement after the one that failed.
        MsgBox(Err.Description)
        Resume Next
    End Function

End Module
