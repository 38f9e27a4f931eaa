' Closes the running totals of an accounting report in an Excel sheet, then writes the heading of
' the next section. It works through shared module state: the cursor Riga, the start rows
' RigaInizioConto, RigaInizioMastro and RigaInizioQuadro, the names of the account, ledger and
' section in progress, and the current record of rrcd1. Totals are written as SUM formulas over
' columns C to F, so Excel computes them from the rows already written. The new section's name is
' stored before returning, so the next call closes the section this call opens.
Partial Module Per_excel

#Region "Variabili"
#End Region

    ''' <summary>
    ''' The two dates only feed the heading text and are not changed, even though they are passed
    ''' ByRef.
    ''' </summary>
    Private Sub IntestazioneQuadro(ByRef DataInizio As Date, ByRef DataFine As Date)

        Dim Fc
        Dim RigaFineMastro As Long

        ' The held ledger ends on the last row written before any total below.
        RigaFineMastro = Riga
        If IsNothing.IsNt(NomeTabExc) = True Then
            NomeTabExc = "Sheet1"
        End If
        ' An account subtotal is written only when an account name is held and the cursor is past
        ' row 6. For example, RigaInizioConto 10 and Riga 20 give a blank row 21 and =sum(C10:C21)
        ' and its siblings on row 22, which leaves Riga and RigaInizioConto both at 23.
        If IsNothing.IsNt(MemoryConto) = False And Riga > 6 Then
            Riga = Riga + 2
            Stringa = "=sum(C" & RigaInizioConto & ":C" & Riga - 1 & ")"
            MyXl.Application.Cells(Riga, 3).Value = Stringa
            Stringa = "=sum(D" & RigaInizioConto & ":D" & Riga - 1 & ")"
            MyXl.Application.Cells(Riga, 4).Value = Stringa
            Stringa = "=sum(E" & RigaInizioConto & ":E" & Riga - 1 & ")"
            MyXl.Application.Cells(Riga, 5).Value = Stringa
            Stringa = "=sum(F" & RigaInizioConto & ":F" & Riga - 1 & ")"
            MyXl.Application.Cells(Riga, 6).Value = Stringa
            MyXl.Application.Cells(Riga, 2).Value = "Totale  " & MemoryConto
            ' N runs over columns A to F, so the whole label and total row is bold.
            For N = 1 To 6
                MyXl.Application.Cells(Riga, N).Font.Bold = True
            Next N
            Riga = Riga + 1
            RigaInizioConto = Riga
        End If
        If IsNothing.IsNt(memoryMastro) = False Then

            Riga = Riga + 1
            For N = 1 To 6
                ' Font and fill are set through Selection, so each cell must be selected before
                ' Selection is read.
                MyXl.Application.Cells(Riga, N).Select
                MyXl.Application.Cells(Riga, N).Font.Bold = True
                Fc = MyXl.Application.Selection.Font
                Fc.NAME = "Times New Roman"
                Fc.Size = 13.5
                Fc = Nothing
                Fc = MyXl.Application.Selection.Interior
                Fc.ColorIndex = 36
                Fc = Nothing
            Next N
            ' The held ledger's total, as PiedeAllegatoBilancio writes it for the last ledger; at
            ' the first section (rows up to 6 hold the company details) a name held from an
            ' earlier report has no ledger on this sheet.
            If RigaFineMastro > 6 Then
                ' In the example above, RigaFineMastro is 20, so the ledger sums stop before the
                ' account subtotal on row 22 and do not count it twice.
                Stringa = "=sum(C" & RigaInizioMastro & ":C" & RigaFineMastro & ")"
                MyXl.Application.Cells(Riga, 3).Value = Stringa
                Stringa = "=sum(D" & RigaInizioMastro & ":D" & RigaFineMastro & ")"
                MyXl.Application.Cells(Riga, 4).Value = Stringa
                Stringa = "=sum(E" & RigaInizioMastro & ":E" & RigaFineMastro & ")"
                MyXl.Application.Cells(Riga, 5).Value = Stringa
                Stringa = "=sum(F" & RigaInizioMastro & ":F" & RigaFineMastro & ")"
                MyXl.Application.Cells(Riga, 6).Value = Stringa
                MyXl.Application.Cells(Riga, 2).Value = "Totale  " & memoryMastro
            End If

        End If
        If IsNothing.IsNt(memoryQuadro) = False Then

            ' The three steps leave two blank rows before the closing row of the held section,
            ' which gets the same 18-point type and fill 44 as the new heading.
            Riga = Riga + 1
            Riga = Riga + 1
            Riga = Riga + 1
            For N = 1 To 6
                MyXl.Application.Cells(Riga, N).Select
                MyXl.Application.Cells(Riga, N).Font.Bold = True
                Fc = MyXl.Application.Selection.Font
                Fc.NAME = "Times New Roman"
                Fc.Size = 18
                Fc = Nothing
                Fc = MyXl.Application.Selection.Interior
                Fc.ColorIndex = 44
                Fc = Nothing
            Next N

            If RigaInizioQuadro > 0 Then
            End If

            If memoryQuadro = "Patrimonio Passivo" Then
                Fc = MyXl.Application.Selection.Font
                Fc = Nothing
                Fc = MyXl.Application.Selection.Interior
                Fc = Nothing
                Fc = MyXl.Application.Selection.Font
                Fc = Nothing
                Fc = MyXl.Application.Selection.Interior
                Fc = Nothing
            End If
            ' RigaOneri and RigaProventi keep the row where those sections closed.
            If memoryQuadro = "Oneri" Then
                RigaOneri = Riga
            End If

            If memoryQuadro = "Proventi" Then
                RigaProventi = Riga
                Fc = MyXl.Application.Selection.Font

                Fc = Nothing
                Fc = MyXl.Application.Selection.Interior
                Fc = Nothing
                ' Proventi leaves one more row than other sections before RigaInizioQuadro is set.
                Riga = Riga + 1
                Fc = MyXl.Application.Selection.Font
                Fc = Nothing
                Fc = MyXl.Application.Selection.Interior
                Fc = Nothing
            End If
            RigaInizioQuadro = Riga
            Riga = Riga + 1
        End If

        ' The new section's name is taken from field 1 of the current rrcd1 record and kept so
        ' that the next call can close it.
        memoryQuadro = rrcd1.Fields(1).Value

        ' The two steps leave one blank row before the heading.
        Riga = Riga + 1
        Riga = Riga + 1

        For N = 1 To 6
            MyXl.Application.Cells(Riga, N).Select
            MyXl.Application.Cells(Riga, N).Font.Bold = True
            Fc = MyXl.Application.Selection.Font
            Fc.NAME = "Times New Roman"
            Fc.Size = 18
            Fc = Nothing
            Fc = MyXl.Application.Selection.Interior
            Fc.ColorIndex = 44
            Fc = Nothing
        Next N
        ' Dates are joined through VB's implicit Date-to-String conversion, so their format
        ' follows the current culture.
        MyXl.Application.Cells(Riga, 1).Value = rrcd1.Fields(1).Value & " dal " & DataInizio & " al " & DataFine
        MyXl.Application.Cells(Riga, 1).Font.Bold = True
        Riga = Riga + 1
        ' Account and ledger names are reset to a single space, not Nothing.
        memoryMastro = " "
        MemoryConto = " "
    End Sub

End Module
