' Builds a balance-sheet report in an Excel worksheet from the rows of the TmpBilancio table. Each
' public entry point first assigns every TmpBilancio row a balance area and recreates two SQL
' views over the table. It then writes the sheet header through IntestaFoglio and walks the
' BilancioOng rows, sorted so that rows sharing a section, area, code, group and subgroup sit
' together. When one of these keys changes, the Totale* routines close the finished block with SUM
' formulas and the Intesta* routines open the new one. All of them share the module-level row
' cursor i, the memory* fields holding the open key values and the RigaInizio* fields holding the
' first row each formula sums, so closing calls must run before opening calls.
Imports System.Management
Imports ADODB
Imports Microsoft.Office.Interop

Module ModuleBilanci

    Dim Righe_saltate As Integer
    Dim Riga As Short
    Dim NomeTabExc As String
    Dim N As Short
    Dim rsconti As ADODB.Recordset
    Dim C_progetto_sede As Short
    Dim titolobreve As String
    Private Passi As Decimal
    Private Passo_attuale As Decimal

    ''' <summary>
    ''' The memory* fields hold the key values of the block currently open on the sheet. An empty
    ''' value means no block of that level has been opened yet in this run.
    ''' </summary>
    Dim memorySottoGruppi As String
    Dim memoryIdCodice As String
    Dim memoryQuadro As String
    Dim memoryGruppi As String
    Dim MemoryConto As String
    ''' <summary>
    ''' The RigaInizio* fields hold the first sheet row that the next subtotal formula of each level
    ''' will sum. The Intesta* routines set them and the Totale* routines move them on.
    ''' </summary>
    Dim RigaInizioArea As Integer
    ''' <summary>
    ''' Holds the idareabil of the area currently open. It is set to 0 at the start of each run.
    ''' </summary>
    Dim MemoryArea As Double
    ''' <summary>
    ''' These fields hold the sheet rows of the section totals that the result formulas subtract
    ''' from each other. They keep row numbers even though they are declared Double.
    ''' </summary>
    Dim RigaProventi As Double
    Dim RigaAttivo As Double
    Dim RigaPassivo As Double
    Dim RigaOneri As Double
    Dim RigaInizioGruppi As Integer
    Dim RigaInizioQuadro As Integer
    Dim RigaInizioIdCodice As Integer
    Dim RigaInizioSottoGruppi As Integer

    Dim txtFile As String
    Dim C_Progetto As Double
    ''' <summary>
    ''' Holds the length of the IdCodice prefix before its first dot, computed by IntestaIdCodice.
    ''' </summary>
    Dim Lung As Short

    ''' <summary>
    ''' Produces the full report for the given period. C_Sede is not forwarded: IntestaFoglio
    ''' receives 0 in its place. The steps are the same as in Excel_Bilancio, statement for
    ''' statement.
    ''' </summary>
    Public Sub Excel_BilancioMSC(ByRef Datainizio As Date, ByRef DataFine As Date, ByRef C_Progetto As Double, ByRef C_Sede As Double, ByRef C_Stato As Double)


        ' The view drops and area updates run under Resume Next, so a missing view, for example on
        ' a first run, does not stop the report.
        On Error Resume Next
        sql = "drop view BilancioOng1"
        EseguiSqlComm(sql)

        ' Gives each TmpBilancio row the area mapped to its account. As a correlated subquery it
        ' sets NULL where AreaBilOng has no row for the account.
        sql = "update tmpbilancio set idareabil = (select idareabil from AreaBilOng A where a.idconto=tmpbilancio.idconto)"
        EseguiSqlComm(sql)

        ' Only rows still without an area take the one mapped to their project, so an account
        ' mapping always wins over a project mapping.
        sql = "update tmpbilancio set idareabil = (select idareabil from AreaBilprogetti A where a.idprogetto=tmpbilancio.IdProgetto ) where  idareabil is null"
        EseguiSqlComm(sql)

        ' Builds BilancioOng1 by joining the reclassification tables to TmpBilancio. The period
        ' dates are embedded as quoted text produced by VB's culture-dependent Date-to-string
        ' conversion.
        sql = " CREATE VIEW [BilancioOng1] AS "
        sql = sql & vbCrLf + " SELECT "
        sql = sql & vbCrLf + " TOP 100 PERCENT "
        sql = sql & vbCrLf & "'" & Datainizio & "' as DataInizio, "
        sql = sql & vbCrLf & "'" & DataFine & "' as DataFine, "
        sql = sql & vbCrLf + " tmpbilancio.idareaBil, "
        sql = sql & vbCrLf + " OrdineBilancio.ordine, "
        sql = sql & vbCrLf + " OrdineBilancio.IDMacro as idmacro, "
        sql = sql & vbCrLf + " OrdineBilancio.Natura as natura, "
        sql = sql & vbCrLf + " GruppiCogeRiclCee.IdCodice as IdCodice, "
        sql = sql & vbCrLf + " GruppiCogeRiclCee.Conto as conto,"
        sql = sql & vbCrLf + " gruppicoge.Gruppi as gruppi, "
        sql = sql & vbCrLf + " gruppicoge.Sottogruppi as sottogruppi, "
        sql = sql & vbCrLf + " gruppicoge.Dettagli as dettagli, "
        sql = sql & vbCrLf + " gruppicoge.BudgetItem as budgetitem, "
        sql = sql & vbCrLf + " SUM(TmpBilancio.ParzialeEuroConto) As Importo,"
        sql = sql & vbCrLf + " sum(TmpBilancio.AnnoPrecedente) as AnnoPrecedente"
        sql = sql & vbCrLf + " FROM "
        sql = sql & vbCrLf + " OrdineBilancio "
        sql = sql & vbCrLf + " INNER JOIN GruppiCogeRiclCee ON OrdineBilancio.IDMacro = GruppiCogeRiclCee.IDMacro "
        sql = sql & vbCrLf + " left outer  JOIN gruppicoge ON GruppiCogeRiclCee.IdCodice = gruppicoge.Idgruppi "
        sql = sql & vbCrLf + "                               AND"
        sql = sql & vbCrLf + "                                GruppiCogeRiclCee.IDMacroContiCoge = gruppicoge.IDMacro "
        sql = sql & vbCrLf + " INNER JOIN TmpBilancio ON gruppicoge.IDGruppo = TmpBilancio.idGruppo"
        sql = sql & vbCrLf + " GROUP BY "
        sql = sql & vbCrLf + " tmpbilancio.idareaBil, "
        sql = sql & vbCrLf + " OrdineBilancio.ordine, "
        sql = sql & vbCrLf + " OrdineBilancio.IDMacro, "
        sql = sql & vbCrLf + " OrdineBilancio.Natura, "
        sql = sql & vbCrLf + " GruppiCogeRiclCee.IdCodice, "
        sql = sql & vbCrLf + " GruppiCogeRiclCee.Conto,"
        sql = sql & vbCrLf + " gruppicoge.Gruppi, "
        sql = sql & vbCrLf + " gruppicoge.Sottogruppi, "
        sql = sql & vbCrLf + " gruppicoge.Dettagli, "
        sql = sql & vbCrLf + " gruppicoge.BudgetItem "
        ' A group is kept if either sum is non-zero. For example, Importo 0 with AnnoPrecedente
        ' 150 still appears.
        sql = sql & vbCrLf + " HAVING      (NOT (SUM(TmpBilancio.ParzialeEuroConto) = 0)) or (NOT (SUM(TmpBilancio.AnnoPrecedente) = 0))"
        sql = sql & vbCrLf + " ORDER BY "
        sql = sql & vbCrLf + " OrdineBilancio.IDMacro, "
        sql = sql & vbCrLf + " tmpbilancio.idareaBil, "
        sql = sql & vbCrLf + " GruppiCogeRiclCee.IdCodice, "
        sql = sql & vbCrLf + " GruppiCogeRiclCee.Conto,"
        sql = sql & vbCrLf + " gruppicoge.Gruppi, "
        sql = sql & vbCrLf + " gruppicoge.Sottogruppi, "
        ' SQL Server accepts ORDER BY inside a view only together with TOP, hence the TOP 100
        ' PERCENT above.
        sql = sql & vbCrLf + " SUM(TmpBilancio.ParzialeEuroConto)  DESC"
        EseguiSqlComm(sql)

        sql = "drop view BilancioOng"
        EseguiSqlComm(sql)

        ' From here on, an error jumps to L2. L2 shows the message and resumes at the statement
        ' after the failing one, so the run continues.
        On Error GoTo L2
        ' BilancioOng groups TmpBilancio by its own classification columns and sums current and
        ' previous amounts. It has no HAVING clause, so all-zero groups are kept, and the report
        ' loop reads this view.
        sql = " CREATE VIEW [BilancioOng] AS "
        sql = sql & vbCrLf + " SELECT "
        sql = sql & vbCrLf + " TOP 100 PERCENT "
        sql = sql & vbCrLf + " tmpbilancio.idareaBil, "
        sql = sql & vbCrLf + " tmpbilancio.IdMacro, "
        sql = sql & vbCrLf + " tmpbilancio.IDMacro as idmacro, "
        sql = sql & vbCrLf + " tmpbilancio.Natura as natura, "
        sql = sql & vbCrLf + " tmpbilancio.IdCodice, "
        sql = sql & vbCrLf + " tmpbilancio.Conto,"
        sql = sql & vbCrLf + " tmpbilancio.Gruppi, "
        sql = sql & vbCrLf + " tmpbilancio.Sottogruppi, "
        sql = sql & vbCrLf + " tmpbilancio.dettagli, "
        sql = sql & vbCrLf + " tmpbilancio.BudgetItem, "
        sql = sql & vbCrLf + " SUM(TmpBilancio.ParzialeEuroConto) As Importo,"
        sql = sql & vbCrLf + " sum(TmpBilancio.AnnoPrecedente) as AnnoPrecedente"
        sql = sql & vbCrLf + " FROM "
        sql = sql & vbCrLf + " TmpBilancio "
        sql = sql & vbCrLf + " GROUP BY "
        sql = sql & vbCrLf + " tmpbilancio.idareaBil, "
        sql = sql & vbCrLf + " tmpbilancio.IdMacro, "
        sql = sql & vbCrLf + " tmpbilancio.IDMacro, "
        sql = sql & vbCrLf + " tmpbilancio.Natura, "
        sql = sql & vbCrLf + " tmpbilancio.IdCodice, "
        sql = sql & vbCrLf + " tmpbilancio.Conto,"
        sql = sql & vbCrLf + " tmpbilancio.Gruppi, "
        sql = sql & vbCrLf + " tmpbilancio.Sottogruppi, "
        sql = sql & vbCrLf + " tmpbilancio.dettagli, "
        sql = sql & vbCrLf + " tmpbilancio.BudgetItem"

        EseguiSqlComm(sql)

        ' The header is written before the data. IntestaFoglio uses the shared i as a loop
        ' counter, which is why i is set again before the loop.
        IntestaFoglio(Datainizio, DataFine, C_Progetto, 0, C_Stato)


        ' The sort order is what makes break detection work: each change of IdMacro, area, code,
        ' account, group or subgroup happens exactly where the rows move from one block to the
        ' next. Within a block, the largest amount comes first.
        sql = "select * from BilancioOng "
        sql = sql + vbCrLf + " ORDER BY "
        sql = sql + vbCrLf + " IdMacro, "
        sql = sql + vbCrLf + " idareaBil, "
        sql = sql + vbCrLf + " IdCodice, "
        sql = sql + vbCrLf + " Conto,"
        sql = sql + vbCrLf + " Gruppi, "
        sql = sql + vbCrLf + " Sottogruppi, "
        sql = sql + vbCrLf + " importo  desc"

        rrcd1.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        MyXl.Application.Visible = True
        ' Empty memories make the first record open a section, group and subgroup heading. The
        ' area heading opens when the first area differs from the 0 set below.
        memorySottoGruppi = ""
        memoryGruppi = ""
        memoryQuadro = ""
        MemoryArea = 0
        RigaAttivo = 0
        RigaPassivo = 0

        ' With no rows the loop is skipped and the sheet keeps only the header written by
        ' IntestaFoglio.
        If rrcd1.EOF Then
            GoTo L0
        End If
        ' Every heading advances i before writing, so the first section title lands on row 7, the
        ' row of the column captions.
        i = 6
        With rrcd1
            Do While Not .EOF
                ' Blocks are closed innermost first (subgroup, group, area, section) and then
                ' opened outermost first. This ensures each SUM ends before the new heading rows
                ' are written. VB's And does not short-circuit, so both comparisons always run.
                If Not IsNothing.IsNt(memorySottoGruppi) And _
                Not memorySottoGruppi = .Fields("sottogruppi").Value Then
                    TotaleSottoGruppi()

                End If
                If Not IsNothing.IsNt(memoryGruppi) And _
                Not memoryGruppi = .Fields("gruppi").Value Then
                    TotaleGruppi()

                End If

                ' TotaleArea also returns by itself when MemoryArea or RigaInizioArea is empty.
                If Not MemoryArea = .Fields("idareabil").Value And Not IsNothing.IsNt(MemoryArea) Then
                    TotaleArea()

                End If

                If Not IsNothing.IsNt(memoryQuadro) And _
                    Not memoryQuadro = .Fields("Natura").Value Then
                    TotaleQuadro()
                End If

                ' A null Natura opens no section, and its rows stay under the section already
                ' open.
                If Not IsNothing.IsNt(.Fields("Natura").Value) And _
                (IsNothing.IsNt(memoryQuadro) Or Not memoryQuadro = .Fields("Natura").Value) Then
                    IntestaQuadro(Datainizio, DataFine)

                End If

                If Not IsNothing.IsNt(.Fields("idareabil").Value) And _
                             Not MemoryArea = .Fields("idareabil").Value Then
                    IntestaArea()

                End If
                ' Only the group name is compared. If a new section starts with the same group
                ' name as the last one, neither TotaleGruppi nor IntestaGruppi runs for it.
                If IsNothing.IsNt(memoryGruppi) Or _
                            Not memoryGruppi = .Fields("gruppi").Value Then
                    IntestaGruppi()
                End If
                If IsNothing.IsNt(memorySottoGruppi) Or _
                            Not memorySottoGruppi = .Fields("sottogruppi").Value Then
                    IntestaSottoGruppi()
                End If

                ' A detail row writes the budget item in A, the detail or account text in B, the
                ' current amount in C and the previous-year amount in G. The subtotal formulas sum
                ' columns C and G.
                i = i + 1
                MyXl.Application.Cells(i, 1).Select()
                MyXl.Application.Cells(i, 1).Value = rrcd1.Fields("BudgetItem").Value

                If Not IsNothing.IsNt(rrcd1.Fields("Dettagli").Value) Then

                    MyXl.Application.Cells(i, 2).Value = rrcd1.Fields("Dettagli").Value
                Else
                    MyXl.Application.Cells(i, 2).Value = rrcd1.Fields("Conto").Value

                End If


                ' Amounts of IdMacro 99 are written with their sign reversed. For example, an
                ' importo of -250 is shown as 250.
                If rrcd1.Fields("IdMacro").Value = 99 Then
                    MyXl.Application.Cells(i, 3).Value = rrcd1.Fields("importo").Value * -1
                    MyXl.Application.Cells(i, 7).Value = rrcd1.Fields("AnnoPrecedente").Value * -1
                Else
                    MyXl.Application.Cells(i, 3).Value = rrcd1.Fields("importo").Value
                    MyXl.Application.Cells(i, 7).Value = rrcd1.Fields("AnnoPrecedente").Value
                End If


                If rrcd1.Fields("IdMacro").Value = 99 Then
                    MyXl.Application.Cells(i, 3).Value = rrcd1.Fields("importo").Value * -1
                    MyXl.Application.Cells(i, 7).Value = rrcd1.Fields("AnnoPrecedente").Value * -1
                End If
                If rrcd1.Fields("IdMacro").Value = 99 Then
                    MyXl.Application.Cells(i, 3).Value = rrcd1.Fields("importo").Value * -1
                    MyXl.Application.Cells(i, 7).Value = rrcd1.Fields("AnnoPrecedente").Value * -1
                End If


                .MoveNext()
            Loop


            ' After the last record, the remaining open blocks are closed in the same
            ' innermost-first order.
            TotaleSottoGruppi()

            TotaleIdCodice()
            TotaleGruppi()
            TotaleArea()
            TotaleQuadro()

            ' After the loop a second result line is written one row below the last total, again
            ' from RigaAttivo and RigaPassivo. If this run had no Attivo section, only its label is
            ' written.
            If RigaAttivo > 0 Then
                Stringa = "=E" & RigaAttivo & "-E" & RigaPassivo
                MyXl.Application.Cells(i + 1, 5).Value = Stringa
            End If
            MyXl.Application.Cells(i + 1, 2).Value = "Utile (Perdita) Esercizio (Patrimoniale) "




        End With
' L0 is reached both after the loop and from an empty result. It closes the recordset, selects A1
' and hides Excel.
L0:
        Close_rrcd()

        MyXl.Application.Cells(1, 1).Select()
        MyXl.Application.Visible = False
        TblInput = ""

        Exit Sub
        Resume L0
' L2 reports the error and resumes at the next statement. The remaining rows and totals are still
' attempted.
L2:
        MsgBox(Err.Description)
        Resume Next


    End Sub
    ''' <summary>
    ''' Runs the same steps as Excel_BilancioMSC: area assignment, view rebuild, header, and then
    ''' the break-driven walk over BilancioOng. Both routines use the same module-level state.
    ''' </summary>
    Public Sub Excel_Bilancio(ByRef Datainizio As Date, ByRef DataFine As Date, ByRef C_Progetto As Double, ByRef C_Sede As Double, ByRef C_Stato As Double)


        On Error Resume Next
        sql = "drop view BilancioOng1"
        EseguiSqlComm(sql)

        sql = "update tmpbilancio set idareabil = (select idareabil from AreaBilOng A where a.idconto=tmpbilancio.idconto)"
        EseguiSqlComm(sql)

        sql = "update tmpbilancio set idareabil = (select idareabil from AreaBilprogetti A where a.idprogetto=tmpbilancio.IdProgetto ) where  idareabil is null"
        EseguiSqlComm(sql)

        sql = " CREATE VIEW [BilancioOng1] AS "
        sql = sql & vbCrLf + " SELECT "
        sql = sql & vbCrLf + " TOP 100 PERCENT "
        ' As in the other routine, the date literal's text depends on the culture VB uses to
        ' format Date values.
        sql = sql & vbCrLf & "'" & Datainizio & "' as DataInizio, "
        sql = sql & vbCrLf & "'" & DataFine & "' as DataFine, "
        sql = sql & vbCrLf + " tmpbilancio.idareaBil, "
        sql = sql & vbCrLf + " OrdineBilancio.ordine, "
        sql = sql & vbCrLf + " OrdineBilancio.IDMacro as idmacro, "
        sql = sql & vbCrLf + " OrdineBilancio.Natura as natura, "
        sql = sql & vbCrLf + " GruppiCogeRiclCee.IdCodice as IdCodice, "
        sql = sql & vbCrLf + " GruppiCogeRiclCee.Conto as conto,"
        sql = sql & vbCrLf + " gruppicoge.Gruppi as gruppi, "
        sql = sql & vbCrLf + " gruppicoge.Sottogruppi as sottogruppi, "
        sql = sql & vbCrLf + " gruppicoge.Dettagli as dettagli, "
        sql = sql & vbCrLf + " gruppicoge.BudgetItem as budgetitem, "
        sql = sql & vbCrLf + " SUM(TmpBilancio.ParzialeEuroConto) As Importo,"
        sql = sql & vbCrLf + " sum(TmpBilancio.AnnoPrecedente) as AnnoPrecedente"
        sql = sql & vbCrLf + " FROM "
        sql = sql & vbCrLf + " OrdineBilancio "
        sql = sql & vbCrLf + " INNER JOIN GruppiCogeRiclCee ON OrdineBilancio.IDMacro = GruppiCogeRiclCee.IDMacro "
        sql = sql & vbCrLf + " left outer  JOIN gruppicoge ON GruppiCogeRiclCee.IdCodice = gruppicoge.Idgruppi "
        sql = sql & vbCrLf + "                               AND"
        sql = sql & vbCrLf + "                                GruppiCogeRiclCee.IDMacroContiCoge = gruppicoge.IDMacro "
        sql = sql & vbCrLf + " INNER JOIN TmpBilancio ON gruppicoge.IDGruppo = TmpBilancio.idGruppo"
        sql = sql & vbCrLf + " GROUP BY "
        sql = sql & vbCrLf + " tmpbilancio.idareaBil, "
        sql = sql & vbCrLf + " OrdineBilancio.ordine, "
        sql = sql & vbCrLf + " OrdineBilancio.IDMacro, "
        sql = sql & vbCrLf + " OrdineBilancio.Natura, "
        sql = sql & vbCrLf + " GruppiCogeRiclCee.IdCodice, "
        sql = sql & vbCrLf + " GruppiCogeRiclCee.Conto,"
        sql = sql & vbCrLf + " gruppicoge.Gruppi, "
        sql = sql & vbCrLf + " gruppicoge.Sottogruppi, "
        sql = sql & vbCrLf + " gruppicoge.Dettagli, "
        sql = sql & vbCrLf + " gruppicoge.BudgetItem "
        sql = sql & vbCrLf + " HAVING      (NOT (SUM(TmpBilancio.ParzialeEuroConto) = 0)) or (NOT (SUM(TmpBilancio.AnnoPrecedente) = 0))"
        sql = sql & vbCrLf + " ORDER BY "
        sql = sql & vbCrLf + " OrdineBilancio.IDMacro, "
        sql = sql & vbCrLf + " tmpbilancio.idareaBil, "
        sql = sql & vbCrLf + " GruppiCogeRiclCee.IdCodice, "
        sql = sql & vbCrLf + " GruppiCogeRiclCee.Conto,"
        sql = sql & vbCrLf + " gruppicoge.Gruppi, "
        sql = sql & vbCrLf + " gruppicoge.Sottogruppi, "
        sql = sql & vbCrLf + " SUM(TmpBilancio.ParzialeEuroConto)  DESC"
        EseguiSqlComm(sql)

        sql = "drop view BilancioOng"
        EseguiSqlComm(sql)

        On Error GoTo L2
        sql = " CREATE VIEW [BilancioOng] AS "
        sql = sql & vbCrLf + " SELECT "
        sql = sql & vbCrLf + " TOP 100 PERCENT "
        sql = sql & vbCrLf + " tmpbilancio.idareaBil, "
        sql = sql & vbCrLf + " tmpbilancio.IdMacro, "
        sql = sql & vbCrLf + " tmpbilancio.IDMacro as idmacro, "
        sql = sql & vbCrLf + " tmpbilancio.Natura as natura, "
        sql = sql & vbCrLf + " tmpbilancio.IdCodice, "
        sql = sql & vbCrLf + " tmpbilancio.Conto,"
        sql = sql & vbCrLf + " tmpbilancio.Gruppi, "
        sql = sql & vbCrLf + " tmpbilancio.Sottogruppi, "
        sql = sql & vbCrLf + " tmpbilancio.dettagli, "
        sql = sql & vbCrLf + " tmpbilancio.BudgetItem, "
        sql = sql & vbCrLf + " SUM(TmpBilancio.ParzialeEuroConto) As Importo,"
        sql = sql & vbCrLf + " sum(TmpBilancio.AnnoPrecedente) as AnnoPrecedente"
        sql = sql & vbCrLf + " FROM "
        sql = sql & vbCrLf + " TmpBilancio "
        sql = sql & vbCrLf + " GROUP BY "
        sql = sql & vbCrLf + " tmpbilancio.idareaBil, "
        sql = sql & vbCrLf + " tmpbilancio.IdMacro, "
        sql = sql & vbCrLf + " tmpbilancio.IDMacro, "
        sql = sql & vbCrLf + " tmpbilancio.Natura, "
        sql = sql & vbCrLf + " tmpbilancio.IdCodice, "
        sql = sql & vbCrLf + " tmpbilancio.Conto,"
        sql = sql & vbCrLf + " tmpbilancio.Gruppi, "
        sql = sql & vbCrLf + " tmpbilancio.Sottogruppi, "
        sql = sql & vbCrLf + " tmpbilancio.dettagli, "
        sql = sql & vbCrLf + " tmpbilancio.BudgetItem"

        EseguiSqlComm(sql)

        ' IntestaFoglio changes i, so i is set to 6 only after this call.
        IntestaFoglio(Datainizio, DataFine, C_Progetto, 0, C_Stato)


        sql = "select * from BilancioOng "
        sql = sql + vbCrLf + " ORDER BY "
        sql = sql + vbCrLf + " IdMacro, "
        sql = sql + vbCrLf + " idareaBil, "
        sql = sql + vbCrLf + " IdCodice, "
        sql = sql + vbCrLf + " Conto,"
        sql = sql + vbCrLf + " Gruppi, "
        sql = sql + vbCrLf + " Sottogruppi, "
        sql = sql + vbCrLf + " importo  desc"

        rrcd1.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        MyXl.Application.Visible = True
        memorySottoGruppi = ""
        memoryGruppi = ""
        memoryQuadro = ""
        MemoryArea = 0
        RigaAttivo = 0
        RigaPassivo = 0

        If rrcd1.EOF Then
            GoTo L0
        End If
        i = 6
        With rrcd1
            ' Each pass first closes any blocks whose key changed, then opens the new headings,
            ' then writes one detail row.
            Do While Not .EOF

                If Not IsNothing.IsNt(memorySottoGruppi) And _
                Not memorySottoGruppi = .Fields("sottogruppi").Value Then
                    TotaleSottoGruppi()

                End If
                If Not IsNothing.IsNt(memoryGruppi) And _
                Not memoryGruppi = .Fields("gruppi").Value Then
                    TotaleGruppi()

                End If

                If Not MemoryArea = .Fields("idareabil").Value And Not IsNothing.IsNt(MemoryArea) Then
                    TotaleArea()

                End If

                If Not IsNothing.IsNt(memoryQuadro) And _
                    Not memoryQuadro = .Fields("Natura").Value Then
                    TotaleQuadro()
                End If

                If Not IsNothing.IsNt(.Fields("Natura").Value) And _
                (IsNothing.IsNt(memoryQuadro) Or Not memoryQuadro = .Fields("Natura").Value) Then
                    IntestaQuadro(Datainizio, DataFine)

                End If

                If Not IsNothing.IsNt(.Fields("idareabil").Value) And _
                             Not MemoryArea = .Fields("idareabil").Value Then
                    IntestaArea()

                End If
                If IsNothing.IsNt(memoryGruppi) Or _
                            Not memoryGruppi = .Fields("gruppi").Value Then
                    IntestaGruppi()
                End If
                If IsNothing.IsNt(memorySottoGruppi) Or _
                            Not memorySottoGruppi = .Fields("sottogruppi").Value Then
                    IntestaSottoGruppi()
                End If

                i = i + 1
                MyXl.Application.Cells(i, 1).Select()
                MyXl.Application.Cells(i, 1).Value = rrcd1.Fields("BudgetItem").Value

                If Not IsNothing.IsNt(rrcd1.Fields("Dettagli").Value) Then

                    MyXl.Application.Cells(i, 2).Value = rrcd1.Fields("Dettagli").Value
                Else
                    MyXl.Application.Cells(i, 2).Value = rrcd1.Fields("Conto").Value

                End If


                ' IdMacro 99 rows are shown with reversed sign in both the current and the
                ' previous-year column.
                If rrcd1.Fields("IdMacro").Value = 99 Then
                    MyXl.Application.Cells(i, 3).Value = rrcd1.Fields("importo").Value * -1
                    MyXl.Application.Cells(i, 7).Value = rrcd1.Fields("AnnoPrecedente").Value * -1
                Else
                    MyXl.Application.Cells(i, 3).Value = rrcd1.Fields("importo").Value
                    MyXl.Application.Cells(i, 7).Value = rrcd1.Fields("AnnoPrecedente").Value
                End If


                If rrcd1.Fields("IdMacro").Value = 99 Then
                    MyXl.Application.Cells(i, 3).Value = rrcd1.Fields("importo").Value * -1
                    MyXl.Application.Cells(i, 7).Value = rrcd1.Fields("AnnoPrecedente").Value * -1
                End If
                If rrcd1.Fields("IdMacro").Value = 99 Then
                    MyXl.Application.Cells(i, 3).Value = rrcd1.Fields("importo").Value * -1
                    MyXl.Application.Cells(i, 7).Value = rrcd1.Fields("AnnoPrecedente").Value * -1
                End If

                .MoveNext()
            Loop


            TotaleSottoGruppi()

            TotaleIdCodice()
            TotaleGruppi()
            TotaleArea()
            TotaleQuadro()

            ' The label is written even when no Attivo section was seen and no formula is written.
            If RigaAttivo > 0 Then
                Stringa = "=E" & RigaAttivo & "-E" & RigaPassivo
                MyXl.Application.Cells(i + 1, 5).Value = Stringa
            End If
            MyXl.Application.Cells(i + 1, 2).Value = "Utile (Perdita) Esercizio (Patrimoniale) "




        End With
L0:
        Close_rrcd()

        MyXl.Application.Cells(1, 1).Select()
        MyXl.Application.Visible = False
        TblInput = ""

        Exit Sub
        Resume L0
L2:
        MsgBox(Err.Description)
        Resume Next

    End Sub
    Private Sub IntestaQuadro(ByRef Datainizio As Date, ByRef DataFine As Date)

        memoryQuadro = rrcd1.Fields("Natura").Value
        i = i + 1
        For N = 1 To 9
            MyXl.Application.Cells(i, N).Select()
            MyXl.Application.Cells(i, N).Font.Bold = True
            With MyXl.Application.Selection.Font

                .NAME = "Times New Roman"
                .Size = 18

            End With
            With MyXl.Application.Selection.Interior
                .ColorIndex = 44
            End With
        Next
        MyXl.Application.Cells(i, 1).Value = rrcd1.Fields("Natura").Value & " dal " & Datainizio & " al " & DataFine
        MyXl.Application.Cells(i, 1).Font.Bold = True
        i = i + 1
        RigaInizioQuadro = i
    End Sub
    ''' <summary>
    ''' Opens a code block titled with the code prefix up to the first dot. For "12.3", InStr
    ''' returns 3, so Lung is 2 and memoryIdCodice is "12". For a code without a dot, InStr returns
    ''' 0, Lung becomes -1 and is reset to the full length. With the heading on row r,
    ''' RigaInizioIdCodice becomes r + 2.
    ''' </summary>
    Private Sub IntestaIdCodice()
        On Error Resume Next
        Lung = 0
        Lung = InStr(1, (rrcd1.Fields("IdCodice").Value), ".") - 1

        If Lung < 0 Then Lung = Len(rrcd1.Fields("IdCodice").Value)
        If IsNothing.IsNt(Lung) Then Lung = Len(rrcd1.Fields("IdCodice").Value)


        memoryIdCodice = Mid(rrcd1.Fields("IdCodice").Value, 1, Lung)
        MemoryConto = rrcd1.Fields("Conto").Value

        i = i + 1

        For N = 1 To 9
            MyXl.Application.Cells(i, N).Select()
            MyXl.Application.Cells(i, N).Font.Bold = True
            With MyXl.Application.Selection.Font

                .NAME = "Times New Roman"
                .Size = 10

            End With
            With MyXl.Application.Selection.Interior
                .ColorIndex = 36
            End With
        Next
        MyXl.Application.Cells(i, 1).Value = rrcd1.Fields("IdCodice").Value
        MyXl.Application.Cells(i, 2).Value = rrcd1.Fields("Conto").Value
        i = i + 1
        RigaInizioIdCodice = i + 1
    End Sub
    ''' <summary>
    ''' Same as IntestaIdCodice, but it remembers the whole IdCodice rather than the part before the
    ''' first dot.
    ''' </summary>
    Private Sub IntestaIdCodice1()
        On Error Resume Next

        Lung = Len(rrcd1.Fields("IdCodice").Value)


        memoryIdCodice = Mid(rrcd1.Fields("IdCodice").Value, 1, Lung)
        MemoryConto = rrcd1.Fields("Conto").Value

        i = i + 1

        For N = 1 To 9
            MyXl.Application.Cells(i, N).Select()
            MyXl.Application.Cells(i, N).Font.Bold = True
            With MyXl.Application.Selection.Font

                .NAME = "Times New Roman"
                .Size = 10

            End With
            With MyXl.Application.Selection.Interior
                .ColorIndex = 36
            End With
        Next
        MyXl.Application.Cells(i, 1).Value = rrcd1.Fields("IdCodice").Value
        MyXl.Application.Cells(i, 2).Value = rrcd1.Fields("Conto").Value
        i = i + 1
        RigaInizioIdCodice = i + 1
    End Sub
    ''' <summary>
    ''' Opens an area block on the next row, titled with the area id and the description that
    ''' CaricaValore finds in areebilanci. Example: with i = 8, the heading goes to row 9, i becomes
    ''' 10 and the area sum starts at row 11.
    ''' </summary>
    Private Sub IntestaArea()
        On Error Resume Next
        i = i + 1
        MemoryArea = rrcd1.Fields("idareabil").Value

        For N = 1 To 9
            MyXl.Application.Cells(i, N).Select()
            MyXl.Application.Cells(i, N).Font.Bold = True
            With MyXl.Application.Selection.Font

                .NAME = "Times New Roman"
                .Size = 10

            End With
            With MyXl.Application.Selection.Interior
                .ColorIndex = 40
            End With
        Next
        MyXl.Application.Cells(i, 2).Value = "Area attività " & rrcd1.Fields("idareabil").Value & " " & CaricaValore("areebilanci", "descrizione", "idareabil", rrcd1.Fields("idareabil").Value)
        i = i + 1
        RigaInizioArea = i + 1
    End Sub
    Private Sub IntestaGruppi()
        On Error Resume Next
        ' Assigning Nothing to an Integer sets it to 0. Both start rows are therefore cleared
        ' before any exit, and the group and subgroup totals check them.
        RigaInizioSottoGruppi = Nothing
        RigaInizioGruppi = Nothing
        ' A null group name writes no heading and leaves memoryGruppi at its previous value.
        If IsNothing.IsNt(rrcd1.Fields("gruppi").Value) Then Exit Sub

        i = i + 1
        memoryGruppi = rrcd1.Fields("gruppi").Value

        For N = 1 To 9
            MyXl.Application.Cells(i, N).Select()
            MyXl.Application.Cells(i, N).Font.Bold = True
            With MyXl.Application.Selection.Font

                .NAME = "Times New Roman"
                .Size = 10

            End With
            With MyXl.Application.Selection.Interior
                .ColorIndex = 36
            End With
        Next
        ' Column A gets the IdCodice prefix before its first dot, computed as in IntestaIdCodice.
        ' With the heading on row r, RigaInizioGruppi becomes r + 2.
        Dim cartmp As Integer
        cartmp = 0
        cartmp = InStr(1, (rrcd1.Fields("IdCodice").Value), ".") - 1

        If cartmp < 0 Then cartmp = Len(rrcd1.Fields("IdCodice").Value)
        If IsNothing.IsNt(cartmp) Then cartmp = Len(rrcd1.Fields("IdCodice").Value)

        MyXl.Application.Cells(i, 1).Value = Mid(rrcd1.Fields("IdCodice").Value, 1, cartmp)
        MyXl.Application.Cells(i, 2).Value = rrcd1.Fields("gruppi").Value
        i = i + 1
        RigaInizioGruppi = i + 1
    End Sub
    ''' <summary>
    ''' Writes two heading rows starting at the current i, with no advance first. This fills the
    ''' blank row that IntestaGruppi leaves after its heading. Example: group heading on 11 and i =
    ''' 12 gives code rows 12 and 13, i = 14 and RigaInizioSottoGruppi = 15, which is where the next
    ''' detail row lands.
    ''' </summary>
    Private Sub IntestaSottoGruppi()

        On Error Resume Next
        RigaInizioSottoGruppi = Nothing
        If IsNothing.IsNt(rrcd1.Fields("sottogruppi").Value) Then Exit Sub

        For N = 1 To 9
            MyXl.Application.Cells(i, N).Select()
            MyXl.Application.Cells(i, N).Font.Bold = True
            With MyXl.Application.Selection.Font

                .NAME = "Times New Roman"
                .Size = 10

            End With
            With MyXl.Application.Selection.Interior
                .ColorIndex = 36
            End With
        Next
        MyXl.Application.Cells(i, 1).Value = rrcd1.Fields("IdCodice").Value
        i = i + 1
        memorySottoGruppi = rrcd1.Fields("sottogruppi").Value

        For N = 1 To 3
            MyXl.Application.Cells(i, N).Select()
            MyXl.Application.Cells(i, N).Font.Bold = True
            With MyXl.Application.Selection.Font

                .NAME = "Times New Roman"
                .Size = 10

            End With
            With MyXl.Application.Selection.Interior
                .ColorIndex = 36
            End With
        Next
        MyXl.Application.Cells(i, 1).Value = rrcd1.Fields("IdCodice").Value
        MyXl.Application.Cells(i, 2).Value = rrcd1.Fields("sottogruppi").Value
        i = i + 1

        RigaInizioSottoGruppi = i + 1

    End Sub
    Private Sub TotaleQuadro()
        If IsNothing.IsNt(memoryQuadro) Then Exit Sub
        For N = 1 To 9
            MyXl.Application.Cells(i, N).Select()
            MyXl.Application.Cells(i, N).Font.Bold = True
            With MyXl.Application.Selection.Font

                .NAME = "Times New Roman"
                .Size = 18

            End With
            With MyXl.Application.Selection.Interior
                .ColorIndex = 44
            End With
        Next
        ' The section total sums only column C from the row after the section title to the current
        ' row. Lower-level subtotals sit in columns D and H, so they are never counted twice. With
        ' the title on row 7 and i = 40 the formula is "=SUM(C8:C40)".
        Stringa = "=SUM(C" & RigaInizioQuadro & ":C" & i & ")"
        MyXl.Application.Cells(i, 5).Value = Stringa
        MyXl.Application.Cells(i, 2).Value = "Totale  " & memoryQuadro


        Stringa = "=SUM(G" & RigaInizioQuadro & ":G" & i & ")"
        MyXl.Application.Cells(i, 9).Value = Stringa

        ' The rows of the section totals are kept only by exact text match on Natura. A section
        ' named differently leaves RigaProventi or RigaOneri holding a row from an earlier run,
        ' or 0, because these module fields are not reset, and the result formulas then point
        ' there. RigaAttivo and RigaPassivo are reset to 0 at the start of each run.
        If memoryQuadro = "Patrimonio Attivo" Then RigaAttivo = i

        ' After the Passivo total, the next row gets the patrimonial result Attivo minus Passivo.
        ' Example: Attivo total on row 40 and Passivo total on row 90 gives "=E40-E90" on row 91,
        ' and i becomes 92 below.
        If memoryQuadro = "Patrimonio Passivo" Then

            For N = 1 To 9
                MyXl.Application.Cells(i, N).Select()
                MyXl.Application.Cells(i, N).Font.Bold = True
                With MyXl.Application.Selection.Font

                    .NAME = "Times New Roman"
                    .Size = 18

                End With
                With MyXl.Application.Selection.Interior
                    .ColorIndex = 44
                End With
            Next
            RigaPassivo = i
            i = i + 1

            For N = 1 To 9
                MyXl.Application.Cells(i, N).Select()
                MyXl.Application.Cells(i, N).Font.Bold = True
                With MyXl.Application.Selection.Font

                    .NAME = "Times New Roman"
                    .Size = 18

                End With
                With MyXl.Application.Selection.Interior
                    .ColorIndex = 44
                End With
            Next
            If RigaAttivo > 0 Then
                Stringa = "=E" & RigaAttivo & "-E" & RigaPassivo
                MyXl.Application.Cells(i, 5).Value = Stringa

                Stringa = "=I" & RigaAttivo & "-I" & RigaPassivo

                MyXl.Application.Cells(i, 9).Value = Stringa
            End If

            MyXl.Application.Cells(i, 2).Value = "Utile (Perdita) Esercizio  "

        End If

        If memoryQuadro = "Proventi" Then RigaProventi = i

        ' The Oneri total row is remembered, and the row after it gets Proventi minus Oneri in
        ' columns E and I.
        If memoryQuadro = "Oneri" Then

            RigaOneri = i


            For N = 1 To 9
                MyXl.Application.Cells(i, N).Select()
                MyXl.Application.Cells(i, N).Font.Bold = True
                With MyXl.Application.Selection.Font

                    .NAME = "Times New Roman"
                    .Size = 18

                End With
                With MyXl.Application.Selection.Interior
                    .ColorIndex = 44
                End With
            Next
            i = i + 1
            For N = 1 To 9
                MyXl.Application.Cells(i, N).Select()
                MyXl.Application.Cells(i, N).Font.Bold = True
                With MyXl.Application.Selection.Font

                    .NAME = "Times New Roman"
                    .Size = 18

                End With
                With MyXl.Application.Selection.Interior
                    .ColorIndex = 44
                End With
            Next

            Stringa = "=E" & RigaProventi & "-E" & RigaOneri
            MyXl.Application.Cells(i, 5).Value = Stringa

            Stringa = "=I" & RigaProventi & "-I" & RigaOneri

            MyXl.Application.Cells(i, 9).Value = Stringa

            MyXl.Application.Cells(i, 2).Value = "Utile (Perdita) Esercizio  "

        End If

        ' The next section starts one row below, and every lower-level start row is moved there.
        ' This keeps later subtotals from reaching back into the closed section.
        i = i + 1
        RigaInizioQuadro = i
        RigaInizioIdCodice = i
        RigaInizioSottoGruppi = i
        RigaInizioGruppi = i

    End Sub
    ''' <summary>
    ''' Closes a code block on a new row. D and H get the sums of C and G from RigaInizioIdCodice
    ''' down to this row, and the label joins the remembered code and account. It returns at once
    ''' when no code was remembered.
    ''' </summary>
    Private Sub TotaleIdCodice()

        If IsNothing.IsNt(memoryIdCodice) Then Exit Sub
        i = i + 1

        For N = 1 To rrcd1.Fields.Count - 1
            MyXl.Application.Cells(i, N).Font.Bold = True
        Next
        For N = 1 To 9
            MyXl.Application.Cells(i, N).Select()
            MyXl.Application.Cells(i, N).Font.Bold = True
            With MyXl.Application.Selection.Font

                .NAME = "Times New Roman"
                .Size = 10

            End With
            With MyXl.Application.Selection.Interior
                .ColorIndex = 36
            End With
        Next
        MyXl.Application.Cells(i, 1).Value = memoryIdCodice

        Stringa = "=SUM(C" & RigaInizioIdCodice & ":C" & i & ")"
        MyXl.Application.Cells(i, 4).Value = Stringa


        Stringa = "=SUM(G" & RigaInizioIdCodice & ":G" & i & ")"
        MyXl.Application.Cells(i, 8).Value = Stringa

        MyXl.Application.Cells(i, 2).Value = "Totale  " & memoryIdCodice & " " & MemoryConto

    End Sub
    ''' <summary>
    ''' Closes a group on the current row without advancing first, then moves i on. It writes
    ''' nothing when no group is open or its start row was cleared by a null-named group.
    ''' </summary>
    Private Sub TotaleGruppi()
        If IsNothing.IsNt(memoryGruppi) Then Exit Sub
        If IsNothing.IsNt(RigaInizioGruppi) Then Exit Sub

        For N = 1 To 9
            MyXl.Application.Cells(i, N).Select()
            MyXl.Application.Cells(i, N).Font.Bold = True
            With MyXl.Application.Selection.Font

                .NAME = "Times New Roman"
                .Size = 10

            End With
            With MyXl.Application.Selection.Interior
                .ColorIndex = 36
            End With
        Next
        Stringa = "=SUM(C" & RigaInizioGruppi & ":C" & i & ")"
        MyXl.Application.Cells(i, 4).Value = Stringa
        Stringa = "=SUM(G" & RigaInizioGruppi & ":G" & i & ")"
        MyXl.Application.Cells(i, 8).Value = Stringa

        MyXl.Application.Cells(i, 2).Value = "Totale  " & memoryGruppi
        i = i + 1

    End Sub
    ''' <summary>
    ''' Closes an area on a new row, with D and H summing from RigaInizioArea. It then moves i and
    ''' RigaInizioArea to the following row, and the label uses the description of MemoryArea.
    ''' </summary>
    Private Sub TotaleArea()
        If IsNothing.IsNt(MemoryArea) Then Exit Sub
        If IsNothing.IsNt(RigaInizioArea) Then Exit Sub
        i = i + 1

        For N = 1 To 9
            MyXl.Application.Cells(i, N).Select()
            MyXl.Application.Cells(i, N).Font.Bold = True
            With MyXl.Application.Selection.Font

                .NAME = "Times New Roman"
                .Size = 10

            End With
            With MyXl.Application.Selection.Interior
                .ColorIndex = 40
            End With
        Next
        Stringa = "=SUM(C" & RigaInizioArea & ":C" & i & ")"
        MyXl.Application.Cells(i, 4).Value = Stringa

        Stringa = "=SUM(G" & RigaInizioArea & ":G" & i & ")"
        MyXl.Application.Cells(i, 8).Value = Stringa

        MyXl.Application.Cells(i, 2).Value = "Totale  " & CaricaValore("areebilanci", "descrizione", "idareabil", MemoryArea)
        i = i + 1
        RigaInizioArea = i
    End Sub
    ''' <summary>
    ''' Closes a subgroup on a new row in 8.5pt, without fill. Example: detail rows 15 to 17 with i
    ''' = 17 give a total on row 18 with "=SUM(C15:C18)" in D, then i = 19 and RigaInizioSottoGruppi
    ''' = 19.
    ''' </summary>
    Private Sub TotaleSottoGruppi()
        If IsNothing.IsNt(RigaInizioSottoGruppi) Then Exit Sub
        i = i + 1

        For N = 1 To 9
            MyXl.Application.Cells(i, N).Select()
            MyXl.Application.Cells(i, N).Font.Bold = True
            With MyXl.Application.Selection.Font

                .NAME = "Times New Roman"
                .Size = 8.5

            End With
        Next
        Stringa = "=SUM(C" & RigaInizioSottoGruppi & ":C" & i & ")"
        MyXl.Application.Cells(i, 4).Value = Stringa

        Stringa = "=SUM(G" & RigaInizioSottoGruppi & ":G" & i & ")"
        MyXl.Application.Cells(i, 8).Value = Stringa

        MyXl.Application.Cells(i, 2).Value = "Totale  " & memorySottoGruppi

        For N = 1 To 9
            MyXl.Application.Cells(i, N).Font.Bold = True
        Next


        i = i + 1
        RigaInizioSottoGruppi = i
    End Sub
    ''' <summary>
    ''' Writes the sheet header. Rows 1 to 5 get the first datiazienda record, skipping an empty
    ''' fiscal code or VAT number. B6 gets a project, site or state label, in that priority, and row
    ''' 7 gets the column captions. Panes are frozen at C8, so rows 1 to 7 and columns A and B stay
    ''' visible.
    ''' </summary>
    Public Sub IntestaFoglio(ByRef Datainizio As Date, ByRef DataFine As Date, ByRef C_Progetto As Double, ByRef C_Sede As Double, ByRef C_Stato As Double)

        Dim rs As New ADODB.Recordset
        TblInput = "select * from datiazienda"

        rs.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        ' With no company record, rows 1 to 5 stay empty and the rest of the header is still
        ' written.
        If Not rs.EOF Then

            MyXl.Application.Cells(1, 1).Value = rs.Fields("nome").Value
            MyXl.Application.Cells(2, 1).Value = rs.Fields("Via").Value
            MyXl.Application.Cells(3, 1).Value = rs.Fields("cap").Value & " " & rs.Fields("città").Value
            If Not IsNothing.IsNt(rs.Fields("Codicefiscale").Value) Then

                MyXl.Application.Cells(4, 1).Value = "Codice Fiscale " & rs.Fields("Codicefiscale").Value
            End If

            If Not IsNothing.IsNt(rs.Fields("PartitaIva").Value) Then
                MyXl.Application.Cells(5, 1).Value = "Partita Iva " & rs.Fields("PartitaIva").Value
            End If
        End If

        If Not IsNothing.IsNt(C_Progetto) Then
            MyXl.Application.Cells(6, 2).Value = "Progetto " & CaricaValore("progetti", "Titolobreve", "ID", C_Progetto)
        Else
            If Not IsNothing.IsNt(C_Sede) Then

                MyXl.Application.Cells(6, 2).Value = "Sede " & CaricaValore("elencosedi", "città", "IDsede", 0)
            Else


                If Not IsNothing.IsNt(C_Stato) Then

                    MyXl.Application.Cells(6, 2).Value = "Stato " & CaricaValore("stati", "Descstato", "IDstato", C_Stato)
                End If

            End If
        End If


        ' Fills A6:E9 as the header block background.
        xlSheet.Range("A6:E9").Select()
        MyXl.Application.Selection.Interior.ColorIndex = 36
        rs.Close()
        MyXl.Application.Visible = True

        MyXl.Application.Cells(7, 1).Value = "Class."
        MyXl.Application.Cells(7, 2).Value = "Conto"
        MyXl.Application.Cells(7, 3).Value = "Importo"
        MyXl.Application.Cells(7, 4).Value = "Parziale"
        MyXl.Application.Cells(7, 5).Value = "Totale"
        MyXl.Application.Cells(7, 7).Value = "Parziale"
        ' F6 holds the previous-year caption and is later merged across F6:I6. Excel keeps the
        ' upper-left value of a merge, so the caption survives.
        MyXl.Application.Cells(6, 6).Value = "Es.Precedente"
        MyXl.Application.Cells(7, 7).Value = "Importo"
        MyXl.Application.Cells(7, 8).Value = "Parziale"
        MyXl.Application.Cells(7, 9).Value = "Totale"
        MyXl.Application.Cells(8, 3).Select()
        MyXl.Application.ActiveWindow.FreezePanes = True
        xlSheet.Range("F6:I6").Select()
        With MyXl.Application.Selection.Interior
            .ColorIndex = 36
        End With
        With MyXl.Application.Selection
            .HorizontalAlignment = Excel.Constants.xlCenter
            .VerticalAlignment = Excel.Constants.xlCenter
            .WrapText = False
            .Orientation = 0
            .AddIndent = False
            .ShrinkToFit = False
            .MergeCells = False
        End With
        MyXl.Application.Selection.Merge()

        ' These loops use the module-level i, leaving it at 16. Callers set i to 6 after calling
        ' this routine.
        For i = 1 To 15
            MyXl.Application.Cells(6, i).Font.Bold = True
        Next
        For i = 1 To 15
            MyXl.Application.Cells(7, i).Font.Bold = True
        Next
        ' The second caption row of the previous-year columns gets the same fill as the merged
        ' caption above it.
        xlSheet.Range("F7:I7").Select()
        With MyXl.Application.Selection.Interior
            .ColorIndex = 36
        End With

    End Sub

End Module
