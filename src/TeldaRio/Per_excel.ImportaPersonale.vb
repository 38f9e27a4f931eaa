' Imports staff cost rows from the Expat and LocalStaff sheets of an Excel workbook into a staging
' table named after NomePc, then rebuilds the personale rows for year AnnoPrev from them. Control
' runs in this order: recreate the staging table, open the workbook (retrying on error 440), copy
' each sheet row by row from row 3 into rrcd1, prune empty staging rows, then add a personale row
' through rrcd2 for each staging row whose badge matches a contatti record. Module-level state
' carries data between the steps, including sql, cn, MyXl, rrcd1, rrcd2, Righe_saltate, iTries,
' NomePc and AnnoPrev. Every exit through L2 closes the recordsets and Excel.
Partial Module Per_excel

    Public Sub Importa_Personale(ByRef txtFile As String, ByRef C_Progetto As Double, ByRef verofalso As Boolean)
        Dim i As Short
        Dim ia As Short
        Dim varAppo As Double


        ' Resume Next lets the DROP go on when the staging table does not exist yet. Suffixing the
        ' table name with NomePc gives each machine its own staging table.
        On Error Resume Next
        sql = "DROP TABLE [tempPersonale" & NomePc & "] "
        EseguiSqlComm(sql)
        sql = "CREATE TABLE [tempPersonale" & NomePc & "] ("
        sql = sql & vbCrLf & " [id] [int] IDENTITY(1,1) NOT NULL,"
        sql = sql & vbCrLf & " [Badge] [nvarchar](255) NULL,"
        sql = sql & vbCrLf & " [Cognome] [nvarchar](255) NULL,"
        sql = sql & vbCrLf & " [Funzione] [nvarchar](255) NULL,"
        sql = sql & vbCrLf & " [TipoCosto] [nvarchar](255) NULL,"
        sql = sql & vbCrLf & " [TitoloBreve] [nvarchar](255) NULL,"
        sql = sql & vbCrLf & " [Contoreport] [nvarchar](255) NULL,"
        sql = sql & vbCrLf & " [Sede] [nvarchar](255) NULL,"
        sql = sql & vbCrLf & " [Curr] [nvarchar](255) NULL,"
        ' Salario, Diaria and the twelve month columns are NOT NULL with default 0, so the month
        ' sum and the pruning query later can add them without null checks.
        sql = sql & vbCrLf & " [Salario] [decimal](18,2) not  NULL default 0,"
        sql = sql & vbCrLf & " [Diaria] [decimal](18,2)  not  NULL default 0,"
        sql = sql & vbCrLf & " [DataInizio] [smalldatetime] NULL,"
        sql = sql & vbCrLf & " [DataFine] [smalldatetime] NULL,"
        sql = sql & vbCrLf & " [Anno] [INT] NULL,"
        sql = sql & vbCrLf & " [Descrizione] [nvarchar](50) NULL,"
        sql = sql & vbCrLf & " [Importo] decimal(18,2) NULL,"
        sql = sql & vbCrLf & " [Mese1] decimal(18,2) not null default 0,"
        sql = sql & vbCrLf & " [Mese2] decimal(18,2) not null default 0,"
        sql = sql & vbCrLf & " [Mese3] decimal(18,2) not null default 0,"
        sql = sql & vbCrLf & " [Mese4] decimal(18,2) not null default 0,"
        sql = sql & vbCrLf & " [Mese5] decimal(18,2) not null default 0,"
        sql = sql & vbCrLf & " [Mese6] decimal(18,2) not null default 0,"
        sql = sql & vbCrLf & " [Mese7] decimal(18,2) not null default 0,"
        sql = sql & vbCrLf & " [Mese8] decimal(18,2) not null default 0,"
        sql = sql & vbCrLf & " [Mese9] decimal(18,2) not null default 0,"
        sql = sql & vbCrLf & " [Mese10] decimal(18,2) not null default 0,"
        sql = sql & vbCrLf & " [Mese11] decimal(18,2) not null default 0,"
        sql = sql & vbCrLf & " [Mese12] decimal(18,2) not null default 0,"
        sql = sql & vbCrLf & " [Chiuso] [bit] NULL"
        sql = sql & vbCrLf & " )"
        EseguiSqlComm(sql)

        Righe_saltate = 0

        ' Reports True to the caller through the ByRef flag.
        verofalso = 1

        On Error GoTo L3
        iTries = 0

        ' While the workbook is opened and the Expat sheet is focused, errors jump to L0 instead
        ' of L3.
        On Error GoTo L0
        GetExcel(txtFile)
        FocusSheet("Expat")
        GoTo L1

L0: 'Code for handling the error.
        ' Keeps the error number in the shared Stringa variable before the cases below branch on
        ' it.
        Stringa = Err.Number
        Select Case Err.Number
            ' Error 440 triggers a reopen attempt and a Resume of the failing statement. Example:
            ' iTries counts 1 to 24 with a retry each time; on the 25th error the file is reported
            ' as locked and the sub exits.
            Case 440
                iTries = iTries + 1
                If iTries < 25 Then
                    On Error Resume Next
                    xlBook = MyXl.Workbooks.Open(txtFile)
                    On Error GoTo L0
                    Resume
                Else
                    On Error Resume Next
                    MsgBox("File locked ???")
                    CloseExcel()
                    xlBook = Nothing
                    MyXl = Nothing
                    Exit Sub
                End If
            ' Error 361 goes to L11, which resumes at the statement after the one that failed,
            ' with no message.
            Case 361
                GoTo L11
        End Select
        ' Any other error continues at L1, which focuses the Expat sheet again.
        Resume L1
L1:
        On Error GoTo L3
        FocusSheet("Expat")
        NomeTabExc = "Expat"
        ' Empties the staging table so that only rows from this workbook are read later.
        EseguiSqlComm("Delete  From tempPersonale" & NomePc)

        ia = 1
        ' A dynamic, optimistic recordset is opened so that AddNew and the updates through
        ' Cn_rcd1Update can write rows.
        rrcd1.Open("select * from tempPersonale" & NomePc, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

        ' Data starts at row 3 and at most 1998 rows are scanned. A row is skipped when column 1
        ' or column 2 is a single space or is treated as empty by IsNt.
        For i = 3 To 2000
            If MyXl.Application.Cells(i, 1).Value = " " Or IsNt(MyXl.Application.Cells(i, 1).Value) Then
                Righe_saltate = Righe_saltate + 1
                ' Righe_saltate counts every skipped row on the sheet, not only consecutive ones.
                ' Once it passes 500, the loop stops even before row 2000.
                If Righe_saltate > 500 Then
                    Exit For
                End If
            ElseIf MyXl.Application.Cells(i, 2).Value = " " Or IsNt(MyXl.Application.Cells(i, 2).Value) Then
                Righe_saltate = Righe_saltate + 1
                If Righe_saltate > 500 Then
                    Exit For
                End If
            Else
                ' From here, a failed field assignment shows its message through L3 and execution
                ' resumes at the next statement.
                On Error GoTo L3
                rrcd1.AddNew()
                ' The months are set to zero first, so the new row holds numbers even if reading a
                ' month cell fails.
                rrcd1.Fields("mese1").Value = 0
                rrcd1.Fields("mese2").Value = 0
                rrcd1.Fields("mese3").Value = 0
                rrcd1.Fields("mese4").Value = 0
                rrcd1.Fields("Mese5").Value = 0
                rrcd1.Fields("Mese6").Value = 0
                rrcd1.Fields("Mese7").Value = 0
                rrcd1.Fields("Mese8").Value = 0
                rrcd1.Fields("Mese9").Value = 0
                rrcd1.Fields("Mese10").Value = 0
                rrcd1.Fields("Mese11").Value = 0
                rrcd1.Fields("Mese12").Value = 0

                ' Moves the Excel selection to the current row. The values read below do not
                ' depend on it.
                MyXl.Application.Cells(i, 1).Select()


                ia = 1

                ' Columns 1 to 8 are read in fixed order: Badge, Cognome, Funzione, TipoCosto,
                ' TitoloBreve, ContoReport, Sede, Curr. Each is trimmed and converted to text.
                rrcd1.Fields("Badge").Value = Trim(CStr(MyXl.Application.Cells(i, ia).Value))
                ia = ia + 1
                rrcd1.Fields("cognome").Value = Trim(CStr(MyXl.Application.Cells(i, ia).Value))
                ia = ia + 1
                rrcd1.Fields("Funzione").Value = Trim(CStr(MyXl.Application.Cells(i, ia).Value))
                ia = ia + 1
                rrcd1.Fields("tipocosto").Value = Trim(CStr(MyXl.Application.Cells(i, ia).Value))
                ia = ia + 1
                rrcd1.Fields("titolobreve").Value = Trim(CStr(MyXl.Application.Cells(i, ia).Value))
                ia = ia + 1
                rrcd1.Fields("ContoReport").Value = Trim(CStr(MyXl.Application.Cells(i, ia).Value))
                ia = ia + 1
                rrcd1.Fields("sede").Value = Trim(CStr(MyXl.Application.Cells(i, ia).Value))
                ia = ia + 1
                rrcd1.Fields("Curr").Value = Trim(CStr(MyXl.Application.Cells(i, ia).Value))
                ia = ia + 1
                ' Salario (column 9) and Diaria (column 10) start at 0 and are only overwritten
                ' when the cell is not empty per IsNt. The trimmed text is assigned to the decimal
                ' field.
                rrcd1.Fields("salario").Value = 0
                If Not IsNt(Trim(CStr(MyXl.Application.Cells(i, ia).Value))) Then
                    rrcd1.Fields("salario").Value = Trim(CStr(MyXl.Application.Cells(i, ia).Value))
                End If


                ia = ia + 1
                rrcd1.Fields("Diaria").Value = 0
                If Not IsNt(Trim(CStr(MyXl.Application.Cells(i, ia).Value))) Then
                    rrcd1.Fields("Diaria").Value = Trim(CStr(MyXl.Application.Cells(i, ia).Value))
                End If
                ia = ia + 1
                ' Columns 11, 12 and 13 go in as trimmed text to DataInizio, DataFine and Anno.
                rrcd1.Fields("DataInizio").Value = Trim(CStr(MyXl.Application.Cells(i, ia).Value))
                ia = ia + 1
                rrcd1.Fields("DataFine").Value = Trim(CStr(MyXl.Application.Cells(i, ia).Value))
                ia = ia + 1
                rrcd1.Fields("Anno").Value = Trim(CStr(MyXl.Application.Cells(i, ia).Value))


                ia = ia + 1
                ' Column 14 marks the row closed when its trimmed text is exactly Y, TRUE or VERO.
                ' Like is given patterns without wildcards, so only the whole text matches.
                ' Anything else leaves 0.
                rrcd1.Fields("chiuso").Value = 0
                If Trim(CStr(MyXl.Application.Cells(i, ia).Value)) Like ("Y") Then
                    rrcd1.Fields("chiuso").Value = 1
                End If

                If Trim(CStr(MyXl.Application.Cells(i, ia).Value)) Like ("TRUE") Then
                    rrcd1.Fields("chiuso").Value = 1
                End If

                If Trim(CStr(MyXl.Application.Cells(i, ia).Value)) Like ("VERO") Then
                    rrcd1.Fields("chiuso").Value = 1
                End If
                ia = ia + 1
                ' The months sit in every other column. mese1 is read from column 15, and each
                ' later month skips one column: mese2 from 17, mese3 from 19, up to Mese12 from
                ' 37.
                rrcd1.Fields("mese1").Value = Trim(CStr(MyXl.Application.Cells(i, ia).Value))
                ia = ia + 1
                ia = ia + 1
                rrcd1.Fields("mese2").Value = Trim(CStr(MyXl.Application.Cells(i, ia).Value))
                ia = ia + 1
                ia = ia + 1
                rrcd1.Fields("mese3").Value = Trim(CStr(MyXl.Application.Cells(i, ia).Value))
                ia = ia + 1
                ia = ia + 1
                rrcd1.Fields("mese4").Value = Trim(CStr(MyXl.Application.Cells(i, ia).Value))
                ia = ia + 1
                ia = ia + 1
                rrcd1.Fields("Mese5").Value = Trim(CStr(MyXl.Application.Cells(i, ia).Value))
                ia = ia + 1
                ia = ia + 1
                rrcd1.Fields("Mese6").Value = Trim(CStr(MyXl.Application.Cells(i, ia).Value))
                ia = ia + 1
                ia = ia + 1
                rrcd1.Fields("Mese7").Value = Trim(CStr(MyXl.Application.Cells(i, ia).Value))
                ia = ia + 1
                ia = ia + 1
                rrcd1.Fields("Mese8").Value = Trim(CStr(MyXl.Application.Cells(i, ia).Value))
                ia = ia + 1
                ia = ia + 1
                rrcd1.Fields("Mese9").Value = Trim(CStr(MyXl.Application.Cells(i, ia).Value))
                ia = ia + 1
                ia = ia + 1
                rrcd1.Fields("Mese10").Value = Trim(CStr(MyXl.Application.Cells(i, ia).Value))
                ia = ia + 1
                ia = ia + 1
                rrcd1.Fields("Mese11").Value = Trim(CStr(MyXl.Application.Cells(i, ia).Value))
                ia = ia + 1
                ia = ia + 1
                rrcd1.Fields("Mese12").Value = Trim(CStr(MyXl.Application.Cells(i, ia).Value))

                ' Month fields that come out empty per IsNt are put back to 0, so that the sum
                ' below adds numbers.
                If IsNt(rrcd1.Fields("mese1").Value) Then rrcd1.Fields("mese1").Value = 0

                If IsNt(rrcd1.Fields("mese2").Value) Then rrcd1.Fields("mese2").Value = 0
                If IsNt(rrcd1.Fields("mese3").Value) Then rrcd1.Fields("mese3").Value = 0
                If IsNt(rrcd1.Fields("mese4").Value) Then rrcd1.Fields("mese4").Value = 0
                If IsNt(rrcd1.Fields("Mese5").Value) Then rrcd1.Fields("Mese5").Value = 0
                If IsNt(rrcd1.Fields("Mese6").Value) Then rrcd1.Fields("Mese6").Value = 0
                If IsNt(rrcd1.Fields("Mese7").Value) Then rrcd1.Fields("Mese7").Value = 0
                If IsNt(rrcd1.Fields("Mese8").Value) Then rrcd1.Fields("Mese8").Value = 0
                If IsNt(rrcd1.Fields("Mese9").Value) Then rrcd1.Fields("Mese9").Value = 0
                If IsNt(rrcd1.Fields("Mese10").Value) Then rrcd1.Fields("Mese10").Value = 0
                If IsNt(rrcd1.Fields("Mese11").Value) Then rrcd1.Fields("Mese11").Value = 0
                If IsNt(rrcd1.Fields("Mese12").Value) Then rrcd1.Fields("Mese12").Value = 0

                ' Importo is the sum of the twelve months. Example: 100 in each month gives 1200.
                varAppo = rrcd1.Fields("mese1").Value
                varAppo = varAppo + rrcd1.Fields("mese2").Value
                varAppo = varAppo + rrcd1.Fields("mese3").Value
                varAppo = varAppo + rrcd1.Fields("mese4").Value
                varAppo = varAppo + rrcd1.Fields("Mese5").Value
                varAppo = varAppo + rrcd1.Fields("Mese6").Value
                varAppo = varAppo + rrcd1.Fields("Mese7").Value
                varAppo = varAppo + rrcd1.Fields("Mese8").Value
                varAppo = varAppo + rrcd1.Fields("Mese9").Value
                varAppo = varAppo + rrcd1.Fields("Mese10").Value
                varAppo = varAppo + rrcd1.Fields("Mese11").Value
                varAppo = varAppo + rrcd1.Fields("Mese12").Value

                rrcd1.Fields("importo").Value = varAppo

                MyXl.Application.Cells(i, 1).Select()

                ' Cn_rcd1Update saves the added row before the next row is read.
                Cn_rcd1Update(rrcd1)
            End If
        Next i

        ' LocalStaff rows are appended to the same staging table. It is not emptied between the
        ' sheets, so both sheets feed the personale step.
        FocusSheet("LocalStaff")
        NomeTabExc = "LocalStaff"

        ' The skipped-row counter restarts, so each sheet gets its own limit of 500.
        Righe_saltate = 0
        ia = 1

        ' The recordset is closed and reopened on the staging table before the second sheet is
        ' read.
        Close_rrcd()
        rrcd1.Open("select * from tempPersonale" & NomePc, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

        For i = 3 To 2000
            If MyXl.Application.Cells(i, 1).Value = " " Or IsNt(MyXl.Application.Cells(i, 1).Value) Then
                Righe_saltate = Righe_saltate + 1
                If Righe_saltate > 500 Then
                    Exit For
                End If
            ElseIf MyXl.Application.Cells(i, 2).Value = " " Or IsNt(MyXl.Application.Cells(i, 2).Value) Then
                Righe_saltate = Righe_saltate + 1
                If Righe_saltate > 500 Then
                    Exit For
                End If
            Else
                On Error GoTo L3
                rrcd1.AddNew()

                MyXl.Application.Cells(i, 1).Select()

                ia = 1

                ' Uses the same column layout as the Expat sheet: eight text columns, then
                ' Salario, Diaria, the two dates, Anno, the closed flag, and the months in
                ' alternate columns from 15 to 37.
                rrcd1.Fields("Badge").Value = Trim(CStr(MyXl.Application.Cells(i, ia).Value))
                ia = ia + 1
                rrcd1.Fields("cognome").Value = Trim(CStr(MyXl.Application.Cells(i, ia).Value))
                ia = ia + 1
                rrcd1.Fields("Funzione").Value = Trim(CStr(MyXl.Application.Cells(i, ia).Value))
                ia = ia + 1
                rrcd1.Fields("tipocosto").Value = Trim(CStr(MyXl.Application.Cells(i, ia).Value))
                ia = ia + 1
                rrcd1.Fields("titolobreve").Value = Trim(CStr(MyXl.Application.Cells(i, ia).Value))
                ia = ia + 1
                rrcd1.Fields("ContoReport").Value = Trim(CStr(MyXl.Application.Cells(i, ia).Value))
                ia = ia + 1
                rrcd1.Fields("sede").Value = Trim(CStr(MyXl.Application.Cells(i, ia).Value))
                ia = ia + 1
                rrcd1.Fields("Curr").Value = Trim(CStr(MyXl.Application.Cells(i, ia).Value))
                ia = ia + 1
                rrcd1.Fields("salario").Value = 0
                ' In this pass, Salario and Diaria are only overwritten when the trimmed cell text
                ' is not the empty string, instead of using IsNt.
                If Trim(CStr(MyXl.Application.Cells(i, ia).Value)) <> "" Then rrcd1.Fields("salario").Value = Trim(CStr(MyXl.Application.Cells(i, ia).Value))
                ia = ia + 1
                rrcd1.Fields("Diaria").Value = 0
                If Trim(CStr(MyXl.Application.Cells(i, ia).Value)) <> "" Then rrcd1.Fields("Diaria").Value = Trim(CStr(MyXl.Application.Cells(i, ia).Value))
                ia = ia + 1
                rrcd1.Fields("DataInizio").Value = Trim(CStr(MyXl.Application.Cells(i, ia).Value))
                ia = ia + 1
                rrcd1.Fields("DataFine").Value = Trim(CStr(MyXl.Application.Cells(i, ia).Value))
                ia = ia + 1
                rrcd1.Fields("Anno").Value = Trim(CStr(MyXl.Application.Cells(i, ia).Value))
                ia = ia + 1
                ' Column 14 sets Chiuso to 1 only for the exact texts Y, TRUE or VERO.
                rrcd1.Fields("chiuso").Value = 0
                If Trim(CStr(MyXl.Application.Cells(i, ia).Value)) Like ("Y") Then
                    rrcd1.Fields("chiuso").Value = 1
                End If

                If Trim(CStr(MyXl.Application.Cells(i, ia).Value)) Like ("TRUE") Then
                    rrcd1.Fields("chiuso").Value = 1
                End If

                If Trim(CStr(MyXl.Application.Cells(i, ia).Value)) Like ("VERO") Then
                    rrcd1.Fields("chiuso").Value = 1
                End If

                ia = ia + 1
                ' Selects the first month cell (column 15) before it is read.
                MyXl.Application.Cells(i, ia).Select()
                rrcd1.Fields("mese1").Value = Trim(CStr(MyXl.Application.Cells(i, ia).Value))
                ia = ia + 1
                ia = ia + 1
                rrcd1.Fields("mese2").Value = Trim(CStr(MyXl.Application.Cells(i, ia).Value))
                ia = ia + 1
                ia = ia + 1
                rrcd1.Fields("mese3").Value = Trim(CStr(MyXl.Application.Cells(i, ia).Value))
                ia = ia + 1
                ia = ia + 1
                rrcd1.Fields("mese4").Value = Trim(CStr(MyXl.Application.Cells(i, ia).Value))
                ia = ia + 1
                ia = ia + 1
                rrcd1.Fields("Mese5").Value = Trim(CStr(MyXl.Application.Cells(i, ia).Value))
                ia = ia + 1
                ia = ia + 1
                rrcd1.Fields("Mese6").Value = Trim(CStr(MyXl.Application.Cells(i, ia).Value))
                ia = ia + 1
                ia = ia + 1
                rrcd1.Fields("Mese7").Value = Trim(CStr(MyXl.Application.Cells(i, ia).Value))
                ia = ia + 1
                ia = ia + 1
                rrcd1.Fields("Mese8").Value = Trim(CStr(MyXl.Application.Cells(i, ia).Value))
                ia = ia + 1
                ia = ia + 1
                rrcd1.Fields("Mese9").Value = Trim(CStr(MyXl.Application.Cells(i, ia).Value))
                ia = ia + 1
                ia = ia + 1
                rrcd1.Fields("Mese10").Value = Trim(CStr(MyXl.Application.Cells(i, ia).Value))
                ia = ia + 1
                ia = ia + 1
                rrcd1.Fields("Mese11").Value = Trim(CStr(MyXl.Application.Cells(i, ia).Value))
                ia = ia + 1
                ia = ia + 1
                rrcd1.Fields("Mese12").Value = Trim(CStr(MyXl.Application.Cells(i, ia).Value))

                ' Months left empty are put back to 0 before they are summed.
                If IsNt(rrcd1.Fields("mese1").Value) Then rrcd1.Fields("mese1").Value = 0

                If IsNt(rrcd1.Fields("mese2").Value) Then rrcd1.Fields("mese2").Value = 0
                If IsNt(rrcd1.Fields("mese3").Value) Then rrcd1.Fields("mese3").Value = 0
                If IsNt(rrcd1.Fields("mese4").Value) Then rrcd1.Fields("mese4").Value = 0
                If IsNt(rrcd1.Fields("Mese5").Value) Then rrcd1.Fields("Mese5").Value = 0
                If IsNt(rrcd1.Fields("Mese6").Value) Then rrcd1.Fields("Mese6").Value = 0
                If IsNt(rrcd1.Fields("Mese7").Value) Then rrcd1.Fields("Mese7").Value = 0
                If IsNt(rrcd1.Fields("Mese8").Value) Then rrcd1.Fields("Mese8").Value = 0
                If IsNt(rrcd1.Fields("Mese9").Value) Then rrcd1.Fields("Mese9").Value = 0
                If IsNt(rrcd1.Fields("Mese10").Value) Then rrcd1.Fields("Mese10").Value = 0
                If IsNt(rrcd1.Fields("Mese11").Value) Then rrcd1.Fields("Mese11").Value = 0
                If IsNt(rrcd1.Fields("Mese12").Value) Then rrcd1.Fields("Mese12").Value = 0

                ' Importo is computed as the sum of mese1 through Mese12, the same as in the Expat
                ' pass.
                varAppo = rrcd1.Fields("mese1").Value
                varAppo = varAppo + rrcd1.Fields("mese2").Value + rrcd1.Fields("mese3").Value + rrcd1.Fields("mese4").Value + rrcd1.Fields("Mese5").Value + rrcd1.Fields("Mese6").Value + rrcd1.Fields("Mese7").Value + rrcd1.Fields("Mese8").Value + rrcd1.Fields("Mese9").Value + rrcd1.Fields("Mese10").Value + rrcd1.Fields("Mese11").Value + rrcd1.Fields("Mese12").Value
                rrcd1.Fields("importo").Value = varAppo

                MyXl.Application.Cells(i, 1).Select()

                Cn_rcd1Update(rrcd1)
            End If

        Next i

        On Error GoTo L3
        Close_rrcd()

        ' All personale rows of year AnnoPrev are removed before the staging rows are inserted
        ' again, so running the import again replaces that year rather than adding duplicates.
        sql = "delete from personale where (anno = " & AnnoPrev & ") "
        EseguiSqlComm(sql)

        ' Drops staging rows that have nothing to carry over: TitoloBreve and Sede do not compare
        ' above '0', the month total is not above zero, and Salario plus Diaria is not above zero.
        ' All four conditions must hold.
        sql = "delete from tempPersonale" & NomePc & " where "
        sql = sql & vbCrLf & " not titolobreve > '0'"
        sql = sql & vbCrLf & " and  not sede > '0'"
        sql = sql & vbCrLf & " and not  (mese1+mese2+mese3+mese4+mese5+Mese6+mese7+mese8+mese9+Mese10+mese11+mese12) > 0 "
        sql = sql & vbCrLf & " and not  (salario+diaria)>0 "
        EseguiSqlComm(sql)
        With rrcd1
            ' Only staging rows with a badge and a Sede matching the value CaricaValore returns
            ' for these arguments are read. Single quotes are doubled so that the value can sit in
            ' the SQL string literal.
            .Open("select * from tempPersonale" & NomePc & "  where not badge is null and sede like '" & Replace(CaricaValore("elencosedi", "città", "idsede", 0), "'", "''") & "'", cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            Do While Not .EOF
                ' Checks whether a contact with this badge exists. Staging rows without a matching
                ' contact are skipped, and no personale row is written for them.
                sql = "select * from contatti where badge like '" & Replace(rrcd1.Fields("Badge").Value & "", "'", "''") & "'"
                rrcd2.Open(sql, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                If rrcd2.EOF Then
                    rrcd2.Close()
                Else
                    rrcd2.Close()
                    ' Opens personale filtered by year and contact id, which gives an updatable
                    ' recordset for AddNew.
                    rrcd2.Open("select * from personale where anno = " & AnnoPrev & " and  idcontatto= " & CaricaLikeValore("contatti", "idcontatto", "badge", rrcd1.Fields("Badge").Value), cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    rrcd2.AddNew()
                    ' From here, a lookup or conversion that fails leaves its field unset, and the
                    ' row is still saved.
                    On Error Resume Next
                    rrcd2.Fields("idContatto").Value = CaricaLikeValore("contatti", "idcontatto", "badge", rrcd1.Fields("Badge").Value)
                    ' idTipoContatto is derived from the contact id that was just assigned, so the
                    ' order of these two lines matters.
                    rrcd2.Fields("idTipoContatto").Value = F_IdTipoAnagrafica(rrcd2.Fields("idContatto").Value)

                    ' idprogetto defaults to 0 and is replaced by the project found through
                    ' TitoloBreve when that value is not empty.
                    rrcd2.Fields("idprogetto").Value = 0
                    If Not IsNt(.Fields("titolobreve").Value) Then
                        rrcd2.Fields("idprogetto").Value = CaricaLikeValore("progetti", "id", "titolobreve", .Fields("titolobreve").Value)
                    End If

                    If Not IsNt(rrcd2.Fields("idprogetto").Value) And Not IsNt(rrcd1.Fields("ContoReport").Value) Then
                        ' The account is searched by ContoReport. Column text is passed in with
                        ' the project condition placed in front of contoreport, which narrows the
                        ' match to accounts of the resolved project.
                        rrcd2.Fields("idconto").Value = CaricaLikeValore("conti", "idconto", " idprogetto = " & rrcd2.Fields("idprogetto").Value & " and contoreport", .Fields("ContoReport").Value)
                    End If
                    rrcd2.Fields("IdValuta").Value = F_Valuta(.Fields("Curr").Value)
                    ' Currency, office, contribution type and function are resolved to ids by
                    ' lookups on the staging text values.
                    rrcd2.Fields("idsede").Value = CaricaLikeValore("elencosedi", "idsede", "città", .Fields("sede").Value)
                    rrcd2.Fields("IdTipoContributo").Value = CaricaLikeValore("tipocontributo", "idtipocontributo", "tipocontributo", .Fields("tipocosto").Value)
                    rrcd2.Fields("IdFunzione").Value = CaricaLikeValore("funzione", "IdFunzione", "DescrizioneFunzione", .Fields("Funzione").Value)
                    rrcd2.Fields("cognome").Value = rrcd1.Fields("cognome").Value
                    rrcd2.Fields("DataStart").Value = rrcd1.Fields("DataInizio").Value
                    ' DataFine is copied only when it is on or after DataStart. Otherwise it stays
                    ' unset on the new row.
                    If CDate(rrcd1.Fields("DataFine").Value) >= CDate(rrcd2.Fields("DataStart").Value) Then
                        rrcd2.Fields("DataFine").Value = rrcd1.Fields("DataFine").Value
                    End If

                    rrcd2.Fields("Diaria").Value = rrcd1.Fields("Diaria").Value
                    rrcd2.Fields("DiariaMax").Value = rrcd1.Fields("Diaria").Value
                    ' ImportoNetto is Giorni times Diaria plus Salario, with Giorni fixed at 26.
                    ' Example: Diaria 40 and Salario 1000 give 26*40+1000 = 2040.
                    rrcd2.Fields("Giorni").Value = 26
                    rrcd2.Fields("salario").Value = rrcd1.Fields("salario").Value
                    rrcd2.Fields("ImportoNetto").Value = rrcd2.Fields("Giorni").Value * rrcd2.Fields("Diaria").Value + rrcd2.Fields("salario").Value

                    rrcd2.Fields("ContrMae").Value = 0
                    rrcd2.Fields("Donazione").Value = 0
                    rrcd2.Fields("Annullamento").Value = 0
                    ' Annullamento is set only when chiuso is not null and is true.
                    If Not IsNt(rrcd1.Fields("chiuso").Value) AndAlso CBool(rrcd1.Fields("chiuso").Value) Then
                        rrcd2.Fields("Annullamento").Value = True
                    End If

                    rrcd2.Fields("Anno").Value = rrcd1.Fields("Anno").Value
                    On Error Resume Next
                    ' The rate is looked up from the ISO code of the currency, the 31 December of
                    ' Anno, and the project.
                    rrcd2.Fields("Tasso").Value = F_TassoMedioRendiconto(F_ValutaIso(rrcd2.Fields("IdValuta").Value), CDate("31/12/" & rrcd2.Fields("Anno").Value), rrcd2.Fields("idprogetto").Value)
                    rrcd2.Fields("importo").Value = rrcd1.Fields("importo").Value
                    rrcd2.Fields("mese1").Value = rrcd1.Fields("mese1").Value
                    rrcd2.Fields("mese2").Value = rrcd1.Fields("mese2").Value
                    rrcd2.Fields("mese3").Value = rrcd1.Fields("mese3").Value
                    rrcd2.Fields("mese4").Value = rrcd1.Fields("mese4").Value
                    rrcd2.Fields("Mese5").Value = rrcd1.Fields("Mese5").Value
                    rrcd2.Fields("Mese6").Value = rrcd1.Fields("Mese6").Value
                    rrcd2.Fields("Mese7").Value = rrcd1.Fields("Mese7").Value
                    rrcd2.Fields("Mese8").Value = rrcd1.Fields("Mese8").Value
                    rrcd2.Fields("Mese9").Value = rrcd1.Fields("Mese9").Value
                    rrcd2.Fields("Mese10").Value = rrcd1.Fields("Mese10").Value
                    rrcd2.Fields("Mese11").Value = rrcd1.Fields("Mese11").Value
                    rrcd2.Fields("Mese12").Value = rrcd1.Fields("Mese12").Value
                    ' The row is saved before the next two lookups, so the min and max queries on
                    ' personale include this row's own dates.
                    rrcd2.Update()

                    ' DataFunzione gets the contact's earliest DataStart in personale.
                    ' CessateFunzioni gets the latest datafine, but is replaced by this row's
                    ' DataFine when that date is not later. Example: with a max of 31/12 and a
                    ' DataFine of 30/06, CessateFunzioni becomes 30/06.
                    rrcd2.Fields("DataFunzione").Value = CaricaLikeValore("personale", "Min(DataStart)", "idcontatto", rrcd2.Fields("idContatto").Value)
                    rrcd2.Fields("CessateFunzioni").Value = CaricaLikeValore("personale", "Max(datafine)", "idcontatto", rrcd2.Fields("idContatto").Value)
                    If CDate(rrcd2.Fields("DataFine").Value) <= CDate(rrcd2.Fields("CessateFunzioni").Value) Then
                        rrcd2.Fields("CessateFunzioni").Value = rrcd2.Fields("DataFine").Value
                    End If

                    ' A second Update saves the two derived dates, then rrcd2 is closed so that it
                    ' can be reopened for the next staging row.
                    rrcd2.Update()
                    rrcd2.Close()
                End If
                .MoveNext()
            Loop


            .Close()
        End With
        ' The normal path falls through to the shared teardown at L2.
        On Error GoTo L2
        GoTo L2
L3:
        ' Shows the error text and continues after the failing statement, so one bad cell or field
        ' does not abort the whole import.
        MsgBox(Err.Description)
        Resume Next
L11:
        ' Handles error 361 from the workbook-opening step by moving on without a message.
        Resume Next
L2:
        ' Teardown closes the recordsets, hides Excel and closes it. The last Close_rrcd runs
        ' under Resume Next, so an already closed recordset raises no error.
        Close_rrcd()
        MyXl.Application.Visible = 0
        CloseExcel()
        On Error Resume Next
        Close_rrcd()

        Exit Sub



    End Sub

End Module
