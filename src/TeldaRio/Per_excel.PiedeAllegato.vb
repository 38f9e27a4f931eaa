' Writes the closing total rows of a balance-sheet listing in the Excel sheet when a group ends,
' working from the innermost level outward: account, then ledger, then section. Each total row
' puts SUM formulas in columns C to F over the group's rows, labels column B with "Totale  " plus
' the stored group name, and applies bold, font and fill formatting. The routine shares
' module-level state with its callers: the row cursor Riga, the start rows RigaInizioConto,
' RigaInizioMastro and RigaInizioQuadro, and the current group names. It moves all of these
' forward and stores the rows of particular section totals in RigaAttivo, RigaPassivo, RigaOneri
' and RigaProventi.
Partial Module Per_excel

    Private Sub PiedeAllegatoBilancio(ByRef DataInizio As Date, ByRef DataFine As Date)
        Dim RigaFineMastro As Long

        ' Saves the last detail row before any total is added, so the ledger sum leaves out the
        ' account total row inserted just below it. For example, with Riga = 20 and
        ' RigaInizioMastro = 5, the ledger sums rows 5 to 20 even though the account total goes on
        ' row 21.
        RigaFineMastro = Riga
        ' The account total is written only when IsNt returns False for MemoryConto.
        If Not IsNt(MemoryConto) Then
            Riga = Riga + 1
            ' With RigaInizioConto = 12 and Riga moved from 20 to 21, this gives =sum(C12:C20),
            ' placed on row 21.
            ApriSql.Stringa = "=sum(C" & RigaInizioConto & ":C" & Riga - 1 & ")"

            MyXl.Application.Cells(Riga, 3).Value = ApriSql.Stringa
            ApriSql.Stringa = "=sum(D" & RigaInizioConto & ":D" & Riga - 1 & ")"
            MyXl.Application.Cells(Riga, 4).Value = ApriSql.Stringa
            ApriSql.Stringa = "=sum(E" & RigaInizioConto & ":E" & Riga - 1 & ")"
            MyXl.Application.Cells(Riga, 5).Value = ApriSql.Stringa
            ApriSql.Stringa = "=sum(F" & RigaInizioConto & ":F" & Riga - 1 & ")"
            MyXl.Application.Cells(Riga, 6).Value = ApriSql.Stringa
            MyXl.Application.Cells(Riga, 2).Value = "Totale  " & MemoryConto

            ' Bolds columns 1 to 7, one column more than the formula columns C to F.
            For N = 1 To 7

                MyXl.Application.Cells(Riga, N).Font.Bold = True
            Next
            ' Leaves one empty row after the account total, and the next account's range starts on
            ' the row after that.
            Riga = Riga + 1
            RigaInizioConto = Riga

        End If
        If Not IsNt(memoryMastro) Then
            Riga = Riga + 1
            For N = 1 To 6
                MyXl.Application.Cells(Riga, N).Select()
                MyXl.Application.Cells(Riga, N).Font.Bold = True
                With MyXl.Application.Selection.Font
                    .Name = "Times New Roman"
                    .Size = 13.5
                End With
                With MyXl.Application.Selection.Interior
                    .ColorIndex = 36
                End With
            Next
            ' The range ends at RigaFineMastro and not at Riga - 1, so the account total row just
            ' written is not counted a second time.
            ApriSql.Stringa = "=sum(C" & RigaInizioMastro & ":C" & RigaFineMastro & ")"

            MyXl.Application.Cells(Riga, 3).Value = ApriSql.Stringa
            ApriSql.Stringa = "=sum(D" & RigaInizioMastro & ":D" & RigaFineMastro & ")"
            MyXl.Application.Cells(Riga, 4).Value = ApriSql.Stringa
            ApriSql.Stringa = "=sum(E" & RigaInizioMastro & ":E" & RigaFineMastro & ")"

            MyXl.Application.Cells(Riga, 5).Value = ApriSql.Stringa
            ApriSql.Stringa = "=sum(F" & RigaInizioMastro & ":F" & RigaFineMastro & ")"

            MyXl.Application.Cells(Riga, 6).Value = ApriSql.Stringa
            MyXl.Application.Cells(Riga, 2).Value = "Totale  " & memoryMastro

            Riga = Riga + 1
        End If
        If Not IsNt(memoryQuadro) Then
            ' Moves down three rows, leaving two empty rows above the section total.
            Riga = Riga + 1
            Riga = Riga + 1
            Riga = Riga + 1
            For N = 1 To 6
                MyXl.Application.Cells(Riga, N).Select()
                MyXl.Application.Cells(Riga, N).Font.Bold = True
                With MyXl.Application.Selection.Font
                    .Name = "Times New Roman"
                    .Size = 18
                End With
                With MyXl.Application.Selection.Interior
                    .ColorIndex = 44
                End With
            Next
            ' This range runs from RigaInizioQuadro to the row just above, so it includes every
            ' row written since the section started.
            ApriSql.Stringa = "=sum(C" & RigaInizioQuadro & ":C" & Riga - 1 & ")"

            MyXl.Application.Cells(Riga, 3).Value = ApriSql.Stringa
            ApriSql.Stringa = "=sum(D" & RigaInizioQuadro & ":D" & Riga - 1 & ")"
            MyXl.Application.Cells(Riga, 4).Value = ApriSql.Stringa
            ApriSql.Stringa = "=sum(E" & RigaInizioQuadro & ":E" & Riga - 1 & ")"

            MyXl.Application.Cells(Riga, 5).Value = ApriSql.Stringa
            ApriSql.Stringa = "=sum(F" & RigaInizioQuadro & ":F" & Riga - 1 & ")"

            MyXl.Application.Cells(Riga, 6).Value = ApriSql.Stringa
            MyXl.Application.Cells(Riga, 2).Value = "Totale  " & memoryQuadro

            Riga = Riga + 1

            ' These section names are compared as exact literal strings, so a different spelling
            ' or case skips the special handling.
            If memoryQuadro = "Patrimonio Attivo" Then
                ' The row after the section total is stored for later use, and the cursor skips
                ' one more row.
                RigaAttivo = Riga
                Riga = Riga + 1
            End If
            ' For the liabilities section, two rows are styled, and the first of them is stored in
            ' RigaPassivo.
            If memoryQuadro = "Patrimonio Passivo" Then

                For N = 1 To 6
                    MyXl.Application.Cells(Riga, N).Select()
                    MyXl.Application.Cells(Riga, N).Font.Bold = True
                    With MyXl.Application.Selection.Font
                        .Name = "Times New Roman"
                        .Size = 18
                    End With
                    With MyXl.Application.Selection.Interior
                        .ColorIndex = 44
                    End With
                Next
                RigaPassivo = Riga
                Riga = Riga + 1
                For N = 1 To 5
                    MyXl.Application.Cells(Riga, N).Select()
                    MyXl.Application.Cells(Riga, N).Font.Bold = True
                    With MyXl.Application.Selection.Font
                        .Name = "Times New Roman"
                        .Size = 18
                    End With
                    With MyXl.Application.Selection.Interior
                        .ColorIndex = 44
                    End With
                Next

            End If
            If memoryQuadro = "Oneri" Then
                RigaOneri = Riga
            End If

            ' For the income section, RigaProventi is stored, columns 1 to 4 of that row are
            ' styled, and columns 1 to 5 of the next row are styled.
            If memoryQuadro = "Proventi" Then

                RigaProventi = Riga

                For N = 1 To 4
                    MyXl.Application.Cells(Riga, N).Select()
                    MyXl.Application.Cells(Riga, N).Font.Bold = True
                    With MyXl.Application.Selection.Font
                        .Name = "Times New Roman"
                        .Size = 18
                    End With
                    With MyXl.Application.Selection.Interior
                        .ColorIndex = 44
                    End With
                Next
                Riga = Riga + 1
                For N = 1 To 5
                    MyXl.Application.Cells(Riga, N).Select()
                    MyXl.Application.Cells(Riga, N).Font.Bold = True
                    With MyXl.Application.Selection.Font
                        .Name = "Times New Roman"
                        .Size = 18
                    End With
                    With MyXl.Application.Selection.Interior
                        .ColorIndex = 44
                    End With
                Next
            End If
            ' The next section's sum range starts at this row, before the cursor moves one row
            ' further.
            RigaInizioQuadro = Riga

            Riga = Riga + 1

        End If
        ' The ledger and account names are reset to a single space, not to an empty string, when
        ' the routine ends.
        memoryMastro = " "
        MemoryConto = " "
    End Sub


End Module
