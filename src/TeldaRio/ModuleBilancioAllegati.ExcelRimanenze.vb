' Builds a per-project schedule in the shared Excel workbook `MyXl` for the balance-sheet group
' that `Id_GruppoRimanenze` returns. It writes a company header from `datiazienda`, then one row
' per project with current and prior-year sums from `TmpBilancio`, and finally a totals row built
' from SUM formulas. The module-level recordsets `rrcd0` and `rrcd1`, the connection `cn`, and the
' variables `Riga`, `sql` and `Stringa` are shared state. `TmpBilancio` must already be filled
' when this runs, because nothing here writes to it.
Imports ADODB
Imports Excel = Microsoft.Office.Interop.Excel
Imports System.Reflection
Partial Module ModuleBilancioAllegati

    ''' <summary>
    ''' `Datainizio` is never read. `DataFine` only appears as the column heading in D7, so the
    ''' period depends entirely on what is already in `TmpBilancio`.
    ''' </summary>
    Public Sub Excel_Rimanenze(ByRef Datainizio As Date, ByRef DataFine As Date)
        Dim A As Integer
        Dim daprimanota As String
        Dim simbolo As String
        Dim SZ4 As String
        Riga = 0
        SZ4 = ""
        daprimanota = ""
        simbolo = ""

        ' The workbook stays visible while it is being filled and is hidden again at `finito`.
        MyXl.Application.Visible = True

        TblInput = "select * from datiazienda"
        rrcd0.Open(TblInput, cn, CursorTypeEnum.adOpenKeyset,
                    LockTypeEnum.adLockPessimistic)
        ' Only the first `datiazienda` record is used. The fiscal-code and VAT lines are written
        ' only when `IsNt` returns False for that field.
        If Not rrcd0.EOF Then
            MyXl.Application.Cells(1, 1).Value = rrcd0.Fields("nome").Value
            MyXl.Application.Cells(2, 1).Value = rrcd0.Fields("Via").Value
            MyXl.Application.Cells(3, 1).Value = rrcd0.Fields("cap").Value & " " &
                                                 rrcd0.Fields("città").Value
            If Not IsNt(rrcd0.Fields("Codicefiscale").Value) Then
                MyXl.Application.Cells(4, 1).Value = "Codice Fiscale " & rrcd0.Fields("Codicefiscale").Value
            End If
            If Not IsNt(rrcd0.Fields("PartitaIva").Value) Then
                MyXl.Application.Cells(5, 1).Value = "Partita Iva " & rrcd0.Fields("PartitaIva").Value
            End If
        End If

        rrcd0.Close()


        sql = " SELECT"
        sql += vbCrLf + " progetti.Id, "
        sql += vbCrLf + " progetti.titolobreve as Dettagli, "
        ' Aggregated per project so the scalar subquery yields one value; if the project holds more
        ' than one account name in the group, the highest one is shown.
        sql += vbCrLf + " (select max(Nomeconto) "
        sql += vbCrLf + " from TmpBilancio "
        sql += vbCrLf + " where "
        sql += vbCrLf + " TmpBilancio.idGruppo=" & Funzioni_leggi_conto_fornitori.Id_GruppoRimanenze()
        sql += vbCrLf + " and TmpBilancio.IdProgetto = progetti.Id "
        sql += vbCrLf + " ) as Nomeconto,"
        ' A project with no `TmpBilancio` rows in the group gets a null sum, and the CASE turns it
        ' into 0. Otherwise the sum is cast to decimal(18,2), so every project row carries a
        ' number.
        sql += vbCrLf + " case when (select sum(ParzialeEuroConto) as expr1 "
        sql += vbCrLf + " from TmpBilancio "
        sql += vbCrLf + " where "
        sql += vbCrLf + " TmpBilancio.idGruppo=" & Funzioni_leggi_conto_fornitori.Id_GruppoRimanenze()
        sql += vbCrLf + " and TmpBilancio.IdProgetto = progetti.Id "
        sql += vbCrLf + ") is null then 0 else "
        sql += vbCrLf + " cast((select sum(ParzialeEuroConto) as expr1 "
        sql += vbCrLf + " from TmpBilancio "
        sql += vbCrLf + " where "
        sql += vbCrLf + " TmpBilancio.idGruppo=" & Funzioni_leggi_conto_fornitori.Id_GruppoRimanenze()
        sql += vbCrLf + " and TmpBilancio.IdProgetto = progetti.Id "
        sql += vbCrLf + ")  AS decimal(18, 2)) "
        sql += vbCrLf + " end "
        sql += vbCrLf + " as ParzialeEuroConto"
        sql += vbCrLf + ",  case when (select sum(annoprecedente) as expr1 "
        sql += vbCrLf + " from TmpBilancio "
        sql += vbCrLf + " where "
        sql += vbCrLf + " TmpBilancio.idGruppo=" & Funzioni_leggi_conto_fornitori.Id_GruppoRimanenze()
        sql += vbCrLf + " and TmpBilancio.IdProgetto = progetti.Id "
        sql += vbCrLf + ") is null then 0 else "
        sql += vbCrLf + " cast((select sum(annoprecedente) as expr1 "
        sql += vbCrLf + " from TmpBilancio "
        sql += vbCrLf + " where "
        sql += vbCrLf + " TmpBilancio.idGruppo=" & Funzioni_leggi_conto_fornitori.Id_GruppoRimanenze()
        sql += vbCrLf + " and TmpBilancio.IdProgetto = progetti.Id "
        sql += vbCrLf + ")  AS decimal(18, 2)) "
        sql += vbCrLf + " end "
        sql += vbCrLf + " as annoprecedente "
        sql += vbCrLf + " FROM "
        sql += vbCrLf + " progetti "
        sql += vbCrLf + " where "
        sql += vbCrLf + " not "
        ' Only the project with id 101 is excluded from the listing.
        sql += vbCrLf + "  progetti.id=101"
        sql += vbCrLf + " group BY "
        sql += vbCrLf + " progetti.Id, "
        sql += vbCrLf + " progetti.titolobreve "
        ' Grouping by Id gives one row per project, so the secondary sort on `ParzialeEuroConto`
        ' only orders projects that share the same `titolobreve`.
        sql += vbCrLf + " ORDER BY "
        sql += vbCrLf + " progetti.titolobreve, "
        sql += vbCrLf + " ParzialeEuroConto desc "

        rrcd1.Open(sql, cn, CursorTypeEnum.adOpenKeyset,
            LockTypeEnum.adLockPessimistic)

        ' With no projects at all, the sheet keeps just the company header and skips the column
        ' headings and totals.
        If rrcd1.EOF Then
            GoTo finito
        End If

        Riga = 7
        MyXl.Application.Cells(Riga, 2).Value = "Progetto"
        MyXl.Application.Cells(Riga, 4).Value = DataFine
        MyXl.Application.Cells(Riga, 5).Value = "Es. Prec."
        daprimanota = " "
        simbolo = " "
        SZ4 = " "
        ' `Riga` is incremented before each write, so data starts at row 10 and rows 8–9 stay
        ' blank.
        Riga = 9
        Do While Not rrcd1.EOF
            With rrcd1
                Riga = Riga + 1
                ' Field 0 (Id) is skipped: field 1 (Dettagli) goes to column B and field 2
                ' (Nomeconto) to column C.
                For N = 1 To 2
                    MyXl.Application.Cells(Riga, N + 1).Value = .Fields(N).Value
                Next N

                ' Field 3 is the current amount (column D) and field 4 the prior-year amount
                ' (column E), matching the headings written in row 7.
                MyXl.Application.Cells(Riga, 4).Value = .Fields(3).Value
                MyXl.Application.Cells(Riga, 5).Value = .Fields(4).Value

                .MoveNext()
            End With
        Loop
        ' `Riga` > 9 means at least one project was written. For example, three projects fill rows
        ' 10–12, `Riga` becomes 14, and the formulas read `=sum(D8:D13)`, leaving one blank row
        ' above the bold totals across columns A–I.
        If Riga > 9 Then
            Riga = Riga + 2
            Stringa = "=sum(D8:D" & (Riga - 1) & ") "
            MyXl.Application.Cells(Riga, 4).Value = Stringa
            MyXl.Application.Cells(Riga, 2).Value = "Totale  "
            Stringa = "=sum(E8:E" & (Riga - 1) & ") "
            MyXl.Application.Cells(Riga, 5).Value = Stringa
            For A = 1 To 9
                MyXl.Application.Cells(Riga, A).Font.Bold = True
            Next
            rrcd1.Close()
        End If


' Both paths end here so `Close_rrcd` and hiding the workbook always run, whether or not there was
' data.
finito:
        Close_rrcd()
        MyXl.Application.Visible = False

        Exit Sub
        Resume finito

    End Sub

End Module
