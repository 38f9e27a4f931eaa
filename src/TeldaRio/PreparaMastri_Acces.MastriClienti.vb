' Exports debtor and creditor ledger rows for a chosen period into an Excel workbook opened from a
' template, then saves it. Command11_Click checks the dates through Carica_Date_Bilancio and
' recreates the SQL view EstraiMastri with NomePc appended, built by F_StrMastriDebXls. It then
' counts the view's rows with ContaRigheExpDC, which also stores the last company name in
' BadgeEnd. Above 55000 counted rows, the rows are spread over copied sheets named "Deb-Cred N"
' and split at company-name boundaries; otherwise every row goes to the MastriFornitori sheet.
' Each filled sheet gets Excel subtotals, and the view is dropped at the end.
Partial Friend Class PreparaMastri_Acces
    Inherits System.Windows.Forms.Form

    Public WithEvents Button1 As System.Windows.Forms.Button
    Public WithEvents Button2 As System.Windows.Forms.Button
    Public WithEvents Button3 As System.Windows.Forms.Button
    Public WithEvents Button4 As System.Windows.Forms.Button
    Public WithEvents Button5 As System.Windows.Forms.Button

#Region "Contatori"

#Region "Coating Righe"


    ''' <summary>
    ''' Returns the row count of the EstraiMastri view, or 0 when it is empty. It also clears the
    ''' shared MastroEnd and BadgeEnd values.
    ''' </summary>
    Private Function ContaRigheExpPd() As Integer
        On Error GoTo ErrorHandler
        Dim rsCodComm As ADODB.Recordset
        ' These resets run first, so an empty result or a failed query leaves the shared end
        ' markers empty rather than stale.
        ContaRigheExpPd = 0
        MastroEnd = ""
        BadgeEnd = ""
        rsCodComm = rrcd3
        ' The keyset cursor together with MoveLast makes RecordCount return the real row
        ' count. An empty result leaves the count at 0.
        rsCodComm.Open("Select * from EstraiMastri" & NomePc & "", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rsCodComm.EOF Then
            rsCodComm.MoveLast()
            ContaRigheExpPd = rsCodComm.RecordCount
        End If
        rsCodComm.Close()

ExitPoint:
        rsCodComm = Nothing

        Exit Function
' After an error the message is shown and execution resumes at the next statement, so the function
' still returns whatever count was set.
ErrorHandler:
        MsgBox(Err.Description)
        Resume Next
    End Function
    ''' <summary>
    ''' Counts the rows of the view ordered by Budgetitem and leaves the last (highest) Budgetitem
    ''' in MastroEnd.
    ''' </summary>
    Private Function ContaRigheExp() As Integer
        On Error GoTo ErrorHandler
        Dim rsCodComm As ADODB.Recordset
        ContaRigheExp = 0
        MastroEnd = ""
        BadgeEnd = ""
        rsCodComm = rrcd3
        rsCodComm.Open("Select * from EstraiMastri" & NomePc & " order by Budgetitem", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rsCodComm.EOF Then
            rsCodComm.MoveLast()
            ContaRigheExp = rsCodComm.RecordCount
            ' After MoveLast the cursor is on the last row of the ordering, so this field holds
            ' the greatest Budgetitem.
            MastroEnd = rsCodComm.Fields("Budgetitem").Value
        End If
        rsCodComm.Close()

ExitPoint:
        rsCodComm = Nothing

        Exit Function
ErrorHandler:
        MsgBox(Err.Description)
        Resume Next
    End Function

    ''' <summary>
    ''' Counts only rows with a company name and puts the greatest name in BadgeEnd. Command11_Click
    ''' uses that value as the marker for the last sheet.
    ''' </summary>
    Private Function ContaRigheExpDC() As Integer
        On Error GoTo ErrorHandler
        Dim rsCodComm As ADODB.Recordset
        ContaRigheExpDC = 0
        MastroEnd = ""
        BadgeEnd = ""
        rsCodComm = rrcd3
        rsCodComm.Open("Select * from EstraiMastri" & NomePc & " where not nomesocietà is null order by nomesocietà", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rsCodComm.EOF Then
            rsCodComm.MoveLast()
            ContaRigheExpDC = rsCodComm.RecordCount
            ' The IsNt check keeps BadgeEnd empty when the last value fails it.
            If Not IsNt(rsCodComm.Fields("nomesocietà").Value) Then
                BadgeEnd = rsCodComm.Fields("nomesocietà").Value
            End If
        End If
        rsCodComm.Close()

ExitPoint:
        rsCodComm = Nothing

        Exit Function
ErrorHandler:
        MsgBox(Err.Description)
        Resume Next
    End Function

#End Region


    ''' <summary>
    ''' When either date text is not a date, this shows a message, focuses the wrong box and leaves
    ''' DataInizio0 unchanged.
    ''' </summary>
    Private Sub Carica_Date_Bilancio()

        If Not IsDate(DataInizio1.Text) Then
            Risposta = MsgBox(S_WrongDate, MsgBoxStyle.Critical)
            DataInizio1.Focus()
            Exit Sub
        End If
        If Not IsDate(DataFine.Text) Then
            Risposta = MsgBox(S_WrongDate, MsgBoxStyle.Critical)
            DataFine.Focus()
            Exit Sub
        End If
        ' The start date is the day after F_DataBilancio, and DateSerial carries day overflow into
        ' the next month or year, so day 31 plus 1 lands on day 1 of the following month.
        DataComodo = DateSerial(Year(F_DataBilancio), Month(F_DataBilancio), DateAndTime.Day(F_DataBilancio) + 1)
        ' When that day falls after the requested start, F_DataInizioContab computes the start
        ' date from DataInizio1 instead.
        If DataComodo > CDate(DataInizio1.Text) Then
            DataComodo = F_DataInizioContab(CDate(DataInizio1.Text))
        End If

        DataInizio0.Text = DataComodo
    End Sub

    Private Sub Command11_Click(eventSender As Object, eventArgs As EventArgs) Handles Command11.Click
        ' Nothing is exported if IsNt holds for either date box.
        If IsNt(DataInizio1.Text) Or IsNt(DataFine.Text) Then

            Exit Sub
        End If

        TblInput = ""

        Carica_Date_Bilancio()

        ' Rebuilding each date with DateSerial keeps only its year, month and day.
        DataComodo = DateSerial(Year(DataInizio0.Text), Month(DataInizio0.Text), DateAndTime.Day(DataInizio0.Text))
        DateStart = DateSerial(Year(DataInizio1.Text), Month(DataInizio1.Text), DateAndTime.Day(DataInizio1.Text))
        DateEnd = DateSerial(Year(DataFine.Text), Month(DataFine.Text), DateAndTime.Day(DataFine.Text))

        Cursor = Cursors.AppStarting
        TblInput = ""
        ' Provides a default of 0 for C_TipoAnagrafe before it is passed to the view builder.
        If IsNt(C_TipoAnagrafe) Then
            C_TipoAnagrafe = 0
        End If
        GetExcel(NomeFolderTemp & "\Mastri2018.xlsx")
        MyXl.Application.Visible = True
        FocusSheet("MastriFornitori")

        MyXl.Application.Cells.Select()
        xlSheet.Range("A1").Activate()
        MyXl.Application.Cells(1, 1).Font.Bold = True
        MyXl.Application.Cells(1, 1).Value = "Contabilità dal  " & DataInizio1.Text & " al " & DataFine.Text
        If Not IsNt(VariabiliComuni.Id_Progetto) Then
            MyXl.Application.Cells(2, 2).Value = "Progetto  :" & CaricaValore("Progetti", "Titolobreve", "id", VariabiliComuni.Id_Progetto)
        End If

        ' Errors are ignored here so that dropping a view that does not exist yet does not stop
        ' the export.
        On Error Resume Next
        sql = "Drop view EstraiMastri" & NomePc
        cn.Execute(sql)
        On Error GoTo ErrorHandler
        sql = "CREATE view EstraiMastri" & NomePc & " AS ("
        sql = sql & (F_StrMastriDebXls(DataComodo, DateStart, DateEnd, C_TipoAnagrafe))
        sql = sql & vbCrLf & " )"
        cn.Execute(sql)

        BadgeIn = ""
        BadgeFin = ""
        BadgeInNext = ""
        FoglioNr = 1
        ' This also sets BadgeEnd. Nr is not updated inside the loop, so the loop ends only
        ' through the GoTo to ExitPoint.
        Nr = ContaRigheExpDC()
        Do While Nr > 55000
            ' The first pass takes the first 55000 names in order: BadgeIn becomes the first one
            ' and BadgeInNext the 55000th.
            If IsNt(BadgeIn) Then
                sql = "select TOP (55000) nomesocietà from "
                sql = sql & vbCrLf & " EstraiMastri" & NomePc
                sql = sql & vbCrLf & " ORDER BY"
                sql = sql & vbCrLf & "   nomesocietà"
                Dim rsCdc As ADODB.Recordset
                rsCdc = rrcd3
                rsCdc.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                If Not rsCdc.EOF Then
                    BadgeIn = rsCdc.Fields("nomesocietà").Value
                    rsCdc.MoveLast()
                    BadgeInNext = rsCdc.Fields("nomesocietà").Value
                End If
                rsCdc.Close()
                rsCdc = Nothing
                sql = "select TOP (55000) nomesocietà from"
                sql = sql & vbCrLf & "  EstraiMastri" & NomePc
                sql = sql & vbCrLf & " where "
                ' BadgeFin becomes the last name strictly below BadgeInNext, so the company at the
                ' 55000-row boundary starts the next sheet instead of being split.
                sql = sql & vbCrLf & " nomesocietà < '" & Replace(BadgeInNext, "'", "''") & "'"
                sql = sql & vbCrLf & " ORDER BY"
                sql = sql & vbCrLf & "  nomesocietà"
                Dim rsCdc1 As ADODB.Recordset
                rsCdc1 = rrcd3
                rsCdc1.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                If Not rsCdc1.EOF Then
                    rsCdc1.MoveLast()
                    BadgeFin = rsCdc1.Fields("nomesocietà").Value
                End If
                rsCdc1.Close()
                rsCdc1 = Nothing
            Else

                ' Later passes continue with the names after the previous sheet's BadgeFin.
                sql = "select TOP (55000) nomesocietà from "
                sql = sql & vbCrLf & "  EstraiMastri" & NomePc
                sql = sql & vbCrLf & " where "
                sql = sql & vbCrLf & " nomesocietà > '" & Replace(BadgeFin, "'", "''") & "'"
                sql = sql & vbCrLf & " ORDER BY"
                sql = sql & vbCrLf & "  nomesocietà"
                Dim rsCdc As ADODB.Recordset
                rsCdc = rrcd3
                rsCdc.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                If Not rsCdc.EOF Then
                    BadgeIn = rsCdc.Fields("nomesocietà").Value
                    rsCdc.MoveLast()
                    BadgeInNext = rsCdc.Fields("nomesocietà").Value
                    ' Fewer than 55000 remaining rows means this is the last sheet, so it runs to
                    ' BadgeEnd.
                    If rsCdc.RecordCount < 55000 Then
                        BadgeFin = BadgeEnd
                    End If
                End If
                rsCdc.Close()
                rsCdc = Nothing
                If BadgeFin <> BadgeEnd Then
                    sql = "select  nomesocietà from "
                    sql = sql & vbCrLf & "  EstraiMastri" & NomePc
                    sql = sql & vbCrLf & " where "
                    sql = sql & vbCrLf & " nomesocietà < '" & Replace(BadgeInNext, "'", "''") & "'"
                    sql = sql & vbCrLf & " ORDER BY"
                    sql = sql & vbCrLf & "  nomesocietà"
                    Dim rsCdc1 As ADODB.Recordset
                    rsCdc1 = rrcd3
                    rsCdc1.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                    If Not rsCdc1.EOF Then
                        rsCdc1.MoveLast()
                        BadgeFin = rsCdc1.Fields("nomesocietà").Value
                    Else

                    End If
                    rsCdc1.Close()
                    rsCdc1 = Nothing
                End If

            End If
            MyXl.Application.Sheets("MastriFornitori").Select()
            ' The template sheet is copied after sheet 1 + FoglioNr. For FoglioNr = 2 it lands at
            ' position 4, which the next lines name "Deb-Cred 2".
            MyXl.Application.Sheets("MastriFornitori").Copy(After:=MyXl.Application.Sheets(2 + FoglioNr - 1))
            MyXl.Application.Sheets(3).Select()
            Stringa = "Deb-Cred " & CStr(FoglioNr)
            MyXl.Application.Sheets(2 + FoglioNr).Name = Stringa
            FocusSheet(Stringa)

            sql = "select  * from "
            sql = sql & vbCrLf & "  EstraiMastri" & NomePc
            sql = sql & vbCrLf & " where "
            sql = sql & vbCrLf & " nomesocietà between '" & Replace(BadgeIn, "'", "''") & "'"
            ' If a single company fills all 55000 rows, no name lies below BadgeInNext and
            ' BadgeFin stays below BadgeIn. Setting it to BadgeIn keeps at least that company on
            ' the sheet.
            If BadgeFin < BadgeIn Then
                BadgeFin = BadgeIn
            End If
            sql = sql & vbCrLf & " AND '" & Replace(BadgeFin, "'", "''") & "'"
            sql = sql & vbCrLf & " ORDER BY"
            sql = sql & vbCrLf & "  nomesocietà"
            sql = sql & vbCrLf & ", Category"
            sql = sql & vbCrLf & ",  Number"
            sql = sql & vbCrLf & ",  BudgetItem"
            sql = sql & vbCrLf & ",  DataTransazione "
            sql = sql & vbCrLf & ",  NumeroTransazione"

            ' Data starts at A5, and row 4 is included in the subtotal range: 1000 exported rows
            ' give A4:AJ1004.
            ExportRsetInXls("A5", sql)
            Stringa = "A4:AJ" & CStr(N_RigheRset + 4)
            MyXl.Application.Visible = True

            MyXl.Application.Cells(2, 1).select()
            If Not IsNt(N_RigheRset) Then
                MyXl.Application.Range(Stringa).Select()
                ' These columns are summed for each change in column 7.
                Dim A() As Integer = {15, 16, 17, 18, 19, 21, 22, 23}
                On Error GoTo ErrorHandler
                MyXl.Application.Selection.Subtotal(GroupBy:=7,
                                 Function:=Microsoft.Office.Interop.Excel.XlConsolidationFunction.xlSum, TotalList:=A, Replace:=False,
                                 PageBreaks:=False, SummaryBelowData:=True)
            End If
            FoglioNr = FoglioNr + 1
            ' On later passes BadgeIn is overwritten anyway by the first name after BadgeFin.
            BadgeIn = BadgeInNext
            ' Reaching BadgeEnd skips the single-sheet export below and jumps straight to saving.
            If BadgeEnd = BadgeFin Then
                GoTo ExitPoint
            End If
        Loop


        ' Single-sheet path: the view is rebuilt and all rows are written to the sheet focused
        ' earlier, ordered by Category instead of company. Errors are ignored until the subtotal
        ' step.
        On Error Resume Next
        sql = "Drop view EstraiMastri" & NomePc
        cn.Execute(sql)
        sql = "CREATE view EstraiMastri" & NomePc & " AS ("
        sql = sql & (F_StrMastriDebXls(DataComodo, DateStart, DateEnd, C_TipoAnagrafe))
        sql = sql & vbCrLf & " )"
        cn.Execute(sql)
        sql = "select * from EstraiMastri" & NomePc
        sql = sql & vbCrLf & " ORDER BY"
        sql = sql & vbCrLf & " Category"
        sql = sql & vbCrLf & ",  Number"
        sql = sql & vbCrLf & ",  BudgetItem"
        sql = sql & vbCrLf & ",  nomesocietà"
        sql = sql & vbCrLf & ",  DataTransazione "
        sql = sql & vbCrLf & ",  NumeroTransazione"

        ExportRsetInXls("A5", sql)
        Stringa = "A4:AJ" & CStr(N_RigheRset + 4)
        MyXl.Application.Visible = True

        MyXl.Application.Cells(2, 1).select()
        If Not IsNt(N_RigheRset) Then
            MyXl.Application.Range(Stringa).Select()
            ' This path sums a different set of columns from the split sheets, still grouping on
            ' column 7.
            Dim A() As Integer = {14, 15, 16, 17, 18}
            On Error GoTo ErrorHandler
            MyXl.Application.Selection.Subtotal(GroupBy:=7,
                             Function:=Microsoft.Office.Interop.Excel.XlConsolidationFunction.xlSum, TotalList:=A, Replace:=False,
                             PageBreaks:=False, SummaryBelowData:=True)
        End If
ExitPoint:
        MyXl.Application.Visible = False
        ' Day, month and year are joined without padding, so day 5 and month 3 give "53" before
        ' the year.
        NomeFile = "Mastri_Deb_Cred_" & DateAndTime.Day(DataFine.Text) & Month(DataFine.Text) & Year(DataFine.Text)
        SalvaXls(NomeFile)
        Me.Cursor = Cursors.Default
        ' The view is dropped on both paths, including after the jump from the split loop.
        sql = "Drop view EstraiMastri" & NomePc
        cn.Execute(sql)
        Exit Sub
ErrorHandler:
        MsgBox(Err.Description)
        Resume Next
    End Sub


#End Region


End Class
