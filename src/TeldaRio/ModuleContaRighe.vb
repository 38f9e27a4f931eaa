' Builds ten date-bounded SQL views over the partitadoppia table. It then answers, per account or
' per contact, how many currencies, project codes, competence branches or administrative branches
' occur, and which code of each is the lowest. CreaViewConta must run first with the wanted range,
' because the F_Count functions read those views with no date filter of their own and only check
' that their date arguments are set. The F_Min functions skip the views and query partitadoppia
' directly with the range they are given. An early exit on missing arguments, or a query that
' returns no row, leaves the result at 0.
Imports ADODB
Module ModuleContaRighe
    ''' <summary>
    ''' Query text for every F_ function in this module. Each function rebuilds it from its first
    ''' assignment and opens it right away, so one call never depends on what another left here.
    ''' </summary>
    Dim Ssql As String
    ''' <summary>
    ''' Rebuilds the views for DataInizio to DataFine, with both ends included by BETWEEN, and can
    ''' narrow them to one competence branch C_Sede. The views are database objects, so every later
    ''' F_Count call against this database sees the range of the last rebuild. An omitted C_Sede
    ''' arrives as Nothing, which is 0 for a Double. The branch filter is added only where IsNt
    ''' reports C_Sede as set.
    ''' </summary>
    Public Sub CreaViewConta(ByRef DataInizio As Date, ByRef DataFine As Date, Optional ByRef C_Sede As Double = Nothing)

On Error Resume Next

' The L0 handler does Resume Next, so any failing statement is skipped and the next one runs. A
' Drop View of a view that does not exist yet, or a CREATE VIEW that fails, does not stop the sub,
' and the caller gets no signal.
On Error GoTo L0

        ' Every view is dropped before any is created, because CREATE VIEW fails on a name that
        ' already exists. The Contatti group is dropped first, then the Conti group.
        sql = " Drop View RaggruppaValuteContatti "
        cn.Execute(sql)
        sql = " Drop View RaggruppaProgettiContatti "
        cn.Execute(sql)
        sql = " Drop View SaldiProgettiContatti "
        cn.Execute(sql)
        sql = " Drop View SaldiSedeContatti "
        cn.Execute(sql)
        sql = " Drop View RaggruppaBranchContatti "
        cn.Execute(sql)
        sql = " Drop View RaggruppaFieldContatti "
        cn.Execute(sql)

        sql = " Drop View RaggruppaValuteConti "
        cn.Execute(sql)
        sql = " Drop View RaggruppaProgettiConti "
        cn.Execute(sql)
        sql = " Drop View RaggruppaBranchConti "
        cn.Execute(sql)
        sql = " Drop View RaggruppaFieldConti "
        cn.Execute(sql)

        ' One row per contact, account and competence branch, holding the net amount of the
        ' period. Example: contact 4, account 10, branch 2, with deposits of 100 and 30 and a
        ' withdrawal of 50, gives Euro 80.
        sql = " CREATE VIEW [SaldiSedeContatti] AS ("
        sql = sql & vbNewLine & " SELECT "
        sql = sql & vbNewLine & " IDContatto"
        sql = sql & vbNewLine & ", IDConto"
        sql = sql & vbNewLine & ", idSedeCompetenza "
        ' If Eurodepositi or Europrelievi is NULL on a row, the difference is NULL and SUM ignores
        ' it, so that row adds nothing to Euro.
        sql = sql & vbNewLine & ", Sum(Eurodepositi-Europrelievi) as Euro"
        sql = sql & vbNewLine & " From partitadoppia"
        sql = sql & vbNewLine & " where DataTransazione between " & StringaData(DataInizio) & " and " & StringaData(DataFine)
        sql = sql & vbNewLine & " GROUP BY IDContatto"
        sql = sql & vbNewLine & ", IDConto"
        sql = sql & vbNewLine & ", idSedeCompetenza "
        ' Contacts of 0 or below are dropped after grouping. The branch filter below extends this
        ' same HAVING clause; idSedeCompetenza is a grouping column, so it keeps the same groups a
        ' WHERE test would.
        sql = sql & vbNewLine & " HAVING      (IDContatto > 0)"
        If IsNt(C_Sede) = False Then
            sql = sql & vbNewLine & " and idSedeCompetenza =" & C_Sede
        End If
        sql = sql & vbNewLine & ")"
        cn.Execute(sql)


        ' Same net sums, keyed by project instead of branch. There is no HAVING here, so contacts
        ' of 0, below 0 or NULL also get rows. The branch filter sits in WHERE, before grouping.
        sql = " CREATE VIEW [SaldiProgettiContatti] AS ("
        sql = sql & vbNewLine & " SELECT "
        sql = sql & vbNewLine & " IDContatto"
        sql = sql & vbNewLine & ", IDConto"
        sql = sql & vbNewLine & ", IdProgetto "
        sql = sql & vbNewLine & ", Sum(Eurodepositi-Europrelievi) as Euro"
        sql = sql & vbNewLine & " From partitadoppia"
        sql = sql & vbNewLine & " where DataTransazione between " & StringaData(DataInizio) & " and " & StringaData(DataFine)
        If IsNt(C_Sede) = False Then
            sql = sql & vbNewLine & " and idSedeCompetenza =" & C_Sede
        End If
        sql = sql & vbNewLine & " GROUP BY IDContatto"
        sql = sql & vbNewLine & ", IDConto"
        sql = sql & vbNewLine & ", IdProgetto "
        sql = sql & vbNewLine & ")"
        cn.Execute(sql)


        'raggruppa per contatto in coto per e in valuta per
        'contare le raggruppazioni per valuta
        sql = " CREATE VIEW [RaggruppaValuteContatti] AS ("
        ' GROUP BY with no aggregate leaves one row per distinct contact and currency pair, so
        ' counting a contact's rows counts its currencies. Example: contact 7 with entries in
        ' currencies 1, 1 and 3 gives rows (7,1) and (7,3), a count of 2. A NULL currency forms
        ' its own row, but COUNT(IdValuta) skips it.
        sql = sql & vbNewLine & " SELECT "
        sql = sql & vbNewLine & " TOP (100) PERCENT "
        sql = sql & vbNewLine & " IDContatto"
        sql = sql & vbNewLine & ", IdValuta"
        sql = sql & vbNewLine & " From partitadoppia"
        sql = sql & vbNewLine & " where DataTransazione between " & StringaData(DataInizio) & " and " & StringaData(DataFine)
        If IsNt(C_Sede) = False Then
            sql = sql & vbNewLine & " and idSedeCompetenza =" & C_Sede
        End If
        sql = sql & vbNewLine & " GROUP BY IDContatto"
        sql = sql & vbNewLine & ", IdValuta"
        sql = sql & vbNewLine & " HAVING      (IDContatto > 0)"
        sql = sql & vbNewLine & ")"
        cn.Execute(sql)

        'raggruppa per contatto in coto per e in progetti
        'contare le raggruppazioni per progetti (codici extra conto)
        sql = " CREATE VIEW [RaggruppaProgettiContatti] AS ("
        ' Same pairing for contact and project code, counted by F_CountidContattoProgetti when a
        ' contact is given.
        sql = sql & vbNewLine & " SELECT "
        sql = sql & vbNewLine & " TOP (100) PERCENT "
        sql = sql & vbNewLine & " IDContatto"
        sql = sql & vbNewLine & ", IdProgetto"
        sql = sql & vbNewLine & " From partitadoppia"
        sql = sql & vbNewLine & " where DataTransazione between " & StringaData(DataInizio) & " and " & StringaData(DataFine)
        If IsNt(C_Sede) = False Then
            sql = sql & vbNewLine & " and idSedeCompetenza =" & C_Sede
        End If
        sql = sql & vbNewLine & " GROUP BY IDContatto"
        sql = sql & vbNewLine & ", IdProgetto"
        sql = sql & vbNewLine & " HAVING      (IDContatto > 0)"
        sql = sql & vbNewLine & ")"
        cn.Execute(sql)

        'raggruppa per contatto in coto per e in sede di competenza
        'contare le raggruppazioni per sedecompetenza
        sql = " CREATE VIEW [RaggruppaBranchContatti] AS ("
        ' Contact and competence-branch pairs, read by F_CountidContattoComp. With C_Sede set,
        ' each contact has at most one row here.
        sql = sql & vbNewLine & " SELECT "
        sql = sql & vbNewLine & " TOP (100) PERCENT "
        sql = sql & vbNewLine & " IDContatto"
        sql = sql & vbNewLine & ", idSedeCompetenza"
        sql = sql & vbNewLine & " From partitadoppia"
        sql = sql & vbNewLine & " where DataTransazione between " & StringaData(DataInizio) & " and " & StringaData(DataFine)
        sql = sql & vbNewLine & " GROUP BY IDContatto"
        sql = sql & vbNewLine & ", idSedeCompetenza"
        sql = sql & vbNewLine & " HAVING      (IDContatto > 0)"
        ' The branch test joins the HAVING clause after IDContatto > 0. Since it tests the grouped
        ' column itself, every row kept belongs to C_Sede.
        If IsNt(C_Sede) = False Then
            sql = sql & vbNewLine & " and idSedeCompetenza =" & C_Sede
        End If
        sql = sql & vbNewLine & ")"
        cn.Execute(sql)

        'raggruppa per contatto in coto per e in sede amm
        'contare le raggruppazioni per amministrative
        sql = " CREATE VIEW [RaggruppaFieldContatti] AS ("
        ' Pairs contacts with idSedeAmm, yet the optional filter still tests idSedeCompetenza.
        ' With C_Sede set, only entries booked to that competence branch feed these administrative
        ' pairs.
        sql = sql & vbNewLine & " SELECT "
        sql = sql & vbNewLine & " TOP (100) PERCENT "
        sql = sql & vbNewLine & " IDContatto"
        sql = sql & vbNewLine & ", idSedeAmm"
        sql = sql & vbNewLine & " From partitadoppia"
        sql = sql & vbNewLine & " where DataTransazione between " & StringaData(DataInizio) & " and " & StringaData(DataFine)
        If IsNt(C_Sede) = False Then
            sql = sql & vbNewLine & " and idSedeCompetenza =" & C_Sede
        End If
        sql = sql & vbNewLine & " GROUP BY IDContatto"
        sql = sql & vbNewLine & ", idSedeAmm"
        sql = sql & vbNewLine & " HAVING      (IDContatto > 0)"
        sql = sql & vbNewLine & ")"
        cn.Execute(sql)

        'raggruppa per contatto in in valuta per 
        'contare le raggruppazioni per valuta
        sql = " CREATE VIEW [RaggruppaValuteConti] AS ("
        ' The Conti views group by account, contact and code, with no test on the contact. A
        ' contact of 0 or below therefore still forms its own row. The F_CountidConto functions
        ' count those rows as they are; the contact functions add IDContatto > 0 themselves.
        sql = sql & vbNewLine & " SELECT "
        sql = sql & vbNewLine & " TOP (100) PERCENT "
        sql = sql & vbNewLine & " IDConto, Idcontatto"
        sql = sql & vbNewLine & ", IdValuta"
        sql = sql & vbNewLine & " From partitadoppia"
        sql = sql & vbNewLine & " where DataTransazione between " & StringaData(DataInizio) & " and " & StringaData(DataFine)
        If IsNt(C_Sede) = False Then
            sql = sql & vbNewLine & " and idSedeCompetenza =" & C_Sede
        End If
        sql = sql & vbNewLine & " GROUP BY IDConto, IdContatto"
        sql = sql & vbNewLine & ", IdValuta"
        sql = sql & vbNewLine & ")"
        cn.Execute(sql)


        'raggruppa per contatto in e in progetti
        'contare le raggruppazioni per progetti (codici extra conto)
        sql = " CREATE VIEW [RaggruppaProgettiConti] AS ("
        sql = sql & vbNewLine & " SELECT "
        sql = sql & vbNewLine & " TOP (100) PERCENT "
        sql = sql & vbNewLine & " IDConto, Idcontatto"
        sql = sql & vbNewLine & ", IdProgetto"
        sql = sql & vbNewLine & " From partitadoppia"
        sql = sql & vbNewLine & " where DataTransazione between " & StringaData(DataInizio) & " and " & StringaData(DataFine)
        If IsNt(C_Sede) = False Then
            sql = sql & vbNewLine & " and idSedeCompetenza =" & C_Sede
        End If
        sql = sql & vbNewLine & " GROUP BY IDConto, IdContatto"
        sql = sql & vbNewLine & ", IdProgetto"
        sql = sql & vbNewLine & ")"
        cn.Execute(sql)

        'raggruppa per contatto in e in sede di competenza
        'contare le raggruppazioni per sedecompetenza
        sql = " CREATE VIEW [RaggruppaBranchConti] AS ("
        sql = sql & vbNewLine & " SELECT "
        sql = sql & vbNewLine & " TOP (100) PERCENT "
        sql = sql & vbNewLine & " IDConto, Idcontatto"
        sql = sql & vbNewLine & ", idSedeCompetenza"
        sql = sql & vbNewLine & " From partitadoppia"
        sql = sql & vbNewLine & " where DataTransazione between " & StringaData(DataInizio) & " and " & StringaData(DataFine)
        sql = sql & vbNewLine & " GROUP BY IDConto, IdContatto"
        sql = sql & vbNewLine & ", idSedeCompetenza"
        ' This query has no HAVING before this point, so the branch filter opens one with the
        ' keyword having instead of joining with and. The effect matches a WHERE test because
        ' idSedeCompetenza is grouped.
        If IsNt(C_Sede) = False Then
            sql = sql & vbNewLine & " having idSedeCompetenza =" & C_Sede
        End If
        sql = sql & vbNewLine & ")"
        cn.Execute(sql)

        'raggruppa per contatto in e in sede amm
        'contare le raggruppazioni per amministrative
        sql = " CREATE VIEW [RaggruppaFieldConti] AS ("
        sql = sql & vbNewLine & " SELECT "
        sql = sql & vbNewLine & " TOP (100) PERCENT "
        sql = sql & vbNewLine & " IDConto, Idcontatto"
        sql = sql & vbNewLine & ", idSedeAmm"
        sql = sql & vbNewLine & " From partitadoppia"
        sql = sql & vbNewLine & " where DataTransazione between " & StringaData(DataInizio) & " and " & StringaData(DataFine)
        If IsNt(C_Sede) = False Then
            sql = sql & vbNewLine & " and idSedeCompetenza =" & C_Sede
        End If
        sql = sql & vbNewLine & " GROUP BY IDConto, IdContatto"
        sql = sql & vbNewLine & ", idSedeAmm"
        sql = sql & vbNewLine & ")"
        cn.Execute(sql)


        ' Normal flow leaves here, so L0 is reached only through an error. Its Resume Next
        ' continues at the statement after the one that failed.
        Exit Sub
L0:
        Resume Next
    End Sub

    ''' <summary>
    ''' Counts the rows of RaggruppaValuteConti for account C_Conto, and for contact C_Contatto when
    ''' set. Without a contact each row is an account, contact and currency triple, so a currency
    ''' shared by contacts is counted once per contact. Example: contacts 3 and 8 in currency 1,
    ''' plus contact 3 in currency 2, give 3. The range is the one CreaViewConta last built.
    ''' </summary>
    Public Function F_CountidContoValute(ByRef DataInizio As Date, ByRef DataFine As Date, ByRef C_Valuta As Double, ByRef C_Conto As Double, ByRef C_Contatto As Double) As Double
On Error Resume Next
        F_CountidContoValute = 0
        'se c'e`  un errore il risultato e` zero
        If IsNt(DataInizio) = True Then Exit Function
        If IsDate(DataInizio) = 0 Then Exit Function
        If IsNt(DataFine) = True Then Exit Function
        If IsDate(DataFine) = 0 Then Exit Function

        ' The account is required. Without it the function returns 0 before any query.
        If IsNt(C_Conto) = True Then Exit Function

        Dim rs As New ADODB.Recordset
        With rs

            Ssql = "select count(IdValuta) as Con"
            Ssql = Ssql & " from RaggruppaValuteConti  "
            Ssql = Ssql & " where "
            Ssql = Ssql & " ( idConto =" & C_Conto
            Ssql = Ssql & " ) "
            If IsNt(C_Contatto) = False Then
                Ssql = Ssql & " and "
                Ssql = Ssql & " ( idcontatto =" & C_Contatto
                Ssql = Ssql & " ) "
            End If
            ' Grouping by the single filtered idConto gives one row when any view row matches and
            ' none otherwise. No match leaves EOF true and the result at 0.
            Ssql = Ssql & " group by idConto"


            ' Opens on cn with a keyset cursor and a pessimistic lock. ADO looks up field names
            ' without regard to case, so the alias Con is found as con.
            .Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If .EOF = False Then
                If IsNt(.Fields("con").Value) = False Then F_CountidContoValute = (.Fields("con").Value)
            End If
            .Close()

        End With

    End Function

    ''' <summary>
    ''' Same query shape as F_CountidContoValute, counting the non-NULL project codes of account
    ''' C_Conto in RaggruppaProgettiConti. There is no error handler, so a failing Open raises to
    ''' the caller. An early exit returns the default 0, since Ris is returned only at the end.
    ''' </summary>
    Public Function F_CountidContoProgetti(ByRef DataInizio As Date, ByRef DataFine As Date, ByRef C_Progetto As Double, ByRef C_Conto As Double, ByRef C_Contatto As Double) As Double
        Dim Ris As Double = 0

        If IsNt(DataInizio) = True Then Exit Function
        If IsDate(DataInizio) = 0 Then Exit Function
        If IsNt(DataFine) = True Then Exit Function
        If IsDate(DataFine) = 0 Then Exit Function

        If IsNt(C_Conto) = True Then Exit Function

        Dim rs As New ADODB.Recordset
        With rs

            ' COUNT(IdProgetto) skips the row whose project code is NULL, so entries without a
            ' project do not add to the result.
            Ssql = "select count(IdProgetto) as Con"
            Ssql = Ssql & " from RaggruppaProgettiConti  "
            Ssql = Ssql & " where "
            Ssql = Ssql & " ( idConto =" & C_Conto
            Ssql = Ssql & " ) "
            If IsNt(C_Contatto) = False Then
                Ssql = Ssql & " and "
                Ssql = Ssql & " ( idcontatto =" & C_Contatto
                Ssql = Ssql & " ) "
            End If
            Ssql = Ssql & " group by idConto"

            .Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If .EOF = False Then
                If IsNt(.Fields("con").Value) = False Then Ris = (.Fields("con").Value)
            End If
            .Close()

        End With
        Return Ris
    End Function
    ''' <summary>
    ''' Counts account C_Conto's rows in RaggruppaBranchConti, which are its distinct contact and
    ''' competence-branch pairs. When CreaViewConta was given C_Sede, the view holds only that
    ''' branch, so the count is at most the number of the account's contacts.
    ''' </summary>
    Public Function F_CountidContoComp(ByRef DataInizio As Date, ByRef DataFine As Date, ByRef C_Comp As Double, ByRef C_Conto As Double, ByRef C_Contatto As Double) As Double
        Dim Ris As Double = 0

        If IsNt(DataInizio) = True Then Exit Function
        If IsDate(DataInizio) = 0 Then Exit Function
        If IsNt(DataFine) = True Then Exit Function
        If IsDate(DataFine) = 0 Then Exit Function

        If IsNt(C_Conto) = True Then Exit Function

        Dim rs As New ADODB.Recordset
        With rs

            Ssql = "select count(IdSedeCompetenza) as Con"
            Ssql = Ssql & " from RaggruppaBranchConti  "
            Ssql = Ssql & " where "
            Ssql = Ssql & " ( idConto =" & C_Conto
            Ssql = Ssql & " ) "
            If IsNt(C_Contatto) = False Then
                Ssql = Ssql & " and "
                Ssql = Ssql & " ( idcontatto =" & C_Contatto
                Ssql = Ssql & " ) "
            End If
            ' As in the other account counts, grouping by idConto yields at most one row. No match
            ' returns 0 through EOF.
            Ssql = Ssql & " group by idConto"

            .Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If .EOF = False Then
                If IsNt(.Fields("con").Value) = False Then Ris = (.Fields("con").Value)
            End If
            .Close()

        End With
        Return Ris
    End Function

    ''' <summary>
    ''' Administrative-branch counterpart of F_CountidContoComp. It checks neither date; only an
    ''' unset C_Conto ends it before the query.
    ''' </summary>
    Public Function F_CountidContoAmm(ByRef DataInizio As Date, ByRef DataFine As Date, ByRef C_Comp As Double, ByRef C_Conto As Double, ByRef C_Contatto As Double) As Double
        Dim Ris As Double = 0

        If IsNt(C_Conto) = True Then Exit Function

        Dim rs As New ADODB.Recordset
        With rs

            ' Counts account C_Conto's contact and idSedeAmm pairs in RaggruppaFieldConti, with a
            ' NULL idSedeAmm not counted.
            Ssql = "select count(idsedeamm) as Con"
            Ssql = Ssql & " from RaggruppaFieldConti  "
            Ssql = Ssql & " where "
            Ssql = Ssql & " ( idConto =" & C_Conto
            Ssql = Ssql & " ) "
            If IsNt(C_Contatto) = False Then
                Ssql = Ssql & " and "
                Ssql = Ssql & " ( idcontatto =" & C_Contatto
                Ssql = Ssql & " ) "
            End If
            Ssql = Ssql & " group by idConto"

            .Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If .EOF = False Then
                If IsNt(.Fields("con").Value) = False Then Ris = (.Fields("con").Value)
            End If
            .Close()

        End With

        Return Ris
    End Function

    ''' <summary>
    ''' Returns the lowest project code booked to account C_Conto, and to contact C_Contatto when
    ''' set, between the two dates. It reads partitadoppia directly, so it does not depend on
    ''' CreaViewConta. Example: codes 12, 5 and 9 in range give 5; no matching row leaves 0.
    ''' </summary>
    Public Function F_MinProgettiIdConto(ByRef DataInizio As Date, ByRef DataFine As Date, ByRef C_Progetto As Double, ByRef C_Conto As Double, ByRef C_Contatto As Double) As Double
        Dim Ris As Double = 0

        If IsNt(DataInizio) = True Then Exit Function
        If IsDate(DataInizio) = 0 Then Exit Function
        If IsNt(DataFine) = True Then Exit Function
        If IsDate(DataFine) = 0 Then Exit Function

        If IsNt(C_Conto) = True Then Exit Function


        Dim rs As New ADODB.Recordset
        With rs

            Ssql = "select IdProgetto as Con"
            Ssql = Ssql & " from partitadoppia  "
            Ssql = Ssql & " where "
            ' BETWEEN includes both DataInizio and DataFine, like the view definitions.
            Ssql = Ssql & " datatransazione between " & StringaData(DataInizio)
            Ssql = Ssql & " and " & StringaData(DataFine)

            Ssql = Ssql & " and "
            Ssql = Ssql & " ( idConto =" & C_Conto
            Ssql = Ssql & " ) "

            If IsNt(C_Contatto) = False Then
                Ssql = Ssql & " and "
                Ssql = Ssql & " ( idcontatto =" & C_Contatto
                Ssql = Ssql & " ) "
            End If

            ' Every matching row is fetched in ascending order and only the first is read. SQL
            ' Server puts NULL first in ascending order, so entries with a NULL code are left
            ' out and the first row read holds the lowest code.
            Ssql = Ssql & " and IdProgetto is not null"
            Ssql = Ssql & " Order by  Con"


            .Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If .EOF = False Then
                If IsNt(.Fields("con").Value) = False Then Ris = (.Fields("con").Value)
            End If
            .Close()

        End With

        Return Ris
    End Function
    ''' <summary>
    ''' Lowest competence branch of account C_Conto in the range, using the same
    ''' first-row-of-ascending-order approach. Here the NOT NULL test opens the WHERE clause instead
    ''' of closing it.
    ''' </summary>
    Public Function F_MinCompidConto(ByRef DataInizio As Date, ByRef DataFine As Date, ByRef C_Comp As Double, ByRef C_Conto As Double, ByRef C_Contatto As Double) As Double
        Dim Ris As Double = 0

        If IsNt(DataInizio) = True Then Exit Function
        If IsDate(DataInizio) = 0 Then Exit Function
        If IsNt(DataFine) = True Then Exit Function
        If IsDate(DataFine) = 0 Then Exit Function

        If IsNt(C_Conto) = True Then Exit Function


        Dim rs As New ADODB.Recordset
        With rs

            Ssql = "select IdSedeCompetenza as Con"
            Ssql = Ssql & " from partitadoppia  "
            Ssql = Ssql & " where IdSedeCompetenza is not null and "

            Ssql = Ssql & " datatransazione between " & StringaData(DataInizio)
            Ssql = Ssql & " and " & StringaData(DataFine)

            Ssql = Ssql & " and "
            Ssql = Ssql & " ( idConto =" & C_Conto
            Ssql = Ssql & " ) "

            If IsNt(C_Contatto) = False Then
                Ssql = Ssql & " and "
                Ssql = Ssql & " ( idcontatto =" & C_Contatto
                Ssql = Ssql & " ) "
            End If

            Ssql = Ssql & " Order by  Con"


            .Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            ' Only the first row is read. A returned 0 means either no matching row or a lowest
            ' code of 0, and the caller cannot tell which.
            If .EOF = False Then
                If IsNt(.Fields("con").Value) = False Then Ris = (.Fields("con").Value)
            End If
            .Close()

        End With

        Return Ris
    End Function
    ''' <summary>
    ''' Lowest idSedeAmm for account C_Conto, and for contact C_Contatto when set, within the dates.
    ''' Rows with no administrative branch are excluded up front.
    ''' </summary>
    Public Function F_MinAmmidConto(ByRef DataInizio As Date, ByRef DataFine As Date, ByRef C_Amm As Double, ByRef C_Conto As Double, ByRef C_Contatto As Double) As Double
        Dim Ris As Double = 0

        If IsNt(DataInizio) = True Then Exit Function
        If IsDate(DataInizio) = 0 Then Exit Function
        If IsNt(DataFine) = True Then Exit Function
        If IsDate(DataFine) = 0 Then Exit Function

        If IsNt(C_Conto) = True Then Exit Function


        Dim rs As New ADODB.Recordset
        With rs

            Ssql = "select IdSedeAmm as Con"
            Ssql = Ssql & " from partitadoppia  "
            Ssql = Ssql & " where IdSedeAmm is not null and "

            Ssql = Ssql & " datatransazione between " & StringaData(DataInizio)
            Ssql = Ssql & " and " & StringaData(DataFine)

            Ssql = Ssql & " AND "
            Ssql = Ssql & " ( idConto =" & C_Conto
            Ssql = Ssql & " ) "

            If IsNt(C_Contatto) = False Then
                Ssql = Ssql & " and "
                Ssql = Ssql & " ( idcontatto =" & C_Contatto
                Ssql = Ssql & " ) "
            End If

            ' Ascending order on the alias puts the smallest idSedeAmm first, and that first row
            ' is the only one read.
            Ssql = Ssql & " Order by  Con"


            .Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If .EOF = False Then
                If IsNt(.Fields("con").Value) = False Then Ris = (.Fields("con").Value)
            End If
            .Close()

        End With

        Return Ris
    End Function
    ''' <summary>
    ''' Lowest currency code for account C_Conto, and contact C_Contatto when set, in the range. It
    ''' follows the same pattern as F_MinCompidConto.
    ''' </summary>
    Public Function F_MinValuteidConto(ByRef DataInizio As Date, ByRef DataFine As Date, ByRef C_Valuta As Double, ByRef C_Conto As Double, ByRef C_Contatto As Double) As Double
        Dim Ris As Double = 0

        If IsNt(DataInizio) = True Then Exit Function
        If IsDate(DataInizio) = 0 Then Exit Function
        If IsNt(DataFine) = True Then Exit Function
        If IsDate(DataFine) = 0 Then Exit Function

        If IsNt(C_Conto) = True Then Exit Function


        Dim rs As New ADODB.Recordset
        With rs

            Ssql = "select IdValuta as Con"
            Ssql = Ssql & " from partitadoppia  "
            Ssql = Ssql & " where IdValuta is not null and "
            Ssql = Ssql & " datatransazione between " & StringaData(DataInizio)
            Ssql = Ssql & " and " & StringaData(DataFine)

            Ssql = Ssql & " and "
            Ssql = Ssql & " ( idConto =" & C_Conto
            Ssql = Ssql & " ) "

            If IsNt(C_Contatto) = False Then
                Ssql = Ssql & " and "
                Ssql = Ssql & " ( idcontatto =" & C_Contatto
                Ssql = Ssql & " ) "
            End If

            Ssql = Ssql & " Order by  Con"


            .Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If .EOF = False Then
                If IsNt(.Fields("con").Value) = False Then Ris = (.Fields("con").Value)
            End If
            .Close()

        End With

        Return Ris
    End Function
#Region "Contatti"
    ''' <summary>
    ''' Without C_Contatto the distinct currencies of C_Conto are counted from RaggruppaValuteConti,
    ''' over contacts above zero as in the contact views.
    ''' </summary>
    Public Function F_CountidContattoValute(ByRef DataInizio As Date, ByRef DataFine As Date, ByRef C_Valuta As Double, ByRef C_Conto As Double, ByRef C_Contatto As Double) As Double
On Error Resume Next
        F_CountidContattoValute = 0
        'se c'e`  un errore il risultato e` zero
        If IsNt(DataInizio) = True Then Exit Function
        If IsDate(DataInizio) = 0 Then Exit Function
        If IsNt(DataFine) = True Then Exit Function
        If IsDate(DataFine) = 0 Then Exit Function

        ' At least one of C_Conto and C_Contatto must be set; with both unset the result stays 0.
        ' The dates are only checked, as in the account counts.
        If IsNt(C_Conto) = True And IsNt(C_Contatto) = True Then Exit Function

        Dim rs As New ADODB.Recordset
        With rs

            Ssql = "select count(IdValuta) as Con"
            Ssql = Ssql & " from RaggruppaValuteContatti  "

            ' With a contact, the account is ignored. The count is that contact's currency pairs
            ' in RaggruppaValuteContatti, across all its accounts.
            If IsNt(C_Contatto) = False Then
                Ssql = Ssql & " where "
                Ssql = Ssql & " ( idcontatto =" & C_Contatto
                Ssql = Ssql & " ) "
            Else
                ' The contact-view select is discarded and replaced. This aggregate has no GROUP
                ' BY, so it always returns one row, and an account with no contact above zero gets
                ' 0 from COUNT itself.
                Ssql = "select count(distinct IdValuta) as Con"
                Ssql = Ssql & " from RaggruppaValuteConti  "
                Ssql = Ssql & " where ( idConto =" & C_Conto
                Ssql = Ssql & " ) and ( IDContatto > 0 ) "
            End If

            ' The grouping applies only to the contact filter and gives one row or none. Added to
            ' the distinct count, it would split that count per contact and only the first group
            ' would be read.
            If IsNt(C_Contatto) = False Then Ssql = Ssql & " group by idcontatto"

            .Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If .EOF = False Then
                If IsNt(.Fields("con").Value) = False Then F_CountidContattoValute = (.Fields("con").Value)
            End If
            .Close()

        End With

    End Function
    ''' <summary>
    ''' Same as F_CountidContattoValute, over RaggruppaProgettiContatti and RaggruppaProgettiConti. Here errors raise to the
    ''' caller, and an early exit returns 0 through the unassigned function name.
    ''' </summary>
    Public Function F_CountidContattoProgetti(ByRef DataInizio As Date, ByRef DataFine As Date, ByRef C_Progetto As Double, ByRef C_Conto As Double, ByRef C_Contatto As Double) As Double
        Dim Ris As Double = 0

        If IsNt(DataInizio) = True Then Exit Function
        If IsDate(DataInizio) = 0 Then Exit Function
        If IsNt(DataFine) = True Then Exit Function
        If IsDate(DataFine) = 0 Then Exit Function

        If IsNt(C_Conto) = True And IsNt(C_Contatto) = True Then Exit Function


        Dim rs As New ADODB.Recordset
        With rs

            Ssql = "select count(IdProgetto) as Con"
            Ssql = Ssql & " from RaggruppaProgettiContatti  "
            ' Same branch as in F_CountidContattoValute. A given contact's project pairs are
            ' counted regardless of C_Conto.
            If IsNt(C_Contatto) = False Then
                Ssql = Ssql & " where "
                Ssql = Ssql & " ( idcontatto =" & C_Contatto
                Ssql = Ssql & " ) "
            Else
                Ssql = "select count(distinct IdProgetto) as Con"
                Ssql = Ssql & " from RaggruppaProgettiConti  "
                Ssql = Ssql & " where ( idConto =" & C_Conto
                Ssql = Ssql & " ) and ( IDContatto > 0 ) "
            End If
            ' Grouping only in the contact case keeps the distinct count over the whole account as
            ' a single row.
            If IsNt(C_Contatto) = False Then Ssql = Ssql & " group by idcontatto"

            .Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If .EOF = False Then
                If IsNt(.Fields("con").Value) = False Then Ris = (.Fields("con").Value)
            End If
            .Close()

        End With
        Return Ris
    End Function
    ''' <summary>
    ''' Counts competence branches in one of two ways. With a contact, it counts that contact's rows
    ''' in RaggruppaBranchContatti. Otherwise it counts the distinct branches among account
    ''' C_Conto's contacts above zero in RaggruppaBranchConti. Example: contacts 2 and 6 of account
    ''' 40, in branches 1, 3 and 3, give 2.
    ''' </summary>
    Public Function F_CountidContattoComp(ByRef DataInizio As Date, ByRef DataFine As Date, ByRef C_Comp As Double, ByRef C_Conto As Double, ByRef C_Contatto As Double) As Double
        Dim Ris As Double = 0

        If IsNt(DataInizio) = True Then Exit Function
        If IsDate(DataInizio) = 0 Then Exit Function
        If IsNt(DataFine) = True Then Exit Function
        If IsDate(DataFine) = 0 Then Exit Function

        If IsNt(C_Conto) = True And IsNt(C_Contatto) = True Then Exit Function

        Dim rs As New ADODB.Recordset
        With rs

            Ssql = "select count(IdSedeCompetenza) as Con"
            Ssql = Ssql & " from RaggruppaBranchContatti  "

            If IsNt(C_Contatto) = False Then
                Ssql = Ssql & " where "
                Ssql = Ssql & " ( idcontatto =" & C_Contatto
                Ssql = Ssql & " ) "
            Else
                ' COUNT(distinct) collapses a branch shared by several contacts of the account
                ' into one.
                Ssql = "select count(distinct IdSedeCompetenza) as Con"
                Ssql = Ssql & " from RaggruppaBranchConti  "
                Ssql = Ssql & " where ( idConto =" & C_Conto
                Ssql = Ssql & " ) and ( IDContatto > 0 ) "
            End If
            If IsNt(C_Contatto) = False Then Ssql = Ssql & " group by idcontatto"

            .Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If .EOF = False Then
                If IsNt(.Fields("con").Value) = False Then Ris = (.Fields("con").Value)
            End If
            .Close()

        End With
        Return Ris
    End Function

    ''' <summary>
    ''' Administrative-branch counterpart of F_CountidContattoComp. It checks no dates, and the
    ''' views it reads carry CreaViewConta's competence-branch filter rather than one on idSedeAmm.
    ''' </summary>
    Public Function F_CountidContattoAmm(ByRef DataInizio As Date, ByRef DataFine As Date, ByRef C_Comp As Double, ByRef C_Conto As Double, ByRef C_Contatto As Double) As Double
        Dim Ris As Double = 0

        If IsNt(C_Conto) = True And IsNt(C_Contatto) = True Then Exit Function

        Dim rs As New ADODB.Recordset
        With rs

            Ssql = "select count(idsedeamm) as Con"
            Ssql = Ssql & " from RaggruppaFieldContatti  "

            If IsNt(C_Contatto) = False Then
                Ssql = Ssql & " where "
                Ssql = Ssql & " ( idcontatto =" & C_Contatto
                Ssql = Ssql & " ) "
            Else
                ' Distinct idSedeAmm values among the account's contacts above zero. This returns
                ' one row even when nothing matches.
                Ssql = "select count(distinct idsedeamm) as Con"
                Ssql = Ssql & " from RaggruppaFieldConti  "
                Ssql = Ssql & " where ( idConto =" & C_Conto
                Ssql = Ssql & " ) and ( IDContatto > 0 ) "
            End If
            If IsNt(C_Contatto) = False Then Ssql = Ssql & " group by idcontatto"

            .Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If .EOF = False Then
                If IsNt(.Fields("con").Value) = False Then Ris = (.Fields("con").Value)
            End If
            .Close()

        End With

        Return Ris
    End Function

    ''' <summary>
    ''' Lowest project code in the range for the contact, the account, or both when both are set. A
    ''' filter is left out when IsNt reports its value unset. With only C_Conto, every contact of
    ''' the account takes part.
    ''' </summary>
    Public Function F_MinProgettiIdContatto(ByRef DataInizio As Date, ByRef DataFine As Date, ByRef C_Progetto As Double, ByRef C_Conto As Double, ByRef C_Contatto As Double) As Double
        Dim Ris As Double = 0

        If IsNt(DataInizio) = True Then Exit Function
        If IsDate(DataInizio) = 0 Then Exit Function
        If IsNt(DataFine) = True Then Exit Function
        If IsDate(DataFine) = 0 Then Exit Function

        If IsNt(C_Conto) = True And IsNt(C_Contatto) = True Then Exit Function


        Dim rs As New ADODB.Recordset
        With rs

            Ssql = "select IdProgetto as Con"
            Ssql = Ssql & " from partitadoppia  "
            Ssql = Ssql & " where IdProgetto is not null and "
            Ssql = Ssql & " datatransazione between " & StringaData(DataInizio)
            Ssql = Ssql & " and " & StringaData(DataFine)

            If IsNt(C_Contatto) = False Then
                Ssql = Ssql & " and "
                Ssql = Ssql & " ( idcontatto =" & C_Contatto
                Ssql = Ssql & " ) "
            End If
            ' The account filter is independent of the contact filter, so the two combine with AND
            ' when both are present.
            If IsNt(C_Conto) = False Then
                Ssql = Ssql & " and "
                Ssql = Ssql & " ( idconto =" & C_Conto
                Ssql = Ssql & " ) "
            End If

            Ssql = Ssql & " Order by  Con"


            .Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If .EOF = False Then
                If IsNt(.Fields("con").Value) = False Then Ris = (.Fields("con").Value)
            End If
            .Close()

        End With

        Return Ris
    End Function
    ''' <summary>
    ''' Lowest competence branch in the range for the given contact and/or account, with branch 1
    ''' excluded.
    ''' </summary>
    Public Function F_MinCompidContatto(ByRef DataInizio As Date, ByRef DataFine As Date, ByRef C_Comp As Double, ByRef C_Conto As Double, ByRef C_Contatto As Double) As Double
        Dim Ris As Double = 0

        If IsNt(DataInizio) = True Then Exit Function
        If IsDate(DataInizio) = 0 Then Exit Function
        If IsNt(DataFine) = True Then Exit Function
        If IsDate(DataFine) = 0 Then Exit Function

        If IsNt(C_Conto) = True And IsNt(C_Contatto) = True Then Exit Function


        Dim rs As New ADODB.Recordset
        With rs

            Ssql = "select IdSedeCompetenza as Con"
            Ssql = Ssql & " from partitadoppia  "
            Ssql = Ssql & " where "

            Ssql = Ssql & " datatransazione between " & StringaData(DataInizio)
            Ssql = Ssql & " and " & StringaData(DataFine)
            ' NOT (idsedecompetenza = 1) drops branch 1 and also rows with a NULL branch, because
            ' comparing NULL gives unknown and NOT keeps it unknown. Example: branches 1, 4 and 2
            ' in range give 2.
            Ssql = Ssql & " and not idsedecompetenza = 1"

            If IsNt(C_Contatto) = False Then
                Ssql = Ssql & " and "
                Ssql = Ssql & " ( idcontatto =" & C_Contatto
                Ssql = Ssql & " ) "
            End If

            If IsNt(C_Conto) = False Then
                Ssql = Ssql & " and "
                Ssql = Ssql & " ( idconto =" & C_Conto
                Ssql = Ssql & " ) "
            End If

            ' Ordered ascending so the first row read is the smallest remaining branch. No row
            ' leaves Ris at 0.
            Ssql = Ssql & " Order by  Con"


            .Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If .EOF = False Then
                If IsNt(.Fields("con").Value) = False Then Ris = (.Fields("con").Value)
            End If
            .Close()

        End With

        Return Ris
    End Function
    ''' <summary>
    ''' Lowest idSedeAmm in the range for the given contact and/or account. Rows without an
    ''' administrative branch are excluded by the opening test.
    ''' </summary>
    Public Function F_MinAmmidContatto(ByRef DataInizio As Date, ByRef DataFine As Date, ByRef C_Amm As Double, ByRef C_Conto As Double, ByRef C_Contatto As Double) As Double
        Dim Ris As Double = 0

        If IsNt(DataInizio) = True Then Exit Function
        If IsDate(DataInizio) = 0 Then Exit Function
        If IsNt(DataFine) = True Then Exit Function
        If IsDate(DataFine) = 0 Then Exit Function

        If IsNt(C_Conto) = True And IsNt(C_Contatto) = True Then Exit Function


        Dim rs As New ADODB.Recordset
        With rs

            Ssql = "select IdSedeAmm as Con"
            Ssql = Ssql & " from partitadoppia  "
            Ssql = Ssql & " where IdSedeAmm is not null and "

            Ssql = Ssql & " datatransazione between " & StringaData(DataInizio)
            Ssql = Ssql & " and " & StringaData(DataFine)

            If IsNt(C_Contatto) = False Then
                Ssql = Ssql & " and "
                Ssql = Ssql & " ( idcontatto =" & C_Contatto
                Ssql = Ssql & " ) "
            End If

            If IsNt(C_Conto) = False Then
                Ssql = Ssql & " and "
                Ssql = Ssql & " ( idconto =" & C_Conto
                Ssql = Ssql & " ) "
            End If

            Ssql = Ssql & " Order by  Con"


            .Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If .EOF = False Then
                If IsNt(.Fields("con").Value) = False Then Ris = (.Fields("con").Value)
            End If
            .Close()

        End With

        Return Ris
    End Function
    ''' <summary>
    ''' Lowest currency code in the range for the given contact and/or account. It follows the same
    ''' pattern as F_MinAmmidContatto, with NULL currencies excluded.
    ''' </summary>
    Public Function F_MinValuteidContatto(ByRef DataInizio As Date, ByRef DataFine As Date, ByRef C_Valuta As Double, ByRef C_Conto As Double, ByRef C_Contatto As Double) As Double
        Dim Ris As Double = 0

        If IsNt(DataInizio) = True Then Exit Function
        If IsDate(DataInizio) = 0 Then Exit Function
        If IsNt(DataFine) = True Then Exit Function
        If IsDate(DataFine) = 0 Then Exit Function

        If IsNt(C_Conto) = True And IsNt(C_Contatto) = True Then Exit Function


        Dim rs As New ADODB.Recordset
        With rs

            Ssql = "select IdValuta as Con"
            Ssql = Ssql & " from partitadoppia  "
            Ssql = Ssql & " where IdValuta is not null and "

            Ssql = Ssql & " datatransazione between " & StringaData(DataInizio)
            Ssql = Ssql & " and " & StringaData(DataFine)

            If IsNt(C_Contatto) = False Then
                Ssql = Ssql & " and "
                Ssql = Ssql & " ( idcontatto =" & C_Contatto
                Ssql = Ssql & " ) "
            End If
            If IsNt(C_Conto) = False Then
                Ssql = Ssql & " and "
                Ssql = Ssql & " ( idconto =" & C_Conto
                Ssql = Ssql & " ) "
            End If

            ' Ascending order on the alias Con makes the first row the minimum. Only that row is
            ' read before the recordset is closed.
            Ssql = Ssql & " Order by  Con"


            .Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If .EOF = False Then
                If IsNt(.Fields("con").Value) = False Then Ris = (.Fields("con").Value)
            End If
            .Close()

        End With

        Return Ris
    End Function
#End Region



End Module
