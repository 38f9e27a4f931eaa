' Closes the running account and group sections of an Excel sheet and opens the next group, using
' state shared across the module. Riga is the row cursor, RigaInizioConto and RigaInizioMastro
' mark where the current account and group began, and MemoryConto and memoryMastro hold their
' names. Totals are written as SUM formulas over columns C to F. A styled header row is then built
' from the current rrcd1 record, whose "gruppi" value becomes the new memoryMastro.
Imports Microsoft.Office.Interop.Excel

Partial Module Per_excel



    ''INSERISCI Intestazione mastro
    Private Sub IntestazioneMastro()
        ' ************************************************************
        '''''' TOTALE CONTO
        ' ************************************************************
        Dim Selezioni As Object
        Dim Sfondi As Object
        Dim RigaFineMastro As Long

        Riga = Riga + 1
        If IsNt(NomeTabExc) = True Then
            NomeTabExc = "Sheet1"
        End If

        ' An open account gets a total row first. With none open, the first account is taken to
        ' start at row 3.
        If IsNt(MemoryConto) = False Then
            Riga = Riga + 1
            RigaFineMastro = Riga - 1

            ' With RigaInizioConto = 5 and Riga = 12, this writes =sum(C5:C11) into C12. Columns D
            ' to F follow the same pattern.
            ApriSql.Stringa = "=sum(C" & RigaInizioConto & ":C" & Riga - 1 & ")"
            MyXl.Application.Cells(Riga, 3).Value = ApriSql.Stringa


            ApriSql.Stringa = "=sum(D" & RigaInizioConto & ":D" & Riga - 1 & ")"
            MyXl.Application.Cells(Riga, 4).Value = ApriSql.Stringa

            ApriSql.Stringa = "=sum(E" & RigaInizioConto & ":E" & Riga - 1 & ")"
            MyXl.Application.Cells(Riga, 5).Value = ApriSql.Stringa

            ApriSql.Stringa = "=sum(F" & RigaInizioConto & ":F" & Riga - 1 & ")"
            MyXl.Application.Cells(Riga, 6).Value = ApriSql.Stringa

            MyXl.Application.Cells(Riga, 2).Value = "Totale  " & MemoryConto

            ' Bolds columns 1 up to one less than the recordset's field count.
            For N = 1 To rrcd1.Fields.Count - 1
                MyXl.Application.Cells(Riga, N).Font.Bold = True
            Next N
            ' The next account starts on the row right after this total.
            RigaInizioConto = Riga + 1

            Riga = Riga + 1

        Else
            RigaInizioConto = 3
            RigaFineMastro = Riga
        End If
        '' ************************************************************
        '' ''''FINE  TOTALE CONTO
        '' ************************************************************

        For N = 1 To rrcd1.Fields.Count - 1
            MyXl.Application.Cells(Riga, N).Font.Bold = True
        Next N

        Riga = Riga + 1
        If IsNt(memoryMastro) = False Then
            ' On the BilancioAllegati sheet, no group total row is written.
            If NomeTabExc <> "BilancioAllegati" Then

                ' Each of the six cells is selected in turn, so Selection.Font and
                ' Selection.Interior style only that cell. ColorIndex 36 is an Excel palette
                ' index.
                For N = 1 To 6
                    MyXl.Application.Cells(Riga, N).Select()

                    MyXl.Application.Cells(Riga, N).Font.Bold = True
                    Selezioni = MyXl.Application.Selection.Font
                    With Selezioni
                        .NAME = "Times New Roman"
                        .Size = 13.5
                    End With
                    Selezioni = Nothing
                    Sfondi = MyXl.Application.Selection.Interior
                    With Sfondi
                        .ColorIndex = 36
                    End With
                    Sfondi = Nothing
                Next N

                ' Sums the group's rows from RigaInizioMastro down to RigaFineMastro into this
                ' row.
                ApriSql.Stringa = "=sum(C" & RigaInizioMastro & ":C" & RigaFineMastro & ")"
                MyXl.Application.Cells(Riga, 3).Value = ApriSql.Stringa

                ApriSql.Stringa = "=sum(D" & RigaInizioMastro & ":D" & RigaFineMastro & ")"
                MyXl.Application.Cells(Riga, 4).Value = ApriSql.Stringa

                ApriSql.Stringa = "=sum(E" & RigaInizioMastro & ":E" & RigaFineMastro & ")"
                MyXl.Application.Cells(Riga, 5).Value = ApriSql.Stringa

                ApriSql.Stringa = "=sum(F" & RigaInizioMastro & ":F" & RigaFineMastro & ")"
                MyXl.Application.Cells(Riga, 6).Value = ApriSql.Stringa

                MyXl.Application.Cells(Riga, 2).Value = "Totale  " & memoryMastro
                RigaInizioMastro = Riga + 2
                RigaInizioConto = Riga + 1
                Riga = Riga + 1

            End If
        Else
            RigaInizioMastro = 3
        End If


        ' Stores the new group name before its header is written, so the next call totals under
        ' this name.
        memoryMastro = rrcd1.Fields("gruppi").Value

        For N = 1 To rrcd1.Fields.Count - 1
            MyXl.Application.Cells(Riga, N).Font.Bold = True
        Next N
        Riga = Riga + 1

        Riga = Riga + 1
        For N = 1 To 6
            MyXl.Application.Cells(Riga, N).Select()

            MyXl.Application.Cells(Riga, N).Font.Bold = True
            Selezioni = MyXl.Application.Selection.Font
            With Selezioni
                .NAME = "Times New Roman"
                .Size = 13.5
            End With
            Selezioni = Nothing
            Sfondi = MyXl.Application.Selection.Interior
            With Sfondi
                .ColorIndex = 36
            End With
            Sfondi = Nothing
        Next N

        ' Column A gets only the first character of the record's third field (index 2).
        MyXl.Application.Cells(Riga, 1).Value = Left(rrcd1.Fields(2).Value, 1)

        MyXl.Application.Cells(Riga, 1).Font.Bold = True

        MyXl.Application.Cells(Riga, 2).Value = rrcd1.Fields("gruppi").Value
        MyXl.Application.Cells(Riga, 2).Font.Bold = True


        Riga = Riga + 1

        ' Resets the account name to a single space. Both section starts move to the row after the
        ' header, so the rows that follow belong to the new group.
        MemoryConto = " "
        RigaInizioMastro = Riga

        RigaInizioConto = Riga

    End Sub
End Module
