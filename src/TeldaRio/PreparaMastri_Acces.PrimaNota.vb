' Two button handlers export accounting data from the database into sheets of the Excel template
' Mastri2018.xlsx held in the temp folder. Each one drops and recreates SQL views whose names end
' in NomePc, fills a sheet from a query at A5 through ExportRsetInXls, adds Excel subtotals over
' the exported block using the row count N_RigheRset, then saves through SalvaXls under a name
' built from the end date. The journal export splits its output over extra sheets when the view
' holds 55000 rows or more, cutting only between whole days. Both handlers share form-level state:
' the connection cn, the Excel objects MyXl and xlSheet, the sql string and the date variables.
Option Explicit On
Imports Microsoft.Office.Interop

Partial Class PreparaMastri_Acces
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Exports the journal for DataInizio1 to DataFine, with DataInizio0 passed as an extra date to
    ''' F_StrPDXls when the view is built.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        If Not IsDate(DataInizio0.Text) Or Not IsDate(DataInizio1.Text) Or Not IsDate(DataFine.Text) Then Exit Sub
        On Error Resume Next

        ' Errors are still ignored here. The date text has already been checked above.
        DataComodo = DateSerial(Year(DataInizio0.Text), Month(DataInizio0.Text), Microsoft.VisualBasic.DateAndTime.Day(DataInizio0.Text))
        DateStart = DateSerial(Year(DataInizio1.Text), Month(DataInizio1.Text), Microsoft.VisualBasic.DateAndTime.Day(DataInizio1.Text))
        DateEnd = DateSerial(Year(DataFine.Text), Month(DataFine.Text), Microsoft.VisualBasic.DateAndTime.Day(DataFine.Text))

        GetExcel(NomeFolderTemp + "\" + "Mastri2018.xlsx")

        MyXl.Application.Visible = True
        FocusSheet("Journal")

        MyXl.Application.Cells.Select()


        xlSheet.Range("A1").Activate()

        MyXl.Application.Cells(1, 1).Font.Bold = True
        MyXl.Application.Cells(1, 1).Value = "Contabilità dal  " & DataInizio1.Text & " al " & DataFine.Text


        On Error Resume Next


        ' CREATE VIEW fails if a view with this name remains from an earlier run, so it is dropped
        ' first; the error when none exists is ignored.
        sql = "Drop view EstraiMastri" + NomePc

        cn.Execute(sql)

        ' From here on, errors go to L0, which shows the message and stops.
        On Error GoTo L0

        'creo la vista di gestione
        sql = "CREATE view EstraiMastri" + NomePc + " AS ("
        sql += F_StrPDXls(DataComodo, DateStart, DateEnd)

        sql += vbCrLf + " )"

        cn.Execute(sql)



        BadgeIn = ""
        BadgeFin = ""
        BadgeInNext = ""
        FoglioNr = 1

        ' The count picks the path: below 55000 rows everything goes on the Journal sheet,
        ' otherwise the rows are split over numbered copies of it.
        Nr = ContaRigheExpPd()

        If Nr < 55000 Then

            sql = "select * from EstraiMastri" + NomePc

            sql += vbCrLf + " ORDER BY"
            sql += vbCrLf + "  DataTransazione "
            sql += vbCrLf + ",  NumeroTransazione"

            ExportRsetInXls("A5", sql)

            Dim TotalCollo As Integer() = {12, 13, 14, 15, 16}
            ' The header sits on row 4 and data starts at A5, so 100 rows give A4:AH104; the
            ' subtotals group on column 1 and sum columns 12 to 16.
            Stringa = "A4:AH" & (N_RigheRset + 4)
            MyXl.Application.Visible = True

            MyXl.Application.Cells(2, 1).select()
            MyXl.Application.Range(Stringa).Select()

            If IsNt(N_RigheRset) = False Then
                MyXl.Application.Selection.Subtotal(GroupBy:=1, Function:=Excel.XlConsolidationFunction.xlSum, TotalList:=TotalCollo, Replace:=True, _
                   PageBreaks:=False, SummaryBelowData:=True)
            End If

        Else
            DatIn = DateStart

            ' The date of the 55000th row, in date order, marks where the first sheet's cap is
            ' reached.
            sql = "select TOP (55000) datatransazione from "

            sql = sql + vbCrLf & " EstraiMastri" + NomePc
            sql += vbCrLf + " ORDER BY"
            sql += vbCrLf + "   datatransazione"

            With rrcd3
                ' The keyset cursor supports MoveLast and a usable
                ' RecordCount.
                .Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                If .EOF = False Then
                    .MoveLast()
                    DatFin = .Fields("DataTransazione").Value
                    ' Stepping back one day keeps every day's rows on a single sheet; DateSerial
                    ' rolls over month ends, so day 1 of March becomes the last day of February.
                    DatFin = DateSerial(Year(DatFin), Month(DatFin), Microsoft.VisualBasic.DateAndTime.Day(DatFin) - 1)

                End If
                .Close()
            End With

            ' Each pass fills one sheet with DatIn to DatFin and then works out the next range.
            Do Until DatFin > DateEnd
                If DateEnd < DatFin Then
                    DatFin = DateEnd
                End If

                MyXl.Application.Sheets("Journal").Select
                ' A copy placed after sheet FoglioNr lands at position FoglioNr + 1, which is the
                ' index renamed below.
                MyXl.Application.Sheets("Journal").Copy(After:=MyXl.Application.Sheets(1 + FoglioNr - 1))
                MyXl.Application.Sheets(2).Select
                Stringa = "Journal " & FoglioNr

                MyXl.Application.Sheets(1 + FoglioNr).Name = Stringa

                FocusSheet(Stringa)

                FoglioNr = FoglioNr + 1

                sql = "select * from EstraiMastri" + NomePc

                sql += vbCrLf + " where "
                ' BETWEEN includes both ends, and the next range starts the day after DatFin, so
                ' no day is exported twice.
                sql += vbCrLf + " datatransazione between  " & StringaData(DatIn)
                sql += vbCrLf + " and  " & StringaData(DatFin)
                sql += vbCrLf + " ORDER BY"
                sql += vbCrLf + "  DataTransazione "
                sql += vbCrLf + ",  NumeroTransazione"


                ExportRsetInXls("A5", sql)
                Dim TotalCollo As Integer() = {12, 13, 14, 15, 16}
                Stringa = "A4:AA" & (N_RigheRset + 4)
                MyXl.Application.Visible = True

                MyXl.Application.Cells(2, 1).select()
                MyXl.Application.Range(Stringa).Select()

                If IsNt(N_RigheRset) = False Then
                    MyXl.Application.Selection.Subtotal(GroupBy:=1, Function:=Excel.XlConsolidationFunction.xlSum, TotalList:=TotalCollo, Replace:=True, _
                          PageBreaks:=False, SummaryBelowData:=True)
                End If


                ' The sheet just filled reached DateEnd, so nothing remains.
                If DateEnd = DatFin Then Exit Do

                DatIn = (DateSerial(Year(DatFin), Month(DatFin), Microsoft.VisualBasic.DateAndTime.Day(DatFin) + 1))

                sql = "select TOP (55000) datatransazione from "


                sql = sql + vbCrLf & "  EstraiMastri" + NomePc
                sql += vbCrLf + " where "
                sql += vbCrLf + " datatransazione >=  " & StringaData(DatIn)
                sql += vbCrLf + " ORDER BY"
                sql += vbCrLf + "  datatransazione"

                With rrcd3
                    .Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                    If .EOF = False Then
                        .MoveLast()
                        DatFin = .Fields("DataTransazione").Value

                        ' Fewer than 55000 rows from DatIn onward means the rest fits on one
                        ' sheet, so the next range runs to DateEnd.
                        If .RecordCount < 55000 Then
                            DatFin = DateEnd

                        End If
                        If DateEnd <> DatFin Then
                            DatFin = (DateSerial(Year(DatFin), Month(DatFin), Microsoft.VisualBasic.DateAndTime.Day(DatFin) - 1))
                        End If

                    Else
                        ' No rows from DatIn onward, so the next pass covers the tail up to
                        ' DateEnd.
                        DatFin = DateEnd
                    End If
                    .Close()
                End With
            Loop

        End If
        MyXl.Application.Visible = False

        ' The parts are joined without padding, so day 5 and month 3 give the digits 53 before the
        ' year.
        NomeFile = "Journal_" & DateAndTime.Day((DataFine.Text)) & Month(DataFine.Text) & Year(DataFine.Text)


        SalvaXls(NomeFile)

        Me.Cursor = Cursors.Default

        ' Removes the per-machine view once the workbook is saved.
        sql = "Drop view EstraiMastri" + NomePc
        cn.Execute(sql)


        Exit Sub
' Reached from any error after the view drop; it shows the message and closes rrcd3 if it was left
' open mid-split.
L0:
        MsgBox(Err.Description)
        If rrcd3.State <> ADODB.ObjectStateEnum.adStateClosed Then rrcd3.Close()

        Exit Sub
    End Sub

    ''' <summary>
    ''' Exports balance changes from DataInizio0 to DataFine, taken from the view ExpRiepVar built
    ''' by F_ExpStrApertura.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click

        If IsNt(DataInizio0.Text) Or IsNt(DataFine.Text) Then Exit Sub

        Carica_Date_Bilancio()

        DateStart = DateSerial(Year(DataInizio0.Text), Month(DataInizio0.Text), Microsoft.VisualBasic.DateAndTime.Day(DataInizio0.Text))
        DateEnd = DateSerial(Year(DataFine.Text), Month(DataFine.Text), Microsoft.VisualBasic.DateAndTime.Day(DataFine.Text))

        verofalso = False

        On Error Resume Next


        ' All three views are dropped up front, with errors ignored, so F_ExpStrApertura can
        ' create them again.
        sql = "Drop view EstraiAperture" + NomePc
        cn.Execute(sql)

        sql = "Drop view EstraiVariazioni" + NomePc
        cn.Execute(sql)
        sql = "DROP View ExpRiepVar" + NomePc
        cn.Execute(sql)

        ' When F_ExpStrApertura returns False, the handler stops before Excel is opened.
        If F_ExpStrApertura(DateStart, DateEnd) = False Then Exit Sub

        GetExcel(NomeFolderTemp + "\" + "Mastri2018.xlsx")

        MyXl.Application.Visible = True
        FocusSheet("BilancioAllegati")

        MyXl.Application.Cells.Select()

        xlSheet.Range("A1").Activate()
        MyXl.Application.Visible = False


        MyXl.Application.Cells(1, 1).Value = "Contabilità dal  " & DataInizio0.Text & " al " & DataFine.Text

        MyXl.Application.Cells(1, 1).Font.Bold = True

        sql = "Select * from ExpRiepVar" + NomePc
        sql += vbCrLf + " ORDER BY "

        sql += vbCrLf + " category, Number, BudgetItem, NomeSocietà,TitoloBreve, ContoReport"




        ' From here on, errors go to L0, which shows the message and then carries on.
        On Error GoTo L0

        MyXl.Application.Visible = True
        ExportRsetInXls("A5", sql)

        If IsNt(N_RigheRset) = False Then

            Stringa = "A4:N" & (N_RigheRset + 4)
            MyXl.Application.Visible = True

            MyXl.Application.Cells(2, 1).select()
            MyXl.Application.Range(Stringa).Select()

            Dim TotalCollo As Integer() = {8, 9, 10, 11}
            ' With Replace False the second call nests the column 4 totals inside the column 2
            ' totals, both summing columns 8 to 11.
            MyXl.Application.Selection.Subtotal(GroupBy:=2, Function:=Excel.XlConsolidationFunction.xlSum, TotalList:=TotalCollo, Replace:=False, _
              PageBreaks:=False, SummaryBelowData:=True)

            MyXl.Application.Selection.Subtotal(GroupBy:=4, Function:=Excel.XlConsolidationFunction.xlSum, TotalList:=TotalCollo, Replace:=False, _
                           PageBreaks:=False, SummaryBelowData:=True)

        End If

        MyXl.Application.Visible = False


        NomeFile = "VariazioniBilancio_" & DateAndTime.Day((DataFine.Text)) & Month(DataFine.Text) & Year(DataFine.Text)

        SalvaXls(NomeFile)


        Me.Cursor = Cursors.Default


        On Error Resume Next
        ' Errors are ignored again here, so a view that is already missing does not reach L0.
        sql = "Drop view EstraiAperture" + NomePc
        cn.Execute(sql)

        sql = "Drop view EstraiVariazioni" + NomePc
        cn.Execute(sql)

        Exit Sub

L0:
        MsgBox(Err.Description)

        ' Resume Next continues with the statement after the failing one, so the export and save
        ' still go on after the message.
        Resume Next


    End Sub


End Class
