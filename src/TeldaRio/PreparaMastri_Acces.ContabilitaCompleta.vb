' Builds a multi-sheet Excel bookkeeping report from the database and saves it. For each section
' it recreates a view named EstraiMastri plus NomePc from a SQL string, exports rows into a
' template sheet, and adds nested Excel subtotals. The sections run in this order: account
' ledgers, account balances, debtor/creditor ledgers, debtor/creditor balances, the journal, and
' opening/variation balances. When a view has more than 55000 rows, it is split across copied
' sheets by account, by company name or by date. Each split keeps the rows of one key together.
' The module-level fields DataComodo, DateStart, DateEnd, sql, Stringa, FoglioNr and the range
' markers are shared by every step, so each section resets the ones it reads before using them.
Imports System.Globalization.CultureInfo
Imports Microsoft.Office.Interop
Imports ADODB
Partial Class PreparaMastri_Acces
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs the whole export in one pass. Errors from the Errore label onward are shown in a
    ''' message box and execution resumes at the next statement, so a failed step does not stop the
    ''' sections that follow it.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Stops before touching Excel or the database if any date box is empty, as IsNt judges it.
        If IsNt(DataInizio0.Text) Then Exit Sub
        If IsNt(DataFine.Text) Then Exit Sub
        If IsNt(DataInizio1.Text) Or IsNt(DataFine.Text) Then Exit Sub

        ' DataComodo always comes from DataInizio0. DateStart comes from DataInizio1 for movement
        ' sheets and from DataInizio0 for balance sheets, and it is reassigned before each
        ' section.
        Carica_Date_Bilancio()
        ' Rebuilding each date with DateSerial from its year, month and day keeps only the
        ' calendar date of the parsed text.
        DataComodo = DateSerial(Year(CDate(DataInizio0.Text)), Month(CDate(DataInizio0.Text)), DateAndTime.Day(CDate(DataInizio0.Text)))
        DateStart = DateSerial(Year(CDate(DataInizio1.Text)), Month(CDate(DataInizio1.Text)), DateAndTime.Day(CDate(DataInizio1.Text)))
        DateEnd = DateSerial(Year(CDate(DataFine.Text)), Month(CDate(DataFine.Text)), DateAndTime.Day(CDate(DataFine.Text)))

        Dim myRange As String

        ' The template workbook is expected in NomeFolderTemp. Its sheet positions matter later,
        ' because the split sheets are inserted by index.
        myRange = NomeFolderTemp & "\Mastri2018.xlsx"
        GetExcel(myRange)
        MyXl.Visible = True
        ' From here on, failures jump to Errore. Errore shows the message and then resumes after
        ' the failing statement.
        On Error GoTo Errore
        FocusSheet("Mastri")
        MyXl.Cells.Select()
        xlSheet.Range("A1").Activate()
        MyXl.Application.Cells(1, 1).Font.Bold = True
        ' Cell A1 of each sheet gets a bold heading with the period covered by that sheet's rows.
        MyXl.Application.Cells(1, 1).Value = "Contabilità dal  " & DataInizio1.Text & " al " & DataFine.Text

        ' When a project is selected, its short title is written in B2.
        If Not IsNt(Id_Progetto) Then
            MyXl.Application.Cells(2, 2).Value = "Progetto  :" & CaricaValore("Progetti", "Titolobreve", "id", Id_Progetto)
        End If

        ' The drop may fail when the view does not exist, so errors are ignored for that one
        ' statement only.
        On Error Resume Next
        sql = "Drop view EstraiMastri" & NomePc
        cn.Execute(sql)
        On Error GoTo Errore
        ' The view name carries the NomePc suffix, so each value of NomePc works on its own view.
        ' Every later query in this section reads that view.
        sql = "CREATE view EstraiMastri" & NomePc & " AS ("
        sql = sql & F_StrMastriXls(DataComodo, DateStart, DateEnd)
        sql = sql & vbCrLf & " )"
        cn.Execute(sql)
        ' MastroIn and MastroFin are the first and last BudgetItem of the current sheet.
        ' MastroInNext is the item that starts the next sheet. Empty MastroIn marks the first
        ' chunk.
        MastroIn = ""
        MastroFin = ""
        MastroInNext = ""
        FoglioNr = 1

        ' Nr is the row count of the view. Above 55000 rows the ledger is split across several
        ' sheets; otherwise it goes to the Mastri sheet in one block.
        Nr = ContaRigheExp()
MastriIQ:
        ' The split branch runs once per sheet and is re-entered by GoTo MastriIQ until MastroFin
        ' reaches MastroEnd.
        If Nr > 55000 Then
            If IsNt(MastroIn) Then
                ' For the first chunk, the first row gives MastroIn and the 55000th row gives
                ' MastroInNext. The account on that boundary row is moved whole to the next sheet,
                ' so no account is split.
                sql = "select TOP (55000) BudgetItem from "
                sql = sql & vbCrLf & " EstraiMastri" & NomePc
                sql = sql & vbCrLf & " ORDER BY"
                sql = sql & vbCrLf & "   BudgetItem"
                With rrcd3
                    .Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
                    If .EOF Then
                    Else
                        MastroIn = .Fields("BudgetItem").Value
                        .MoveLast()
                        MastroInNext = .Fields("BudgetItem").Value
                    End If
                    .Close()
                End With

                ' MastroFin is the highest BudgetItem below MastroInNext. For example, if the
                ' 55000th row is item B200 and the item before it is B150, this sheet covers from
                ' MastroIn through B150, and B200 starts the next sheet.
                sql = "select TOP (55000) BudgetItem from"
                sql = sql & vbCrLf & "  EstraiMastri" & NomePc
                sql = sql & vbCrLf & " where "
                sql = sql & vbCrLf & " BudgetItem < '" & Replace(MastroInNext, "'", "''") & "'"
                sql = sql & vbCrLf & " ORDER BY"
                sql = sql & vbCrLf & "   BudgetItem"

                With rrcd3
                    .Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
                    If .EOF Then
                    Else
                        .MoveLast()
                        MastroFin = .Fields("BudgetItem").Value
                    End If
                    .Close()
                End With
            Else
                ' For later chunks, the next 55000 rows after the previous MastroFin give the new
                ' MastroIn and MastroInNext.
                sql = "select TOP (55000) BudgetItem from "
                sql = sql & vbCrLf & "  EstraiMastri" & NomePc
                sql = sql & vbCrLf & " where "
                sql = sql & vbCrLf & " BudgetItem > '" & Replace(MastroFin, "'", "''") & "'"
                sql = sql & vbCrLf & " ORDER BY"
                sql = sql & vbCrLf & "  BudgetItem"

                With rrcd3
                    .Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
                    If .EOF Then
                    Else
                        MastroIn = .Fields("BudgetItem").Value
                        .MoveLast()
                        MastroInNext = .Fields("BudgetItem").Value
                        ' Fewer than 55000 remaining rows means everything left fits on this
                        ' sheet. MastroFin is then set to MastroEnd, which also ends the loop.
                        If .RecordCount < 55000 Then MastroFin = MastroEnd
                    End If
                    .Close()
                End With

                ' Otherwise MastroFin is found again as the last item before MastroInNext, this
                ' time over the whole view, which is ordered by BudgetItem.
                If MastroFin <> MastroEnd Then
                    sql = "select  BudgetItem from "
                    sql = sql & vbCrLf & "  EstraiMastri" & NomePc
                    sql = sql & vbCrLf & " where "
                    sql = sql & vbCrLf & " BudgetItem < '" & Replace(MastroInNext, "'", "''") & "'"
                    sql = sql & vbCrLf & " ORDER BY"
                    sql = sql & vbCrLf & "   BudgetItem"

                    With rrcd3
                        .Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
                        If .EOF Then
                        Else
                            .MoveLast()
                            MastroFin = .Fields("BudgetItem").Value
                        End If
                        .Close()
                    End With
                End If
            End If

            'Copia il foglio di verifica con .xls
            MyXl.Sheets("Mastri").Select()
            ' The copy goes after sheet 4 + FoglioNr - 1, so it lands at index 4 + FoglioNr. For
            ' example, FoglioNr 1 gives sheet 5, named "Mastri 1". FoglioNr 2 gives sheet 6,
            ' "Mastri 2".
            MyXl.Sheets("Mastri").Copy(After:=MyXl.Sheets(4 + (FoglioNr - 1)))

            MyXl.Sheets(5).Select()
            Stringa = "Mastri " & FoglioNr
            MyXl.Sheets(4 + FoglioNr).Name = Stringa
            FocusSheet(Stringa)

            sql = "select  * from "
            sql = sql & vbCrLf & "  EstraiMastri" & NomePc
            sql = sql & vbCrLf & " where "
            sql = sql & vbCrLf & " BudgetItem between '" & Replace(MastroIn, "'", "''") & "'"
            ' If one BudgetItem alone fills the 55000-row window, no smaller item exists before
            ' the boundary, so MastroFin would stay below MastroIn. Raising it to MastroIn puts
            ' that single account on its own sheet.
            If MastroFin < MastroIn Then MastroFin = MastroIn
            sql = sql & vbCrLf & " AND '" & Replace(MastroFin, "'", "''") & "'"
            sql = sql & vbCrLf & " ORDER BY"
            ' The sort order must match the subtotal grouping columns, because Excel starts a new
            ' group whenever the grouping value changes.
            sql = sql & vbCrLf & " Category"
            sql = sql & vbCrLf & ",  Number"
            sql = sql & vbCrLf & ",  BudgetItem"
            sql = sql & vbCrLf & ",  DataTransazione "
            sql = sql & vbCrLf & ",  NumeroTransazione"
            ExportRsetInXls("A5", sql)

            ' The + is evaluated before the &. With 120 exported rows, the text is "A4:AA124":
            ' header row 4, data from row 5.
            Stringa = "A4:AA" & N_RigheRset + 4
            MyXl.Visible = True
            MyXl.Application.Cells(2, 1).select()
            ' Subtotals are only added when rows were exported.
            If IsNt(N_RigheRset) Then
            Else
                MyXl.Application.Range(Stringa).Select()

                Dim SubTotali() As Integer = {13, 14, 15, 16, 17}
                ' Each Subtotal call after the first passes Replace False, so the groups nest
                ' inside the previous ones and sum columns 13 to 17. The outer account levels are
                ' added only when the sheet holds more than one BudgetItem.
                If MastroFin <> MastroIn Then
                    MyXl.Application.Selection.Subtotal(2, Excel.XlConsolidationFunction.xlSum, SubTotali, False, False, True)
                    MyXl.Application.Selection.Subtotal(4, Excel.XlConsolidationFunction.xlSum, SubTotali, False, False, True)
                End If

                With MyXl.Application
                    .Selection.Subtotal(6, Excel.XlConsolidationFunction.xlSum, SubTotali, False, False, True)
                End With
            End If
            FoglioNr = FoglioNr + 1
            ' The next sheet starts at the boundary item. The loop ends once MastroFin equals
            ' MastroEnd.
            MastroIn = MastroInNext
            If MastroEnd = MastroFin Then
                GoTo FineMastri
            Else
                GoTo MastriIQ
            End If
        End If

        ' This branch handles 55000 rows or fewer. All rows go to the Mastri sheet, grouped on
        ' columns 1, 3 and 6.
        sql = "select * from EstraiMastri" & NomePc
        sql = sql & vbCrLf & " ORDER BY"
        sql = sql & vbCrLf & "  BudgetItem"
        sql = sql & vbCrLf & ",  DataTransazione "
        sql = sql & vbCrLf & ",  NumeroTransazione"
        ExportRsetInXls("A5", sql)
        Stringa = "A4:AJ" & N_RigheRset + 4
        MyXl.Visible = True
        MyXl.Application.Cells(2, 1).select()

        MyXl.Application.Range(Stringa).Select()
        If IsNt(N_RigheRset) Then
        Else
            Dim SubTotali1() As Integer = {13, 14, 15, 16, 17}
            MyXl.Application.Selection.Subtotal(1, Excel.XlConsolidationFunction.xlSum, SubTotali1, False, False, True)
            MyXl.Application.Selection.Subtotal(3, Excel.XlConsolidationFunction.xlSum, SubTotali1, False, False, True)
            MyXl.Application.Selection.Subtotal(6, Excel.XlConsolidationFunction.xlSum, SubTotali1, False, False, True)
        End If

' Both ledger paths meet here. The balance sheets that follow use DataInizio0 as their start date.
FineMastri:
        MyXl.Visible = False

        DataComodo = DateSerial(Year(CDate(DataInizio0.Text)), Month(CDate(DataInizio0.Text)), DateAndTime.Day(CDate(DataInizio0.Text)))
        DateStart = DateSerial(Year(CDate(DataInizio0.Text)), Month(CDate(DataInizio0.Text)), DateAndTime.Day(CDate(DataInizio0.Text)))
        DateEnd = DateSerial(Year(CDate(DataFine.Text)), Month(CDate(DataFine.Text)), DateAndTime.Day(CDate(DataFine.Text)))
        MyXl.Visible = True

        ' The saldiMastri sheet gets account balances from F_StrSaldiMastriXls, nested on columns
        ' 2, 4 and 6 and summing columns 8 to 11.
        FocusSheet("saldiMastri")
        MyXl.Cells.Select()
        xlSheet.Range("A1").Activate()
        MyXl.Visible = False

        MyXl.Application.Cells(1, 1).Value = "Contabilità dal  " & DataInizio0.Text & " al " & DataFine.Text
        MyXl.Application.Cells(1, 1).Font.Bold = True
        If Not IsNt(Id_Progetto) Then
            MyXl.Application.Cells(2, 2).Value = "Progetto  :" & CaricaValore("Progetti", "Titolobreve", "id", Id_Progetto)
        End If
        sql = F_StrSaldiMastriXls(DataComodo, DateStart, DateEnd)
        ExportRsetInXls("A5", sql)
        ' The balance export spans columns A to P, with the header again on row 4.
        Stringa = "A4:P" & N_RigheRset + 4
        MyXl.Visible = True
        MyXl.Application.Cells(2, 1).select()

        MyXl.Application.Range(Stringa).Select()
        Dim SubTotali2() As Integer = {8, 9, 10, 11}
        If IsNt(N_RigheRset) Then
        Else
            MyXl.Application.Selection.Subtotal(2, Excel.XlConsolidationFunction.xlSum, SubTotali2, False, False, True)
            MyXl.Application.Selection.Subtotal(4, Excel.XlConsolidationFunction.xlSum, SubTotali2, False, False, True)
            MyXl.Application.Selection.Subtotal(6, Excel.XlConsolidationFunction.xlSum, SubTotali2, False, False, True)
        End If

        MyXl.Visible = False

        ' The balance dates are reloaded before the debtor/creditor section, so that section again
        ' runs from DataInizio1.
        TblInput = ""
        Carica_Date_Bilancio()
        DataComodo = DateSerial(Year(CDate(DataInizio0.Text)), Month(CDate(DataInizio0.Text)), DateAndTime.Day(CDate(DataInizio0.Text)))
        DateStart = DateSerial(Year(CDate(DataInizio1.Text)), Month(CDate(DataInizio1.Text)), DateAndTime.Day(CDate(DataInizio1.Text)))
        DateEnd = DateSerial(Year(CDate(DataFine.Text)), Month(CDate(DataFine.Text)), DateAndTime.Day(CDate(DataFine.Text)))


        Me.Cursor = Cursors.AppStarting
        TblInput = ""
        ' An empty tipo anagrafe becomes 0 before it is passed to the debtor/creditor queries and
        ' shown in the saldFornitori heading.
        If IsNt(C_TipoAnagrafe) Then C_TipoAnagrafe = 0
        MyXl.Visible = True

        FocusSheet("MastriFornitori")
        MyXl.Cells.Select()
        xlSheet.Range("A1").Activate()
        MyXl.Application.Cells(1, 1).Font.Bold = True
        MyXl.Application.Cells(1, 1).Value = "Contabilità dal  " & DataInizio1.Text & " al " & DataFine.Text
        If Not IsNt(Id_Progetto) Then
            MyXl.Application.Cells(2, 2).Value = "Progetto  :" & CaricaValore("Progetti", "Titolobreve", "id", Id_Progetto)
        End If


        On Error Resume Next
        sql = "Drop view EstraiMastri" & NomePc
        cn.Execute(sql)
        On Error GoTo Errore
        sql = "CREATE view EstraiMastri" & NomePc & " AS ("
        ' The view is rebuilt with debtor/creditor movements filtered by C_TipoAnagrafe.
        sql = sql & F_StrMastriDebXls(DataComodo, DateStart, DateEnd, C_TipoAnagrafe)
        sql = sql & vbCrLf & " )"
        cn.Execute(sql)
        BadgeIn = ""
        BadgeFin = ""
        BadgeInNext = ""
        FoglioNr = 1

        ' ContaRigheExpDC counts these rows. Above 55000, the split below uses the same boundary
        ' scheme as the ledgers, keyed on nomesocietà with BadgeIn, BadgeFin and BadgeInNext.
        Nr = ContaRigheExpDC()
MastriSQ:
        ' Each pass fills one "Deb-Cred N" sheet with whole companies and loops through MastriSQ
        ' until BadgeFin equals BadgeEnd.
        If Nr > 55000 Then
            If IsNt(BadgeIn) Then
                sql = "select TOP (55000) nomesocietà from "
                sql = sql & vbCrLf & " EstraiMastri" & NomePc
                sql = sql & vbCrLf & " ORDER BY"
                sql = sql & vbCrLf & "   nomesocietà"
                With rrcd3
                    .Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
                    If .EOF Then
                    Else
                        BadgeIn = .Fields("nomesocietà").Value
                        .MoveLast()
                        BadgeInNext = .Fields("nomesocietà").Value
                    End If
                    .Close()
                End With

                sql = "select TOP (55000) nomesocietà from"
                sql = sql & vbCrLf & "  EstraiMastri" & NomePc
                sql = sql & vbCrLf & " where "
                sql = sql & vbCrLf & " nomesocietà < '" & Replace(BadgeInNext, "'", "''") & "'"
                sql = sql & vbCrLf & " ORDER BY"
                sql = sql & vbCrLf & "  nomesocietà"

                With rrcd3
                    .Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
                    If .EOF Then
                    Else
                        .MoveLast()
                        BadgeFin = .Fields("nomesocietà").Value
                    End If
                    .Close()
                End With
            Else
                sql = "select TOP (55000) nomesocietà from "
                sql = sql & vbCrLf & "  EstraiMastri" & NomePc
                sql = sql & vbCrLf & " where "
                sql = sql & vbCrLf & " nomesocietà > '" & Replace(BadgeFin, "'", "''") & "'"
                sql = sql & vbCrLf & " ORDER BY"
                sql = sql & vbCrLf & "  nomesocietà"

                With rrcd3
                    .Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
                    If .EOF Then
                    Else
                        BadgeIn = .Fields("nomesocietà").Value
                        .MoveLast()
                        BadgeInNext = .Fields("nomesocietà").Value
                        ' A short final window means the remaining companies all fit, so BadgeFin
                        ' jumps to BadgeEnd.
                        If .RecordCount < 55000 Then BadgeFin = BadgeEnd
                    End If
                    .Close()
                End With

                If BadgeFin <> BadgeEnd Then
                    sql = "select  nomesocietà from "
                    sql = sql & vbCrLf & "  EstraiMastri" & NomePc
                    sql = sql & vbCrLf & " where "
                    sql = sql & vbCrLf & " nomesocietà < '" & Replace(BadgeInNext, "'", "''") & "'"
                    sql = sql & vbCrLf & " ORDER BY"
                    sql = sql & vbCrLf & "  nomesocietà"

                    With rrcd3
                        .Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
                        If .EOF Then
                        Else
                            .MoveLast()
                            BadgeFin = .Fields("nomesocietà").Value
                        End If
                        .Close()
                    End With
                End If
            End If

            'Copia il foglio di verifica con .xls
            MyXl.Sheets("MastriFornitori").Select()
            ' Copies are placed after sheet 2 + FoglioNr - 1, so "Deb-Cred N" ends up at index 2 +
            ' FoglioNr.
            MyXl.Sheets("MastriFornitori").Copy(After:=MyXl.Sheets(2 + (FoglioNr - 1)))

            MyXl.Sheets(3).Select()
            Stringa = "Deb-Cred " & FoglioNr
            MyXl.Sheets(2 + FoglioNr).Name = Stringa
            FocusSheet(Stringa)

            sql = "select  * from "
            sql = sql & vbCrLf & "  EstraiMastri" & NomePc
            sql = sql & vbCrLf & " where "
            sql = sql & vbCrLf & " nomesocietà between '" & Replace(BadgeIn, "'", "''") & "'"
            ' A single company with more than 55000 rows gets a sheet to itself, as with the
            ' ledger split.
            If BadgeFin < BadgeIn Then BadgeFin = BadgeIn
            sql = sql & vbCrLf & " AND '" & Replace(BadgeFin, "'", "''") & "'"
            sql = sql & vbCrLf & " ORDER BY"
            sql = sql & vbCrLf & "  nomesocietà"
            sql = sql & vbCrLf & ", Category"
            sql = sql & vbCrLf & ",  Number"
            sql = sql & vbCrLf & ",  BudgetItem"
            sql = sql & vbCrLf & ",  DataTransazione "
            sql = sql & vbCrLf & ",  NumeroTransazione"
            ExportRsetInXls("A5", sql)
            Stringa = "A4:AJ" & N_RigheRset + 4
            MyXl.Visible = True
            MyXl.Application.Cells(2, 1).select()

            If IsNt(N_RigheRset) Then
            Else
                MyXl.Application.Range(Stringa).Select()
                ' Only the company column 7 is grouped here, summing the amount columns listed.
                Dim SubTotaliD() As Integer = {15, 16, 17, 18, 19, 21, 22, 23}

                On Error GoTo Errore
                MyXl.Application.Selection.Subtotal(7, Excel.XlConsolidationFunction.xlSum, SubTotaliD, False, False, True)
            End If
            FoglioNr = FoglioNr + 1
            BadgeIn = BadgeInNext
            If BadgeEnd = BadgeFin Then
                GoTo FineMastriDC
            Else
                GoTo MastriSQ
            End If
        End If

        'Esporta solo movimenti del/dei soggetti selezionati.
        On Error Resume Next
        ' The view is rebuilt with the same filter before the single-sheet export. Errors are
        ' ignored up to the re-arm inside the subtotal block.
        sql = "Drop view EstraiMastri" & NomePc
        cn.Execute(sql)
        sql = "CREATE view EstraiMastri" & NomePc & " AS ("
        sql = sql & F_StrMastriDebXls(DataComodo, DateStart, DateEnd, C_TipoAnagrafe)
        sql = sql & vbCrLf & " )"
        cn.Execute(sql)

        ' Rows are sorted by account before company, to fit the single grouping on column 7 below.
        sql = "select * from EstraiMastri" & NomePc
        sql = sql & vbCrLf & " ORDER BY"

        sql = sql & vbCrLf & " Category"
        sql = sql & vbCrLf & ",  Number"
        sql = sql & vbCrLf & ",  BudgetItem"
        sql = sql & vbCrLf & ",  nomesocietà"
        sql = sql & vbCrLf & ",  DataTransazione "
        sql = sql & vbCrLf & ",  NumeroTransazione"
        ExportRsetInXls("A5", sql)
        Stringa = "A4:AJ" & N_RigheRset + 4
        MyXl.Visible = True
        MyXl.Application.Cells(2, 1).select()

        If IsNt(N_RigheRset) Then
        Else
            MyXl.Application.Range(Stringa).Select()
            Dim SubTotaliT() As Integer = {14, 15, 16, 17, 18}

            On Error GoTo Errore
            MyXl.Application.Selection.Subtotal(7, Excel.XlConsolidationFunction.xlSum, SubTotaliT, False, False, True)
        End If

' Both debtor/creditor paths meet here. The view is dropped before the balance sheet, which reads
' its own query.
FineMastriDC:
        MyXl.Visible = False
        sql = "Drop view EstraiMastri" & NomePc
        cn.Execute(sql)

        ' The saldFornitori balances run from DataInizio0.
        DataComodo = DateSerial(Year(CDate(DataInizio0.Text)), Month(CDate(DataInizio0.Text)), DateAndTime.Day(CDate(DataInizio0.Text)))
        DateStart = DateSerial(Year(CDate(DataInizio0.Text)), Month(CDate(DataInizio0.Text)), DateAndTime.Day(CDate(DataInizio0.Text)))
        DateEnd = DateSerial(Year(CDate(DataFine.Text)), Month(CDate(DataFine.Text)), DateAndTime.Day(CDate(DataFine.Text)))
        MyXl.Visible = True

        FocusSheet("saldFornitori")
        MyXl.Cells.Select()

        MyXl.Cells.Select()
        xlSheet.Range("A1").Activate()
        MyXl.Visible = False

        MyXl.Application.Cells(1, 1).Value = "Contabilità dal  " & DataInizio0.Text & " al " & DataFine.Text
        MyXl.Application.Cells(1, 1).Font.Bold = True
        If Not IsNt(Id_Progetto) Then
            MyXl.Application.Cells(2, 2).Value = "Progetto  :" & CaricaValore("Progetti", "Titolobreve", "id", Id_Progetto)
        End If
        ' B3 names the selected debtor/creditor type when one is set.
        If Not IsNt(C_TipoAnagrafe) Then
            MyXl.Application.Cells(3, 3).Value = "Debitori/Creditori:" & CaricaValore("tipoanagrafica", "TipoAnagrafe", "IdTipoAnagrafica", C_TipoAnagrafe)
        End If
        verofalso = False
        sql = F_StrSaldiDebXls(DataComodo, DateStart, DateEnd, C_TipoAnagrafe)
        ExportRsetInXls("A5", sql)
        Stringa = "A4:M" & N_RigheRset + 4
        MyXl.Visible = True
        MyXl.Application.Cells(2, 1).select()

        If IsNt(N_RigheRset) Then
        Else
            MyXl.Application.Range(Stringa).Select()
            Dim SubTotaliS() As Integer = {9, 10, 11, 12, 13}
            With MyXl.Application
                ' The first call passes Replace True, so it clears any subtotals already in the
                ' range. The three calls after it nest inside it.
                .Selection.Subtotal(2, Excel.XlConsolidationFunction.xlSum, SubTotaliS, True, False, True)
                .Selection.Subtotal(4, Excel.XlConsolidationFunction.xlSum, SubTotaliS, False, False, True)
                .Selection.Subtotal(6, Excel.XlConsolidationFunction.xlSum, SubTotaliS, False, False, True)
                .Selection.Subtotal(7, Excel.XlConsolidationFunction.xlSum, SubTotaliS, False, False, True)
            End With
        End If


        MyXl.Visible = False
        ' The Journal sheet lists every transaction in date order.
        FocusSheet("Journal")
        MyXl.Cells.Select()
        xlSheet.Range("A1").Activate()

        MyXl.Application.Cells(1, 1).Font.Bold = True
        MyXl.Application.Cells(1, 1).Value = "Contabilità dal  " & DataInizio1.Text & " al " & DataFine.Text
        ' The journal covers DataInizio1 to DataFine, as its header says; the balances above used DataInizio0.
        DateStart = DateSerial(Year(CDate(DataInizio1.Text)), Month(CDate(DataInizio1.Text)), DateAndTime.Day(CDate(DataInizio1.Text)))

        On Error Resume Next
        sql = "Drop view EstraiMastri" & NomePc
        cn.Execute(sql)
        On Error GoTo Errore
        sql = "CREATE view EstraiMastri" & NomePc & " AS ("
        ' The journal view is built from DataComodo, the DataInizio1 start and DataFine.
        sql = sql & F_StrPDXls(DataComodo, DateStart, DateEnd)
        sql = sql & vbCrLf & " )"
        cn.Execute(sql)
        BadgeIn = ""
        BadgeFin = ""
        BadgeInNext = ""
        FoglioNr = 1

        Nr = ContaRigheExpPd()
        ' A count below 55000 goes to the Journal sheet in one block. A count of 55000 or more is
        ' split by transaction date.
        If Nr < 55000 Then
            sql = "select * from EstraiMastri" & NomePc
            sql = sql & vbCrLf & " ORDER BY"
            sql = sql & vbCrLf & "  DataTransazione "
            sql = sql & vbCrLf & ",  NumeroTransazione"
            ExportRsetInXls("A5", sql)
            Dim SubTotaliJ() As Integer = {12, 13, 14, 15, 16}
            Stringa = "A4:AH" & N_RigheRset + 4
            MyXl.Visible = True
            MyXl.Application.Cells(2, 1).select()

            MyXl.Application.Range(Stringa).Select()
            If IsNt(N_RigheRset) Then
            Else
                With MyXl.Application
                    .Selection.Subtotal(1, Excel.XlConsolidationFunction.xlSum, SubTotaliJ, True, False, True)
                End With
            End If
        Else 'Righe maggiori di 55000 quindi andiamo per campo DataPartenza
            ' DatIn and DatFin bound each journal sheet by date.
            DatIn = DateStart
            sql = "select TOP (55000) datatransazione from "
            sql = sql & vbCrLf & " EstraiMastri" & NomePc
            sql = sql & vbCrLf & " ORDER BY"
            sql = sql & vbCrLf & "   datatransazione"
            With rrcd3
                .Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
                If .EOF Then
                Else

                    .MoveLast()
                    DatFin = .Fields("DataTransazione").Value 'C'è la data di Partenza

                    ' DatFin is the 55000th row's date minus one day. That whole boundary day
                    ' moves to the next sheet, and DateSerial rolls day 0 back to the last day of
                    ' the previous month.
                    DatFin = DateSerial(Year(DatFin), Month(DatFin), DateAndTime.Day(DatFin) - 1)
                End If
                .Close()
            End With

            FoglioNr = 1
            ' DatFin is clamped to DateEnd. Reaching DateEnd ends the loop after its sheet is
            ' written.
            Do Until DatFin > DateEnd
                If DateEnd < DatFin Then DatFin = DateEnd
                MyXl.Sheets("Journal").Select()
                ' Copies go after sheet FoglioNr, so "Journal N" lands at index 1 + FoglioNr.
                MyXl.Sheets("Journal").Copy(After:=MyXl.Sheets(1 + (FoglioNr - 1)))
                MyXl.Sheets(2).Select()
                Stringa = "Journal " & FoglioNr
                MyXl.Sheets(1 + FoglioNr).Name = Stringa
                FocusSheet(Stringa)

                FoglioNr = FoglioNr + 1
                sql = "select * from EstraiMastri" & NomePc
                sql = sql & vbCrLf & " where "

                ' Both ends are inclusive, because BETWEEN includes its bounds. The date literals
                ' come from ModuliUniversali.StringaData.
                sql = sql & vbCrLf & " datatransazione between  " & ModuliUniversali.StringaData(DatIn)
                sql = sql & vbCrLf & " and  " & ModuliUniversali.StringaData(DatFin)
                sql = sql & vbCrLf & " ORDER BY"
                sql = sql & vbCrLf & "  DataTransazione "
                sql = sql & vbCrLf & ",  NumeroTransazione"

                ExportRsetInXls("A5", sql)

                Dim SubTotaliJ() As Integer = {12, 13, 14, 15, 16}
                Stringa = "A4:AA" & N_RigheRset + 4
                MyXl.Visible = True
                MyXl.Application.Cells(2, 1).select()

                MyXl.Application.Range(Stringa).Select()
                If IsNt(N_RigheRset) Then
                Else
                    With MyXl.Application
                        .Selection.Subtotal(1, Excel.XlConsolidationFunction.xlSum, SubTotaliJ, True, False, True)
                    End With
                End If

                If DateEnd = DatFin Then Exit Do
                ' The next sheet starts the day after the previous DatFin.
                DatIn = DateSerial(Year(DatFin), Month(DatFin), DateAndTime.Day(DatFin) + 1)

                sql = "select TOP (55000) datatransazione from "

                sql = sql & vbCrLf & "  EstraiMastri" & NomePc
                sql = sql & vbCrLf & " where "
                ' The next 55000 dates after DatIn locate the next boundary.
                sql = sql & vbCrLf & " datatransazione >  " & ModuliUniversali.StringaData(DatIn)
                sql = sql & vbCrLf & " ORDER BY"
                sql = sql & vbCrLf & "  datatransazione"
                With rrcd3

                    .Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
                    If .EOF Then
                        DatFin = DateEnd
                    Else
                        .MoveLast()
                        DatFin = .Fields("DataTransazione").Value 'C'è la data di Partenza

                        ' No rows, or a window shorter than 55000, means the rest fits, so the
                        ' final sheet runs to DateEnd.
                        If .RecordCount < 55000 Then
                            DatFin = DateEnd
                        End If
                        ' Otherwise the boundary day is again pushed to the next sheet.
                        If DateEnd <> DatFin Then DatFin = DateSerial(Year(DatFin), Month(DatFin), DateAndTime.Day(DatFin) - 1)

                    End If
                    .Close()
                End With
            Loop

        End If

        ' The opening and variation section uses the DataInizio0 to DataFine range.
        DateStart = DateSerial(Year(CDate(DataInizio0.Text)), Month(CDate(DataInizio0.Text)), DateAndTime.Day(CDate(DataInizio0.Text)))
        DateEnd = DateSerial(Year(CDate(DataFine.Text)), Month(CDate(DataFine.Text)), DateAndTime.Day(CDate(DataFine.Text)))

        verofalso = False

        On Error Resume Next
        ' The three views are dropped with errors ignored, so F_ExpStrApertura starts without
        ' leftovers.
        sql = "Drop view EstraiAperture" & NomePc
        cn.Execute(sql)
        sql = "Drop view EstraiVariazioni" & NomePc
        cn.Execute(sql)
        sql = "Drop view ExpRiepVar" & NomePc
        cn.Execute(sql)

        ' BilancioAllegati is filled only when F_ExpStrApertura returns True.
        If F_ExpStrApertura(DateStart, DateEnd) Then

            MyXl.Visible = True
            FocusSheet("BilancioAllegati")
            MyXl.Cells.Select()
            xlSheet.Range("A1").Activate()
            MyXl.Visible = False

            MyXl.Application.Cells(1, 1).Value = "Contabilità dal  " & DataInizio0.Text & " al " & DataFine.Text
            MyXl.Application.Cells(1, 1).Font.Bold = True

            ' The query reads ExpRiepVar, which was dropped just before the call. It therefore
            ' relies on F_ExpStrApertura having rebuilt that view.
            sql = "Select * from ExpRiepVar" & NomePc
            sql = sql & vbCrLf & " ORDER BY "
            sql = sql & vbCrLf & " category, Number, BudgetItem, NomeSocietà,TitoloBreve, ContoReport"
            On Error GoTo Errore

            MyXl.Visible = True
            ExportRsetInXls("A5", sql)
            If IsNt(N_RigheRset) Then
            Else
                Stringa = "A4:N" & N_RigheRset + 4
                MyXl.Visible = True
                MyXl.Application.Cells(2, 1).select()

                MyXl.Application.Range(Stringa).Select()
                Dim SubTotaliVerde() As Integer = {8, 9, 10, 11}
                With MyXl.Application
                    .Selection.Subtotal(2, Excel.XlConsolidationFunction.xlSum, SubTotaliVerde, False, False, True)
                    .Selection.Subtotal(4, Excel.XlConsolidationFunction.xlSum, SubTotaliVerde, False, False, True)
                End With
            End If
            MyXl.Visible = False
            Me.Cursor = Cursors.Default
            On Error Resume Next
            sql = "Drop view EstraiAperture" & NomePc
            cn.Execute(sql)
            sql = "Drop view EstraiVariazioni" & NomePc
            cn.Execute(sql)
        End If


        MyXl.Visible = False

        ' The file name joins the DataFine day, month and year without separators or padding.
        NomeFile = "Bookkeeping_Full_" & DateAndTime.Day(CDate(DataFine.Text)) & Month(CDate(DataFine.Text)) & Year(CDate(DataFine.Text))
        SalvaXls(NomeFile)

        Me.Cursor = Cursors.Default

        ' The final drops ignore errors, since some views may already be gone.
        On Error Resume Next
        sql = "Drop view EstraiMastri" & NomePc
        cn.Execute(sql)

        sql = "Drop view EstraiAperture" & NomePc
        cn.Execute(sql)

        sql = "Drop view EstraiVariazioni" & NomePc
        cn.Execute(sql)
        Exit Sub
' The handler shows the error text and resumes after the failing statement, so later sections
' still run.
Errore:
        MsgBox(Err.Description)
        Resume Next
    End Sub

End Class
