' Rebuilds SQL Server views over the ledger table partitadoppia joined to contatti, each time by
' dropping the view and then creating it again. ElaboraFornitoriNonZero and CaricaFornitoriZero
' both produce the view MastriFornitoriAcces: the first lists each movement in a date range, with
' an optional carried-forward row, and the second holds one net row per contact. Whichever of the
' two ran last decides the shape of that view. ControllaScadenziari rebuilds two summary views
' that set ledger balances beside scheduled amounts. All three build their text in the shared sql
' variable and run it through EseguiSqlComm.
Partial Module CalcolaScadenze
    Friend Sub ElaboraFornitoriNonZero(ByRef DataBilancio As Date, ByRef Datainizio As Date, ByRef DataFine As Date, ByRef MastroInizio As String, ByRef MastroFine As String)

        ' Lets the drop fail quietly when the view does not exist yet. It also means a failing
        ' CREATE is skipped without any notice.
        On Error Resume Next
        sql = "drop view MastriFornitoriAcces"
        EseguiSqlComm(sql)
        sql = " CREATE VIEW [MastriFornitoriAcces] AS "

        ' DateSerial rolls a day of 0 back into the previous month, so when Datainizio is day 1 of
        ' a month this gives the last day of the month before.
        Dim DataMenoUno As Date = DateSerial(Year(Datainizio), Month(Datainizio), DateAndTime.Day(Datainizio) - 1)


        ' When the balance date comes before the period, a carried-forward part is added first. It
        ' sums movements from DataBilancio up to the day before Datainizio and dates them at
        ' Datainizio. Both SELECTs must list 14 columns in the same order, because UNION takes its
        ' column names from this first part.
        If (DataBilancio < Datainizio) Then
            ' riporto anno precedente prima parte di UNION
            sql += vbCrLf & " SELECT "
            sql += vbCrLf & " contatti.IdTipoAnagrafica,"
            sql += vbCrLf & " contatti.NomeSocietà,"
            ' StringaData's output is pasted in unquoted, so it must already form a complete SQL
            ' date expression.
            sql += StringaData(Datainizio) & " As DataInizio,"
            sql += StringaData(DataFine) & " As Datafine,"

            sql += vbCrLf & " partitadoppia.IDContatto, "
            sql += vbCrLf & " partitadoppia.IdValuta,"
            sql += StringaData(Datainizio) & " AS DataTransazione,"
            sql += vbCrLf & " 'Riporto dal periodo precedente' as Description,"
            sql += vbCrLf & " Sum(partitadoppia.ImportoDepositi) AS [Sum Of ImportoDepositi],"
            sql += vbCrLf & " Sum(partitadoppia.ImportoPrelievi) AS [Sum Of ImportoPrelievi],"
            sql += vbCrLf & " Sum(partitadoppia.EuroDepositi) AS [Sum Of EuroDepositi],"
            sql += vbCrLf & " Sum(partitadoppia.EuroPrelievi) AS [Sum Of EuroPrelievi],"
            sql += vbCrLf & " 0 as numerotransazione, 0 as saldo"
            sql += vbCrLf & " From partitadoppia inner join contatti on contatti.idcontatto = partitadoppia.idcontatto"
            sql += vbCrLf & " where "
            sql += vbCrLf & " ( "
            sql += vbCrLf & " partitadoppia.DataTransazione between "
            sql += StringaData(DataBilancio)
            sql += vbCrLf & " And "
            sql += StringaData(DataMenoUno)
            sql += vbCrLf & " ) "

            ' The name range is used only when IsNt holds for neither bound. Doubling single
            ' quotes keeps an apostrophe inside a name as part of the literal. BETWEEN compares
            ' names as text and includes both ends.
            If Not IsNt(MastroInizio) And Not IsNt(MastroFine) Then
                sql += vbCrLf & " And "
                sql += vbCrLf & " contatti.NomeSocietà between '"
                sql += Replace(MastroInizio, "'", "''") & "' And '"
                sql += Replace(MastroFine, "'", "''") & "' "
            End If

            ' Grouping by contact and currency gives one carried-forward row per contact and
            ' currency pair.
            sql += vbCrLf & " GROUP BY "
            sql += vbCrLf & " contatti.IdTipoAnagrafica,"
            sql += vbCrLf & " contatti.NomeSocietà,"
            sql += vbCrLf & " partitadoppia.IDContatto,"
            sql += vbCrLf & " partitadoppia.IdValuta"
            ' A plain UNION, unlike UNION ALL, keeps only one copy of any rows that match in all
            ' 14 columns across both parts.
            sql += vbCrLf & " UNION "
        End If

        sql += vbCrLf & " SELECT "
        sql += vbCrLf & " contatti.IdTipoAnagrafica,"
        sql += vbCrLf & " contatti.NomeSocietà,"
        sql += StringaData(Datainizio) & " As DataInizio,"
        sql += StringaData(DataFine) & " As DataFine,"
        sql += vbCrLf & " partitadoppia.IDContatto, "
        sql += vbCrLf & " partitadoppia.IdValuta,"

        ' Period movements are passed through one by one. The saldo column is a fixed 0 in both
        ' parts.
        sql += vbCrLf & " DataTransazione,"
        sql += vbCrLf & " Description,"
        sql += vbCrLf & " partitadoppia.ImportoDepositi,"
        sql += vbCrLf & " partitadoppia.ImportoPrelievi,"
        sql += vbCrLf & " partitadoppia.EuroDepositi,"
        sql += vbCrLf & " partitadoppia.EuroPrelievi,"
        sql += vbCrLf & " partitadoppia.numerotransazione, 0 as saldo "

        sql += vbCrLf & " "
        sql += vbCrLf & " From partitadoppia inner join contatti on contatti.idcontatto = partitadoppia.idcontatto"
        sql += vbCrLf & " where "
        sql += vbCrLf & " ( "
        sql += vbCrLf & " partitadoppia.DataTransazione between "
        sql += StringaData(Datainizio)
        sql += vbCrLf & " And "
        sql += StringaData(DataFine)
        sql += vbCrLf & " ) "

        If Not IsNt(MastroInizio) And Not IsNt(MastroFine) Then
            sql += vbCrLf & " And "
            sql += vbCrLf & " contatti.NomeSocietà between '"
            sql += Replace(MastroInizio, "'", "''") & "' And '"
            sql += Replace(MastroFine, "'", "''") & "' "
        End If

        ' This correlated subquery keeps a contact's period rows only when its euro net for
        ' Datainizio..DataFine is not zero. For example, deposits of 100 against withdrawals of
        ' 100 give 0, so the contact drops out of this part. The net spans all currencies and
        ' ignores the name range, and the carried-forward part is not filtered by it.
        sql += vbCrLf & " and  ( SELECT "
        sql += vbCrLf & " cast(Sum(b.EuroDepositi-b.EuroPrelievi)  AS decimal(18, 2))"
        sql += vbCrLf & " From partitadoppia as B "
        sql += vbCrLf & " where "
        sql += vbCrLf & " B.DataTransazione between "
        sql += StringaData(Datainizio)
        sql += vbCrLf & " and "
        sql += StringaData(DataFine)
        sql += vbCrLf & " And "
        sql += vbCrLf & " B.IDContatto = partitadoppia.IDContatto) <>0"

        EseguiSqlComm(sql)

    End Sub


    ''' <summary>
    ''' Builds the same view as one row per contact with a net over the period and no currency
    ''' column. The nets are given the names ImportoPrelievi and EuroPrelievi, even though they hold
    ''' deposits minus withdrawals.
    ''' </summary>
    Friend Sub CaricaFornitoriZero(ByRef DataBilancio As Date, ByRef Datainizio As Date, ByRef DataFine As Date, ByRef MastroInizio As String, ByRef MastroFine As String)

        On Error Resume Next
        sql = "drop view MastriFornitoriAcces"
        EseguiSqlComm(sql)
        sql = " CREATE VIEW [MastriFornitoriAcces] AS "

        Dim DataPiuUno As Date = DateSerial(Year(DataFine), Month(DataFine), DateAndTime.Day(DataFine) + 1)

        sql += vbCrLf & " SELECT "
        sql += vbCrLf & " contatti.IdTipoAnagrafica,"
        sql += vbCrLf & " contatti.NomeSocietà,"
        sql += StringaData(Datainizio) & " As DataInizio,"
        sql += StringaData(DataFine) & " As Datafine,"
        sql += vbCrLf & " partitadoppia.IDContatto, "
        ' The cast rounds to two decimals. For example, deposits of 250.00 less withdrawals of
        ' 100.50 give 149.50.
        sql += vbCrLf & " cast(Sum(partitadoppia.ImportoDepositi-partitadoppia.ImportoPrelievi)  AS decimal(18, 2)) As ImportoPrelievi,"
        sql += vbCrLf & " cast(Sum(partitadoppia.EuroDepositi-partitadoppia.EuroPrelievi)  AS decimal(18, 2)) As EuroPrelievi"
        sql += vbCrLf & " From partitadoppia inner join contatti on contatti.idcontatto = partitadoppia.idcontatto"
        sql += vbCrLf & " where "
        sql += vbCrLf & " partitadoppia.DataTransazione between "
        sql += StringaData(Datainizio)
        sql += vbCrLf & " and "
        sql += StringaData(DataFine)

        If Not IsNt(MastroInizio) And Not IsNt(MastroFine) Then
            sql += vbCrLf & " And "
            sql += vbCrLf & " contatti.NomeSocietà between '"
            sql += Replace(MastroInizio, "'", "''") & "' And '"
            sql += Replace(MastroFine, "'", "''") & "' "
        End If

        sql += vbCrLf & " GROUP BY "
        sql += vbCrLf & " contatti.IdTipoAnagrafica,"
        sql += vbCrLf & " contatti.NomeSocietà,"
        sql += vbCrLf & " partitadoppia.IDContatto"
        ' HAVING tests the uncast euro sum, so a contact that is exactly balanced is left out.
        sql += vbCrLf & " having "
        sql += vbCrLf & " Sum(partitadoppia.EuroDepositi-partitadoppia.EuroPrelievi) <>0 "

        EseguiSqlComm(sql)

    End Sub


    ''' <summary>
    ''' Recreates the client and supplier balance views. Each column sums over all dates, with no
    ''' period filter.
    ''' </summary>
    Friend Sub ControllaScadenziari()

        On Error Resume Next
        ' This second statement overrides the first. Errors jump to L0, which resumes at the
        ' statement after the one that failed, so each drop or create still runs in turn.
        On Error GoTo L0

        EseguiSqlComm("drop view EstrazioneEstrattiContiClienti")

        ' SQL Server stores these two settings with a view when it is created. They reach the
        ' CREATE only if EseguiSqlComm runs them in the same session.
        EseguiSqlComm("SET QUOTED_IDENTIFIER ON")
        EseguiSqlComm("SET ANSI_NULLS ON")

        sql = "Create view EstrazioneEstrattiContiClienti"
        sql += vbCrLf & " AS"
        sql += vbCrLf & " SELECT     TOP 100 PERCENT "
        sql += vbCrLf & " PartitaDoppia.idcontatto, "
        ' For clients the ledger balance is deposits minus withdrawals, per contact.
        sql += vbCrLf & " cast(sum(eurodepositi-europrelievi) AS decimal(18, 2)) as Contabilità, "
        ' Each CASE turns the NULL that SUM returns for a contact with no ClientiIncassi rows into
        ' 0. The match is made on the IdFornitore column.
        sql += vbCrLf & " CASE WHEN"
        sql += vbCrLf & " (SELECT     SUM(ClientiIncassi.ImportoPagamento) AS Scadenze"
        sql += vbCrLf & " From ClientiIncassi "
        sql += vbCrLf & " WHERE     (ClientiIncassi.IdFornitore = partitadoppia.idcontatto )"
        sql += vbCrLf & " )"
        sql += vbCrLf & " IS NULL THEN 0 ELSE "
        sql += vbCrLf & " cast("
        sql += vbCrLf & " (SELECT     SUM(ClientiIncassi.ImportoPagamento) AS Scadenze"
        sql += vbCrLf & " From ClientiIncassi "
        sql += vbCrLf & " WHERE     (ClientiIncassi.IdFornitore = partitadoppia.idcontatto )"
        sql += vbCrLf & " )  AS decimal(18, 2)) "
        sql += vbCrLf & " end AS Scadenziario  "
        sql += vbCrLf & ", "
        sql += vbCrLf & " CASE WHEN"
        sql += vbCrLf & " (SELECT     SUM(ClientiIncassi.ImportoPagato) AS Scadenze"
        sql += vbCrLf & " From ClientiIncassi "
        sql += vbCrLf & " WHERE     (ClientiIncassi.IdFornitore = partitadoppia.idcontatto)) "
        sql += vbCrLf & " IS NULL THEN 0 ELSE "
        sql += vbCrLf & " cast((SELECT     SUM(ClientiIncassi.ImportoPagato) AS Scadenze"
        sql += vbCrLf & " From ClientiIncassi "
        sql += vbCrLf & " WHERE     (ClientiIncassi.IdFornitore = partitadoppia.idcontatto) "
        sql += vbCrLf & " )  AS decimal(18, 2))"
        sql += vbCrLf & " end AS ScadPagato "
        ' Riba is a fixed 0 column.
        sql += vbCrLf & ", 0"
        sql += vbCrLf & " AS Riba  "
        sql += vbCrLf & " FROM         "
        sql += vbCrLf & " PartitaDoppia "
        sql += vbCrLf & " inner JOIN"
        sql += vbCrLf & " contatti on contatti.idcontatto = PartitaDoppia.idcontatto "
        ' Only contact types 1, 8 and 13 are included. Since no other condition is present, the
        ' ORs need no parentheses.
        sql += vbCrLf & " where contatti.idtipoanagrafica = 1"
        sql += vbCrLf & "   or Contatti.idtipoanagrafica = 8   " & vbCrLf
        sql += vbCrLf & "   or contatti.idtipoanagrafica = 13   " & vbCrLf
        sql += vbCrLf & " group by "
        sql += vbCrLf & " PartitaDoppia.idcontatto "
        EseguiSqlComm(sql)

        EseguiSqlComm("drop view EstrazioneEstrattiContiFornitori")

        ' For suppliers the sign is reversed, withdrawals minus deposits. Debito and Credito sum
        ' ImportoPagamento and ImportoPagato from FornitoriPagamenti, and a missing sum becomes 0.
        sql = "Create view EstrazioneEstrattiContiFornitori"
        sql += vbCrLf & " AS"
        sql += vbCrLf & " SELECT     TOP 100 PERCENT "
        sql += vbCrLf & " contatti.idcontatto, "
        sql += vbCrLf & " case when"
        sql += vbCrLf & " sum(europrelievi-eurodepositi) "
        sql += vbCrLf & " is null then 0 else "
        sql += vbCrLf & " cast(sum(europrelievi-eurodepositi) AS decimal(18, 2)) end As Contabilità, "
        sql += vbCrLf & " case when"
        sql += vbCrLf & " (SELECT     SUM(ImportoPagamento) AS Scadenze"
        sql += vbCrLf & " From FornitoriPagamenti"
        sql += vbCrLf & " WHERE     (FornitoriPagamenti.IdFornitore = contatti.idcontatto))  "
        sql += vbCrLf & " is null then 0 else "
        sql += vbCrLf & " cast((SELECT     SUM(ImportoPagamento) AS Scadenze"
        sql += vbCrLf & " From FornitoriPagamenti"
        sql += vbCrLf & " WHERE     (FornitoriPagamenti.IdFornitore = contatti.idcontatto))  AS decimal(18, 2)) "
        sql += vbCrLf & " end AS Debito,  "
        sql += vbCrLf & " case when"
        sql += vbCrLf & " (SELECT     SUM(ImportoPagato) AS Scadenze"
        sql += vbCrLf & " From FornitoriPagamenti"
        sql += vbCrLf & " WHERE     (FornitoriPagamenti.IdFornitore = contatti.idcontatto))   "
        sql += vbCrLf & " is null then 0 else "
        sql += vbCrLf & " cast((SELECT     SUM(ImportoPagato) AS Scadenze"
        sql += vbCrLf & " From FornitoriPagamenti"
        sql += vbCrLf & " WHERE     (FornitoriPagamenti.IdFornitore = contatti.idcontatto))  AS decimal(18, 2)) "
        sql += vbCrLf & " end AS Credito  "
        sql += vbCrLf & " FROM contatti inner join        "
        sql += vbCrLf & " PartitaDoppia "
        sql += vbCrLf & " on contatti.idcontatto = PartitaDoppia.idcontatto "
        sql += vbCrLf & " where  "
        ' AND binds tighter than OR, so this reads as two alternatives: types outside 14–16 that
        ' have FornitoriPagamenti rows, or types outside 14–16 that have fornitoridebiti rows. A
        ' contact with only fornitoridebiti rows is still listed, with Debito and Credito at 0.
        sql += vbCrLf & "  (NOT (Contatti.IdTipoAnagrafica BETWEEN 14 AND 16))"
        sql += vbCrLf & " AND EXISTS"
        sql += vbCrLf & " (SELECT     Idfornitore"
        sql += vbCrLf & " From fornitoripagamenti"
        sql += vbCrLf & " WHERE      fornitoripagamenti.idfornitore = partitadoppia.idcontatto) OR"
        sql += vbCrLf & " (NOT (Contatti.IdTipoAnagrafica BETWEEN 14 AND 16)) AND EXISTS"
        sql += vbCrLf & " (SELECT     Idfornitore"
        sql += vbCrLf & " From fornitoridebiti"
        sql += vbCrLf & " WHERE      fornitoridebiti.idfornitore = partitadoppia.idcontatto)"

        sql += vbCrLf & " group by "
        sql += vbCrLf & " contatti.idcontatto "

        EseguiSqlComm(sql)

        ' Stops the normal path here. Reaching Resume Next without an active error would itself
        ' raise an error.
        Exit Sub


' Error handler: skips the failing statement and carries on with the next one.
L0:
        Resume Next
    End Sub


End Module
