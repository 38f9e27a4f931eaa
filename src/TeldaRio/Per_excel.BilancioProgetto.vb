' Builds a project balance report on the Bilancio sheet of a workbook opened from the temp folder,
' then saves it as Bilancio.xlsx in the data folder. The one sub formats the sheet and reads
' tmpbilancio. It then runs a grouped query over PartitaDoppia for Id_Progetto between the two
' dates and walks the result as a three-level control break on Natura, gruppi and sottogruppi.
' State declared outside the sub carries across it: the Excel handles MyXl and xlSheet, the
' connection cn, the recordset rrcd1, the row cursor i and the MemoryConto and memoryMastro names.
' Amounts go in column C, while subgroup and group totals go in column D and Natura totals in
' column E, all as SUM formulas over column C.
Imports Microsoft.Office.Interop

Partial Module Per_excel

    ''' <summary>
    ''' DataInizio and DataFine are only read here. Both bounds of the transaction-date filter are
    ''' included, and both dates appear in each Natura heading.
    ''' </summary>
    Public Sub Crea_Excel_Bilancio_Progetto(ByRef DataInizio As Date, ByRef DataFine As Date)
        Dim Percorso As String
        Dim NomeFile As String
        Dim nf As Short
        Dim Cont As Short
        Dim t As Double

        ' Emptying the last-seen sottogruppi and gruppi names makes the first record of the walk
        ' below count as a break at both levels.
        MemoryConto = ""
        memoryMastro = ""

        Dim BudgetMem As String = ""

        Dim Percorso1 As String = ""
        ' Percorso1 is filled by this call and used only at Fine, as the folder the finished
        ' workbook is saved to.
        Call NomeFileSorgenti.NomeDirectoryDati(Percorso1)

        Percorso = NomeFolderTemp & "\Bilancio.xlsx"
        Call GestisciExcel.GetExcel(Percorso)
        MyXl.Application.Visible = False
        Call GestisciExcel.FocusSheet("Bilancio")
        NomeTabExc = "Bilancio"
        ' Cells.Select makes Selection the whole sheet, so the two font blocks restyle every cell;
        ' only the second block sets the size, 8 points.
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

        ' Sets widths for columns C to F, where the amounts and the D and E totals are written.
        MyXl.Application.Cells(1, 3).ColumnWidth = 30
        MyXl.Application.Cells(1, 4).ColumnWidth = 25
        MyXl.Application.Cells(1, 5).ColumnWidth = 12
        MyXl.Application.Cells(1, 6).ColumnWidth = 12

        MyXl.Application.Cells(1, 1).Value = "Progetto "
        MyXl.Application.Cells(1, 2).Value = "Prova"

        N = 0
        rsconti = New ADODB.Recordset
        With rsconti
            .ActiveConnection = cn
            ' A client-side cursor makes RecordCount hold the real row count instead of -1.
            .CursorType = ADODB.CursorTypeEnum.adOpenKeyset
            .LockType = ADODB.LockTypeEnum.adLockPessimistic
            .CursorLocation = ADODB.CursorLocationEnum.adUseClient
        End With
        ' INNER JOINs drop any tmpbilancio row that has no matching valute Id or elencosedi
        ' IdSede.
        TblInput = "SELECT "
        TblInput = TblInput & " tmpbilancio.IdChiave, "
        TblInput = TblInput & " tmpbilancio.NomeConto, "
        TblInput = TblInput & " tmpbilancio.IDContatto,"
        TblInput = TblInput & " tmpbilancio.IdValuta, "
        TblInput = TblInput & " valute.Descrizione, "
        TblInput = TblInput & " tmpbilancio.IdProgetto,"
        TblInput = TblInput & " tmpbilancio.ParzialeEuroConto,"
        TblInput = TblInput & " tmpbilancio.ProgressivoEuroConto, "
        TblInput = TblInput & " tmpbilancio.ProgressivoEuroMastro, "
        TblInput = TblInput & " tmpbilancio.Apertura,tmpbilancio.MovDare , "
        TblInput = TblInput & " tmpbilancio.MovAvere, "
        TblInput = TblInput & " tmpbilancio.saldo, "
        TblInput = TblInput & " elencosedi.città"
        TblInput = TblInput & "  FROM "
        TblInput = TblInput & " (tmpbilancio "
        TblInput = TblInput & " INNER JOIN valute "
        TblInput = TblInput & " ON tmpbilancio.IdValuta = valute.Id) "
        TblInput = TblInput & " INNER JOIN elencosedi "
        TblInput = TblInput & " ON tmpbilancio.idsedecompetenza = elencosedi.IdSede"
        TblInput = TblInput & " ORDER BY tmpbilancio.IdChiave"
        rsconti.Open(TblInput)
        ' From here on, a failing statement shows its message and the sub goes on at Fine, which
        ' closes the recordsets and offers the report for saving.
        On Error GoTo Errore_Bilancio

        With rsconti
            If .RecordCount > 0 Then
                ' Passi is the progress fraction per row; with 200 rows it is 0.005.
                Passi = 1 / rsconti.RecordCount
                Passo_attuale = 0

                For i = 1 To CShort(.EOF = True)
                    For N = 1 To CShort(rrcd1.Fields.Count - 1)
                        'intesta
                        'popola la tabella
                        MyXl.Application.Cells(i + 1, N).Value = rrcd1.Fields(N).Value

                    Next
                    .MoveNext()
                Next

            End If
            ' Closing rsconti here leaves rrcd1 as the only recordset that Fine still has to
            ' close.
            .Close()

        End With

        ' Excel is made visible before the main fill, and every cell gets the font again.
        Call GestisciExcel.FocusSheet("Bilancio")
        NomeTabExc = "Bilancio"
        MyXl.Application.Visible = True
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

        ' Field positions are IDMacro 0, Natura 1, idgruppi 2, BudgetItem 3, Gruppi 4, Sottogruppi
        ' 5, Dettagli 6 and Importo 7. The loops below read fields by these indexes, so reordering
        ' the SELECT changes what lands in each column.
        TblInput = "SELECT "
        TblInput = TblInput & " OrdineBilancio.IDMacro, "
        TblInput = TblInput & " OrdineBilancio.Natura, "
        TblInput = TblInput & " GruppiCoGe.idgruppi,"
        TblInput = TblInput & " GruppiCoGe.BudgetItem, "
        TblInput = TblInput & " GruppiCoGe.Gruppi, "
        TblInput = TblInput & " GruppiCoGe.Sottogruppi, "
        TblInput = TblInput & " GruppiCoGe.Dettagli, "
        ' Importo is the net of deposits minus withdrawals, summed over every PartitaDoppia row in
        ' one group combination.
        TblInput = TblInput & " Sum((PartitaDoppia.Eurodepositi)-(PartitaDoppia.Europrelievi)) AS Importo "
        TblInput = TblInput & " from  "
        TblInput = TblInput & " GruppiCoGe "
        TblInput = TblInput & " INNER JOIN PartitaDoppia "
        TblInput = TblInput & " ON GruppiCoGe.IDGruppo = PartitaDoppia.idgruppo"
        TblInput = TblInput & " INNER JOIN OrdineBilancio "
        TblInput = TblInput & " ON GruppiCoGe.IDMacro = OrdineBilancio.IDMacroContiCoge"
        TblInput = TblInput & " where "
        ' Id_Progetto is concatenated into the SQL as text.
        TblInput = TblInput & " IdProgetto = " & CStr(Id_Progetto)
        TblInput = TblInput & " and "
        TblInput = TblInput & "(DataTransazione BETWEEN"
        ' Each bound is built as year-month-day without zero padding and converted with style 102.
        ' Only the day part is sent, so each bound is midnight of that day.
        TblInput = TblInput & " CONVERT(DATETIME,'" & CStr(Year(DataInizio)) & "-" & CStr(Month(DataInizio)) & "-" & CStr(DateAndTime.Day(DataInizio)) & "',102) "
        TblInput = TblInput & " and "
        TblInput = TblInput & " CONVERT(DATETIME,  '" & CStr(Year(DataFine)) & "-" & CStr(Month(DataFine)) & "-" & CStr(DateAndTime.Day(DataFine)) & "',102))"
        TblInput = TblInput & " GROUP BY "
        TblInput = TblInput & " OrdineBilancio.IDMacro,"
        TblInput = TblInput & " OrdineBilancio.Natura, "
        TblInput = TblInput & " GruppiCoGe.idgruppi,"
        TblInput = TblInput & " GruppiCoGe.BudgetItem, "
        TblInput = TblInput & " GruppiCoGe.Gruppi, "
        TblInput = TblInput & " GruppiCoGe.Sottogruppi, "
        TblInput = TblInput & " GruppiCoGe.Dettagli, "
        TblInput = TblInput & " GruppiCoge.idmacro"
        TblInput = TblInput & " ORDER BY "
        TblInput = TblInput & " OrdineBilancio.IDMacro, "
        TblInput = TblInput & " OrdineBilancio.Natura, "
        TblInput = TblInput & " GruppiCoGe.idgruppi,"
        TblInput = TblInput & " GruppiCoGe.BudgetItem, "
        TblInput = TblInput & " GruppiCoGe.Gruppi, "
        TblInput = TblInput & " GruppiCoGe.Sottogruppi, "
        TblInput = TblInput & " GruppiCoGe.Dettagli "


        ' rrcd1 is opened on the shared connection cn and is closed later by Close_rrcd at Fine.
        rrcd1.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        ' With no entries in the range, the sub jumps to Fine, which runs Close_rrcd and SalvaXls
        ' on the empty report.
        If rrcd1.EOF() = True Then
            GoTo Fine
        End If
        ' With eight fields this loop runs once and writes the field name Importo into G1.
        For N = 7 To CShort(rrcd1.Fields.Count - 1)
            'intesta
            MyXl.Application.Cells(1, N).Value = rrcd1.Fields(N).Name
            'popola la tabella

        Next N
        ' The row holders work as follows: rr, RigaMastro and RigaConto are the first rows of the
        ' current Natura, gruppi and sottogruppi SUM ranges. EOld, UtilePerdita, RigaFinali and
        ' RigaOld keep the total rows of the Patrimonio Attivo, Patrimonio Passivo, Oneri and
        ' Proventi blocks.
        Dim BudgetNew As String
        Dim IdMacroOld As String = ""
        Dim EOld As Double
        Dim RigaOld As Double
        Dim UtilePerdita As Double
        Dim RigaFinali As Double
        Dim rr As Integer
        Dim RigaMastro As Integer
        Dim RigaConto As Integer
        N = 0
        ' Each record first moves i down one row, and its amount is written at row i+1. If i is 13
        ' after a subgroup heading, the record goes to row 14; the next record in the same
        ' subgroup raises i to 14 and writes row 15.
        While rrcd1.EOF() = False
            With rrcd1
                i = i + 1
            End With
            ' The top-level break compares Natura (field 1), not IDMacro.
            If Not IdMacroOld = rrcd1.Fields(1).Value() Then
                'scrive la somma del macro
                i = i + 1
                ' Together with the step at the top of the loop, a Natura change moves i down four
                ' rows before writing the previous block's total.
                i = i + 1
                i = i + 1
                If Not IsNt(IdMacroOld) Then
                    For N = 1 To CShort(rrcd1.Fields.Count - 1)

                        MyXl.Application.Cells(i, N).Font.Bold = True

                    Next N
                    ' The SUM over column C from rr to i does not double count, because group and
                    ' subgroup totals sit in column D.
                    Stringa = "=sum(C" & rr & ":C" & i & ")"
                    MyXl.Application.Cells(i, 5).Value = Stringa

                    MyXl.Application.Cells(i, 2).Value = "Totale  " & IdMacroOld
                    ' Records the Patrimonio Attivo total row so that the Passivo block can
                    ' subtract from it.
                    If IdMacroOld = "Patrimonio Attivo" Then
                        'memorizza la riga del'utile di esercizio
                        EOld = CDbl(i)
                    End If
                    If IdMacroOld = "Patrimonio Passivo" Then
                        For N = 1 To CShort(rrcd1.Fields.Count - 1)

                            MyXl.Application.Cells(i + 1, N).Font.Bold = True

                        Next N
                        UtilePerdita = CDbl(i)
                        ' If the Attivo total is at row 40 and the Passivo total at row 80, row 81
                        ' gets =E40-E80. This needs the Attivo block to come earlier in the
                        ' IDMacro order.
                        Stringa = "=E" & EOld & "-E" & UtilePerdita
                        MyXl.Application.Cells(i + 1, 5).Value = Stringa
                        MyXl.Application.Cells(i + 1, 2).Value = "Utile (Perdita) Esercizio  "
                    End If
                    If IdMacroOld = "Oneri" Then
                        'oneri
                        RigaFinali = CDbl(i)
                    End If
                    If IdMacroOld = "Proventi" Then
                        'Proventi
                        RigaOld = CDbl(i)
                        For N = 1 To CShort(rrcd1.Fields.Count - 1)

                            MyXl.Application.Cells(i + 1, N).Font.Bold = True

                        Next N

                        ' Writes Oneri total minus Proventi total below the Proventi total, which
                        ' needs the Oneri block to have been written first.
                        Stringa = "=E" & RigaFinali & "-E" & RigaOld
                        MyXl.Application.Cells(i + 1, 5).Value = Stringa
                        MyXl.Application.Cells(i + 1, 2).Value = "Utile (Perdita) Esercizio  "

                    End If

                    ' The next Natura range starts on the row after the block just closed; the
                    ' first block starts at row 3.
                    rr = i + 1
                Else
                    rr = 3
                End If
                IdMacroOld = rrcd1.Fields(1).Value()
                For N = 7 To CShort(rrcd1.Fields.Count - 2)
                    MyXl.Application.Cells(i, N - 6).Font.Bold = True
                Next N
                i = i + 1
                i = i + 1
                ' The heading joins Natura with both dates in their default string form.
                MyXl.Application.Cells(i, 1).Value = rrcd1.Fields(1).Value & " dal " & DataInizio & " al " & DataFine
                'di totale
                MyXl.Application.Cells(i, 1).Font.Bold = True
                i = i + 1
            End If

            ' The group break is keyed on the gruppi name; its heading shows idgruppi in column A
            ' and gruppi in column B.
            If Not memoryMastro = rrcd1.Fields("gruppi").Value() Then
                'scrive la somma del gruppo nel gruppo precedente
                i = i + 1
                If Not IsNt(memoryMastro) Then
                    For N = 1 To CShort(rrcd1.Fields.Count - 1)
                        MyXl.Application.Cells(i, N).Font.Bold = True
                    Next N

                    ' The extra step above leaves i on a row with no amount in column C, so the
                    ' range ends just past the last amount and still includes it.
                    Stringa = "=sum(C" & RigaMastro & ":C" & i & ")"
                    MyXl.Application.Cells(i, 4).Value = Stringa
                    MyXl.Application.Cells(i, 2).Value = "Totale  " & memoryMastro
                    RigaMastro = i + 1
                Else
                    RigaMastro = 3
                End If
                memoryMastro = rrcd1.Fields("gruppi").Value()
                For N = 1 To CShort(rrcd1.Fields.Count - 1)
                    MyXl.Application.Cells(i, N).Font.Bold = True
                Next N
                i = i + 1
                i = i + 1
                MyXl.Application.Cells(i, 1).Value = rrcd1.Fields(2).Value
                'di totale
                MyXl.Application.Cells(i, 1).Font.Bold = True
                MyXl.Application.Cells(i, 2).Value = rrcd1.Fields("gruppi").Value
                'di totale
                MyXl.Application.Cells(i, 2).Font.Bold = True
            End If

            ' The subgroup break works like the group break, with its total also in column D and
            ' its heading taken from IdGruppi and sottogruppi.
            If Not MemoryConto = rrcd1.Fields("sottogruppi").Value() Then
                'scrive il totale del gruppo precedente
                'e il nome dell'attuale
                i = i + 1
                If Not IsNt(MemoryConto) Then

                    Stringa = "=sum(C" & RigaConto & ":C" & i & ")"
                    MyXl.Application.Cells(i, 4).Value = Stringa
                    MyXl.Application.Cells(i, 2).Value = "Totale  " & MemoryConto

                    RigaConto = i + 1
                Else
                    RigaConto = 3
                End If
                MemoryConto = rrcd1.Fields("sottogruppi").Value()
                For N = 1 To CShort(rrcd1.Fields.Count - 1)
                    MyXl.Application.Cells(i, N).Font.Bold = True
                Next N
                i = i + 1
                MyXl.Application.Cells(i, 1).Value = rrcd1.Fields("IdGruppi").Value()
                MyXl.Application.Cells(i, 2).Value = rrcd1.Fields("sottogruppi").Value()
                'di totale
                MyXl.Application.Cells(i, 1).Font.Bold = True
                MyXl.Application.Cells(i, 2).Font.Bold = True

            End If
            ' The loop writes Dettagli in column B and Importo in column C. For IdMacro 2 or 4,
            ' the last field is written again negated, so a net of -150 shows as 150.
            If rrcd1.Fields("IdMacro").Value = 2 Or rrcd1.Fields("IdMacro").Value = 4 Then
                'attivo e patrimonio passivo negativo. | attivo e proventi positivo.
                For N = 6 To CShort(rrcd1.Fields.Count - 1)
                    'intesta
                    'popola la tabella
                    MyXl.Application.Cells(i + 1, N - 4).Value = rrcd1.Fields(N).Value
                    If N = rrcd1.Fields.Count - 1 Then
                        MyXl.Application.Cells(i + 1, N - 4).Value = rrcd1.Fields(N).Value * -1
                    End If
                Next N
            Else
                For N = 6 To CShort(rrcd1.Fields.Count - 1)
                    'intesta
                    'popola la tabella
                    MyXl.Application.Cells(i + 1, N - 4).Value = rrcd1.Fields(N).Value
                Next N

            End If

            With rrcd1
                .MoveNext()
            End With

        End While
        'scrive i totali dell'ultimo sottogruppo, gruppo e macro
        i = i + 1
        If Not IsNt(MemoryConto) Then
            Stringa = "=sum(C" & RigaConto & ":C" & i & ")"
            MyXl.Application.Cells(i, 4).Value = Stringa
            MyXl.Application.Cells(i, 2).Value = "Totale  " & MemoryConto
        End If
        i = i + 1
        If Not IsNt(memoryMastro) Then
            For N = 1 To CShort(rrcd1.Fields.Count - 1)
                MyXl.Application.Cells(i, N).Font.Bold = True
            Next N
            Stringa = "=sum(C" & RigaMastro & ":C" & i & ")"
            MyXl.Application.Cells(i, 4).Value = Stringa
            MyXl.Application.Cells(i, 2).Value = "Totale  " & memoryMastro
        End If
        i = i + 3
        If Not IsNt(IdMacroOld) Then
            For N = 1 To CShort(rrcd1.Fields.Count - 1)
                MyXl.Application.Cells(i, N).Font.Bold = True
            Next N
            Stringa = "=sum(C" & rr & ":C" & i & ")"
            MyXl.Application.Cells(i, 5).Value = Stringa
            MyXl.Application.Cells(i, 2).Value = "Totale  " & IdMacroOld
            If IdMacroOld = "Patrimonio Passivo" Then
                Stringa = "=E" & EOld & "-E" & i
                MyXl.Application.Cells(i + 1, 5).Value = Stringa
                MyXl.Application.Cells(i + 1, 2).Value = "Utile (Perdita) Esercizio  "
            End If
            If IdMacroOld = "Proventi" Then
                Stringa = "=E" & RigaFinali & "-E" & i
                MyXl.Application.Cells(i + 1, 5).Value = Stringa
                MyXl.Application.Cells(i + 1, 2).Value = "Utile (Perdita) Esercizio  "
            End If
        End If
Fine:
        ' Errors from here on are ignored, so a failure while closing or saving cannot jump back
        ' into Errore_Bilancio.
        On Error Resume Next
        Call Close_rrcd()

        MyXl.Application.Visible = False
        ' Mid replaces only the first character in place, so a path beginning X:\ becomes C:\ with
        ' the same length.
        Mid(Percorso1, 1, 1) = "C" ' cosuì strappa il documento dalla stampante fdi retee dove il contabile ha problemi
        NomeFile = Percorso1 & "Bilancio.xlsx"
        ' The workbook is saved as Bilancio.xlsx under the adjusted data folder.
        SalvaXls(NomeFile)
        Exit Sub
' Resume Fine clears the error and goes on to close the recordset and save whatever was filled.
Errore_Bilancio:
        MsgBox(Err.Description)
        Resume Fine

    End Sub
End Module
