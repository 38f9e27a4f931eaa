' Rebalances double-entry rows so that, for each pair of transaction number and site, the two
' sides sum to zero. Each of the three procedures builds an aggregate query into a shared string
' and opens it on the shared recordset rrcd10 over cn. It then walks the groups whose sum is
' nonzero, opens rrcd13 on that group's rows, and adds the whole gap to the single largest entry
' on the lagging side before closing rrcd13. CheckDifference works on
' DareRendiconto/AvereRendiconto for a project and date window, while CheckDifferenceNTransazione
' and ControllaQuadratura work on Eurodepositi/Europrelievi for one transaction and site, the
' latter with extra optional filters. All three advance the shared counters P and PP on a 0 to
' 10000 scale, and rrcd10 and rrcd13 must be closed on entry because each call opens them.
Imports ADODB

Partial Module GestionecambiProgetto

    ''' <summary>
    ''' Corrects every transaction/site group in the NomeContabilità table whose DareRendiconto
    ''' minus AvereRendiconto is nonzero, limited to project C_Progetto, to the window on DataReport
    ''' (Option5) or datatransazione, and to transactions after the processing start date; the ByRef
    ''' parameters are only read.
    ''' </summary>
    Sub CheckDifference(ByRef DataInizio As Date, _
                         ByRef DataFine As Date, _
                         ByRef Check2 As Boolean, _
                         ByRef Option5 As Boolean, _
                         ByRef C_Progetto As Double _
                         )
        Dim DiffImporto As Decimal
        Dim idsede As Integer
        Dim NumeroTransazione As Integer

        Dim DataStart As String
        ' An empty table name falls back to Partitadoppia; the name is concatenated into every
        ' query below, including the per-group update queries.
        If IsNothing.IsNt(NomeContabilità) Then NomeContabilità = "Partitadoppia"
        ' DataStart is inserted verbatim after the > sign, so it must already be a SQL-ready
        ' literal; the strict comparison excludes transactions on that very date.
        DataStart = DataStartElaborazioneCambi()

        sql = "SELECT "
        sql = sql & vbCrLf & " sum(DareRendiconto-AvereRendiconto) as differenza,"
        sql = sql & vbCrLf & " NumeroTransazione,"
        sql = sql & vbCrLf & " idsede"
        sql = sql & vbCrLf & " FROM " & NomeContabilità & " "
        sql = sql & vbCrLf & " where "
        sql = sql & vbCrLf & " ( "
        If Option5 Then
            sql = sql & vbCrLf & "DataReport "
        Else
            sql = sql & vbCrLf & "datatransazione "
        End If
        sql = sql & vbCrLf & " between "
        sql = sql & StringaData(DataInizio)
        sql = sql & vbCrLf & " AND "
        sql = sql & StringaData(DataFine)

        sql = sql & vbCrLf & ") and ("
        sql = sql & vbCrLf & " DataTransazione "
        sql = sql & vbCrLf & " > " & DataStart
        sql = sql & vbCrLf & " ) "
        sql = sql & vbCrLf & " and "
        ' The project parenthesis is left open so that, when S_Unione is set, Stringa_Unione can
        ' add conditions inside it; the parenthesis appended after it closes the group, so the
        ' appended text must not close it itself.
        sql = sql & vbCrLf & " ( IdProgetto = " & C_Progetto

        'Qui inserisco le scelte sulla unione dei centri
        If S_Unione Then sql = sql & Stringa_Unione

        sql = sql & vbCrLf & ")"

        sql = sql & vbCrLf & " group BY "
        sql = sql & vbCrLf & " NumeroTransazione,"
        sql = sql & vbCrLf & " idsede"
        sql = sql & vbCrLf & " having"
        ' Written as > 0 or < 0, the HAVING clause drops groups whose sum is zero or NULL, so
        ' every row read in the loop needs a correction.
        sql = sql & vbCrLf & " sum(DareRendiconto-AvereRendiconto) > 0 "
        sql = sql & vbCrLf & " or "
        sql = sql & vbCrLf & " sum(DareRendiconto-AvereRendiconto) < 0 "
        sql = sql & vbCrLf & " ORDER BY "
        sql = sql & vbCrLf & " NumeroTransazione,"
        sql = sql & vbCrLf & " idsede"
        ' Open on an ADODB recordset that is already open raises an error, so rrcd10 must be
        ' closed before this call.
        rrcd10.Open(sql, cn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        P = 0
        PP = 0
        If Not rrcd10.EOF Then
            ' Moving to the last row before reading RecordCount makes the count cover the full
            ' result; P is the progress step so that all groups together add up to 10000, e.g. 4
            ' groups give P = 2500 and PP runs 2500, 5000, 7500, 10000.
            rrcd10.MoveLast()
            P = rrcd10.RecordCount
            P = System.Math.Round(10000 / P, 6)

            rrcd10.MoveFirst()
        End If
        DiffImporto = 0
        If rrcd10.EOF Then

        Else

            Do While Not rrcd10.EOF
                idsede = rrcd10.Fields("idsede").Value
                NumeroTransazione = rrcd10.Fields("numerotransazione").Value
                DiffImporto = rrcd10.Fields("Differenza").Value

                If Not IsNothing.IsNt(DiffImporto) Then
                    sql = "select idtransazione, "
                    ' A negative sum means credits exceed debits: Dare 70 and Avere 100 give -30,
                    ' so the largest positive DareRendiconto row (first after the descending sort)
                    ' is raised by 30 and the group nets to zero; no other row changes.
                    If DiffImporto < 0 Then
                        'DiffImporto= la differenza tra le colonne di acquisizione da aumentare DareRendiconto e opposto diffimporto alla colonna AvereRendiconto
                        sql = sql & vbCrLf & " DareRendiconto"
                        sql = sql & vbCrLf & " from " & NomeContabilità
                        sql = sql & vbCrLf & " where "
                        sql = sql & vbCrLf & " NumeroTransazione = " & NumeroTransazione
                        sql = sql & vbCrLf & " and idsede = " & idsede
                        sql = sql & vbCrLf & " and DareRendiconto > 0 and not DareRendiconto is null "
                        sql = sql & vbCrLf & " order by DareRendiconto desc"
                        rrcd13.Open(sql, cn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                        If Not rrcd13.EOF Then
                            rrcd13.MoveFirst()
                            rrcd13.Fields("DareRendiconto").Value = rrcd13.Fields("DareRendiconto").Value + DiffImporto * -1
                            Cn_rrcd1Update(rrcd13)
                        End If


                    Else

                        ' A positive sum means debits exceed credits: Dare 150 and Avere 100 give
                        ' 50, added to the largest AvereRendiconto row; unlike the debit side, any
                        ' nonzero row qualifies here, including a negative one.
                        sql = sql & vbCrLf & " AvereRendiconto"
                        sql = sql & vbCrLf & " from " & NomeContabilità
                        sql = sql & vbCrLf & " where "
                        sql = sql & vbCrLf & " NumeroTransazione = " & NumeroTransazione
                        sql = sql & vbCrLf & " and idsede = " & idsede
                        sql = sql & vbCrLf & " and AvereRendiconto <> 0 and not AvereRendiconto is null"
                        sql = sql & vbCrLf & " order by AvereRendiconto desc "
                        rrcd13.Open(sql, cn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                        If Not rrcd13.EOF Then
                            rrcd13.MoveFirst()
                            rrcd13.Fields("AvereRendiconto").Value = rrcd13.Fields("AvereRendiconto").Value + DiffImporto
                            Cn_rrcd1Update(rrcd13)
                        End If
                    End If

                    ' rrcd13 is closed for every group, whether or not a row was found, so the
                    ' next iteration can reopen it.
                    rrcd13.Close()
                End If

                ' Once reached, On Error Resume Next stays active for the rest of the procedure,
                ' so from the second group on any runtime error in opening, updating or closing is
                ' skipped and execution carries on with the next statement.
                On Error Resume Next
                PP = PP + P
                ' PP wraps back to one step once it passes 10000; with 3 groups P is 3333.333333
                ' and PP ends at 9999.999999, so a single pass does not wrap.
                If PP > 10000 Then PP = P
                rrcd10.MoveNext()
            Loop
        End If
        rrcd10.Close()


    End Sub


    ''' <summary>
    ''' Same balancing as CheckDifference but on Eurodepositi and Europrelievi, for the single
    ''' transaction N_Reg at site C_sede with no date or project filter, so at most one group comes
    ''' back.
    ''' </summary>
    Sub CheckDifferenceNTransazione(ByRef N_Reg As Double, _
                                   ByVal C_sede As Double)
        Dim DiffImporto As Decimal
        Dim idsede As Integer
        Dim NumeroTransazione As Integer

        If IsNothing.IsNt(NomeContabilità) Then NomeContabilità = "Partitadoppia"

        sql = "SELECT "
        sql = sql & vbCrLf & " sum(Eurodepositi-Europrelievi) as differenza,"
        sql = sql & vbCrLf & " NumeroTransazione,"
        sql = sql & vbCrLf & " idsede"
        sql = sql & vbCrLf & " FROM " & NomeContabilità & " "
        sql = sql & vbCrLf & " where "
        sql = sql & vbCrLf & " numerotransazione =  " & N_Reg
        sql = sql & vbCrLf & " AND "
        sql = sql & vbCrLf & " idsede = " & C_sede

        sql = sql & vbCrLf & " group BY "
        sql = sql & vbCrLf & " NumeroTransazione,"
        sql = sql & vbCrLf & " idsede"
        sql = sql & vbCrLf & " having"
        sql = sql & vbCrLf & " sum(Eurodepositi-Europrelievi) > 0 "
        sql = sql & vbCrLf & " or "
        sql = sql & vbCrLf & " sum(Eurodepositi-Europrelievi) < 0 "
        sql = sql & vbCrLf & " ORDER BY "
        sql = sql & vbCrLf & " NumeroTransazione,"
        sql = sql & vbCrLf & " idsede"
        rrcd10.Open(sql, cn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        P = 0
        PP = 0
        If Not rrcd10.EOF Then

            rrcd10.MoveLast()
            P = rrcd10.RecordCount
            P = System.Math.Round(10000 / P, 6)

            rrcd10.MoveFirst()
        End If
        DiffImporto = 0
        If rrcd10.EOF Then

        Else
            Do While Not rrcd10.EOF
                idsede = rrcd10.Fields("idsede").Value
                NumeroTransazione = rrcd10.Fields("numerotransazione").Value
                DiffImporto = rrcd10.Fields("Differenza").Value
                If Not IsNothing.IsNt(DiffImporto) Then
                    sql = "select idtransazione,"
                    ' Negative means withdrawals exceed deposits: deposits 200 and withdrawals 250
                    ' give -50, so the largest positive Eurodepositi row gains 50.
                    If DiffImporto < 0 Then
                        'TROVO I VALORI DI AREGN CHE HANNO IL IMPORTO DIVERSO O UGUALE E SETTO IN EURODEPOSITI l'IMPORTO DIVERSO O UGUALE
                        sql = sql & vbCrLf & " Eurodepositi"
                        sql = sql & vbCrLf & " from " & NomeContabilità
                        sql = sql & vbCrLf & " where "
                        sql = sql & vbCrLf & " NumeroTransazione = " & NumeroTransazione
                        sql = sql & vbCrLf & " and idsede = " & idsede
                        sql = sql & vbCrLf & " and Eurodepositi > 0 and not Eurodepositi is null "
                        sql = sql & vbCrLf & " order by Eurodepositi desc"
                        rrcd13.Open(sql, cn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                        If Not rrcd13.EOF Then
                            rrcd13.MoveFirst()
                            rrcd13.Fields("Eurodepositi").Value = rrcd13.Fields("Eurodepositi").Value + DiffImporto * -1
                            Cn_rrcd1Update(rrcd13)
                        End If


                    Else
                        ' A positive difference is added to the largest nonzero EuroPrelievi row;
                        ' a group with no such row is left as it is.
                        sql = sql & vbCrLf & " EuroPrelievi"
                        sql = sql & vbCrLf & " from " & NomeContabilità
                        sql = sql & vbCrLf & " where "
                        sql = sql & vbCrLf & " NumeroTransazione = " & NumeroTransazione
                        sql = sql & vbCrLf & " and idsede = " & idsede
                        sql = sql & vbCrLf & " and EuroPrelievi <> 0 and not EuroPrelievi is null"
                        sql = sql & vbCrLf & " order by EuroPrelievi desc "

                        rrcd13.Open(sql, cn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                        If Not rrcd13.EOF Then
                            rrcd13.MoveFirst()
                            rrcd13.Fields("EuroPrelievi").Value = rrcd13.Fields("EuroPrelievi").Value + DiffImporto
                            Cn_rrcd1Update(rrcd13)
                        End If
                    End If

                    rrcd13.Close()
                End If

                ' From here to the end of the procedure any runtime error is skipped, including in
                ' later iterations and at the final Close.
                On Error Resume Next
                PP = PP + P
                If PP > 10000 Then PP = P
                rrcd10.MoveNext()
            Loop
        End If
        rrcd10.Close()
    End Sub
    ''' <summary>
    ''' Balances deposits and withdrawals for transaction N_RegArr at site C_sedR, among rows that
    ''' are neither Definito nor Correzione, dated after F_DataEsercizio and matching whichever of
    ''' the date window, project, site of competence and currency are given; the query is built in
    ''' the shared TblOutput string rather than sql.
    ''' </summary>
    Sub ControllaQuadratura(ByVal DataInizio As Date, _
                            ByVal DataFine As Date, _
                            ByVal C_Sede As Double, _
                            ByVal C_Progetto As Double, _
                            ByVal C_Valuta As Double, _
                            ByVal Option5 As Boolean, _
                            ByVal N_RegArr As Double, _
                            ByVal C_sedR As Double _
                            )

        Dim DiffImporto As Decimal
        Dim idsede As Long
        Dim NumeroTransazione As Long


        If IsNothing.IsNt(NomeContabilità) Then NomeContabilità = "Partitadoppia"
        ' Without a transaction number nothing is done, so the transaction filter added to HAVING
        ' further down is reached only with N_RegArr set.
        If IsNothing.IsNt(N_RegArr) Then Exit Sub
        ' No line breaks are added to this query, so each fragment relies on its own leading or
        ' trailing space to keep keywords apart.
        TblOutput = "SELECT "
        TblOutput = TblOutput & " sum(eurodepositi-europrelievi) as differenza,"
        TblOutput = TblOutput & " NumeroTransazione,"
        TblOutput = TblOutput & " idsede"
        TblOutput = TblOutput & " FROM " & NomeContabilità & " "
        TblOutput = TblOutput & " where "
        ' The date window is added only when both dates are set; it ends with its own "and" so the
        ' DataTransazione bound that follows joins correctly either way.
        If Not IsNothing.IsNt(DataInizio) And Not IsNothing.IsNt(DataFine) Then
            TblOutput = TblOutput & " ( "
            If Option5 Then
                TblOutput = TblOutput & "DataReport "
            Else
                TblOutput = TblOutput & "datatransazione "
            End If
            TblOutput = TblOutput & " between "
            TblOutput = TblOutput & StringaData(DataInizio)
            TblOutput = TblOutput & " AND "
            TblOutput = TblOutput & StringaData(DataFine)
            TblOutput = TblOutput & ") and "
        End If

        TblOutput = TblOutput & " ("
        TblOutput = TblOutput & " DataTransazione "
        TblOutput = TblOutput & " > " & F_DataEsercizio()
        TblOutput = TblOutput & " ) "

        ' The project block opens its parenthesis first so Stringa_Unione, when S_Unione is set,
        ' lands inside it before it is closed.
        If Not IsNothing.IsNt(C_Progetto) Then
            TblOutput = TblOutput & " and "
            TblOutput = TblOutput & " ( IdProgetto = " & C_Progetto
            'Qui inserisco le scelte sulla unione dei centri
            If S_Unione Then TblOutput = TblOutput & Stringa_Unione
            TblOutput = TblOutput & ")"
        End If

        If Not IsNothing.IsNt(C_Sede) Then
            TblOutput = TblOutput & " and "
            TblOutput = TblOutput & " ( idsedecompetenza = " & C_Sede
            TblOutput = TblOutput & ")"
        End If
        'Le opzioni Definito e Correzione vengono tolte per il momento dall'elaborazione Autorizzazione Standard

        If Not IsNothing.IsNt(C_Valuta) Then
            TblOutput = TblOutput & " and "
            TblOutput = TblOutput & " ( idValuta = " & C_Valuta
            TblOutput = TblOutput & ")"
        End If

        ' These two flags filter only the aggregate; the per-group update queries below select
        ' from all rows of the transaction and site.
        TblOutput = TblOutput & " and "
        TblOutput = TblOutput & " ( Definito = 0 OR Definito IS NULL)"

        TblOutput = TblOutput & " and "
        TblOutput = TblOutput & " ( Correzione = 0 OR Correzione IS NULL)"

        TblOutput = TblOutput & " group BY "
        TblOutput = TblOutput & " NumeroTransazione,"
        TblOutput = TblOutput & " idsede"
        TblOutput = TblOutput & " having ("
        TblOutput = TblOutput & " sum(eurodepositi-europrelievi) > 0 "
        TblOutput = TblOutput & " or "
        TblOutput = TblOutput & " sum(eurodepositi-europrelievi) < 0 )"
        ' The transaction and site test sits in HAVING and uses the grouped columns, narrowing the
        ' result to that one group.
        If Not IsNothing.IsNt(N_RegArr) Then
            TblOutput = TblOutput & " and "
            TblOutput = TblOutput & " ( numerotransazione = " & N_RegArr
            TblOutput = TblOutput & " and idsede = " & C_sedR
            TblOutput = TblOutput & ")"
        End If


        TblOutput = TblOutput & " ORDER BY "
        TblOutput = TblOutput & " NumeroTransazione,"
        TblOutput = TblOutput & " idsede"
        rrcd10.Open(TblOutput, cn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        P = 0
        PP = 0
        If Not rrcd10.EOF Then
            rrcd10.MoveLast()
            P = rrcd10.RecordCount
            ' P is not rounded here, unlike the other two procedures.
            P = 10000 / P

            rrcd10.MoveFirst()
        End If
        DiffImporto = 0
        If rrcd10.EOF Then

        Else

            Do While Not rrcd10.EOF
                NumeroTransazione = rrcd10.Fields("numerotransazione").Value
                idsede = rrcd10.Fields("idsede").Value
                DiffImporto = rrcd10.Fields("Differenza").Value
                If Not IsNothing.IsNt(DiffImporto) Then
                    sql = "select idtransazione, "
                    If DiffImporto < 0 Then
                        'TROVO I VALORI DI AREGN CHE HANNO IL IMPORTO DIVERSO O UGUALE E SETTO IN EURODEPOSITI l'IMPORTO DIVERSO O UGUALE
                        sql = sql & vbCrLf & " eurodepositi"
                        sql = sql & vbCrLf & " from " & NomeContabilità
                        sql = sql & vbCrLf & " where "
                        sql = sql & vbCrLf & " NumeroTransazione = " & NumeroTransazione
                        sql = sql & vbCrLf & " and idsede = " & idsede
                        sql = sql & vbCrLf & " and eurodepositi > 0 and not eurodepositi is null "
                        sql = sql & vbCrLf & " order by eurodepositi desc"
                        rrcd13.Open(sql, cn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                        If Not rrcd13.EOF Then
                            rrcd13.MoveFirst()
                            rrcd13.Fields("eurodepositi").Value = rrcd13.Fields("eurodepositi").Value + DiffImporto * -1
                            ' The row is saved with the recordset's own Update here, not with
                            ' Cn_rrcd1Update as in the other two procedures.
                            rrcd13.Update()
                        End If
                    Else
                        sql = sql & vbCrLf & " EuroPrelievi"
                        sql = sql & vbCrLf & " from " & NomeContabilità
                        sql = sql & vbCrLf & " where "
                        sql = sql & vbCrLf & " NumeroTransazione = " & NumeroTransazione
                        sql = sql & vbCrLf & " and idsede = " & idsede
                        sql = sql & vbCrLf & " and europrelievi <> 0 and not europrelievi is null"
                        sql = sql & vbCrLf & " order by europrelievi desc "

                        rrcd13.Open(sql, cn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                        If Not rrcd13.EOF Then
                            rrcd13.MoveFirst()
                            rrcd13.Fields("europrelievi").Value = rrcd13.Fields("europrelievi").Value + DiffImporto
                            rrcd13.Update()
                        End If
                    End If
                    ' Closing rrcd13 each time lets the next group reopen it.
                    rrcd13.Close()
                End If

                ' On Error Resume Next remains in force until the procedure ends, so later
                ' failures are skipped.
                On Error Resume Next
                PP = PP + P
                If PP > 10000 Then PP = P
                rrcd10.MoveNext()
            Loop
        End If
        ' Closing rrcd10 lets the next call to any of these procedures reopen it.
        rrcd10.Close()
    End Sub

End Module
