' Converts foreign-currency amounts of ledger rows to euro at a given rate, then corrects rounding
' so each transaction balances. Both Applica_ subs run the same UPDATE on open, non-VAT rows of
' one currency and the current project, within a date range and after the date from
' DataStartElaborazioneCambi. Applica_direttoValutaNew updates PartitaDoppiaValuta and then calls
' ControllaQuadratura; Applica_direttoNew updates the table named in NomeContabilità and balances
' it itself. Balancing groups rows by NumeroTransazione and idsede and adds any nonzero euro
' difference to one deposit or withdrawal row. ControllaArrotondamento repeats that balancing for
' a whole project across currencies while advancing the gauge values P and PP, and all subs share
' module state: sql, cn, rrcd10, rrcd13 and the progress counters.
Partial Module GestionecambiProgetto

    Public Sub Applica_direttoValutaNew(ByRef C_Valuta As Double,
                                        ByRef TassoCalcolato As Decimal, ByRef DataInizio As DateTime,
                                        ByRef DataFine As DateTime,
                                        ByRef Option5 As Boolean, ByRef DataF As Integer)


        ' An unset table name falls back to Partitadoppia, though the update below names
        ' PartitaDoppiaValuta directly.
        If IsNt(NomeContabilità) = True Then NomeContabilità = "Partitadoppia"


        Passo_attuale = 0
        ' Date string used as a strict lower bound on DataTransazione, so rows dated on or before
        ' it are never converted.
        Dim d As String = DataStartElaborazioneCambi()
        ' A missing rate becomes 1, so amounts are copied unchanged apart from rounding to two
        ' decimals.
        If IsNt(TassoCalcolato) = True Then TassoCalcolato = 1
        sql = " update PartitaDoppiaValuta set  "
        ' The rate is cut to six decimals with Int and both sides are scaled by 1000000, so the
        ' SQL divides by an integer. Example: rate 1.0856789 gives 1085678; importoprelievi 100
        ' becomes 100*1000000/1085678 = 92.108..., stored as 92.11.
        sql = sql & vbCrLf & " europrelievi = round(importoprelievi * 1000000/ " & Int(TassoCalcolato * 1000000) & ", 2)," ' adesso tasso cambio 
        sql = sql & vbCrLf & " eurodepositi = round(importodepositi * 1000000/ " & Int(TassoCalcolato * 1000000) & ", 2)" ' adesso tasso cambio
        sql = sql & vbCrLf & ", tassocambio = round(" & Int(TassoCalcolato * 1000000) & "/1000000, 2)"
        sql = sql & vbCrLf & " where "
        sql = sql & vbCrLf & " ("
        ' Only rows not yet defined and outside the VAT section are touched; for both flags null
        ' counts as 0.
        sql = sql & vbCrLf & " (Definito =0 or Definito is null) "
        sql = sql & vbCrLf & " and "
        sql = sql & vbCrLf & " (SezIva =0 or SezIva is null) "
        sql = sql & vbCrLf & " and "
        sql = sql & vbCrLf & " ( "
        ' DataF = 1 filters by invoice date and takes precedence over Option5; otherwise Option5
        ' picks DataReport, else the transaction date.
        If DataF = 1 Then 'DATAFATTURA
            sql = sql & vbCrLf & " datafattura "
        Else
            If Option5 = True Then
                sql = sql & vbCrLf & " DataReport "
            Else
                sql = sql & vbCrLf & " datatransazione "
            End If
        End If
        sql = sql & vbCrLf & " between " & StringaData(DataInizio)
        sql = sql & vbCrLf & " AND " & StringaData(DataFine)
        sql = sql & vbCrLf & ") "

        sql = sql & vbCrLf & " and ("
        sql = sql & vbCrLf & " DataTransazione "
        sql = sql & vbCrLf & " > " & d
        sql = sql & vbCrLf & " ) "


        sql = sql & vbCrLf & " and "
        sql = sql & vbCrLf & " IdValuta = " & C_Valuta
        sql = sql & vbCrLf & " and "
        sql = sql & vbCrLf & " IdProgetto = " & Id_Progetto

        sql = sql & vbCrLf & ")"
        cn.Execute(sql)

        Passo_attuale = Passo_attuale + Passi

        ' TblOutput is not reset first, so these clauses are appended to whatever it already
        ' holds.
        TblOutput = TblOutput & " IdValuta = " & C_Valuta
        TblOutput = TblOutput & " and "
        TblOutput = TblOutput & " IdProgetto = " & Id_Progetto
        ' The same period, project and currency are passed on to ControllaQuadratura once the rows
        ' are converted.
        ControllaQuadratura(DataInizio, DataFine, 0, Id_Progetto, C_Valuta, False, 0, 0)
        On Error Resume Next


    End Sub


    Public Sub Applica_direttoNew(ByRef C_Valuta As Double, ByRef TassoCalcolato As Decimal,
                                  ByRef DataInizio As DateTime,
                                  ByRef DataFine As DateTime,
                                  ByRef Option5 As Boolean, ByRef DataF As Integer)

        Dim d As String = DataStartElaborazioneCambi()
        If IsNt(NomeContabilità) = True Then NomeContabilità = "Partitadoppia"

        Passo_attuale = 0
        If IsNt(TassoCalcolato) = True Then TassoCalcolato = 1
        ' Same conversion as Applica_direttoValutaNew, but on the table named by NomeContabilità.
        sql = " update " & NomeContabilità & " set  "
        sql = sql & vbCrLf & " europrelievi = round(importoprelievi * 1000000/ " & Int(TassoCalcolato * 1000000) & ", 2)," ' adesso tasso cambio 
        sql = sql & vbCrLf & " eurodepositi = round(importodepositi * 1000000/ " & Int(TassoCalcolato * 1000000) & ", 2)" ' adesso tasso cambio
        sql = sql & vbCrLf & ", tassocambio = round(" & Int(TassoCalcolato * 1000000) & "/1000000, 2)"
        sql = sql & vbCrLf & " where "
        sql = sql & vbCrLf & " ("
        sql = sql & vbCrLf & " (Definito =0 or Definito is null) "
        sql = sql & vbCrLf & " and "
        sql = sql & vbCrLf & " (SezIva =0 or SezIva is null) "
        sql = sql & vbCrLf & " and "
        sql = sql & vbCrLf & " ( "
        If DataF = 1 Then 'DATAFATTURA
            sql = sql & vbCrLf & " datafattura "
        Else
            If Option5 = True Then
                sql = sql & vbCrLf & " DataReport "
            Else
                sql = sql & vbCrLf & " datatransazione "
            End If
        End If
        sql = sql & vbCrLf & " between " & StringaData(DataInizio)
        sql = sql & vbCrLf & " AND " & StringaData(DataFine)
        sql = sql & vbCrLf & ") "

        sql = sql & vbCrLf & " and ("
        sql = sql & vbCrLf & " DataTransazione "
        sql = sql & vbCrLf & " > " & d
        sql = sql & vbCrLf & " ) "


        sql = sql & vbCrLf & " and "
        sql = sql & vbCrLf & " IdValuta = " & C_Valuta
        sql = sql & vbCrLf & " and "
        sql = sql & vbCrLf & " IdProgetto = " & Id_Progetto


        sql = sql & vbCrLf & ")"
        cn.Execute(sql)

        Passo_attuale = Passo_attuale + Passi


        ' Lists each transaction and site pair whose converted deposits and withdrawals no longer
        ' net to zero, using the update's filters so only rows just converted are summed. Example:
        ' deposits 100.00 against withdrawals 100.01 give differenza -0.01.
        TblOutput = "SELECT "
        TblOutput = TblOutput & " sum(eurodepositi-europrelievi) as differenza,"
        TblOutput = TblOutput & " NumeroTransazione,"
        TblOutput = TblOutput & " idsede"
        TblOutput = TblOutput & " FROM " & NomeContabilità & " "
        TblOutput = TblOutput & " where "
        TblOutput = TblOutput & " (Definito =0 or Definito is null) "
        TblOutput = TblOutput & " and "
        TblOutput = TblOutput & " (SezIva =0 or SezIva is null) "
        TblOutput = TblOutput & " and "

        TblOutput = TblOutput & " ( "
        ' The date column is chosen as in the update above, so the groups checked match the rows
        ' converted above.
        If DataF = 1 Then 'DATAFATTURA
            TblOutput = TblOutput & " datafattura "
        ElseIf Option5 = True Then
            TblOutput = TblOutput & " DataReport "
        Else
            TblOutput = TblOutput & " datatransazione "
        End If
        TblOutput = TblOutput & " between " & StringaData(DataInizio)
        TblOutput = TblOutput & " AND " & StringaData(DataFine)

        TblOutput = TblOutput & ") and ("
        TblOutput = TblOutput & " DataTransazione "
        TblOutput = TblOutput & " > " & d
        TblOutput = TblOutput & " ) "

        TblOutput = TblOutput & " and "
        TblOutput = TblOutput & " IdValuta = " & C_Valuta
        TblOutput = TblOutput & " and "
        TblOutput = TblOutput & " IdProgetto = " & Id_Progetto

        TblOutput = TblOutput & " group BY "
        TblOutput = TblOutput & " NumeroTransazione,"
        TblOutput = TblOutput & " idsede"
        TblOutput = TblOutput & " having"
        ' Together the two HAVING tests keep every group with a nonzero sum, so Differenza in the
        ' loop is never 0.
        TblOutput = TblOutput & " sum(eurodepositi-europrelievi) > 0 "
        TblOutput = TblOutput & " or "
        TblOutput = TblOutput & " sum(eurodepositi-europrelievi) < 0 "
        TblOutput = TblOutput & " ORDER BY "
        TblOutput = TblOutput & " NumeroTransazione,"
        TblOutput = TblOutput & " idsede"
        rrcd10.Open(TblOutput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        ' Progress counters restart for the balancing phase.
        Passi = 0
        Passo_attuale = 0

        Dim Differenza As Decimal
        Dim sede, numtransazione As Integer

        Differenza = 0

        If rrcd10.EOF = True Then
            GoTo chiusura_file
        End If

        Do While rrcd10.EOF = False


            numtransazione = rrcd10!numerotransazione
            sede = rrcd10!idsede
            Differenza = rrcd10!Differenza

            If IsNt(Differenza) = True Then GoTo muovi_successivo

            sql = "select idtransazione, "

            ' A negative difference means withdrawals exceed deposits, so the gap is added to a
            ' deposit row; otherwise the excess is added to a withdrawal row.
            If Differenza < 0 Then

                sql = sql & vbCrLf & " eurodepositi"
                ' The correction row is found by transaction number and site only, without the
                ' date, currency or project filters of the group query.
                sql = sql & vbCrLf & " from " & NomeContabilità & " "
                sql = sql & vbCrLf & " where "
                sql = sql & vbCrLf & " NumeroTransazione = " & numtransazione
                sql = sql & vbCrLf & " and idsede = " & sede
                sql = sql & vbCrLf & " and eurodepositi > 0 and not eurodepositi is null "
                ' Ascending order puts the smallest positive deposit first, and only that one row
                ' is changed. Continuing the example, a 100.00 deposit becomes 100.01 and the
                ' group nets to zero.
                sql = sql & vbCrLf & " order by eurodepositi "

                rrcd13.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                If rrcd13.EOF = False Then
                    rrcd13.MoveFirst()
                    rrcd13!eurodepositi = rrcd13!eurodepositi + Differenza * -1
                    Cn_rrcd1Update(rrcd13)
                End If
            Else '''''''''''''''''prelievi
                sql = sql & vbCrLf & " EuroPrelievi"
                sql = sql & vbCrLf & " from " & NomeContabilità & " "
                sql = sql & vbCrLf & " where "
                sql = sql & vbCrLf & " NumeroTransazione = " & numtransazione
                sql = sql & vbCrLf & " and idsede = " & sede
                ' Withdrawal rows of any nonzero sign qualify, and ascending order makes the
                ' lowest value the one adjusted. Example: deposits 50.02 against withdrawals 50.00
                ' give 0.02, so a 50.00 withdrawal becomes 50.02.
                sql = sql & vbCrLf & " and europrelievi <> 0 and not europrelievi is null"
                sql = sql & vbCrLf & " order by europrelievi "

                rrcd13.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                If rrcd13.EOF = False Then
                    rrcd13.MoveFirst()
                    rrcd13!europrelievi = rrcd13!europrelievi + Differenza
                    Cn_rrcd1Update(rrcd13)
                End If
            End If
            ' rrcd13 is reused for every group, so it must be closed before the next Open.
            rrcd13.Close()

muovi_successivo:
            rrcd10.MoveNext()
        Loop
chiusura_file:
        ' Errors are ignored from here on, so closing rrcd13 when no group was processed does not
        ' stop the sub.
        On Error Resume Next

        rrcd13.Close()
        rrcd10.Close()


    End Sub

    ''' <summary>
    ''' Balances every transaction and site of project C_Progetto in the period, across all
    ''' currencies and without the Definito and SezIva filters, putting each rounding gap onto the
    ''' largest deposit or withdrawal row.
    ''' </summary>
    Public Sub ControllaArrotondamento(ByRef DataInizio As DateTime,
                                              ByRef DataFine As DateTime,
                                              ByRef C_Progetto As Double,
                                              ByRef Option5 As Boolean)

        If IsNt(NomeContabilità) = True Then NomeContabilità = "Partitadoppia"
        Dim d As String = DataStartElaborazioneCambi()

        sql = "SELECT "
        sql = sql & vbCrLf & " sum(eurodepositi-europrelievi) as differenza,"
        sql = sql & vbCrLf & " NumeroTransazione,"
        sql = sql & vbCrLf & " idsede"
        sql = sql & vbCrLf & " FROM " & NomeContabilità & " "
        sql = sql & vbCrLf & " where "
        sql = sql & vbCrLf & " ( "
        ' There is no invoice-date choice here; Option5 picks DataReport, else the transaction
        ' date.
        If Option5 = True Then
            sql = sql & vbCrLf & "DataReport "
        Else
            sql = sql & vbCrLf & "datatransazione "
        End If
        sql = sql & vbCrLf & " between " & StringaData(DataInizio)
        sql = sql & vbCrLf & " AND " & StringaData(DataFine)
        sql = sql & vbCrLf & ") and ("
        sql = sql & vbCrLf & " DataTransazione "
        sql = sql & vbCrLf & " > " & d
        sql = sql & vbCrLf & " ) "


        sql = sql & vbCrLf & " and "
        sql = sql & vbCrLf & " ( IdProgetto = " & C_Progetto

        ' Stringa_Unione is appended before the closing parenthesis, so whatever it adds is
        ' grouped with the IdProgetto test.
        If S_Unione Then sql = sql & Stringa_Unione
        sql = sql & vbCrLf & ")"
        sql = sql & vbCrLf & " group BY "
        sql = sql & vbCrLf & " NumeroTransazione,"
        sql = sql & vbCrLf & " idsede"
        sql = sql & vbCrLf & " having"
        sql = sql & vbCrLf & " sum(eurodepositi-europrelievi) > 0 "
        sql = sql & vbCrLf & " or "
        sql = sql & vbCrLf & " sum(eurodepositi-europrelievi) < 0 "
        sql = sql & vbCrLf & " ORDER BY "
        sql = sql & vbCrLf & " NumeroTransazione,"
        sql = sql & vbCrLf & " idsede"
        rrcd10.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        P = 0
        PP = 0
        If rrcd10.EOF = False Then
            ' MoveLast lets the keyset cursor report the full RecordCount before the cursor steps
            ' back to the first row.
            rrcd10.MoveLast()
            P = rrcd10.RecordCount
            ' Each group advances the gauge by an equal share of 10000. Example: 3 groups give P =
            ' 3333.333333, so PP reaches 9999.999999 after the last one.
            P = Math.Round(10000 / P, 6)
            rrcd10.MoveFirst()
        End If

        Dim Differenza As Decimal
        Dim sede, numtransazione As Integer

        Differenza = 0

        If rrcd10.EOF = True Then
            GoTo chiusura_file
        End If


        Do While rrcd10.EOF = False

            numtransazione = rrcd10!numerotransazione
            sede = rrcd10!idsede
            Differenza = rrcd10!Differenza

            If IsNt(Differenza) = True Then GoTo muovi_successivo


            sql = "select idtransazione, "

            If Differenza < 0 Then

                sql = sql & vbCrLf & " eurodepositi"
                sql = sql & vbCrLf & " from " & NomeContabilità
                sql = sql & vbCrLf & " where "
                sql = sql & vbCrLf & " NumeroTransazione = " & numtransazione
                sql = sql & vbCrLf & " and idsede = " & sede
                sql = sql & vbCrLf & " and eurodepositi > 0 and not eurodepositi is null "
                ' Descending order adjusts the largest positive deposit, whereas
                ' Applica_direttoNew picks the smallest.
                sql = sql & vbCrLf & " order by eurodepositi desc"

                rrcd13.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                If rrcd13.EOF = False Then
                    rrcd13.MoveFirst()
                    rrcd13!eurodepositi = rrcd13!eurodepositi + Differenza * -1
                    Cn_rrcd1Update(rrcd13)
                End If
            Else '''''''''''''''''prelievi
                sql = sql & vbCrLf & " EuroPrelievi"
                sql = sql & vbCrLf & " from " & NomeContabilità
                sql = sql & vbCrLf & " where "
                sql = sql & vbCrLf & " NumeroTransazione = " & numtransazione
                sql = sql & vbCrLf & " and idsede = " & sede
                sql = sql & vbCrLf & " and europrelievi <> 0 and not europrelievi is null"
                ' Likewise the highest withdrawal value takes the correction.
                sql = sql & vbCrLf & " order by europrelievi desc "

                rrcd13.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                If rrcd13.EOF = False Then
                    rrcd13.MoveFirst()
                    rrcd13!europrelievi = rrcd13!europrelievi + Differenza
                    Cn_rrcd1Update(rrcd13)
                End If
            End If
            rrcd13.Close()

muovi_successivo:
            ' From the first pass on, errors are ignored for the rest of the sub, so a failed open
            ' or update on one group does not stop the loop.
            On Error Resume Next
            ''''''''''''''''''''''aggiorno la gauge
            PP = PP + P
            ' If rounding pushes PP past 10000, it restarts at one step instead of leaving the
            ' gauge range.
            If PP > 10000 Then PP = P

            rrcd10.MoveNext()
        Loop
chiusura_file:
        rrcd10.Close()


    End Sub

End Module
