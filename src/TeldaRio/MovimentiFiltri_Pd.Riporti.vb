' Builds SQL text for the movements filter form: a date condition on P.datatransazione and three
' optional SELECT … UNION prefixes, each adding one summary row (a carried-forward balance or a
' period-opening balance) ahead of the main listing. Each function reads the start and end date
' boxes and shared form state such as C_DataEsercizio, C_DataBilancio, C_Conto, C_Fornitore and
' sqlTemp, and returns a string that is empty when its condition or row does not apply. The date
' filter picks " where " or " and " by searching sqlTemp, so sqlTemp must already hold the query
' text the fragment joins. The prefixes end in " UNION ", so the caller must append a SELECT whose
' columns match theirs in count and order.
Partial Friend Class MovimentiFiltri_Pd
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Returns a condition on P.datatransazione chosen by which date boxes are empty and how the
    ''' start compares with C_DataEsercizio (end given) or C_DataBilancio (end empty). The typed
    ''' start becomes the lower bound only where an account is set and F_Economico accepts it (and,
    ''' with an end date, no supplier is set). Elsewhere the bound is F_DataEsercizio(),
    ''' C_DataEsercizio, C_DataBilancio or the first day of the start's year.
    ''' </summary>
    Private Function F_FiltraDateTot() As String
        Dim Tipo As Date
        Dim SqlStringaData As String
        Dim sql As String = ""
        Dim xx As Object

        Dim n As Integer


        ' VB's And does not short-circuit, so every later condition runs CDate on DataInizio.Text.
        ' The first two branches cover every case where IsNt holds for the start, so they must
        ' stay first. Every other start, with or without an end date, matches one of the later
        ' branches.
        If IsNt(DataInizio.Text) And Not IsNt(DataFine.Text) Then

            ' InStr returns 0 when "where" is absent from sqlTemp, so the fragment opens the
            ' clause; otherwise it extends the existing one with " and ". Every branch below
            ' repeats this choice.
            n = InStr(1, sqlTemp, "where")

            If n = 0 Then
                sql &= vbCrLf & " where "
            Else
                sql &= vbCrLf & " and "
            End If

            sql &= vbCrLf & " P.datatransazione "
            sql &= vbCrLf & " between "

            ' With no start, the range runs from F_DataEsercizio() to the end date, both ends
            ' included because BETWEEN is inclusive.
            xx = F_DataEsercizio()
            sql &= StringaData(xx)


            sql &= vbCrLf & " and "

            xx = CDate(DataFine.Text)
            sql &= StringaData(xx)

        ElseIf IsNt(DataInizio.Text) And IsNt(DataFine.Text) Then

            n = InStr(1, sqlTemp, "where")

            If n = 0 Then
                sql &= vbCrLf & " where "
            Else
                sql &= vbCrLf & " and "
            End If

            sql &= vbCrLf & " P.datatransazione "
            sql &= vbCrLf & " > "

            ' Both boxes empty gives no upper bound, only rows strictly after C_DataBilancio.
            sql &= StringaData(C_DataBilancio)


        ElseIf Not IsNt(DataInizio.Text) And CDate(DataInizio.Text) = C_DataEsercizio And Not IsNt(DataFine.Text) Then

            n = InStr(1, sqlTemp, "where")

            If n = 0 Then
                sql &= vbCrLf & " where "
            Else
                sql &= vbCrLf & " and "
            End If

            sql &= vbCrLf & " P.datatransazione "
            sql &= vbCrLf & " between "

            sql &= StringaData(C_DataEsercizio)


            sql &= vbCrLf & " and "

            xx = CDate(DataFine.Text)
            sql &= StringaData(xx)

        ElseIf Not IsNt(DataInizio.Text) And CDate(DataInizio.Text) = C_DataEsercizio And IsNt(DataFine.Text) Then

            n = InStr(1, sqlTemp, "where")

            If n = 0 Then
                sql &= vbCrLf & " where "
            Else
                sql &= vbCrLf & " and "
            End If

            sql &= vbCrLf & " P.datatransazione "
            sql &= vbCrLf & "  > "

            ' A start equal to C_DataEsercizio with no end is filtered the same way as two empty
            ' boxes: strictly after C_DataBilancio.
            sql &= StringaData(C_DataBilancio)

        ElseIf Not IsNt(DataInizio.Text) And CDate(DataInizio.Text) > C_DataEsercizio And Not IsNt(DataFine.Text) Then

            n = InStr(1, sqlTemp, "where")


            If n = 0 Then

                sql &= vbCrLf & " where "
            Else

                sql &= vbCrLf & " and "
            End If


            ' Only an account accepted by F_Economico, with no supplier, narrows the range to the
            ' typed start. No account, or any supplier, keeps C_DataEsercizio as the lower bound,
            ' so movements earlier than the typed start in that period stay in.
            If IsNt(C_Conto) And IsNt(C_Fornitore) Then


                sql &= vbCrLf & " P.datatransazione "
                sql &= vbCrLf & " between "

                sql &= StringaData(C_DataEsercizio)


                sql &= vbCrLf & " and "

                xx = CDate(DataFine.Text)
                sql &= StringaData(xx)

            Else

                If F_Economico(C_Conto) And IsNt(C_Fornitore) Then

                    sql &= vbCrLf & " P.datatransazione "
                    sql &= vbCrLf & " between "

                    xx = CDate(DataInizio.Text)
                    sql &= StringaData(xx)


                    sql &= vbCrLf & " and "

                    xx = CDate(DataFine.Text)
                    sql &= StringaData(xx)


                Else

                    sql &= vbCrLf & " P.datatransazione "
                    sql &= vbCrLf & " between "

                    sql &= StringaData(C_DataEsercizio)


                    sql &= vbCrLf & " and "

                    xx = CDate(DataFine.Text)
                    sql &= StringaData(xx)

                End If

            End If

        ElseIf Not IsNt(DataInizio.Text) And CDate(DataInizio.Text) < C_DataEsercizio And Not IsNt(DataFine.Text) Then

            n = InStr(1, sqlTemp, "where")


            If n = 0 Then

                sql &= vbCrLf & " where "
            Else
                sql &= vbCrLf & " and "
            End If


            ' Same choice as the later-start branch. Here the start precedes C_DataEsercizio, so
            ' the fallback lower bound is the first day of the start's own year instead.
            If IsNt(C_Conto) And IsNt(C_Fornitore) Then


                sql &= vbCrLf & " P.datatransazione "
                sql &= vbCrLf & " between "

                ' DateSerial keeps only the year of the start, so a start in any month becomes the
                ' first of January of that year and the range covers the whole year up to the end
                ' date.
                Tipo = DateSerial(Year(CDate(DataInizio.Text)), 1, 1)
                SqlStringaData = StringaData(Tipo)
                sql &= SqlStringaData

                sql &= vbCrLf & " and "


                xx = CDate(DataFine.Text)
                sql &= StringaData(xx)

            Else
                If F_Economico(C_Conto) And IsNt(C_Fornitore) Then

                    sql &= vbCrLf & " P.datatransazione "
                    sql &= vbCrLf & " between "

                    xx = CDate(DataInizio.Text)
                    sql &= StringaData(xx)


                    sql &= vbCrLf & " and "

                    xx = CDate(DataFine.Text)
                    sql &= StringaData(xx)


                Else

                    sql &= vbCrLf & " P.datatransazione "
                    sql &= vbCrLf & " between "

                    Tipo = DateSerial(Year(CDate(DataInizio.Text)), 1, 1)
                    SqlStringaData = StringaData(Tipo)
                    sql &= SqlStringaData

                    sql &= vbCrLf & " and "


                    xx = CDate(DataFine.Text)
                    sql &= StringaData(xx)

                End If


            End If

        ElseIf Not IsNt(DataInizio.Text) And CDate(DataInizio.Text) > C_DataBilancio And IsNt(DataFine.Text) Then

            n = InStr(1, sqlTemp, "where")

            If n = 0 Then

                sql &= vbCrLf & " where "
            Else

                sql &= vbCrLf & " and "
            End If


            ' With no end date only C_Conto is tested and C_Fornitore is ignored. An account
            ' accepted by F_Economico uses the typed start; no account, or any other account, uses
            ' the first day of the start's year. Both bounds go through MaggioreStringaData.
            If IsNt(C_Conto) Then

                sql &= vbCrLf & " P.datatransazione "
                sql &= vbCrLf & " > "


                Tipo = DateSerial(Year(CDate(DataInizio.Text)), 1, 1)
                SqlStringaData = MaggioreStringaData(Tipo)

                sql &= SqlStringaData

            Else

                If F_Economico(C_Conto) Then

                    sql &= vbCrLf & " P.datatransazione "
                    sql &= vbCrLf & " > "

                    xx = CDate(DataInizio.Text)
                    sql &= MaggioreStringaData(xx)

                Else

                    sql &= vbCrLf & " P.datatransazione "
                    sql &= vbCrLf & " > "

                    Tipo = DateSerial(Year(CDate(DataInizio.Text)), 1, 1)
                    SqlStringaData = MaggioreStringaData(Tipo)

                    sql &= SqlStringaData

                End If

            End If

        ElseIf Not IsNt(DataInizio.Text) And CDate(DataInizio.Text) <= C_DataBilancio And IsNt(DataFine.Text) Then

            ' Builds exactly the same fragment as the branch for starts after C_DataBilancio.
            ' Together with the equality branch above, these cover every non-empty start when the
            ' end is empty.
            n = InStr(1, sqlTemp, "where")

            If n = 0 Then
                sql &= vbCrLf & " where "
            Else
                sql &= vbCrLf & " and "
            End If

            If IsNt(C_Conto) Then

                sql &= vbCrLf & " P.datatransazione "
                sql &= vbCrLf & " > "

                Tipo = DateSerial(Year(CDate(DataInizio.Text)), 1, 1)
                SqlStringaData = MaggioreStringaData(Tipo)

                sql &= SqlStringaData

            Else

                If F_Economico(C_Conto) Then

                    sql &= vbCrLf & " P.datatransazione "
                    sql &= vbCrLf & " >"

                    xx = CDate(DataInizio.Text)
                    sql &= MaggioreStringaData(xx)

                Else

                    sql &= vbCrLf & " P.datatransazione "
                    sql &= vbCrLf & " > "

                    Tipo = DateSerial(Year(CDate(DataInizio.Text)), 1, 1)
                    SqlStringaData = MaggioreStringaData(Tipo)

                    sql &= SqlStringaData

                End If

            End If


        End If

        ' Every combination of the boxes reaches one branch, so a non-empty fragment is returned
        ' unless a CDate call raises on text that is not a date.
        F_FiltraDateTot = sql


    End Function


    ''' <summary>
    ''' Builds a prefix producing one 'Riporto dal periodo precedente' row dated at the typed start.
    ''' Its four amount columns are sums over the rows kept by F_Filtra, F_FiltraDateRip and the
    ''' exclusions below, and every other column is a fixed placeholder. Returns an empty string
    ''' when the start equals C_DataEsercizio, is the first of January in C_DataEsercizio's year, or
    ''' when AvereRendiconto or Text1 holds text.
    ''' </summary>
    Private Function F_Riporti() As String
        Dim sql As String = ""
        Dim Tempo As Date

        F_Riporti = ""

        ' DataInizio.Text must parse as a date here, because CDate raises before any emptiness
        ' check runs.
        If CDate(DataInizio.Text) = C_DataEsercizio Then
            Exit Function
        End If


        If DateAndTime.Day(CDate(DataInizio.Text)) = 1 And Month(CDate(DataInizio.Text)) = 1 And _
            Year(CDate(DataInizio.Text)) = Year(C_DataEsercizio) Then

            Exit Function

        End If

        If Not IsNt(AvereRendiconto.Text) Then
            Exit Function
        End If

        If Not IsNt(Text1.Text) Then
            Exit Function
        End If


        Tempo = DateSerial(Year(CDate(DataInizio.Text)), 1, 1)


        ' These placeholder columns must line up with the SELECT appended after the trailing
        ' UNION, which needs the same column count and compatible types in each position. Adding,
        ' removing or reordering a column here requires the same change there.
        sql &= "SELECT "
        sql &= vbCrLf & " 0 as IDTransazione, "
        sql &= StringaData(DataInizio.Text) & " AS DataTransazione,"
        sql &= vbCrLf & " 0 As NumeroTransazione,"
        sql &= vbCrLf & " CAST(0 AS BIT) as Spunta , "
        sql &= vbCrLf & " '' as BudgetItem, "
        sql &= vbCrLf & " '' as nomeconto,"
        sql &= vbCrLf & " 'Riporto dal periodo precedente' as Description,"

        sql &= vbCrLf & " ' ' as Ref_Nr,"
        sql &= vbCrLf & " '' as Descrizione, "

        ' With no GROUP BY, the sums collapse all matched rows into one row. When nothing matches,
        ' the row is still returned, with NULL sums.
        sql &= vbCrLf & " Sum(P.ImportoDepositi) AS ImportoDepositi,"
        sql &= vbCrLf & " Sum(P.ImportoPrelievi) AS importoprelievi,"

        sql &= vbCrLf & " Sum(P.EuroDepositi)  AS eurodepositi,"
        sql &= vbCrLf & " Sum(P.EuroPrelievi)  AS EuroPrelievi,"

        sql &= vbCrLf & " 0 as Tasso,"
        sql &= vbCrLf & "  '' as Progetto, "
        sql &= vbCrLf & " '' as contoreport, "

        sql &= vbCrLf & " CAST( 0  AS BIT) as Definito, "

        sql &= vbCrLf & " '' as DataFattura,"
        sql &= vbCrLf & " '' as tipoiva, "
        sql &= vbCrLf & " 0 as seziva, "
        sql &= vbCrLf & " '' as NumeroFatturaAcquisto,"

        sql &= vbCrLf & " 0 as IdProgetto,"
        sql &= vbCrLf & " 0 as IdSede, "
        sql &= vbCrLf & " 0 as IdGruppo, "
        sql &= vbCrLf & " 0 as IdConto, "
        sql &= vbCrLf & " 0 as IdValuta, "
        sql &= vbCrLf & " 0 as IdContatto "

        sql &= vbCrLf & " FROM "
        sql &= vbCrLf & " " & NomeContabilità & " AS P "
        sql &= vbCrLf & " LEFT JOIN conti AS C ON P.Idconto = C.idconto "
        sql &= vbCrLf & " LEFT JOIN Gruppicoge AS G ON P.IdGruppo = G.idGruppo "
        sql &= vbCrLf & " LEFT JOIN contatti CC ON P.Idcontatto = CC.idcontatto "


        ' The line after these starts with AND, so F_Filtra and F_FiltraDateRip must between them
        ' open a WHERE clause.
        sql &= F_Filtra()
        sql &= F_FiltraDateRip()
        ' Rows with no matching group have a NULL G.IdMacro, which makes the NOT test not true, so
        ' they drop out along with macro groups 3 and 5.
        sql &= vbCrLf & " AND NOT (G.IdMacro= 3 OR G.IdMacro =5)"


        If Not IsNt(C_Conto) Then


            ' C_ChiusuraP and C_ChiusuraE are form-level fields, refreshed here on each call and
            ' concatenated directly into the subquery text.
            C_ChiusuraP = Id_GruppoChiusuraP()
            C_ChiusuraE = Id_GruppoChiusuraE()

            ' When an account is set, a whole transaction is dropped if any Partitadoppia line
            ' with the same NumeroTransazione and idsede belongs to either closing group, not only
            ' the matching lines.
            sql &= vbCrLf & " AND (NOT EXISTS"
            sql &= vbCrLf & " (SELECT Numerotransazione FROM  Partitadoppia AS B "
            sql &= vbCrLf & "  WHERE"
            sql &= vbCrLf & " (B.NumeroTransazione = P.NumeroTransazione"
            sql &= vbCrLf & " and B.idsede = P.idsede)"
            sql &= vbCrLf & " and ("


            sql &= vbCrLf & " b.idGruppo = " & C_ChiusuraP
            sql &= vbCrLf & " or"
            sql &= vbCrLf & " b.idGruppo = " & C_ChiusuraE
            sql &= vbCrLf & "))) "


        End If

        ' UNION without ALL also removes duplicate rows across the combined result.
        sql &= vbCrLf & " UNION "

        F_Riporti = sql


    End Function


    ''' <summary>
    ''' Builds the same carried-forward query as F_Riporti, with the same guards plus one more.
    ''' </summary>
    Private Function F_RiportiBis() As String
        Dim sql As String = ""
        Dim Tempo As Date

        F_RiportiBis = ""

        If CDate(DataInizio.Text) = C_DataEsercizio Then
            Exit Function
        End If

        If DateAndTime.Day(CDate(DataInizio.Text)) = 1 And Month(CDate(DataInizio.Text)) = 1 And _
            Year(CDate(DataInizio.Text)) = Year(C_DataEsercizio) Then

            Exit Function

        End If


        ' Any first-of-January start exits here, whatever the year, so this function adds a
        ' carried-forward row only for starts later in a year that also differ from
        ' C_DataEsercizio.
        If DateAndTime.Day(CDate(DataInizio.Text)) = 1 And Month(CDate(DataInizio.Text)) = 1 Then
            Exit Function
        End If

        If Not IsNt(AvereRendiconto.Text) Then
            Exit Function
        End If

        If Not IsNt(Text1.Text) Then
            Exit Function
        End If


        Tempo = DateSerial(Year(CDate(DataInizio.Text)), 1, 1)


        sql &= "SELECT "
        sql &= vbCrLf & " 0 as IDTransazione, "
        sql &= StringaData(DataInizio.Text) & " AS DataTransazione,"
        sql &= vbCrLf & " 0 As NumeroTransazione,"
        sql &= vbCrLf & " CAST(0 AS BIT) as Spunta , "
        sql &= vbCrLf & " '' as BudgetItem,"
        sql &= vbCrLf & " '' as nomeconto,"
        sql &= vbCrLf & " 'Riporto dal periodo precedente' as Description,"

        sql &= vbCrLf & " ' ' as Ref_Nr,"
        sql &= vbCrLf & " '' as Descrizione, "

        sql &= vbCrLf & " Sum(P.ImportoDepositi) AS ImportoDepositi,"
        sql &= vbCrLf & " Sum(P.ImportoPrelievi) AS importoprelievi,"

        sql &= vbCrLf & " Sum(P.EuroDepositi)  AS eurodepositi,"
        sql &= vbCrLf & " Sum(P.EuroPrelievi)  AS EuroPrelievi,"

        sql &= vbCrLf & " 0 as Tasso,"
        sql &= vbCrLf & "  '' as Progetto, "
        sql &= vbCrLf & " '' as contoreport, "

        sql &= vbCrLf & " CAST( 0  AS BIT) as Definito, "

        sql &= vbCrLf & " '' as DataFattura,"
        sql &= vbCrLf & " '' as tipoiva, "
        sql &= vbCrLf & " 0 as seziva, "
        sql &= vbCrLf & " '' as NumeroFatturaAcquisto,"

        sql &= vbCrLf & " 0 as IdProgetto,"
        sql &= vbCrLf & " 0 as IdSede, "
        sql &= vbCrLf & " 0 as IdGruppo, "
        sql &= vbCrLf & " 0 as IdConto, "
        sql &= vbCrLf & " 0 as IdValuta, "
        sql &= vbCrLf & " 0 as IdContatto "

        sql &= vbCrLf & " FROM "
        sql &= vbCrLf & " " & NomeContabilità & " AS P "
        sql &= vbCrLf & " LEFT JOIN conti AS C ON P.Idconto = C.idconto "
        sql &= vbCrLf & " LEFT JOIN Gruppicoge AS G ON P.IdGruppo = G.idGruppo "
        sql &= vbCrLf & " LEFT JOIN contatti CC ON P.Idcontatto = CC.idcontatto "


        sql &= F_Filtra()
        sql &= F_FiltraDateRip()
        sql &= vbCrLf & " AND NOT (G.IdMacro= 3 OR G.IdMacro =5)"


        If Not IsNt(C_Conto) Then

            C_ChiusuraP = Id_GruppoChiusuraP()
            C_ChiusuraE = Id_GruppoChiusuraE()

            sql &= vbCrLf & " AND (NOT EXISTS"
            sql &= vbCrLf & " (SELECT Numerotransazione FROM  Partitadoppia AS B "
            sql &= vbCrLf & "  WHERE"
            sql &= vbCrLf & " (B.NumeroTransazione = P.NumeroTransazione"
            sql &= vbCrLf & " and B.idsede = P.idsede)"
            sql &= vbCrLf & " and ("


            sql &= vbCrLf & " b.idGruppo = " & C_ChiusuraP
            sql &= vbCrLf & " or"
            sql &= vbCrLf & " b.idGruppo = " & C_ChiusuraE
            sql &= vbCrLf & "))) "


        End If

        sql &= vbCrLf & " UNION "

        F_RiportiBis = sql


    End Function


    ''' <summary>
    ''' Builds a prefix with one 'Apertura Periodo Contabile' row, only when the typed start equals
    ''' C_DataEsercizio. The row sums the amounts of entries dated F_DataEsercizio() that pass
    ''' F_Filtra and belong to a transaction with a line in the Id_GruppoApertura() group. Since
    ''' F_Riporti and F_RiportiBis return empty for exactly that start, at most one of these
    ''' prefixes is non-empty for a given start.
    ''' </summary>
    Private Function F_Apertura() As String
        Dim sql As String = ""
        Dim n As Integer

        F_Apertura = ""

        ' Unlike the carried-forward builders, an empty start is checked before CDate runs, so
        ' this function returns an empty string instead of raising.
        If IsNt(DataInizio.Text) Then
            Exit Function
        End If


        If CDate(DataInizio.Text) <> C_DataEsercizio Then
            Exit Function
        End If

        VariabiliComuni.sql &= vbCrLf & " SELECT "
        VariabiliComuni.sql &= vbCrLf & " P.IDTransazione,"
        VariabiliComuni.sql &= vbCrLf & " P.DataTransazione, "
        VariabiliComuni.sql &= vbCrLf & " P.NumeroTransazione, "
        VariabiliComuni.sql &= vbCrLf & " CAST(CASE WHEN P.Spunta=1 or P.Spunta=-1 THEN 1 ELSE 0 END AS BIT) as Spunta, "
        VariabiliComuni.sql &= vbCrLf & " G.BudgetItem, "
        VariabiliComuni.sql &= vbCrLf & " case when P.idcontatto > 0 then CC.nomesocietà else G.Dettagli end as nomeconto, "


        ' This column list differs from F_Riporti's: contoreport sits fifth, BudgetItem and
        ' IdContatto are absent, and Competenza and Amm are added. It must match the SELECT it is
        ' unioned with.
        sql = "SELECT "
        sql &= vbCrLf & " 0 as IDTransazione, "
        sql &= StringaData(DataInizio.Text) & " AS DataTransazione,"
        sql &= vbCrLf & " 0 As NumeroTransazione,"
        sql &= vbCrLf & " CAST(0 AS BIT) as Spunta , "
        sql &= vbCrLf & " '' as contoreport, "
        sql &= vbCrLf & " '' as nomeconto,"
        sql &= vbCrLf & " 'Apertura Periodo Contabile' as Description,"

        sql &= vbCrLf & " ' ' as Ref_Nr,"
        sql &= vbCrLf & " '' as Descrizione, "

        sql &= vbCrLf & " Sum(P.ImportoDepositi) AS ImportoDepositi,"
        sql &= vbCrLf & " Sum(P.ImportoPrelievi) AS importoprelievi,"

        sql &= vbCrLf & " Sum(P.EuroDepositi)  AS eurodepositi,"
        sql &= vbCrLf & " Sum(P.EuroPrelievi)  AS EuroPrelievi,"

        sql &= vbCrLf & " 0 as Tasso,"
        sql &= vbCrLf & " CAST( 0  AS BIT) as Definito, "
        sql &= vbCrLf & " '' as tipoiva, "
        sql &= vbCrLf & " 0 as seziva, "
        sql &= vbCrLf & " '' as NumeroFatturaAcquisto,"
        sql &= vbCrLf & " '' as DataFattura,"
        sql &= vbCrLf & "  '' as Progetto, "
        sql &= vbCrLf & " '' as Competenza,"
        sql &= vbCrLf & " '' as Amm,"

        sql &= vbCrLf & " 0 as IdProgetto,"
        sql &= vbCrLf & " 0 as IdSede, "
        sql &= vbCrLf & " 0 as IdGruppo, "
        sql &= vbCrLf & " 0 as IdConto, "
        sql &= vbCrLf & " 0 as IdValuta "


        ' There are no joins to conti, Gruppicoge or contatti here, so only the alias P is
        ' available to the conditions appended below.
        sql &= vbCrLf & " FROM "
        sql &= vbCrLf & " " & NomeContabilità & " AS P "

        sql &= F_Filtra()


        ' The opening parenthesis added here is closed right after the date test.
        n = InStr(1, sqlTemp, "where")

        If n = 0 Then
            sql &= vbCrLf & " where ("
        Else
            sql &= vbCrLf & " and ("
        End If

        sql &= vbCrLf & " P.datatransazione "
        ' This is equality, not a range, so only entries dated exactly F_DataEsercizio() are
        ' summed.
        sql &= vbCrLf & " = " & StringaData(F_DataEsercizio())
        sql &= vbCrLf & " )"

        sql &= vbCrLf & " AND "

        ' Keeps every line of a transaction (matched on NumeroTransazione and idsede in the same
        ' NomeContabilità table) in which any line is in the Id_GruppoApertura() group.
        sql &= vbCrLf & " ( EXISTS"
        sql &= vbCrLf & " (SELECT idconto FROM  " & NomeContabilità & " AS B "
        sql &= vbCrLf & "  WHERE"
        sql &= vbCrLf & " (B.NumeroTransazione = P.NumeroTransazione"
        sql &= vbCrLf & " and B.idsede = P.idsede)"
        sql &= vbCrLf & " and ("

        sql &= vbCrLf & " b.IdGruppo = " & Id_GruppoApertura()
        sql &= ")))  "

        sql &= vbCrLf & " UNION "

        F_Apertura = sql

    End Function


End Class
