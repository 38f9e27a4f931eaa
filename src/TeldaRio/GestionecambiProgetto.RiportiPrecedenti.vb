' Builds, for one project and currency, the block of spreadsheet rows leading up to a currency
' purchase: opening cash and bank balances from the ledger, their sum, the purchase itself and the
' total then available. Two aggregate queries run through the shared connection and the recordset
' rrcd3. Their results go to the open Excel sheet in MyXl and into running totals that the caller
' passes by reference. The purchase comes from the current row of rrcd1, which the caller must
' position before the call. Each derived row reads the two rows above it back from the sheet, so
' the rows must be written in the order shown. When the opening balances give a rate and the
' period starts after LaDataDef(), the period is also logged to a per-machine temporary table.
Imports ADODB
Imports Microsoft.Office.Interop

Partial Module GestionecambiProgetto

    ''' <summary>
    ''' Rig enters as the last used sheet row and leaves on the fifth row written after it.
    ''' grossbirr and netTransferred leave as the opening balance plus the purchase, in currency and
    ''' in euro. DataInizio leaves as the purchase date, so a following call starts its period
    ''' there. TassoCalcolato leaves as the opening rate when that division succeeds, otherwise as
    ''' the value from TassoPrecedente.
    ''' </summary>
    Private Sub CaricaRiportiPrecedenti(ByRef DataInizio As Date, ByRef DataFine As Date, ByRef C_Valuta As Double, ByRef TassoCalcolato As Decimal, ByRef grossbirr As Decimal, ByRef netTransferred As Decimal, ByRef Rig As Integer)

        Dim Nr As Integer

        ' The ledger table name is spliced straight into the FROM clause of the first query, so it
        ' must name an existing table.
        If IsNt(NomeContabilità) Then NomeContabilità = "Partitadoppia"


        ' Seeds the returned rate for this currency at the purchase date. This runs before the
        ' error handler is set, so a failure here reaches the caller.
        TassoCalcolato = TassoPrecedente(C_Valuta, rrcd1("iddate").Value)

        ' Keeps the period from starting after it ends; DataInizio is later stored as Inizio in
        ' TmpCambi.
        If DataInizio > DataFine Then
            DataInizio = DataFine
        End If


        ' Cash balance: sums deposits minus withdrawals, and each side alone, in currency and in
        ' euro, over rows coded C.IV.2 or C.IV.3 under macro 1 for this project and currency. The
        ' EXISTS test does not refer to the outer row, so it passes every row when the project has
        ' any opening-group entry in this currency, and none otherwise. With no GROUP BY the query
        ' always yields one row, whose sums are NULL when nothing matches.
        sql = " SELECT"
        sql = sql & vbCrLf & " SUM( ImportoDepositi - ImportoPrelievi ) AS saldoValuta,"
        sql = sql & vbCrLf & " SUM( EuroDepositi - EuroPrelievi  ) AS SaldoEuro,"
        sql = sql & vbCrLf & " SUM( ImportoDepositi  ) AS EntrateValuta,"
        sql = sql & vbCrLf & " SUM( ImportoPrelievi ) AS UsciteValuta,"
        sql = sql & vbCrLf & " SUM( EuroDepositi) AS EntrateEuro,"
        sql = sql & vbCrLf & " SUM( EuroPrelievi  ) AS UsciteEuro"
        sql = sql & vbCrLf & " From "
        sql = sql & vbCrLf & " GruppiCogeRiclCee "
        sql = sql & vbCrLf & " INNER JOIN"
        sql = sql & vbCrLf & " gruppicoge ON GruppiCogeRiclCee.IdCodice = gruppicoge.IdGruppi "
        sql = sql & vbCrLf & " AND GruppiCogeRiclCee.IDMacroContiCoge = gruppicoge.IDMacro "
        sql = sql & vbCrLf & " INNER JOIN"
        sql = sql & vbCrLf & " " & NomeContabilità & " ON gruppicoge.IDGruppo = " & NomeContabilità & ".idgruppo"
        sql = sql & vbCrLf & " WHERE "
        sql = sql & vbCrLf & " ((GruppiCogeRiclCee.IDmacro = 1) AND ((IdCodice LIKE N'C.IV.2%') or (IdCodice LIKE N'C.IV.3%')))"
        sql = sql & vbCrLf & " AND "
        sql = sql & vbCrLf & " (IdProgetto = " & Id_Progetto
        sql = sql & vbCrLf & " ) "
        sql = sql & vbCrLf & " AND ("
        sql = sql & vbCrLf & " IdValuta = " & C_Valuta
        sql = sql & vbCrLf & " ) "
        sql = sql & vbCrLf & " AND exists "
        sql = sql & vbCrLf & " (select idconto  "
        sql = sql & vbCrLf & " From "
        sql = sql & vbCrLf & " partitadoppia "
        sql = sql & vbCrLf & " WHERE "
        sql = sql & vbCrLf & " (IdProgetto = " & Id_Progetto
        sql = sql & vbCrLf & " ) "
        sql = sql & vbCrLf & " AND ("
        sql = sql & vbCrLf & " IdValuta = " & C_Valuta
        sql = sql & vbCrLf & " ) "
        sql = sql & vbCrLf & " AND ("
        sql = sql & vbCrLf & " IdGruppo = " & Id_GruppoApertura()
        sql = sql & vbCrLf & " ) "
        sql = sql & vbCrLf & " ) "


        ' From here on any runtime error jumps to fine, whose Resume Next continues with the
        ' statement after the failing one. The procedure therefore finishes without raising, and a
        ' cell or total that a failing statement would have set keeps its earlier value.
        On Error GoTo fine
        rrcd3.Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)

        ' Totals restart at zero; NULL sums leave them there.
        grossbirr = 0
        netTransferred = 0


        If Not IsNt(rrcd3("saldoValuta").Value) Then
            grossbirr = rrcd3("saldoValuta").Value
        End If


        If Not IsNt(rrcd3("saldoeuro").Value) Then
            netTransferred = rrcd3("saldoeuro").Value
        End If

        ' Cash row: date, currency description and label, then balances, inflows and outflows.
        Rig = Rig + 1

        Nr = 1
        MyXl.Application.Cells(Rig, Nr).Select()
        MyXl.Application.Cells(Rig, Nr).Font.Bold = True
        MyXl.Application.Cells(Rig, Nr).Value = DataFine

        Nr = 2
        MyXl.Application.Cells(Rig, Nr).Font.Bold = True
        MyXl.Application.Cells(Rig, Nr).Value = DesValuta(C_Valuta)

        Nr = 3
        MyXl.Application.Cells(Rig, Nr).Font.Bold = False
        MyXl.Application.Cells(Rig, Nr).Value = "Cassa"


        ' Zeros are prefilled so the sum rows below always find numbers in columns 4 and 5, even
        ' if the loop writes nothing.
        Nr = 4
        MyXl.Application.Cells(Rig, Nr).Font.Bold = False
        MyXl.Application.Cells(Rig, Nr).Value = 0

        Nr = 5
        MyXl.Application.Cells(Rig, Nr).Font.Bold = False
        MyXl.Application.Cells(Rig, Nr).Value = 0


        ' Column layout: 4/5 hold the balance in currency and euro, 7/8 the inflows, 10/11 the
        ' outflows. Columns 6, 9 and 12 hold currency per euro for the pair on their left, rounded
        ' to five places; for example, 1000 over 20 gives 50. The ungrouped query gives one pass.
        Do Until rrcd3.EOF

            Nr = 4
            MyXl.Application.Cells(Rig, Nr).Font.Bold = False
            MyXl.Application.Cells(Rig, Nr).Value = rrcd3("saldoValuta").Value

            Nr = 5
            MyXl.Application.Cells(Rig, Nr).Font.Bold = False
            MyXl.Application.Cells(Rig, Nr).Value = rrcd3("saldoeuro").Value

            Nr = 6
            MyXl.Application.Cells(Rig, Nr).Font.Bold = True
            ' The guard only tests for a null euro balance before dividing.
            If Not IsNt(rrcd3("saldoeuro").Value) Then
                MyXl.Application.Cells(Rig, Nr).Value = Math.Round(rrcd3("saldoValuta").Value / rrcd3("saldoeuro").Value, 5)
            End If

            Nr = 7
            MyXl.Application.Cells(Rig, Nr).Font.Bold = False
            MyXl.Application.Cells(Rig, Nr).Value = rrcd3("EntrateValuta").Value

            Nr = 8
            MyXl.Application.Cells(Rig, Nr).Font.Bold = False
            MyXl.Application.Cells(Rig, Nr).Value = rrcd3("entrateeuro").Value

            Nr = 9
            MyXl.Application.Cells(Rig, Nr).Font.Bold = True
            ' The ratio is read back from the two cells just written, not from the recordset.
            If Not IsNt(MyXl.Application.Cells(Rig, Nr - 1).Value) Then
                MyXl.Application.Cells(Rig, Nr).Value = Math.Round(MyXl.Application.Cells(Rig, Nr - 2).Value / MyXl.Application.Cells(Rig, Nr - 1).Value, 5)
            End If

            Nr = 10
            MyXl.Application.Cells(Rig, Nr).Font.Bold = False
            MyXl.Application.Cells(Rig, Nr).Value = rrcd3("usciteValuta").Value

            Nr = 11
            MyXl.Application.Cells(Rig, Nr).Font.Bold = False
            MyXl.Application.Cells(Rig, Nr).Value = rrcd3("usciteeuro").Value

            Nr = 12
            MyXl.Application.Cells(Rig, Nr).Font.Bold = True
            If Not IsNt(MyXl.Application.Cells(Rig, Nr - 1).Value) Then
                MyXl.Application.Cells(Rig, Nr).Value = Math.Round(MyXl.Application.Cells(Rig, Nr - 2).Value / MyXl.Application.Cells(Rig, Nr - 1).Value, 5)
            End If

            rrcd3.MoveNext()

        Loop

        rrcd3.Close()


        ' Bank balance: the same sums, but always over partitadoppia rather than NomeContabilità,
        ' for codes starting C.IV.1, behind the same EXISTS gate. GROUP BY IdProgetto means that
        ' when nothing matches, there is no row at all instead of a row of NULLs.
        sql = " SELECT"
        sql = sql & vbCrLf & " SUM( ImportoDepositi - ImportoPrelievi ) AS saldoValuta,"
        sql = sql & vbCrLf & " SUM( EuroDepositi - EuroPrelievi  ) AS SaldoEuro,"
        sql = sql & vbCrLf & " SUM( ImportoDepositi  ) AS EntrateValuta,"
        sql = sql & vbCrLf & " SUM( ImportoPrelievi ) AS UsciteValuta,"
        sql = sql & vbCrLf & " SUM( EuroDepositi) AS EntrateEuro,"
        sql = sql & vbCrLf & " SUM( EuroPrelievi  ) AS UsciteEuro"
        sql = sql & vbCrLf & " From "
        sql = sql & vbCrLf & " GruppiCogeRiclCee "
        sql = sql & vbCrLf & " INNER JOIN"
        sql = sql & vbCrLf & " gruppicoge ON GruppiCogeRiclCee.IdCodice = gruppicoge.IdGruppi "
        sql = sql & vbCrLf & " AND GruppiCogeRiclCee.IDMacroContiCoge = gruppicoge.IDMacro "
        sql = sql & vbCrLf & " INNER JOIN"
        sql = sql & vbCrLf & " partitadoppia ON gruppicoge.IDGruppo = partitadoppia.idgruppo"
        sql = sql & vbCrLf & " WHERE "
        sql = sql & vbCrLf & " ((GruppiCogeRiclCee.IDmacro = 1) AND ((IdCodice LIKE N'C.IV.1%') ))"
        sql = sql & vbCrLf & " AND "
        sql = sql & vbCrLf & " (IdProgetto = " & Id_Progetto
        sql = sql & vbCrLf & " ) "
        sql = sql & vbCrLf & " AND ("
        sql = sql & vbCrLf & " IdValuta = " & C_Valuta
        sql = sql & vbCrLf & " ) "
        sql = sql & vbCrLf & " AND exists "
        sql = sql & vbCrLf & " (select idconto  "
        sql = sql & vbCrLf & " From "
        sql = sql & vbCrLf & " partitadoppia "
        sql = sql & vbCrLf & " WHERE "
        sql = sql & vbCrLf & " (IdProgetto = " & Id_Progetto
        sql = sql & vbCrLf & " ) "
        sql = sql & vbCrLf & " AND ("
        sql = sql & vbCrLf & " IdValuta = " & C_Valuta
        sql = sql & vbCrLf & " ) "
        sql = sql & vbCrLf & " AND ("
        sql = sql & vbCrLf & " IdGruppo = " & Id_GruppoApertura()
        sql = sql & vbCrLf & " ) "
        sql = sql & vbCrLf & " ) "
        sql = sql & vbCrLf & " GROUP BY "
        sql = sql & vbCrLf & " IdProgetto "

        ' rrcd3 is reused, which is why it was closed above.
        rrcd3.Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)


        ' Adds the bank balance to the cash figures, so the totals now hold the whole opening
        ' balance. With an empty result, reading the fields raises errors that the handler resumes
        ' past.
        If Not IsNt(rrcd3("saldoValuta").Value) Then
            grossbirr = grossbirr + rrcd3("saldoValuta").Value
        End If


        If Not IsNt(rrcd3("saldoeuro").Value) Then
            netTransferred = netTransferred + rrcd3("saldoeuro").Value
        End If

        ' Bank row, with the same columns and prefilled zeros as the cash row.
        Rig = Rig + 1

        Nr = 1
        MyXl.Application.Cells(Rig, Nr).Font.Bold = True
        MyXl.Application.Cells(Rig, Nr).Value = DataFine

        Nr = 2
        MyXl.Application.Cells(Rig, Nr).Font.Bold = True
        MyXl.Application.Cells(Rig, Nr).Value = DesValuta(C_Valuta)

        Nr = 3
        MyXl.Application.Cells(Rig, Nr).Font.Bold = False
        MyXl.Application.Cells(Rig, Nr).Value = "Banca "

        Nr = 4
        MyXl.Application.Cells(Rig, Nr).Font.Bold = False
        MyXl.Application.Cells(Rig, Nr).Value = 0

        Nr = 5
        MyXl.Application.Cells(Rig, Nr).Font.Bold = False
        MyXl.Application.Cells(Rig, Nr).Value = 0

        Do Until rrcd3.EOF

            Nr = 4
            MyXl.Application.Cells(Rig, Nr).Font.Bold = False
            MyXl.Application.Cells(Rig, Nr).Value = rrcd3("saldoValuta").Value

            Nr = 5
            MyXl.Application.Cells(Rig, Nr).Font.Bold = False
            MyXl.Application.Cells(Rig, Nr).Value = rrcd3("saldoeuro").Value

            Nr = 6
            MyXl.Application.Cells(Rig, Nr).Font.Bold = True
            If Not IsNt(rrcd3("saldoeuro").Value) Then
                MyXl.Application.Cells(Rig, Nr).Value = Math.Round(rrcd3("saldoValuta").Value / rrcd3("saldoeuro").Value, 5)
            End If


            Nr = 7
            MyXl.Application.Cells(Rig, Nr).Font.Bold = False
            MyXl.Application.Cells(Rig, Nr).Value = rrcd3("EntrateValuta").Value

            Nr = 8
            MyXl.Application.Cells(Rig, Nr).Font.Bold = False
            MyXl.Application.Cells(Rig, Nr).Value = rrcd3("entrateeuro").Value


            Nr = 9
            MyXl.Application.Cells(Rig, Nr).Font.Bold = True
            If Not IsNt(MyXl.Application.Cells(Rig, Nr - 1).Value) Then
                MyXl.Application.Cells(Rig, Nr).Value = Math.Round(MyXl.Application.Cells(Rig, Nr - 2).Value / MyXl.Application.Cells(Rig, Nr - 1).Value, 5)
            End If

            Nr = 10
            MyXl.Application.Cells(Rig, Nr).Font.Bold = False
            MyXl.Application.Cells(Rig, Nr).Value = rrcd3("usciteValuta").Value

            Nr = 11
            MyXl.Application.Cells(Rig, Nr).Font.Bold = False
            MyXl.Application.Cells(Rig, Nr).Value = rrcd3("usciteeuro").Value


            Nr = 12
            MyXl.Application.Cells(Rig, Nr).Font.Bold = True
            If Not IsNt(MyXl.Application.Cells(Rig, Nr - 1).Value) Then
                MyXl.Application.Cells(Rig, Nr).Value = Math.Round(MyXl.Application.Cells(Rig, Nr - 2).Value / MyXl.Application.Cells(Rig, Nr - 1).Value, 5)
            End If

            rrcd3.MoveNext()

        Loop

        Nr = 6
        MyXl.Application.Cells(Rig, Nr).Font.Bold = True
        If Not IsNt(rrcd3("saldoeuro").Value) Then
            MyXl.Application.Cells(Rig, Nr).Value = Math.Round(rrcd3("saldoValuta").Value / rrcd3("saldoeuro").Value, 5)
        End If


        ' Opening-balance row: each amount is the cash row (Rig - 2) plus the bank row (Rig - 1).
        ' For example, cash 1000/20 and bank 4000/80 give 5000/100, with ratio 50 in column 6.
        Rig = Rig + 1

        Nr = 1
        MyXl.Application.Cells(Rig, Nr).Font.Bold = True
        MyXl.Application.Cells(Rig, Nr).Value = DataFine

        Nr = 2
        MyXl.Application.Cells(Rig, Nr).Font.Bold = True
        MyXl.Application.Cells(Rig, Nr).Value = DesValuta(C_Valuta)

        Nr = 3
        MyXl.Application.Cells(Rig, Nr).Font.Bold = False
        MyXl.Application.Cells(Rig, Nr).Value = "Esistenza Iniziale"

        Nr = 4
        MyXl.Application.Cells(Rig, Nr).Font.Bold = True
        MyXl.Application.Cells(Rig, Nr).Value = MyXl.Application.Cells(Rig - 2, Nr).Value + MyXl.Application.Cells(Rig - 1, Nr).Value

        Nr = 5
        MyXl.Application.Cells(Rig, Nr).Font.Bold = True
        MyXl.Application.Cells(Rig, Nr).Value = MyXl.Application.Cells(Rig - 2, Nr).Value + MyXl.Application.Cells(Rig - 1, Nr).Value


        Nr = 6
        MyXl.Application.Cells(Rig, Nr).Font.Bold = True
        If Not IsNt(MyXl.Application.Cells(Rig, Nr - 1).Value) Then
            MyXl.Application.Cells(Rig, Nr).Value = Math.Round(MyXl.Application.Cells(Rig, Nr - 2).Value / MyXl.Application.Cells(Rig, Nr - 1).Value, 5)
        End If

        Nr = 7
        MyXl.Application.Cells(Rig, Nr).Font.Bold = True
        MyXl.Application.Cells(Rig, Nr).Value = MyXl.Application.Cells(Rig - 2, Nr).Value + MyXl.Application.Cells(Rig - 1, Nr).Value

        Nr = 8
        MyXl.Application.Cells(Rig, Nr).Font.Bold = True
        MyXl.Application.Cells(Rig, Nr).Value = MyXl.Application.Cells(Rig - 2, Nr).Value + MyXl.Application.Cells(Rig - 1, Nr).Value

        Nr = 9
        MyXl.Application.Cells(Rig, Nr).Font.Bold = True
        If Not IsNt(MyXl.Application.Cells(Rig, Nr - 1).Value) Then
            MyXl.Application.Cells(Rig, Nr).Value = Math.Round(MyXl.Application.Cells(Rig, Nr - 2).Value / MyXl.Application.Cells(Rig, Nr - 1).Value, 5)
        End If

        Nr = 10
        MyXl.Application.Cells(Rig, Nr).Font.Bold = True
        MyXl.Application.Cells(Rig, Nr).Value = MyXl.Application.Cells(Rig - 2, Nr).Value + MyXl.Application.Cells(Rig - 1, Nr).Value

        Nr = 11
        MyXl.Application.Cells(Rig, Nr).Font.Bold = True
        MyXl.Application.Cells(Rig, Nr).Value = MyXl.Application.Cells(Rig - 2, Nr).Value + MyXl.Application.Cells(Rig - 1, Nr).Value

        Nr = 12
        MyXl.Application.Cells(Rig, Nr).Font.Bold = True
        If Not IsNt(MyXl.Application.Cells(Rig, Nr - 1).Value) Then
            MyXl.Application.Cells(Rig, Nr).Value = Math.Round(MyXl.Application.Cells(Rig, Nr - 2).Value / MyXl.Application.Cells(Rig, Nr - 1).Value, 5)
        End If

        ' rrcd3 must be closed before its next Open elsewhere.
        rrcd3.Close()


        If Not IsNt(netTransferred) And Not IsNt(grossbirr) Then

            ' Opening rate as currency over euro, kept to six decimal places against the sheet's
            ' five; 5000 over 100 gives 50. If the euro total is zero, Decimal.Divide raises, and
            ' the handler moves on with TassoCalcolato still holding the seeded rate.
            TassoCalcolato = Math.Round(Decimal.Divide(grossbirr, netTransferred), 6)

            ' Only periods starting after LaDataDef() are logged. The table name carries NomePc
            ' and is reached through cn_temp rather than cn.
            If DataInizio > LaDataDef() Then

                sql = "select * from TmpCambi" & NomePc & ""

                rrcd20.Open(sql, cn_temp, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)

                With rrcd20
                    .AddNew()
                    .Fields("IdValuta").Value = C_Valuta
                    .Fields("Inizio").Value = DataInizio
                    .Fields("Fine").Value = DataFine
                    .Fields("idprogetto").Value = Id_Progetto
                    ' The site is looked up from the project id just stored in the new record.
                    .Fields("idsede").Value = Sede_progetto(.Fields("idprogetto").Value)
                    .Fields("TassoCalcolato").Value = TassoCalcolato
                    .Fields("grossbirr").Value = grossbirr
                    ' The euro total is stored in the neteuro column.
                    .Fields("neteuro").Value = netTransferred
                    .Update()
                    .Close()
                End With

            End If

        End If

        ' Purchase row, taken from rrcd1's current record and dated on the purchase date rather
        ' than DataFine.
        Rig = Rig + 1

        Nr = 1
        Nr = 1
        MyXl.Application.Cells(Rig, Nr).Font.Bold = True
        MyXl.Application.Cells(Rig, Nr).Value = rrcd1("iddate").Value

        Nr = 2
        MyXl.Application.Cells(Rig, Nr).Font.Bold = True
        MyXl.Application.Cells(Rig, Nr).Value = DesValuta(C_Valuta)

        Nr = 3
        MyXl.Application.Cells(Rig, Nr).Font.Bold = False
        MyXl.Application.Cells(Rig, Nr).Value = "Acquisto Valuta"

        Nr = 4
        MyXl.Application.Cells(Rig, Nr).Font.Bold = False
        ' The purchase amounts go in both the balance columns (4/5) and the inflow columns (7/8);
        ' no outflow is written.
        MyXl.Application.Cells(Rig, Nr).Value = rrcd1("grossbirr").Value

        Nr = 5
        MyXl.Application.Cells(Rig, Nr).Font.Bold = False
        MyXl.Application.Cells(Rig, Nr).Value = rrcd1("netTransferred").Value

        ' Folds the purchase into the running totals, so the caller gets opening plus purchase; a
        ' null field adds nothing.
        If Not IsNt(rrcd1("grossbirr").Value) Then grossbirr = grossbirr + rrcd1("grossbirr").Value

        If Not IsNt(rrcd1("netTransferred").Value) Then netTransferred = netTransferred + rrcd1("netTransferred").Value

        Nr = 6
        MyXl.Application.Cells(Rig, Nr).Font.Bold = True
        If Not IsNt(MyXl.Application.Cells(Rig, Nr - 1).Value) Then
            MyXl.Application.Cells(Rig, Nr).Value = Math.Round(MyXl.Application.Cells(Rig, Nr - 2).Value / MyXl.Application.Cells(Rig, Nr - 1).Value, 5)
        End If


        Nr = 7
        MyXl.Application.Cells(Rig, Nr).Font.Bold = False
        MyXl.Application.Cells(Rig, Nr).Value = rrcd1("grossbirr").Value

        Nr = 8
        MyXl.Application.Cells(Rig, Nr).Font.Bold = False
        MyXl.Application.Cells(Rig, Nr).Value = rrcd1("netTransferred").Value

        Nr = 9
        MyXl.Application.Cells(Rig, Nr).Font.Bold = True
        If Not IsNt(MyXl.Application.Cells(Rig, Nr - 1).Value) Then
            MyXl.Application.Cells(Rig, Nr).Value = Math.Round(MyXl.Application.Cells(Rig, Nr - 2).Value / MyXl.Application.Cells(Rig, Nr - 1).Value, 5)
        End If

        Rig = Rig + 1
        ' The purchase date becomes the start of the next period and is returned through the ByRef
        ' argument.
        DataInizio = rrcd1("iddate").Value

        ' Total-available row, summing the opening row (Rig - 2) and the purchase row (Rig - 1).
        Nr = 1
        MyXl.Application.Cells(Rig, Nr).Font.Bold = True
        MyXl.Application.Cells(Rig, Nr).Value = rrcd1("iddate").Value

        Nr = 2
        MyXl.Application.Cells(Rig, Nr).Font.Bold = True
        MyXl.Application.Cells(Rig, Nr).Value = DesValuta(C_Valuta)

        Nr = 3
        MyXl.Application.Cells(Rig, Nr).Font.Bold = False
        MyXl.Application.Cells(Rig, Nr).Value = "Totale Disp.Valuta"

        Nr = 4
        MyXl.Application.Cells(Rig, Nr).Font.Bold = True
        MyXl.Application.Cells(Rig, Nr).Value = MyXl.Application.Cells(Rig - 2, Nr).Value + MyXl.Application.Cells(Rig - 1, Nr).Value

        Nr = 5
        MyXl.Application.Cells(Rig, Nr).Font.Bold = True
        MyXl.Application.Cells(Rig, Nr).Value = MyXl.Application.Cells(Rig - 2, Nr).Value + MyXl.Application.Cells(Rig - 1, Nr).Value


        Nr = 6
        MyXl.Application.Cells(Rig, Nr).Font.Bold = True
        If Not IsNt(MyXl.Application.Cells(Rig, Nr - 1).Value) Then
            MyXl.Application.Cells(Rig, Nr).Value = Math.Round(MyXl.Application.Cells(Rig, Nr - 2).Value / MyXl.Application.Cells(Rig, Nr - 1).Value, 5)
        End If

        ' Columns 7 and 8 are written three times here; only the net values written further down
        ' remain.
        Nr = 7
        MyXl.Application.Cells(Rig, Nr).Font.Bold = False
        MyXl.Application.Cells(Rig, Nr).Value = 0

        Nr = 8
        MyXl.Application.Cells(Rig, Nr).Font.Bold = True
        MyXl.Application.Cells(Rig, Nr).Value = 0

        Nr = 7
        MyXl.Application.Cells(Rig, Nr).Font.Bold = True
        MyXl.Application.Cells(Rig, Nr).Value = MyXl.Application.Cells(Rig - 2, Nr).Value + MyXl.Application.Cells(Rig - 1, Nr).Value

        Nr = 8
        MyXl.Application.Cells(Rig, Nr).Font.Bold = True
        MyXl.Application.Cells(Rig, Nr).Value = MyXl.Application.Cells(Rig - 2, Nr).Value + MyXl.Application.Cells(Rig - 1, Nr).Value

        Nr = 9
        MyXl.Application.Cells(Rig, Nr).Font.Bold = True
        If Not IsNt(MyXl.Application.Cells(Rig, Nr - 1).Value) Then
            MyXl.Application.Cells(Rig, Nr).Value = Math.Round(MyXl.Application.Cells(Rig, Nr - 2).Value / MyXl.Application.Cells(Rig, Nr - 1).Value, 5)
        End If


        ' Net inflow: inflows of both rows minus their outflows, found three columns to the right
        ' (10 and 11). For example, an opening inflow of 3000/60 with an outflow of 1000/20, plus
        ' a purchase of 2000/40, gives 4000 and 80.
        Nr = 7
        MyXl.Application.Cells(Rig, Nr).Font.Bold = True
        MyXl.Application.Cells(Rig, Nr).Value = MyXl.Application.Cells(Rig - 2, Nr).Value + MyXl.Application.Cells(Rig - 1, Nr).Value - MyXl.Application.Cells(Rig - 2, Nr + 3).Value - MyXl.Application.Cells(Rig - 1, Nr + 3).Value

        Nr = 8
        MyXl.Application.Cells(Rig, Nr).Font.Bold = True
        MyXl.Application.Cells(Rig, Nr).Value = MyXl.Application.Cells(Rig - 2, Nr).Value + MyXl.Application.Cells(Rig - 1, Nr).Value - MyXl.Application.Cells(Rig - 2, Nr + 3).Value - MyXl.Application.Cells(Rig - 1, Nr + 3).Value


        ' The ratio is recomputed from the net values, replacing the one above; 4000 over 80 gives
        ' 50.
        Nr = 9
        MyXl.Application.Cells(Rig, Nr).Font.Bold = True
        If Not IsNt(MyXl.Application.Cells(Rig, Nr - 1).Value) Then
            MyXl.Application.Cells(Rig, Nr).Value = Math.Round(MyXl.Application.Cells(Rig, Nr - 2).Value / MyXl.Application.Cells(Rig, Nr - 1).Value, 5)
        End If

        ' Leaves before the label so the normal path never runs the handler.
        Exit Sub
' Every error after the handler was set lands here and resumes at the next statement.
fine:
        Resume Next

    End Sub

End Module
