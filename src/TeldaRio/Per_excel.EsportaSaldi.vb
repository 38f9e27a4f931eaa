' Builds the saldiMastri worksheet of account balances. Rows 1 to 5 hold a company header,
' followed by one row per account from a grouped query over gruppicoge, OrdineBilancio and
' TmpBilancio. A subtotal row is inserted whenever the account hierarchy changes. The routine
' walks the recordset once, remembering four group keys and the first row of each open group.
' Subtotals are SUM formulas, and each level sums the column filled by the level below, so totals
' cascade from column K through L, M and N to O. It reads and overwrites module-level state such
' as MyXl, xlSheet, rrcd0, rrcd1, i and N.
Imports Microsoft.Office.Interop

Partial Module Per_excel

    Public Sub Crea_Excel_EsportaSaldi(ByRef DataInizio As Date, ByRef DataFine As Date)
        Dim Livello As Double
        ' Livello holds only the first character of IdGruppi and LivelloPrec the whole IdGruppi.
        ' Together with Categoria and MemoryConto they are the four group keys compared on every
        ' record.
        Dim LivelloPrec As String
        Dim Categoria As Double
        ' LinStartMastro, StartLivSup, StartSommaCategory and StartSommaProgressiv are the first
        ' rows of the open groups, from outermost to innermost. Each SUM formula runs from one of
        ' them to the row just above the subtotal.
        Dim LinStartMastro As Double
        Dim StartSommaProgressiv As Double

        MemoryConto = ""

        Categoria = 0
        memoryQuadro = ""
        MyXl.Application.Visible = False

        FocusSheet("saldiMastri")
        NomeTabExc = "saldiMastri"
        MyXl.Application.Visible = True
        ' Selecting every cell makes both font blocks apply to the whole sheet; the second block
        ' also sets the size to 8.
        MyXl.Application.Cells.Select()

        xlSheet.Range("A1").Activate()
        With MyXl.Application.Selection.Font
            .NAME = "Times New Roman"
            .Strikethrough = False
            .Superscript = False
            .Subscript = False
            .OutlineFont = False
            .Shadow = False
            .Underline = Excel.XlUnderlineStyle.xlUnderlineStyleNone
        End With

        With MyXl.Application.Selection.Font
            .NAME = "Times New Roman"
            .Size = 8
            .Strikethrough = False
            .Superscript = False
            .Subscript = False
            .OutlineFont = False
            .Shadow = False
            .Underline = Excel.XlUnderlineStyle.xlUnderlineStyleNone
        End With


        Call Close_rrcd()
        ' Header rows: name, street, then postcode and city. Tax code and VAT number are written
        ' only when IsNt returns False for them.
        TblInput = "select * from datiazienda"
        rrcd0.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rrcd0.EOF Then
            MyXl.Application.Cells(1, 1).Value = rrcd0.Fields("nome").Value
            MyXl.Application.Cells(2, 1).Value = rrcd0.Fields("Via").Value
            MyXl.Application.Cells(3, 1).Value = rrcd0.Fields("cap").Value & " " & rrcd0.Fields("Città").Value
            If IsNt(rrcd0.Fields("Codicefiscale").Value) = False Then
                MyXl.Application.Cells(4, 1).Value = "Codice Fiscale " & rrcd0.Fields("Codicefiscale").Value
            End If
            If IsNt(rrcd0.Fields("PartitaIva").Value) = False Then
                MyXl.Application.Cells(5, 1).Value = "Partita Iva " & rrcd0.Fields("PartitaIva").Value
            End If
        End If
        rrcd0.Close()

        ' Grouping by every descriptive column makes Saldo the sum of ParzialeEuroConto per
        ' account. The left join keeps accounts without TmpBilancio rows, with a null Saldo. The
        ' checks below close a group whenever a key differs from the previous record, so this sort
        ' order decides which records share a subtotal.
        TblInput = " SELECT "
        TblInput &= " OrdineBilancio.IDMacro, "
        TblInput &= " OrdineBilancio.Natura, "
        TblInput &= " gruppicoge.IdGruppi, "
        TblInput &= " gruppicoge.Gruppi, "
        TblInput &= " gruppicoge.Sottogruppi, "
        TblInput &= " gruppicoge.Dettagli, "
        TblInput &= " gruppicoge.Category, "
        TblInput &= " gruppicoge.Number, "
        TblInput &= " gruppicoge.Number1, "
        TblInput &= " gruppicoge.BudgetItem, "
        TblInput &= " sum(TmpBilancio.ParzialeEuroConto) as Saldo "
        TblInput &= " FROM "
        TblInput &= " ("
        TblInput &= " gruppicoge INNER JOIN OrdineBilancio "
        TblInput &= " ON gruppicoge.IDMacro = OrdineBilancio.IDMacroContiCoge"
        TblInput &= " )"
        TblInput &= " left JOIN TmpBilancio ON gruppicoge.IDGruppo = TmpBilancio.idconto"
        TblInput &= " where not gruppicoge.IdGruppi is null"
        TblInput &= " GROUP BY "
        TblInput &= " OrdineBilancio.IDMacro,"
        TblInput &= " OrdineBilancio.Natura,"
        TblInput &= " gruppicoge.IdGruppi, "
        TblInput &= " gruppicoge.Gruppi, "
        TblInput &= " gruppicoge.Sottogruppi, "
        TblInput &= " gruppicoge.Dettagli, "
        TblInput &= " gruppicoge.Category,"
        TblInput &= " gruppicoge.Number,"
        TblInput &= " gruppicoge.Number1, "
        TblInput &= " gruppicoge.BudgetItem"
        TblInput &= " ORDER BY "
        TblInput &= " OrdineBilancio.IDMacro,"
        TblInput &= " gruppicoge.BudgetItem"


        rrcd1.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rrcd1.EOF Then
            ' Row 6 stays blank and the first record lands on row 7, because i is incremented
            ' before each data row; all start rows begin at 6.
            i = 6
            LinStartMastro = i
            Dim StartLivSup As Double

            StartLivSup = i

            Dim StartSommaCategory As Short
            StartSommaCategory = i

            StartSommaProgressiv = i


            ' Seeding the keys from the first record means no subtotal is written before it. By
            ' the time any subtotal uses N, N has already been set by a written data row.
            Livello = Left(rrcd1.Fields("IdGruppi").Value, 1)
            LivelloPrec = rrcd1.Fields("IdGruppi").Value

            Categoria = rrcd1.Fields("category").Value

            MemoryConto = rrcd1.Fields("Number").Value

            While rrcd1.EOF = False
                With rrcd1
                    MyXl.Application.Cells(i, 1).Select()

                    ' Checks run from outermost to innermost. A change in the first IdGruppi
                    ' character closes all four groups on one row: L sums K, M sums L, N sums M
                    ' and O sums N. It then reloads every key and restarts every group at the next
                    ' row, so the inner checks do not fire again for this record. The label in
                    ' column J is rewritten four times and keeps the last, full one.
                    If Not Livello = Left(rrcd1.Fields("IdGruppi").Value, 1) Then
                        i = i + 1
                        ApriSql.Stringa = "=sum(K" & StartSommaProgressiv & ":K" & i - 1 & ")"
                        MyXl.Application.Cells(i, N + 1).Value = ApriSql.Stringa
                        MyXl.Application.Cells(i, N - 1).Value = "Totale  " & MemoryConto
                        ApriSql.Stringa = "=sum(L" & StartSommaCategory & ":L" & i - 1 & ")"
                        MyXl.Application.Cells(i, N + 1 + 1).Value = ApriSql.Stringa
                        MyXl.Application.Cells(i, N - 1).Value = "Totale  " & Categoria
                        ApriSql.Stringa = "=sum(M" & StartLivSup & ":M" & i - 1 & ")"
                        MyXl.Application.Cells(i, N + 1 + 1 + 1).Value = ApriSql.Stringa
                        MyXl.Application.Cells(i, N - 1).Value = "Totale  " & LivelloPrec

                        ApriSql.Stringa = "=sum(N" & LinStartMastro & ":N" & i - 1 & ")"
                        MyXl.Application.Cells(i, N + 1 + 1 + 1 + 1).Value = ApriSql.Stringa
                        MyXl.Application.Cells(i, N - 1).Value = "Totale  " & Livello & "." & LivelloPrec & "." & Categoria & "." & MemoryConto
                        Livello = Left(rrcd1.Fields("IdGruppi").Value, 1)
                        LivelloPrec = rrcd1.Fields("IdGruppi").Value

                        'Per il conto 
                        Categoria = rrcd1.Fields("category").Value

                        MemoryConto = rrcd1.Fields("Number").Value

                        ' LinStartMastro is reset only here, so the column O total spans
                        ' everything since the last change of the first IdGruppi character.
                        LinStartMastro = i + 1
                        StartLivSup = i + 1
                        StartSommaCategory = i + 1
                        StartSommaProgressiv = i + 1
                    End If

                    ' A new IdGruppi with the same first character closes the account, category
                    ' and IdGruppi groups (columns L, M, N). The outer column N range stays open.
                    If Not LivelloPrec = rrcd1.Fields("IdGruppi").Value Then
                        i = i + 1
                        ApriSql.Stringa = "=sum(K" & StartSommaProgressiv & ":K" & i - 1 & ")"
                        MyXl.Application.Cells(i, N + 1).Value = ApriSql.Stringa
                        MyXl.Application.Cells(i, N - 1).Value = "Totale  " & MemoryConto
                        ApriSql.Stringa = "=sum(L" & StartSommaCategory & ":L" & i - 1 & ")"
                        MyXl.Application.Cells(i, N + 1 + 1).Value = ApriSql.Stringa
                        MyXl.Application.Cells(i, N - 1).Value = "Totale  " & Categoria
                        ApriSql.Stringa = "=sum(M" & StartLivSup & ":M" & i - 1 & ")"
                        MyXl.Application.Cells(i, N + 1 + 1 + 1).Value = ApriSql.Stringa
                        MyXl.Application.Cells(i, N - 1).Value = "Totale  " & LivelloPrec & "." & Categoria & "." & MemoryConto

                        LivelloPrec = rrcd1.Fields("IdGruppi").Value

                        'Per il conto 
                        Categoria = rrcd1.Fields("category").Value

                        MemoryConto = rrcd1.Fields("Number").Value

                        StartLivSup = i + 1
                        StartSommaCategory = i + 1
                        StartSommaProgressiv = i + 1
                    End If


                    ' A category change closes only the account and category sums, in columns L
                    ' and M.
                    If Not Categoria = rrcd1.Fields("category").Value Then
                        i = i + 1
                        ApriSql.Stringa = "=sum(K" & StartSommaProgressiv & ":K" & i - 1 & ")"
                        MyXl.Application.Cells(i, N + 1).Value = ApriSql.Stringa
                        MyXl.Application.Cells(i, N - 1).Value = "Totale  " & MemoryConto
                        ApriSql.Stringa = "=sum(L" & StartSommaCategory & ":L" & i - 1 & ")"
                        MyXl.Application.Cells(i, N + 1 + 1).Value = ApriSql.Stringa
                        MyXl.Application.Cells(i, N - 1).Value = "Totale  " & Categoria & "." & MemoryConto

                        'Per il conto 
                        Categoria = rrcd1.Fields("category").Value
                        MemoryConto = rrcd1.Fields("Number").Value

                        StartSommaCategory = i + 1
                        StartSommaProgressiv = i + 1
                    End If
                    ' Example: account rows 7 and 8, then a new Number. i becomes 9, L9 gets
                    ' =sum(K6:K8), and the next data row is 10, with StartSommaProgressiv at 10.
                    If Not MemoryConto = rrcd1.Fields("Number").Value Then
                        i = i + 1
                        ApriSql.Stringa = "=sum(K" & StartSommaProgressiv & ":K" & i - 1 & ")"
                        MyXl.Application.Cells(i, N + 1).Value = ApriSql.Stringa
                        MyXl.Application.Cells(i, N - 1).Value = "Totale  " & MemoryConto
                        MemoryConto = rrcd1.Fields("Number").Value

                        'Per il conto 
                        StartSommaProgressiv = i + 1
                    End If


                    i = i + 1

                    MyXl.Application.Cells(i, 1).Select()
                    ' The two loops together put field N in column N+1. With the eleven selected
                    ' fields, Saldo lands in column K. The second loop writes the second-to-last
                    ' field again.
                    For N = 0 To rrcd1.Fields.Count - 2
                        MyXl.Application.Cells(i, N + 1).Value = rrcd1.Fields(N).Value


                    Next
                    For N = rrcd1.Fields.Count - 2 To rrcd1.Fields.Count - 1
                        MyXl.Application.Cells(i, N + 1).Value = rrcd1.Fields(N).Value
                    Next
                    ' After the loops N is 11, which places the subtotal formulas in columns L to
                    ' O and the labels in column J for the next record.
                    N = rrcd1.Fields.Count
                End With
                rrcd1.MoveNext()
            End While
            ' After the last record, every group still open is closed on one final row with all
            ' four cascading sums.
            i = i + 1
            ApriSql.Stringa = "=sum(K" & StartSommaProgressiv & ":K" & i - 1 & ")"
            MyXl.Application.Cells(i, N + 1).Value = ApriSql.Stringa
            ApriSql.Stringa = "=sum(L" & StartSommaCategory & ":L" & i - 1 & ")"
            MyXl.Application.Cells(i, N + 1 + 1).Value = ApriSql.Stringa
            ApriSql.Stringa = "=sum(M" & StartLivSup & ":M" & i - 1 & ")"
            MyXl.Application.Cells(i, N + 1 + 1 + 1).Value = ApriSql.Stringa
            ApriSql.Stringa = "=sum(N" & LinStartMastro & ":N" & i - 1 & ")"
            MyXl.Application.Cells(i, N + 1 + 1 + 1 + 1).Value = ApriSql.Stringa
            MyXl.Application.Cells(i, N - 1).Value = "Totale  " & Livello & "." & LivelloPrec & "." & Categoria & "." & MemoryConto
        End If

L0:
        ' Column widths are fitted only after all values and formulas are in place.
        MyXl.Application.Cells.Select()
        MyXl.Application.Cells.EntireColumn.AutoFit()
        Call Close_rrcd()

        Exit Sub
        Resume L0
    End Sub
End Module
