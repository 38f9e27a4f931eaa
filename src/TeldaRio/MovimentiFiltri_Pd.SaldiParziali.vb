' Builds the text of one SQL Server query that returns partial balances, based on the form's check
' boxes. The query has a profit-and-loss half (groups with idmacro 3 or 5) and a balance-sheet
' half (all other groups), joined by UNION and sorted together. Each half sums deposits minus
' withdrawals from partitadoppia, both in original currency and in euro. The check boxes decide
' which detail columns hold real data and which hold constant placeholders. The query is returned
' as a string and is not run here, and sql, C_ChiusuraP and C_ChiusuraE are overwritten along the
' way.
Partial Class MovimentiFiltri_Pd
    Inherits System.Windows.Forms.Form

'-----------------------------------------------------------------------------------------------------------------
    Private Function RidimensionaSaldiParziali() As String

        ' The result is the finished query text, which is also left in sql after the call. Check17
        ' adds grouping-structure columns, Check15 account columns, Check8 currency, Check10
        ' project and Check14 counterparty (balance-sheet half only). Check9 drops groups whose
        ' totals are both zero.
        RidimensionaSaldiParziali = ""

        ' For the UNION to be valid, both halves must select the same 21 columns in the same
        ' order. That is why every unchecked option still emits a constant under the same alias,
        ' and why any change here must be copied into the second half.
        sql = "SELECT    "
        sql = sql & vbCrLf & " TOP (100) PERCENT "
        ' With Check17 off, the structure columns become 0 or '' so that their positions and names
        ' stay the same in every combination of options.
        If Check17.CheckState = CheckState.Checked Then
            sql = sql & vbCrLf & "EstraiBilancioTutto.IdAreaBil"
            sql = sql & vbCrLf & ", EstraiBilancioTutto.IdModello"
            sql = sql & vbCrLf & ", EstraiBilancioTutto.IdQuadro"
            sql = sql & vbCrLf & ", P.IdGruppi"
            sql = sql & vbCrLf & ", EstraiBilancioTutto.Mastro"
            sql = sql & vbCrLf & ", Gruppicoge.Gruppi"
            sql = sql & vbCrLf & ", Gruppicoge.Sottogruppi"
            sql = sql & vbCrLf & ", EstraiBilancioTutto.BudgetItem"
            sql = sql & vbCrLf & ", EstraiBilancioTutto.Dettagli"
            If Check15.CheckState = CheckState.Checked Then
                sql = sql & vbCrLf & ", C.contoreport"
                sql = sql & vbCrLf & ", C.nomeconto  as nomeconto"
            Else
                sql = sql & vbCrLf & ", '' as contoreport"
                sql = sql & vbCrLf & ", '' as nomeconto"
            End If
        Else
            sql = sql & vbCrLf & "0 as IdAreaBil"
            sql = sql & vbCrLf & ", 0 as IdModello"
            sql = sql & vbCrLf & ", 0 as IdQuadro"
            sql = sql & vbCrLf & ", '' as IdGruppi"
            sql = sql & vbCrLf & ", '' as Mastro"
            sql = sql & vbCrLf & ", '' as  Gruppi"
            sql = sql & vbCrLf & ", '' as Sottogruppi"
            sql = sql & vbCrLf & ", EstraiBilancioTutto.BudgetItem"
            sql = sql & vbCrLf & ", EstraiBilancioTutto.Dettagli"
            If Check15.CheckState = CheckState.Checked Then
                sql = sql & vbCrLf & ", C.contoreport"
                sql = sql & vbCrLf & ", C.nomeconto  as nomeconto"
            Else
                sql = sql & vbCrLf & ", '' as contoreport"
                sql = sql & vbCrLf & ", '' as nomeconto"
            End If
        End If
        ' The profit-and-loss half never shows a counterparty. The empty Deb_Creditor only fills
        ' the slot that the balance-sheet half may fill with a contact name.
        sql = sql & vbCrLf & ", '' as Deb_Creditor "
        If Check8.CheckState = CheckState.Checked Then
            sql = sql & vbCrLf & ", V.Descrizione as Curr"
        Else
            sql = sql & vbCrLf & ", '' as Curr "
        End If

        ' Each group's balance is the net of deposits minus withdrawals. For example, one row with
        ' deposits 500 and withdrawals 200 plus another with deposits 0 and withdrawals 50 give
        ' Currency 250.
        sql = sql & vbCrLf & ", SUM(P.ImportoDepositi - P.ImportoPrelievi) AS Currency"
        sql = sql & vbCrLf & ", SUM(P.EuroDepositi - P.EuroPrelievi) AS Euro"

        If Check10.CheckState = CheckState.Checked Then
            sql = sql & vbCrLf & ", Progetti.TitoloBreve as Progetto "
        Else
            sql = sql & vbCrLf & ", '' as Progetto "
        End If
        If Check15.CheckState = CheckState.Checked Then
            sql = sql & vbCrLf & ", P.IdConto "
        Else
            sql = sql & vbCrLf & ", 0 as idconto"
        End If
        If Check17.CheckState = CheckState.Checked Then
            sql = sql & vbCrLf & ", P.IdGruppo "
        Else
            sql = sql & vbCrLf & ", 0 as IdGruppo "
        End If
        ' P.IdProgetto is a real column when either projects or accounts are shown, so the GROUP
        ' BY list below adds it under exactly the same condition.
        If Check10.CheckState = CheckState.Checked Or Check15.CheckState = CheckState.Checked Then
            sql = sql & vbCrLf & ", P.IdProgetto "
        Else
            sql = sql & vbCrLf & ", 0 as IdProgetto "
        End If
        If Check8.CheckState = CheckState.Checked Then
            sql = sql & vbCrLf & ", P.IdValuta "
        Else
            sql = sql & vbCrLf & ", 0 as IdValuta "
        End If
        sql = sql & vbCrLf & ", 0 as IdContatto "

        ' The two inner joins keep only movements whose group exists in Gruppicoge and in
        ' EstraiBilancioTutto for the same IdAreaBil. Conti is a left join, so movements without
        ' an account survive with null account columns.
        sql = sql & vbCrLf & " From EstraiBilancioTutto "

        sql = sql & vbCrLf & "INNER Join  Gruppicoge ON Gruppicoge.IDGruppo = EstraiBilancioTutto.IDGruppo "
        sql = sql & vbCrLf & "INNER Join  partitadoppia AS P ON Gruppicoge.IDGruppo = P.IDGruppo And EstraiBilancioTutto.IdAreaBil = P.IDAreaBil "

        sql = sql & vbCrLf & "Left OUTER JOIN Conti AS C ON P.IDConto = C.IdConto"

        ' This is an inner join, so with Check8 on, movements whose IdValuta has no row in Valute
        ' drop out of the totals. Projects and accounts use left joins and do not filter rows this
        ' way.
        If Check8.CheckState = CheckState.Checked Then
            sql = sql & vbCrLf & " INNER JOIN Valute AS V ON P.IdValuta = V.Id "
        End If

        If Check10.CheckState = CheckState.Checked Then
            sql = sql & vbCrLf & " LEFT JOIN Progetti  ON P.IdProgetto = Progetti.ID "
        End If

        ' The idmacro condition below starts with AND, so the combined text of F_Filtra and
        ' F_FiltraDateSaldi must already have opened a WHERE clause. This half takes its date
        ' condition from F_FiltraDateSaldi, while the other half uses its own function.
        sql = sql & F_Filtra()
        sql = sql & F_FiltraDateSaldi()

        'ANALISI PROFITTI E PERDITE

        sql = sql & vbCrLf & " AND (gruppicoge.idmacro = 3 OR gruppicoge.idmacro = 5)"

        ' ss holds the GROUP BY list. It is built once and reused for the balance-sheet half, so
        ' every non-aggregated column selected in both halves must appear in it; that half's own
        ' counterparty columns are added to it there.
        Dim ss As String = ""
        ' pos records the length at which a list started. If the string is longer than pos, an
        ' item is already present and the next one needs a leading comma.
        Dim pos As Int16 = 0

        ss = ""
        pos = 0

        ' Every real, non-aggregated column selected above under a given check box is listed here
        ' under the same check box. If one is missing, SQL Server rejects the query because that
        ' column is neither aggregated nor in the GROUP BY.
        If Check17.CheckState = CheckState.Checked Then
            ss = ss & vbCrLf & " EstraiBilancioTutto.IdAreaBil"
            ss = ss & vbCrLf & " , EstraiBilancioTutto.IdModello"
            ss = ss & vbCrLf & " , EstraiBilancioTutto.IdQuadro"
            ss = ss & vbCrLf & " , P.IdGruppi"
            ss = ss & vbCrLf & " , EstraiBilancioTutto.Mastro"
            ss = ss & vbCrLf & " , EstraiBilancioTutto.BudgetItem"
            ss = ss & vbCrLf & " , EstraiBilancioTutto.Dettagli"
            ss = ss & vbCrLf & " , Gruppicoge.Gruppi"
            ss = ss & vbCrLf & " , Gruppicoge.Sottogruppi"
            If Check15.CheckState = CheckState.Checked Then
                ss = ss & vbCrLf & ", C.contoreport"
                ss = ss & vbCrLf & ", C.nomeconto"
                ss = ss & vbCrLf & ", P.IdConto "
            End If
        Else
            ss = ss & vbCrLf & "  EstraiBilancioTutto.BudgetItem"
            ss = ss & vbCrLf & " , EstraiBilancioTutto.Dettagli"
            If Check15.CheckState = CheckState.Checked Then
                ss = ss & vbCrLf & ", C.contoreport"
                ss = ss & vbCrLf & ", C.nomeconto"
                ss = ss & vbCrLf & ", P.IdConto "
            End If
        End If

        ' In this section pos stays 0, so Len(ss) > pos simply asks whether ss already contains
        ' anything.
        If Check8.CheckState = CheckState.Checked Then
            If Len(ss) > pos Then
                ss = ss & vbCrLf & ", V.Descrizione "
            Else
                ss = ss & vbCrLf & " V.Descrizione "
            End If
        End If

        If Check10.CheckState = CheckState.Checked Then
            If Len(ss) > pos Then
                ss = ss & vbCrLf & ", Progetti.TitoloBreve "
            Else
                ss = ss & vbCrLf & " Progetti.TitoloBreve "
            End If
        End If

        If Check17.CheckState = CheckState.Checked Then
            If Len(ss) > pos Then
                ss = ss & vbCrLf & ", P.IdGruppo "
            Else
                ss = ss & vbCrLf & " P.IdGruppo "
            End If
        End If
        If Check10.CheckState = CheckState.Checked Or Check15.CheckState = CheckState.Checked Then
            If Len(ss) > pos Then
                ss = ss & vbCrLf & ", P.IdProgetto "
            Else
                ss = ss & vbCrLf & " P.IdProgetto "
            End If
        End If

        If Check8.CheckState = CheckState.Checked Then
            If Len(ss) > pos Then
                ss = ss & vbCrLf & ", P.IdValuta "
            Else
                ss = ss & vbCrLf & " P.IdValuta "
            End If
        End If

        ' HAVING is attached only together with GROUP BY. With Check9 on, a group is kept when
        ' either total is non-zero: Euro 0 with Currency 150 stays, and both at 0 is dropped.
        If IsNt(ss) = False Then
            sql = sql & vbCrLf & " GROUP BY " & vbCrLf & ss
            If Check9.CheckState = CheckState.Checked Then
                sql = sql & vbCrLf & " having not SUM(P.EuroDepositi - P.EuroPrelievi)  =0 "
                sql = sql & vbCrLf & " or not SUM(P.ImportoDepositi - P.ImportoPrelievi) =0 "
            End If
        End If

        ' UNION rather than UNION ALL also collapses any fully identical rows from the two halves
        ' into a single row.
        sql = sql & vbCrLf & "UNION SELECT "
        sql = sql & vbCrLf & " TOP (100) PERCENT "
        If Check17.CheckState = CheckState.Checked Then
            sql = sql & vbCrLf & "EstraiBilancioTutto.IdAreaBil"
            sql = sql & vbCrLf & ", EstraiBilancioTutto.IdModello"
            sql = sql & vbCrLf & ", EstraiBilancioTutto.IdQuadro"
            sql = sql & vbCrLf & ", P.IdGruppi"
            sql = sql & vbCrLf & ", EstraiBilancioTutto.Mastro"
            sql = sql & vbCrLf & ", Gruppicoge.Gruppi"
            sql = sql & vbCrLf & ", Gruppicoge.Sottogruppi"
            sql = sql & vbCrLf & ", EstraiBilancioTutto.BudgetItem"
            sql = sql & vbCrLf & ", EstraiBilancioTutto.Dettagli"
            If Check15.CheckState = CheckState.Checked Then
                sql = sql & vbCrLf & ", C.contoreport"
                sql = sql & vbCrLf & ", C.nomeconto  as nomeconto"
            Else
                sql = sql & vbCrLf & ", '' as contoreport"
                sql = sql & vbCrLf & ", '' as nomeconto"
            End If
        Else
            sql = sql & vbCrLf & "0 as IdAreaBil"
            sql = sql & vbCrLf & ", 0 as IdModello"
            sql = sql & vbCrLf & ", 0 as IdQuadro"
            sql = sql & vbCrLf & ", '' as IdGruppi"
            sql = sql & vbCrLf & ", '' as Mastro"
            sql = sql & vbCrLf & ", '' as  Gruppi"
            sql = sql & vbCrLf & ", '' as Sottogruppi"
            sql = sql & vbCrLf & ", EstraiBilancioTutto.BudgetItem"
            sql = sql & vbCrLf & ", EstraiBilancioTutto.Dettagli"
            If Check15.CheckState = CheckState.Checked Then
                sql = sql & vbCrLf & ", C.contoreport"
                sql = sql & vbCrLf & ", C.nomeconto  as nomeconto"
            Else
                sql = sql & vbCrLf & ", '' as contoreport"
                sql = sql & vbCrLf & ", '' as nomeconto"
            End If
        End If

        ' Only this half can carry a counterparty. With Check14 on, the contact name and
        ' P.idcontatto split the totals per contact, and the GROUP BY below is extended to match.
        If Check14.CheckState = CheckState.Checked Then
            sql = sql & vbCrLf & ", CC.nomesocietà as Deb_Creditor"
        Else
            sql = sql & vbCrLf & ", '' as Deb_Creditor "
        End If
        If Check8.CheckState = CheckState.Checked Then
            sql = sql & vbCrLf & ", V.Descrizione as Curr"
        Else
            sql = sql & vbCrLf & ", '' as Curr "
        End If
        sql = sql & vbCrLf & ", SUM(P.ImportoDepositi - P.ImportoPrelievi) AS Currency"
        sql = sql & vbCrLf & ", SUM(P.EuroDepositi - P.EuroPrelievi) AS Euro"

        If Check10.CheckState = CheckState.Checked Then
            sql = sql & vbCrLf & ", Progetti.TitoloBreve as Progetto "
        Else
            sql = sql & vbCrLf & ", '' as Progetto "
        End If
        If Check15.CheckState = CheckState.Checked Then
            sql = sql & vbCrLf & ", P.IdConto "
        Else
            sql = sql & vbCrLf & ", 0 as idconto"
        End If
        If Check17.CheckState = CheckState.Checked Then
            sql = sql & vbCrLf & ", P.IdGruppo "
        Else
            sql = sql & vbCrLf & ", 0 as IdGruppo "
        End If
        If Check10.CheckState = CheckState.Checked Or Check15.CheckState = CheckState.Checked Then
            sql = sql & vbCrLf & ", P.IdProgetto "
        Else
            sql = sql & vbCrLf & ", 0 as IdProgetto "
        End If
        If Check8.CheckState = CheckState.Checked Then
            sql = sql & vbCrLf & ", P.IdValuta "
        Else
            sql = sql & vbCrLf & ", 0 as IdValuta "
        End If
        If Check14.CheckState = CheckState.Checked Then
            sql = sql & vbCrLf & ", P.idcontatto"
        Else
            sql = sql & vbCrLf & ", 0 as IdContatto "
        End If

        sql = sql & vbCrLf & " From EstraiBilancioTutto "

        sql = sql & vbCrLf & "INNER Join  Gruppicoge ON Gruppicoge.IDGruppo = EstraiBilancioTutto.IDGruppo "
        sql = sql & vbCrLf & "INNER Join  partitadoppia AS P ON Gruppicoge.IDGruppo = P.IDGruppo And EstraiBilancioTutto.IdAreaBil = P.IDAreaBil "

        sql = sql & vbCrLf & "Left OUTER JOIN Conti AS C ON P.IDConto = C.IdConto"

        If Check8.CheckState = CheckState.Checked Then
            sql = sql & vbCrLf & " INNER JOIN Valute AS V ON P.IdValuta = V.Id "
        End If

        If Check10.CheckState = CheckState.Checked Then
            sql = sql & vbCrLf & " LEFT JOIN Progetti  ON P.IdProgetto = Progetti.ID "
        End If
        ' Contatti is joined when Check14 is on, and also when IsNt(C_tipo) is False even though
        ' CC columns are selected only under Check14. The first half never joins contatti.
        If Check14.CheckState = CheckState.Checked Or IsNt(C_tipo) = False Then
            sql = sql & vbCrLf & " LEFT JOIN contatti CC ON P.Idcontatto = CC.idcontatto "
        End If

        sql = sql & F_Filtra()
        ' This half uses the same shared filter as the first, but its dates come from
        ' F_FiltraDateSaldiPatrimoniali. The conditions that follow again rely on a WHERE clause
        ' already being open.
        sql = sql & F_FiltraDateSaldiPatrimoniali()

        'ANALISI PATRIMONIALE
        sql = sql & vbCrLf & " AND NOT (gruppicoge.idmacro = 3 OR gruppicoge.idmacro = 5)"
        ' attivato per progetto per eliminare i movimenti iniziale progetto
        If Check1.CheckState = CheckState.Checked Then
        Else
            ' This block runs only when Check1 is unchecked and IsNt(C_Progetto) is False. The
            ' closing group ids are stored in C_ChiusuraP and C_ChiusuraE before being written
            ' into the text.
            If IsNt(C_Progetto) = False Then
                C_ChiusuraP = Id_GruppoChiusuraP()
                C_ChiusuraE = Id_GruppoChiusuraE()

                sql = sql & vbCrLf & " and "
                ' NOT EXISTS removes every movement whose transaction has any line posted to the
                ' opening group or to either closing group. Transactions are matched on
                ' NumeroTransazione and idsede, and lines are looked up in the table named by
                ' NomeContabilità. The whole transaction is excluded, not only that line. The ids
                ' are concatenated as bare values, so they must render as valid SQL literals.
                sql = sql & vbCrLf & " (NOT EXISTS"
                sql = sql & vbCrLf & " (SELECT Numerotransazione FROM  " & NomeContabilità & " AS B "
                sql = sql & vbCrLf & "  WHERE"
                sql = sql & vbCrLf & " (B.NumeroTransazione = P.NumeroTransazione"
                sql = sql & vbCrLf & " and B.idsede = P.idsede)"
                sql = sql & vbCrLf & " and ("
                sql = sql & vbCrLf & " b.IdGruppo = " & Id_GruppoApertura()
                sql = sql & vbCrLf & " or"
                sql = sql & vbCrLf & " b.idgruppo = " & C_ChiusuraP
                sql = sql & vbCrLf & " or"
                sql = sql & vbCrLf & " b.idgruppo = " & C_ChiusuraE
                sql = sql & vbCrLf & "))) "
            End If
        End If
        If IsNt(ss) = False Then
            If Check14.CheckState = CheckState.Checked Then
                ' The counterparty name and id are selected only in the balance-sheet half (as
                ' Deb_Creditor and idcontatto), so they are added to the grouping here, after ss has
                ' already been used for the first GROUP BY.
                ss = "CC.nomesocietà, P.idcontatto, " & vbCrLf & ss
            End If
            ' ss now holds the first half's list, preceded under Check14 by the counterparty
            ' columns. The order of GROUP BY columns does not change the totals.
            sql = sql & vbCrLf & " GROUP BY " & vbCrLf & ss
            If Check9.CheckState = CheckState.Checked Then
                sql = sql & vbCrLf & " having not SUM(P.EuroDepositi - P.EuroPrelievi)  =0 "
                sql = sql & vbCrLf & " or not SUM(P.ImportoDepositi - P.ImportoPrelievi) =0 "
            End If
        End If

        ' In a UNION, ORDER BY applies to the combined result and must use the first SELECT's
        ' output names, such as contoreport, nomeconto, Progetto and Curr, rather than
        ' table-qualified columns.
        sql = sql & vbCrLf & " ORDER BY "
        ' pos now marks the end of " ORDER BY " so the checks below can tell whether a sort key
        ' has already been written.
        pos = Len(sql)
        If Check17.CheckState = CheckState.Checked Then
            sql = sql & vbCrLf & "IdAreaBil"
            sql = sql & vbCrLf & ", IdModello"
            sql = sql & vbCrLf & ", IdQuadro"
            sql = sql & vbCrLf & ", BudgetItem"
            If Check15.CheckState = CheckState.Checked Then
                sql = sql & vbCrLf & ", contoreport "
                sql = sql & vbCrLf & ", nomeconto "
            End If
        Else
            ' Without Check17 the sort starts with BudgetItem and, under Check15, contoreport;
            ' nomeconto is a sort key only when Check17 is on.
            sql = sql & vbCrLf & " BudgetItem"
            If Check15.CheckState = CheckState.Checked Then
                sql = sql & vbCrLf & ", contoreport "
            End If
        End If

        If Check10.CheckState = CheckState.Checked Then
            If Len(sql) > pos Then
                sql = sql & vbCrLf & ", Progetto "
            Else
                sql = sql & vbCrLf & " Progetto "
            End If
        End If

        If Check8.CheckState = CheckState.Checked Then
            If Len(sql) > pos Then
                sql = sql & vbCrLf & ",  Curr"
            Else
                sql = sql & vbCrLf & "  Curr"
            End If
        End If
        ' If no key has been written after ORDER BY, Euro is used so the clause is never left
        ' empty.
        If Len(sql) = pos Then
            sql = sql & vbCrLf & " Euro "

        End If

        RidimensionaSaldiParziali = sql

    End Function

End Class
