' Lists ledger movements in DataGrid1 and ledger balances in DataGrid2, and handles the form's
' resets, focus moves and layout. Ridimensiona builds one query in the shared sql. It starts with
' an optional carry-forward row from F_Riporti or F_RiportiBis that ends in UNION, then the main
' SELECT with its joins, then F_Filtra and F_FiltraDate. It runs the query, binds the result and
' formats the columns by position. F_Filtra must run before F_FiltraDate, because F_FiltraDate
' chooses " where " or " and " from the sqlTemp that F_Filtra leaves. RidimensionaSaldi does the
' same for DataGrid2 and picks the full or the partial balance query from the start date.
Imports modulofiltri
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports Microsoft.Office.Interop
Imports TeldaRio.ModuleTraduzioni
Imports TeldaRio.Modulefiltri_Partitadoppia
Partial Friend Class MovimentiFiltri_Pd
    Inherits System.Windows.Forms.Form

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''''''''''''''''''''''''''''''''''''''''''FILTRI '''''''''''''''''''''''''''''''''''
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''


    Private Sub Ridimensiona()

        ' While the query is being built, an error thrown inside F_Riporti (for example CDate on
        ' an empty DataInizio) leaves sql unchanged, so the list is shown without a carry-forward
        ' row instead of aborting.
        On Error Resume Next

        ' Only one grid is visible at a time; RidimensionaSaldi reverses these two settings.
        DataGrid1.Visible = True
        DataGrid2.Visible = False
        Elenco = New DataTable

        ' sql is not declared here, so it is cleared first; the carry-forward text, when there is
        ' any, is then the only text ahead of the SELECT.
        sql = ""

        If Not IsNt(C_Conto) Then

            ' Only an account for which F_Economico is false gets the earlier totals carried
            ' forward. For an account where it is true, the list simply starts at DataInizio.
            If Not Funzioni_leggi_conto_fornitori.F_Economico(C_Conto) Then

                sql = F_Riporti() & vbCrLf

            End If

        Else

            If Not IsNt(C_gruppoMastro) Then
                ' A group has no flag of its own, so one account id of the group, read through
                ' CaricaValore, decides through F_Economico for the whole group.
                Dim IdContoGruppo As Double = CDbl(CaricaValore("Conti", "idconto", "idGruppo", C_gruppoMastro))

                If Not Funzioni_leggi_conto_fornitori.F_Economico(IdContoGruppo) Then
                    sql = F_Riporti() & vbCrLf
                End If
            Else

                ' With neither account nor group, F_RiportiBis is used, which also skips the row
                ' when the start is 1 January of any year.
                sql = F_RiportiBis() & vbCrLf
            End If

        End If

        '**************************************************************************

        sql = sql & vbCrLf & " SELECT "
        ' This column list must match the carry-forward SELECT in number and order, because UNION
        ' pairs columns by position; the header, width and format code below also addresses these
        ' columns by index.
        sql = sql & vbCrLf & " P.IDTransazione,"
        sql = sql & vbCrLf & " P.DataTransazione, "
        sql = sql & vbCrLf & " P.NumeroTransazione, "
        ' Both 1 and -1 count as ticked, the same test F_Filtra uses for Check3. A NULL value
        ' gives 0.
        sql = sql & vbCrLf & " CAST(CASE WHEN P.Spunta=1 or P.Spunta=-1 THEN 1 ELSE 0 END AS BIT) as Spunta, "
        sql = sql & vbCrLf & " G.BudgetItem, "
        ' A row with a positive idcontatto shows the contact's company name. Any other value, NULL
        ' included, shows the group's Dettagli.
        sql = sql & vbCrLf & " case when P.idcontatto > 0 then CC.nomesocietà else G.Dettagli end as nomeconto, "
        sql = sql & vbCrLf & " P.Description,"
        sql = sql & vbCrLf & " P.Ref_Nr, "
        sql = sql & vbCrLf & " V.Descrizione As Curr , "
        sql = sql & vbCrLf & " P.ImportoDepositi , "
        sql = sql & vbCrLf & " P.ImportoPrelievi, "
        sql = sql & vbCrLf & " P.EuroDepositi, "
        sql = sql & vbCrLf & " P.EuroPrelievi, "
        ' The rate is currency total over euro total, so 110 in currency against 100 euro gives
        ' 1.1. A zero euro total gives 1, and a NULL in any of the four amounts makes the rate
        ' NULL.
        sql = sql & vbCrLf & " case when (P.EuroDepositi+P.EuroPrelievi) =0 then 1 else (P.ImportoDepositi+ P.ImportoPrelievi)/ (P.EuroDepositi+P.EuroPrelievi) end as Tasso, "
        sql = sql & vbCrLf & " Progetti.TitoloBreve as Progetto, "
        sql = sql & vbCrLf & " C.contoreport, "
        sql = sql & vbCrLf & " CAST(CASE WHEN P.Definito=1 or P.Definito=-1 THEN 1 ELSE 0 END AS BIT) as Definito, "

        sql = sql & vbCrLf & " P.DataFattura, "
        sql = sql & vbCrLf & " P.tipoiva, "
        sql = sql & vbCrLf & " P.seziva, "
        sql = sql & vbCrLf & " P.NumeroFatturaAcquisto, "
        sql = sql & vbCrLf & " P.IdProgetto, "
        sql = sql & vbCrLf & " P.IdSede, "
        sql = sql & vbCrLf & " P.IdGruppo, "
        sql = sql & vbCrLf & " P.IdConto, "
        sql = sql & vbCrLf & " P.IdValuta, "
        sql = sql & vbCrLf & " P.IdContatto "

        sql = sql & vbCrLf & " FROM "
        ' NomeContabilità names the ledger table; Load and FormClosed set it to Partitadoppia.
        sql = sql & vbCrLf & " " & NomeContabilità & "  AS P "
        sql = sql & vbCrLf & " LEFT JOIN Valute AS V ON P.IdValuta = V.Id "
        sql = sql & vbCrLf & " LEFT JOIN Progetti  ON P.IdProgetto = Progetti.ID "
        sql = sql & vbCrLf & " LEFT JOIN conti AS C ON P.Idconto = C.idconto "
        sql = sql & vbCrLf & " LEFT JOIN Gruppicoge AS G ON P.IdGruppo = G.idGruppo "
        sql = sql & vbCrLf & " LEFT JOIN contatti CC ON P.Idcontatto = CC.idcontatto "

        ' F_Riporti has already called F_Filtra with the same form values, so this call rewrites
        ' sqlTemp with identical text before F_FiltraDate reads it.
        sql = sql & F_Filtra()
        sql = sql & F_FiltraDate()

        ' ORDER BY applies to the whole UNION. The carry-forward row, dated DataInizio with number
        ' 0, sorts among that date's rows by its number.
        sql = sql & vbCrLf & " ORDER BY "
        sql = sql & vbCrLf & " DataTransazione, "
        sql = sql & vbCrLf & " NumeroTransazione"

        ' From here a failure jumps to Errore. That handler shows the message, passes the query to
        ' SalvaInTxtComando and resumes after the failing statement.
        On Error GoTo Errore

        SalvaInTxtComando(sql)
        '******************************************************************************************
        'INIZIO
        Apri_Cs()
        '******************************************************************************************
        Dim Command As SqlClient.SqlCommand = New SqlClient.SqlCommand
        Dim Elenco1 As New DataTable

        Command = cs.CreateCommand()
        Command.CommandText = sql
        ' StringaExportDataGrid1 keeps the exact text that was run for DataGrid1.
        StringaExportDataGrid1 = Command.CommandText


        Elenco1.Clear()
        ' Load reads the reader to its end and takes the column set from the query, so column
        ' indexes below follow the SELECT order.
        Elenco1.Load(Command.ExecuteReader())
        Command.Dispose()
        DataGrid1.InitializeLifetimeService()
        DataGrid1.ReadOnly = False
        DataGrid1.RowTemplate.ReadOnly = False
        DataGrid1.RowTemplate.Height = 19
        DataGrid1.RowTemplate.ReadOnly = True

        ' With Nothing as the data member, the BindingSource exposes the table's rows directly.
        Dim a As New BindingSource(Elenco1, Nothing)
        DataGrid1.DataSource = a

        ' Any header or index assignment that fails below, such as an index past the last column,
        ' is skipped rather than sent to Errore.
        On Error Resume Next
        ' JJ steps through the columns in SELECT order. Column 4 (BudgetItem) is labelled B.Line
        ' and column 15 (contoreport) is labelled Budget Line; the Italian branch uses the same
        ' order.
        Dim JJ As Integer = 0

        '***********************************

        Select Case Id_LinguaClient

            ' Only the exact value EN selects English headers; any other language code falls to
            ' the Italian ones.
            Case "EN"

                DataGrid1.Columns(0).HeaderText = "IDTransazione"
                JJ += 1
                DataGrid1.Columns(JJ).HeaderText = "Date"
                JJ += 1
                DataGrid1.Columns(JJ).HeaderText = "R.Nr."
                JJ += 1
                DataGrid1.Columns(JJ).HeaderText = "Check"
                JJ += 1

                DataGrid1.Columns(JJ).HeaderText = "B.Line"

                JJ += 1
                DataGrid1.Columns(JJ).HeaderText = "SubAccount or Name"



                JJ += 1
                DataGrid1.Columns(JJ).HeaderText = "Description"

                JJ += 1
                DataGrid1.Columns(JJ).HeaderText = "Ref nr"

                JJ += 1
                DataGrid1.Columns(JJ).HeaderText = "Curr"
                JJ += 1
                DataGrid1.Columns(JJ).HeaderText = "Debit"
                JJ += 1
                DataGrid1.Columns(JJ).HeaderText = "Credit"

                JJ += 1
                DataGrid1.Columns(JJ).HeaderText = "Debit €"

                JJ += 1
                DataGrid1.Columns(JJ).HeaderText = "Credit €"

                JJ += 1
                DataGrid1.Columns(JJ).HeaderText = "Rate"

                JJ += 1
                DataGrid1.Columns(JJ).HeaderText = "Project"

                JJ += 1
                DataGrid1.Columns(JJ).HeaderText = "Budget Line"

                JJ += 1
                DataGrid1.Columns(JJ).HeaderText = "Locked"

                JJ += 1
                DataGrid1.Columns(JJ).HeaderText = "Doc Date"

                JJ += 1
                DataGrid1.Columns(JJ).HeaderText = "VAT Kind"

                JJ += 1
                DataGrid1.Columns(JJ).HeaderText = "Vat Jour."

                JJ += 1
                DataGrid1.Columns(JJ).HeaderText = "Doc. Nr."

                '*************************************

            Case Else

                DataGrid1.Columns(0).HeaderText = "IDTransazione"
                JJ += 1
                DataGrid1.Columns(JJ).HeaderText = "Data"
                JJ += 1
                DataGrid1.Columns(JJ).HeaderText = "R.Nr."
                JJ += 1
                DataGrid1.Columns(JJ).HeaderText = "Spunta"
                JJ += 1
                DataGrid1.Columns(JJ).HeaderText = "B.Line"

                JJ += 1
                DataGrid1.Columns(JJ).HeaderText = "SottoConto Oppure Nome"

                JJ += 1
                DataGrid1.Columns(JJ).HeaderText = "Descrizione"

                JJ += 1
                DataGrid1.Columns(JJ).HeaderText = "Ref nr"

                JJ += 1
                DataGrid1.Columns(JJ).HeaderText = "Val"
                JJ += 1
                DataGrid1.Columns(JJ).HeaderText = "Dare"
                JJ += 1
                DataGrid1.Columns(JJ).HeaderText = "Avere"

                JJ += 1
                DataGrid1.Columns(JJ).HeaderText = "Dare €"

                JJ += 1
                DataGrid1.Columns(JJ).HeaderText = "Avere €"

                JJ += 1
                DataGrid1.Columns(JJ).HeaderText = "Tasso"

                JJ += 1
                DataGrid1.Columns(JJ).HeaderText = "Progetto"

                JJ += 1
                DataGrid1.Columns(JJ).HeaderText = "Budget Line"

                JJ += 1
                DataGrid1.Columns(JJ).HeaderText = "Bloccato"

                JJ += 1
                DataGrid1.Columns(JJ).HeaderText = "Data Fattura"

                JJ += 1
                DataGrid1.Columns(JJ).HeaderText = "Tipo Iva"

                JJ += 1
                DataGrid1.Columns(JJ).HeaderText = "Sez Iva"

                JJ += 1
                DataGrid1.Columns(JJ).HeaderText = "N. Fatt."
        End Select

        '*************************************
        DataGrid1.ReadOnly = True

        ' The rows now live in Elenco1, so the grid keeps working after the connection closes.
        cs.Close()
        ' Costruisce
        '''''''''''''''''''''''''''''
        On Error Resume Next

        For i = 0 To DataGrid1.Columns.Count - 1

            DataGrid1.Columns(i).ReadOnly = True
            DataGrid1.Columns(i).Visible = True
        Next
        ' The transaction id stays in the bound table but is hidden.
        DataGrid1.Columns(0).Visible = False

        DataGrid1.Columns(1).Width = 75
        DataGrid1.Columns(2).Width = 60
        DataGrid1.Columns(3).Width = 50
        DataGrid1.Columns(4).Width = 80
        DataGrid1.Columns(5).Width = 310
        DataGrid1.Columns(6).Width = 260
        DataGrid1.Columns(7).Width = 100
        DataGrid1.Columns(8).Width = 70
        DataGrid1.Columns(9).Width = 70
        DataGrid1.Columns(10).Width = 50
        DataGrid1.Columns(11).Width = 75
        DataGrid1.Columns(12).Width = 65
        DataGrid1.Columns(13).Width = 50
        DataGrid1.Columns(14).Width = 150
        DataGrid1.Columns(15).Width = 65
        DataGrid1.Columns(16).Width = 65
        DataGrid1.Columns(17).Width = 100
        DataGrid1.Columns(18).Width = 100


        ' Columns 21 and up are the six Id columns. Columns 19 and 20 (seziva and the invoice
        ' number) stay visible at their default width.
        For i = 21 To DataGrid1.Columns.Count - 1
            DataGrid1.Columns(i).Visible = False
        Next i


        '**************************************************************

        For i = 9 To 10
            ' These widths override the 70 and 50 set above for the currency debit and credit
            ' columns.
            DataGrid1.Columns(i).Width = 100
            DataGrid1.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            DataGrid1.Columns(i).DefaultCellStyle.Format = "#,##0.00"
        Next

        For i = 11 To 12
            ' The euro columns get 90, overriding the 75 and 65 set above.
            DataGrid1.Columns(i).Width = 90
            DataGrid1.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            DataGrid1.Columns(i).DefaultCellStyle.Format = "#,##0.00"

        Next

        For i = 13 To 13
            ' The rate shows four decimals, so 1.1 displays as 1.1000.
            DataGrid1.Columns(i).Width = 60
            DataGrid1.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            DataGrid1.Columns(i).DefaultCellStyle.Format = "#,##0.0000"

        Next
        Me.Cursor = Cursors.Default
        On Error Resume Next

        ' PosStart1 and PosDgv1 restore the earlier scroll position and selected row; an index
        ' past the new row count is skipped by Resume Next.
        DataGrid1.FirstDisplayedScrollingRowIndex = PosStart1
        '********************************************
        'SELEZIONA SOLO LA RIGA CHE INTERESSA nel datagrid2

        DataGrid1.Rows(DataGrid1.FirstDisplayedScrollingRowIndex).Selected = False
        ' The first visible row is unselected so that only the remembered row stays highlighted.
        DataGrid1.Rows(PosDgv1).Selected = True


        ' Totals are worked out only after the grid holds the new rows and formats.
        Calcola_totali()

        '******************************************************************************************
        Exit Sub
' Resume Next continues after the failing line. A failed ExecuteReader therefore leaves the grid
' bound to the empty Elenco1 and still formatted.
Errore:

        MsgBox(Err.Description)
        SalvaInTxtComando(sql)
        Resume Next

    End Sub


    Private Sub RidimensionaSaldi()
        On Error Resume Next

        DataGrid2.Visible = True
        DataGrid1.Visible = False
        ElencoS = New DataTable


        ' These Or terms do not short-circuit, so CDate, Month and Day run on DataInizio.Text even
        ' when IsNt holds for it. A start on the fiscal-year date or on 1 January uses the full
        ' StringaSaldi query; a start such as 15 March uses the partial one.
        If CDate(DataInizio.Text) = C_DataEsercizio Or IsNt(DataInizio.Text) Or (Month(DataInizio.Text) = 1 And DateAndTime.Day(DataInizio.Text) = 1) Then

            sql = StringaSaldi()


        Else

            sql = RidimensionaSaldiParziali()

        End If
        On Error GoTo Errore
        '******************************************************************************************
        'INIZIO
        Apri_Cs()
        '********************************************************************************
        ElencoS = New DataTable


        ' Command02 is not declared here; it is created from cs, used, then disposed.
        Command02 = cs.CreateCommand()
        Command02.CommandText = sql
        StringaExportDataGrid2 = Command02.CommandText
        ElencoS.Clear()
        ElencoS.Load(Command02.ExecuteReader())
        Command02.Dispose()

        DataGrid2.InitializeLifetimeService()
        DataGrid2.ReadOnly = False

        Dim a As New BindingSource(ElencoS, Nothing)
        DataGrid2.DataSource = a

        'AGGIUNTA FILTRI SULLA DATAGRIDVIEW
        If Not DataGrid2.DataSource Is Nothing Then
            Dim col As DataGridViewColumn
            For Each col In DataGrid2.Columns
                ' Each header cell is replaced by a DataGridViewAutoFilterColumnHeaderCell built
                ' from the old one, which gives every column a header filter.
                col.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(col.HeaderCell)


                ' The 10.2 size is in pixels, not points, because of GraphicsUnit.Pixel.
                col.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2!, GraphicsUnit.Pixel)
                col.DefaultCellStyle.BackColor = Color.LightGray

            Next
        End If

        DataGrid2.AutoResizeColumns()
        DataGrid2.AutoResizeRows()
        '***********************************************
        DataGrid2.ReadOnly = True

        cs.Close()
        On Error Resume Next
        For i = 0 To DataGrid2.Columns.Count - 1
            DataGrid2.Columns(i).Visible = True
        Next

        DataGrid2.Visible = True
        DataGrid1.Visible = False



        ' Columns 0 to 3 are hidden either way; Check17 ticked keeps columns 4 to 6 visible,
        ' unticked hides them too.
        If Check17.CheckState = CheckState.Checked Then

            DataGrid2.Columns(0).Visible = False
            DataGrid2.Columns(1).Visible = False
            DataGrid2.Columns(2).Visible = False
            DataGrid2.Columns(3).Visible = False

        Else

            DataGrid2.Columns(0).Visible = False
            DataGrid2.Columns(1).Visible = False
            DataGrid2.Columns(2).Visible = False
            DataGrid2.Columns(3).Visible = False

            DataGrid2.Columns(4).Visible = False
            DataGrid2.Columns(5).Visible = False
            DataGrid2.Columns(6).Visible = False

        End If


        '**************************************************************
        For i = 13 To 14
            ' Columns 13 and 14 hold the amounts, right aligned with two decimals.
            DataGrid2.Columns(i).Width = 90
            DataGrid2.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

            DataGrid2.Columns(i).DefaultCellStyle.Format = "#,##0.00"

        Next

        ' Every column from 16 on is hidden, and 15 is explicitly kept visible.
        For i = 16 To DataGrid2.Columns.Count - 1
            DataGrid2.Columns(i).Visible = False
        Next
        DataGrid2.Columns(15).Visible = True


        ''''''''''''''''''''''''''
        Calcola_totali()

        '****************************************************
        For i = 0 To DataGrid2.Columns.Count - 1


            DataGrid2.Columns(i).ReadOnly = True


        Next
        '******************************************************************************************

        If Not IsNt(PosDgv2) Then
            ' The scroll position and selection are restored only when PosDgv2 holds a value; row
            ' 0 is unselected as well, so the remembered row is the only one highlighted.
            DataGrid2.FirstDisplayedScrollingRowIndex = PosStart2
            '********************************************
            'SELEZIONA SOLO LA RIGA CHE INTERESSA nel datagrid2
            DataGrid2.Rows(DataGrid2.FirstDisplayedScrollingRowIndex).Selected = False
            DataGrid2.Rows(0).Selected = False
            DataGrid2.Rows(PosDgv2).Selected = True
        End If
        Exit Sub
Errore:


        MsgBox(Err.Description)
        SalvaInTxtComando(sql)
        Resume Next

    End Sub


    ''' <summary>
    ''' These selection values and the ledger table name are not form-local, so closing the form
    ''' resets them to 0 and Partitadoppia before Back_Form runs.
    ''' </summary>
    Private Sub MovimentiFiltri_Pd_FormClosed(eventSender As Object, eventArgs As FormClosedEventArgs) Handles Me.FormClosed
        On Error Resume Next

        Id_conto = 0

        Id_SedeAmm = 0

        Id_Valuta = 0

        C_Conto = 0

        C_Valuta = 0

        C_gruppoMastro = 0

        NomeContabilità = "Partitadoppia"

        Back_Form()


    End Sub

    ''' <summary>
    ''' Entering the box selects all of its text, so typing replaces the old number.
    ''' </summary>
    Private Sub N_Inizio_Enter(eventSender As Object, eventArgs As EventArgs) Handles N_Inizio.Enter

        With N_Inizio
            .Select(0, Len(.Text))
        End With

    End Sub

    Private Sub N_Inizio_KeyPress(eventSender As Object, eventArgs As KeyPressEventArgs) Handles N_Inizio.KeyPress

        ' Enter (code 13) moves on to N_Fine only when IsNt is false for the text. The key is
        ' written back unchanged, and only a code-0 key is marked handled.
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        If KeyAscii = 13 Then
            If Not IsNt(N_Inizio.Text) Then

                N_Fine.Focus()

            End If
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If

    End Sub


    Private Sub N_fine_Enter(eventSender As Object, eventArgs As EventArgs) Handles N_Fine.Enter

        With N_Fine
            .Select(0, Len(.Text))
        End With
    End Sub

    ''' <summary>
    ''' Same as N_Inizio: Enter moves to DataInizio only when IsNt is false for N_Fine.
    ''' </summary>
    Private Sub N_fine_KeyPress(eventSender As Object, eventArgs As KeyPressEventArgs) Handles N_Fine.KeyPress

        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            If Not IsNt(N_Fine.Text) Then

                DataInizio.Focus()

            End If
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True

    End Sub

    ''' <summary>
    ''' On Enter, a numeric entry goes through ControllaVirgola and is shown with two decimals.
    ''' Anything else becomes zero with two decimals, which is numeric, so F_Filtra then filters on
    ''' an amount of 0.
    ''' </summary>
    Private Sub AvereRendiconto_KeyPress(sender As Object, e As KeyPressEventArgs) Handles AvereRendiconto.KeyPress

        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then

            If IsNumeric(AvereRendiconto.Text) Then

                Dim Str5 As String = AvereRendiconto.Text

                ControllaVirgola(Str5)

                AvereRendiconto.Text = FormatNumber(Str5, 2)
            Else
                AvereRendiconto.Text = FormatNumber(0, 2)
            End If
        End If
        e.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Clicking the tab strip redraws the filter summary through VisualizzaFiltri.
    ''' </summary>
    Private Sub TabControl1_Click(sender As Object, e As EventArgs) Handles TabControl1.Click
        VisualizzaFiltri()
    End Sub

    ''' <summary>
    ''' RadioButton0 to 2 reload the items with CaricaBItem, while 3 and 4 reload the accounts with
    ''' CaricaPConti; each then calls VisualizzaFiltri.
    ''' </summary>
    Private Sub RadioButton0_Click(sender As Object, e As EventArgs) Handles RadioButton0.Click
        CaricaBItem()
        VisualizzaFiltri()
    End Sub

    Private Sub RadioButton1_Click(sender As Object, e As EventArgs) Handles RadioButton1.Click
        CaricaBItem()
        VisualizzaFiltri()
    End Sub

    Private Sub RadioButton2_Click(sender As Object, e As EventArgs) Handles RadioButton2.Click
        CaricaBItem()
        VisualizzaFiltri()
    End Sub

    Private Sub RadioButton3_Click(sender As Object, e As EventArgs) Handles RadioButton3.Click
        CaricaPConti()
        VisualizzaFiltri()
    End Sub

    Private Sub RadioButton4_Click(sender As Object, e As EventArgs) Handles RadioButton4.Click
        CaricaPConti()
        VisualizzaFiltri()
    End Sub

    ''' <summary>
    ''' Entering Conto copies whatever DataConti shows.
    ''' </summary>
    Private Sub TextBox1_Enter(sender As Object, e As EventArgs) Handles Conto.Enter
        Conto.Text = DataConti.Text
    End Sub

    ''' <summary>
    ''' The tab's own fields take the main filter's account, dates and currency each time it is
    ''' entered.
    ''' </summary>
    Private Sub TabPage6_Enter(sender As Object, e As EventArgs) Handles TabPage6.Enter

        On Error Resume Next

        Conto.Text = DataConti.Text
        DataInizio1.Text = DataInizio.Text
        DataFine1.Text = DataFine.Text
        ValutaEc.Text = DCValute.Text

    End Sub

    ' Fills the filter lists and starts from the current fiscal year; Activated (Ripeti) then
    ' loads the movements.
    Private Sub MovimentiFiltri_Pd_Load(sender As Object, e As EventArgs) Handles Me.Load
        On Error Resume Next
        NomeContabilità = "Partitadoppia"
        ComboLingua.Visible = False
        CaricaCBValute(DCValute)
        CaricaCB(DataCombo1, "SELECT ID, TitoloBreve FROM progetti ORDER BY TitoloBreve", "TitoloBreve", "ID")
        CaricaCB(DcTipo1, "SELECT IdTipoAnagrafica, TipoAnagrafe FROM TipoAnagrafica ORDER BY TipoAnagrafe", "TipoAnagrafe", "IdTipoAnagrafica")
        CaricaIdFornitori()
        CaricaPConti()
        CaricaBItem()
        ' DataInizio gets a date from the first load on, so the CDate calls in F_Riporti and
        ' F_FiltraDateRip have text to convert.
        DataInizio.Text = F_DataEsercizio()
        Ripeti = True
    End Sub

    ' The grids take the room left below the filters (as the other list forms do).
    Private Sub MovimentiFiltri_Pd_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        On Error Resume Next
        For Each Griglia As DataGridView In {DataGrid1, DataGrid2}
            Griglia.Width = Me.ClientSize.Width - Griglia.Left - 4
            Griglia.Height = Me.ClientSize.Height - Griglia.Top - 4
        Next
        ' Label21 is stretched along the top edge to the form width; its height is left as it is
        ' because BoundsSpecified leaves out Height.
        Label21.SetBounds(0, 0, Me.Width, 0, BoundsSpecified.X Or BoundsSpecified.Y Or BoundsSpecified.Width)
    End Sub
End Class
