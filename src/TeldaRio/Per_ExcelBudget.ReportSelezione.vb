' Builds a budget report on an Excel worksheet from the ADODB recordset rrcd30 opened on TblInput.
' Row 7 gets the column headings, each record becomes one data row, and a grand-total row ends the
' sheet. Rows are grouped by leading parts of the ContoReport code, whose lengths come from
' arrayLivelli, with up to three levels set by ContaLivelli. When a part changes, the Totali_*
' routines are called for the levels that were open, then the Intestazione_* routines for the new
' ones. The row counter z, the Riga_Inizio* start rows, the memoria_* values and VeroC live
' outside this procedure and are shared with those routines, so the order of these calls matters.
Imports Excel = Microsoft.Office.Interop.Excel

Partial Module Per_ExcelBudget

    ''' <summary>
    ''' Stringa names the sheet to focus on entry. Because it is ByRef and reused as scratch, the
    ''' caller's variable holds the grand-total formula text on return. N_Interim is the number of
    ''' four-column interim blocks. DateArray(0) to DateArray(N_Interim - 1) date those blocks,
    ''' DateArray(17) dates the approved budget, and DateArray(11 + N_revisione) dates the revised
    ''' budget.
    ''' </summary>
    Public Sub Crea_Excel_BudgetReport_Selezione(ByRef Stringa As String, ByRef N_revisione As Integer, ByRef N_Interim As Integer, ByRef DateArray() As Date)
        Azzera()
        MyXl.Application.Visible = True
        FocusSheet(Stringa)
        ' Selecting every cell lets the two font blocks below apply Times New Roman to the whole
        ' sheet; only the second block also sets size 8.
        MyXl.Application.Cells.Select()

        xlSheet.Range("A1").Activate()
        With MyXl.Application.Selection.Font
            .Name = "Times New Roman"
            .Strikethrough = False
            .Superscript = False
            .Subscript = False
            .OutlineFont = False
            .Shadow = False
            .Underline = Excel.XlUnderlineStyle.xlUnderlineStyleNone
        End With
        With MyXl.Application.Selection.Font
            .Name = "Times New Roman"
            .Size = 8
            .Strikethrough = False
            .Superscript = False
            .Subscript = False
            .OutlineFont = False
            .Shadow = False
            .Underline = Excel.XlUnderlineStyle.xlUnderlineStyleNone
        End With

        ' From here on, any runtime error continues with the statement after the failing one, so
        ' that step is skipped and the report goes on. Errors in the formatting above still reach
        ' the caller.
        On Error GoTo Errore
        With rrcd30

            ' Field order drives every column below: seven fixed fields first, then Revision and
            ' budgetrevised when a revision is shown, then three fields per interim.
            .let_ActiveConnection(cn)
            .CursorType = ADODB.CursorTypeEnum.adOpenKeyset
            .LockType = ADODB.LockTypeEnum.adLockPessimistic
            .CursorLocation = ADODB.CursorLocationEnum.adUseClient
            .Open(TblInput)

        End With

        Intesta_Progetto(DateArray, N_Interim)

        ' Labels fields 0 to 6 in columns 1 to 7 by field name, so Col is always N + 1. A field
        ' whose name is not listed gets no heading text, only bold.
        Col = 0
        N = 0
        Do
            Col = Col + 1
            MyXl.Application.Cells(7, Col).Font.Bold = True
            If LCase(rrcd30.Fields(N).Name) = LCase("category") Then
                MyXl.Application.Cells(7, Col).Value = "Category"

            End If
            If LCase(rrcd30.Fields(N).Name) = LCase("ContoReport") Then
                MyXl.Application.Cells(7, Col).Value = "Budget Item"

            End If
            If LCase(rrcd30.Fields(N).Name) = LCase("NomeConto") Then
                MyXl.Application.Cells(7, Col).Value = "Description "

            End If
            If LCase(rrcd30.Fields(N).Name) = LCase("Descrizione") Then
                MyXl.Application.Cells(7, Col).Value = "Currency"

            End If
            If LCase(rrcd30.Fields(N).Name) = LCase("PContribution") Then
                MyXl.Application.Cells(7, Col).Value = " "

            End If
            If LCase(rrcd30.Fields(N).Name) = LCase("O_Contribution") Then
                MyXl.Application.Cells(7, Col).Value = " "

            End If
            If LCase(rrcd30.Fields(N).Name) = LCase("BudgetApproved") Then
                MyXl.Application.Cells(7, Col).Value = "First Budget Approved "
                ' arrayColonne(0) stores BudgetApproved's field index, which is one less than its
                ' column. The balance formula without revision adds the missing -1.
                MyXl.Application.Cells(6, Col).Value = DateArray(17)
                arrayColonne(0) = N
            End If

            N = N + 1
            If N = 7 Then Exit Do

        Loop
        ' Colonne1 fixes the seven leading columns that every data row copies straight from the
        ' recordset.
        Colonne1 = 7
        Col = Colonne1

        ' When IsNt does not report N_revisione, two columns are added: Revision in column 8 and
        ' Last Budget Revised in column 9, dated in row 6. arrayColonne(0) is then overwritten
        ' with the real column 9.
        If IsNt(N_revisione) = False Then
            MyXl.Application.Cells(7, Col + 1).Font.Bold = True
            MyXl.Application.Cells(7, Col + 2).Font.Bold = True
            MyXl.Application.Cells(6, Col + 1).Font.Bold = True
            Col = Col + 1
            MyXl.Application.Cells(7, Col).Value = " Revision "
            Col = Col + 1
            MyXl.Application.Cells(7, Col).Value = "Last Budget Revised "
            MyXl.Application.Cells(6, Col).Value = DateArray(11 + N_revisione)
            arrayColonne(0) = Col

        End If

        F = arrayColonne(0)
        ii = 0
        ' Each interim adds four columns: Budget, Expenses, converted expenses dated in row 6, and
        ' %. Without revision and with N_Interim = 2, these are columns 8 to 11 and 12 to 15, with
        ' Balance at 16, and arrayColonne(1) and arrayColonne(2) become 10 and 14. With revision,
        ' every column shifts right by two.
        For N = 0 To N_Interim - 1
            Col = Col + 1
            MyXl.Application.Cells(7, Col).Font.Bold = True
            MyXl.Application.Cells(7, Col).Value = " Budget "
            Col = Col + 1
            MyXl.Application.Cells(7, Col).Value = "Expenses "
            MyXl.Application.Cells(7, Col).Font.Bold = True
            Col = Col + 1
            MyXl.Application.Cells(6, Col).Value = DateArray(N)
            MyXl.Application.Cells(6, Col).Font.Bold = True

            MyXl.Application.Cells(7, Col).Value = " Expenses Converted to €"
            MyXl.Application.Cells(7, Col).Font.Bold = True

            ' After the loop, ii equals N_Interim and bounds the subtraction loop of the balance
            ' formula.
            ii = ii + 1
            arrayColonne(ii) = Col

            Col = Col + 1
            MyXl.Application.Cells(7, Col).Value = " % "
            MyXl.Application.Cells(7, Col).Font.Bold = True

        Next N
        Col = Col + 1
        MyXl.Application.Cells(7, Col).Value = " Balance in € "
        MyXl.Application.Cells(7, Col).Font.Bold = True

        ' z is the shared current row. Each record is written one row below the value z has once
        ' the heading and total calls for that record are done.
        Col = 0
        z = 8

        rr = 0
        LivelloN = 0
        ContaLivelli = 0
        Controlla_Livelli_BI()
        Intestazione_A(N_revisione, N_Interim, DateArray)

        ' Only three grouping levels are handled. A count of 1 groups by level A only, 2 adds B,
        ' and 3 adds B and C.
        If ContaLivelli > 3 Then ContaLivelli = 3

        rrcd30.MoveFirst()
        VeroC = False
        veroD = False

        ' These are the start rows of each group level. Every group change below resets the levels
        ' it opens to the row after z.
        Riga_InizioD = 10
        Riga_InizioC = 10
        Riga_InizioB = 10
        Riga_InizioA = 10
        arrayRigheA(0) = 10
        arrayRigheB(0) = 10
        arrayRigheC(0) = 10
        arrayRigheD(0) = 10

        ' Each pass first handles group changes from the outermost level inward, then writes the
        ' record's row at z + 1.
        Do While rrcd30.EOF = False
            If rrcd30.EOF Then Exit Do
            With rrcd30
                ' A level-A change is found by comparing the first arrayLivelli(1) characters of
                ' ContoReport with memoria_a. Open inner groups are totalled innermost first (D,
                ' C, B), before A.
                If IsNt(memoria_a) = False And memoria_a <> Mid(rrcd30.Fields("ContoReport").Value, 1, arrayLivelli(1)) Then
                    If IsNt(memoria_c) = False Then
                        Totali_D(N_revisione, N_Interim, DateArray)
                        Totali_C(N_revisione, N_Interim, DateArray)
                    End If

                    If IsNt(memoria_b) = False Then
                        Totali_B(N_revisione, N_Interim, DateArray)
                    End If

                    Totali_A(N_revisione, N_Interim, DateArray)

                    Intestazione_A(N_revisione, N_Interim, DateArray)

                    ' This procedure only clears memoria_b and memoria_c; the values it compares
                    ' are otherwise set outside it.
                    memoria_c = ""
                    memoria_b = ""
                    VeroC = False

                    If ContaLivelli > 1 Then
                        Intestazione_B(N_revisione, N_Interim, DateArray)
                        ' A level-C heading opens only when the character right after the first
                        ' arrayLivelli(3) characters is a dot. Example: with arrayLivelli(3) = 5
                        ' and code 01.02.03, the sixth character is '.', so C opens.
                        If ContaLivelli = 3 And Mid(rrcd30.Fields("ContoReport").Value, arrayLivelli(3) + 1, 1) = "." Then
                            Intestazione_C(N_revisione, N_Interim, DateArray)
                        End If
                    End If

                    Riga_InizioD = z + 1
                    Riga_InizioC = z + 1
                    Riga_InizioB = z + 1
                    Riga_InizioA = z + 1

                Else
                    ' When IsNt(memoria_a) holds, the A heading is written with Riga_InizioA at z
                    ' itself, while the inner levels start at z + 1.
                    If IsNt(memoria_a) Then
                        Intestazione_A(N_revisione, N_Interim, DateArray)
                        Riga_InizioA = z
                        Riga_InizioB = z + 1
                        Riga_InizioC = z + 1
                        Riga_InizioD = z + 1

                        If ContaLivelli > 1 Then
                            Intestazione_B(N_revisione, N_Interim, DateArray)
                            If ContaLivelli = 3 And Mid(rrcd30.Fields("ContoReport").Value, arrayLivelli(3) + 1, 1) = "." Then
                                Intestazione_C(N_revisione, N_Interim, DateArray)
                            End If
                        End If

                    End If
                End If

                ' With three levels, the branches are tried in order: B changed and the code has a
                ' dot, B changed without one, then a C change. VeroC records whether a C heading
                ' is open, so a later C change on a code without a dot still writes the D and C
                ' totals.
                If ContaLivelli > 2 Then
                    ' Totali_C runs only when both memoria_b and memoria_c are not reported by
                    ' IsNt. Totali_D needs only memoria_c.
                    If (memoria_b <> Mid(rrcd30.Fields("ContoReport").Value, 1, arrayLivelli(2))) And Mid(rrcd30.Fields("ContoReport").Value, arrayLivelli(3) + 1, 1) = "." Then
                        If IsNt(memoria_c) = False Then
                            Totali_D(N_revisione, N_Interim, DateArray)
                        End If
                        If IsNt(memoria_b) = False Then
                            If IsNt(memoria_c) = False Then
                                Totali_C(N_revisione, N_Interim, DateArray)
                            End If
                            Totali_B(N_revisione, N_Interim, DateArray)
                        End If
                        Intestazione_B(N_revisione, N_Interim, DateArray)

                        If Mid(rrcd30.Fields("ContoReport").Value, arrayLivelli(3) + 1, 1) = "." Then
                            Intestazione_C(N_revisione, N_Interim, DateArray)
                            VeroC = True
                        End If

                        Riga_InizioB = z + 1
                        Riga_InizioC = z + 1
                        Riga_InizioD = z + 1

                    Else

                        ' B changed but the code has no dot: totals are written as above, only a B
                        ' heading opens, and VeroC is cleared.
                        If memoria_b <> Mid(rrcd30.Fields("ContoReport").Value, 1, arrayLivelli(2)) And Mid(rrcd30.Fields("ContoReport").Value, arrayLivelli(3) + 1, 1) <> "." Then
                            If IsNt(memoria_c) = False Then
                                Totali_D(N_revisione, N_Interim, DateArray)
                            End If
                            If IsNt(memoria_b) = False Then
                                If IsNt(memoria_c) = False Then
                                    Totali_C(N_revisione, N_Interim, DateArray)
                                End If
                                Totali_B(N_revisione, N_Interim, DateArray)
                            End If
                            Intestazione_B(N_revisione, N_Interim, DateArray)
                            VeroC = False

                            Riga_InizioB = z + 1
                            Riga_InizioC = z + 1
                            Riga_InizioD = z + 1

                        Else
                            If memoria_b <> Mid(rrcd30.Fields("ContoReport").Value, 1, arrayLivelli(2)) And VeroC Then
                                If IsNt(memoria_c) = False Then
                                    Totali_D(N_revisione, N_Interim, DateArray)
                                End If

                                If IsNt(memoria_b) = False Then
                                    If IsNt(memoria_c) = False Then
                                        Totali_C(N_revisione, N_Interim, DateArray)
                                    End If
                                    Totali_B(N_revisione, N_Interim, DateArray)
                                End If

                                Intestazione_B(N_revisione, N_Interim, DateArray)
                                memoria_c = ""
                                VeroC = False

                                Riga_InizioB = z + 1
                                Riga_InizioC = z + 1
                                Riga_InizioD = z + 1

                            Else
                                ' A new level-C part on a code with a dot writes the pending D
                                ' total, then opens a C heading; the B group stays open.
                                If memoria_c <> Mid(rrcd30.Fields("ContoReport").Value, 1, arrayLivelli(3)) And Mid(rrcd30.Fields("ContoReport").Value, arrayLivelli(3) + 1, 1) = "." Then
                                    If IsNt(memoria_c) = False Then
                                        Totali_D(N_revisione, N_Interim, DateArray)
                                    End If
                                    Intestazione_C(N_revisione, N_Interim, DateArray)
                                    Riga_InizioC = z + 1
                                    Riga_InizioD = z + 1

                                    VeroC = True
                                Else
                                    ' C part changed while a C heading is open and the code has no
                                    ' dot: the D and C totals are written, then Intestazione_B is
                                    ' called rather than Intestazione_C, and VeroC is cleared.
                                    If memoria_c <> Mid(rrcd30.Fields("ContoReport").Value, 1, arrayLivelli(3)) And VeroC Then
                                        If IsNt(memoria_c) = False Then
                                            Totali_D(N_revisione, N_Interim, DateArray)
                                        End If

                                        If IsNt(memoria_c) = False Then
                                            Totali_C(N_revisione, N_Interim, DateArray)
                                        End If

                                        Intestazione_B(N_revisione, N_Interim, DateArray)

                                        Riga_InizioC = z + 1
                                        Riga_InizioD = z + 1

                                        VeroC = False
                                    End If
                                End If
                            End If
                        End If
                    End If

                Else
                    ' With two levels, a B change on a code with a dot writes Totali_D with
                    ' Riga_InizioB temporarily set to Riga_InizioD. It then opens a B heading and
                    ' sets Riga_InizioB to z.
                    If ContaLivelli = 2 Then
                        If IsNt(memoria_b) = False And (memoria_b <> Mid(rrcd30.Fields("ContoReport").Value, 1, arrayLivelli(2))) And Mid(rrcd30.Fields("ContoReport").Value, arrayLivelli(3) + 1, 1) = "." Then
                            Riga_InizioB = Riga_InizioD
                            Totali_D(N_revisione, N_Interim, DateArray)
                            Intestazione_B(N_revisione, N_Interim, DateArray)
                            Riga_InizioB = z
                        End If

                    End If

                End If

                z = z + 1

                Col = 0
                ' Copies the seven fixed fields; column 7 gets fill colour 34.
                For N = 0 To Colonne1 - 1
                    Col = Col + 1
                    MyXl.Application.Cells(z, Col).Value = rrcd30.Fields(N).Value
                    If Col = 7 Then
                        MyXl.Application.Cells(z, Col).Select()
                        MyXl.Application.Cells(z, Col).Interior.ColorIndex = 34
                    End If
                    ' Contribution values are never shown: a value IsNt does not report becomes
                    ' one space, one it does report becomes two spaces, both bold.
                    If LCase(rrcd30.Fields(N).Name) = LCase("PContribution") And IsNt(rrcd30.Fields(N).Value) = False Then
                        MyXl.Application.Cells(z, Col).Value = " "
                        MyXl.Application.Cells(z, Col).Font.Bold = True
                    Else
                        If LCase(rrcd30.Fields(N).Name) = LCase("PContribution") And IsNt(rrcd30.Fields(N).Value) Then
                            MyXl.Application.Cells(z, Col).Value = "  "
                            MyXl.Application.Cells(z, Col).Font.Bold = True
                        End If
                    End If
                    If LCase(rrcd30.Fields(N).Name) = LCase("O_Contribution") And IsNt(rrcd30.Fields(N).Value) = False Then
                        MyXl.Application.Cells(z, Col).Value = " "
                        MyXl.Application.Cells(z, Col).Font.Bold = True
                    Else
                        If LCase(rrcd30.Fields(N).Name) = LCase("O_Contribution") And IsNt(rrcd30.Fields(N).Value) Then
                            MyXl.Application.Cells(z, Col).Value = "  "
                            MyXl.Application.Cells(z, Col).Font.Bold = True
                        End If
                    End If
                Next N
                MyXl.Application.Cells(z, Col).Font.Bold = True

                ' F is a field index, and 6 is the last fixed field. When a revision is shown,
                ' Revision and budgetrevised are read by name, and F skips two indexes past them.
                F = 6
                If IsNt(N_revisione) = False Then
                    Col = Col + 1
                    MyXl.Application.Cells(z, Col).Value = rrcd30.Fields("Revision").Value
                    Col = Col + 1
                    MyXl.Application.Cells(z, Col).Value = rrcd30.Fields("budgetrevised").Value
                    MyXl.Application.Cells(z, Col).Font.Bold = True
                    MyXl.Application.Cells(z, Col).Interior.ColorIndex = 34
                    F = F + 2

                End If
                ' Each interim reads three consecutive fields: budget, expenses and converted
                ' expenses. Without revision and with N_Interim = 2, these are fields 7 to 9 and
                ' 10 to 12; with revision, 9 to 11 and 12 to 14.
                For N = 0 To N_Interim - 1
                    F = F + 1
                    ' These Stringa assignments hold only field names and the field count. Since
                    ' Stringa is ByRef, they also overwrite the caller's variable.
                    Stringa = rrcd30.Fields(F).Name
                    Col = Col + 1

                    MyXl.Application.Cells(z, Col).Value = rrcd30.Fields(F).Value
                    MyXl.Application.Cells(z, Col).Font.Bold = True
                    MyXl.Application.Cells(z, Col).Interior.ColorIndex = 34

                    Stringa = rrcd30.Fields.Count
                    F = F + 1
                    Stringa = rrcd30.Fields(F).Name
                    Col = Col + 1
                    MyXl.Application.Cells(z, Col).Value = rrcd30.Fields(F).Value
                    Col = Col + 1
                    ' Residuo sums the unconverted expenses fields of all interims. It only
                    ' decides whether a balance formula is written and is reset to 0 after each
                    ' row.
                    Residuo = Residuo + rrcd30.Fields(F).Value
                    F = F + 1
                    Stringa = rrcd30.Fields(F).Name
                    MyXl.Application.Cells(z, Col).Value = rrcd30.Fields(F).Value
                    Col = Col + 1
                    Stringa = rrcd30.Fields(F - 2).Name
                    ' The % cell is converted expenses times 100 over budget, written only when
                    ' IsNt does not report the budget. For example, budget 2000 and converted 500
                    ' give 25.
                    If IsNt(rrcd30.Fields(F - 2).Value) = False Then
                        MyXl.Application.Cells(z, Col).Value = rrcd30.Fields(F).Value * 100 / rrcd30.Fields(F - 2).Value
                    End If
                Next N

            End With
            Col = Col + 1
            ' The balance subtracts every interim's converted column from the budget column, using
            ' relative R1C1 offsets. Without revision, arrayColonne(0) is a field index, such as 6
            ' for column 7, hence the extra -1. With revision, it is column 9. Example: balance in
            ' column 16 with converted columns 10 and 14 gives =RC[-9]-RC[-6]-RC[-2].
            If IsNt(Residuo) = False Then
                If IsNt(N_revisione) Then
                    F = Col - arrayColonne(0) - 1
                Else
                    F = Col - arrayColonne(0)
                End If

                Stringa = "=RC[-" & F & "]"
                For iii = 1 To ii
                    F = Col - arrayColonne(iii)
                    If IsNt(F) = False Then Stringa = Stringa & "-RC[-" & F & "]"
                Next iii
                MyXl.Application.Cells(z, Col).Font.Bold = True
                MyXl.Application.Cells(z, Col).Value = Stringa
                MyXl.Application.Cells(z, Col).Interior.ColorIndex = 34
            End If
            Residuo = 0
            ' The end-of-data test comes after the row is written, so the last record is processed
            ' before the loop stops.
            If rrcd30.EOF Then Exit Do
            rrcd30.MoveNext()
        Loop

        ' After the last record, the open groups are totalled innermost first, each total on a new
        ' row. One more row always precedes Totali_A.
        If IsNt(memoria_c) = False Then
            z = z + 1
            Totali_D(N_revisione, N_Interim, DateArray)
            z = z + 1
            Totali_C(N_revisione, N_Interim, DateArray)
        End If

        If IsNt(memoria_b) = False Then
            z = z + 1

            Totali_B(N_revisione, N_Interim, DateArray)
        End If
        z = z + 1
        If IsNt(memoria_a) = False Then
            Totali_A(N_revisione, N_Interim, DateArray)
        End If
        ' The grand total leaves one empty row, then adds the rows listed in arrayRighe(0) to
        ' arrayRighe(rr) as relative references. Example: z = 50 with arrayRighe(0) = 20 and
        ' arrayRighe(1) = 35 gives =(R[-30]C)+(R[-15]C). The entries and rr are cleared for the
        ' next report. If IsNt reports ff, the first term becomes the row above.
        z = z + 2
        ff = z - arrayRighe(0)
        arrayRighe(0) = 0
        If IsNt(ff) Then ff = 1
        Stringa = "=(R[-" & ff & "]C)"
        For i = 1 To rr
            If IsNt(arrayRighe(i)) = False Then
                ff = z - arrayRighe(i)
                arrayRighe(i) = 0
                Stringa = Stringa & "+(R[-" & ff & "]C)"
            End If
        Next i
        rr = 0
        Col = Colonne1
        ' The same relative formula goes into each total column, so each cell sums its own column.
        ' These are column 7, both revision columns, each interim's Budget and converted columns,
        ' and Balance; Expenses and % are skipped.
        MyXl.Application.Cells(z, Col).Value = Stringa
        MyXl.Application.Cells(z, Col).Font.Bold = True

        If IsNt(N_revisione) = False Then
            Col = Col + 1
            MyXl.Application.Cells(z, Col).Value = Stringa
            MyXl.Application.Cells(z, Col).Font.Bold = True
            Col = Col + 1
            MyXl.Application.Cells(z, Col).Value = Stringa
            MyXl.Application.Cells(z, Col).Font.Bold = True
        End If

        F = Col
        For N = 0 To N_Interim - 1
            F = F + 1
            Col = Col + 1
            MyXl.Application.Cells(z, Col).Value = Stringa
            MyXl.Application.Cells(z, Col).Font.Bold = True
            F = F + 1
            Col = Col + 1
            F = F + 1
            Col = Col + 1
            MyXl.Application.Cells(z, Col).Value = Stringa
            MyXl.Application.Cells(z, Col).Font.Bold = True
            Col = Col + 1
        Next N
        Col = Col + 1
        MyXl.Application.Cells(z, Col).Value = Stringa
        MyXl.Application.Cells(z, Col).Font.Bold = True

        ' Styles the grand-total row from column 1 to the balance column: fill 41, font colour 2,
        ' size 14.
        For F = 1 To Col
            MyXl.Application.Cells(z, F).Interior.ColorIndex = 41
            MyXl.Application.Cells(z, F).Font.ColorIndex = 2
            MyXl.Application.Cells(z, F).Font.Size = 14
        Next F
        ' The recordset is closed before formatting, so everything read from it must be done by
        ' this point.
        rrcd30.Close()
        ' Borders cover the heading row 7 through the grand-total row, out to the balance column.
        ' Diagonals are removed, and thin automatic lines are drawn on the outer edges and between
        ' columns.
        xlSheet.Range("A7:" & Lettera(Col) & z).Select()
        MyXl.Application.Selection.Borders(Excel.XlBordersIndex.xlDiagonalDown).LineStyle = Excel.Constants.xlNone
        MyXl.Application.Selection.Borders(Excel.XlBordersIndex.xlDiagonalUp).LineStyle = Excel.Constants.xlNone

        With MyXl.Application.Selection.Borders(Excel.XlBordersIndex.xlEdgeLeft)
            .LineStyle = Excel.XlLineStyle.xlContinuous
            .Weight = Excel.XlBorderWeight.xlThin
            .ColorIndex = Excel.Constants.xlAutomatic
        End With

        With MyXl.Application.Selection.Borders(Excel.XlBordersIndex.xlEdgeTop)
            .LineStyle = Excel.XlLineStyle.xlContinuous
            .Weight = Excel.XlBorderWeight.xlThin
            .ColorIndex = Excel.Constants.xlAutomatic
        End With

        With MyXl.Application.Selection.Borders(Excel.XlBordersIndex.xlEdgeBottom)
            .LineStyle = Excel.XlLineStyle.xlContinuous
            .Weight = Excel.XlBorderWeight.xlThin
            .ColorIndex = Excel.Constants.xlAutomatic
        End With

        With MyXl.Application.Selection.Borders(Excel.XlBordersIndex.xlEdgeRight)
            .LineStyle = Excel.XlLineStyle.xlContinuous
            .Weight = Excel.XlBorderWeight.xlThin
            .ColorIndex = Excel.Constants.xlAutomatic
        End With

        With MyXl.Application.Selection.Borders(Excel.XlBordersIndex.xlInsideVertical)
            .LineStyle = Excel.XlLineStyle.xlContinuous
            .Weight = Excel.XlBorderWeight.xlThin
            .ColorIndex = Excel.Constants.xlAutomatic
        End With

        With MyXl.Application.Selection.Borders(Excel.XlBordersIndex.xlInsideHorizontal)
        End With
        Exit Sub
Errore:
        Resume Next
    End Sub
End Module
