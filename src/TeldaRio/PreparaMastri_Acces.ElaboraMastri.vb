' Prepares ledger data for the form. Each processing button first calls Carica_Date_Bilancio and
' then reads the balance dates from the form's text boxes. It normalizes the account range held in
' the shared fields ContoInizio and ContoFine and hands dates and range to a loader. Two paths
' finish by opening an Access report on Percorso_db. The Excel path writes header cells into a
' workbook, exports a query at A5 and adds nested subtotals before saving.
Imports System.Data.OleDb
Imports Microsoft.Office.Interop
Imports System.Windows.Forms
Imports System.Data.SqlClient


Partial Friend Class PreparaMastri_Acces
    Inherits System.Windows.Forms.Form

#Region "Campi e proprieta' utilizzate nella maschera"

#End Region

    ''' <summary>
    ''' Loads ledger data for the selected period and account range, then opens the Access report
    ''' "Conti2018" on the database at Percorso_db.
    ''' </summary>
    Private Sub Command30_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command30.Click

        Cursor = Cursors.AppStarting
        ' On Error Resume Next
        Carica_Date_Bilancio()
        ' DateSerial rebuilds each text box value as a Date with no time part: DataInizio0 feeds
        ' DataComodo, DataInizio1 the period start and DataFine the period end. Text that cannot
        ' be read as a date raises a conversion error.
        DataComodo = DateSerial(Year(DataInizio0.Text), Month(DataInizio0.Text), DateAndTime.Day(DataInizio0.Text))
        DateStart = DateSerial(Year(DataInizio1.Text), Month(DataInizio1.Text), DateAndTime.Day(DataInizio1.Text))
        DateEnd = DateSerial(Year(DataFine.Text), Month(DataFine.Text), DateAndTime.Day(DataFine.Text))
        ' With a start account, an empty end becomes the start so a single account is selected. A
        ' reversed pair is swapped through Stringa, so start 200 and end 150 become 150 to 200. An
        ' empty start leaves both untouched.
        If Not IsNt(ContoInizio) = True Then
            If IsNt(ContoFine) = True Then
                ContoFine = ContoInizio
            End If
            Stringa = ContoInizio
            If ContoInizio > ContoFine Then
                ContoInizio = ContoFine
                ContoFine = Stringa
            End If
        End If
        ' Repeats the normalization; after the first pass the pair is already ordered, so nothing
        ' changes here.
        If Not IsNt(ContoInizio) = True Then
            If IsNt(ContoFine) = True Then
                ContoFine = ContoInizio
            End If
            Stringa = ContoInizio
            If ContoInizio > ContoFine Then
                ContoInizio = ContoFine
                ContoFine = Stringa
            End If
        End If
        CaricaMastri(DataComodo, DateStart, DateEnd, ContoInizio, ContoFine)

        RefreshLinks()


        Cursor = Cursors.Default


        AccessReport(Percorso_db, "Conti2018", 2)
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Same load as Command30_Click, without cursor changes or a report.
    ''' </summary>
    Private Sub ElaboraMastriAcces()
        ' On Error Resume Next
        Carica_Date_Bilancio()
        DataComodo = DateSerial(Year(DataInizio0.Text), Month(DataInizio0.Text), DateAndTime.Day(DataInizio0.Text))
        DateStart = DateSerial(Year(DataInizio1.Text), Month(DataInizio1.Text), DateAndTime.Day(DataInizio1.Text))
        DateEnd = DateSerial(Year(DataFine.Text), Month(DataFine.Text), DateAndTime.Day(DataFine.Text))
        If Not IsNt(ContoInizio) = True Then
            If IsNt(ContoFine) = True Then
                ContoFine = ContoInizio
            End If
            Stringa = ContoInizio
            If ContoInizio > ContoFine Then
                ContoInizio = ContoFine
                ContoFine = Stringa
            End If
        End If
        If Not IsNt(ContoInizio) = True Then
            If IsNt(ContoFine) = True Then
                ContoFine = ContoInizio
            End If
            Stringa = ContoInizio
            If ContoInizio > ContoFine Then
                ContoInizio = ContoFine
                ContoFine = Stringa
            End If
        End If
        CaricaMastri(DataComodo, DateStart, DateEnd, ContoInizio, ContoFine)
        RefreshLinks()


    End Sub


    ''' <summary>
    ''' Resets the form through Azzera and empties the account range and both combos, so the next
    ''' run's range check sees an empty start and leaves the range open.
    ''' </summary>
    Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
        Azzera()
        ContoInizio = ""
        ContoFine = ""
        DataCombo1.Text = ""
        DataCombo2.Text = ""
    End Sub

    Private Sub Command7_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command7.Click


        Cursor = Cursors.AppStarting
        ' On Error Resume Next

        Carica_Date_Bilancio()
        ' This local DataComodo shadows the shared field, so only CaricaFornitori sees this value
        ' and the field keeps whatever it held before.
        Dim DataComodo As Date

        DataComodo = DateSerial(Year(DataInizio0.Text), Month(DataInizio0.Text), DateAndTime.Day(DataInizio0.Text))
        DateStart = DateSerial(Year(DataInizio1.Text), Month(DataInizio1.Text), DateAndTime.Day(DataInizio1.Text))
        DateEnd = DateSerial(Year(DataFine.Text), Month(DataFine.Text), DateAndTime.Day(DataFine.Text))


        Dim TipoSaldo As Double
        TipoSaldo = 0


        If Not IsNt(ContoInizio) = True Then
            If IsNt(ContoFine) = True Then
                ContoFine = ContoInizio
            End If

            Stringa = ContoInizio

            If ContoInizio > ContoFine Then
                ContoInizio = ContoFine
                ContoFine = Stringa
            End If
        End If


        ' Passes the period, the normalized range, a balance type of zero and the selected record
        ' kind; RefreshLinks and the Access report "ContiSaldi2018DebCred" follow.
        CaricaFornitori(DataComodo, DateStart, DateEnd, TipoSaldo, ContoInizio, ContoFine, C_TipoAnagrafe)

        RefreshLinks()


        Cursor = Cursors.Default

        Cursor = Cursors.AppStarting


        Cursor = Cursors.Default


        AccessReport(Percorso_db, "ContiSaldi2018DebCred", 2)
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Exports balances to Excel, but only when DataInizio0, DataInizio1 and DataFine are all
    ''' filled; otherwise nothing happens.
    ''' </summary>
    Private Sub Command8_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command8.Click

        Dim NomeTabella As String
        verofalso = True

        ' A missing record kind defaults to 0 before it reaches the header lookup and the query
        ' builder.
        If IsNt(C_TipoAnagrafe) = True Then C_TipoAnagrafe = 0

        If IsNt(DataInizio1.Text) = True Or IsNt(DataFine.Text) = True Then

        Else
            If IsNt(DataInizio0.Text) = True Or IsNt(DataFine.Text) = True Then

            Else

                Carica_Date_Bilancio()

                DataComodo = DateSerial(Year(DataInizio0.Text), Month(DataInizio0.Text), DateAndTime.Day(DataInizio0.Text))
                ' The start date here comes from DataInizio0, not DataInizio1, so DataComodo and
                ' DateStart are equal.
                DateStart = DateSerial(Year(DataInizio0.Text), Month(DataInizio0.Text), DateAndTime.Day(DataInizio0.Text))
                DateEnd = DateSerial(Year(DataFine.Text), Month(DataFine.Text), DateAndTime.Day(DataFine.Text))
                ' Opens Mastri2018.xlsx from the temp folder and focuses the sheet saldFornitori.
                ' Excel is shown only long enough to select the cells and activate A1, then hidden
                ' while values are written.
                NomeTabella = NomeFolderTemp & "\Mastri2018.xlsx"

                GetExcel(NomeTabella)

                MyXl.Application.Visible = True
                NomeTabella = "saldFornitori"

                FocusSheet(NomeTabella)

                MyXl.Application.Cells.Select()
                xlSheet.Range("A1").Activate()
                MyXl.Application.Visible = False


                ' A1 gets the bold period. B2, A3 and C3 get the project, currency and record
                ' kind, each looked up only when its id is set.
                MyXl.Application.Cells(1, 1).Value = "Contabilità dal  " & DataInizio0.Text & " al " & DataFine.Text
                MyXl.Application.Cells(1, 1).Font.Bold = True

                If IsNt(Id_Progetto) = True Then


                Else
                    MyXl.Application.Cells(2, 2).Value = "Progetto  :" & CaricaValore("Progetti", "Titolobreve", "id", Id_Progetto)


                End If

                If IsNt(Id_Valuta) = True Then

                Else

                    MyXl.Application.Cells(3, 1).Value = ("Curr.:" & CaricaValore("Valute", "descrizione", "id", Id_Valuta))

                End If
                If IsNt(C_TipoAnagrafe) = True Then

                Else
                    MyXl.Application.Cells(3, 3).Value = "Kind:" & CaricaValore("tipoanagrafica", "TipoAnagrafe", "IdTipoAnagrafica", C_TipoAnagrafe)


                End If

                sql = F_StrSaldiDebXls(DataComodo, DateStart, DateEnd, C_TipoAnagrafe)


                ' Query rows land from A5 down. Row 4 is included in the later range as the header
                ' row that Subtotal expects.
                ExportRsetInXls("A5", sql)

                ' The range runs from row 4 to the last exported row, so N_RigheRset 10 gives
                ' A4:M14.
                Stringa = "A4:M" & N_RigheRset + 4
                MyXl.Application.Visible = True
                MyXl.Application.Cells(2, 1).select()
                MyXl.Application.range(Stringa).Select
                If IsNt(N_RigheRset) = True Then

                Else

                    MyXl.Application.range(Stringa).Select


                    Dim totran As Integer() = {9, 10, 11, 12, 13}


                    MyXl.Application.Selection.Subtotal(GroupBy:=2, [Function]:=Excel.XlConsolidationFunction.xlSum _
                        , TotalList:=totran, Replace:=True, PageBreaks:=False, SummaryBelowData:= _
                        True)
                    MyXl.Application.Selection.Subtotal(GroupBy:=4, [Function]:=Excel.XlConsolidationFunction.xlSum _
                        , TotalList:=totran, Replace:=False, PageBreaks:=False, SummaryBelowData:= _
                        True)
                    MyXl.Application.Selection.Subtotal(GroupBy:=6, [Function]:=Excel.XlConsolidationFunction.xlSum _
                        , TotalList:=totran, Replace:=False, PageBreaks:=False, SummaryBelowData:= _
                        True)

                    MyXl.Application.Selection.Subtotal(GroupBy:=7, [Function]:=Excel.XlConsolidationFunction.xlSum _
                        , TotalList:=totran, Replace:=False, PageBreaks:=False, SummaryBelowData:= _
                        True)


                End If
                MyXl.Application.Visible = False


                ' The name joins day, month and year with no separators or zero padding, so day 5
                ' and month 3 give "53" followed by the four-digit year.
                NomeFile = "SaldiMastri_Deb_Cred_" & DateAndTime.Day(DataFine.Text) & Month(DataFine.Text) & Year(DataFine.Text)
                SalvaXls(NomeFile)
                Cursor = Cursors.Default


            End If
        End If

    End Sub

End Class
