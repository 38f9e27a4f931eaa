' Drives one Microsoft Excel instance through COM interop: it opens or creates a workbook, picks a
' sheet, fills cells from an ADO query, formats and saves the result, then quits Excel and
' releases the COM objects. The shared fields MyXl, xlBook and xlSheet link the calls, so GetExcel
' or CreateExcel must run before any routine that uses MyXl, and FocusSheet or CreateExcel must
' set xlSheet before routines that format it. DetectExcel and ExcelProcessInit take a snapshot of
' the Excel processes around startup, and CloseExcel uses that snapshot to choose which process to
' kill after quitting. Other helpers manage named ranges, worksheets, file dialogs, file names and
' the killing of Access and Excel processes.
Imports System.Runtime.InteropServices

Module GestisciExcel
    Public TestXls As String


    Private hWnd As Integer
    Const WM_USER As Short = &H400S

    ''' <summary>
    ''' The Alias binds to the ANSI entry points, and declaring lpWindowName as Integer lets a
    ''' caller pass 0 so that FindWindow matches a window of the given class whatever its title.
    ''' </summary>
    Public Declare Function FindWindow Lib "user32" Alias "FindWindowA" (ByVal lpClassName As String, ByVal lpWindowName As Integer) As Integer
    Public Declare Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal hWnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer

    ''' <summary>
    ''' Kills every running process whose name begins with MSACCESS. The shared variable sql serves
    ''' as scratch space for each name and is set back to empty at the end.
    ''' </summary>
    Public Sub AccessProcessKill()
        Dim p As Process
        For Each p In Process.GetProcesses
            ' a process that ended meanwhile can no longer be read: it is skipped
            Try
                sql = p.ProcessName.ToString
            Catch ex As InvalidOperationException
                Continue For
            End Try
            ' The Like pattern matches "MSACCESS" itself and any longer name that starts with it.
            If sql Like "MSACCESS*" Then p.Kill()
        Next
        sql = ""
    End Sub

    ' --- *** GESTIONE EXCEL ***---

    Public NomeTabExc As String
    ''' <summary>
    ''' MyXl, xlBook and xlSheet are the application, workbook and sheet that nearly every routine
    ''' below works on. GetExcel, CreateExcel and FocusSheet set them, and CloseExcel releases them.
    ''' </summary>
    Public MyXl As Microsoft.Office.Interop.Excel.Application
    Public xlBook As Microsoft.Office.Interop.Excel.Workbook
    Public xlSheet As Microsoft.Office.Interop.Excel.Worksheet
    Public wksSheetByIndex As Microsoft.Office.Interop.Excel.Worksheet
    Public wksSheetByName As Microsoft.Office.Interop.Excel.Worksheet
    Public wkbNew As Microsoft.Office.Interop.Excel.Workbook
    Public wkbCurrent As Microsoft.Office.Interop.Excel.Workbook
    Public wksNewSheet As Microsoft.Office.Interop.Excel.Worksheet
    Public wksNewSheets As Microsoft.Office.Interop.Excel.Worksheet

    Private MyXlProcesses() As Process
    Private MyXlProcessesId As Integer
    Private XlsIsRunning As Boolean
    Private AccessIsRunning As Boolean

    ''' <summary>
    ''' Runs in GetExcel before the new application object is created, so XlsIsRunning describes
    ''' Excel processes that already existed. CloseExcel and ExcelProcessKill read this flag to
    ''' decide whether to kill the first Excel process or only the recorded one.
    ''' </summary>
    Private Sub DetectExcel()
        XlsIsRunning = False
        MyXlProcesses = Process.GetProcessesByName("Excel")
        If IsNt(MyXlProcesses.Length) Then
        Else
            XlsIsRunning = True
        End If
    End Sub


    Private Sub ExcelProcessInit()
        Try
            MyXlProcesses = Process.GetProcessesByName("Excel")
            MyXlProcessesId = 0
            Dim RunningProcess() As Process = Process.GetProcessesByName("Excel")
            If RunningProcess.Length > 0 Then
                MyXlProcessesId = RunningProcess(RunningProcess.Length - 1).Id
            End If

        Catch e As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Works in two modes. When XlsIsRunning is False, the first process that GetProcessesByName
    ''' returns is killed. Otherwise only the process whose id ExcelProcessInit recorded is killed,
    ''' and exceptions in that loop are ignored.
    ''' </summary>
    Public Sub ExcelProcessKill()
        ' interrompe solo il processo excel aperto dal programma, il resto viene interrotto da chiudi programanm login
        Dim p() As Process
        If XlsIsRunning = False Then
            p = Process.GetProcessesByName("Excel")
            p(0).Kill()
        Else
            Try
                p = Process.GetProcessesByName("Excel")
                For i As Integer = 0 To p.Length - 1
                    If p(i).Id = MyXlProcessesId Then
                        p(i).Kill()
                    End If
                Next
            Catch e As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Kills every process whose upper-cased name starts with EXCEL, whoever started it. Unlike
    ''' AccessProcessKill, it leaves the last process name in sql.
    ''' </summary>
    Public Sub ExcelProcessStop()
        Dim p As Process
        For Each p In Process.GetProcesses
            sql = p.ProcessName.ToString
            If UCase(sql) Like "EXCEL*" Then p.Kill()
        Next
    End Sub

    ''' <summary>
    ''' Builds a colour sample. It opens a new workbook based on ExpForm.xlsx in the temp folder,
    ''' writes 1 to 99 down column A, and gives each row the interior ColorIndex equal to its row
    ''' number. Values the palette rejects raise an error that Resume Next skips, so those rows keep
    ''' their number but get no colour.
    ''' </summary>
    Private Sub EsportaColoriExcel()
        Dim NomeFile As String = NomeFolderTemp & "\ExpForm.xlsx"
        GetExcel(NomeFile)
        For i = 1 To 99
            MyXl.Application.Cells(i, 1).Select()
            MyXl.Application.Cells(i, 1).Value = i
            With MyXl.Application.Selection.Interior
                On Error Resume Next
                ' --- necessario x le prime 17
                .ColorIndex = i
            End With
        Next
    End Sub

    ''' <summary>
    ''' Sets columns B to AJ wide, then AutoFits them, and AutoFits the rows last so that row
    ''' heights use the final column widths. The Select calls fail unless xlSheet is the sheet shown
    ''' in the active window, because MyXl.Selection reads that window.
    ''' </summary>
    Public Sub AutoDimensionaColonne()
        xlSheet.Columns("B:AJ").Select()
        MyXl.Selection.ColumnWidth = 56.89
        xlSheet.Columns("B:AJ").EntireColumn.AutoFit()
        xlSheet.Cells.Select()
        xlSheet.Cells.EntireRow.AutoFit()
    End Sub

    ''' <summary>
    ''' Any ".xlsx" in the name is removed and one is added back, so both "Report" and "Report.xlsx"
    ''' propose "Report.xlsx". SaveCopyAs writes the chosen file but leaves the open workbook under
    ''' its own name, and CloseExcel then ends the session. If the dialog is cancelled, Excel stays
    ''' open and hidden.
    ''' </summary>
    Public Sub SalvaXls(ByVal NomeFile As String)
        MyXl.Application.Visible = False
        On Error Resume Next
        NomeFile = Replace(NomeFile, ".xlsx", "")
        CommonDialog1.FileName = NomeFile & ".xlsx"
        CommonDialog1.Filter = "xls files(*.xlsx)|*.xlsx|xls files(*.xls)|*.xls|tutti i files(*.*)|*.*"
        CommonDialog1.FilterIndex = 0
        CommonDialog1.DefaultExt = "xlsx"
        On Error GoTo Errore
        If CommonDialog1.ShowDialog() = DialogResult.OK Then
            xlBook.SaveCopyAs(CommonDialog1.FileName)
            CloseExcel()
        Else
            Exit Sub
        End If
        Exit Sub
Errore:
        MsgBox(Err.Description)
        Resume Next
    End Sub


    ''' <summary>
    ''' Opens the query on the shared connection cn with a keyset cursor. MoveLast followed by
    ''' MoveFirst fills RecordCount and puts the cursor back at the first row, where
    ''' CopyFromRecordset starts copying. For example, 10 rows of 4 fields sent to Cella "A2" fill
    ''' A2:D11, with values only and no field names. On an error the query text goes to
    ''' SalvaInTxtComando and execution resumes at the next statement.
    ''' </summary>
    Public Sub ExportRsetInXls(ByVal Cella As String, ByVal TestoQuery As String)
        ' The counters are reset first, so callers read 0 and 0 after an empty result or an early
        ' failure.
        N_RigheRset = 0
        N_ColRset = 0
        On Error Resume Next
        MyXl.Application.Visible = True
        MyXl.Application.Range(Cella).Select()
        On Error Resume Next
        xlSheet.Range(Cella).Activate()
        On Error GoTo Errore
        Dim rstAdo As ADODB.Recordset
        rstAdo = New ADODB.Recordset
        rstAdo.Open(TestoQuery, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        If Not rstAdo.EOF Then
            rstAdo.MoveLast()
            rstAdo.MoveFirst()
            N_RigheRset = rstAdo.RecordCount
            N_ColRset = rstAdo.Fields.Count
            MyXl.Application.Range(Cella).CopyFromRecordset(rstAdo)
            MyXl.Cells.Select()
            MyXl.Cells.EntireColumn.AutoFit()
            MyXl.Cells.EntireRow.AutoFit()
        Else
            ' se vuoto non esporto nulla
        End If
        rstAdo.Close()
        Exit Sub
Errore:
        MsgBox(Err.Description)
        SalvaInTxtComando(TestoQuery)
        Resume Next
    End Sub

    ''' <summary>
    ''' DetectExcel runs before the application object is created so that its check does not count
    ''' this new instance, and ExcelProcessInit runs afterwards so that the new process is included.
    ''' Workbooks.Add with a path creates a new unsaved workbook based on that file instead of
    ''' opening the file. This routine does not set xlSheet.
    ''' </summary>
    Public Sub GetExcel(ByRef NomeFile As String)
        On Error Resume Next
        On Error GoTo Errore

        Err.Clear()

        DetectExcel()
        MyXl = New Microsoft.Office.Interop.Excel.ApplicationClass
        xlBook = MyXl.Workbooks.Add(NomeFile)
        MyXl.Visible = False
        xlBook.Activate()
        MyXl.Application.Visible = True
        ExcelProcessInit()
        Exit Sub
Errore:
        MsgBox(Err.Description)
        Resume Next
    End Sub

    ''' <summary>
    ''' CreateObject("Excel.Sheet") returns a workbook, and its first worksheet becomes xlSheet and
    ''' its Application becomes MyXl. DetectExcel and ExcelProcessInit are not called here, so
    ''' XlsIsRunning and the recorded id keep their earlier values. Errors are ignored, so a failure
    ''' can leave these fields Nothing.
    ''' </summary>
    Public Sub CreateExcel(Optional ByRef NomeFile As String = "")
        On Error Resume Next
        Err.Clear()

        xlBook = CreateObject("Excel.Sheet")
        xlSheet = xlBook.Worksheets(1)
        MyXl = xlBook.Application
        MyXl.Application.Visible = True
        xlBook.Windows(1).Visible = True
        Exit Sub
        Resume Next
    End Sub

    ''' <summary>
    ''' If IsNt accepts Tabella, each worksheet is offered in turn. Yes selects it and writes its
    ''' name back through the ByRef Tabella, Cancel empties Tabella, and No moves on to the next
    ''' sheet. If a name is given, that sheet is selected directly. In both cases xlSheet ends up
    ''' taken from xlBook.
    ''' </summary>
    Public Sub FocusSheet(Optional ByRef Tabella As String = "")
        On Error GoTo errore
        Dim res As Integer
        MyXl.Application.Visible = False
        If IsNt(Tabella) Then
            For i = 1 To MyXl.Application.Worksheets.Count
                Dim wkbCurrent As Microsoft.Office.Interop.Excel.Workbook
                wkbCurrent = MyXl.Application.ActiveWorkbook
                wksSheetByIndex = MyXl.Application.Worksheets(i)
                wkbCurrent = Nothing

                ITA = "' è il Foglio di Lavoro che cerchi?"
                ENG = "' is the sheet you are looking for?"
                ESP = "' es la hoja que está buscando?"
                POR = "' é a folha que você está procurando?"
                FRA = "' est la feuille que vous cherchez?"

                ' OkCancel (1) plus AbortRetryIgnore (2) gives 3, the value of YesNoCancel.
                ' Question and DefaultButton2 are added to that, so the box offers Yes, No and
                ' Cancel with No as the default.
                res = MsgBox("'" & MyXl.Application.Worksheets(i).NAME & S_Ask, MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2)
                'Sheet1' è il Foglio di Lavoro che cerchi?
                If res = MsgBoxResult.Yes Then
                    Tabella = MyXl.Application.Worksheets(i).NAME
                    MyXl.Application.Worksheets(Tabella).select()
                    xlSheet = MyXl.Application.Sheets(Tabella)
                    xlSheet = xlBook.Worksheets(Tabella)
                    GoTo Exit1
                ElseIf res = MsgBoxResult.Cancel Then
                    Tabella = ""
                    GoTo Exit1
                End If
            Next
        Else


            MyXl.Application.Visible = True
            MyXl.Application.Worksheets(Tabella).select()
            xlSheet = MyXl.Application.Sheets(Tabella)
            xlSheet = xlBook.Worksheets(Tabella)
            GoTo Exit1
        End If

        ' This point is reached only when every sheet was answered No. The shared Errore flag is
        ' set and Excel is closed.
        Errore = True
        CloseExcel()

        Exit Sub

Exit1:

        MyXl.Application.Visible = True
        Exit Sub

' Resume Next skips any failing step, so a wrong sheet name leaves xlSheet unchanged.
errore:
        Resume Next
    End Sub
    ''' <summary>
    ''' Setting obj to Nothing clears only this ByVal copy. The caller's fields still refer to the
    ''' released wrappers, so MyXl, xlBook and xlSheet must be reassigned by GetExcel or CreateExcel
    ''' before they are used again. GC.Collect runs whether or not the release succeeds.
    ''' </summary>
    Private Sub releaseObject(ByVal obj As Object)
        Try
            Marshal.ReleaseComObject(obj)
            obj = Nothing
        Catch ex As Exception
            obj = Nothing
        Finally
            GC.Collect()
        End Try
    End Sub

    ''' <summary>
    ''' The order is: hide the window, close the workbook without saving, quit, then release the
    ''' sheet, the book and the application, from the inner object outwards. The Excel process is
    ''' killed only when no Excel was running before GetExcel. The Close error number is stored in
    ''' the shared Stringa.
    ''' </summary>
    Public Sub CloseExcel()
        On Error Resume Next
        MyXl.Application.Parent.Windows(1).Visible = False
        On Error GoTo errortes
        xlBook.Close(False)
        Stringa = Err.Number
        MyXl.Application.Quit()
        MyXl.Quit()
        releaseObject(xlSheet)
        releaseObject(xlBook)
        releaseObject(MyXl)

        If XlsIsRunning = False Then
            ExcelProcessKill()
        End If
        Exit Sub
errortes:
        Resume Next
    End Sub

    ''' <summary>
    ''' DisplayAlerts is switched off so that Excel deletes the sheet without asking for
    ''' confirmation. Because errors resume, it is switched back on even when the name does not
    ''' exist, and in that case the function returns False.
    ''' </summary>
    Public Function DeleteWorksheet(ByRef strSheetName As String) As Boolean
        On Error Resume Next
        MyXl.Application.DisplayAlerts = False
        MyXl.ActiveWorkbook.Worksheets(strSheetName).Delete()
        MyXl.Application.DisplayAlerts = True
        DeleteWorksheet = (Err.Number = 0)
    End Function

    ''' <summary>
    ''' Excel names the added sheet itself, and that generated name is passed to DeleteWorksheet.
    ''' </summary>
    Public Sub TestDeleteWorksheet()
        Dim shtInBook As Microsoft.Office.Interop.Excel.Worksheet
        Dim strNewSheetName As String

        'first, add a new sheet and show it by its name
        shtInBook = MyXl.Worksheets.Add
        strNewSheetName = shtInBook.Name
        MsgBox("'" & strNewSheetName & "' has been added to the Worksheets collection.")

        'now try to delete it
        If DeleteWorksheet(strNewSheetName) Then
            MsgBox("'" & strNewSheetName & "' has been deleted from the Worksheets collection.")
        Else
            MsgBox("An error occurred while trying to delete '" & strNewSheetName & _
                   "' from the Worksheets collection.")
        End If
    End Sub

    ''' <summary>
    ''' Writes the range name, its address and one line per cell to the Debug output. If the range
    ''' has no name, the failing Name lookup is skipped, strName stays empty, and the report says
    ''' "Range not named". The error is cleared at the end so that callers do not see it.
    ''' </summary>
    Public Sub PrintRangeInfo(ByRef rngCurrent As Microsoft.Office.Interop.Excel.Range)
        Dim rngCell As Microsoft.Office.Interop.Excel.Range
        Dim strAddress As String
        Dim strName As String
        Dim strList As String

        'build a list of the individual cells in the range. This illustrates
        'how ranges can be treated like collections.
        strList = ""
        On Error Resume Next
        strName = rngCurrent.Name.NAME & " (" & rngCurrent.Name.RefersTo & ")"
        strAddress = rngCurrent.Address
        For Each rngCell In rngCurrent.Cells
            If IsNt(rngCell) Then
                strList = strList & "Cell(" & rngCell.Address & ") Is empty." & vbCrLf
            Else
                strList = strList & "Cell(" & rngCell.Address & ") = " & _
                    rngCell.Value & " Formula " & rngCell.Formula & vbCrLf
            End If
        Next
        Debug.Print(IIf(Len(strName) > 0, "Range Name = " & strName, "Range not named") _
            & vbCrLf & "Address = " & strAddress & vbCrLf & strList)
        Debug.Print("**********************************")
        Debug.Print("")
        If Err.Number > 0 Then
            Err.Clear()
        End If

    End Sub

    ''' <summary>
    ''' The bounds are inclusive and equal bounds are allowed. For example, with bounds 10 and 20
    ''' and cells 5, "x", 15 and 25, only the cells holding 5 and 25 get the highlight font colour
    ''' and the function returns True. If no cell is out of bounds, the result keeps its default of
    ''' False.
    ''' </summary>
    Public Function OutOfBounds(ByRef rngToCheck As Microsoft.Office.Interop.Excel.Range, ByRef _
                    lngLowValue As Integer, ByRef lngHighValue As Integer, Optional ByRef _
                    lngHighlightColor As Integer = 255) As Boolean
        Dim i As Integer
        Dim j As Integer
        Dim rngCell As Microsoft.Office.Interop.Excel.Range

        'VALIDITY CHECK FOR VALUE PARAMETERS
        If lngLowValue > lngHighValue Then
            Err.Raise(vbObjectError + 513, "OutOfBounds Procedure", _
            "Invalid bounds parameters submitted: Low value must be lower than high value.")
        End If

        'HIGHLIGHTING RANGE
        With rngToCheck
            For i = 1 To .Rows.Count
                For j = 1 To .Columns.Count
                    rngCell = .Cells(i, j)
                    'CHECK IF CELL VALUE IS NUMERIC (TO AVOID ERRORS
                    'WHEN COMPARISON WITH NON-NUMERIC VALUES OCCUR)
                    If IsNumeric(rngCell.Value) Then
                        'CHECK VALUE FOR OUT OF BOUNDS
                        If rngCell.Value < lngLowValue Or rngCell.Value > lngHighValue Then
                            'ATTENTION GIVING FORMAT
                            rngCell.Font.Color = lngHighlightColor
                            OutOfBounds = True
                        End If
                    End If
                Next
            Next
        End With
    End Function

    ''' <summary>
    ''' Works on the current region around the active cell. The first loop only records whether
    ''' strNewName exists anywhere, and the name comparisons ignore case. The second loop looks for
    ''' a name that already covers this region: the same name returns True at once, and a different
    ''' name with a conflict elsewhere lets the user redefine the range or give up.
    ''' </summary>
    Public Function NameCurrentRegion(ByRef strNewName As String) As Boolean

        Dim rngCurrent As Microsoft.Office.Interop.Excel.Range
        Dim nam As Microsoft.Office.Interop.Excel.Name
        Dim i As Boolean
        Dim blnNameExists As Boolean

        On Error Resume Next

        'determine the current region and set it to rngCurrent
        rngCurrent = MyXl.ActiveCell.CurrentRegion

        'set the error handler
        On Error GoTo err_NameCurrentRegion
        For Each nam In MyXl.ActiveWorkbook.Names
            If UCase(nam.NameLocal) = UCase(strNewName) Then blnNameExists = True
        Next nam
        'loop through the names collection of the workbook

        For Each nam In MyXl.ActiveWorkbook.Names
            ' checking name without Worksheet or Workbook qualifier
            If nam.RefersToRange.Address = rngCurrent.Address Then
                i = True
                If UCase(nam.NameLocal) = UCase(strNewName) Then
                    'range is already named, so simply return true
                    NameCurrentRegion = True
                    Exit Function
                ElseIf blnNameExists Then

                    'offer the user the opportunity to rename the range if we have
                    'a name conflict
                    If MsgBox("The current region is already a named as '" & nam.NameLocal & "'." _
                        & vbCrLf & " and the range '" & strNewName & _
                        "' already exists elsewhere in this workbook. Do you want to delete the existing named range definition " _
                        & " and redefine it as '" & strNewName & "'?", vbYesNo, _
                        "Redefine existing range name?") = vbYes Then
                        'if we are here, rename by first deleting the existing range, then create a
                        'new range name on the current region
                        MyXl.ActiveWorkbook.Names(nam.NameLocal).Delete()
                        rngCurrent.Name = strNewName
                        NameCurrentRegion = True
                        Exit Function

                    Else
                        'escape hatch if offer to rename is declined
                        NameCurrentRegion = False
                        Exit Function

                    End If
                End If

            End If
        Next nam

        'check to see if a name with the given name already exists
        'this is useful if a different range is already defined with the new name
        If blnNameExists Then

            If MsgBox("'" & strNewName & "' already exists in this workbook and defines a different range." & _
               " Do you want to delete the existing range name and redefine it to cover the range: " & vbCrLf & _
                rngCurrent.Address, vbYesNo, "Redefine Range '" & strNewName & "'?") = _
                vbNo Then
                NameCurrentRegion = False
                Exit Function
            End If
            ' The old definition is deleted before the assignment below so that the name refers
            ' only to the current region.
            MyXl.ActiveWorkbook.Names(strNewName).Delete()

        End If

        'now add the new name and exit with a return of true
        rngCurrent.Name = strNewName
        NameCurrentRegion = True

Exit_NameCurrentRegion:
        Exit Function
err_NameCurrentRegion:
        'the following lines will execute if an error occurs
        MsgBox("Error #" & Err.Number & " - " & Err.Description & _
            "(Name = '" & strNewName & "')")
        NameCurrentRegion = False
        Resume Exit_NameCurrentRegion

    End Function

    '
    'sample calling code
    '
    Public Sub TestNameCurrentRegion(ByRef NomeFile As String)
        NameCurrentRegion(NomeFile)
    End Sub

    Public Function FormulasRange() As Microsoft.Office.Interop.Excel.Range

        Dim fmu As Microsoft.Office.Interop.Excel.Range

        On Error Resume Next

        'check the Range object for the formulas of the active worksheet
        fmu = MyXl.ActiveSheet.UsedRange.SpecialCells(Microsoft.Office.Interop.Excel.XlCellType.xlCellTypeFormulas)

        'check non-zero value for err. number -- should be 0 if formulas found
        If Err.Number <> 0 Then
            fmu = Nothing
        End If
        'return the range object
        FormulasRange = fmu

    End Function

    ''' <summary>
    ''' Relies on FormulasRange returning Nothing when the active sheet has no formula cells.
    ''' </summary>
    Public Sub TestFormulasRange()

        Dim fmu As Microsoft.Office.Interop.Excel.Range

        fmu = FormulasRange

        If fmu Is Nothing Then
            MsgBox("The active sheet contains no formulas.")
        Else
            MsgBox("There are " & fmu.Cells.Count & " cells that contain formulas in the active sheet.")
        End If

    End Sub

    ''' <summary>
    ''' Returns the active cell's address in absolute form, such as "$B$5", only when that cell lies
    ''' in B3:B11 of the active sheet.
    ''' </summary>
    Public Function CellAddress() As String

        Dim rngCell As Microsoft.Office.Interop.Excel.Range

        rngCell = MyXl.Range("B3:B11")

        For Each rngCell In MyXl.Range("B3:B11").Cells
            If MyXl.ActiveCell.Address = rngCell.Address Then
                CellAddress = MyXl.ActiveCell.Address
                Exit Function
            End If
        Next
        CellAddress = "Cell not in list."
    End Function

    ''' <summary>
    ''' SaveCopyAs writes the file but leaves the active workbook under its own name and in its
    ''' current saved state.
    ''' </summary>
    Public Function SaveBookAs(ByRef strFileName As String) As Boolean
        MyXl.ActiveWorkbook.SaveCopyAs(strFileName)
    End Function

    ''' <summary>
    ''' Errors are ignored, so a name that Excel rejects, such as one already used by another sheet,
    ''' leaves the sheet's name unchanged.
    ''' </summary>
    Public Function ChangeName(ByRef strNewName As String) As Boolean
        On Error Resume Next
        MyXl.ActiveSheet.NAME = strNewName
    End Function

    ''' <summary>
    ''' If NameFromPath gives an empty name, the function exits. A workbook already open under the
    ''' same name, compared without regard to case, is only activated, and the function returns
    ''' without setting OpenBook, so the result is False. True comes only from a successful
    ''' Workbooks.Open.
    ''' </summary>
    Public Function OpenBook(ByRef strFilePath As String) As Boolean
        Dim wkbWorkBook As Microsoft.Office.Interop.Excel.Workbook
        Dim strName As String

        On Error GoTo err_OpenBook

        strName = NameFromPath(strFilePath)
        If Len(strName) = 0 Then Exit Function

        If MyXl.Workbooks.Count > 0 Then

            For Each wkbWorkBook In MyXl.Workbooks
                If UCase(wkbWorkBook.Name) = UCase(strName) Then

                    wkbWorkBook.Activate()
                    Exit Function

                End If
            Next
        End If

        MyXl.Workbooks.Open(strFilePath)
        OpenBook = True

Exit_OpenBook:
        Exit Function

err_OpenBook:

        OpenBook = False
        Resume Exit_OpenBook

    End Function

    ''' <summary>
    ''' Returns the part after the last backslash, but only when a dot follows that backslash. For
    ''' "C:\Dati\Report.xlsx" the backslash is at 8 and the dot at 15, which gives "Report.xlsx".
    ''' For "C:\Dati.old\Report" the dot at 8 comes before the backslash at 12, and a bare
    ''' "Report.xlsx" has no backslash, so both give "".
    ''' </summary>
    Public Function NameFromPath(ByRef strPath As String) As String

        Dim intPos As Integer
        Dim blnIsNameOnly As Boolean

        intPos = InStrRev(strPath, "\")
        blnIsNameOnly = InStrRev(strPath, ".") > intPos

        NameFromPath = ""
        If intPos > 0 Then
            If blnIsNameOnly Then
                NameFromPath = Right(strPath, Len(strPath) - intPos)
            End If
        End If

    End Function

    ''' <summary>
    ''' SheetsInNewWorkbook is changed only for the Add. The string "False" discards the new
    ''' workbook and returns Nothing. The original count is restored on both branches.
    ''' </summary>
    Public Function CreateNewWorkbook(Optional ByRef strBookName As String = "", Optional ByRef _
                        intNumSheets As Short = 3) As Microsoft.Office.Interop.Excel.Workbook
        Dim intSheets As Short

        'set the error handling
        On Error Resume Next

        intSheets = MyXl.Application.SheetsInNewWorkbook

        'if intSheets already equals intNumSheets, there is no need to set the property
        If intSheets <> intNumSheets Then
            MyXl.Application.SheetsInNewWorkbook = intNumSheets
        End If
        'add a new workbook
        wkbNew = MyXl.Workbooks.Add
        'return the property to its original value
        MyXl.Application.SheetsInNewWorkbook = intSheets
        ' strBookName is used only in this check; the workbook keeps the name Excel gives it, and
        ' wkbNew keeps a reference to it.
        If strBookName <> "False" Then
            'return the reference to the newly created workbook
            CreateNewWorkbook = wkbNew
        Else
            wkbNew.Close(False)
            wkbNew = Nothing
        End If

    End Function

    ''' <summary>
    ''' Adds two worksheets to the active workbook. The first goes before the active sheet, and the
    ''' second is added with Count set to 1. The shared fields wksNewSheet and wksNewSheets keep
    ''' references to them.
    ''' </summary>
    Public Sub AddWorksheet()
        Dim wkbCurrent As Microsoft.Office.Interop.Excel.Workbook
        wkbCurrent = MyXl.Application.ActiveWorkbook

        wksNewSheet = MyXl.Application.Worksheets.Add()
        wksNewSheets = MyXl.Application.Worksheets.Add(, , 1)
        wkbCurrent = Nothing
    End Sub

    ''' <summary>
    ''' Replaces each listed character with an underscore. Because Stringa is ByRef, the caller's
    ''' variable changes too. For example, "Prova 1/2.xlsx" becomes "Prova_1_2_xlsx", so the dot
    ''' before the extension is lost as well.
    ''' </summary>
    Public Function Controlla_stringaSalva(ByRef Stringa As String) As String
        Stringa = Replace(Stringa, " ", "_")
        Stringa = Replace(Stringa, ",", "_")
        Stringa = Replace(Stringa, "°", "_")
        Stringa = Replace(Stringa, "/", "_")
        Stringa = Replace(Stringa, "'", "_")
        Stringa = Replace(Stringa, "&", "_")
        Stringa = Replace(Stringa, "@", "_")
        Stringa = Replace(Stringa, "'", "_")
        Stringa = Replace(Stringa, Chr(34), "_")
        Stringa = Replace(Stringa, "-", "_")
        Stringa = Replace(Stringa, ".", "_")
        Stringa = Replace(Stringa, "+", "_")
        Stringa = Replace(Stringa, "_", "_")
        Stringa = Replace(Stringa, "!", "_")
        Stringa = Replace(Stringa, "=", "_")
        Stringa = Replace(Stringa, "?", "_")
        Stringa = Replace(Stringa, "^", "_")
        Stringa = Replace(Stringa, "$", "_")
        Stringa = Replace(Stringa, "#", "_")
        Stringa = Replace(Stringa, "(", "_")
        Stringa = Replace(Stringa, ")", "_")
        Stringa = Replace(Stringa, "[", "_")
        Stringa = Replace(Stringa, "]", "_")
        Stringa = Replace(Stringa, "*", "_")
        Controlla_stringaSalva = Stringa
    End Function


    ''' <summary>
    ''' One dialog is shared by every SalvaXls call, so its file name and filter stay from the last
    ''' use until SalvaXls sets them again.
    ''' </summary>
    Private CommonDialog1 As New SaveFileDialog

    ''' <summary>
    ''' FilterIndex counts from 1, so index 2 preselects the *.xlsx filter. On OK, Filename receives
    ''' the chosen path and the result is True. On cancel, execution falls through to Uscita, which
    ''' returns False and leaves Filename unchanged.
    ''' </summary>
    Public Function ApriFileExcel(ByRef CD As OpenFileDialog, ByRef Filename As String) As Boolean
        On Error Resume Next

        CD.Filter = "xls files(*.xls)|*.xls|xls files(*.xlsx)|*.xlsx|tutti i files(*.*)|*.*"
        CD.FilterIndex = 2
        CD.DefaultExt = "xlsx"
        On Error GoTo Uscita
        If CD.ShowDialog() = DialogResult.OK Then
            Filename = CD.FileName
            ApriFileExcel = True
            Exit Function
        Else
        End If
Uscita:
        ApriFileExcel = False

    End Function

    ''' <summary>
    ''' Selects the range named by the address string, removes any diagonal lines, and draws medium
    ''' continuous borders in the automatic colour on the four outer edges only. For example,
    ''' "B2:D5" gets a box around the block while the lines between its inner cells stay as they
    ''' were. The range is looked up on the active sheet.
    ''' </summary>
    Public Sub RiQuadra(ByRef Stringa As String)
        Dim R As Microsoft.Office.Interop.Excel.Application
        R = MyXl.Application
        R.Range(Stringa).Select()
        R.Selection.Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlDiagonalDown).LineStyle = Microsoft.Office.Interop.Excel.Constants.xlNone
        R.Selection.Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlDiagonalUp).LineStyle _
            = Microsoft.Office.Interop.Excel.Constants.xlNone
        R = Nothing
        With MyXl.Application.Selection.Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeLeft)
            .LineStyle = Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous
            .Weight = Microsoft.Office.Interop.Excel.XlBorderWeight.xlMedium
            .ColorIndex = Microsoft.Office.Interop.Excel.Constants.xlAutomatic
        End With
        With MyXl.Application.Selection.Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeTop)
            .LineStyle = Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous
            .Weight = Microsoft.Office.Interop.Excel.XlBorderWeight.xlMedium
            .ColorIndex = Microsoft.Office.Interop.Excel.Constants.xlAutomatic
        End With
        With MyXl.Application.Selection.Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeBottom)
            .LineStyle = Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous
            .Weight = Microsoft.Office.Interop.Excel.XlBorderWeight.xlMedium
            .ColorIndex = Microsoft.Office.Interop.Excel.Constants.xlAutomatic
        End With
        With MyXl.Application.Selection.Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeRight)
            .LineStyle = Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous
            .Weight = Microsoft.Office.Interop.Excel.XlBorderWeight.xlMedium
            .ColorIndex = Microsoft.Office.Interop.Excel.Constants.xlAutomatic
        End With
    End Sub
End Module
