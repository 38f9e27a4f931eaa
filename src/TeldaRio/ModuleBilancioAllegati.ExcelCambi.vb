' Builds a "Cambi" worksheet listing exchange-rate periods per project and currency, reading them
' through ADO and writing them through the Excel automation object MyXl. Excel_Cambi first
' assembles the SQL text in the shared TblInput, then formats the workbook and renames the active
' sheet, and finally walks the ordered recordset once. The output is nested blocks: a coloured
' project title row, then for each currency a coloured header row, one row per rate period, and a
' closing "Media" row whose R1C1 AVERAGE formulas cover that group. The block state lives in
' memoria_b (current project title), ValutaAtt (current currency) and kk1 (header row of the open
' currency group).
Imports Microsoft.Office.Interop
Imports System.Drawing.Printing
Imports Word = Microsoft.Office.Interop.Word
Imports VB = Microsoft.VisualBasic
Imports Microsoft.Office.Interop.Excel


Partial Module ModuleBilancioAllegati


    ''' <summary>
    ''' Needs an open ADO connection in cn and an Excel instance in MyXl before the call. DataFine
    ''' is only read here; it bounds which projects are selected. Failures while the recordset is
    ''' opened or read go to Errore_Elenco, leaving the sheet filled only as far as it got.
    ''' </summary>
    Public Sub Excel_Cambi(ByRef DataFine As Date)

        Dim DimensioneStrutture(10) As Integer
        Dim k As Short = 0
        Dim k1 As Integer
        Dim TassoX As Double
        Dim DataApp As Date
        Dim DataInizioAnno As Date
        Dim ii As Short
        Dim jj As Short
        Dim nn As Short
        Dim kk1 As Short
        Dim w1 As Short
        Dim kk As Short = 0
        jj = 0
        ii = 0
        nn = 0
        kk1 = 0
        ii = 0
        Dim LiIniziali As Integer
        Dim SommaEsercizio As Integer = 0
        TassoX = 0
        LiIniziali = 0
        k1 = 0
        DataApp = DateSerial(Year(DataFine), Month(DataFine), DateAndTime.Day(DataFine) + 1)

        TblInput = "SELECT "
        TblInput &= " progetti.titolobreve, "
        TblInput &= " valute.Descrizione, "
        TblInput &= " cambi.Inizio, "
        TblInput &= " cambi.Fine, "
        TblInput &= " cambi.Tasso, "
        TblInput &= " cambi.TassoCalcolato"
        TblInput &= " FROM         "
        TblInput &= " cambi "
        ' A single cambi row can match several partitadoppia rows for the same project and
        ' currency, so this join can repeat rows; only currency/project pairs present in
        ' partitadoppia survive it.
        TblInput &= " INNER JOIN partitadoppia ON cambi.IdValuta = partitadoppia.IdValuta AND cambi.IdProgetto = partitadoppia.IdProgetto "
        TblInput &= " INNER JOIN progetti ON partitadoppia.IdProgetto = progetti.ID "
        TblInput &= " INNER JOIN valute ON cambi.IdValuta = valute.Id"

        ' Start of the year that contains DataFine, used as the lower bound of the project filter.
        DataInizioAnno = DateSerial(Year(DataFine), 1, 1)

        TblInput &= vbCrLf & " where           "
        TblInput &= vbCrLf & "   ( "
        ' Kept projects start before DataFine and have IdDateProroga after 1 January of that year,
        ' so their span overlaps the part of the year up to DataFine; the literal text of each
        ' bound comes from MinoreStringaData and MaggioreStringaData.
        TblInput &= vbCrLf & "    (progetti.IdDateStart < " & MinoreStringaData(DataFine) & ")"
        TblInput &= vbCrLf & "   and "
        TblInput &= vbCrLf & "   (progetti.IdDateProroga > " & MaggioreStringaData(DataInizioAnno) & " )"
        TblInput &= vbCrLf & "    )"


        ' Grouping on every selected column folds the rows repeated by the partitadoppia join into
        ' one row per distinct rate period.
        TblInput = TblInput & " GROUP BY "
        TblInput &= " progetti.titolobreve, "
        TblInput &= " valute.Descrizione, "
        TblInput &= " cambi.Inizio, "
        TblInput &= " cambi.Fine, "
        TblInput &= " cambi.Tasso, "
        TblInput &= " cambi.TassoCalcolato"
        ' The loop depends on this order: rows of one project and one currency must be adjacent,
        ' because a block is closed as soon as either value changes; within a currency the periods
        ' come by start date, then end date.
        TblInput &= " order by "
        TblInput &= " progetti.titolobreve,"
        TblInput &= " valute.Descrizione, "
        TblInput &= " cambi.Inizio, "
        TblInput &= " cambi.Fine  "


        Dim rsEL As New ADODB.Recordset
        MyXl.Application.Visible = True
        Dim NomeFoglio As String = "Cambi"

        MyXl.Application.Cells(1, 1).Select()
        Stringa = "Mastri"
        FocusSheet(Stringa)
        MyXl.Application.Cells.Select()
        xlSheet.Range("A1").Activate()
        With MyXl.Application.Selection.Font
            .Name = "Times New Roman"
            .Strikethrough = False
            .Superscript = False
            .Subscript = False
            .OutlineFont = False
            .Shadow = False
            .Underline = XlUnderlineStyle.xlUnderlineStyleNone  'non sottolineato
        End With
        With MyXl.Application.Selection.Font
            .Name = "Times New Roman"
            .Size = 8
            .Strikethrough = False
            .Superscript = False
            .Subscript = False
            .OutlineFont = False
            .Shadow = False
            .Underline = XlUnderlineStyle.xlUnderlineStyleNone  'non sottolineato
        End With

        Dim ControlloSUblist As String = "Mastri"

        Stringa = NomeFoglio

        ' From here until On Error GoTo Errore_Elenco any failing statement, such as the rename
        ' when a sheet with that name already exists, is skipped and execution continues with the
        ' next one.
        On Error Resume Next
        FocusSheet(ControlloSUblist)

        MyXl.Application.Cells.Select()

        xlSheet.Range("A1").Activate()

        With MyXl.Application.Selection.Font
            .Name = "Times New Roman"
            .Strikethrough = False
            .Superscript = False
            .Subscript = False
            .OutlineFont = False
            .Shadow = False
            .Underline = XlUnderlineStyle.xlUnderlineStyleNone  'non sottolineato
        End With
        With MyXl.Application.Selection.Font
            .Name = "Times New Roman"
            .Size = 8
            .Strikethrough = False
            .Superscript = False
            .Subscript = False
            .OutlineFont = False
            .Shadow = False
            .Underline = XlUnderlineStyle.xlUnderlineStyleNone  'non sottolineato
        End With
        ' The sheet active at this point is renamed to Stringa, which now holds NomeFoglio; Mid
        ' keeps at most 31 characters, the longest sheet name Excel accepts. The next FocusSheet
        ' looks the sheet up under its new name.
        MyXl.ActiveSheet.Name = Mid(Stringa, 1, 31)
        FocusSheet(Stringa)

        MyXl.Application.Cells.Select()
        xlSheet.Range("A1").Activate()
        With MyXl.Application.Selection.Font
            .Name = "Times New Roman"
            .Strikethrough = False
            .Superscript = False
            .Subscript = False
            .OutlineFont = False
            .Shadow = False
            .Underline = XlUnderlineStyle.xlUnderlineStyleNone  'non sottolineato
        End With
        With MyXl.Application.Selection.Font
            .Name = "Times New Roman"
            .Size = 8
            .Strikethrough = False
            .Superscript = False
            .Subscript = False
            .OutlineFont = False
            .Shadow = False
            .Underline = XlUnderlineStyle.xlUnderlineStyleNone  'non sottolineato
        End With

        MyXl.Application.Cells.Select()
        With MyXl.Application.Selection.Font
            .Name = "Times New Roman"
            .Size = 8.5
            .Strikethrough = False
            .Superscript = False
            .Subscript = False
            .OutlineFont = False
            .Shadow = False
            .Underline = XlUnderlineStyle.xlUnderlineStyleNone
            .ColorIndex = Excel.Constants.xlAutomatic
        End With

        ' The layout matches what the loop writes: A holds project titles and currency names, B
        ' and C the period dates, D onward the rates shown with six decimals.
        MyXl.Application.Columns("A:A").ColumnWidth = 27
        MyXl.Application.Columns("B:B").Select()
        MyXl.Application.Selection.ColumnWidth = 9.26
        MyXl.Application.Selection.NumberFormat = "dd/mm/yyyy"

        MyXl.Application.Columns("C:C").Select()
        MyXl.Application.Selection.ColumnWidth = 9.26
        MyXl.Application.Selection.NumberFormat = "dd/mm/yyyy"


        MyXl.Application.Columns("D:K").Select()
        MyXl.Application.Columns("D:K").ColumnWidth = 12.11
        MyXl.Application.Selection.NumberFormat = "0.000000"

        FocusSheet(Stringa)

        MyXl.Application.Cells.Select()
        xlSheet.Range("A1").Activate()
        With MyXl.Application.Selection.Font
            .Name = "Times New Roman"
            .Strikethrough = False
            .Superscript = False
            .Subscript = False
            .OutlineFont = False
            .Shadow = False
            .Underline = XlUnderlineStyle.xlUnderlineStyleNone  'non sottolineato
        End With
        With MyXl.Application.Selection.Font
            .Name = "Times New Roman"
            .Size = 8
            .Strikethrough = False
            .Superscript = False
            .Subscript = False
            .OutlineFont = False
            .Shadow = False
            .Underline = XlUnderlineStyle.xlUnderlineStyleNone  'non sottolineato
        End With

        k = 0

        rsEL = New ADODB.Recordset

        On Error GoTo Errore_Elenco

        ' With no matching rows EOF is true at once and the loop body never runs.
        rsEL.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        Dim ValutaAtt As String = ""

        Dim riga As Short = 0
        Dim Colonna As Integer

        Colonna = 0
        Colonna = Colonna + 1
        ' Row 1 holds the only column captions, in columns A to E; the blocks below repeat the
        ' coloured band but not the captions.
        MyXl.Application.Cells(1, Colonna).Font.Bold = True
        MyXl.Application.Cells(1, Colonna).Value = "Valuta"

        Colonna = Colonna + 1
        MyXl.Application.Cells(1, Colonna).Font.Bold = True
        MyXl.Application.Cells(1, Colonna).Value = "Data Inizio"

        Colonna = Colonna + 1
        MyXl.Application.Cells(1, Colonna).Font.Bold = True
        MyXl.Application.Cells(1, Colonna).Value = "Data Fine"

        Colonna = Colonna + 1
        MyXl.Application.Cells(1, Colonna).Font.Bold = True
        MyXl.Application.Cells(1, Colonna).Value = "Cambio applicato"

        Colonna = Colonna + 1
        MyXl.Application.Cells(1, Colonna).Font.Bold = True
        MyXl.Application.Cells(1, Colonna).Value = "Cambio Calcolato"

        Colonna = Colonna + 1
        Colonna = 0

        ' Starting at 3, with the increment at the top of the loop, puts the first project title
        ' on row 4 and leaves rows 2 and 3 blank.
        riga = 3
        Dim indice As Integer = 0
        Do While rsEL.EOF = False
            riga = riga + 1

            ' A new project block starts when memoria_b is unset or differs from the title in
            ' field 0; memoria_b keeps the title of the block being written.
            If IsNt(memoria_b) Or memoria_b <> rsEL.Fields(0).Value Then
                ' The last currency group of the previous project is closed before the new title.
                If Not IsNt(ValutaAtt) Then
                    ' w1 reaches back from the Media row to the first data row. Example: header at
                    ' kk1 = 6, data on 7 to 9, this record has bumped riga to 10, so w1 = 4 and
                    ' the Media row at 11 averages rows 7 to 10; row 10 is blank, which AVERAGE
                    ' ignores.
                    w1 = riga - kk1
                    Stringa = "=Average(R[-" & w1 & "]C:R[-1]C)"
                    riga = riga + 1
                    MyXl.Application.Cells(riga, 2).Value = "Media"
                    MyXl.Application.Cells(riga, 2).Font.Bold = True
                    MyXl.Application.Cells(riga, 4).Value = Stringa
                    MyXl.Application.Cells(riga, 4).Font.Bold = True
                    MyXl.Application.Cells(riga, 5).Value = Stringa
                    MyXl.Application.Cells(riga, 5).Font.Bold = True
                    ' Moving on by two leaves one blank row between the Media line and the next
                    ' project title.
                    riga = riga + 2
                    ValutaAtt = ""
                End If
                memoria_b = rsEL.Fields(0).Value

                ' Columns A to E of the title row get bold 10-point text on fill colour index 33,
                ' the same band later used for currency header rows.
                MyXl.Application.Cells(riga, 1).Select()
                MyXl.Application.Cells(riga, 1).Font.Bold = True
                With MyXl.Application.Selection.Font
                    .Name = "Times New Roman"
                    .Size = 10
                End With
                With MyXl.Application.Selection.Interior
                    .ColorIndex = 33
                End With

                MyXl.Application.Cells(riga, 2).Select()
                MyXl.Application.Cells(riga, 2).Font.Bold = True
                With MyXl.Application.Selection.Font
                    .Name = "Times New Roman"
                    .Size = 10
                End With
                With MyXl.Application.Selection.Interior
                    .ColorIndex = 33
                End With

                MyXl.Application.Cells(riga, 3).Select()
                MyXl.Application.Cells(riga, 3).Font.Bold = True
                With MyXl.Application.Selection.Font
                    .Name = "Times New Roman"
                    .Size = 10
                End With
                With MyXl.Application.Selection.Interior
                    .ColorIndex = 33
                End With

                MyXl.Application.Cells(riga, 4).Select()
                MyXl.Application.Cells(riga, 4).Font.Bold = True
                With MyXl.Application.Selection.Font
                    .Name = "Times New Roman"
                    .Size = 10
                End With
                With MyXl.Application.Selection.Interior
                    .ColorIndex = 33
                End With

                MyXl.Application.Cells(riga, 5).Select()
                MyXl.Application.Cells(riga, 5).Font.Bold = True
                With MyXl.Application.Selection.Font
                    .Name = "Times New Roman"
                    .Size = 10
                End With

                With MyXl.Application.Selection.Interior
                    .ColorIndex = 33
                End With

                ' The title goes in column A; riga moves past it so the currency header comes
                ' below.
                MyXl.Application.Cells(riga, 1).Value = rsEL.Fields(0).Value
                riga = riga + 1

            End If

            ' A currency change inside the same project closes the open group with its Media row
            ' before a new header is opened for the next currency.
            If Not IsNt(ValutaAtt) And ValutaAtt <> rsEL.Fields(1).Value Then

                'metto già la media per la prima valuta di questa lista
                w1 = riga - kk1

                ' Same offset as in the project branch: the range runs from the row after kk1 down
                ' to the row above the Media line.
                Stringa = "=Average(R[-" & w1 & "]C:R[-1]C)"

                'primo giro metto la media

                riga = riga + 1


                MyXl.Application.Cells(riga, 2).Value = "Media"
                MyXl.Application.Cells(riga, 2).Font.Bold = True
                MyXl.Application.Cells(riga, 4).Value = Stringa
                MyXl.Application.Cells(riga, 4).Font.Bold = True
                MyXl.Application.Cells(riga, 5).Value = Stringa
                MyXl.Application.Cells(riga, 5).Font.Bold = True
                ' One blank row then separates this Media line from the next currency header.
                riga = riga + 2

                ' kk1 marks the header row: data rows start at kk1 + 1 and the next Media formula
                ' measures its range from here.
                kk1 = riga
                '--metto il titolo delle colonne di Spesa

                For kk = 2 To rsEL.Fields.Count - 1

                    MyXl.Application.Cells(riga, kk).Select()
                    MyXl.Application.Cells(riga, kk).Font.Bold = True
                    With MyXl.Application.Selection.Font
                        .Name = "Times New Roman"
                        .Size = 12
                    End With
                    With MyXl.Application.Selection.Interior
                        .ColorIndex = 33
                    End With
                Next
                ValutaAtt = rsEL.Fields(1).Value

                ' The currency description goes in column A of the header row; the period rows
                ' beneath leave column A empty.
                MyXl.Application.Cells(riga, 1).Value = rsEL.Fields(1).Value

                MyXl.Application.Cells(riga, 1).Font.Bold = True

                riga = riga + 1

            End If

            ' First currency of a block: the extra increment leaves a blank row under the project
            ' title (title on 4, header on 6 for the first record), and kk1 is set to the header
            ' row the averages count from.
            If IsNt(ValutaAtt) Then
                '--metto il titolo delle colonne di Spesa
                riga = riga + 1

                kk1 = riga
                For kk = 2 To rsEL.Fields.Count - 1

                    MyXl.Application.Cells(riga, kk).Select()
                    MyXl.Application.Cells(riga, kk).Font.Bold = True
                    With MyXl.Application.Selection.Font
                        .Name = "Times New Roman"
                        .Size = 12
                    End With
                    With MyXl.Application.Selection.Interior
                        .ColorIndex = 33
                    End With
                Next
                ValutaAtt = rsEL.Fields(1).Value

                MyXl.Application.Cells(riga, 1).Value = rsEL.Fields(1).Value

                MyXl.Application.Cells(riga, 1).Font.Bold = True

                riga = riga + 1

            End If

            '----scrive

            Colonna = 1
            ' Fields 2 to 5 land in columns B to E: start date, end date, applied rate and
            ' calculated rate, matching the row 1 captions and the column formats set earlier.
            For kk = 2 To rsEL.Fields.Count - 1
                Colonna = Colonna + 1
                MyXl.Application.Cells(riga, Colonna).Value = rsEL.Fields(kk).Value
            Next

            '----scrive
            rsEL.MoveNext()
        Loop

        If kk1 > 0 Then
        ' After the loop riga still points at the last data row, since no further record bumped
        ' it, so w1 equals the number of data rows: header at 6 and data on 7 to 9 give w1 = 3 and
        ' a Media row at 10 averaging rows 7 to 9.
        w1 = riga - kk1

        ' With an empty result the loop never runs and kk1 stays 0, so no Media row is written.
        Stringa = "=Average(R[-" & w1 & "]C:R[-1]C)"

        'primo giro metto la media
        riga = riga + 1

        DimensioneStrutture(indice) = riga

        If indice < 100 Then
            indice = indice + 1
        End If

        ' Column B carries the caption; only D and E, the applied and calculated rates, get the
        ' AVERAGE formula.
        MyXl.Application.Cells(riga, 2).Value = "Media"
        MyXl.Application.Cells(riga, 2).Font.Bold = True

        MyXl.Application.Cells(riga, 4).Value = Stringa
        MyXl.Application.Cells(riga, 4).Font.Bold = True

        MyXl.Application.Cells(riga, 5).Value = Stringa
        MyXl.Application.Cells(riga, 5).Font.Bold = True
        End If

        ' Normal path close; the handler closes the recordset only when it is still open.
        rsEL.Close() 'gennaio-10
Uscita_Elenco:
        Exit Sub

' Reached from any failure after the On Error GoTo: the message is shown, the recordset is closed
' if open, and Resume jumps to the single exit, which also clears the pending error.
Errore_Elenco:

        MsgBox(Err.Description)
        If rsEL.State <> ADODB.ObjectStateEnum.adStateClosed Then rsEL.Close()

        Resume Uscita_Elenco


    End Sub


End Module
