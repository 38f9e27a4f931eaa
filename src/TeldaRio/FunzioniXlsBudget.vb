' Builds Excel reports from accounting journal and budget data by composing SQL text and writing
' query results into the open workbook through ExportRsetInXls. Most queries read the ledger table
' named in NomeContabilità. The journal and financial-balance exports follow a staging sequence. A
' first query lists the account-and-currency pairs to show, and CreaExpJournal or CreaExpStdFin
' rebuilds work tables whose names end in NomePc. One row of account ids and one of currency ids
' are stored in the CP and Curr tables, and ExpJournal2 or CaricaSalFinJournal reads them back to
' fill one numeric column per pair. The budget exports read the EstraiBudget work table or
' recreate a VistaContiEBudget view and add Excel subtotals. All routines share program-wide state
' (cn, rrcd1, rrcd2, MyXl, xlSheet, xlBook, the counter i and the string sql), so one export must
' finish before another starts.
Imports ADODB
Imports Excel = Microsoft.Office.Interop.Excel

Module FunzioniXlsBudget
    Dim idTransf As Double, idTransf1 As Double, C_Stato As Integer, N As Integer
    Dim rc As Recordset = New Recordset
    ''' <summary>
    ''' Rig, Col and Ssql are module state that outlives each call: Exp_Budget sets Rig and Col, and
    ''' CreaVistaContiEBudget builds its view text in Ssql and walks header columns with Col.
    ''' Exp_StdJournal declares a local Col of its own, which hides this field inside that
    ''' procedure.
    ''' </summary>
    Dim Rig As Double, Col As Integer, Ssql As String
    Dim NonEsiste As Boolean
    Dim X As Integer, ff As Integer
    Dim RigaInizio As Integer, RigaFine As Integer

    'Esporta Std Fin out
    Public NCol As Integer
    '****************************************************************************************
    Private Sub Intesta(ByRef DCInterim As Integer,
                             ByRef DataAvvio As Date,
                             ByRef DataClose As Date,
                                  ByRef DataInizio As Date,
                                  ByRef DataFine As Date,
                                  ByRef C_periodo As Short,
                                  ByRef N_revisione As Integer,
                                  ByRef DcValuta As String,
                                  ByRef DateArray() As Date)

        ' From here on any failing statement is skipped and the next one runs, so a failed lookup
        ' or formatting call leaves that cell or property as it was instead of stopping the
        ' export; no message is shown.
        On Error Resume Next

        ' Selecting every cell makes the Font blocks below act on the whole active sheet;
        ' activating A1 keeps the top-left cell as the active cell of that selection.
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
        ' Only this block sets the size, 8 points; its other properties repeat those of the block
        ' above, so the sheet ends up in plain 8-point Times New Roman.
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
        Dim c As Integer
        c = 1
        Dim R As Double
        R = 1
        ' Row 1 gets the short title of the project whose id is in the global Id_Progetto, looked
        ' up in the progetti table; rows 2 and 3 follow in column A.
        MyXl.Application.Cells(R, c).Value = CaricaValore("progetti", "Titolobreve", "id", Id_Progetto)
        c = 1
        R = 2
        ' CStr formats the four dates with the current culture's date format, so the header text
        ' depends on the machine's regional settings.
        MyXl.Application.Cells(R, c).Value = "Budget from  " & CStr(DataAvvio) & " to " & CStr(DataClose) & " Report from  " &
                                             CStr(DataInizio) & " to " & CStr(DataFine)
        c = 1
        R = 3
        ' Row 3 names the currency exactly as the caller passes it in DcValuta; no lookup is made.
        MyXl.Application.Cells(R, c).Value = "Currency " & DcValuta

    End Sub
    '**********************************************************************************************
    Private Sub FormattaRiga(ByRef r As Double, ByRef Colonne As Integer)

        ' Errors jump to L0, which shows the message and resumes at the statement after the
        ' failing one, so one failed border setting does not skip the others.
        On Error GoTo L0
        ' The border blocks below act on whatever is selected once FocusSheet has run; r chooses
        ' no range, so the caller must select the row's cells before calling.
        FocusSheet("BudgetAndExpenditures")
        If F_Pari(r) = True Then

        End If
        ' Both diagonals are cleared first, so only the grid set by the blocks below remains on
        ' the selection.
        With MyXl.Application.Selection.Borders(Excel.XlBordersIndex.xlDiagonalDown)
            .LineStyle = Excel.Constants.xlNone
        End With
        With MyXl.Application.Selection.Borders(Excel.XlBordersIndex.xlDiagonalUp)
            .LineStyle = Excel.Constants.xlNone
        End With
        ' The four outer edges and the inside vertical and horizontal lines all get the same thin
        ' continuous line, which draws a full grid around and between the selected cells.
        With MyXl.Application.Selection.Borders(Excel.XlBordersIndex.xlEdgeLeft)
            .LineStyle = Excel.XlLineStyle.xlContinuous
            .ColorIndex = 0
            .Weight = Excel.XlBorderWeight.xlThin
        End With
        With MyXl.Application.Selection.Borders(Excel.XlBordersIndex.xlEdgeTop)
            .LineStyle = Excel.XlLineStyle.xlContinuous
            .ColorIndex = 0
            .Weight = Excel.XlBorderWeight.xlThin
        End With
        With MyXl.Application.Selection.Borders(Excel.XlBordersIndex.xlEdgeBottom)
            .LineStyle = Excel.XlLineStyle.xlContinuous
            .ColorIndex = 0
            .Weight = Excel.XlBorderWeight.xlThin
        End With
        With MyXl.Application.Selection.Borders(Excel.XlBordersIndex.xlEdgeRight)
            .LineStyle = Excel.XlLineStyle.xlContinuous
            .ColorIndex = 0
            .Weight = Excel.XlBorderWeight.xlThin
        End With
        With MyXl.Application.Selection.Borders(Excel.XlBordersIndex.xlInsideVertical)
            .LineStyle = Excel.XlLineStyle.xlContinuous
            .ColorIndex = 0
            .Weight = Excel.XlBorderWeight.xlThin
        End With
        With MyXl.Application.Selection.Borders(Excel.XlBordersIndex.xlInsideHorizontal)
            .LineStyle = Excel.XlLineStyle.xlContinuous
            .ColorIndex = 0
            .Weight = Excel.XlBorderWeight.xlThin
        End With
        Exit Sub
' The error text is shown and execution resumes with the next border block.
L0:
        MsgBox(Err.Description)
        Resume Next
    End Sub

    '*********************************************************************************************************************
    Sub Exp_StdPD(ByRef DCInterim As Integer,
                              ByRef DataAvvio As Date,
                              ByRef DataClose As Date,
                              ByRef DataInizio As Date,
                              ByRef DataFine As Date,
                              ByRef C_periodo As Short,
                              ByRef N_revisione As Integer,
                              ByRef DcValuta As String,
                              ByRef Nome_tabella As String,
                              ByRef Option5 As Boolean,
                              ByRef DateArray() As Date)

        ' Excel is shown while the sheet is written and hidden again at the end; FocusSheet makes
        ' Journal the sheet that Intesta and the export write to.
        MyXl.Application.Visible = True
        FocusSheet("Journal")
        MyXl.Application.Visible = True
        ' Intesta formats the sheet and fills rows 1 to 3; the query result is placed from A5,
        ' leaving row 4 between them.
        Intesta(DCInterim, DataAvvio, DataClose, DataInizio, DataFine, C_periodo, N_revisione, DcValuta, DateArray)
        ' The query text is built in the global TblInput. DataRep picks report date or transaction
        ' date for the first field, the date filter and the first sort key, so all three use the
        ' same date column.
        TblInput = "Select "
        If DataRep Then
            TblInput += " " & NomeContabilità & ".DataReport as [Report Date]"
            TblInput += ", " & NomeContabilità & ".dataFattura as [Doc. Date]"
        Else
            TblInput += " " & NomeContabilità & ".datatransazione as [Rec. Date]"
            TblInput += ", " & NomeContabilità & ".dataFattura as [Doc. Date]"
        End If
        ' Rec.Nr. joins the transaction number, cast to an 8-character fixed-width string padded
        ' with trailing spaces, a space and the branch city: number 123 gives '123', six spaces,
        ' then the city.
        TblInput += ", Cast(" & NomeContabilità & ".NumeroTransazione AS Char(8)) +' ' + elencosedi.Città as [Rec.Nr.]"
        TblInput += ", conti.ContoReport ,conti.Nomeconto "
        TblInput += ", contatti.nomesocietà as [Name]"
        ' LCase makes the table-name test case-insensitive. For partitadoppiaextra the project
        ' title and a second account code come from the origin row. For any other table, a
        ' one-space placeholder comes before the title, so both shapes have two fields before
        ' Description.
        If LCase(NomeContabilità) = "partitadoppiaextra" Then
            TblInput += vbCrLf & ", progetti.Titolobreve "
            TblInput += vbCrLf & ", CO.Contoreport"
        Else
            TblInput += vbCrLf & ", ' '"
            TblInput += vbCrLf & ", progetti.Titolobreve "
        End If
        TblInput += ", " & NomeContabilità & ".Description"
        TblInput += ", " & NomeContabilità & ".Ref_nr"
        TblInput += ", valute.Descrizione as currency"
        TblInput += ", " & NomeContabilità & ".ImportoDepositi As Debit"
        TblInput += ", " & NomeContabilità & ".ImportoPrelievi as Credit"
        TblInput += ", " & NomeContabilità & ".DareRendiconto as [Debit Conv.]"
        TblInput += ", " & NomeContabilità & ".AvereRendiconto as [Credit Conv.]"
        TblInput += ", " & NomeContabilità & ".TassoCambio as Rate"
        TblInput += " FROM " & NomeContabilità & ""
        ' Left joins keep ledger rows whose account, currency, contact or branch has no match,
        ' with NULL in those fields; the project joins below are inner, so a row with no matching
        ' project is dropped.
        TblInput += " left join conti on " & NomeContabilità & ".idconto = conti.idconto"
        TblInput += " left join valute on " & NomeContabilità & ".idValuta = valute.id"
        TblInput += " left join contatti on " & NomeContabilità & ".idcontatto = contatti.idcontatto"
        TblInput += " left join elencosedi on " & NomeContabilità & ".idsede = elencosedi.idsede"
        If LCase(NomeContabilità) = "partitadoppiaextra" Then
            ' Each extra row is linked through idorigine to its partitadoppia row PE, whose
            ' project and account are used; an extra row with no such origin row, or whose origin
            ' has no matching project or account, is left out.
            TblInput += " INNER JOIN partitadoppia AS PE ON PE.IDTransazione = " & NomeContabilità & ".idorigine "
            TblInput += " INNER JOIN progetti ON PE.IdProgetto = progetti.ID"
            TblInput += " INNER JOIN conti CO on PE.idconto = CO.idconto"
        Else
            TblInput += " INNER JOIN progetti ON " & NomeContabilità & ".IdProgetto = progetti.ID"
        End If
        ' The date filter uses BETWEEN, so rows dated on DataInizio or on DataFine are both
        ' included.
        TblInput += " WHERE"
        TblInput += " (" & NomeContabilità & "."
        If DataRep = True Then
            TblInput += "DataReport"
        Else
            TblInput += "datatransazione"
        End If
        TblInput += ""
        TblInput += " Between"
        TblInput += StringaData(DataInizio)
        TblInput += " And"
        TblInput += StringaData(DataFine)
        TblInput += " )"
        TblInput += " And"
        TblInput += " ("
        ' The project test uses the global Id_Progetto, the same id whose title Intesta writes in
        ' row 1.
        TblInput += " " & NomeContabilità & ".IdProgetto =" & Id_Progetto
        ' Stringa_Unione is spliced inside the same parentheses as the project test, so it must
        ' begin with its own connective to form valid SQL.
        If S_Unione Then
            TblInput += Stringa_Unione
        End If
        TblInput += " )"
        ' Within each date and transaction number, rows with larger debit, then larger converted
        ' debit, come first, so lines with zero debit follow those with a positive one.
        TblInput += " order by"
        TblInput += " " & NomeContabilità & "."
        If DataRep = True Then
            TblInput += "DataReport"
        Else
            TblInput += "datatransazione"
        End If
        TblInput += "," & NomeContabilità & ".NumeroTransazione"
        TblInput += ", " & NomeContabilità & ".ImportoDepositi desc"
        TblInput += ", " & NomeContabilità & ".DareRendiconto desc"
        ' The result goes to the active sheet starting at A5; N_RigheRset, which other procedures
        ' here read after ExportRsetInXls, carries the exported row count.
        ExportRsetInXls("A5", TblInput)
        ' Column G holds the seventh field, which for ordinary tables is the one-space
        ' placeholder. Deleting the whole column shifts the project title and every later field
        ' one column left. A field added or removed before it moves the placeholder, and this
        ' letter would then have to follow.
        If LCase(NomeContabilità) <> "partitadoppiaextra" Then
            MyXl.Application.Columns("G:G").Select()
            MyXl.Application.Selection.Delete()
        End If
        If Not IsNt(N_RigheRset) Then
        End If
        ' Excel is hidden again once the export is written.
        MyXl.Application.Visible = False
        Exit Sub
errore:
        MsgBox(Err.Description)
        Resume Next
    End Sub
    '***********************************************************************
    Sub Crea_Excel_PD(ByVal TblInput As String)
        ' Shows Excel, binds wksSheetByName to the MovimentiPD sheet and focuses it, and gives the
        ' whole sheet the same 8-point Times New Roman as Intesta. It then exports the caller's
        ' ready-made query from A7. No error handler is active, so a missing MovimentiPD sheet
        ' raises to the caller.
        MyXl.Application.Visible = True

        wksSheetByName = MyXl.Application.Worksheets("MovimentiPD")
        Dim ColEx As Short
        FocusSheet("MovimentiPD")
        ColEx = 0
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
        ' Rows 1 to 6 are left as they are for the caller; unlike Exp_StdPD this procedure leaves
        ' Excel visible.
        ExportRsetInXls("A7", TblInput)
        Exit Sub
        '*******ERR

        MsgBox(Err.Description)
        Resume Next
    End Sub
    ''' <summary>
    ''' Builds a balance table with one column per account-and-currency pair found for competence
    ''' branch C_Sede in the period. It keeps only macro 1 accounts whose group matches 'C.IV.%', or
    ''' 'C.IV.%2' when NoHw is True. The pair ids go into the CP and Curr work tables, then
    ''' CaricaSalFinJournal fills the balances. Errors go to L0, which resumes silently at the next
    ''' statement, so later steps run on whatever state a failed step left.
    ''' </summary>
    Public Sub View_StdFin(ByVal C_Sede As Double, ByVal DataInizio As Date, ByVal DataFine As Date, ByRef NoHw As Boolean)
        Dim DtCp As String = "", RigaZero As Boolean, A_dc() As Double, A_id() As Double, Quanti As Integer
        Dim RR As Double, oper As String
        ' NCol is reset first, so it reads 0 if the run stops at the account cap; it takes the
        ' pair count only after the cap check passes.
        NCol = 0
        On Error GoTo L0

        ' Grouping by account and currency yields each pair once, and ordering by Contoreport then
        ' idValuta fixes the left-to-right order of the balance columns.
        sql = "select "
        sql += vbCrLf & "  C.IdMacro,"
        sql += vbCrLf & "  C.idconto, IdValuta ,C.idgruppi, Contoreport"
        sql += vbCrLf & "  from "
        sql += NomeContabilità & " " & "P "
        sql += vbCrLf & "   inner join conti C on p.idconto=c.idconto"
        sql += vbCrLf & "  where "
        sql += vbCrLf & "  (p.idsedecompetenza=" & C_Sede & " )  "
        If NoHw = True Then
            sql += vbCrLf & "  and C.IdMacro = 1 and C.idgruppi like 'C.IV.%2'"
        Else
            sql += vbCrLf & "  and C.IdMacro = 1 and C.idgruppi like 'C.IV.%'"
        End If
        sql += vbCrLf & "  and "
        ' This query filters on the transaction date without consulting DataRep, and
        ' CaricaSalFinJournal does the same.
        sql += vbCrLf & " (P.datatransazione  between " & StringaData(DataInizio) & "  and " & StringaData(DataFine) & ")"
        sql += vbCrLf & "  group by"
        sql += vbCrLf & "  C.IdMacro,"
        sql += vbCrLf & "  C.idconto,"
        sql += vbCrLf & "  idValuta,"
        sql += vbCrLf & "  C.idgruppi, Contoreport"
        sql += vbCrLf & "  order by  Contoreport,idValuta"
        i = 0
        ' Slot 0 of both arrays holds a zero and is never read as a pair; pairs are stored from
        ' index 1 so that position i matches column Col{i} of the work tables.
        ReDim A_dc(0)
        ReDim A_id(0)
        A_dc(0) = 0
        A_id(0) = 0

        With rrcd1
            ' The same mode opens CP and Curr, where AddNew and Update need an updatable cursor.
            .Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            ' Each row grows both arrays by one with ReDim Preserve; i ends as the number of pairs
            ' read, 0 when nothing matches.
            Do While Not .EOF
                i = i + 1
                ReDim Preserve A_dc(i)
                ReDim Preserve A_id(i)
                A_dc(i) = .Fields("idconto").Value
                A_id(i) = .Fields("IdValuta").Value
                .MoveNext()
            Loop
            .Close()
        End With
        Quanti = i
        On Error GoTo L0
        i = 0
        ' More than 1000 pairs aborts with a message before any work table is touched, so the
        ' tables from the previous run stay as they were.
        If Quanti > 1000 Then
            MsgBox("To many c/account, it is impossible to fill the excel file!!!!")
            Exit Sub
        End If
        NCol = Quanti
        ' CreaExpStdFin drops and recreates the three work tables with Quanti balance columns; it
        ' must run before the two inserts below, which write into its new CP and Curr tables.
        CreaExpStdFin(Quanti)
        sql = "Select * from"
        sql += vbCrLf & "  " & "Journal" & NomePc & "CP "
        With rrcd1
            ' CP receives one row whose field i is the account id of pair i. Fields(i) is
            ' positional, and Col0 is the table's first column, so position i is Col{i}, the name
            ' CaricaSalFinJournal reads back. Col0 stays NULL.
            .Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            .AddNew()
            For i = 1 To Quanti
                .Fields(i).Value = A_dc(i)
            Next
            .Update()
            .Close()
        End With
        sql = "Select * from"
        sql += vbCrLf & "  " & "Journal" & NomePc & "Curr "
        With rrcd1
            ' Curr gets the matching currency ids in the same positions, so Col{i} of CP and
            ' Col{i} of Curr together describe balance column i.
            .Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            .AddNew()
            For i = 1 To Quanti
                .Fields(i).Value = A_id(i)
            Next
            .Update()
            .Close()
        End With
        ' CaricaSalFinJournal fills the Journal work table's rows and balances with the same
        ' branch, period and account filter used above.
        CaricaSalFinJournal(DataInizio, DataFine, C_Sede, Quanti, NoHw)
        Exit Sub
L0:
        Resume Next
    End Sub
    ''' <summary>
    ''' Builds a project journal sheet on the sheet that is active at the call, since no FocusSheet
    ''' is done. Rows 1 to 3 get the header, with one merged pair of Debit/Credit columns per
    ''' account-and-currency pair. ExpJournal2 fills a work table with the project's movements and
    ''' per-pair amounts. That table is then exported from A7, with a print area, frozen header rows
    ''' and a full grid.
    ''' </summary>
    Sub Exp_StdJournal(ByVal C_Progetto As Double, ByVal DcValute As String, ByVal DataAvvio As Date, ByVal DataClose As Date, ByVal DataInizio As Date, ByVal DataFine As Date)
        Dim DtCp As String = "", RigaZero As Boolean, A_dc() As Double, A_id() As Double, Quanti As Integer
        Dim RR As Double, oper As String
        Dim Col As Integer = 1, r As Integer = 1, Riga2 As Integer = 1, Ac As String, Bc As String
        '***********************
        r = 1
        Col = 1
        ' The title comes from C_Progetto, not from the global Id_Progetto that Intesta uses.
        MyXl.Application.Cells(r, Col).Value = CaricaValore("progetti", "Titolobreve", "id", C_Progetto)
        Col = 1
        r = 2
        MyXl.Application.Cells(r, Col).Value = "Budget from  " & CStr(DataAvvio) & " to " & CStr(DataClose) &
                 " Report from  " & CStr(DataInizio) & " to " & CStr(DataFine)
        Col = 1
        r = 3
        MyXl.Application.Cells(r, Col).Value = "Currency " & DcValute
        RigaZero = True
        '**************************************************************
        'estrazione cuent
        On Error GoTo L0
        ' Grouping by account and currency yields each pair once, and ordering by Contoreport then
        ' idValuta fixes the left-to-right order of the column pairs.
        sql = "select "
        sql += vbCrLf & "  C.IdMacro,"
        sql += vbCrLf & "  C.idconto, IdValuta ,C.idgruppi, Contoreport"
        sql += vbCrLf & "  from "
        sql += NomeContabilità & " " & "P "
        sql += vbCrLf & "   inner join conti C on p.idconto=c.idconto"
        sql += vbCrLf & "  where "
        ' Stringa_Unione is appended inside the parenthesis that holds the project test, so it
        ' must supply its own leading connective.
        sql += vbCrLf & "  (p.IdProgetto=" & C_Progetto
        If S_Unione Then
            sql += vbCrLf & Stringa_Unione
        End If
        sql += vbCrLf & " )  "
        sql += vbCrLf & "  and not"
        sql += vbCrLf & "  (C.idprogetto=" & C_Progetto
        ' The columns are the accounts that belong to no project of the journal, so this tests the
        ' account's project, as ExpJournal2 does. Both the table name and "Partitadoppia" are
        ' replaced by alias C. Replace compares case-sensitively here, so only those exact
        ' spellings change.
        Ac = Replace(Stringa_UnioneP, NomeContabilità, "C")
        Ac = Replace(Ac, "Partitadoppia", "C")
        ' The rewritten union text sits inside the same NOT parenthesis, so accounts assigned to
        ' union projects are excluded as well.
        If S_Unione Then
            sql += vbCrLf & Ac
        End If
        sql += vbCrLf & " )  "
        sql += vbCrLf & "  and "

        ' DataRep picks the date column for this filter, for the filter in ExpJournal2 and for the
        ' final ORDER BY, so columns, rows and order follow the same date.
        If DataRep = True Then
            sql += vbCrLf & " P.DataReport "
        Else
            sql += vbCrLf & " P.datatransazione "
        End If
        sql += vbCrLf & "  between " & StringaData(DataInizio)
        sql += vbCrLf & "  and" & StringaData(DataFine)
        sql += vbCrLf & "  group by"
        sql += vbCrLf & "  C.IdMacro,"
        sql += vbCrLf & "  C.idconto,"
        sql += vbCrLf & "  idValuta,"
        sql += vbCrLf & "  C.idgruppi, Contoreport"
        sql += vbCrLf & "  order by  Contoreport,idValuta"
        ' As in View_StdFin, slot 0 holds a zero and pair i sits at index i, matching the Col{i}
        ' names of the work tables.
        i = 0
        ReDim A_dc(0)
        ReDim A_id(0)
        A_dc(0) = 0
        A_id(0) = 0

        With rrcd1
            .Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            Do While Not .EOF
                i = i + 1
                ReDim Preserve A_dc(i)
                ReDim Preserve A_id(i)
                A_dc(i) = .Fields("idconto").Value
                A_id(i) = .Fields("IdValuta").Value
                .MoveNext()
            Loop
            .Close()
        End With
        Quanti = i
        MyXl.Application.Visible = True
        On Error GoTo L0
        Riga2 = 1
        Col = 1
        i = 0
        ' Above 300 pairs the procedure stops after writing the three header rows, before any work
        ' table is rebuilt.
        If Quanti > 300 Then
            MsgBox("To many c/account, it is impossible to fill the excel file!!!!")
            Exit Sub
        Else
            For i = 1 To Quanti
                Col = 9
                Col += (i - 1) * 2
                Col = Col + 1
                ' Row 1 shows the account code and name, built by the expression passed to
                ' CaricaValore as the field to read.
                MyXl.Application.Cells(1, Col).Value = CaricaValore("conti", "contoreport + ' ' + nomeconto", "idconto", A_dc(i))
                Stringa = Lettera(Col) & ":" & Lettera(Col)
                ' The whole debit column of each pair is filled with palette colour 15; the credit
                ' column beside it is left unfilled.
                MyXl.Application.Columns(Stringa).Select()
                With MyXl.Application.Selection.Interior
                    .ColorIndex = 15
                    .Pattern = Excel.Constants.xlSolid
                End With
                MyXl.Application.Range(Lettera(Col) & "1:" & Lettera(Col + 1) & "1").Select()
                With MyXl.Application.Selection
                    .HorizontalAlignment = Excel.Constants.xlCenter
                    .VerticalAlignment = Excel.Constants.xlCenter
                    .WrapText = True
                    .Orientation = 0
                    .AddIndent = False
                    .IndentLevel = 0
                    .ShrinkToFit = False
                    .ReadingOrder = Excel.Constants.xlContext
                    ' MergeCells is set False inside the block so the alignment and wrapping apply
                    ' first; Merge then joins the pair's two row-1 cells into one.
                    .MergeCells = False
                End With
                MyXl.Application.Selection.Merge()
                ' Row 2 shows the pair's currency description, merged over both columns in the
                ' same way; row 3 labels the two columns Debit and Credit.
                MyXl.Application.Cells(2, Col).Value = CaricaValore("valute", "descrizione", "id", A_id(i))
                MyXl.Application.Range(Lettera(Col) & "2:" & Lettera(Col + 1) & "2").Select()
                With MyXl.Application.Selection
                    .HorizontalAlignment = Excel.Constants.xlCenter
                    .VerticalAlignment = Excel.Constants.xlCenter
                    .WrapText = True
                    .Orientation = 0
                    .AddIndent = False
                    .IndentLevel = 0
                    .ShrinkToFit = False
                    .ReadingOrder = Excel.Constants.xlContext
                    .MergeCells = False
                End With
                MyXl.Application.Selection.Merge()
                MyXl.Application.Cells(3, Col).Value = "Debit"
                MyXl.Application.Cells(3, Col + 1).Value = "Credit"

            Next
        End If
        ' The work tables are rebuilt only now that the pair count is known, because the Journal
        ' table needs one Debit and one Credit column per pair.
        CreaExpJournal(Quanti)

        sql = "Select * from"
        ' One CP row holds the account ids and one Curr row the currency ids, written by position
        ' as in View_StdFin; ExpJournal2 reads Col{i} of both to fill pair i.
        sql += vbCrLf & "  " & "Journal" & NomePc & "CP "
        With rrcd1
            .Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            .AddNew()
            For i = 1 To Quanti
                .Fields(i).Value = A_dc(i)
            Next
            .Update()
            .Close()
        End With
        sql = "Select * from"
        sql += vbCrLf & "  " & "Journal" & NomePc & "Curr "
        With rrcd1
            .Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            .AddNew()
            For i = 1 To Quanti
                .Fields(i).Value = A_id(i)
            Next
            .Update()
            .Close()
        End With

        ' ExpJournal2 inserts the project's movements into the Journal table and sets Col{i}Debit
        ' and Col{i}Credit. It must follow the inserts above because it reads the pair ids from CP
        ' and Curr.
        ExpJournal2(DataInizio, DataFine, C_Progetto, Quanti)
        ' The nine fixed fields fill columns A to I: transaction date, report date, document date,
        ' record number with branch city, description and account code. Then come DareRendiconto
        ' (stored by ExpJournal2 as converted debit minus credit), deposits minus withdrawals as
        ' Curr, and the rate. The pair columns follow in header order.
        sql = "select "
        sql += vbCrLf & " dataTransazione "
        sql += vbCrLf & ",  DataReport "
        sql += vbCrLf & ",  datafattura"
        sql += vbCrLf & ",  Cast(NumeroTransazione AS Char(8)) +' ' + c.Città As NumeroTransazione"
        sql += vbCrLf & ",  description"
        sql += vbCrLf & ",  contoreport"
        sql += vbCrLf & ",  DareRendiconto"
        sql += vbCrLf & ",  importodepositi-  importoPrelievi As Curr"
        sql += vbCrLf & ",  TassoCambio"
        For i = 1 To Quanti
            sql += vbCrLf & ",  Col" & i & "Debit"
            sql += vbCrLf & ",  Col" & i & "Credit"
        Next

        sql += vbCrLf & "  from "
        sql += vbCrLf & " " & "Journal" & NomePc & " P"
        ' The inner join with elencosedi supplies the city for the record number and drops any
        ' Journal row whose idsede has no branch.
        sql += vbCrLf & "   inner join elencosedi C on p.idsede=c.IdSede"
        sql += vbCrLf & "  order BY "
        If DataRep Then
            sql += vbCrLf & " P.DataReport "
        Else
            sql += vbCrLf & " P.datatransazione "
        End If
        sql += vbCrLf & ",  numerotransazione"
        ' The result is written from A7, leaving rows 4 to 6 between the pair headings and the
        ' data.
        ExportRsetInXls("A7", sql)
        ' The rows exported from A7 end on row N_RigheRset + 6.
        Riga2 = N_RigheRset + 6
        ' The print area spans columns A to 9 + 2*Quanti and rows 1 to the last data row; with 3
        ' pairs and 20 exported rows, Riga2 is 26 and the area ends at column 15 (O), row 26.
        Stringa = "A1:" & Lettera(Quanti * 2 + 9) & Riga2
        MyXl.ActiveSheet.PageSetup.PrintArea = Stringa
        ' With A4 selected, FreezePanes keeps rows 1 to 3, the title and the pair headings, in
        ' view while scrolling; no column is frozen because A is the first column.
        xlSheet.Range("A4").Select()
        MyXl.Application.ActiveWindow.FreezePanes = True
        ' The same range as the print area gets thin continuous outer and inner lines, with both
        ' diagonals cleared.
        xlSheet.Range("A1:" & Lettera(Quanti * 2 + 9) & Riga2).Select()
        With MyXl.Application.Selection.Borders(Excel.XlBordersIndex.xlDiagonalDown)
            .LineStyle = Excel.Constants.xlNone
        End With
        With MyXl.Application.Selection.Borders(Excel.XlBordersIndex.xlDiagonalUp)
            .LineStyle = Excel.Constants.xlNone
        End With
        With MyXl.Application.Selection.Borders(Excel.XlBordersIndex.xlEdgeLeft)
            .LineStyle = Excel.XlLineStyle.xlContinuous
            .ColorIndex = 0
            .TintAndShade = 0
            .Weight = Excel.XlBorderWeight.xlThin
        End With
        With MyXl.Application.Selection.Borders(Excel.XlBordersIndex.xlEdgeTop)
            .LineStyle = Excel.XlLineStyle.xlContinuous
            .ColorIndex = 0
            .TintAndShade = 0
            .Weight = Excel.XlBorderWeight.xlThin
        End With
        With MyXl.Application.Selection.Borders(Excel.XlBordersIndex.xlEdgeBottom)
            .LineStyle = Excel.XlLineStyle.xlContinuous
            .ColorIndex = 0
            .TintAndShade = 0
            .Weight = Excel.XlBorderWeight.xlThin
        End With
        With MyXl.Application.Selection.Borders(Excel.XlBordersIndex.xlEdgeRight)
            .LineStyle = Excel.XlLineStyle.xlContinuous
            .ColorIndex = 0
            .TintAndShade = 0
            .Weight = Excel.XlBorderWeight.xlThin
        End With
        With MyXl.Application.Selection.Borders(Excel.XlBordersIndex.xlInsideVertical)
            .LineStyle = Excel.XlLineStyle.xlContinuous
            .ColorIndex = 0
            .TintAndShade = 0
            .Weight = Excel.XlBorderWeight.xlThin
        End With
        With MyXl.Application.Selection.Borders(Excel.XlBordersIndex.xlInsideHorizontal)
            .LineStyle = Excel.XlLineStyle.xlContinuous
            .ColorIndex = 0
            .TintAndShade = 0
            .Weight = Excel.XlBorderWeight.xlThin
        End With
        Exit Sub
' Errors resume silently at the next statement, with no message, so the rest of the sheet build
' continues after a failed step.
L0:
        Resume Next
    End Sub


    ''' <summary>
    ''' Rebuilds the three work tables whose names end in NomePc for the journal export. Journal
    ''' holds the movement fields plus Col{i}Debit and Col{i}Credit for i = 1 to NColonne. CP and
    ''' Curr hold integer columns Col0 to Col{NColonne}. CreaExpStdFin uses the same table names
    ''' with a different Journal layout, so whichever ran last defines them.
    ''' </summary>
    Private Sub CreaExpJournal(ByVal NColonne As Integer)
        ' The drops run with errors ignored, so a table that does not exist yet does not stop the
        ' rebuild; errors in the CREATE statements below are shown and execution resumes.
        On Error Resume Next
        sql = "  DROP TABLE "
        sql += vbCrLf & "  " & "Journal" & NomePc & " "
        cn.Execute(sql)

        sql = "  DROP TABLE "
        sql += vbCrLf & "  " & "Journal" & NomePc & "CP"
        cn.Execute(sql)
        sql = "  DROP TABLE "
        sql += vbCrLf & "  " & "Journal" & NomePc & "Curr"
        cn.Execute(sql)
        On Error GoTo L0
        sql = "  CREATE TABLE "
        sql += vbCrLf & "  " & "Journal" & NomePc & " ("
        sql = "  CREATE TABLE "
        sql += vbCrLf & "  " & "Journal" & NomePc & " ("
        ' ID is an IDENTITY column numbered as rows are inserted; ExpJournal2 compares against the
        ' lowest ID per transaction and branch.
        sql += vbCrLf & "   [ID] [int] IDENTITY(1,1) NOT NULL"
        sql += vbCrLf & ",  [idconto] [int] NULL "
        sql += vbCrLf & ",  [idcontatto] [int] NULL "
        sql += vbCrLf & ",  [IdValuta] [int] NULL"
        sql += vbCrLf & ",  [DataReport] [datetime] NULL "
        sql += vbCrLf & ",  [dataTransazione] [datetime] NULL "
        sql += vbCrLf & ",  [dataFattura] [datetime] NULL "
        sql += vbCrLf & ",  [Numerofatturaacquisto] [nvarchar](25) NULL"
        sql += vbCrLf & ",  [importodepositi] [numeric](19, 2) NULL"
        sql += vbCrLf & ",  [importoPrelievi] [numeric](19, 2) NULL"
        sql += vbCrLf & ",  [DareRendiconto] [numeric](19, 2) NULL"
        sql += vbCrLf & ",  [TassoCambio] [numeric](19, 4) NULL"
        sql += vbCrLf & ",  [description] [nvarchar](100) NULL"
        sql += vbCrLf & ",  [contoreport] [nvarchar](25) NULL  "
        sql += vbCrLf & ",  [nomeconto] [nvarchar](100) NULL "
        sql += vbCrLf & ",  [nomesocietà] [nvarchar](100) NULL "
        sql += vbCrLf & ",  [numerotransazione] [int] NULL"
        sql += vbCrLf & ",  [numerotransazionetemp] [int] NULL"
        sql += vbCrLf & ",  [idprogetto] [int] NULL"
        sql += vbCrLf & ",  [Ref_nr] [nvarchar](50) NULL"
        sql += vbCrLf & ",  [idsede] [int] NULL"
        ' For NColonne = 2 this appends Col1Debit, Col1Credit, Col2Debit and Col2Credit as
        ' numeric(19,2); with 0 the table has only the fixed fields.
        For i = 1 To NColonne
            sql += vbCrLf & ",  [Col" & i & "Debit] [numeric](19, 2) NULL"
            sql += vbCrLf & ",  [Col" & i & "Credit] [numeric](19, 2) NULL"
        Next
        sql += vbCrLf & ")"
        cn.Execute(sql)
        sql = "  CREATE TABLE "
        sql += vbCrLf & "  " & "Journal" & NomePc & "CP ("
        ' Col0 comes first so that column position i is Col{i}, which the callers' positional
        ' Fields(i) writes depend on; the int columns store the account and currency ids that the
        ' callers hold as Double.
        sql += vbCrLf & "  [Col0] [Int] NULL"
        For i = 1 To NColonne
            sql += vbCrLf & ",  [Col" & i & "] [Int] NULL"
        Next
        sql += vbCrLf & ")"
        cn.Execute(sql)
        sql = "  CREATE TABLE "
        sql += vbCrLf & "  " & "Journal" & NomePc & "Curr ("
        sql += vbCrLf & "  [Col0] [Int] NULL"
        For i = 1 To NColonne
            sql += vbCrLf & ",  [Col" & i & "] [Int] NULL"
        Next
        sql += vbCrLf & ")"
        cn.Execute(sql)
        Exit Sub
L0:
        MsgBox(Err.Description)
        Resume Next
    End Sub

    ''' <summary>
    ''' Rebuilds the same three work tables for the financial-balance export. Journal holds project,
    ''' currency, administrative branch and competence branch plus one Col{i}Balance per pair. CP
    ''' and Curr keep the Col0 to Col{NColonne} id layout. The drops ignore errors; create errors
    ''' are shown and execution resumes.
    ''' </summary>
    Private Sub CreaExpStdFin(ByVal NColonne As Integer)
        On Error Resume Next
        sql = "  DROP TABLE "
        sql += vbCrLf & "  " & "Journal" & NomePc & " "
        cn.Execute(sql)
        sql = "  DROP TABLE "
        sql += vbCrLf & "  " & "Journal" & NomePc & "CP "
        cn.Execute(sql)
        sql = "  DROP TABLE "
        sql += vbCrLf & "  " & "Journal" & NomePc & "Curr "
        cn.Execute(sql)
        On Error GoTo L0
        sql = "  CREATE TABLE "
        sql += vbCrLf & "  " & "Journal" & NomePc & " ("
        sql += vbCrLf & "   [ID] [int] IDENTITY(1,1) NOT NULL"
        sql += vbCrLf & ",  [idProgetto] [int] NULL "
        sql += vbCrLf & ",  [IdValuta] [int] NULL"
        sql += vbCrLf & ",  [idsede] [int] NULL"
        sql += vbCrLf & ",  [idsedeCompetenza] [int] NULL"

        ' With NColonne = 3 this adds Col1Balance, Col2Balance and Col3Balance, in the same order
        ' as the pairs stored in CP and Curr.
        For i = 1 To NColonne
            sql += vbCrLf & ",  [Col" & i & "Balance] [numeric](19, 2) NULL"
        Next
        sql += vbCrLf & ")"
        cn.Execute(sql)
        sql = "  CREATE TABLE "
        sql += vbCrLf & "  " & "Journal" & NomePc & "CP ("
        sql += vbCrLf & "  [Col0] [Int] NULL"
        For i = 1 To NColonne
            sql += vbCrLf & ",  [Col" & i & "] [Int] NULL"
        Next
        sql += vbCrLf & ")"
        cn.Execute(sql)
        sql = "  CREATE TABLE "
        sql += vbCrLf & "  " & "Journal" & NomePc & "Curr ("
        sql += vbCrLf & "  [Col0] [Int] NULL"
        For i = 1 To NColonne
            sql += vbCrLf & ",  [Col" & i & "] [Int] NULL"
        Next
        sql += vbCrLf & ")"
        cn.Execute(sql)
        Exit Sub
L0:
        MsgBox(Err.Description)
        Resume Next
    End Sub

    ''' <summary>
    ''' Fills the Journal work table for project C_Progetto, then writes the debit and credit totals
    ''' for each pair column. It expects CreaExpJournal to have built the tables and the CP and Curr
    ''' rows to hold the pair ids. NC must equal the number of pairs the tables were built with,
    ''' since Col1 to Col{NC} are read and written by name.
    ''' </summary>
    Private Sub ExpJournal2(ByVal DataInizio As Date, ByVal DataFine As Date, ByVal C_Progetto As Double, ByVal NC As Integer)
        Dim Imp As Double, Imp2 As Double

        'QUeSTA SERVE PER SCRIVERE IL PATRONCINO
        On Error GoTo L0
        ' Each qualifying ledger row is copied once; DareRendiconto is stored as DareRendiconto
        ' minus AvereRendiconto, so a row with converted debit 100 and credit 0 stores 100, and
        ' one with 0 and 40 stores -40.
        sql = "INSERT INTO "
        sql += vbCrLf & "  " & "Journal" & NomePc & " ("
        sql += vbCrLf & "  idconto "
        sql += vbCrLf & ",  idcontatto "
        sql += vbCrLf & ",  IdValuta"
        sql += vbCrLf & ",  DataReport "
        sql += vbCrLf & ",  dataTransazione "
        sql += vbCrLf & ",  datafattura"
        sql += vbCrLf & ",  Numerofatturaacquisto"
        sql += vbCrLf & ",  importodepositi"
        sql += vbCrLf & ",  importoPrelievi"
        sql += vbCrLf & ",  DareRendiconto"
        sql += vbCrLf & ",  TassoCambio"
        sql += vbCrLf & ",  description"
        sql += vbCrLf & ",  contoreport"
        sql += vbCrLf & ",  nomeconto"
        sql += vbCrLf & ",  nomesocietà"
        sql += vbCrLf & ",  numerotransazione"
        sql += vbCrLf & ",  idsede"
        sql += vbCrLf & ",  idprogetto"
        sql += vbCrLf & ",  Ref_nr"
        sql += vbCrLf & ")"
        sql += vbCrLf & "select   "
        sql += vbCrLf & "  P.idconto "
        sql += vbCrLf & ",  P.idcontatto "
        sql += vbCrLf & ",  p.IdValuta"
        sql += vbCrLf & ",  DataReport "
        sql += vbCrLf & ",  dataTransazione "
        sql += vbCrLf & ",  datafattura"
        sql += vbCrLf & ",  Numerofatturaacquisto"
        sql += vbCrLf & ",  importodepositi"
        sql += vbCrLf & ",  importoPrelievi"
        sql += vbCrLf & ",  (DareRendiconto-AvereRendiconto) as DareRendiconto"
        sql += vbCrLf & ",  TassoCambio"
        sql += vbCrLf & ",  description"
        sql += vbCrLf & ",  contoreport"
        ' nomeconto receives the contact's company name when the row's contact id is above 0 and
        ' the account name otherwise; idprogetto is taken from the account, not from the ledger
        ' row.
        sql += vbCrLf & ",  case when P.idcontatto > 0 then CC.nomesocietà else C.nomeconto end "
        sql += vbCrLf & ",   nomesocietà"
        sql += vbCrLf & ",  numerotransazione"
        sql += vbCrLf & ",  p.idsede"
        sql += vbCrLf & ",  c.idprogetto"
        sql += vbCrLf & ",  p.Ref_nr"
        sql += vbCrLf & "  from "
        sql += NomeContabilità & " " & "P "
        sql += vbCrLf & "   inner join conti C on p.idconto=c.idconto"
        sql += vbCrLf & "   left join contatti Cc on p.idcontatto=cc.idcontatto"
        sql += vbCrLf & "  where "
        sql += vbCrLf & "  (p.IdProgetto=" & C_Progetto
        If S_Unione Then
            sql += vbCrLf & Stringa_Unione
        End If
        sql += vbCrLf & " )  "
        ' Rows are kept when they fall in the period and either have a positive converted debit or
        ' use an account assigned to the project, or through the rewritten union text to a union
        ' project.
        sql += vbCrLf & "  and ("
        If DataRep = True Then
            sql += vbCrLf & " P.DataReport "
        Else
            sql += vbCrLf & " P.datatransazione "
        End If
        sql += vbCrLf & "   between " & StringaData(DataInizio) & " and " & StringaData(DataFine)
        sql += vbCrLf & ")  and ("
        sql += vbCrLf & "  (p.DareRendiconto >0)"
        sql += vbCrLf & "  or  (C.idprogetto=" & C_Progetto
        ' Here only the table name is replaced with alias C; Exp_StdJournal also replaces the
        ' spelling Partitadoppia.
        If S_Unione Then
            Dim NuovaUnione As String
            NuovaUnione = Replace(Stringa_UnioneP, NomeContabilità, "C")
            sql += vbCrLf & NuovaUnione
        End If
        sql += vbCrLf & " )  "
        sql += vbCrLf & " )  "
        ' SQL Server assigns IDENTITY values in the ORDER BY order of an INSERT ... SELECT, so ID
        ' rises with date, transaction number and branch; the Min(id) tests below compare against
        ' this numbering.
        sql += vbCrLf & "  order BY "
        If DataRep Then
            sql += vbCrLf & " P.DataReport, "
        Else
            sql += vbCrLf & " P.datatransazione, "
        End If
        sql += vbCrLf & "  P.numerotransazione,"
        sql += vbCrLf & "  p.idsede"
        cn.Execute(sql)
        With rrcd1
            ' CP and Curr each hold a single row written by the caller, and both recordsets stay
            ' on it; field Col{i} of that row gives the account and currency of pair i.
            sql = "  SELECT * FROM Journal" & NomePc & "CP"
            .Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        End With

        With rrcd2
            sql = "  SELECT * FROM   Journal" & NomePc & "Curr "
            .Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        End With
        For i = 1 To NC
            Imp = 0
            Imp = rrcd1.Fields("Col" & i).Value
            Imp2 = rrcd2.Fields("Col" & i).Value
            ' Pairs whose account id IsNt rejects are skipped and their columns keep NULL; every
            ' other pair gets the four statements below.
            If Not IsNt(Imp) Then
                ' The scalar subquery sums the ledger's deposits with the same transaction number
                ' and branch, the pair's account and the pair's currency. Its ID test compares
                ' against the lowest Journal ID among rows sharing that transaction and branch. A
                ' Journal row for which nothing matches gets NULL.
                sql = "UPDATE  "
                sql += vbCrLf & "  " & "Journal" & NomePc & " SET"
                sql += vbCrLf & " Col" & i & "Debit = (Select Sum(Importodepositi) As IMP from " & NomeContabilità
                sql += vbCrLf & " WHERE"
                sql += vbCrLf & " Numerotransazione = Journal" & NomePc & ".numerotransazione"
                sql += vbCrLf & " AND"
                sql += vbCrLf & " IdSede = Journal" & NomePc & ".IdSede"
                sql += vbCrLf & " AND "
                sql += vbCrLf & " IdConto = " & Imp
                sql += vbCrLf & " AND "
                sql += vbCrLf & " IdValuta = " & Imp2
                sql += vbCrLf & " AND "
                sql += vbCrLf & " ID ="
                sql += vbCrLf & " (SELECT Min(id) As MInimo from  Journal" & NomePc & " as BB"
                sql += vbCrLf & " WHERE"
                sql += vbCrLf & " BB.Numerotransazione = Journal" & NomePc & ".numerotransazione"
                sql += vbCrLf & " AND"
                sql += vbCrLf & " BB.IdSede = Journal" & NomePc & ".IdSede"
                sql += vbCrLf & " )"
                sql += vbCrLf & " )"
                cn.Execute(sql)
                ' NULLs left by unmatched rows become 0, so after this step the debit column of
                ' the pair holds a number on every row.
                sql = "UPDATE  "
                sql += vbCrLf & "  " & "Journal" & NomePc & " SET"
                sql += vbCrLf & " Col" & i & "Debit = 0 where Col" & i & "Debit is null"
                cn.Execute(sql)

                ' Credits are filled the same way from ImportoPrelievi, with the same transaction,
                ' branch, account, currency and ID conditions, then NULLs are set to 0.
                sql = "UPDATE  "
                sql += vbCrLf & "  " & "Journal" & NomePc & " SET"
                sql += vbCrLf & " Col" & i & "Credit = (Select Sum(ImportoPrelievi) As IMP from " & NomeContabilità
                sql += vbCrLf & " WHERE"
                sql += vbCrLf & " Numerotransazione = Journal" & NomePc & ".numerotransazione"
                sql += vbCrLf & " AND"
                sql += vbCrLf & " IdSede = Journal" & NomePc & ".IdSede"
                sql += vbCrLf & " AND "
                sql += vbCrLf & " IdConto = " & Imp
                sql += vbCrLf & " AND "
                sql += vbCrLf & " IdValuta = " & Imp2
                sql += vbCrLf & " AND "
                sql += vbCrLf & " ID ="
                sql += vbCrLf & " (SELECT Min(id) As MInimo from  Journal" & NomePc & " as BB"
                sql += vbCrLf & " WHERE"
                sql += vbCrLf & " BB.Numerotransazione = Journal" & NomePc & ".numerotransazione"
                sql += vbCrLf & " AND"
                sql += vbCrLf & " BB.IdSede = Journal" & NomePc & ".IdSede"
                sql += vbCrLf & " )"
                sql += vbCrLf & " )"
                cn.Execute(sql)
                sql = "UPDATE  "
                sql += vbCrLf & "  " & "Journal" & NomePc & " SET"
                sql += vbCrLf & " Col" & i & "Credit = 0 where Col" & i & "Credit is null"
                cn.Execute(sql)
            End If

        Next i
        ' Both id recordsets stay open through the whole loop and are closed only here, after the
        ' last pair.
        With rrcd2
            .Close()

        End With

        With rrcd1
            .Close()

        End With

        Exit Sub
L0:
        MsgBox(Err.Description)
        Resume Next
    End Sub

    ''' <summary>
    ''' Fills the financial-balance Journal table built by CreaExpStdFin. It inserts one row per
    ''' project, currency, administrative branch and competence branch with activity in the period,
    ''' then one balance per pair. Finally it removes rows whose balances are all zero. The CP and
    ''' Curr rows must already hold the pair ids, and NC must match their column count.
    ''' </summary>
    Private Sub CaricaSalFinJournal(ByVal DataInizio As Date, ByVal DataFine As Date, ByVal C_Sede As Double, ByVal NC As Integer, ByVal NoHw As Boolean)
        Dim Imp As Double, Imp2 As Double
        On Error GoTo L0

        ' Grouping the ledger rows of competence branch C_Sede in the period makes each project,
        ' currency, idsedeamm and competence-branch combination one row; idsedeamm lands in the
        ' Journal column idsede.
        sql = "INSERT INTO "
        sql += vbCrLf & "  " & "Journal" & NomePc & " ("
        sql += vbCrLf & "  idProgetto "
        sql += vbCrLf & ",  IdValuta"
        sql += vbCrLf & ",  idsede "
        sql += vbCrLf & ",  idsedecompetenza "
        sql += vbCrLf & ")"
        sql += vbCrLf & "select   "
        sql += vbCrLf & "  P.IdProgetto "
        sql += vbCrLf & ",  p.IdValuta"
        sql += vbCrLf & ",  p.idsedeamm"
        sql += vbCrLf & ",  p.idsedeCompetenza"
        sql += vbCrLf & "  from "
        sql += NomeContabilità & " " & "P "
        sql += vbCrLf & "  where "
        sql += vbCrLf & "  (p.idsedecompetenza=" & C_Sede & " )  "
        sql += vbCrLf & "  and "
        sql += vbCrLf & " (P.datatransazione  between " & StringaData(DataInizio) & " and " & StringaData(DataFine) & " )  "
        ' The EXISTS test is tied to P only through the competence branch and has no date filter,
        ' so it holds for every row of C_Sede once any row of that branch uses a macro 1 account
        ' in the chosen groups.
        sql += vbCrLf & " AND EXISTS ( select C.IdConto from " & NomeContabilità & " " & "PP "
        sql += vbCrLf & "   inner join conti C on PP.idconto=c.idconto"
        sql += vbCrLf & "  where "
        sql += vbCrLf & "  (PP.idsedecompetenza=P.idsedecompetenza )  "

        If NoHw = True Then
            sql += vbCrLf & "  and ((C.IdMacro = 1) and (C.idgruppi like 'C.IV.%2'))"
        Else
            sql += vbCrLf & "  and ((C.IdMacro = 1) and (C.idgruppi like 'C.IV.%'))"
        End If

        sql += vbCrLf & " )  "

        sql += vbCrLf & " GROUP BY  "
        sql += vbCrLf & "  P.IdProgetto "
        sql += vbCrLf & ",  p.IdValuta"
        sql += vbCrLf & ",  p.idsedeamm"
        sql += vbCrLf & ",  p.idsedeCompetenza"
        cn.Execute(sql)
        With rrcd1
            sql = "  SELECT * FROM Journal" & NomePc & "CP"
            .Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        End With
        With rrcd2
            sql = "  SELECT * FROM   Journal" & NomePc & "Curr "
            .Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        End With
        For i = 1 To NC
            Imp = 0
            Imp = rrcd1.Fields("Col" & i).Value
            Imp2 = rrcd2.Fields("Col" & i).Value
            If Not IsNt(Imp) Then
                ' Balance i is deposits minus withdrawals of the ledger rows that match the
                ' Journal row's project, both branches and currency and that use the pair's
                ' account in the period. The currency must equal both the row's IdValuta and the
                ' pair's currency, so a row in another currency gets NULL, then 0, in that column.
                sql = "UPDATE  "
                sql += vbCrLf & "  " & "Journal" & NomePc & " SET"
                sql += vbCrLf & " Col" & i & "Balance = (Select Sum(ImportoDepositi-ImportoPrelievi) As IMP from " & NomeContabilità
                sql += vbCrLf & " WHERE"
                sql += vbCrLf & " (IdProgetto = Journal" & NomePc & ".idProgetto)"
                sql += vbCrLf & " AND"
                sql += vbCrLf & " (IdSedeamm = Journal" & NomePc & ".IdSede)"
                sql += vbCrLf & " AND"
                sql += vbCrLf & " (idsedecompetenza = Journal" & NomePc & ".idsedecompetenza)"
                sql += vbCrLf & " AND"
                sql += vbCrLf & " (IdValuta = Journal" & NomePc & ".IdValuta)"
                sql += vbCrLf & " AND "
                sql += vbCrLf & " (IdConto = " & Imp & ")"
                sql += vbCrLf & " AND "
                sql += vbCrLf & " (IdValuta = " & Imp2 & ")"
                sql += vbCrLf & " and "
                sql += vbCrLf & " (datatransazione between " & StringaData(DataInizio) & " and " & StringaData(DataFine) & ")"
                ' A transaction that has any line in the group returned by Id_GruppoChiusuraP,
                ' matched on transaction number and branch, is left out of every balance.
                sql += vbCrLf & " and (NOT EXISTS"
                sql += vbCrLf & " (SELECT idconto FROM  " & NomeContabilità & " AS B  "
                sql += vbCrLf & "  WHERE"
                sql += vbCrLf & " B.NumeroTransazione = " & NomeContabilità & ".NumeroTransazione"
                sql += vbCrLf & " and B.idsede = " & NomeContabilità & ".idsede"
                sql += vbCrLf & " and ("
                sql += vbCrLf & " b.IdGruppo = " & Id_GruppoChiusuraP()
                sql += vbCrLf & " )))"
                ' A transaction with a line in the group returned by Id_GruppoApertura is left out
                ' only when that line is dated after DataInizio; an opening transaction dated
                ' exactly on DataInizio still counts toward the balance.
                sql += vbCrLf & " and (NOT EXISTS"
                sql += vbCrLf & " (SELECT idconto FROM  " & NomeContabilità & " AS B  "
                sql += vbCrLf & "  WHERE"
                sql += vbCrLf & " B.NumeroTransazione = " & NomeContabilità & ".NumeroTransazione"
                sql += vbCrLf & " and B.idsede = " & NomeContabilità & ".idsede"
                sql += vbCrLf & " and ("
                sql += vbCrLf & " b.IdGruppo = " & Id_GruppoApertura()
                sql += vbCrLf & " and datatransazione > " & StringaData(DataInizio)
                sql += vbCrLf & " )))"
                sql += vbCrLf & " )"
                cn.Execute(sql)
                ' NULL balances become 0 so the delete below can compare every column with 0.
                sql = "UPDATE  "
                sql += vbCrLf & "  " & "Journal" & NomePc & " SET"
                sql += vbCrLf & " Col" & i & "Balance = 0 where Col" & i & "Balance is null"
                cn.Execute(sql)
            End If

        Next i
        With rrcd2
            .Close()

        End With

        With rrcd1
            .Close()

        End With
        ' A row is deleted only when all NC balances are 0: with NC = 3 the condition is
        ' Col1Balance = 0 AND Col2Balance = 0 AND Col3Balance = 0, so one nonzero column keeps the
        ' row.
        sql = "DELETE FROM "
        sql += vbCrLf & "  " & "Journal" & NomePc & " where"
        sql += vbCrLf & " Col1Balance =0"
        For i = 2 To NC
            sql += vbCrLf & " AND  Col" & i & "Balance =0"
        Next
        cn.Execute(sql)
        Exit Sub
L0:
        MsgBox(Err.Description)
        Resume Next
    End Sub

    '************************************************************************      
    '                   Esporta_Budget
    '************************************************************************
    Private Sub Exp_Budget(ByVal Nome_tabella As String, ByVal TitoloBreve As String, ByVal C_Valuta As Double, ByVal C_Progetto As Double)
        ' Nothing is exported when IsNt rejects the table name; the detail rows come from the
        ' EstraiBudget work table named with NomePc, which must be filled before the call.
        If IsNt(Nome_tabella) Then
            Exit Sub
        End If
        On Error GoTo L0
        Dim Valuta As String, DtNew As String, ConteggioGruppi As Integer
        ' GetExcel opens ImportaBudget.xlsx from the temp folder, and the Budget sheet is focused
        ' before anything is written.
        GetExcel(NomeFolderTemp & "\ImportaBudget.xlsx")
        MyXl.Application.Visible = True
        FocusSheet("Budget")

        MyXl.Application.Cells.Select()
        xlSheet.Cells(1, 1).Select()

        Rig = 2
        Col = 12
        Rig = 2
        rrD = 0
        On Error GoTo L0
        i = 0
        Col = 0
        Rig = Rig + 1
        ' Valuta, the code returned by F_ValutaIso, is written as a quoted literal into every
        ' row's Curr field; ConteggioGruppi from F_ContaTitoli decides how many heading levels are
        ' added.
        Valuta = F_ValutaIso(C_Valuta)
        ConteggioGruppi = F_ContaTitoli(C_Progetto)
        '*********************************************
        sql = "Select"
        sql += vbCrLf & " Category +'.' as BudgetItem"
        sql += vbCrLf & ", Number"
        sql += vbCrLf & ", ContoReport"
        sql += vbCrLf & ", nomeconto"
        sql += vbCrLf & ", PdC"
        sql += vbCrLf & ", UnMisura"
        sql += vbCrLf & ", Quant"
        sql += vbCrLf & ", Price "
        sql += vbCrLf & ", '" & Valuta & "' as Curr"
        sql += vbCrLf & ", FirstBudgetApproved "
        sql += vbCrLf & ", Revision1 "
        sql += vbCrLf & ", Revision2 "
        sql += vbCrLf & ", Revision3 "
        sql += vbCrLf & ", Revision4 "
        sql += vbCrLf & ", Revision5 "
        sql += vbCrLf & ", Budget1 "
        sql += vbCrLf & ", Budget2 "
        sql += vbCrLf & ", Budget3 "
        sql += vbCrLf & ", Budget4 "
        sql += vbCrLf & ", Budget5 "
        sql += vbCrLf & ", Budget6 "
        sql += vbCrLf & ", Budget7 "
        sql += vbCrLf & ", Budget8 "
        sql += vbCrLf & ", Budget9 "
        sql += vbCrLf & ", Budget10 "
        sql += vbCrLf & ", Budget11 "
        sql += vbCrLf & ", Budget12 "
        sql += vbCrLf & " FROM EstraiBudget" & NomePc
        ' Each heading branch must return the same 27 fields in the same order as the detail
        ' SELECT, with zeros and empty strings in place of amounts and texts. A field added above
        ' needs a constant in every branch. UNION also drops rows that are identical across
        ' branches.
        sql += vbCrLf & " UNION Select "
        ' Level-1 headings give one row per T1 and Dt1, with T1 as both key and account code and
        ' Dt1 as the line name.
        sql += vbCrLf & " T1"
        sql += vbCrLf & ", '' as Number"
        sql += vbCrLf & ", T1 as ContoReport"
        sql += vbCrLf & ", Dt1 as nomeconto"
        sql += vbCrLf & ", '' as PdC"
        sql += vbCrLf & ", '' as UnMisura"
        sql += vbCrLf & ", 0 as Quant"
        sql += vbCrLf & ", 0 as Price "
        sql += vbCrLf & ", '" & Valuta & "' as Curr"
        sql += vbCrLf & ", 0 as FirstBudgetApproved "
        sql += vbCrLf & ", 0 as Revision1 "
        sql += vbCrLf & ", 0 as Revision2 "
        sql += vbCrLf & ", 0 as Revision3 "
        sql += vbCrLf & ", 0 as Revision4 "
        sql += vbCrLf & ", 0 as Revision5 "
        sql += vbCrLf & ", 0 as Budget1 "
        sql += vbCrLf & ", 0 as Budget2 "
        sql += vbCrLf & ", 0 as Budget3 "
        sql += vbCrLf & ", 0 as Budget4 "
        sql += vbCrLf & ", 0 as Budget5 "
        sql += vbCrLf & ", 0 as Budget6 "
        sql += vbCrLf & ", 0 as Budget7 "
        sql += vbCrLf & ", 0 as Budget8 "
        sql += vbCrLf & ", 0 as Budget9 "
        sql += vbCrLf & ", 0 as Budget10 "
        sql += vbCrLf & ", 0 as Budget11 "
        sql += vbCrLf & ", 0 as Budget12 "
        sql += vbCrLf & " FROM EstraiBudget" & NomePc
        sql += vbCrLf & " GROUP BY"
        sql += vbCrLf & " T1, Dt1"
        ' A second heading level is added only when F_ContaTitoli reports more than one level, and
        ' a third only for more than two; the key joins the parts with dots, so T1 'A' and T2 '1'
        ' give 'A.1'.
        If ConteggioGruppi > 1 Then
            sql += vbCrLf & " UNION Select "
            sql += vbCrLf & " T1+'.'+T2 as T1"
            sql += vbCrLf & ", '' as Number"
            sql += vbCrLf & ", T1+'.'+T2 as ContoReport"
            sql += vbCrLf & ", Dt2 as nomeconto"
            sql += vbCrLf & ", '' as PdC"
            sql += vbCrLf & ", '' as UnMisura"
            sql += vbCrLf & ", 0 as Quant"
            sql += vbCrLf & ", 0 as Price "
            sql += vbCrLf & ", '" & Valuta & "' as Curr"
            sql += vbCrLf & ", 0 as FirstBudgetApproved "
            sql += vbCrLf & ", 0 as Revision1 "
            sql += vbCrLf & ", 0 as Revision2 "
            sql += vbCrLf & ", 0 as Revision3 "
            sql += vbCrLf & ", 0 as Revision4 "
            sql += vbCrLf & ", 0 as Revision5 "
            sql += vbCrLf & ", 0 as Budget1 "
            sql += vbCrLf & ", 0 as Budget2 "
            sql += vbCrLf & ", 0 as Budget3 "
            sql += vbCrLf & ", 0 as Budget4 "
            sql += vbCrLf & ", 0 as Budget5 "
            sql += vbCrLf & ", 0 as Budget6 "
            sql += vbCrLf & ", 0 as Budget7 "
            sql += vbCrLf & ", 0 as Budget8 "
            sql += vbCrLf & ", 0 as Budget9 "
            sql += vbCrLf & ", 0 as Budget10 "
            sql += vbCrLf & ", 0 as Budget11 "
            sql += vbCrLf & ", 0 as Budget12 "
            sql += vbCrLf & " FROM EstraiBudget" & NomePc
            sql += vbCrLf & " GROUP BY"
            sql += vbCrLf & " T1+'.'+T2"
            sql += vbCrLf & ", Dt2"
            ' With SQL Server's default handling, a NULL part makes the whole concatenated key
            ' NULL, so HAVING drops headings for rows that lack this level.
            sql += vbCrLf & " HAVING (NOT (T1 + '.' + T2 IS NULL))"
        End If

        If ConteggioGruppi > 2 Then
            sql += vbCrLf & " UNION Select "
            sql += vbCrLf & " T1+'.'+T2+'.'+T3 as T1"
            sql += vbCrLf & ", '' as Number"
            sql += vbCrLf & ", T1+'.'+T2+'.'+T3 as ContoReport"
            sql += vbCrLf & ", Dt3 as nomeconto"
            sql += vbCrLf & ", '' as PdC"
            sql += vbCrLf & ", '' as UnMisura"
            sql += vbCrLf & ", 0 as Quant"
            sql += vbCrLf & ", 0 as Price "
            sql += vbCrLf & ", '" & Valuta & "' as Curr"
            sql += vbCrLf & ", 0 as FirstBudgetApproved "
            sql += vbCrLf & ", 0 as Revision1 "
            sql += vbCrLf & ", 0 as Revision2 "
            sql += vbCrLf & ", 0 as Revision3 "
            sql += vbCrLf & ", 0 as Revision4 "
            sql += vbCrLf & ", 0 as Revision5 "
            sql += vbCrLf & ", 0 as Budget1 "
            sql += vbCrLf & ", 0 as Budget2 "
            sql += vbCrLf & ", 0 as Budget3 "
            sql += vbCrLf & ", 0 as Budget4 "
            sql += vbCrLf & ", 0 as Budget5 "
            sql += vbCrLf & ", 0 as Budget6 "
            sql += vbCrLf & ", 0 as Budget7 "
            sql += vbCrLf & ", 0 as Budget8 "
            sql += vbCrLf & ", 0 as Budget9 "
            sql += vbCrLf & ", 0 as Budget10 "
            sql += vbCrLf & ", 0 as Budget11 "
            sql += vbCrLf & ", 0 as Budget12 "
            sql += vbCrLf & " FROM EstraiBudget" & NomePc
            sql += vbCrLf & " GROUP BY"
            sql += vbCrLf & " T1+'.'+T2+'.'+T3"
            sql += vbCrLf & ", Dt3"
            sql += vbCrLf & " HAVING (NOT (T1+'.'+T2+'.'+T3 IS NULL))"
        End If

        ' Headings and details are interleaved by key: a detail whose Category is 'A.1' gets key
        ' 'A.1.', which sorts next to the level-2 heading 'A.1'; ContoReport orders rows that
        ' share a key.
        sql += vbCrLf & " ORDER BY"
        sql += vbCrLf & " BudgetItem"
        sql += vbCrLf & ",ContoReport"
        MyXl.Application.Visible = True

        ' The combined rows are written from A3 of the Budget sheet.
        ExportRsetInXls("A3", sql)

        ' Controlla_stringa processes the title before it becomes part of the file name; the copy
        ' is saved as Agg_Budget_ plus that title, with the .xlsx extension, in a fixed folder.
        TitoloBreve = Controlla_stringa(TitoloBreve)
        DtNew = "C:\Coge\Cogedati\" & "Agg_Budget_" & TitoloBreve
        MyXl.Application.Visible = False
        DtNew = DtNew & ".xlsx"

        ' SaveCopyAs writes a copy to the new path while the open workbook keeps its own file;
        ' CloseExcel then closes it.
        xlBook.SaveCopyAs(DtNew)
        CloseExcel()
        Exit Sub
L0:
        MsgBox(Err.Description)
        ' The current query text is passed to SalvaInTxtComando before execution resumes with the
        ' next statement.
        SalvaInTxtComando(sql)
        Resume Next
    End Sub
    '*****************************************************


    Public Sub CreaVistaContiEBudget(ByVal Anno As Integer)
        Dim img1 As Integer, img2 As Integer, img3 As Integer, img4 As Integer, img5 As Integer, img6 As Integer, img7 As Integer
        ' Each array lists the sheet columns to subtotal, 11 up to 14 plus the number of year
        ' columns: RiBudget serves one year column (11 to 15), RiBudget1 two (11 to 16), up to
        ' RiBudget6 for seven (11 to 21).
        Dim RiBudget As Integer() = {11, 12, 13, 14, 15}
        Dim RiBudget1 As Integer() = {11, 12, 13, 14, 15, 16}
        Dim RiBudget2 As Integer() = {11, 12, 13, 14, 15, 16, 17}
        Dim RiBudget3 As Integer() = {11, 12, 13, 14, 15, 16, 17, 18}
        Dim RiBudget4 As Integer() = {11, 12, 13, 14, 15, 16, 17, 18, 19}
        Dim RiBudget5 As Integer() = {11, 12, 13, 14, 15, 16, 17, 18, 19, 20}
        Dim RiBudget6 As Integer() = {11, 12, 13, 14, 15, 16, 17, 18, 19, 20, 21}
        Dim Nome As String, Nimg As Integer
        ' Errors are ignored while the old view is dropped and the new text is built, so dropping
        ' a view that does not exist does no harm; from the CREATE on, errors are shown.
        On Error Resume Next

        Ssql = " DROP VIEW [VistaContiEBudget" & NomePc & "] "
        cn.Execute(Ssql)
        ' The view is recreated on each call, so its year columns match the Anno passed this time;
        ' its name ends in NomePc.
        Ssql = " CREATE VIEW [VistaContiEBudget" & NomePc & "] AS ("

        'Budgets
        Ssql += vbCrLf & " SELECT "

        ' The fields fill columns A to N in this order: Branch, Project, Date Start, Date End,
        ' Curr, Exc.Rate, ContoReport, Budget Line, Account, Description, Budget, Spent,
        ' BudgetEuro and Spent Euro. The year columns follow from O, and the subtotal column
        ' numbers below depend on this order.
        Ssql += vbCrLf & " elencosedi.Città AS Branch"
        Ssql += vbCrLf & ", progetti.TitoloBreve AS Project"
        Ssql += vbCrLf & ", progetti.IdDateStart as [Date Start]"
        Ssql += vbCrLf & ", progetti.IdDateProroga As [Date End]"
        Ssql += vbCrLf & ", valute.Descrizione AS Curr"
        Ssql += vbCrLf & ", progettitermine.TassoBudget As [Exc.Rate]"

        'Conti
        Ssql += vbCrLf & ", conti.ContoReport"
        Ssql += vbCrLf & ", conti.NomeConto AS [Budget Line]"
        Ssql += vbCrLf & ", gruppicoge.BudgetItem AS Account"
        Ssql += vbCrLf & ", gruppicoge.Dettagli AS Description"

        'Budgets 
        Ssql += vbCrLf & ", (conti.FirstBudget+ conti.Revisions) as Budget"

        'Spent
        Ssql += vbCrLf & ", (SELECT SUM(DareRendiconto - AvereRendiconto) AS Spent"
        Ssql += vbCrLf & "            FROM   partitadoppia AS P"
        Ssql += vbCrLf & "            WHERE (IDConto = conti.IdConto) "
        Ssql += vbCrLf & "                AND (NOT EXISTS"
        Ssql += vbCrLf & "                        (SELECT IDConto"
        Ssql += vbCrLf & "                        FROM   partitadoppia AS B"
        Ssql += vbCrLf & "                        WHERE (NumeroTransazione = P.NumeroTransazione) "
        Ssql += vbCrLf & "                        AND (IdSede = P.IdSede) "
        Ssql += vbCrLf & "                        AND "
        Ssql += vbCrLf & "                        (IdGruppo = " & Id_GruppoChiusuraE()
        Ssql += vbCrLf & "                        OR IdGruppo = " & Id_GruppoChiusuraP()
        Ssql += vbCrLf & "                        OR IdGruppo = " & Id_GruppoApertura() & ")"
        Ssql += vbCrLf & "                      ))"
        Ssql += vbCrLf & " ) AS Spent"

        ' BudgetEuro divides the budget by the project's TassoBudget, so budget 1000 at rate 2
        ' gives 500; a rate of 0 returns the budget unchanged instead of dividing by zero.
        Ssql += vbCrLf & ", Case when progettitermine.TassoBudget =0 then (conti.FirstBudget+ conti.Revisions) else (conti.FirstBudget+ conti.Revisions)/progettitermine.TassoBudget END as BudgetEuro"
        ' Spent Euro applies the same exclusions as Spent to the euro amounts.
        Ssql += vbCrLf & ", (SELECT SUM(eurodepositi - europrelievi) AS Spent"
        Ssql += vbCrLf & "            FROM   partitadoppia AS P"
        Ssql += vbCrLf & "            WHERE (IDConto = conti.IdConto) "
        Ssql += vbCrLf & "                AND (NOT EXISTS"
        Ssql += vbCrLf & "                        (SELECT IDConto"
        Ssql += vbCrLf & "                        FROM   partitadoppia AS B"
        Ssql += vbCrLf & "                        WHERE (NumeroTransazione = P.NumeroTransazione) "
        Ssql += vbCrLf & "                        AND (IdSede = P.IdSede) "
        Ssql += vbCrLf & "                        AND "
        Ssql += vbCrLf & "                        (IdGruppo = " & Id_GruppoChiusuraE()
        Ssql += vbCrLf & "                        OR IdGruppo = " & Id_GruppoChiusuraP()
        Ssql += vbCrLf & "                        OR IdGruppo = " & Id_GruppoApertura() & ")"
        Ssql += vbCrLf & "                      ))"
        Ssql += vbCrLf & " ) AS [Spent Euro]"

        'Spent in Euro by Year
        Nimg = 0
        ' One Spent column per year is added, from Anno up to the current year, each counting only
        ' lines whose transaction date falls in that year; Nimg counts them, so Anno two years
        ' before the current year gives three columns and Nimg = 3.
        If Not IsNt(Anno) Then
            For img1 = Anno To Year(Today())
                Nimg = Nimg + 1
                Ssql += vbCrLf & ", (SELECT SUM(eurodepositi - europrelievi) AS Spent"
                Ssql += vbCrLf & "            FROM   partitadoppia AS P"
                Ssql += vbCrLf & "            WHERE (IDConto = conti.IdConto) "
                Ssql += vbCrLf & "            AND (Year(P.datatransazione) = " & img1 & ") "
                Ssql += vbCrLf & "                AND (NOT EXISTS"
                Ssql += vbCrLf & "                        (SELECT IDConto"
                Ssql += vbCrLf & "                        FROM   partitadoppia AS B"
                Ssql += vbCrLf & "                        WHERE (NumeroTransazione = P.NumeroTransazione) "
                Ssql += vbCrLf & "                        AND (IdSede = P.IdSede) "
                Ssql += vbCrLf & "                        AND "
                Ssql += vbCrLf & "                        (IdGruppo = " & Id_GruppoChiusuraE()
                Ssql += vbCrLf & "                        OR IdGruppo = " & Id_GruppoChiusuraP()
                Ssql += vbCrLf & "                        OR IdGruppo = " & Id_GruppoApertura() & ")"
                Ssql += vbCrLf & "                      ))"
                Ssql += vbCrLf & " ) AS [Spent " & img1 & "]"
            Next img1
        End If


        Ssql += vbCrLf & " FROM  progetti "
        Ssql += vbCrLf & " INNER JOIN elencosedi ON progetti.IdSede = elencosedi.IdSede "
        Ssql += vbCrLf & " INNER Join valute ON progetti.IdValutaReport = valute.Id "
        Ssql += vbCrLf & " INNER Join progettitermine ON progetti.ID = progettitermine.ID "
        Ssql += vbCrLf & " INNER JOIN     conti ON progetti.ID = conti.IdProgetto "
        Ssql += vbCrLf & " INNER JOIN    gruppicoge ON conti.idGruppo = gruppicoge.IDGruppo"
        Ssql += vbCrLf & " WHERE "
        ' Only projects with ID above 101 enter the view; when Anno is given, only those whose
        ' IdDateProroga year is Anno or later.
        Ssql += vbCrLf & " (progetti.ID > 101)"
        If Not IsNt(Anno) Then
            Ssql += vbCrLf & "  AND (YEAR(progetti.IdDateProroga) >= " & Anno & ")"
        End If
        Ssql += vbCrLf & " )"

        ' A failed CREATE VIEW is shown, then execution continues against whatever view of that
        ' name exists.
        On Error GoTo L0
        cn.Execute(Ssql)
        ' The TOP 1 query only supplies field names: when the view has at least one row, row 1
        ' gets the names in bold, one column per field, and an empty view leaves row 1 without
        ' headings.
        sql = " Select TOP 1 * from VistaContiEBudget" & NomePc
        sql += vbCrLf & " ORDER BY"
        sql += vbCrLf & " Branch"
        sql += vbCrLf & ", Project"
        sql += vbCrLf & ",[Date Start]"
        sql += vbCrLf & ",[Date End]"
        sql += vbCrLf & ", ContoReport"
        sql += vbCrLf & ", Account"

        ' GetExcel opens ListProject.xlsx from the temp folder, and the header row is written into
        ' it.
        GetExcel(NomeFolderTemp & "\ListProject.xlsx")
        MyXl.Application.Visible = True
        With rrcd1
            .Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not .EOF Then
                For i = 0 To .Fields.Count - 1
                    Col = i + 1
                    MyXl.Application.Cells(1, Col).Font.Bold = True
                    MyXl.Application.Cells(1, Col).select()
                    MyXl.Application.Cells(1, Col).value = .Fields(i).Name
                Next i
            End If
            .Close()
        End With
        sql = " Select * from VistaContiEBudget" & NomePc
        sql += vbCrLf & " ORDER BY"
        sql += vbCrLf & " Branch"
        sql += vbCrLf & ", Project"
        sql += vbCrLf & ",[Date Start]"
        sql += vbCrLf & ",[Date End]"
        sql += vbCrLf & ", ContoReport"
        sql += vbCrLf & ", Account"
        ' The full view, in the same order, is written from A2 under the headings; ordering by
        ' Branch then Project keeps each group contiguous, as the Excel subtotals need.
        ExportRsetInXls("A2", sql)


        MyXl.Application.Visible = True
        MyXl.Application.Cells(1, 1).select()
        ' Subtotals are added only when rows were exported and Nimg is between 1 and 7, the range
        ' the RiBudget arrays cover; otherwise the sheet keeps the plain rows.
        If Not IsNt(N_RigheRset) Then
            Stringa = "A:"
            ' The range runs from column A to the last year column, 14 + Nimg; with Nimg = 2 that
            ' is column 16 (P).
            Stringa = "A:" & Lettera(14 + Nimg)
            If Nimg = 1 Then

                'Esegue il subtotal solo per le colonne spent
                MyXl.Application.Range(Stringa).Select()
                ' The first Subtotal groups by column 1, Branch, replacing any existing subtotals
                ' and summing the listed columns with totals below each group. The second groups
                ' by column 2, Project, with Replace False, so the project subtotals nest inside
                ' the branch subtotals.
                MyXl.Application.Selection.Subtotal(1, Excel.XlConsolidationFunction.xlSum, RiBudget, True, False, True)
                MyXl.Application.Range(Stringa).Select()
                MyXl.Application.Selection.Subtotal(2, Excel.XlConsolidationFunction.xlSum, RiBudget, False, False, True)
            Else
                If Nimg = 2 Then
                    'Esegue il subtotal solo per le colonne spent
                    MyXl.Application.Range(Stringa).Select()
                    MyXl.Application.Selection.Subtotal(1, Excel.XlConsolidationFunction.xlSum, RiBudget1, True, False, True)
                    MyXl.Application.Range(Stringa).Select()
                    MyXl.Application.Selection.Subtotal(2, Excel.XlConsolidationFunction.xlSum, RiBudget1, False, False, True)
                Else
                    If Nimg = 3 Then
                        'Esegue il subtotal solo per le colonne spent
                        MyXl.Application.Range(Stringa).Select()
                        MyXl.Application.Selection.Subtotal(1, Excel.XlConsolidationFunction.xlSum, RiBudget2, True, False, True)
                        MyXl.Application.Range(Stringa).Select()
                        MyXl.Application.Selection.Subtotal(2, Excel.XlConsolidationFunction.xlSum, RiBudget2, False, False, True)
                    Else
                        If Nimg = 4 Then
                            'Esegue il subtotal solo per le colonne spent
                            MyXl.Application.Range(Stringa).Select()
                            MyXl.Application.Selection.Subtotal(1, Excel.XlConsolidationFunction.xlSum, RiBudget3, True, False, True)
                            MyXl.Application.Range(Stringa).Select()
                            MyXl.Application.Selection.Subtotal(2, Excel.XlConsolidationFunction.xlSum, RiBudget3, False, False, True)
                        Else
                            If Nimg = 5 Then
                                'Esegue il subtotal solo per le colonne spent
                                MyXl.Application.Range(Stringa).Select()
                                MyXl.Application.Selection.Subtotal(1, Excel.XlConsolidationFunction.xlSum, RiBudget4, True, False, True)
                                MyXl.Application.Range(Stringa).Select()
                                MyXl.Application.Selection.Subtotal(2, Excel.XlConsolidationFunction.xlSum, RiBudget4, False, False, True)
                            Else
                                If Nimg = 6 Then
                                    'Esegue il subtotal solo per le colonne spent
                                    MyXl.Application.Range(Stringa).Select()
                                    MyXl.Application.Selection.Subtotal(1, Excel.XlConsolidationFunction.xlSum, RiBudget5, True, False, True)
                                    MyXl.Application.Range(Stringa).Select()
                                    MyXl.Application.Selection.Subtotal(2, Excel.XlConsolidationFunction.xlSum, RiBudget5, False, False, True)
                                Else
                                    If Nimg = 7 Then
                                        'Esegue il subtotal solo per le colonne spent
                                        MyXl.Application.Range(Stringa).Select()
                                        MyXl.Application.Selection.Subtotal(1, Excel.XlConsolidationFunction.xlSum, RiBudget6, True, False, True)
                                        MyXl.Application.Range(Stringa).Select()
                                        MyXl.Application.Selection.Subtotal(2, Excel.XlConsolidationFunction.xlSum, RiBudget6, False, False, True)
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If

        End If
        ' Excel is hidden, and the workbook is saved through SalvaXls under ExportListOfProjects
        ' followed by NomePc.
        MyXl.Application.Visible = False
        Nome = "ExportListOfProjects" & NomePc
        SalvaXls(Nome)

        Exit Sub
L0:
        MsgBox(Err.Description)
        Resume Next
    End Sub

End Module
