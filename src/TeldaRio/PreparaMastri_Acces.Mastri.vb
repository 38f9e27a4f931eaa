' Two button handlers that export accounting ledger data. Command24 builds a per-machine database
' view from the form's dates and copies its rows into an Excel workbook opened from the temp
' folder. When the view holds more than 55000 rows, it splits them into ranges of BudgetItem
' values, one copied sheet per range; it then adds nested Excel subtotals, drops the view and
' saves the workbook. Command27 puts an account range in order, passes it with the dates to
' CaricaFornitori, refreshes linked tables and opens an Access report. Both rely on shared
' variables such as sql, cn, MyXl and N_RigheRset.
Imports Microsoft.Office.Interop

Partial Friend Class PreparaMastri_Acces
    Inherits System.Windows.Forms.Form

    Private Sub Command24_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command24.Click

        ' Exits without a message when IsNt reports either the start or the end date box.
        If IsNt(DataInizio1.Text) Or IsNt(DataFine.Text) Then Exit Sub
        Carica_Date_Bilancio()

        ' Rebuilding each date with DateSerial keeps only its day, month and year, at midnight.
        DataComodo = DateSerial(Year(CDate(DataInizio0.Text)), Month(CDate(DataInizio0.Text)), DateAndTime.Day(CDate(DataInizio0.Text)))
        DateStart = DateSerial(Year(CDate(DataInizio1.Text)), Month(CDate(DataInizio1.Text)), DateAndTime.Day(CDate(DataInizio1.Text)))
        DateEnd = DateSerial(Year(CDate(DataFine.Text)), Month(CDate(DataFine.Text)), DateAndTime.Day(CDate(DataFine.Text)))

        ' The "Mastri" sheet is the base: it gets the title lines, and the split path later copies
        ' it for each range.
        GestisciExcel.GetExcel(NomeFolderTemp & "\Mastri2018.xlsx")
        MyXl.Application.Visible = True
        GestisciExcel.FocusSheet("Mastri")
        MyXl.Application.Cells.Select()
        xlSheet.Range("A1").Activate()
        MyXl.Application.Cells(1, 1).Font.Bold = True
        MyXl.Application.Cells(1, 1).Value = "Contabilità dal  " & DataInizio1.Text & " al " & DataFine.Text
        If Not IsNt(Id_Progetto) Then
            MyXl.Application.Cells(2, 2).Value = "Progetto  :" & _
                                                CaricaValore("Progetti", "Titolobreve", "id", Id_Progetto)
        End If

        ' Errors are ignored here so that a missing view from an earlier run does not stop the
        ' export. The NomePc suffix gives each machine its own view.
        On Error Resume Next
        sql = "Drop view EstraiMastri" & NomePc
        cn.Execute(sql)

        ' From here any error jumps to L1, which shows the message, saves the failing SQL and
        ' resumes at the next statement.
        On Error GoTo L1
        sql = "CREATE view EstraiMastri" & NomePc & " AS ("
        'Valuta attribuzione COnto e sottoconto
        sql = sql & F_StrMastriXls(DataComodo, DateStart, DateEnd)

        sql = sql & vbCrLf & " )"
        cn.Execute(sql)

        ' Range state: MastroIn is the first BudgetItem of the current sheet, MastroFin the last
        ' one included, and MastroInNext the item on the 55000th row, which starts the next sheet.
        MastroIn = ""
        MastroFin = ""
        MastroInNext = ""
        FoglioNr = 1

        ' The loop runs only above 55000 rows and leaves through GoTo INIZIO at the final range.
        ' Otherwise the whole view goes into one sheet below.
        Nr = ContaRigheExp()


        Do While Nr > 55000
            ' First range: the first row of the TOP 55000 gives MastroIn and the last row gives
            ' MastroInNext.
            If IsNt(MastroIn) Then
                sql = "select TOP (55000) BudgetItem from "
                sql = sql & vbCrLf & " EstraiMastri" & NomePc
                sql = sql & vbCrLf & " ORDER BY"
                sql = sql & vbCrLf & "   BudgetItem"

                rrcd3.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                If Not rrcd3.EOF Then
                    MastroIn = rrcd3!BudgetItem
                    rrcd3.MoveLast()
                    MastroInNext = rrcd3!BudgetItem
                End If
                rrcd3.Close()
                ' MastroFin becomes the last item strictly below MastroInNext, so every row of
                ' that item moves to the next sheet. For example, if rows 54990 to 55010 all carry
                ' item "B", then "B" starts sheet 2.
                sql = "select TOP (55000) BudgetItem from"
                sql = sql & vbCrLf & "  EstraiMastri" & NomePc
                sql = sql & vbCrLf & " where "
                sql = sql & vbCrLf & " BudgetItem" & " < '" & Replace(MastroInNext, "'", "''") & "'"
                sql = sql & vbCrLf & " ORDER BY"
                sql = sql & vbCrLf & "   BudgetItem"
                rrcd3.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                If Not rrcd3.EOF Then
                    rrcd3.MoveLast()
                    MastroFin = rrcd3!BudgetItem
                End If
                rrcd3.Close()

            Else
                ' Later ranges start after the previous MastroFin. When fewer than 55000 rows
                ' remain, MastroFin is set to MastroEnd, which marks the last range.
                sql = "select TOP (55000) BudgetItem from "
                sql = sql & vbCrLf & "  EstraiMastri" & NomePc
                sql = sql & vbCrLf & " where "
                sql = sql & vbCrLf & " BudgetItem" & " > '" & Replace(MastroFin, "'", "''") & "'"
                sql = sql & vbCrLf & " ORDER BY"
                sql = sql & vbCrLf & "  BudgetItem"

                rrcd3.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                If Not rrcd3.EOF Then
                    MastroIn = rrcd3!BudgetItem
                    rrcd3.MoveLast()
                    MastroInNext = rrcd3!BudgetItem
                    If rrcd3.RecordCount < 55000 Then
                        MastroFin = MastroEnd
                    End If
                End If
                rrcd3.Close()
                ' Only a non-final range is trimmed to the items below MastroInNext, as in the
                ' first range.
                If MastroFin <> MastroEnd Then
                    sql = "select  BudgetItem from "
                    sql = sql & vbCrLf & "  EstraiMastri" & NomePc
                    sql = sql & vbCrLf & " where "
                    sql = sql & vbCrLf & " BudgetItem" & " < '" & Replace(MastroInNext, "'", "''") & "'"
                    sql = sql & vbCrLf & " ORDER BY"
                    sql = sql & vbCrLf & "   BudgetItem"

                    rrcd3.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                    If Not rrcd3.EOF Then

                        rrcd3.MoveLast()
                        MastroFin = rrcd3!BudgetItem
                    Else
                    End If
                    rrcd3.Close()
                End If

            End If

            MyXl.Application.Sheets("Mastri").Select()
            ' Each copy goes after sheet 4+FoglioNr-1. With FoglioNr=1 it is inserted after sheet
            ' 4, becomes sheet 5 and is named "Mastri 1".
            MyXl.Application.Sheets("Mastri").Copy(After:=MyXl.Application.Sheets(4 + FoglioNr - 1))

            MyXl.Application.Sheets(5).Select()      'cosi va all inizio
            Stringa = "Mastri " & CStr(FoglioNr)
            MyXl.Application.Sheets(4 + FoglioNr).Name = Stringa
            GestisciExcel.FocusSheet(Stringa)

            sql = "select  * from "
            sql = sql & vbCrLf & "  EstraiMastri" & NomePc
            sql = sql & vbCrLf & " where "
            sql = sql & vbCrLf & " BudgetItem" & " between '" & Replace(MastroIn, "'", "''") & "'"
            ' If one BudgetItem fills all 55000 rows, nothing lies below MastroInNext and
            ' MastroFin keeps its earlier value (empty on the first pass). Raising it to MastroIn
            ' keeps the BETWEEN range valid.
            If MastroFin < MastroIn Then
                MastroFin = MastroIn
            End If
            sql = sql & vbCrLf & " AND '" & Replace(MastroFin, "'", "''") & "'"
            sql = sql & vbCrLf & " ORDER BY"
            sql = sql & vbCrLf & " Category"
            sql = sql & vbCrLf & ",  Number"
            sql = sql & vbCrLf & ",  BudgetItem"
            sql = sql & vbCrLf & ",  DataTransazione "
            sql = sql & vbCrLf & ",  NumeroTransazione"

            GestisciExcel.ExportRsetInXls("A5", sql)

            ' Data starts at row 5, so the range runs from row 4 to N_RigheRset+4; with 100 rows
            ' it is "A4:AA104".
            Stringa = "A4:AA" & (N_RigheRset + 4).ToString
            MyXl.Application.Visible = True
            MyXl.Application.Cells(2, 1).select()
            If Not IsNt(N_RigheRset) Then

                MyXl.Application.Range(Stringa).Select()
                ' Columns 13 to 17 are the ones summed at every subtotal level.
                Dim Cols(4) As Integer
                Cols(0) = 13
                Cols(1) = 14
                Cols(2) = 15
                Cols(3) = 16
                Cols(4) = 17
                '13 ChiaveBilancio
                '14 DESCR_BILANCIO
                '15 MastroNr
                '16 MastroDescr
                If MastroFin <> MastroIn Then
                    ' Replace:=False nests each level inside the previous one. The group-by levels
                    ' on columns 2 and 4 are added only when the range spans more than one
                    ' BudgetItem; the level on column 6 is always added.
                    MyXl.Application.Selection.Subtotal(GroupBy:=2, [Function]:=Excel.XlConsolidationFunction.xlSum, TotalList:=Cols, Replace:=False, PageBreaks:=False, SummaryBelowData:=True)
                    MyXl.Application.Selection.Subtotal(GroupBy:=4, [Function]:=Excel.XlConsolidationFunction.xlSum, TotalList:=Cols, Replace:=False, PageBreaks:=False, SummaryBelowData:=True)
                End If
                MyXl.Application.Selection.Subtotal(GroupBy:=6, [Function]:=Excel.XlConsolidationFunction.xlSum, TotalList:=Cols, Replace:=False, PageBreaks:=False, SummaryBelowData:=True)
            End If

            ' Moves to the next sheet number and the next range start. The exit comes after the
            ' range ending at MastroEnd has been written.
            FoglioNr = FoglioNr + 1
            MastroIn = MastroInNext
            If MastroEnd = MastroFin Then GoTo INIZIO
        Loop


        ' With 55000 rows or fewer, the whole view goes into the active "Mastri" sheet over
        ' columns A to AJ, with subtotals grouped by columns 1, 3 and 6.
        sql = "select * from EstraiMastri" & NomePc
        sql = sql & vbCrLf & " ORDER BY"
        sql = sql & vbCrLf & "  BudgetItem"
        sql = sql & vbCrLf & ",  DataTransazione "
        sql = sql & vbCrLf & ",  NumeroTransazione"

        GestisciExcel.ExportRsetInXls("A5", sql)

        Stringa = "A4:AJ" & (N_RigheRset + 4).ToString
        MyXl.Application.Visible = True
        MyXl.Application.Cells(2, 1).select()
        MyXl.Application.Range(Stringa).Select()
        If Not IsNt(N_RigheRset) Then


            Dim Cols(4) As Integer
            Cols(0) = 13
            Cols(1) = 14
            Cols(2) = 15
            Cols(3) = 16
            Cols(4) = 17
            '13 ChiaveBilancio
            '14 DESCR_BILANCIO
            '15 MastroNr
            '16 MastroDescr
            MyXl.Application.Selection.Subtotal(GroupBy:=1, [Function]:=Excel.XlConsolidationFunction.xlSum, TotalList:=Cols, Replace:=False, PageBreaks:=False, SummaryBelowData:=True)
            MyXl.Application.Selection.Subtotal(GroupBy:=3, [Function]:=Excel.XlConsolidationFunction.xlSum, TotalList:=Cols, Replace:=False, PageBreaks:=False, SummaryBelowData:=True)
            MyXl.Application.Selection.Subtotal(GroupBy:=6, [Function]:=Excel.XlConsolidationFunction.xlSum, TotalList:=Cols, Replace:=False, PageBreaks:=False, SummaryBelowData:=True)
        End If


' Both paths end here: Excel is hidden, the view is dropped and the workbook is saved.
INIZIO:
        MyXl.Application.Visible = False

        sql = "Drop view EstraiMastri" & NomePc
        cn.Execute(sql)
        'Vecchio file esportato con data della fine
        'invertita
        NomeFile = "Mastri_" & DateAndTime.Day(CDate(DataFine.Text)).ToString & Month(CDate(DataFine.Text)).ToString & Year(CDate(DataFine.Text)).ToString
        GestisciExcel.SalvaXls(NomeFile)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Exit Sub
' After SalvaInTxtComando records the SQL, Resume Next continues the export from the statement
' after the error.
L1:
        MsgBox(Err.Description)
        SalvaInTxtComando(sql)
        Resume Next

    End Sub

    Private Sub Command27_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command27.Click
        ' Errors are ignored for the whole handler, so a failed step does not stop the steps after
        ' it.
        Me.Cursor = System.Windows.Forms.Cursors.AppStarting

        On Error Resume Next

        Carica_Date_Bilancio()
        Dim DataComodo = DateSerial(Year(CDate(DataInizio0.Text)), Month(CDate(DataInizio0.Text)), DateAndTime.Day(CDate(DataInizio0.Text)))
        DateStart = DateSerial(Year(CDate(DataInizio1.Text)), Month(CDate(DataInizio1.Text)), DateAndTime.Day(CDate(DataInizio1.Text)))
        DateEnd = DateSerial(Year(CDate(DataFine.Text)), Month(CDate(DataFine.Text)), DateAndTime.Day(CDate(DataFine.Text)))

        ' The range is handled only when a start account exists. A missing end defaults to the
        ' start, and reversed bounds are swapped through Stringa, so 300 and 100 become 100 to
        ' 300.
        If Not IsNt(ContoInizio) Then

            If IsNt(ContoFine) Then
                ContoFine = ContoInizio
            End If
            Stringa = ContoInizio
            If ContoInizio > ContoFine Then
                ContoInizio = ContoFine
                ContoFine = Stringa
            End If
        End If
        ' The 0 and C_TipoAnagrafe arguments are passed as they stand, together with the three
        ' dates and the ordered range.
        CaricaFornitori(DataComodo, DateStart, DateEnd, 0, ContoInizio, ContoFine, C_TipoAnagrafe)

        ' Linked tables are refreshed before the Access report below is opened.
        CollegaTabelleLinked.RefreshLinks()
        Me.Cursor = System.Windows.Forms.Cursors.Default

        ' Apro Access
        Me.Cursor = System.Windows.Forms.Cursors.AppStarting
        ' Opens the report "Conti2018DebCredFull" in the database at Percorso_db, with mode
        ' argument 2.
        GestioneAccess.AccessReport(Percorso_db, "Conti2018DebCredFull", 2)
        Me.Cursor = System.Windows.Forms.Cursors.Default


    End Sub
End Class
