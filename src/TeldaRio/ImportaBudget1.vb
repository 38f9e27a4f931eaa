''' <summary>
''' Copies rows of the "Budget" sheet of an Excel workbook into a per-computer ADODB import table,
''' one record per row whose first cell is not empty. Rows are read from row 3 downward through the
''' Excel application's Cells. The module-level Rig, Col and Saltati counters hold the current row,
''' the current column and the run of empty rows. The scan stops after 201 consecutive empty rows or
''' past row 10000. The workbook is then closed.
''' </summary>
Module ImportaBudget1
    Dim Saltati As Short
    Dim Rig As Short
    Dim Col As Short
    ''' <summary>
    ''' Any runtime error shows its message and resumes at the next statement, so a cell or field
    ''' that fails leaves that value unset and the import goes on.
    ''' </summary>
    Public Sub ImportaBudget(ByRef NomeFileXls As String)
        On Error GoTo L0
        ' Application.Cells reads the active sheet, so the workbook must be opened and "Budget"
        ' focused before any row is read.
        GetExcel(NomeFileXls)
        FocusSheet("Budget")
        Saltati = 0
        ' The keyset cursor with pessimistic locking lets AddNew and Update write rows straight
        ' into the table while it stays open.
        Dim MyR As New ADODB.Recordset
        With MyR
            ' The table name carries the NomePc suffix so each computer fills its own import
            ' table.
            .Open("tempContiImportazione" & NomePc, ModuliUniversali.cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            Rig = 1
            Rig = 3
            ' Rows are scanned from 3 up to 10000 at most, so Rig stays well inside the Short
            ' range.
            Do
                Col = 0
                ' Only column 1 decides whether a row is imported; a row with data elsewhere but
                ' nothing in column 1 is skipped.
                If IsNt(MyXl.Application.Cells(Rig, 1).Value) Then
                    Saltati = Saltati + 1
                    ' Saltati counts consecutive empty rows only, so 201 empty rows in a row
                    ' end the import.
                    If Saltati > 200 Then
                        Exit Do
                    End If
                Else
                    ' Any non-empty row resets the run of empty rows, so gaps of up to 200 rows
                    ' between data blocks are passed over.
                    Saltati = 0
                    ' The record is begun here and saved only by Update at the end of the branch,
                    ' after every field has been assigned.
                    .AddNew()
                    Col = Col + 1
                    ' Selecting the first cell of the row makes the current row visible in Excel
                    ' during the import.
                    MyXl.Application.Cells(Rig, Col).select()
                    .Fields("Titolo").Value = MyXl.Application.Cells(Rig, Col).Value
                    Col = Col + 1
                    .Fields("dettaglio").Value = MyXl.Application.Cells(Rig, Col).Value
                    Col = Col + 1
                    .Fields("bitem").Value = MyXl.Application.Cells(Rig, Col).Value
                    Col = Col + 1
                    .Fields("nomeconto").Value = MyXl.Application.Cells(Rig, Col).Value
                    Col = Col + 1
                    .Fields("PdC").Value = MyXl.Application.Cells(Rig, Col).Value
                    Col = Col + 1
                    .Fields("UnMisura").Value = MyXl.Application.Cells(Rig, Col).Value
                    Col = Col + 1
                    .Fields("Quant").Value = MyXl.Application.Cells(Rig, Col).Value
                    Col = Col + 1
                    .Fields("Price").Value = MyXl.Application.Cells(Rig, Col).Value
                    Col = Col + 1
                    .Fields("IsoValuta").Value = MyXl.Application.Cells(Rig, Col).Value
                    Col = Col + 1
                    .Fields("BudgetProposal").Value = MyXl.Application.Cells(Rig, Col).Value

                    .Fields("BudgetApproved").Value = MyXl.Application.Cells(Rig, Col).Value
                    Col = Col + 1
                    .Fields("Revision1").Value = MyXl.Application.Cells(Rig, Col).Value
                    Col = Col + 1
                    .Fields("Revision2").Value = MyXl.Application.Cells(Rig, Col).Value
                    Col = Col + 1
                    .Fields("Revision3").Value = MyXl.Application.Cells(Rig, Col).Value
                    Col = Col + 1
                    .Fields("Revision4").Value = MyXl.Application.Cells(Rig, Col).Value
                    Col = Col + 1
                    .Fields("Revision5").Value = MyXl.Application.Cells(Rig, Col).Value


                    ' Revision1 through Revision5 take columns 11 to 15, so the monthly values
                    ' start at column 16; Budget1 through Budget12 fill columns 16 to 27.
                    Col = Col + 1
                    .Fields("Budget1").Value = MyXl.Application.Cells(Rig, Col).Value
                    Col = Col + 1
                    .Fields("Budget2").Value = MyXl.Application.Cells(Rig, Col).Value
                    Col = Col + 1
                    .Fields("Budget3").Value = MyXl.Application.Cells(Rig, Col).Value
                    Col = Col + 1
                    .Fields("Budget4").Value = MyXl.Application.Cells(Rig, Col).Value
                    Col = Col + 1
                    .Fields("Budget5").Value = MyXl.Application.Cells(Rig, Col).Value
                    Col = Col + 1
                    .Fields("Budget6").Value = MyXl.Application.Cells(Rig, Col).Value
                    Col = Col + 1
                    .Fields("Budget7").Value = MyXl.Application.Cells(Rig, Col).Value
                    Col = Col + 1
                    .Fields("Budget8").Value = MyXl.Application.Cells(Rig, Col).Value
                    Col = Col + 1
                    .Fields("Budget9").Value = MyXl.Application.Cells(Rig, Col).Value
                    Col = Col + 1
                    .Fields("Budget10").Value = MyXl.Application.Cells(Rig, Col).Value
                    Col = Col + 1
                    .Fields("Budget11").Value = MyXl.Application.Cells(Rig, Col).Value
                    Col = Col + 1
                    .Fields("Budget12").Value = MyXl.Application.Cells(Rig, Col).Value
                    .Update()
                End If
                Rig = Rig + 1
                If Rig > 10000 Then
                    Exit Do
                End If
            Loop
            ' The recordset is closed before CloseExcel, so both resources are released once the
            ' loop ends.
            .Close()
        End With
        CloseExcel()
        ' Exit Sub keeps the normal path from running into the error handler below.
        Exit Sub
L0:
        MsgBox(Err.Description)
        Resume Next
    End Sub

End Module
