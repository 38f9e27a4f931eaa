' Builds an income-and-risk report for a date range in the Excel instance MyXl, reading the
' accounting tables through the shared connection cn with ADODB recordsets. Rows 1–5 take the
' organisation header and row 7 the column titles. Each project with income then gets a block:
' income, costs before the period, revenues and costs read from TmpBilancio, a bold total row and
' a risk formula. A grand total follows, then a list of capital contributions within the period
' with its own total. The module-level row cursor Riga moves with every write, and rrcd2 is shared
' by three lookups that must each close it before it is reopened.
Imports ADODB

Partial Module ModuleBilancioAllegati

    ''' <summary>
    ''' Neither date is assigned here, so passing them ByRef leaves the caller's values unchanged.
    ''' </summary>
    Public Sub Excel_Intrioti(ByRef Datainizio As Date, ByRef DataFine As Date)
        Dim I As Integer
        Dim stringa As String = ""
        Dim stringaUPbef As String = ""
        Dim StringaUPFind As String = ""
        Dim RIgaInizio As Integer
        ' Riga is module-level state; it is set to 7 again before each section that depends on its
        ' value.
        Riga = 0
        ' Excel is shown while cells are written and is hidden again only on the normal exit, so
        ' the error path leaves it visible.
        MyXl.Application.Visible = True
        ' Any failing statement shows its message in the handler, the recordsets are closed and
        ' the routine ends.
        On Error GoTo ERR_CERCA
        TblInput = "select * from datiazienda"
        ' Only the first row of datiazienda is read; if the table has no rows, rows 1–5 stay
        ' blank.
        rrcd0.Open(TblInput, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If rrcd0.EOF = False Then
            MyXl.Application.Cells(1, 1).Value = rrcd0.Fields("nome").Value
            MyXl.Application.Cells(2, 1).Value = rrcd0.Fields("Via").Value
            MyXl.Application.Cells(3, 1).Value = rrcd0.Fields("cap").Value & " " & rrcd0.Fields("città").Value
            ' The tax code and VAT lines are written only when IsNt returns false for the field,
            ' so rows 4 and 5 can be empty.
            If Not IsNt(rrcd0.Fields("Codicefiscale").Value) Then
                MyXl.Application.Cells(4, 1).Value = "Codice Fiscale " & rrcd0.Fields("Codicefiscale").Value
            End If
            If Not IsNt(rrcd0.Fields("PartitaIva").Value) Then
                MyXl.Application.Cells(5, 1).Value = "Partita Iva " & rrcd0.Fields("PartitaIva").Value
            End If

        End If
        rrcd0.Close()
        MyXl.Application.Cells(7, 2).Value = "Progetto"
        MyXl.Application.Cells(7, 4).Value = "Introiti"
        MyXl.Application.Cells(7, 5).Value = "Oneri Precedenti"
        MyXl.Application.Cells(7, 6).Value = "Proventi"
        MyXl.Application.Cells(7, 7).Value = "Oneri"
        MyXl.Application.Cells(7, 8).Value = "Totale Oneri"
        MyXl.Application.Cells(7, 9).Value = "Rischio"
        Riga = 7
        For I = 1 To 9
            MyXl.Application.Cells(Riga, I).Font.Bold = True
            ' The fill colour is applied through Selection, so each cell must be selected first;
            ' 37 is the header's palette index, and block totals use 36.
            MyXl.Application.Cells(Riga, I).Select()
            MyXl.Application.Selection.Interior.ColorIndex = 37
        Next I

        ' Cerco i grandi donors


On Error GoTo ERR_CERCA
        sql = " SELECT"
        sql = sql & vbCrLf & " partitadoppia.IdProgetto, "
        sql = sql & vbCrLf & " progetti.titolobreve as Dettagli, "
        sql = sql & vbCrLf & " gruppicoge.dettagli as Nomeconto, "
        sql = sql & vbCrLf & " sum(europrelievi-eurodepositi) as ParzialeEuroConto "
        sql = sql & vbCrLf & " FROM "
        sql = sql & vbCrLf & " partitadoppia "
        sql = sql & vbCrLf & " INNER JOIN progetti "
        sql = sql & vbCrLf & " ON partitadoppia.IdProgetto = progetti.Id "
        sql = sql & vbCrLf & " INNER JOIN gruppicoge "
        sql = sql & vbCrLf & " ON partitadoppia.idgruppo = gruppicoge.Idgruppo "
        sql = sql & vbCrLf & " where "
        ' The two income conditions are bracketed together so that the date, exclusion and project
        ' filters below apply to both.
        sql = sql & vbCrLf & "( partitadoppia.idGruppo=" & Id_GruppoIntroiti()
        sql = sql & " or partitadoppia.idconto=" & F_AvereIntroitiDonor() & ")"
        sql = sql & vbCrLf & " and "
        ' There is no lower date bound: income is cumulative up to DataFine, while costs from
        ' before Datainizio are shown separately in column E.
        sql = sql & vbCrLf & " datatransazione < " & MinoreStringaData(DataFine)
        ' Drops every line whose transaction, matched by number and site, also holds an opening or
        ' either closing group line, so balance-carrying entries do not count as income.
        sql = sql & vbCrLf & " and (NOT EXISTS"
        sql = sql & vbCrLf & " (SELECT  * FROM  partitadoppia AS B "
        sql = sql & vbCrLf & "  WHERE"
        sql = sql & vbCrLf & " (B.numerotransazione = partitadoppia.numerotransazione"
        sql = sql & vbCrLf & " and B.idsede = partitadoppia.idsede)"
        sql = sql & vbCrLf & " and ("
        sql = sql & vbCrLf & " b.IdGruppo = " & Id_GruppoApertura()
        sql = sql & vbCrLf & " or"
        sql = sql & vbCrLf & " b.IdGruppo = " & Id_GruppoChiusuraP()
        sql = sql & vbCrLf & " or"
        sql = sql & vbCrLf & " b.IdGruppo = " & Id_GruppoChiusuraE()
        sql = sql & vbCrLf & "))) "
        sql = sql & vbCrLf & " And           "
        sql = sql & vbCrLf & "   ( "
        ' Keeps projects whose span overlaps the period: they started before its end and have an
        ' extension date after its start.
        sql = sql & vbCrLf & "    (progetti.IdDateStart < " & MinoreStringaData(DataFine) & ")"
        sql = sql & vbCrLf & "   and "
        sql = sql & vbCrLf & "   (progetti.IdDateProroga > " & MaggioreStringaData(Datainizio) & " )"
        sql = sql & vbCrLf & "    )"
        sql = sql & vbCrLf & " group BY "
        sql = sql & vbCrLf & " partitadoppia.IdProgetto, "
        sql = sql & vbCrLf & " gruppicoge.dettagli,"
        sql = sql & vbCrLf & " progetti.titolobreve "
        sql = sql & vbCrLf & " ORDER BY "
        sql = sql & vbCrLf & " progetti.titolobreve, "
        sql = sql & vbCrLf & " partitadoppia.IdProgetto, "
        ' Grouping is per project and per income group, so a project with income in several groups
        ' yields several adjacent rows. Each row opens its own block; only the first row of a
        ' project runs the earlier-cost, revenue and cost lookups.
        sql = sql & vbCrLf & " ParzialeEuroConto desc "

        rrcd1.Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        Riga = 7
        ' With no income rows nothing more is written in this section, Riga stays 7, and the
        ' contributions heading lands on row 9.
        If rrcd1.EOF = True Then
        Else

            stringa = " "
            stringaUPbef = " "
            StringaUPFind = " "

            With rrcd1
                Do Until .EOF
                    Riga = Riga + 1
                    RIgaInizio = Riga
                    For N = 1 To 2
                        ' Fields(1) and Fields(2) are the title and group name, and Fields(3) is
                        ' the income sum, all taken by SELECT position, so reordering the SELECT
                        ' columns shifts these cells.
                        MyXl.Application.Cells(Riga, N + 1).Value = .Fields(N).Value
                    Next N
                    MyXl.Application.Cells(Riga, 4).Value = .Fields(3).Value
                    ' Comparing the id as text with the previous row's id decides whether this row
                    ' starts a new project; stringaUPbef starts as a single space, so the first
                    ' row is compared with that placeholder.
                    StringaUPFind = CStr(.Fields("IdProgetto").Value)
                    If StringaUPFind <> stringaUPbef Then
                    MyXl.Application.Cells(Riga, 1).Select()
                    On Error GoTo ERR_CERCA
                    sql = " SELECT"
                    sql = sql & vbCrLf & " "
                    ' The sign is the reverse of the income query: deposits minus withdrawals for
                    ' macro group 4 before the period start, with the same opening and closing
                    ' exclusion.
                    sql = sql & vbCrLf & " sum(Eurodepositi-europrelievi) as ParzialeEuroConto "
                    sql = sql & vbCrLf & " FROM "
                    sql = sql & vbCrLf & " partitadoppia inner join gruppicoge G on G.idgruppo=partitadoppia.idgruppo"
                    sql = sql & vbCrLf & " where "
                    sql = sql & vbCrLf & " (idprogetto = " & .Fields("IdProgetto").Value
                    sql = sql & vbCrLf & "  )"
                    sql = sql & vbCrLf & " and "
                    sql = sql & vbCrLf & " (G.idmacro=4)"
                    sql = sql & vbCrLf & " and "
                    sql = sql & vbCrLf & " datatransazione <" & StringaData(Datainizio)
                    sql = sql & vbCrLf & " and (NOT EXISTS"
                    sql = sql & vbCrLf & " (SELECT  * FROM  partitadoppia AS B "
                    sql = sql & vbCrLf & "  WHERE"
                    sql = sql & vbCrLf & " B.NumeroTransazione = partitadoppia.NumeroTransazione"
                    sql = sql & vbCrLf & " and B.idsede = partitadoppia.idsede"
                    sql = sql & vbCrLf & " and ("
                    sql = sql & vbCrLf & " b.IdGruppo = " & Id_GruppoApertura()
                    sql = sql & vbCrLf & " or"
                    sql = sql & vbCrLf & " b.IdGruppo = " & Id_GruppoChiusuraP()
                    sql = sql & vbCrLf & " or"
                    sql = sql & vbCrLf & " b.IdGruppo = " & Id_GruppoChiusuraE()
                    sql = sql & vbCrLf & " )))  "
                    ' An aggregate without GROUP BY returns exactly one row, so the loop writes
                    ' once; when no lines match, SUM yields NULL and column E receives that value.
                    rrcd2.Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
                    If rrcd2.EOF = False Then
                        Do Until rrcd2.EOF = True

                            MyXl.Application.Cells(Riga, 5).Value = rrcd2.Fields("parzialeeuroConto").Value
                            rrcd2.MoveNext()
                        Loop

                    End If
                    ' rrcd2 is reused by the next two lookups, so it must be closed before each
                    ' reopen.
                    rrcd2.Close()

                    sql = " SELECT"
                    sql = sql & vbCrLf & " TmpBilancio.nomeconto as Nomeconto, "
                    sql = sql & vbCrLf & " sum(TmpBilancio.ParzialeEuroConto) as ParzialeEuroConto "
                    sql = sql & vbCrLf & " FROM "
                    ' Revenues come from the TmpBilancio table, not from partitadoppia, so these
                    ' figures depend on what that table holds when the routine runs.
                    sql = sql & vbCrLf & " TmpBilancio inner join gruppicoge G on G.idgruppo=tmpbilancio.idGruppo"
                    sql = sql & vbCrLf & " where "
                    sql = sql & vbCrLf & " (IdProgetto = " & rrcd1.Fields("IdProgetto").Value
                    sql = sql & vbCrLf & "  )"
                    sql = sql & vbCrLf & " and "
                    sql = sql & vbCrLf & " (G.idmacro=1)"
                    sql = sql & vbCrLf & " group BY "
                    sql = sql & vbCrLf & " TmpBilancio.nomeconto "
                    sql = sql & vbCrLf & " ORDER BY "
                    sql = sql & vbCrLf & " ParzialeEuroConto desc "
                    ' Returns one row per account name, largest first; each value goes to column F
                    ' and moves Riga down, so the first revenue shares the income row.
                    rrcd2.Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
                    If rrcd2.EOF = False Then
                        Do Until rrcd2.EOF = True
                            MyXl.Application.Cells(Riga, 6).Value = rrcd2.Fields("parzialeeuroConto").Value
                            Riga = Riga + 1
                            MyXl.Application.Cells(Riga, 1).Select()
                            rrcd2.MoveNext()
                        Loop
                    End If
                    rrcd2.Close()

                    sql = " SELECT"
                    sql = sql & vbCrLf & " TmpBilancio.nomeconto as Nomeconto, "
                    sql = sql & vbCrLf & " sum(TmpBilancio.ParzialeEuroConto) as ParzialeEuroConto "
                    sql = sql & vbCrLf & " FROM "
                    sql = sql & vbCrLf & " TmpBilancio inner join gruppicoge G on G.idgruppo=tmpbilancio.idGruppo"
                    sql = sql & vbCrLf & " where "
                    sql = sql & vbCrLf & " (IdProgetto = " & rrcd1.Fields("IdProgetto").Value
                    sql = sql & vbCrLf & "  )"
                    sql = sql & vbCrLf & " and "
                    sql = sql & vbCrLf & " (G.idmacro=4)"
                    sql = sql & vbCrLf & " group BY "
                    sql = sql & vbCrLf & " TmpBilancio.nomeconto "
                    sql = sql & vbCrLf & " ORDER BY "
                    sql = sql & vbCrLf & " ParzialeEuroConto desc "
                    ' Costs continue below the revenues. The first cost lands on the row after the
                    ' last revenue, or on the block's first row when there were no revenues. rrcd2
                    ' stays open here and is closed after the total is written.
                    rrcd2.Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
                    If rrcd2.EOF = False Then
                        Do Until rrcd2.EOF = True

                            MyXl.Application.Cells(Riga, 7).Value = rrcd2.Fields("parzialeeuroConto").Value
                            Riga = Riga + 1
                            MyXl.Application.Cells(Riga, 1).Select()
                            rrcd2.MoveNext()
                        Loop

                    End If
                    End If
                    ' Riga is now the row after the last cost (or the block's first row when the
                    ' lookups were skipped), and it becomes the block total row.
                    ' For example, a block starting on row 8 with revenues on rows 8–9 and costs
                    ' on rows 10–11 totals on row 12 with =sum(G8:G12).
                    ApriSql.Stringa = "=sum(G" & RIgaInizio & ":G" & Riga & ") "
                    ' Column H holds the block's cost total; the range reaches the total row
                    ' itself, whose column G is empty.
                    MyXl.Application.Cells(Riga, 8).Value = ApriSql.Stringa
                    ' When the lookups were skipped, this row is the income row itself, so its
                    ' column B title is replaced by the total label.
                    MyXl.Application.Cells(Riga, 2).Value = "Totale  " & rrcd1.Fields("Dettagli").Value
                    ' Risk is income minus earlier costs, both read from the block's first row,
                    ' minus the block cost total; for example, D8=1000, E8=200 and H12=500 give
                    ' 300.
                    ApriSql.Stringa = "=D" & RIgaInizio & "-E" & RIgaInizio & "-H" & Riga & " "
                    MyXl.Application.Cells(Riga, 9).Value = ApriSql.Stringa

                    For I = 1 To 9
                        MyXl.Application.Cells(Riga, I).Font.Bold = True
                    Next I
                    For I = 1 To 9
                        MyXl.Application.Cells(Riga, I).Font.Bold = True
                        MyXl.Application.Cells(Riga, I).Select()
                        MyXl.Application.Selection.Interior.ColorIndex = 36
                    Next I
                    RIgaInizio = Riga
                    ' The condition matches the one that opened rrcd2 for the cost lookup, so the
                    ' recordset is closed exactly when that lookup left it open.
                    If StringaUPFind <> stringaUPbef Then rrcd2.Close()
                    ' Remembering this project id keeps its next group row from repeating the
                    ' lookups.
                    stringaUPbef = StringaUPFind
                    .MoveNext()
                Loop

                ' The grand total sits two rows below the last block total, leaving one blank row;
                ' if the last total is on row 20, the grand total goes on row 22 with ranges such
                ' as D6:D21.
                Riga = Riga + 2
                ApriSql.Stringa = "=sum(D6:D" & Riga - 1 & ") "
                MyXl.Application.Cells(Riga, 4).Value = ApriSql.Stringa
                ApriSql.Stringa = "=sum(E6:E" & Riga - 1 & ") "
                MyXl.Application.Cells(Riga, 5).Value = ApriSql.Stringa
                ApriSql.Stringa = "=sum(F6:F" & Riga - 1 & ") "
                MyXl.Application.Cells(Riga, 6).Value = ApriSql.Stringa
                MyXl.Application.Cells(Riga, 2).Value = "Totale  "
                ApriSql.Stringa = "=sum(G6:G" & Riga - 1 & ") "
                MyXl.Application.Cells(Riga, 7).Value = ApriSql.Stringa
                ApriSql.Stringa = "=sum(H6:H" & Riga - 1 & ") "
                MyXl.Application.Cells(Riga, 8).Value = ApriSql.Stringa
                ApriSql.Stringa = "=sum(I6:I" & Riga - 1 & ") "
                MyXl.Application.Cells(Riga, 9).Value = ApriSql.Stringa
                For I = 1 To 9
                    MyXl.Application.Cells(Riga, I).Font.Bold = True
                Next I
                .Close()
            End With

        End If

        ' Close_rrcd runs here as in the error handler, so rrcd1, which is still open when the
        ' income query returned no rows, can be reopened below.
        Close_rrcd()

        ' Apporti e incassi capitale

        Riga = Riga + 2
        RIgaInizio = Riga
        MyXl.Application.Cells(Riga, 2).Value = "Apporti e incassi nell'esercizio"
        Riga = Riga + 1
        With rrcd1
            sql = "select "
            sql = sql & vbCrLf & " progetti.titolobreve,"
            sql = sql & vbCrLf & " conti.nomeconto,"
            sql = sql & vbCrLf & " sum(europrelievi-eurodepositi) as saldo"
            sql = sql & vbCrLf & " from partitadoppia inner join conti on conti.idconto = partitadoppia.idconto"
            sql = sql & vbCrLf & "  inner join progetti on progetti.id = partitadoppia.IdProgetto"
            sql = sql & vbCrLf & " where "
            ' Unlike the income query, contributions are limited to entries dated within the
            ' period, with BETWEEN including both ends.
            sql = sql & vbCrLf & " partitadoppia.datatransazione between " & StringaData(Datainizio) & " and " & StringaData(DataFine)
            sql = sql & vbCrLf & " and ("
            ' Only lines on the contribution accounts are kept, and the same exclusion of opening
            ' and closing transactions follows.
            sql = sql & vbCrLf & " partitadoppia.idconto= " & Id_PatrApportoCParte()
            sql = sql & vbCrLf & " or partitadoppia.idconto= " & Id_PatrApportoONG()
            sql = sql & vbCrLf & " or partitadoppia.idconto= " & Id_PatrApportoONG()
            sql = sql & vbCrLf & " or partitadoppia.idconto= " & Id_PatrApportoTerzi()
            sql = sql & vbCrLf & " ) "
            sql = sql & vbCrLf & " and (NOT EXISTS"
            sql = sql & vbCrLf & " (SELECT  * FROM  partitadoppia AS B "
            sql = sql & vbCrLf & "  WHERE"
            sql = sql & vbCrLf & " B.NumeroTransazione = partitadoppia.NumeroTransazione"
            sql = sql & vbCrLf & " and B.idsede = partitadoppia.idsede"
            sql = sql & vbCrLf & " and ("
            sql = sql & vbCrLf & " b.IdGruppo = " & Id_GruppoApertura()
            sql = sql & vbCrLf & " or"
            sql = sql & vbCrLf & " b.IdGruppo = " & Id_GruppoChiusuraP()
            sql = sql & vbCrLf & " or"
            sql = sql & vbCrLf & " b.IdGruppo = " & Id_GruppoChiusuraE()
            sql = sql & vbCrLf & " )))  "
            sql = sql & vbCrLf & " group by titolobreve, nomeconto"
            sql = sql & vbCrLf & " Order by titolobreve, nomeconto"
            .Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            Do Until .EOF
                ' Each project and account pair takes one row, with its balance in column G so
                ' that the section total can sum that column.
                MyXl.Application.Cells(Riga, 2).Value = .Fields("titolobreve").Value
                MyXl.Application.Cells(Riga, 3).Value = .Fields("nomeconto").Value
                MyXl.Application.Cells(Riga, 7).Value = .Fields("saldo").Value
                Riga = Riga + 1
                .MoveNext()
            Loop
            .Close()
        End With

        ' After the loop, Riga is already the next free row, so adding one leaves a blank row.
        ' With the heading on row 25 and entries on rows 26–28, the total goes on row 30 as
        ' =sum(G25:G29).
        Riga = Riga + 1
        MyXl.Application.Cells(Riga, 2).Value = "Totale  "
        ApriSql.Stringa = "=sum(G" & RIgaInizio & ":G" & Riga - 1 & ") "
        MyXl.Application.Cells(Riga, 7).Value = ApriSql.Stringa

        MyXl.Application.Visible = False
        Exit Sub
ERR_CERCA:
        MsgBox(Err.Description)
        ' Closes the recordsets and ends the routine.
        Close_rrcd()
        Exit Sub
    End Sub

End Module
