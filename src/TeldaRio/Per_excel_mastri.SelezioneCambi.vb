' Fills an Excel sheet with a project header and then the records of the TblInput query, grouped
' by the value in their first field. The sheet's font is reset first. Rows 1 to 6 are filled from
' the project's row in the progetti table and from DateArray, and row 7 gets bold column titles.
' Each run of records that share Fields(0) gets a coloured title row and is closed by a Media row,
' whose AVERAGE formulas cover columns D and E. A thin grid is then drawn around the table. The
' sub relies on module-level state set elsewhere: MyXl, xlSheet, cn, TblInput, Id_Progetto and the
' shared recordset rrcd0.
Partial Module Per_excel_mastri


    ''' <summary>
    ''' Stringa names the sheet to focus, but the sub reuses it, so on return the caller's variable
    ''' holds the last Average formula written. DateArray must reach index 19, and N_Interim-1 must
    ''' be a valid index into it.
    ''' </summary>
    Public Sub Crea_Excel_Selezione_Cambi(ByRef Stringa As String, ByRef N_revisione As Integer, ByRef N_Interim As Integer, ByRef DateArray() As Date)

        ' NumeroLivelli is module-level state that this sub sets to zero before writing anything.
        NumeroLivelli = 0

        Dim rif(10) As Integer

        Dim kr As Integer
        Dim KBold As Double
        Dim jr As Integer

        Dim h As Short = 0
        Dim i As Short
        Dim K0 As Short
        Dim K1 As Short
        Dim KK As Short
        Dim j As Short
        Dim xcom As String
        Dim K2 As Integer
        Dim g As Integer = 0
        Dim y_tot As Double
        Dim add1_year As Integer
        Dim Y_first As Integer

        Dim CommessaNr As String
        Dim Y_db1 As Integer
        Dim Y_db2 As Integer
        Dim NroReport As String

        Dim i_tit As Integer
        Dim y_scarto As Integer
        Dim y_riga As Integer

        Dim n_report As Integer
        Dim ris_m_Annuale As New ADODB.Recordset

        Dim h_row As Integer

        Dim y_inizio_costi As Integer

        Dim con_Int As Boolean

        ' Excel is made visible and the named sheet focused before any write, since every later
        ' MyXl.Application.Cells call and Selection acts on the active sheet.
        MyXl.Application.Visible = True
        GestisciExcel.FocusSheet(Stringa)


        'RIPRISTINO TUTTE LE FORMATTAZIONI
        MyXl.Application.Cells.Select()
        xlSheet.Range("A1").Activate()

        ' All cells are selected just above, so these two Font blocks apply to the whole sheet. It
        ' ends in Times New Roman 8 with no underline, strikethrough or other effects; bold and
        ' fill colour are not reset.
        With MyXl.Application.Selection.Font

            .Name = "Times New Roman"
            .Strikethrough = False
            .Superscript = False
            .Subscript = False
            .OutlineFont = False
            .Shadow = False
            .Underline = Microsoft.Office.Interop.Excel.XlUnderlineStyle.xlUnderlineStyleNone

        End With
        With MyXl.Application.Selection.Font
            .Name = "Times New Roman"
            .Size = 8
            .Strikethrough = False
            .Superscript = False
            .Subscript = False
            .OutlineFont = False
            .Shadow = False
            .Underline = Microsoft.Office.Interop.Excel.XlUnderlineStyle.xlUnderlineStyleNone

        End With


        y_tot = 0
        h = 0
        ris_m_Annuale = New ADODB.Recordset
        ' From here on any run-time error jumps to Prob14, which shows it, resumes at label 1000 and
        ' leaves the sub; cells already written stay on the sheet.
        On Error GoTo Prob14


        ' TblInput is read through a static client-side cursor on cn. Field 0 is the grouping key,
        ' and fields 1 onward are copied to the sheet.
        With ris_m_Annuale
            .ActiveConnection = cn
            .CursorType = ADODB.CursorTypeEnum.adOpenStatic
            .LockType = ADODB.LockTypeEnum.adLockOptimistic
            .CursorLocation = ADODB.CursorLocationEnum.adUseClient
            .Open(TblInput)

        End With

        xcom = ""

        h_row = 0

        ' Only the first matching project row is used. Each of its header labels is written only
        ' when its field passes the IsNt check.
        TblInput2 = "Select * from progetti where id = " & Id_Progetto

        rrcd0.Open(TblInput2, cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)

        ' If no project matches Id_Progetto, MoveFirst raises and the error handler ends the sub
        ' with its message after only the header formatting.
        rrcd0.MoveFirst()

        NroReport = rrcd0.Fields("number").Value

        y_scarto = 1
        y_riga = 1

        If IsNt(rrcd0.Fields("projectlocation").Value) = False Then
            MyXl.Application.Cells(1, 2).Value = "Project Location :"
            MyXl.Application.Cells(1, 3).Value = rrcd0.Fields("projectlocation").Value

        End If


        If IsNt(rrcd0.Fields("kindofproject").Value) = False Then
            MyXl.Application.Cells(2, 2).Value = "Kind of Project"
            MyXl.Application.Cells(2, 3).Value = rrcd0.Fields("kindofproject").Value

        End If

        If IsNt(rrcd0.Fields("number").Value) = False Then
            MyXl.Application.Cells(4, 2).Value = "Project Number:"
            MyXl.Application.Cells(4, 3).Value = rrcd0.Fields("number").Value

        End If


        ' DateArray slots are fixed: 17 is the start, 18 the end, and 19 the extended end, shown
        ' in column F only when it differs from 18. N_Interim-1 gives the end of the reporting
        ' period. An index outside the array raises and goes to Prob14.
        MyXl.Application.Cells(5, 2).Value = "Project Duration: From" & DateArray(17) & " to " & DateArray(18)
        If DateArray(18) <> DateArray(19) Then
            MyXl.Application.Cells(5, 6).Value = "Extention to  " & DateArray(19)
        End If
        MyXl.Application.Cells(5, 8).Value = "Reporting period: From " & DateArray(17) & " to " & DateArray(N_Interim - 1)

        If IsNt(N_revisione) = False Then

            MyXl.Application.Cells(6, 2).Value = "Revision of Budget Nr. " & N_revisione

        End If

        rrcd0.Close()


        j = 0


        ' Row 7 carries five bold titles in columns A to E, and the grid drawn at the end starts
        ' from this row.
        j = j + 1
        MyXl.Application.Cells(7, j).Font.Bold = True
        MyXl.Application.Cells(7, j).Value = "Valuta"

        j = j + 1

        MyXl.Application.Cells(7, j).Font.Bold = True
        MyXl.Application.Cells(7, j).Value = "Data Inizio"

        j = j + 1


        MyXl.Application.Cells(7, j).Font.Bold = True
        MyXl.Application.Cells(7, j).Value = "Data Fine"

        j = j + 1
        MyXl.Application.Cells(7, j).Font.Bold = True
        MyXl.Application.Cells(7, j).Value = "Cambio applicato"


        j = j + 1
        MyXl.Application.Cells(7, j).Font.Bold = True
        MyXl.Application.Cells(7, j).Value = "Cambio Calcolato"

        j = j + 1

        j = 0

        ' y_inizio_costi is the running sheet row. It is raised at the top of every record, so the
        ' first record of a new group lands one row below the last data row, and that blank row
        ' falls inside the Average range.
        y_inizio_costi = 8

        n_report = 0

        While ris_m_Annuale.EOF = False

            With ris_m_Annuale

                y_inizio_costi = y_inizio_costi + 1

                ' A change in Fields(0) closes the previous group, so records must arrive ordered
                ' by that field; a key that reappears later starts a second block. Example: y_riga
                ' is 8 and data sits in rows 10 and 11. The next group's first record lifts the
                ' row to 12, so y_scarto is 4 and Media row 13 gets =Average(R[-4]C:R[-1]C), rows
                ' 9 to 12. Title row 9 and blank row 12 are empty in D and E, so only the data
                ' rows count.
                If IsNt(xcom) = False And xcom <> .Fields(0).Value Then

                    y_scarto = y_inizio_costi - y_riga
                    Stringa = "=Average(R[-" & y_scarto & "]C:R[-1]C)"
                    y_inizio_costi = y_inizio_costi + 1


                    MyXl.Application.Cells(y_inizio_costi, 2).Value = "Media"
                    MyXl.Application.Cells(y_inizio_costi, 2).Font.Bold = True
                    MyXl.Application.Cells(y_inizio_costi, 4).Value = Stringa
                    MyXl.Application.Cells(y_inizio_costi, 4).Font.Bold = True
                    MyXl.Application.Cells(y_inizio_costi, 5).Value = Stringa
                    MyXl.Application.Cells(y_inizio_costi, 5).Font.Bold = True


                    ' The Media row becomes the new base for y_scarto, and one blank row is left
                    ' before the next title. Continuing the example: y_riga becomes 13, the title
                    ' goes on row 15 and data starts at row 16.
                    y_riga = y_inizio_costi
                    y_inizio_costi = y_inizio_costi + 2
                    ' Each title row is made bold, size 12, with fill colour index 33 over columns
                    ' 1 to Fields.Count-1. Only column 1 gets a value: the group key.
                    For i = 1 To .Fields.Count - 1

                        MyXl.Application.Cells(y_inizio_costi, i).Select()
                        MyXl.Application.Cells(y_inizio_costi, i).Font.Bold = True
                        With MyXl.Application.Selection.Font
                            .Name = "Times New Roman"
                            .Size = 12
                        End With
                        With MyXl.Application.Selection.Interior
                            .ColorIndex = 33
                        End With


                    Next
                    xcom = .Fields(0).Value

                    MyXl.Application.Cells(y_inizio_costi, 1).Value = .Fields(0).Value
                    MyXl.Application.Cells(y_inizio_costi, 1).Font.Bold = True
                    y_inizio_costi = y_inizio_costi + 1

                End If

                ' Numbers for the first group: measuring starts from row 8, the title goes on row
                ' 9, and data starts at row 10.
                If IsNt(xcom) Then
                    'primo giro annulla variabile riferimento
                    y_riga = 8
                    y_inizio_costi = 9
                    For i = 1 To .Fields.Count - 1

                        MyXl.Application.Cells(y_inizio_costi, i).Select()
                        MyXl.Application.Cells(y_inizio_costi, i).Font.Bold = True
                        With MyXl.Application.Selection.Font
                            .Name = "Times New Roman"
                            .Size = 12
                        End With
                        With MyXl.Application.Selection.Interior
                            .ColorIndex = 33
                        End With


                    Next
                    xcom = .Fields(0).Value

                    MyXl.Application.Cells(y_inizio_costi, 1).Value = .Fields(0).Value
                    MyXl.Application.Cells(y_inizio_costi, 1).Font.Bold = True

                    y_inizio_costi = y_inizio_costi + 1

                End If


                ' Field i goes to column i+1, so column A stays empty on data rows and the key
                ' appears only in the group title. With five fields, fields 1 to 4 fill columns B
                ' to E under the row-7 titles.
                j = 1
                For i = 1 To .Fields.Count - 1
                    j = j + 1
                    MyXl.Application.Cells(y_inizio_costi, j).Value = .Fields(i).Value

                Next


            End With
            ris_m_Annuale.MoveNext()

        End While

        ' The last group is closed here with no blank row, since no further record raised the
        ' counter. Data ending at row 17 after a Media row at 13 gives y_scarto 4 and a Media row
        ' 18 over rows 14 to 17. With no records, the Media row falls on row 9 and averages rows 2
        ' to 8, which hold no numbers in D and E.
        y_scarto = y_inizio_costi - y_riga
        Stringa = "=Average(R[-" & y_scarto & "]C:R[-1]C)"

        y_inizio_costi = y_inizio_costi + 1
        rif(n_report) = y_inizio_costi
        If n_report < 100 Then
            n_report = n_report + 1
        End If

        MyXl.Application.Cells(y_inizio_costi, 2).Value = "Media"
        MyXl.Application.Cells(y_inizio_costi, 2).Font.Bold = True
        MyXl.Application.Cells(y_inizio_costi, 4).Value = Stringa
        MyXl.Application.Cells(y_inizio_costi, 4).Font.Bold = True
        MyXl.Application.Cells(y_inizio_costi, 5).Value = Stringa
        MyXl.Application.Cells(y_inizio_costi, 5).Font.Bold = True
        ris_m_Annuale.Close()


        ' The grid runs from A7 to the column ModuliUniversali.Lettera(5) returns, down to the
        ' last Media row. Diagonals are removed, and thin automatic-colour outer edges and inner
        ' verticals are drawn; inner horizontals are left as they are.
        xlSheet.Range("A7:" & ModuliUniversali.Lettera(5) & CStr(y_inizio_costi)).Select()

        With MyXl.Application.Selection
            With .Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlDiagonalDown)
                .LineStyle = Microsoft.Office.Interop.Excel.Constants.xlNone
            End With
            With .Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlDiagonalUp)
                .LineStyle = Microsoft.Office.Interop.Excel.Constants.xlNone
            End With
            With .Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeLeft)
                .LineStyle = Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous
                .Weight = Microsoft.Office.Interop.Excel.XlBorderWeight.xlThin
                .ColorIndex = Microsoft.Office.Interop.Excel.Constants.xlAutomatic
            End With
            With .Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeTop)
                .LineStyle = Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous
                .Weight = Microsoft.Office.Interop.Excel.XlBorderWeight.xlThin
                .ColorIndex = Microsoft.Office.Interop.Excel.Constants.xlAutomatic
            End With
            With .Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeBottom)
                .LineStyle = Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous
                .Weight = Microsoft.Office.Interop.Excel.XlBorderWeight.xlThin
                .ColorIndex = Microsoft.Office.Interop.Excel.Constants.xlAutomatic
            End With
            With .Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeRight)
                .LineStyle = Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous
                .Weight = Microsoft.Office.Interop.Excel.XlBorderWeight.xlThin
                .ColorIndex = Microsoft.Office.Interop.Excel.Constants.xlAutomatic
            End With

            With .Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlInsideVertical)
                .LineStyle = Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous
                .Weight = Microsoft.Office.Interop.Excel.XlBorderWeight.xlThin
                .ColorIndex = Microsoft.Office.Interop.Excel.Constants.xlAutomatic
            End With

            With .Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlInsideHorizontal)

            End With


        End With


1000:
        ' The normal path reaches label 1000 and leaves here, so Prob14 runs only after an error.
        Exit Sub

Prob14:
        ' The error is shown here, as the sibling budget sheets do: Resume clears it before leaving.
        MsgBox(Err.Description)
        ' rrcd0 is module-level, so if the error struck between its Open and Close it is closed
        ' here, leaving it closed for the next Open.
        If rrcd0.State <> ADODB.ObjectStateEnum.adStateClosed Then rrcd0.Close()
        Resume 1000

    End Sub


End Module
