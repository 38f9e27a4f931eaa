' Recomputes the due dates and amounts of one supplier debt's instalments and writes them into the
' payment table named by NomeTabellaPagamento. It first picks a payment condition: the given
' IDPagamento, else the one on the supplier's Contatti row, else the CondizioniPagamento row with
' the lowest idpagamento. It then loads optional day thresholds and excluded months into module
' fields and loops over the instalments not yet counted as paid. Each pass turns a day offset into
' a date, snaps it to the thresholds, moves it out of excluded months and upserts a row keyed by
' iddebito and RataNr. The module recordset rrcd0 must already be open on a current row, because
' each written row copies idtransazione and NrRate from it.
Imports ADODB

Partial Module CalcolaScadenze

    ''' <summary>
    ''' Every parameter is ByRef, so the caller sees IDPagamento when it is filled from Contatti,
    ''' and sees ImportoDebito replaced by ImportiRateFattura(idDebito). On Error Resume Next lets
    ''' the setup queries fail silently until the loop installs its own handlers.
    ''' </summary>
    Public Sub RiCalcola_scadenza(ByRef idFornitore, ByRef ImportoDebito, ByRef idDebito, ByRef DataEmissione, ByRef IDPagamento)
        ' calcolo delle scadenze per importo debito
        On Error Resume Next

        If IsNothing.IsNt(ImportoDebito) Then Exit Sub
        ' The residue starts from the amount passed in, before ImportoDebito is replaced below. It
        ' is reduced only by the rows written in this call.
        Dim ImportoResiduo As Decimal = CDec(ImportoDebito)

        Dim DataRaTa As Date
        Dim appoggio As Date
        Dim giornoPag As Short
        Dim giorniResidui As Short
        Dim mesePag As Short
        Dim annoPag As Short
        Dim IntGiorni As Short
        Dim intMesi As Short
        Dim NumeroRata As Integer
        Dim I As Integer
        Dim NR As Short
        Dim NrRate As Short
        Dim RataNr As Short

        Dim rsScadenze As Recordset
        Dim SQL As String
        Dim sql2 As String
        Dim sqlF As String
        rsScadenze = New Recordset
        ' in rrcd0 ho la tabella pagamenti dove fare questo calcolo

        If IsNothing.IsNt(IDPagamento) Then


            sql2 = "select * from Contatti where idcontatto = " & idFornitore
            rsScadenze.Open(sql2, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)

            IDPagamento = rsScadenze.Fields("IDPagamento").Value
            rsScadenze.Close()
        End If
        ' rrcd7 is a module recordset that stays open through the whole loop, which reads the
        ' Scadenza fields from it. It is closed only at CalcolaScadenze_Prossima.
        sqlF = "select * from CondizioniPagamento where idpagamento = " & IDPagamento
        rrcd7.Open(sqlF, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
        If rrcd7.EOF Then
            rrcd7.Close()
            ' When the condition id matches nothing, all conditions are reopened in id order, so
            ' the fields read next come from the lowest-numbered one.
            sqlF = "select * from CondizioniPagamento order by idpagamento"
            rrcd7.Open(sqlF, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
        Else

        End If
        NumeroRata = 0
        I = 0
        RataNr = rrcd7.Fields("NrRate").Value
        I = RataNr
        ' The loop starts after NumeroRata, so rows for instalments up to that number are left
        ' untouched.
        NumeroRata = NumeroRateFornitoriPagate(idDebito)
        ImportoDebito = ImportiRateFattura(idDebito)
        ' Giorno* and mese* are module fields; without an IDDecorrenza they are cleared.
        If IsNothing.IsNt(rrcd7.Fields("IDDecorrenza").Value) = False Then




            SQL = "select * from CondizioniPagamentoDecorrenza where iddecorrenza = " & rrcd7.Fields("IDDecorrenza").Value

            rsScadenze.Open(SQL, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)

            If rsScadenze.EOF = False Then
                ' The four GiornoScadenza values are read with no null check, while a missing
                ' month defaults to 0. A zero month never matches mesePag, which is at least 1, so
                ' 0 disables that exclusion.
                Giorno = rsScadenze.Fields("GiornoScadenza").Value
                Giorno1 = rsScadenze.Fields("GiornoScadenza1").Value
                Giorno2 = rsScadenze.Fields("GiornoScadenza2").Value
                Giorno3 = rsScadenze.Fields("GiornoScadenza3").Value
                If IsNothing.IsNt(rsScadenze.Fields("mese1").Value) = False Then
                    mese1 = rsScadenze.Fields("mese1").Value
                Else
                    mese1 = 0
                End If
                If IsNothing.IsNt(rsScadenze.Fields("mese2").Value) = False Then
                    mese2 = rsScadenze.Fields("mese2").Value
                Else
                    mese2 = 0
                End If
                If IsNothing.IsNt(rsScadenze.Fields("mese3").Value) = False Then
                    mese3 = rsScadenze.Fields("mese3").Value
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
            rsScadenze.Close()
        Else
            mese1 = 0 : mese2 = 0 : mese3 = 0
            Giorno = 0 : Giorno1 = 0 : Giorno2 = 0 : Giorno3 = 0
        End If
        ' Rebuilding the emission date from year, month and day drops any time part before the
        ' offsets are added.
        appoggio = DateSerial(Year(DataEmissione), Month(DataEmissione), DateAndTime.Day(DataEmissione))

        If I = 0 Then
            I = 1
        End If
        ' This guarantees at least one pass. For example, with 3 instalments all paid, I = 3,
        ' NumeroRata becomes 2 and only NR = 3 runs.
        If NumeroRata + 1 > I Then
            NumeroRata = I - 1
        End If
        For NR = NumeroRata + 1 To I
            ' A failure while computing the date jumps to CalcolaScadenze_Prossima, which closes
            ' rrcd7 and leaves without writing the remaining instalments.
            On Error GoTo CalcolaScadenze_Prossima
            ' Instalments up to NumeroRata keep their rows; NR is the number of the one rewritten.
            NrRate = NR

            ' Instalment NR reads ScadenzaNR, and NR = 13 reads Oltre12. For any NR above 13 no
            ' case matches, so IntGiorni keeps the previous pass's offset.
            Select Case NR - 1
                Case 0
                    IntGiorni = rrcd7.Fields("Scadenza1").Value
                Case 1
                    IntGiorni = rrcd7.Fields("Scadenza2").Value
                Case 2
                    IntGiorni = rrcd7.Fields("Scadenza3").Value
                Case 3
                    IntGiorni = rrcd7.Fields("Scadenza4").Value
                Case 4
                    IntGiorni = rrcd7.Fields("Scadenza5").Value
                Case 5
                    IntGiorni = rrcd7.Fields("Scadenza6").Value
                Case 6
                    IntGiorni = rrcd7.Fields("Scadenza7").Value
                Case 7
                    IntGiorni = rrcd7.Fields("Scadenza8").Value
                Case 8
                    IntGiorni = rrcd7.Fields("Scadenza9").Value
                Case 9
                    IntGiorni = rrcd7.Fields("Scadenza10").Value
                Case 10
                    IntGiorni = rrcd7.Fields("Scadenza11").Value
                Case 11
                    IntGiorni = rrcd7.Fields("Scadenza12").Value
                Case 12
                    IntGiorni = rrcd7.Fields("Oltre12").Value
            End Select
            ' Days become whole 30-day months plus leftover days. For 45 days, 540 \ 360 = 1 month
            ' and 15 days remain. For 60 days it is 2 months and 0 days. When IntGiorni is 0,
            ' intMesi keeps its earlier value, which is zero on the first pass.
            If IntGiorni Then
                intMesi = 12 * IntGiorni \ 360
            End If
            giorniResidui = IntGiorni - intMesi * 30

            giornoPag = DateAndTime.Day(appoggio)
            mesePag = Month(appoggio)
            annoPag = Year(appoggio)

            giornoPag = giornoPag + giorniResidui
            mesePag = mesePag + intMesi
            ' With a 20 March emission and 45 days, the day becomes 35 and the month 4. The day
            ' overflow then gives day 4 of month 5, so the date is 4 May.
            Select Case giornoPag
                Case Is > 31
                    giornoPag = giornoPag - 31
                    mesePag = mesePag + 1
            End Select
            Select Case mesePag
                Case Is > 12
                    mesePag = mesePag - 12
                    annoPag = annoPag + 1
            End Select

            If Giorno = 0 And Giorno1 = 0 And Giorno2 = 0 And Giorno3 = 0 Then
                GoTo primam1 '  scadenza non definita quindi eseguiamo il normale ricalcolo
            End If

            ' With all four thresholds set, the day moves up to the first threshold at or above
            ' it. With thresholds 5, 15, 25 and 30, day 12 becomes 15 and day 27 becomes 30. The
            ' range cases only match when the thresholds ascend.
            If Giorno <> 0 And Giorno1 <> 0 And Giorno2 <> 0 And Giorno3 <> 0 Then

                Select Case giornoPag
                    Case Is <= CShort(Giorno)
                        giornoPag = CShort(Giorno)
                    Case CShort(Giorno + 1) To CShort(Giorno1)
                        giornoPag = CShort(Giorno1)
                    Case CShort(Giorno1 + 1) To CShort(Giorno2)
                        giornoPag = CShort(Giorno2)
                    Case CShort(Giorno2 + 1) To CShort(Giorno3)
                        giornoPag = CShort(Giorno3)
                    ' Past the last threshold, the date moves to day Giorno of the next month.
                    ' Each excluded month is then checked in turn, so consecutive excluded months
                    ' are all skipped, and any skip sets the day to 10.
                    Case Else
                        giornoPag = CShort(Giorno)
                        mesePag = mesePag + 1
                        Select Case mesePag
                            Case CShort(mese1)
                                mesePag = mesePag + 1
                                giornoPag = 10
                        End Select
                        Select Case mesePag
                            Case CShort(mese2)
                                mesePag = mesePag + 1
                                giornoPag = 10
                        End Select
                        Select Case mesePag
                            Case CShort(mese3)
                                mesePag = mesePag + 1
                                giornoPag = 10
                        End Select
                End Select


            End If
            ' Jumping to primam1 keeps the blocks for fewer thresholds from snapping the day
            ' again. Threshold patterns that fit none of these blocks, such as Giorno = 0 with
            ' Giorno1 set, reach primam1 with no snapping.
            If Giorno <> 0 And Giorno1 <> 0 And Giorno2 <> 0 And Giorno3 <> 0 Then
                GoTo primam1
            End If
            If Giorno <> 0 And Giorno1 <> 0 And Giorno2 <> 0 And Giorno3 = 0 Then


                Select Case giornoPag
                    Case Is <= CShort(Giorno)
                        giornoPag = CShort(Giorno)
                    Case CShort(Giorno + 1) To CShort(Giorno1)
                        giornoPag = CShort(Giorno1)
                    Case CShort(Giorno1 + 1) To CShort(Giorno2)
                        giornoPag = CShort(Giorno2)
                    Case Else
                        giornoPag = CShort(Giorno)
                        mesePag = mesePag + 1
                        Select Case mesePag
                            Case CShort(mese1)
                                mesePag = mesePag + 1
                                giornoPag = 10
                        End Select
                        Select Case mesePag
                            Case CShort(mese2)
                                mesePag = mesePag + 1
                                giornoPag = 10
                        End Select
                        Select Case mesePag
                            Case CShort(mese3)
                                mesePag = mesePag + 1
                                giornoPag = 10
                        End Select
                End Select

            End If
            If Giorno <> 0 And Giorno1 <> 0 And Giorno2 <> 0 And Giorno3 = 0 Then
                GoTo primam1
            End If
            If Giorno <> 0 And Giorno1 <> 0 And Giorno2 = 0 And Giorno3 = 0 Then

                Select Case giornoPag
                    Case Is <= CShort(Giorno)
                        giornoPag = CShort(Giorno)

                    Case CShort(Giorno + 1) To CShort(Giorno1)
                        giornoPag = CShort(Giorno1)
                    Case Else
                        giornoPag = CShort(Giorno)
                        mesePag = mesePag + 1
                        Select Case mesePag
                            Case CShort(mese1)
                                mesePag = mesePag + 1
                                giornoPag = 10
                        End Select
                        Select Case mesePag
                            Case CShort(mese2)
                                mesePag = mesePag + 1
                                giornoPag = 10
                        End Select
                        Select Case mesePag
                            Case CShort(mese3)
                                mesePag = mesePag + 1
                                giornoPag = 10
                        End Select
                End Select
            End If
            If Giorno <> 0 And Giorno1 <> 0 And Giorno2 = 0 And Giorno3 = 0 Then
                GoTo primam1
            End If
            If Giorno <> 0 And Giorno1 = 0 And Giorno2 = 0 And Giorno3 = 0 Then
                Select Case giornoPag
                    Case Is <= CShort(Giorno)

                        giornoPag = CShort(Giorno)

                    Case Else
                        giornoPag = CShort(Giorno)
                        mesePag = mesePag + 1
                        ' Only the first matching case of this Select runs, so at most one
                        ' excluded month is skipped here. The tiered blocks above can skip
                        ' several.
                        Select Case mesePag
                            Case CShort(mese1)
                                mesePag = mesePag + 1
                                giornoPag = 10
                            Case CShort(mese2)
                                mesePag = mesePag + 1
                                giornoPag = 10
                            Case CShort(mese2)
                                mesePag = mesePag + 1
                                giornoPag = 10
                        End Select
                End Select
            End If
            If Giorno <> 0 And Giorno1 = 0 And Giorno2 = 0 And Giorno3 = 0 Then
                GoTo primam1
            End If
primam1:
            ' All paths pass one more exclusion check, where again only the first match applies.
            ' After the earlier increments the month can reach 14 before the wrap below.
            Select Case mesePag
                Case CShort(mese1)
                    mesePag = mesePag + 1
                    giornoPag = 10
                Case CShort(mese2)
                    mesePag = mesePag + 1
                    giornoPag = 10
                Case CShort(mese3)
                    mesePag = mesePag + 1
                    giornoPag = 10
            End Select
            ' The wrap subtracts 12 only once, so month 13 becomes January and month 14 becomes
            ' February of the next year.
            Select Case mesePag
                Case Is > 12
                    mesePag = mesePag - 12
                    annoPag = annoPag + 1
            End Select

            ' A day below 29 is used as it stands. Day 29 in February becomes that February's last
            ' day through DateSerial(y, 3, 0). Day 30 in a 31-day month becomes the 31st, so 30
            ' January gives 31 January. Day 31 always becomes the last day of its month.
            Select Case giornoPag
                Case Is < 29
                    DataRaTa = DateSerial(annoPag, mesePag, giornoPag)
                Case 29
                    Select Case mesePag
                        Case 2
                            DataRaTa = DateSerial(annoPag, mesePag + 1, 0)
                        Case Else
                            DataRaTa = DateSerial(annoPag, mesePag, giornoPag)
                    End Select
                Case 30
                    Select Case mesePag
                        Case 1, 3, 5, 7, 8, 10, 12
                            DataRaTa = DateSerial(annoPag, mesePag + 1, 0)
                        Case Else
                            DataRaTa = DateSerial(annoPag, mesePag, giornoPag)
                    End Select
                Case 31

                    DataRaTa = DateSerial(annoPag, mesePag + 1, 0)
            End Select
            On Error Resume Next
            If IsNothing.IsNt(DataRaTa) Then DataRaTa = DateSerial(annoPag, mesePag, giornoPag)
            ' trovato la data pagamento ora inseriamo la registrazione provvisoria

            Dim nometabella As String
            nometabella = NomeTabellaPagamento
            Dim nr1 As Integer
            Dim NR2 As Short
            ' rrcd0 must be positioned on a row here. Its NrRate plus 1 is what gets stored as
            ' NrRate on each written instalment.
            nr1 = rrcd0.Fields("RataNr").Value + 1
            NR2 = rrcd0.Fields("NrRate").Value + 1
            nr1 = 1
            Dim rsScadenze1 As Recordset
            rsScadenze1 = New Recordset
            sqlS = "select * from " & nometabella
            ' The lookup is by debt and instalment number, so a rerun overwrites the existing row
            ' instead of adding a duplicate. The pessimistic lock holds that row while it is
            ' edited.
            sqlS = sqlS & " where iddebito =  " & idDebito & " and RataNr = " & NrRate
            On Error GoTo CalcolaScadenze_errHandler
            rsScadenze1.Open(sqlS, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If rsScadenze1.EOF = True Then
                rsScadenze1.AddNew()
            End If
            rsScadenze1.Fields("DataPagamento").Value = DateSerial(Year(DataRaTa), Month(DataRaTa), DateAndTime.Day(DataRaTa))
            rsScadenze1.Fields("iddata").Value = DataEmissione
            rsScadenze1.Fields("idDebito").Value = idDebito
            rsScadenze1.Fields("idFornitore").Value = idFornitore
            rsScadenze1.Fields("NrRate").Value = NR2
            rsScadenze1.Fields("RataNr").Value = NrRate
            rsScadenze1.Fields("idtransazione").Value = rrcd0.Fields("idtransazione").Value
            rsScadenze1.Fields("IDPagamento").Value = IDPagamento
            ' Each instalment gets the amount divided by I, rounded to cents, so 100 / 3 gives
            ' 33.33. The last one takes its own share plus the remaining residue.
            rsScadenze1.Fields("ImportoPagamento").Value = Math.Round(ImportoDebito / I, 2)
            ' For 100 split over 3 instalments, the passes write 33.33, 33.33 and 33.33, and the
            ' residue falls to 66.67, 33.34 and 0.01. The third row becomes 33.34, so the total is
            ' 100.
            ImportoResiduo = ImportoResiduo - rsScadenze1.Fields("ImportoPagamento").Value
            If NrRate = I Then
                rsScadenze1.Fields("ImportoPagamento").Value =
                        rsScadenze1.Fields("ImportoPagamento").Value + ImportoResiduo
            End If
            ' The row id is copied into ApriSql.Stringa before Update and again after it, so
            ' ApriSql.Stringa ends up holding the id as read once the row is saved.
            ApriSql.Stringa = rsScadenze1.Fields("id").Value
            rsScadenze1.Update()
            ApriSql.Stringa = rsScadenze1.Fields("id").Value
            rsScadenze1.Close()
        Next
' The loop's normal end falls through to this label as well, so rrcd7 is closed on both the
' success path and the date-error path.
CalcolaScadenze_Prossima:
        rrcd7.Close()
        Exit Sub
' A failure while writing a row shows its message, and Resume Next continues with the statement
' after the one that failed, so the loop goes on to the next instalment.
CalcolaScadenze_errHandler:
        MsgBox(Err.Description)
        Resume Next

    End Sub

End Module
