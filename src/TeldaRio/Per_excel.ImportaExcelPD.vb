' Imports a ledger sheet from an Excel workbook into the ContabilitaProgettoXLS table.
' Importa_ExcelPD opens the file with GetExcel, switches to the "PN" sheet and empties the table.
' It then copies fixed columns of each row into the shared recordset rrcd1 on connection cn,
' saving every row with Cn_rcd1Update. Afterwards it deletes rows that carry no amount and closes
' Excel. MyXl, xlBook, iTries and Righe_saltate are module-level state shared with the Excel
' helper routines.
Imports Microsoft.Office.Interop
Partial Module Per_excel

    ''' <summary>
    ''' verofalso is set to True on entry.
    ''' </summary>
    Public Sub Importa_ExcelPD(ByRef txtFile As String, ByRef C_Progetto As Double, ByRef verofalso As Boolean)
        Dim NumRiga As Short
        Dim NumIntestazioni As Short

        ' Righe_saltate counts every blank row in the sheet, not only consecutive ones, so reading
        ' stops after 501 blank rows in total.
        Righe_saltate = 0
        verofalso = True

        rrcd1.ActiveConnection = cn
        rrcd1.CursorType = ADODB.CursorTypeEnum.adOpenKeyset
        rrcd1.LockType = ADODB.LockTypeEnum.adLockPessimistic

        On Error GoTo Errrr
        iTries = 0
        On Error GoTo errGetExcel
        GetExcel(txtFile)

        FocusSheet("PN")

        GoTo Prosegui

errGetExcel:
        Stringa = Err.Number
        Select Case Err.Number
            ' Error 440 is retried by reopening the workbook, and Resume re-runs the statement
            ' that failed; once iTries reaches 25, Excel is closed and nothing is imported.
            Case 440
                iTries = iTries + 1
                If iTries < 25 Then
                    On Error Resume Next
                    xlBook = MyXl.Workbooks.Open(txtFile)
                    On Error GoTo errGetExcel
                    Resume
                Else
                    On Error Resume Next
                    MsgBox("File locked ???")
                    CloseExcel()
                    xlBook = Nothing
                    MyXl = Nothing
                    Exit Sub
                End If
            ' Error 361 is ignored, and the import goes ahead.
            Case 361
                Resume Prosegui
            ' Any other error while opening closes Excel and exits before the table is touched.
            Case Else
                On Error Resume Next
                CloseExcel()
                xlBook = Nothing
                MyXl = Nothing
                Exit Sub
        End Select

Prosegui:
        ' From here on, errors jump to Chiudi, which closes the recordset and Excel.
        On Error GoTo Chiudi

        MyXl.Application.Visible = True

        ' The table is emptied first, so afterwards it holds only the rows from this file.
        EseguiSqlComm("Delete  From ContabilitaProgettoXLS")
        NumIntestazioni = 1
        rrcd1.Open("ContabilitaProgettoXls", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        ' Data starts at row 5, and column 2 (the date) decides whether a row is empty: a single
        ' space or a null value counts as a skipped row.
        For NumRiga = 5 To 10000
            If MyXl.Application.Cells(NumRiga, 2).Value = " " Or IsNt(MyXl.Application.Cells(NumRiga, 2).Value) Then
                Righe_saltate = Righe_saltate + 1
                If Righe_saltate > 500 Then Exit For
                GoTo SaltaRiga
            End If

            ' Errrr resumes at the next statement, so a cell that fails to convert only loses that
            ' field, and the row is still saved.
            On Error GoTo Errrr

            rrcd1.AddNew()
            MyXl.Application.Cells(NumRiga, 1).Select()
            ' Both amounts start at 0 so that rows with neither amount can be removed by the
            ' delete that runs after the loop.
            rrcd1.Fields("importodepositi").Value = 0
            rrcd1.Fields("importoprelievi").Value = 0

            ' Columns 1, 7, 8 and 14 have no field mapping and are ignored.
            For NumIntestazioni = 1 To 17
                '                             'Cells return primo livello, poi coordiante 
                Select Case NumIntestazioni
                    Case 1 ' la descrizine
                    Case 2

                        ' The date in column 2 fills three fields; DateSerial rebuilds it from
                        ' year, month and day, which drops any time part.
                        rrcd1.Fields("dataTransazione").Value = DateSerial(Year(MyXl.Application.Cells(NumRiga, NumIntestazioni).Value), Month(MyXl.Application.Cells(NumRiga, NumIntestazioni).Value), Microsoft.VisualBasic.DateAndTime.Day(MyXl.Application.Cells(NumRiga, NumIntestazioni).Value))
                        rrcd1.Fields("DataReport").Value = DateSerial(Year(MyXl.Application.Cells(NumRiga, NumIntestazioni).Value), Month(MyXl.Application.Cells(NumRiga, NumIntestazioni).Value), Microsoft.VisualBasic.DateAndTime.Day(MyXl.Application.Cells(NumRiga, NumIntestazioni).Value))
                        rrcd1.Fields("DataFattura").Value = DateSerial(Year(MyXl.Application.Cells(NumRiga, NumIntestazioni).Value), Month(MyXl.Application.Cells(NumRiga, NumIntestazioni).Value), Microsoft.VisualBasic.DateAndTime.Day(MyXl.Application.Cells(NumRiga, NumIntestazioni).Value))
                    Case 3
                        If Not IsNt(MyXl.Application.Cells(NumRiga, NumIntestazioni).Value) Then
                            rrcd1.Fields("Ref_Nr").Value = MyXl.Application.Cells(NumRiga, NumIntestazioni).Value
                        Else
                            ' Without a reference, the sheet row number is used instead; for
                            ' example, row 12 gets Ref_Nr 12.
                            rrcd1.Fields("Ref_Nr").Value = NumRiga
                        End If

                    Case 4
                        rrcd1.Fields("ProgettoXls").Value = MyXl.Application.Cells(NumRiga, NumIntestazioni).Value
                    Case 5
                        rrcd1.Fields("BItemXls").Value = Trim(MyXl.Application.Cells(NumRiga, NumIntestazioni).Value)

                    Case 6
                        rrcd1.Fields("Badge").Value = Trim(MyXl.Application.Cells(NumRiga, NumIntestazioni).Value)

                    Case 9
                        rrcd1.Fields("Checks").Value = MyXl.Application.Cells(NumRiga, NumIntestazioni).Value
                    Case 10
                        rrcd1.Fields("Voucher").Value = MyXl.Application.Cells(NumRiga, NumIntestazioni).Value
                    Case 11
                        rrcd1.Fields("Description").Value = MyXl.Application.Cells(NumRiga, NumIntestazioni).Value

                    Case 12
                        rrcd1.Fields("Valutaxls").Value = Trim(MyXl.Application.Cells(NumRiga, NumIntestazioni).Value)
                    Case 13
                        'contocod
                        rrcd1.Fields("contocpxls").Value = Trim(MyXl.Application.Cells(NumRiga, NumIntestazioni).Value)
                    Case 15
                        If Not IsNt(MyXl.Application.Cells(NumRiga, NumIntestazioni).Value) Then
                            rrcd1.Fields("importodepositi").Value = MyXl.Application.Cells(NumRiga, NumIntestazioni).Value
                        End If

                    Case 16
                        If Not IsNt(MyXl.Application.Cells(NumRiga, NumIntestazioni).Value) Then
                            rrcd1.Fields("importoprelievi").Value = MyXl.Application.Cells(NumRiga, NumIntestazioni).Value
                        End If
                    Case 17
                        If Not IsNt(MyXl.Application.Cells(NumRiga, NumIntestazioni).Value) Then
                            rrcd1.Fields("IdSedeAmm").Value = MyXl.Application.Cells(NumRiga, NumIntestazioni).Value
                        End If

                End Select

            Next

            Cn_rcd1Update(rrcd1)

SaltaRiga:
        Next


        rrcd1.Close()
        On Error GoTo OutNorec
OutNorec:

        ' Removes rows where neither amount was given, whether both are zero or both are null.
        EseguiSqlComm("delete from contabilitaprogettoxls where importodepositi=0 and importoprelievi=0")
        EseguiSqlComm("delete from contabilitaprogettoxls where  importodepositi is null and importoprelievi is null")

        Close_rrcd()

Chiudi:

        ' The state check is needed because an error in the middle of the loop reaches here with
        ' rrcd1 still open.
        If rrcd1.State <> ADODB.ObjectStateEnum.adStateClosed Then rrcd1.Close()
        MyXl.Application.Visible = False
        CloseExcel()
        On Error Resume Next


        Exit Sub
Errrr:
        Resume Next
        Resume Next

    End Sub
    ''' <summary>
    ''' Shows the name of the worksheet that is active in the shared Excel instance MyXl.
    ''' </summary>
    Sub ShowNameFromInsideXL()
        MsgBox("'" & MyXl.Application.ActiveSheet.NAME & "' is the currently active worksheet.")
    End Sub
End Module
