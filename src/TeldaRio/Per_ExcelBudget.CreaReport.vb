' Builds a budget report workbook in Excel from two database sources and saves it under a name
' made from the data folder and a report number. The method opens a workbook from the temp folder
' and sets the font of the whole sheet. It reads one settings row from DateStampaBudget into the
' header cells, then writes a caption row and a row of per-column values. Next it copies every row
' of a TmpReport/valute join into the grid from row 9 and draws borders around it. It shares
' module-level state with the rest of Per_ExcelBudget: the connection cnn, the recordsets rrcd0
' and rrcd30, the Excel objects MyXl and xlSheet, and the counters N, z and numero.
Imports Microsoft.Office.Interop
Imports ADODB
Partial Module Per_ExcelBudget

    ''' <summary>
    ''' Order matters here: Azzera runs first, GetExcel comes before any cell work, FocusSheet comes
    ''' before any write, rrcd0 is read before the caption loop, and both the saved name and the
    ''' save come last.
    ''' </summary>
    Public Sub Crea_Excel_BudgetReport()
        Dim app As String
        Dim path As String
        Dim nomefilechiudere As String

        ' Azzera is called before any recordset is configured or opened.
        Azzera()

        ' A client-side keyset cursor makes RecordCount hold the real row count. The copy loop
        ' depends on that count, and with a server cursor ADO can report -1, which would skip the
        ' whole data block.
        With rrcd30
            .ActiveConnection = cnn
            .CursorType = CursorTypeEnum.adOpenKeyset
            .LockType = LockTypeEnum.adLockPessimistic
            .CursorLocation = CursorLocationEnum.adUseClient
        End With
        ' app starts empty and is handed to NomeDirectoryDati; its value later becomes the folder
        ' prefix of the saved file name.
        app = ""

        '*********************************************************
        NomeFileSorgenti.NomeDirectoryDati(app)
        '****************************************************************

        path = VariabiliComuni.NomeFolderTemp & "\" & "ReportBudget.xlsx"
        ' GetExcel receives the temp-folder path, while the name the report is saved under is
        ' built separately at the end from app and numero.
        GetExcel(path)
        ' Excel stays visible while the sheet is filled and is hidden again just before saving.
        MyXl.Application.Visible = True


        ' Every write below goes through MyXl.Application.Cells, which addresses the active sheet,
        ' so the sheet has to be focused before the first write.
        FocusSheet(ApriSql.Stringa)
        ' Selecting every cell makes the font settings below apply to the whole sheet; activating
        ' A1 moves the active cell without dropping that selection.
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

        ' The second pass repeats the first and adds Size 8, so the whole sheet ends up in 8-point
        ' Times New Roman.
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

        ' N is module state that is reused as the column counter in both loops, so it is reset
        ' here.
        N = 0
        ' Until the later On Error Resume Next, any error jumps to Variab, which resumes at Chiudi
        ' so the save still runs. Such errors include a failing query, or MoveFirst on an empty
        ' DateStampaBudget table.
        On Error GoTo Variab
        ' The query returns 54 columns in a fixed order, indices 0 to 53. The caption Select Case
        ' is keyed by these positions, so adding, removing or reordering a column shifts every
        ' caption and row-7 value after it. The ORDER BY on ContoReport then IDValuta sets the
        ' order of the data rows.
        With rrcd30
            .ActiveConnection = cnn
            .CursorType = CursorTypeEnum.adOpenKeyset
            .LockType = LockTypeEnum.adLockPessimistic
            .CursorLocation = CursorLocationEnum.adUseClient
            '************************************************************************************
            .Open("SELECT ContoReport, " &
" NomeConto, " &
" valute.Descrizione, " &
" PContribution,  " &
" BudgetProposal , " &
" BudgetApproved, " &
" Revision1,BudgetRevised1,  " &
" Revision2, BudgetRevised2, " &
" Revision3, BudgetRevised3, " &
" Revision4, BudgetRevised4" &
", Revision5, BudgetRevised5," &
"XRate, Budget_1_1, Expenses_1_1, euroexpenses_1_1, Budget_2_1, Expenses_2_1, euroexpenses_2_1, " &
" Budget_1_2, Expenses_1_2, euroexpenses_1_2, Budget_2_2, Expenses_2_2, euroexpenses_2_2, " &
"Budget_1_3, Expenses_1_3, euroexpenses_1_3, " &
" Budget_2_3, Expenses_2_3, euroexpenses_2_3, Budget_1_4, Expenses_1_4, euroexpenses_1_4," &
" Budget_2_4, Expenses_2_4, euroexpenses_2_4, Budget_1_5, Expenses_1_5, euroexpenses_1_5, " &
"Budget_2_5 , Expenses_2_5, euroexpenses_2_5, Budget_1_6, Expenses_1_6, euroexpenses_1_6, " &
" Budget_2_6, Expenses_2_6, euroexpenses_2_6, " &
" O_Contribution   " &
"FROM TmpReport INNER JOIN valute ON TmpReport.IDValuta = valute.Id ORDER BY TmpReport.ContoReport," &
" TmpReport.IDValuta;")
        End With


        ' Only the first row of DateStampaBudget is used; its fields feed the header block, row 7,
        ' and numero for the saved name.
        TblInput = "DateStampaBudget"
        rrcd0.Open(TblInput, cnn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        rrcd0.MoveFirst()
        ' DateStampaBudget !(Number)
        numero = rrcd0.Fields("Number").Value

        ' Each field is written only when IsNt returns False for it, so a skipped value leaves
        ' that template cell as it was. The targets are Location B1, Kind B2, Revision D2, Sedici
        ' B4, Diciassette D4, Number F4, IdDateStart B5, IdDateEnd D5 and Rate F5.
        If IsNt(rrcd0.Fields("Location").Value) = False Then MyXl.Application.Cells(1, 2).Value = rrcd0.Fields("Location").Value
        If IsNt(rrcd0.Fields("Kind").Value) = False Then MyXl.Application.Cells(2, 2).Value = rrcd0.Fields("Kind").Value
        If IsNt(rrcd0.Fields("Number").Value) = False Then MyXl.Application.Cells(4, 6).Value = rrcd0.Fields("Number").Value
        If IsNt(rrcd0.Fields("Sedici").Value) = False Then MyXl.Application.Cells(4, 2).Value = rrcd0.Fields("Sedici").Value

        If IsNt(rrcd0.Fields("Diciassette").Value) = False Then MyXl.Application.Cells(4, 4).Value = rrcd0.Fields("Diciassette").Value
        If IsNt(rrcd0.Fields("IdDateStart").Value) = False Then MyXl.Application.Cells(5, 2).Value = rrcd0.Fields("IdDateStart").Value
        If IsNt(rrcd0.Fields("IdDateEnd").Value) = False Then MyXl.Application.Cells(5, 4).Value = rrcd0.Fields("IdDateEnd").Value
        If IsNt(rrcd0.Fields("Revision").Value) = False Then MyXl.Application.Cells(2, 4).Value = rrcd0.Fields("Revision").Value
        If IsNt(rrcd0.Fields("Rate").Value) = False Then MyXl.Application.Cells(5, 6).Value = rrcd0.Fields("Rate").Value

        ' Field index N maps to sheet column N+1, so index 2 (valute.Descrizione) goes to column
        ' C. Captions go in row 6 and values from rrcd0 in row 7, and only indices 0 to 53 have a
        ' case.
        For N = 0 To rrcd30.Fields.Count - 1
            Select Case N


                Case 0
                    MyXl.Application.Cells(6, N + 1).Value = "ContoReport"
                Case 1

                    MyXl.Application.Cells(6, N + 1).Value = "Descrizione"
                Case 2

                    MyXl.Application.Cells(6, N + 1).Value = " Valuta report"

                    ' The currency column gets its row-7 value from the Currency field of rrcd0,
                    ' not from the query.
                    If IsNt(rrcd0.Fields("Currency").Value) = False Then MyXl.Application.Cells(7, N + 1).Value = rrcd0.Fields("Currency").Value
                Case 3

                    MyXl.Application.Cells(6, N + 1).Value = " PContribution"
                    If IsNt(rrcd0.Fields("PContribution").Value) = False Then MyXl.Application.Cells(7, N + 1).Value = rrcd0.Fields("PContribution").Value
                Case 4

                    MyXl.Application.Cells(6, N + 1).Value = " Budget Proposal"
                Case 5
                    MyXl.Application.Cells(6, N + 1).Value = " Last Budget Approved "

                    ' The Last Budget Approved column, F, takes its row-7 value from the field
                    ' named zero.
                    If IsNt(rrcd0.Fields("zero").Value) = False Then MyXl.Application.Cells(7, N + 1).Value = rrcd0.Fields("zero").Value
                Case 6

                    MyXl.Application.Cells(6, N + 1).Value = " Revision 1"
                    If IsNt(rrcd0.Fields("Undici").Value) = False Then MyXl.Application.Cells(7, N + 1).Value = rrcd0.Fields("Undici").Value
                Case 7

                    MyXl.Application.Cells(6, N + 1).Value = " Budget Revised 1"
                    If IsNt(rrcd0.Fields("Undici").Value) = False Then MyXl.Application.Cells(7, N + 1).Value = rrcd0.Fields("Undici").Value
                Case 8

                    MyXl.Application.Cells(6, N + 1).Value = " Revision 2"
                    If IsNt(rrcd0.Fields("dodici").Value) = False Then MyXl.Application.Cells(7, N + 1).Value = rrcd0.Fields("dodici").Value

                Case 9
                    '*******************
                    MyXl.Application.Cells(6, N + 1).Value = " Budget Revised 2"
                    If IsNt(rrcd0.Fields("dodici").Value) = False Then MyXl.Application.Cells(7, N + 1).Value = rrcd0.Fields("dodici").Value

                    '********************
                Case 10
                    MyXl.Application.Cells(6, N + 1).Value = " Revision 3"
                    If IsNt(rrcd0.Fields("tredici").Value) = False Then MyXl.Application.Cells(7, N + 1).Value = rrcd0.Fields("tredici").Value

                Case 11
                    '*************
                    MyXl.Application.Cells(6, N + 1).Value = " Budget Revised 3"
                    If IsNt(rrcd0.Fields("tredici").Value) = False Then MyXl.Application.Cells(7, N + 1).Value = rrcd0.Fields("tredici").Value
                    ' ************************
                Case 12

                    MyXl.Application.Cells(6, N + 1).Value = " Revision 4"
                    If IsNt(rrcd0.Fields("quattordici").Value) = False Then MyXl.Application.Cells(7, N + 1).Value = rrcd0.Fields("quattordici").Value
                Case 13

                    MyXl.Application.Cells(6, N + 1).Value = " Budget Revised 4"
                    If IsNt(rrcd0.Fields("quattordici").Value) = False Then MyXl.Application.Cells(7, N + 1).Value = rrcd0.Fields("quattordici").Value

                Case 14

                    MyXl.Application.Cells(6, N + 1).Value = " Revision 5"
                    If IsNt(rrcd0.Fields("quindici").Value) = False Then MyXl.Application.Cells(7, N + 1).Value = rrcd0.Fields("quindici").Value
                Case 15
                    MyXl.Application.Cells(6, N + 1).Value = " Budget Revised 5"
                    If IsNt(rrcd0.Fields("quindici").Value) = False Then MyXl.Application.Cells(7, N + 1).Value = rrcd0.Fields("quindici").Value
                ' XRate, column Q, gets a caption but no row-7 value.
                Case 16
                    MyXl.Application.Cells(6, N + 1).Value = " XRate"
                Case 17

                    MyXl.Application.Cells(6, N + 1).Value = " Budget 1"
                    ' Each Budget, Expenses and euroexpenses triple shares one rrcd0 field, from
                    ' Uno to Dieci in order. Uno fills columns R, S and T (indices 17 to 19), Due
                    ' fills U to W, and so on up to Dieci at indices 44 to 46.
                    If IsNt(rrcd0.Fields("Uno").Value) = False Then MyXl.Application.Cells(7, N + 1).Value = rrcd0.Fields("Uno").Value
                Case 18

                    MyXl.Application.Cells(6, N + 1).Value = " Expenses 1"
                    If IsNt(rrcd0.Fields("Uno").Value) = False Then MyXl.Application.Cells(7, N + 1).Value = rrcd0.Fields("Uno").Value

                Case 19
                    MyXl.Application.Cells(6, N + 1).Value = " euroexpenses 1"
                    If IsNt(rrcd0.Fields("Uno").Value) = False Then MyXl.Application.Cells(7, N + 1).Value = rrcd0.Fields("Uno").Value

                ' Captions number the triples 1 to 12 in query order rather than by the suffixes
                ' in the column names. So Budget_2_1 is captioned Budget 2 and Budget_1_2 is
                ' captioned Budget 3.
                Case 20
                    ' voce 2
                    MyXl.Application.Cells(6, N + 1).Value = " Budget 2"

                    If IsNt(rrcd0.Fields("Due").Value) = False Then MyXl.Application.Cells(7, N + 1).Value = rrcd0.Fields("Due").Value

                Case 21
                    MyXl.Application.Cells(6, N + 1).Value = " Expenses 2"
                    If IsNt(rrcd0.Fields("Due").Value) = False Then MyXl.Application.Cells(7, N + 1).Value = rrcd0.Fields("Due").Value

                Case 22
                    MyXl.Application.Cells(6, N + 1).Value = " euroexpenses 2"
                    If IsNt(rrcd0.Fields("Due").Value) = False Then MyXl.Application.Cells(7, N + 1).Value = rrcd0.Fields("Due").Value

                Case 23
                    MyXl.Application.Cells(6, N + 1).Value = " Budget 3"

                    If IsNt(rrcd0.Fields("Tre").Value) = False Then MyXl.Application.Cells(7, N + 1).Value = rrcd0.Fields("Tre").Value

                Case 24
                    MyXl.Application.Cells(6, N + 1).Value = " Expenses 3"
                    If IsNt(rrcd0.Fields("Tre").Value) = False Then MyXl.Application.Cells(7, N + 1).Value = rrcd0.Fields("Tre").Value
                Case 25
                    MyXl.Application.Cells(6, N + 1).Value = " euroexpenses 3"
                    If IsNt(rrcd0.Fields("Tre").Value) = False Then MyXl.Application.Cells(7, N + 1).Value = rrcd0.Fields("Tre").Value
                Case 26
                    MyXl.Application.Cells(6, N + 1).Value = " Budget 4"
                    If IsNt(rrcd0.Fields("Quattro").Value) = False Then MyXl.Application.Cells(7, N + 1).Value = rrcd0.Fields("Quattro").Value

                Case 27
                    MyXl.Application.Cells(6, N + 1).Value = " Expenses 4"
                    If IsNt(rrcd0.Fields("Quattro").Value) = False Then MyXl.Application.Cells(7, N + 1).Value = rrcd0.Fields("Quattro").Value
                Case 28
                    MyXl.Application.Cells(6, N + 1).Value = " euroexpenses 4"
                    If IsNt(rrcd0.Fields("Quattro").Value) = False Then MyXl.Application.Cells(7, N + 1).Value = rrcd0.Fields("Quattro").Value
                Case 29
                    MyXl.Application.Cells(6, N + 1).Value = " Budget 5"

                    If IsNt(rrcd0.Fields("Cinque").Value) = False Then MyXl.Application.Cells(7, N + 1).Value = rrcd0.Fields("Cinque").Value

                Case 30
                    MyXl.Application.Cells(6, N + 1).Value = " Expenses 5"
                    If IsNt(rrcd0.Fields("Cinque").Value) = False Then MyXl.Application.Cells(7, N + 1).Value = rrcd0.Fields("Cinque").Value
                Case 31
                    MyXl.Application.Cells(6, N + 1).Value = " euroexpenses 5"
                    If IsNt(rrcd0.Fields("Cinque").Value) = False Then MyXl.Application.Cells(7, N + 1).Value = rrcd0.Fields("Cinque").Value
                Case 32
                    MyXl.Application.Cells(6, N + 1).Value = " Budget 6"

                    If IsNt(rrcd0.Fields("Sei").Value) = False Then MyXl.Application.Cells(7, N + 1).Value = rrcd0.Fields("Sei").Value

                Case 33
                    MyXl.Application.Cells(6, N + 1).Value = " Expenses 6"
                    If IsNt(rrcd0.Fields("Sei").Value) = False Then MyXl.Application.Cells(7, N + 1).Value = rrcd0.Fields("Sei").Value
                Case 34
                    MyXl.Application.Cells(6, N + 1).Value = " euroexpenses 6 "

                    If IsNt(rrcd0.Fields("Sei").Value) = False Then MyXl.Application.Cells(7, N + 1).Value = rrcd0.Fields("Sei").Value

                Case 35
                    MyXl.Application.Cells(6, N + 1).Value = " Budget 7"

                    If IsNt(rrcd0.Fields("Sette").Value) = False Then MyXl.Application.Cells(7, N + 1).Value = rrcd0.Fields("Sette").Value

                Case 36
                    MyXl.Application.Cells(6, N + 1).Value = " Expenses 7"
                    If IsNt(rrcd0.Fields("Sette").Value) = False Then MyXl.Application.Cells(7, N + 1).Value = rrcd0.Fields("Sette").Value
                Case 37
                    MyXl.Application.Cells(6, N + 1).Value = " euroexpenses 7"

                    If IsNt(rrcd0.Fields("Sette").Value) = False Then MyXl.Application.Cells(7, N + 1).Value = rrcd0.Fields("Sette").Value

                Case 38
                    MyXl.Application.Cells(6, N + 1).Value = " Budget 8"
                    If IsNt(rrcd0.Fields("Otto").Value) = False Then MyXl.Application.Cells(7, N + 1).Value = rrcd0.Fields("Otto").Value

                Case 39
                    MyXl.Application.Cells(6, N + 1).Value = " Expenses 8"

                    If IsNt(rrcd0.Fields("Otto").Value) = False Then MyXl.Application.Cells(7, N + 1).Value = rrcd0.Fields("Otto").Value
                Case 40
                    MyXl.Application.Cells(6, N + 1).Value = " euroexpenses 8"

                    If IsNt(rrcd0.Fields("Otto").Value) = False Then MyXl.Application.Cells(7, N + 1).Value = rrcd0.Fields("Otto").Value
                Case 41
                    'voce 9
                    MyXl.Application.Cells(6, N + 1).Value = " Budget 9"

                    If IsNt(rrcd0.Fields("Nove").Value) = False Then MyXl.Application.Cells(7, N + 1).Value = rrcd0.Fields("Nove").Value

                Case 42
                    MyXl.Application.Cells(6, N + 1).Value = " Expenses 9"
                    If IsNt(rrcd0.Fields("Nove").Value) = False Then MyXl.Application.Cells(7, N + 1).Value = rrcd0.Fields("Nove").Value
                Case 43
                    MyXl.Application.Cells(6, N + 1).Value = " euroexpenses 9"

                    If IsNt(rrcd0.Fields("Nove").Value) = False Then MyXl.Application.Cells(7, N + 1).Value = rrcd0.Fields("Nove").Value

                Case 44
                    MyXl.Application.Cells(6, N + 1).Value = " Budget 10"

                    If IsNt(rrcd0.Fields("Dieci").Value) = False Then MyXl.Application.Cells(7, N + 1).Value = rrcd0.Fields("Dieci").Value

                Case 45
                    MyXl.Application.Cells(6, N + 1).Value = " Expenses 10"

                    If IsNt(rrcd0.Fields("Dieci").Value) = False Then MyXl.Application.Cells(7, N + 1).Value = rrcd0.Fields("Dieci").Value
                Case 46
                    MyXl.Application.Cells(6, N + 1).Value = " euroexpenses 10"

                    If IsNt(rrcd0.Fields("Dieci").Value) = False Then MyXl.Application.Cells(7, N + 1).Value = rrcd0.Fields("Dieci").Value

                ' Indices 47 to 53, from Budget 11 through Contributo ONG, get a caption only;
                ' their row-7 cells keep whatever the workbook already holds.
                Case 47
                    MyXl.Application.Cells(6, N + 1).Value = " Budget 11"

                Case 48
                    MyXl.Application.Cells(6, N + 1).Value = " Expenses 11"
                Case 49
                    MyXl.Application.Cells(6, N + 1).Value = " euroexpenses 11"
                Case 50
                    MyXl.Application.Cells(6, N + 1).Value = " Budget 12"

                Case 51
                    MyXl.Application.Cells(6, N + 1).Value = " Expenses 12"
                Case 52
                    MyXl.Application.Cells(6, N + 1).Value = " euroexpenses 12 "
                Case 53
                    ' Index 53 is O_Contribution, the last column of the query.
                    MyXl.Application.Cells(6, N + 1).Value = " Contributo ONG "
            End Select

        Next
        ' Se non effettuo movefirst leggo il primo record

        On Error Resume Next

        ' Data rows, borders and the rrcd30 Close all happen only when the join returned at least
        ' one row.
        If rrcd30.RecordCount > 0 Then
            With rrcd30

                ' Passi is the share of the total that one row stands for, so 4 rows give 0.25;
                ' Passo_attuale starts at 0.
                Passi = 1 / .RecordCount
                Passo_attuale = 0
                ' z starts at 8 and is incremented before each row is written. The first data row
                ' therefore lands in row 9 and row 8 stays empty; with 4 rows the last written row
                ' is 12.
                z = 8
                For i = 1 To .RecordCount
                    z = z + 1
                    For N = 0 To rrcd30.Fields.Count - 1
                        ' Values are copied by position, so the data columns line up with the
                        ' captions only while the query order and the Select Case agree.
                        MyXl.Application.Cells(z, N + 1).Value = rrcd30.Fields(N).Value
                    Next
                    ' The loop count is fixed by RecordCount rather than by EOF, so each pass must
                    ' advance exactly one record.
                    .MoveNext()
                Next
            End With
            ' Once the inner For ends, N equals Fields.Count, which is 54 for this query. Closing
            ' the recordset leaves N unchanged for the range below.
            rrcd30.Close()

            ' The range runs from A7 to the column that Lettera gives for N, at row z; with 4 rows
            ' it is "A7:" & Lettera(54) & "12". It covers row 7, the empty row 8 and the data, but
            ' not the caption row 6.
            xlSheet.Range("A7:" & ModuliUniversali.Lettera(N) + CStr(z)).Select()
            ' Diagonal lines are cleared first, then the outline and the inner vertical lines are
            ' set to thin continuous lines in automatic colour.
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

        End If
' Chiudi is reached both after normal completion and from Variab. After normal completion On Error
' Resume Next is still in force for the steps below.
Chiudi:
        ' The Mid statement overwrites the first character of app in place with C and keeps its
        ' length, so a value starting with "D:\" becomes one starting with "C:\".
        Mid(app, 1, 1) = "C"
        ' Excel is hidden again before the workbook is saved.
        MyXl.Application.Visible = False

        ' The saved name is the folder prefix, then the report number read from DateStampaBudget,
        ' then a fixed suffix. For example, app "C:\Dati\" and numero 7 give
        ' "C:\Dati\7ReportBudget.xlsx"; that result then goes through Controlla_stringa.
        nomefilechiudere = app & numero & "ReportBudget.xlsx"
        nomefilechiudere = Controlla_stringa(nomefilechiudere)

        SalvaXls(nomefilechiudere)
        ' Close_rrcd runs only after the workbook has been saved.
        Close_rrcd()
        Exit Sub

' Variab only resumes at Chiudi; Resume clears the pending error, so the file name is built and
' the save is attempted even after a failure.
Variab:
        Resume Chiudi
    End Sub
End Module
