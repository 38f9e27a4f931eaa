' Two button handlers build balance reports from the accounting data. The first writes a
' debtor/creditor balance query into an Excel workbook sheet, adds nested subtotals and saves a
' file named after the end date. The second loads ledger data for a date range and an account
' range, then prints an Access report. Both read shared form state set elsewhere: the date text
' boxes, the project, the registry type, the account bounds and whatever Carica_Date_Bilancio
' loads.
Imports System.Data
Imports System.Data.OleDb
Imports Microsoft.Office.Interop
Imports System.Globalization.CultureInfo
Partial Friend Class PreparaMastri_Acces
	Inherits System.Windows.Forms.Form
    Private Sub Command12_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles Command12.Click


        'ESTRAZIONE da access

        'apre un foglio Exel
        'stampa la query nella pagina Saldi

        If IsNt(C_TipoAnagrafe) Then
            ' A missing registry type becomes 0, so the SQL builder below always receives a value.
            C_TipoAnagrafe = 0
        End If


        ' Any blank start or end date exits before Excel is opened.
        If IsNt(DataInizio1.Text) Or IsNt(DataFine.Text) Then
            Exit Sub
        ElseIf IsNt(DataInizio0.Text) Or IsNt(DataFine.Text) Then
            Exit Sub
        End If

        Carica_Date_Bilancio()

        ' DateSerial rebuilds each date without its time part; here DateStart and DataComodo both
        ' come from DataInizio0, whereas Command2 takes DateStart from DataInizio1.
        DateStart = DateSerial(Year(CDate(DataInizio0.Text)), Month(CDate(DataInizio0.Text)), DateAndTime.Day(CDate(DataInizio0.Text)))
        DataComodo = DateSerial(Year(CDate(DataInizio0.Text)), Month(CDate(DataInizio0.Text)), DateAndTime.Day(CDate(DataInizio0.Text)))
        DateEnd = DateSerial(Year(CDate(DataFine.Text)), Month(CDate(DataFine.Text)), DateAndTime.Day(CDate(DataFine.Text)))


        '***************************************************************************
        '    APRE EXCEL
        GetExcel(NomeFolderTemp & "\" & "Mastri2018.xlsx")
        MyXl.Application.Visible = True

        ' The sheet and cell A1 are selected while Excel is visible, then Excel is hidden while
        ' data is written.
        FocusSheet("saldFornitori")
        MyXl.Application.Cells.Select()
        xlSheet.range("A1").activate()
        MyXl.Application.Visible = False

        ''STAMPA INTESTAZIONE

        MyXl.Application.Cells(1, 1).Value = "Contabilità dal  " & DataInizio0.Text & " al " & DataFine.Text
        MyXl.Application.Cells(1, 1).Font.Bold = True

        If Not IsNt(Id_Progetto) Then
            MyXl.Application.Cells(2, 2).Value = "Progetto  :" & CaricaValore("Progetti", "Titolobreve", "id", Id_Progetto)
        End If
        If Not IsNt(C_TipoAnagrafe) Then
            MyXl.Application.Cells(3, 3).Value = "Debitori/Creditori:" & CaricaValore("tipoanagrafica", "TipoAnagrafe", "IdTipoAnagrafica", C_TipoAnagrafe)
        End If

        verofalso = False

        ''''''	   	caricamenti  Anagrafica
        sql = F_StrSaldiDebXls(DataComodo, DateStart, DateEnd, C_TipoAnagrafe)

        ' The code below reads N_RigheRset as the number of rows exported from A5 down.
        ExportRsetInXls("A5", sql)

        ' The header is in row 4 and data starts at A5, so 20 rows give "A4:M24", running through
        ' column M.
        Stringa = "A4:M" & N_RigheRset + 4

        MyXl.Application.Visible = True

        MyXl.Application.Cells(2, 1).select()

        'qui disegno le intestazioni del Gruppo
        If Not IsNt(N_RigheRset) Then

            MyXl.Application.Range(Stringa).Select()

            Dim SubtotalColumnsArray(4) As Integer

            SubtotalColumnsArray(0) = 9
            SubtotalColumnsArray(1) = 10
            SubtotalColumnsArray(2) = 11
            SubtotalColumnsArray(3) = 12
            SubtotalColumnsArray(4) = 13

            ' Only this first call uses Replace True, which clears earlier subtotals and groups on
            ' column B; the next calls pass False and nest further groupings on columns D, F and G
            ' inside it.
            MyXl.Application.Selection.Subtotal(GroupBy:=2, [Function]:=Excel.XlConsolidationFunction.xlSum, TotalList:=SubtotalColumnsArray, Replace:=True, PageBreaks:=False, SummaryBelowData:=True)

            MyXl.Application.Selection.Subtotal(4, Excel.XlConsolidationFunction.xlSum, SubtotalColumnsArray, False, False, True) 'Sum Totale Righe

            MyXl.Application.Selection.Subtotal(6, Excel.XlConsolidationFunction.xlSum, SubtotalColumnsArray, False, False, True) 'Sum Totale Righe


            MyXl.Application.Selection.Subtotal(7, Excel.XlConsolidationFunction.xlSum, SubtotalColumnsArray, False, False, True) 'Sum Totale Righe

        End If


        MyXl.Application.Visible = False

        ' Day, month and year are joined without padding, so 31/12/2018 gives "31122018" and
        ' 1/1/2019 gives "112019".
        NomeFile = "SaldiMastri_Deb_Cred_" & DateAndTime.Day(CDate(DataFine.Text)) & Month(CDate(DataFine.Text)) & Year(CDate(DataFine.Text))
        SalvaXls(NomeFile)


		Me.Cursor = System.Windows.Forms.Cursors.Default

	End Sub
    Private Sub Command2_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles Command2.Click

        ' The cursor set here is reset on both the normal path and the error path.
        Me.Cursor = System.Windows.Forms.Cursors.AppStarting

        ' From here on any runtime error, including date text that CDate cannot parse, stops the
        ' routine before the report prints and is shown to the user.
        On Error GoTo ErrHandler

        Carica_Date_Bilancio()

        DataComodo = DateSerial(Year(CDate(DataInizio0.Text)), Month(CDate(DataInizio0.Text)), DateAndTime.Day(CDate(DataInizio0.Text)))
        DateStart = DateSerial(Year(CDate(DataInizio1.Text)), Month(CDate(DataInizio1.Text)), DateAndTime.Day(CDate(DataInizio1.Text)))
        DateEnd = DateSerial(Year(CDate(DataFine.Text)), Month(CDate(DataFine.Text)), DateAndTime.Day(CDate(DataFine.Text)))


        ' A missing end account takes the start account, and reversed bounds are swapped with
        ' Stringa as the temporary, so start 500 and end 300 become 300 to 500. The second
        ' identical block leaves the result unchanged.
        If Not IsNt(ContoInizio) Then
            If IsNt(ContoFine) Then
                ContoFine = ContoInizio
            End If

            Stringa = ContoInizio

            If ContoInizio > ContoFine Then
                ContoInizio = ContoFine
                ContoFine = Stringa
            End If

        End If

        If Not IsNt(ContoInizio) Then
            If IsNt(ContoFine) Then
                ContoFine = ContoInizio
            End If

            Stringa = ContoInizio

            If ContoInizio > ContoFine Then
                ContoInizio = ContoFine
                ContoFine = Stringa
            End If

        End If


        ' Local copies are passed, so any change CaricaMastri makes to its arguments does not
        ' reach ContoInizio and ContoFine.
        Dim ContoInizio1 As String
        Dim ContoFine1 As String
        ContoInizio1 = ContoInizio
        ContoFine1 = ContoFine


        Call CaricaMastri(DataComodo, DateStart, DateEnd, ContoInizio1, ContoFine1)

        RefreshLinks()
        Me.Cursor = System.Windows.Forms.Cursors.Default

        'qui stampa
        AccessReport(Percorso_db, "ContiSaldi2018", 2)

        Me.Cursor = System.Windows.Forms.Cursors.Default
        Exit Sub

' The error description is shown and the report is not printed.
ErrHandler:
        Me.Cursor = System.Windows.Forms.Cursors.Default
        MsgBox(Err.Description)

    End Sub
End Class
