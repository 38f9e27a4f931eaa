' Builds reconciliation workbooks for the selected ledger group from Excel templates in the temp
' folder, and opens a print preview of one of two grids. Both export handlers copy the filter
' controls into their own text boxes and validate them. They then open a template through
' GetExcel, fill header cells, and export the SQL text returned by RSet_Conciliazione into sheets
' from cell A5. Finally they hide Excel and save under a name built from the account and currency.
' The shared module state is MyXl, sql, C_gruppoMastro and C_Valuta, which must be set before
' these handlers run.
Imports Microsoft.Office.Interop
Imports System.Data.Odbc
Imports ADODB
Imports System.Data.SqlClient

Partial Class MovimentiFiltri_Pd
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Bank export fills three sheets: Movimenti with every movement, MovimentiNonSpuntati with
    ''' unticked movements only, and the Conciliazione summary.
    ''' </summary>
    Private Sub Command24_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Command24.Click
        On Error Resume Next

        Conto.Text = DataConti.Text
        DataInizio1.Text = DataInizio.Text
        DataFine1.Text = DataFine.Text
        ValutaEc.Text = DCValute.Text

        ' Any missing input makes the handler exit without showing a message.
        If IsNt(Conto.Text) Then Exit Sub
        If IsNt(DataInizio1.Text) Then Exit Sub
        If IsNt(DataFine1.Text) Then Exit Sub
        If IsNt(C_gruppoMastro) Then Exit Sub

        If Not IsNt(C_Valuta) Then
            ValutaEc.Text = DCValute.Text
        End If

        Dim DataConfronto As Date
        Dim DataDa As Date
        Dim DataA As Date
        ' F_DataEsercizio supplies the date that RSet_Conciliazione uses to decide where the
        ' carried-forward total starts.
        DataConfronto = F_DataEsercizio()
        ' Only a bad date or a GetExcel failure reaches the error message; after the Resume Next
        ' below, failed cell writes and exports are skipped silently.
        On Error GoTo ErroreEsportazione
        DataDa = CDate(DataInizio1.Text)
        DataA = CDate(DataFine1.Text)

        Dim DataSet As String
        Dim NomeFile As String

        NomeFile = VariabiliComuni.NomeFolderTemp & "\" & "ConciliazioneBanche.xlsx"
        GetExcel(NomeFile)
        MyXl.Application.Visible = True
        MyXl.Application.Worksheets("Movimenti").Select
        On Error Resume Next

        sql = ""

        ' Header cells B1 and C1 come from the gruppicoge row of the current group, and C2 shows
        ' the period.
        MyXl.Application.Cells(1, 2).Value = CaricaValore("gruppicoge", "Budgetitem", "Idgruppo", C_gruppoMastro)
        MyXl.Application.Cells(1, 3).Value = CaricaValore("gruppicoge", "Dettagli", "Idgruppo", C_gruppoMastro)
        MyXl.Application.Cells(2, 3).Value = "From " & DataInizio1.Text & " to " & DataFine1.Text


        ' True adds an opening row that totals earlier movements, then lists every movement in the
        ' range.
        DataSet = RSet_Conciliazione(True, DataDa, DataA, DataConfronto)
        ExportRsetInXls("A5", DataSet)

        FocusSheet("MovimentiNonSpuntati")
        MyXl.Application.Cells(1, 2).Value = CaricaValore("gruppicoge", "Budgetitem", "Idgruppo", C_gruppoMastro)
        MyXl.Application.Cells(1, 3).Value = CaricaValore("gruppicoge", "Dettagli", "Idgruppo", C_gruppoMastro)
        MyXl.Application.Cells(2, 3).Value = "From " & DataInizio1.Text & " to " & DataFine1.Text
        ' False leaves out the opening row and any movement ticked as reconciled.
        DataSet = RSet_Conciliazione(False, DataDa, DataA, DataConfronto)
        ExportRsetInXls("A5", DataSet)

        FocusSheet("Conciliazione")
        ' The summary gets the account in B2, the end date in B4, the currency in B5 and the typed
        ' closing balance in D10.
        MyXl.Application.Cells(2, 2).Value = Conto.Text
        MyXl.Application.Cells(4, 2).Value = DataFine1.Text
        MyXl.Application.Cells(4, 2).Value = DataFine1.Text
        MyXl.Application.Cells(5, 2).Value = ValutaEc.Text
        MyXl.Application.Cells(10, 4).Value = SaldoFinale.Text

        MyXl.Application.Visible = False
        ' The file name is "Riconciliazione_" plus the first 40 characters of the account after
        ' Controlla_stringa, plus the currency if one is set.
        DataSet = "Riconciliazione_"
        DataSet &= Controlla_stringa((Mid(Conto.Text, 1, 40)))
        If Not IsNt(ValutaEc.Text) Then
            DataSet &= ValutaEc.Text
        End If
        SalvaXls((DataSet))
        Exit Sub
ErroreEsportazione:
        MsgBox("Error - " & Err.Description)
    End Sub


    ''' <summary>
    ''' Returns SQL text rather than data; the caller runs it through ExportRsetInXls. DataCo is the
    ''' start date for the carried-forward window.
    ''' </summary>
    Private Function RSet_Conciliazione(ByVal SiNo As Boolean, ByVal DateStart As Date, ByVal DateEnd As Date, ByVal DataCo As Date) As String
        Dim DataPartenza As Date

        RSet_Conciliazione = ""
        sql = ""

        ' The empty Then branch means False never builds the opening row.
        If Not SiNo Then
        Else
            DataPartenza = DataCo
            ' base di partenza per la riconcialiazione
            If DateStart < DataPartenza Then
                ' A start date before DataCo moves the window back to 1 January of the start year.
                ' For example, DataCo 2023-04-01 and DateStart 2023-02-15 give a window starting
                ' 2023-01-01.
                DataPartenza = DateSerial(Year(DateStart), 1, 1)
            End If
            ' When the range starts exactly at the window start, there is nothing to carry
            ' forward, so sql stays empty and only the detail query is built.
            If DataPartenza = DateStart Then GoTo PassaggioA
            ' The opening row has the same eight columns as the detail query, so the UNION lines
            ' up. It is dated DateStart, has blank number and reference, is unticked, and holds
            ' the summed amounts.
            sql = "SELECT  "
            sql &= StringaData(DateStart) & " as DataTransazione "
            sql &= vbCrLf & ",' '  "
            sql &= vbCrLf & ", 'From previous period'"
            sql &= vbCrLf & ",'' "
            sql &= vbCrLf & ", CAST(0 AS BIT) as Spunta "
            sql &= vbCrLf & ", Valute.Descrizione "
            sql &= vbCrLf & ", Sum(P.ImportoDepositi) AS Debit"
            sql &= vbCrLf & ", Sum(P.ImportoPrelievi) AS Credit"
            sql &= vbCrLf & " FROM "
            sql &= vbCrLf & " Partitadoppia AS P   "
            sql &= vbCrLf & " INNER JOIN valute ON P.IDValuta = valute.id "
            sql &= vbCrLf & " WHERE "
            sql &= vbCrLf & " (P.idgruppo=" & C_gruppoMastro & ")"
            sql &= vbCrLf & "  and  "
            ' The upper bound is whatever MaggioreStringaData gives for DateStart, not DateStart
            ' itself.
            sql &= vbCrLf & " (P.DataTransazione Between " & StringaData(DataPartenza) & " And " & MaggioreStringaData(DateStart) & ")"

            If Not IsNt(C_Valuta) Then sql &= vbCrLf & "  and  (idValuta =" & C_Valuta & ")"

            ' Grouping by currency gives one opening row per currency when no currency filter is
            ' set.
            sql &= vbCrLf & " GROUP BY  Valute.Descrizione  "

            ' UNION rather than UNION ALL drops identical rows from the combined result.
            sql &= vbCrLf & " union "
        End If
PassaggioA:
        sql &= vbCrLf & " SELECT  "
        sql &= vbCrLf & "  P.DataTransazione "
        ' The transaction number is cast to text so it matches the blank text column of the
        ' opening row.
        sql &= vbCrLf & ",  Cast(P.NumeroTransazione AS Char(8))  As NumeroTransazione"
        sql &= vbCrLf & ",  P.Description "
        sql &= vbCrLf & ",  P.Ref_Nr "
        sql &= vbCrLf & ",  CAST(P.Spunta AS BIT) as Spunta "
        sql &= vbCrLf & ",  Valute.Descrizione "
        sql &= vbCrLf & ",  P.ImportoDepositi"
        sql &= vbCrLf & ",  P.ImportoPrelievi"
        sql &= vbCrLf & " FROM "
        sql &= vbCrLf & " Partitadoppia AS P   "
        sql &= vbCrLf & " INNER JOIN valute ON P.IDValuta = valute.id "
        sql &= vbCrLf & " WHERE "
        sql &= vbCrLf & " (P.idgruppo=" & C_gruppoMastro & ")"
        sql &= vbCrLf & "  and  "
        sql &= vbCrLf & " (P.DataTransazione Between " & StringaData(DateStart) & " And " & StringaData(DateEnd) & ")"

        If Not SiNo Then
            ' A tick is stored as either 1 or -1. A NULL Spunta makes this test unknown, so those
            ' rows are left out as well.
            sql &= vbCrLf & " AND NOT (P.Spunta = 1 or P.spunta = -1)"
        End If

        If Not IsNt(C_Valuta) Then sql &= vbCrLf & "  and  (idValuta =" & C_Valuta & ")"

        ' The ORDER BY sorts the whole union, so the opening row falls among the rows dated
        ' DateStart.
        sql &= " order by datatransazione"

        RSet_Conciliazione = sql

    End Function


    ''' <summary>
    ''' On Enter, numeric text is passed through ControllaVirgola and shown with two decimals;
    ''' anything else becomes 0.00.
    ''' </summary>
    Private Sub SaldoFinale_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SaldoFinale.KeyPress
        Dim TastoNumerico As Short = Asc(e.KeyChar)
        Dim NumeroRighe As String
        If TastoNumerico = Keys.Enter Then
            If IsNumeric(SaldoFinale.Text) Then
                NumeroRighe = SaldoFinale.Text
                Call ControllaVirgola(NumeroRighe)
                SaldoFinale.Text = FormatNumber(NumeroRighe, 2)
            Else
                SaldoFinale.Text = FormatNumber(0, 2)
            End If
        End If
        ' The key is passed on unchanged; a zero key code is marked as handled.
        e.KeyChar = Chr(TastoNumerico)
        If TastoNumerico = 0 Then e.Handled = True
    End Sub


    ''' <summary>
    ''' Cash export uses the ConciliazioneCasse template and fills only the full movement sheet and
    ''' the summary, with no unticked sheet.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button3.Click
        On Error Resume Next
        Conto.Text = DataConti.Text
        DataInizio1.Text = DataInizio.Text
        DataFine1.Text = DataFine.Text
        ValutaEc.Text = DCValute.Text
        If IsNt(Conto.Text) Then Exit Sub
        If IsNt(DataInizio1.Text) Then Exit Sub
        If IsNt(DataFine1.Text) Then Exit Sub
        If IsNt(C_gruppoMastro) Then Exit Sub

        If Not IsNt(C_Valuta) Then
            ValutaEc.Text = DCValute.Text
        End If

        Dim DataConfronto As Date
        Dim DataDa As Date
        Dim DataA As Date
        DataConfronto = F_DataEsercizio()
        On Error GoTo ErroreEsportazione
        DataDa = CDate(DataInizio1.Text)
        DataA = CDate(DataFine1.Text)

        Dim NomeFile As String
        Dim DataSet As String

        NomeFile = VariabiliComuni.NomeFolderTemp & "\" & "ConciliazioneCasse.xlsx"
        GetExcel(NomeFile)
        MyXl.Application.Visible = True
        MyXl.Application.Worksheets("Movimenti").Select
        On Error Resume Next

        sql = ""

        MyXl.Application.Cells(1, 2).Value = CaricaValore("gruppicoge", "Budgetitem", "Idgruppo", C_gruppoMastro)
        MyXl.Application.Cells(1, 3).Value = CaricaValore("gruppicoge", "Dettagli", "Idgruppo", C_gruppoMastro)
        MyXl.Application.Cells(2, 3).Value = "From " & DataInizio1.Text & " to " & DataFine1.Text
        DataSet = RSet_Conciliazione(True, DataDa, DataA, DataConfronto)
        ExportRsetInXls("A5", DataSet)

        FocusSheet("Conciliazione")

        MyXl.Application.Cells(2, 2).Value = Conto.Text
        MyXl.Application.Cells(4, 2).Value = DataFine1.Text
        MyXl.Application.Cells(4, 2).Value = DataFine1.Text
        MyXl.Application.Cells(5, 2).Value = ValutaEc.Text
        MyXl.Application.Cells(10, 4).Value = SaldoFinale.Text

        MyXl.Application.Visible = False

        DataSet = "Riconciliazione_"
        DataSet &= Controlla_stringa((Mid(Conto.Text, 1, 40)))
        If Not IsNt(ValutaEc.Text) Then
            DataSet &= ValutaEc.Text
        End If
        SalvaXls((DataSet))
        Exit Sub
ErroreEsportazione:
        MsgBox("Error - " & Err.Description)
    End Sub
    ''' <summary>
    ''' Check13 chooses which grid is previewed: unchecked gives DataGrid1 as account balances,
    ''' checked gives DataGrid2 as the ledger.
    ''' </summary>
    Private Sub PrintDgBotton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintDgBotton.Click
        Dim NomeTitolo As String
        NomeTitolo = ""
        If Not Check13.CheckState = CheckState.Checked Then
            ' SE LA DATA GRIDs NON è PASSATA 
            If DataGrid1 Is Nothing Then
                MsgBox("Error - Datagrid is Nothing")
                Exit Sub
            End If

            ' SU STRINGAEXPORT SI METTE A FUOCO IL DATAGRID ATTIVO
            If IsNt(StringaExportDataGrid1) Then Exit Sub

            ' MODELLO EXCEL SUPPORTA MAX 65000 RIGHE
            If DataGrid1.RowCount > 65000 Then
                ' DataGrid1 is capped at 65000 rows before the preview opens.
                MsgBox("Rows exceed max allowed by excel, please apply some filters")
                Exit Sub
            End If

            ' The title always carries today's date; the period is added only when a start date is
            ' filled in.
            NomeTitolo = "Account Balances - " & Today & vbCrLf
            If Not IsNt(DataInizio.Text) Then
                NomeTitolo = NomeTitolo & " Between " & DataInizio.Text & " And " & DataFine.Text
            End If

            PrintDG.Show()
            PrintDG.Titolo.Text = NomeTitolo
            PrintDG.DGridPrint.InitializeLifetimeService()
            PrintDG.DGridPrint.ReadOnly = False
            ' The preview binds to the same data source object as DataGrid1, so no rows are copied
            ' here.
            PrintDG.DGridPrint.DataSource = DataGrid1.DataSource
            If PrintDG.DGridPrint.DataSource Is Nothing Then

            Else
                For Each colonna As DataGridViewColumn In PrintDG.DGridPrint.Columns
                    ' The font is set only when a source is bound, because without one there are
                    ' no generated columns.
                    colonna.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2, GraphicsUnit.Pixel)
                Next colonna
            End If
            ' Columns and rows are resized after the font change so that sizes match the new font.
            PrintDG.DGridPrint.AutoResizeColumns()
            PrintDG.DGridPrint.AutoResizeRows()
        Else
            ' SE LA DATA GRIDs NON è PASSATA 
            If IsNt(StringaExportDataGrid2) Then Exit Sub

            If DataGrid2 Is Nothing Then Exit Sub

            ' DataGrid2 uses a higher cap of 80000 rows.
            If DataGrid2.RowCount > 80000 Then
                MsgBox("Rows exceed max allowed by excel, please apply some filters")
                Exit Sub
            End If

            NomeTitolo = "Ledger of Account  - " & Today & vbCrLf
            If Not IsNt(DataInizio.Text) Then
                NomeTitolo = NomeTitolo & " Between " & DataInizio.Text & " And " & DataFine.Text
            End If

            PrintDG.Show()
            PrintDG.Titolo.Text = NomeTitolo
            PrintDG.DGridPrint.InitializeLifetimeService()
            PrintDG.DGridPrint.ReadOnly = False
            PrintDG.DGridPrint.DataSource = DataGrid2.DataSource
            If PrintDG.DGridPrint.DataSource Is Nothing Then

            Else
                For Each colonna As DataGridViewColumn In PrintDG.DGridPrint.Columns
                    colonna.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2, GraphicsUnit.Pixel)
                Next colonna
            End If

            PrintDG.DGridPrint.AutoResizeColumns()
            PrintDG.DGridPrint.AutoResizeRows()
        End If

    End Sub
End Class
