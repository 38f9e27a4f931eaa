' Builds the LiquidazioneIva work table for one VAT settlement period, a month or a quarter, from
' the month or quarter in Mese and the year in Anno. It checks the input, then reads the
' settlement frequency stored in ivasezionale to find the end of the previous period and the start
' and end of the current one. It empties LiquidazioneIva and may carry forward a positive credit
' balance from IvaMensile. It then groups partitadoppia movements into purchase and sales totals
' per code and register. The form-level recordsets rrcd0 and rrcd1, cn, TblInput, Mese_Prima,
' Mese_Ultimo, DataComodo, Liquidazione and DetrazioneDiretta carry state between these steps and
' into ElaboraIntraMensile, which runs afterwards.
Partial Friend Class I_IvaPreparaStampe
    Inherits System.Windows.Forms.Form


    Private Sub ElaboraMensile()

        Dim i As Integer

        ' Recordsets left open by an earlier run are closed first, because rrcd0 and rrcd1 are
        ' reopened below and Open fails on a recordset that is already open.
        Close_rrcd()

        ' The input is checked against the frequency already held in Liquidazione: 1 means a month
        ' from 1 to 12 and 3 means a quarter from 1 to 4. Any other value skips this check.
        Select Case Liquidazione

            Case 1
                If Not IsNumeric(Mese.Text) OrElse CDbl(Mese.Text) > 12 Then
                    MsgBox("Seleziona il mese")
                    Mese.Focus()
                    Exit Sub
                ElseIf IsNt(Mese.Text) Then
                    MsgBox("Seleziona il mese")
                    Mese.Focus()
                    Exit Sub
                End If
            Case 3
                If Not IsNumeric(Mese.Text) OrElse CDbl(Mese.Text) > 4 Then
                    MsgBox("Seleziona il trimestre")
                    Mese.Focus()
                    Exit Sub
                ElseIf IsNt(Mese.Text) Then
                    MsgBox("Seleziona il trimestre")
                    Mese.Focus()
                    Exit Sub
                End If
        End Select

        If IsNt(Anno.Text) Then
            MsgBox("Seleziona l'anno")
            Anno.Focus()
            Exit Sub
        End If


        ' The settlement frequency is read from the ivasezionale row with id 1. From here on, this
        ' stored value decides how Mese is read.
        TblInput = "select Liquidazione from ivasezionale where id = 1 "
        rrcd0.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)
        If Not rrcd0.EOF Then
            If rrcd0.Fields("Liquidazione").Value = 1 Then
                ' Day 0 of a month is the last day of the month before it, so Mese 3 in 2024 gives
                ' 29 February 2024, the end of the previous monthly period.
                Mese_Prima = DateSerial(Anno.Text, Mese.Text, 0)
            Else
                ' Any stored value other than 1 replaces Liquidazione and makes Mese a quarter
                ' number. Each case then points to the last day of the quarter before it.
                Liquidazione = rrcd0.Fields("Liquidazione").Value
                Select Case Mese.Text
                    Case 1
                        ' For quarter 1, DateSerial(year, 1, 0) gives 31 December of the year
                        ' before.
                        Mese_Prima = DateSerial(Anno.Text, 1, 0)
                    Case 2
                        Mese_Prima = DateSerial(Anno.Text, 4, 0)
                    Case 3
                        Mese_Prima = DateSerial(Anno.Text, 7, 0)
                    Case 4
                        Mese_Prima = DateSerial(Anno.Text, 10, 0)
                    Case Else
                        ' An unexpected quarter value falls back to 31 December of the year
                        ' before, the same date as quarter 1.
                        Mese_Prima = DateSerial(Anno.Text - 1, 12, 31)
                End Select
            End If
        End If

        rrcd0.Close()

        ' The work table is emptied on every run, so it only ever holds rows for the period being
        ' built now.
        EseguiSqlComm("delete  from liquidazioneiva")
        ' A previous period ending in December means that period is in the prior year. The user
        ' chooses whether its credit is carried forward; answering No skips the carry-forward
        ' entirely.
        If Month(Mese_Prima) = 12 Then
            If MsgBox("Deduco il credito dell'anno precedente?", vbYesNo) = MsgBoxResult.No Then
                GoTo prossimomese
            Else
                DetrazioneDiretta = True
            End If
        End If

        ' From here on, a runtime error shows its message and execution goes on with the next
        ' statement instead of stopping the method.
        On Error GoTo Err_autorizzazioneAnnoSucc
        ' riporto credito precedente 
        TblInput = " select * from IvaMensile where iddata = " & StringaData(Mese_Prima)
        ' Reads the stored balances for the closing date of the previous period.
        rrcd0.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        TblInput = " select * from LiquidazioneIva "
        rrcd1.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        Do While Not rrcd0.EOF

            ' Only positive credit balances dated exactly at Mese_Prima are carried forward.
            If rrcd0.Fields("iddata").Value = Mese_Prima And rrcd0.Fields("SaldoCredito").Value > 0 Then
                ' Each qualifying balance becomes an "AP" row with register 0 and a 100% deduction
                ' share. The credit goes into AIvaDeducibile, so it adds to the deductible
                ' purchase tax.
                rrcd1.AddNew()
                rrcd1.Fields("periodo").Value = Mese_Prima
                rrcd1.Fields("Sigla").Value = "AP"
                rrcd1.Fields("SezIva").Value = 0
                rrcd1.Fields("IdValuta").Value = 1001
                rrcd1.Fields("TraIva").Value = 0
                rrcd1.Fields("descrizione").Value = "Riporto dal periodo precedente"
                rrcd1.Fields("Aliquota").Value = 0
                rrcd1.Fields("QuotaDeduzione").Value = 100
                rrcd1.Fields("AImponibileValuta").Value = 0
                rrcd1.Fields("AImponibileEuro").Value = 0
                rrcd1.Fields("AIvaDeducibile").Value = 0
                rrcd1.Fields("AIvaNonDeducibile").Value = 0
                rrcd1.Fields("VImponibileValuta").Value = 0
                rrcd1.Fields("VImponibileEuro").Value = 0
                rrcd1.Fields("VIvaDebito").Value = 0
                ' This second assignment replaces the zero set a few lines above with the carried
                ' credit.
                rrcd1.Fields("AIvaDeducibile").Value = rrcd0.Fields("SaldoCredito").Value
                rrcd1.Update()

            End If

            rrcd0.MoveNext()

        Loop

        rrcd0.Close()
        rrcd1.Close()


' Builds a grouped query that totals the amount and euro deposit and withdrawal columns per tax
' code, register, VAT type, treatment, rate and deduction share.
prossimomese:
        TblInput = " SELECT "
        TblInput = TblInput & " IvaTrattamento.Sigla as Sigla,"
        TblInput = TblInput & " partitadoppia.SezIva,"
        TblInput = TblInput & " partitadoppia.TipoIva,"
        TblInput = TblInput & " partitadoppia.TraIva,"
        TblInput = TblInput & " partitadoppia.Aliquota,"
        TblInput = TblInput & " partitadoppia.QuotaDeduzione,"

        TblInput = TblInput & " Sum(partitadoppia.ImportoDepositi) AS [SommaDiImportoDepositi], "
        TblInput = TblInput & " Sum(partitadoppia.ImportoPrelievi) AS [SommaDiImportoPrelievi],"
        TblInput = TblInput & " Sum(partitadoppia.EuroDepositi) AS [SommaDiEuroDepositi], "
        TblInput = TblInput & " Sum(partitadoppia.EuroPrelievi) AS [SommaDiEuroPrelievi],"

        TblInput = TblInput & " IvaTrattamento.Sigla, IvaTipoTrattamento.Sigla,"
        TblInput = TblInput & " IvaTipoTrattamento.Tipo,"
        TblInput = TblInput & " IvaTipoTrattamento.Descrizione,"
        TblInput = TblInput & " IvaTipoTrattamento.DetrazioneIva"
        TblInput = TblInput & " FROM partitadoppia "
        TblInput = TblInput & " INNER JOIN IvaTrattamento ON partitadoppia.TraIva = "
        TblInput = TblInput & " IvaTrattamento.IdNum "
        TblInput = TblInput & " INNER JOIN IvaTipoTrattamento ON IvaTrattamento.Tipo = IvaTipoTrattamento.Tipo"
        TblInput = TblInput & " inner join ivasezionale on partitadoppia.SezIva=ivasezionale.id"

        ' Rows with intra equal to 1 are excluded. The opening parentheses here are closed by the
        ' " )" added in each date branch and by the final filter clause.
        TblInput = TblInput & " where not intra =1 and ((DataTransazione BETWEEN"

        ' The date range follows Liquidazione, which may by now have been replaced with the stored
        ' frequency.
        If Not IsNt(Liquidazione) Then
            If Liquidazione = 1 Then
                Mese_Prima = DateSerial(Anno.Text, Mese.Text, 1)
                TblInput = TblInput & StringaData(Mese_Prima)
                ' Mese is text, so Mese.Text + 1 becomes a number. Day 0 of the next month gives
                ' the last day of the chosen month: for month 12, DateSerial(year, 13, 0) gives 31
                ' December.
                DataComodo = DateSerial(Anno.Text, Mese.Text + 1, 0)
                TblInput = TblInput & " and " & StringaData(DataComodo)
                TblInput = TblInput & " )"
            Else
                ' Quarters run from April 1 to June 30, July 1 to September 30, and October 1 to
                ' December 31. Any other value gives January 1 to March 31.
                Select Case Mese.Text


                    Case 2
                        Mese_Prima = DateSerial(Anno.Text, 4, 1)
                        TblInput = TblInput & StringaData(Mese_Prima)
                        DataComodo = DateSerial(Anno.Text, 7, 0)
                        TblInput = TblInput & " and " & StringaData(DataComodo)
                        TblInput = TblInput & " )"

                    Case 3
                        Mese_Prima = DateSerial(Anno.Text, 7, 1)
                        TblInput = TblInput & StringaData(Mese_Prima)
                        DataComodo = DateSerial(Anno.Text, 10, 0)
                        TblInput = TblInput & " and " & StringaData(DataComodo)
                        TblInput = TblInput & " )"

                    Case 4
                        Mese_Prima = DateSerial(Anno.Text, 10, 1)
                        TblInput = TblInput & StringaData(Mese_Prima)
                        DataComodo = DateSerial(Anno.Text, 12, 31)
                        TblInput = TblInput & " and " & StringaData(DataComodo)
                        TblInput = TblInput & " )"
                    Case Else
                        Mese_Prima = DateSerial(Anno.Text, 1, 1)
                        TblInput = TblInput & StringaData(Mese_Prima)
                        DataComodo = DateSerial(Anno.Text, 4, 0)
                        TblInput = TblInput & " and " & StringaData(DataComodo)
                        TblInput = TblInput & " )"
                End Select
            End If
        Else
            ' With no frequency set, the start date is written as a SQL Server CONVERT of a
            ' year-month-1 text, and the end is the last day of that month.
            TblInput = TblInput & " CONVERT(DATETIME,'" & Val(Anno.Text) & "-" _
                      & Val(Mese.Text) & "-1',102) "
            DataComodo = DateSerial(Anno.Text, Mese.Text + 1, 0)
            TblInput = TblInput & " and " & StringaData(DataComodo)
            TblInput = TblInput & " )"
        End If
        ' The end of the period becomes the date stamped on every row created in the loop below.
        Mese_Ultimo = DataComodo
        ' Movements without a register, or with treatment 1 or lower, are left out. The last
        ' parenthesis closes the one opened before DataTransazione.
        TblInput = TblInput & _
        "  AND (Not (partitadoppia.SezIva) Is Null) AND ((partitadoppia.TraIva)>1))"

        TblInput = TblInput & " GROUP BY " _
            & " IvaTrattamento.Sigla," _
            & " partitadoppia.SezIva, " _
            & " partitadoppia.TipoIva, " _
            & " partitadoppia.TraIva, " _
            & " partitadoppia.Aliquota, " _
            & " partitadoppia.QuotaDeduzione, " _
            & " IvaTrattamento.Sigla, " _
            & " IvaTipoTrattamento.Sigla, " _
            & " IvaTipoTrattamento.Tipo, " _
            & " IvaTipoTrattamento.Descrizione, " _
            & " IvaTipoTrattamento.DetrazioneIva"

        ' Grouped rows come back ordered by treatment.
        TblInput = TblInput & " order BY partitadoppia.TraIva"

        rrcd0.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        Do While Not rrcd0.EOF
            ' The rate is truncated to a whole number to build the code, so 22 with code IMP gives
            ' "IMP_22".
            i = Int(rrcd0.Fields("Aliquota").Value)

            Sigla = rrcd0.Fields("Sigla").Value & "_" & i

            ' Both kinds of VAT treatment get their own prefix. Partly deductible VAT becomes "P_"
            ' plus the rate. Non-deductible VAT becomes "F_" when it has no deduction share and
            ' "P_" when it has one. Any other code starting with "IVA" becomes "I_" plus the rate.
            If rrcd0.Fields("TraIva").Value = Tipo_IvaPD() Then
                Sigla = "P_" & i
            Else
                If rrcd0.Fields("TraIva").Value = Tipo_IvaND() Then
                    If IsNt(rrcd0.Fields("QuotaDeduzione").Value) Then
                        Sigla = "F_" & i
                    Else
                        Sigla = "P_" & i
                    End If
                Else
                    If Strings.Left(Sigla, 3) = "IVA" Then
                        Sigla = "I_" & i
                    End If
                End If
            End If

            ' Looks for an existing row with the same code and register, so that several grouped
            ' rows are added into one row.
            TblInput = " select * from LiquidazioneIva"
            TblInput = TblInput & " where sigla = '" & Replace(Sigla, "'", "''") _
                                   & "'" & " and SezIva = " _
                                   & rrcd0.Fields("SezIva").Value
            ' For type 7 the deduction share is part of the key, so different shares stay in
            ' separate rows. Str writes the number with a period for the decimal point whatever
            ' the locale.
            If rrcd0.Fields("Tipo").Value = 7 Then
                TblInput = TblInput & " and QuotaDeduzione = " _
                & Str(rrcd0.Fields("QuotaDeduzione").Value)

            End If

            rrcd1.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

            ' When no row matches, a new one is created. Its totals start at zero so the additions
            ' below begin from nothing.
            If rrcd1.EOF Then
                rrcd1.AddNew()
                On Error GoTo Err_autorizzazioneAnnoSucc

                rrcd1.Fields("periodo").Value = Mese_Ultimo
                ' Only the first five characters of the code are stored.
                rrcd1.Fields("Sigla").Value = Mid(Sigla, 1, 5)
                rrcd1.Fields("SezIva").Value = rrcd0.Fields("SezIva").Value
                rrcd1.Fields("TraIva").Value = rrcd0.Fields("TraIva").Value
                If Not IsNt(rrcd0.Fields("descrizione").Value) Then
                    rrcd1.Fields("descrizione").Value = rrcd0.Fields("descrizione").Value
                End If

                If Not IsNt(rrcd0.Fields("Aliquota").Value) Then
                    ' Rate 41 or 74 turns on DetrazioneDiretta. This method only ever sets the
                    ' flag to True.
                    If rrcd0.Fields("Aliquota").Value = 41 Or rrcd0.Fields("Aliquota").Value = 74 Then
                        DetrazioneDiretta = True
                    End If
                End If
                rrcd1.Fields("Aliquota").Value = rrcd0.Fields("Aliquota").Value
                rrcd1.Fields("QuotaDeduzione").Value = rrcd0.Fields("QuotaDeduzione").Value

                rrcd1.Fields("AImponibileValuta").Value = 0
                rrcd1.Fields("AImponibileEuro").Value = 0
                rrcd1.Fields("AIvaDeducibile").Value = 0
                rrcd1.Fields("AIvaNonDeducibile").Value = 0
                rrcd1.Fields("VImponibileValuta").Value = 0
                rrcd1.Fields("VImponibileEuro").Value = 0
                rrcd1.Fields("VIvaDebito").Value = 0
            Else
                ' When a row already exists, it is positioned on so the running totals below add
                ' onto its stored values.
                rrcd1.MoveFirst()
            End If
            ' A VAT type starting with "A", or equal to "RA", goes to the purchase side. Anything
            ' else goes to the sales side.
            If Strings.Left(rrcd0.Fields("tipoiva").Value, 1) = "A" Or rrcd0.Fields("tipoiva").Value = "RA" Then

                ' Treatments that are not one of the three VAT kinds are taxable amounts. Deposits
                ' are added and withdrawals subtracted, so EuroDepositi 1000 and EuroPrelievi 200
                ' give AImponibileEuro 800.
                If rrcd0.Fields("TraIva").Value <> Tipo_IvaND() And _
                     rrcd0.Fields("TraIva").Value <> Tipo_IvaPD() And _
                     rrcd0.Fields("TraIva").Value <> Tipo_Iva() Then

                    ' The null test looks at the euro deposits, but the value added is the deposit
                    ' amount column.
                    If Not IsNt(rrcd0.Fields("SommaDiEuroDepositi").Value) Then
                        rrcd1.Fields("AImponibileValuta").Value = _
                                      rrcd1.Fields("AImponibileValuta").Value _
                                      + rrcd0.Fields("SommaDiImportoDepositi").Value
                    End If


                    If Not IsNt(rrcd0.Fields("SommaDiImportoPrelievi").Value) Then
                        rrcd1.Fields("AImponibileValuta").Value = rrcd1.Fields("AImponibileValuta").Value _
                        - rrcd0.Fields("SommaDiImportoPrelievi").Value
                    End If


                    If Not IsNt(rrcd0.Fields("SommaDiEuroDepositi").Value) Then
                        rrcd1.Fields("AImponibileEuro").Value = rrcd1.Fields("AImponibileEuro").Value _
                          + rrcd0.Fields("SommaDiEuroDepositi").Value
                    End If


                    If Not IsNt(rrcd0.Fields("SommaDiEuroPrelievi").Value) Then
                        rrcd1.Fields("AImponibileEuro").Value = rrcd1.Fields("AImponibileEuro").Value _
                        - rrcd0.Fields("SommaDiEuroPrelievi").Value
                    End If

                Else
                    ' Plain VAT and partly deductible VAT both add into deductible purchase tax,
                    ' as deposits minus withdrawals.
                    If rrcd0.Fields("TraIva").Value = Tipo_Iva Then
                        If Not IsNt(rrcd0.Fields("SommaDiEuroDepositi").Value) Then
                            rrcd1.Fields("AIvaDeducibile").Value = rrcd1.Fields("AIvaDeducibile").Value _
                              + rrcd0.Fields("SommaDiEuroDepositi").Value
                        End If


                        If Not IsNt(rrcd0.Fields("SommaDiEuroPrelievi").Value) Then
                            rrcd1.Fields("AIvaDeducibile").Value = rrcd1.Fields("AIvaDeducibile").Value _
                            - rrcd0.Fields("SommaDiEuroPrelievi").Value
                        End If

                    Else
                        If rrcd0.Fields("TraIva").Value = Tipo_IvaPD Then
                            If Not IsNt(rrcd0.Fields("SommaDiEuroDepositi").Value) Then
                                rrcd1.Fields("AIvaDeducibile").Value = rrcd1.Fields("AIvaDeducibile").Value _
                                  + rrcd0.Fields("SommaDiEuroDepositi").Value
                            End If


                            If Not IsNt(rrcd0.Fields("SommaDiEuroPrelievi").Value) Then
                                rrcd1.Fields("AIvaDeducibile").Value = rrcd1.Fields("AIvaDeducibile").Value _
                                - rrcd0.Fields("SommaDiEuroPrelievi").Value
                            End If

                        Else
                            ' Non-deductible VAT is added into AIvaNonDeducibile in the same way.
                            If rrcd0.Fields("TraIva").Value = Tipo_IvaND Then

                                If Not IsNt(rrcd0.Fields("SommaDiEuroDepositi").Value) Then
                                    rrcd1.Fields("AIvaNonDeducibile").Value = rrcd1.Fields("AIvaNonDeducibile").Value _
                                      + rrcd0.Fields("SommaDiEuroDepositi").Value
                                End If


                                If Not IsNt(rrcd0.Fields("SommaDiEuroPrelievi").Value) Then
                                    rrcd1.Fields("AIvaNonDeducibile").Value = rrcd1.Fields("AIvaNonDeducibile").Value _
                                    - rrcd0.Fields("SommaDiEuroPrelievi").Value
                                End If
                            End If
                        End If
                    End If
                End If
            Else
                ' On the sales side the signs are reversed: withdrawals add and deposits subtract.
                ' So EuroPrelievi 500 and EuroDepositi 0 give VImponibileEuro 500.
                If rrcd0.Fields("TraIva").Value <> Tipo_IvaND() And _
                           rrcd0.Fields("TraIva").Value <> Tipo_IvaPD() And _
                           rrcd0.Fields("TraIva").Value <> Tipo_Iva() Then

                    ' Both sales taxable fields are built from the euro columns.
                    If Not IsNt(rrcd0.Fields("SommaDiEuroDepositi").Value) Then
                        rrcd1.Fields("VImponibileValuta").Value = rrcd1.Fields("VImponibileValuta").Value _
                         - rrcd0.Fields("SommaDiEuroDepositi").Value
                    End If

                    If Not IsNt(rrcd0.Fields("SommaDiEuroPrelievi").Value) Then
                        rrcd1.Fields("VImponibileValuta").Value = rrcd1.Fields("VImponibileValuta").Value _
                        + rrcd0.Fields("SommaDiEuroPrelievi").Value
                    End If

                    If Not IsNt(rrcd0.Fields("SommaDiEuroDepositi").Value) Then
                        rrcd1.Fields("VImponibileEuro").Value = rrcd1.Fields("VImponibileEuro").Value _
                        - rrcd0.Fields("SommaDiEuroDepositi").Value
                    End If

                    If Not IsNt(rrcd0.Fields("SommaDiEuroPrelievi").Value) Then
                        rrcd1.Fields("VImponibileEuro").Value = rrcd1.Fields("VImponibileEuro").Value _
                        + rrcd0.Fields("SommaDiEuroPrelievi").Value
                    End If

                Else
                    ' Only plain VAT adds into VIvaDebito on the sales side. Sales rows with the
                    ' other two VAT kinds are still saved, but nothing is added to them.
                    If rrcd0.Fields("TraIva").Value = Tipo_Iva Then
                        If Not IsNt(rrcd0.Fields("SommaDiEuroDepositi").Value) Then
                            rrcd1.Fields("VIvaDebito").Value = rrcd1.Fields("VIvaDebito").Value _
                              - rrcd0.Fields("SommaDiEuroDepositi").Value
                        End If


                        If Not IsNt(rrcd0.Fields("SommaDiEuroPrelievi").Value) Then
                            rrcd1.Fields("VIvaDebito").Value = rrcd1.Fields("VIvaDebito").Value _
                            + rrcd0.Fields("SommaDiEuroPrelievi").Value
                        End If

                    End If
                End If

            End If
            On Error GoTo Err_autorizzazioneAnnoSucc


            ' Each grouped row is saved at once. rrcd1 is closed so the lookup for the next code
            ' can reopen it with a new filter.
            rrcd1.Update()
            rrcd1.Close()

            rrcd0.MoveNext()
        Loop

        rrcd0.Close()

        ' Runs only after every row with intra not equal to 1 has been written.
        ElaboraIntraMensile()


        Close_rrcd()
        ' Errors from resizing are ignored.
        On Error Resume Next
        Ridimensiona()
        Exit Sub

' Shows the error text, then Resume Next goes on with the statement after the one that failed. The
' loops therefore carry on past a bad row.
Err_autorizzazioneAnnoSucc:
        MsgBox(Err.Description)
        Resume Next

    End Sub


End Class
