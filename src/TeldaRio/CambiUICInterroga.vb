''' <summary>
''' A form for looking up exchange rates from the CambiUIC table by currency ISO code and an
''' optional start date, and for converting a typed amount by dividing it by the chosen rate. On
''' load it fills the currency combo from stati and calls Ridimensiona, which queries CambiUIC and
''' binds the result to the grid. Picking a currency, or confirming one with Enter or Tab, stores it
''' in IsoValuta and reruns Ridimensiona. Leaving the start-date box also reruns it. Double-clicking
''' a row runs Visualizza, which copies that row into the edit boxes and saves its index in
''' Absolute_Position. Ridimensiona uses that index to scroll back to the row after each reload.
''' </summary>
Friend Class CambiUICInterroga
	Inherits System.Windows.Forms.Form
    Dim C_Stato As Double
    ''' <summary>
    ''' Currency code that filters the grid query. It is set by a combo selection, by Enter or Tab
    ''' in the combo, or from a double-clicked row.
    ''' </summary>
    Dim IsoValuta As String
    Dim Command As New SqlClient.SqlCommand
    Dim StringaExportDataGrid1 As String
    ''' <summary>
    ''' IdNum of the row that Visualizza loaded or that Inizio_Leave found; Azzera sets it to 0.
    ''' </summary>
    Dim C_cambio As Double
    Dim C_Progetto As Double
    Dim ImportoConVirgola As String
    ''' <summary>
    ''' Inizio_Leave passes valida and Val_Data to Formatta_data and reads both back afterwards.
    ''' </summary>
    Dim valida As Boolean
    Dim Val_Data As String
    ''' <summary>
    ''' Grid row index saved by Visualizza; Ridimensiona and Azzera use it to scroll to and reselect
    ''' that row after a reload.
    ''' </summary>
    Dim Absolute_Position As Double
    Dim Salvataggio_dati As Boolean
    Dim Errore As Boolean
    Public WithEvents Elenco As New System.Data.DataTable
    Private StatusStrip1 As New System.Windows.Forms.StatusStrip
    Private FilterStatusLabel As New System.Windows.Forms.ToolStripStatusLabel

    ''' <summary>
    ''' Looks up the ISO code in stati using the idStato value of the chosen item, shows that code
    ''' in the combo, reloads the grid and moves focus to the start date. Because of On Error Resume
    ''' Next, a failing reload or focus call does not stop the handler.
    ''' </summary>
    Private Sub DCValute_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DCValute.SelectionChangeCommitted
        If DCValute.SelectedValue Is Nothing Then Exit Sub
        C_Stato = DCValute.SelectedValue
        IsoValuta = CaricaValoriControlli.CaricaValore("stati", "IsoValuta", "idstato", C_Stato)
        IsoValuta = Trim(IsoValuta)

        DCValute.Text = IsoValuta

        Dim testo As String = Trim(DCValute.SelectedText)
        On Error Resume Next
        Ridimensiona()
        Inizio.Focus()
    End Sub
    ''' <summary>
    ''' With Enter (13) or Tab (9), the typed text is taken as the currency as it stands, without
    ''' checking it against the combo items.
    ''' </summary>
    Private Sub DCValute_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DCValute.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Or KeyAscii = 9 Then

            IsoValuta = Trim(DCValute.Text)

            On Error Resume Next
            Ridimensiona()
            Inizio.Focus()
        End If
        e.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Selects the whole text so that typing replaces it.
    ''' </summary>
    Private Sub DCValute_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DCValute.Enter
        With DCValute
            DCValute.Select(0, Len(DCValute.Text))
        End With
    End Sub

    Private Sub Command35_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command35.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The converted amount is reset to 0.00 so that no result from the previous rate stays on
    ''' screen.
    ''' </summary>
    Private Sub DataGrid1_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataGrid1.DoubleClick
        Visualizza()
        Importo.Focus()
        ImportoEuro.Text = FormatNumber(0, 2)


    End Sub
    Private Sub CambiUICInterroga_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error Resume Next
        CaricaDcValute()
        Ridimensiona()

    End Sub
    ''' <summary>
    ''' Builds a SELECT on CambiUIC filtered by currency and, optionally, by start date, sorted by
    ''' currency and then dates. It loads the result into a new DataTable over cs, binds it through
    ''' a BindingSource and sets up the columns. Errors before the first On Error Resume Next show a
    ''' message box and close cs.
    ''' </summary>
    Private Sub Ridimensiona()
        On Error GoTo ErroreQuery
        If IsNothing.IsNt(IsoValuta) Then Exit Sub

        sql = "SELECT "
        sql += vbCrLf & " IdNum,"
        sql += vbCrLf & " isoValuta,"
        sql += vbCrLf & " inizio,"
        sql += vbCrLf & " fine,"
        sql += vbCrLf & " tasso  "
        sql += vbCrLf & " FROM  CambiUIC "

        ' Single quotes are doubled so the value stays inside the SQL literal; for example O'X
        ' becomes 'O''X'.
        If Not IsNothing.IsNt(IsoValuta) Then sql += vbCrLf & " where isoValuta = '" & Replace(IsoValuta, "'", "''") & "'"
        If Not IsNothing.IsNt(Inizio.Text) Then
            ' InStr returns 0 when the text has no "where" yet, so the date condition is added
            ' with " where "; otherwise it is joined with " and ".
            Select Case InStr(1, LCase(sql), "where")
                Case 0
                    sql += vbCrLf & " where "
                Case Else
                    sql += vbCrLf & " and "
            End Select
            ' The comparison is strictly greater-than, so rates that start exactly on the typed
            ' date are not listed. The text from MaggioreStringaData is appended unchanged.
            sql += vbCrLf & "  inizio > " & MaggioreStringaData(Inizio.Text)
        End If

        sql += vbCrLf & " ORDER BY isoValuta,Inizio,Fine"

        Apri_Cs()

        Dim tabella As New DataTable
        Command = cs.CreateCommand()

        Command.CommandText = sql
        ' Keeps the SQL used to fill the grid.
        StringaExportDataGrid1 = Command.CommandText
        tabella.Clear()
        tabella.Load(Command.ExecuteReader)
        ' From here on errors are ignored. If the grid has fewer columns than expected, the
        ' missing column settings are skipped instead of showing the message.
        On Error Resume Next
        Command.Dispose()
        DataGrid1.InitializeLifetimeService()

        Dim SQL_Bind_Datagrid As New BindingSource(tabella, Nothing)
        DataGrid1.ReadOnly = False
        DataGrid1.DataSource = SQL_Bind_Datagrid

        If Not DataGrid1.DataSource Is Nothing Then
            For Each column As DataGridViewColumn In DataGrid1.Columns
                ' Wraps each existing header cell in an auto-filter header cell, which adds a
                ' filter drop-down to the column.
                column.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(column.HeaderCell)
                column.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2!, GraphicsUnit.Pixel)
            Next
        End If
        DataGrid1.RowTemplate.Height = 19
        ' The connection can be closed here because the reader's rows are already copied into
        ' tabella.
        cs.Close()
        DataGrid1.ReadOnly = True
        On Error Resume Next
        ' Column 0 (IdNum) is hidden but kept, because Visualizza reads it by name.
        DataGrid1.Columns(0).Visible = False
        For i = 0 To DataGrid1.Columns.Count - 1
            DataGrid1.Columns(i).ReadOnly = True
        Next

        DataGrid1.Columns(0).Visible = False
        DataGrid1.Columns(0).Visible = False
        ' Column positions follow the SELECT order: 1 isoValuta, 2 inizio, 3 fine, 4 tasso.
        DataGrid1.Columns(1).HeaderText = "Iso Valuta"
        DataGrid1.Columns(1).Width = 40
        DataGrid1.Columns(2).HeaderText = "From"
        DataGrid1.Columns(2).Width = 100
        DataGrid1.Columns(3).Width = 100
        DataGrid1.Columns(3).HeaderText = "Up to"
        DataGrid1.Columns(4).Width = 120
        ' The grid shows the rate with two decimals, while Visualizza puts it in Tasso with six.
        DataGrid1.Columns(4).DefaultCellStyle.Format = "#,##0.00"
        DataGrid1.Columns(4).HeaderText = "Exchange rate "


        For i = 2 To 4
            DataGrid1.Columns(i).DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Next
        ' Hides any column beyond the five that were selected.
        For i = 5 To DataGrid1.Columns.Count - 1
            DataGrid1.Columns(i).Visible = False
        Next
        On Error Resume Next

        ' Scrolls the saved row to the top, clears the selection on the top row and on row 0, then
        ' selects the saved row. An index past the end fails silently.
        If Not IsNothing.IsNt(Absolute_Position) Then

            DataGrid1.FirstDisplayedScrollingRowIndex = Absolute_Position

            DataGrid1.Rows(DataGrid1.FirstDisplayedScrollingRowIndex).Selected = False
            DataGrid1.Rows(0).Selected = False
            DataGrid1.Rows(Absolute_Position).Selected = True
        End If

        Exit Sub
ErroreQuery:
        MsgBox(Err.Description, MsgBoxStyle.Exclamation)
        Resume FineQuery
FineQuery:
        On Error Resume Next
        cs.Close()
    End Sub
    ''' <summary>
    ''' Clears the currency, the dates and the rate, then scrolls to and selects the row just before
    ''' the saved position.
    ''' </summary>
    Private Sub Azzera()

        C_cambio = 0
        IsoValuta = ""
        Inizio.Text = ""
        Fine.Text = ""
        Tasso.Text = ""
        On Error Resume Next

        If Not IsNothing.IsNt(Absolute_Position) Then

            DataGrid1.FirstDisplayedScrollingRowIndex = Absolute_Position - 1

            DataGrid1.Rows(DataGrid1.FirstDisplayedScrollingRowIndex).Selected = False
            DataGrid1.Rows(0).Selected = False
            DataGrid1.Rows(Absolute_Position - 1).Selected = True
        End If
    End Sub

    ''' <summary>
    ''' When the form closes, Close_rrcd is called, then TreatForms.Back_Form.
    ''' </summary>
    Private Sub CambiUICInterroga_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Close_rrcd()
        TreatForms.Back_Form()
    End Sub


    ''' <summary>
    ''' Reads the current row's cells by column name. A null cell leaves the matching box (or
    ''' C_cambio) as it was, except the currency, which is cleared.
    ''' </summary>
    Private Sub Visualizza()


        If DataGrid1.CurrentRow Is Nothing Then Exit Sub
        If Not IsNothing.IsNt(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("IdNum").Value) Then C_cambio = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("IdNum").Value
        If Not IsNothing.IsNt(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("IsoValuta").Value) Then
            IsoValuta = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("IsoValuta").Value
            IsoValuta = Trim(IsoValuta)
            DCValute.Text = IsoValuta
        Else
            IsoValuta = ""
        End If

        If Not IsNothing.IsNt(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("Inizio").Value) Then Inizio.Text = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("Inizio").Value
        If Not IsNothing.IsNt(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("Fine").Value) Then Fine.Text = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("Fine").Value
        ' The rate is shown with six decimals because the conversion divides by it.
        If Not IsNothing.IsNt(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("Tasso").Value) Then Tasso.Text = FormatNumber(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("Tasso").Value, 6)
        Absolute_Position = DataGrid1.CurrentRow.Index
    End Sub
    Private Sub Importo_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Importo.Enter
        With Importo
            .Select(0, Len(.Text))
        End With
    End Sub
    ''' <summary>
    ''' On Enter, the amount is passed through ControllaVirgola and formatted with two decimals;
    ''' non-numeric input becomes 0.00. If a rate is present, it then shows amount / rate rounded to
    ''' two decimals.
    ''' </summary>
    Private Sub Importo_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Importo.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            If IsNumeric(Importo.Text) Then
                ImportoConVirgola = Importo.Text
                ControllaVirgola(ImportoConVirgola)
                Importo.Text = FormatNumber(ImportoConVirgola, 2)
            Else
                Importo.Text = FormatNumber(0, 2)
            End If
            'calcolo
            If Not IsNothing.IsNt(Tasso.Text) Then
                ' Worked case: an amount of 1000 with a rate of 1.25 gives 800.00. CDbl reads the
                ' formatted text using the current culture.
                ImportoEuro.Text = FormatNumber(Math.Round(((CDbl(Importo.Text) + 0) / (CDbl(Tasso.Text) + 0)), 2), 2)
                With Importo
                    .Select(0, Len(.Text))
                End With
            End If
        End If

        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Clears Fine and resets Tasso so that a rate found for an earlier date is not used with a new
    ''' one.
    ''' </summary>
    Private Sub Inizio_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Inizio.Enter
        On Error Resume Next
        Fine.Text = ""
        Tasso.Text = "0,000000"
        With Inizio

            .Select(0, Len(.Text))
        End With
    End Sub
    Private Sub Inizio_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Inizio.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        ' Enter or Tab moves focus to the amount box.
        If KeyAscii = 13 Or KeyAscii = 9 Then Importo.Focus()
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' An invalid, non-empty date keeps focus in the box and stops here. When both a currency and a
    ''' date are present, it looks for the CambiUIC row that starts exactly on that date, fills
    ''' C_cambio, Fine and Tasso from the first match, then reloads the grid.
    ''' </summary>
    Private Sub Inizio_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Inizio.Leave

        Val_Data = Inizio.Text
        Formatta_data(Val_Data, valida)

        If valida = False And Not IsNothing.IsNt(Val_Data) Then
            With Inizio
                .Select(0, Len(.Text))
            End With
            Inizio.Focus()
            Exit Sub
        Else

            If valida = True Then
                Inizio.Text = Val_Data

            End If

        End If

        If Not IsNothing.IsNt(DCValute.Text) And Not IsNothing.IsNt(Inizio.Text) Then
            Dim data As Date = DateSerial(Year(CDate(Inizio.Text)), Month(CDate(Inizio.Text)), 1)
            TblInput = "Select "
            TblInput += " * from CambiUIC"
            TblInput += " where "
            TblInput += " inizio = "
            ' The date parts are not zero-padded; for example day 5 of month 3 gives "-3-5". Style
            ' 102 is the SQL Server yyyy.mm.dd format.
            TblInput += " CONVERT(DATETIME, '" & Year(CDate(Inizio.Text)) & "-" & Month(CDate(Inizio.Text)) & "-" & DateAndTime.Day(CDate(Inizio.Text)) & "', 102)"

            If Not IsNothing.IsNt(Trim(DCValute.Text)) Then
                TblInput += " and "
                TblInput += " isoValuta =  '" & Replace(Trim(DCValute.Text), "'", "''") & "'"
            End If


            TblInput += " order by "
            TblInput += " isoValuta,inizio"
            ' Opens rrcd0 on cn with a keyset cursor and pessimistic locking; only the first
            ' record is read before it is closed.
            rrcd0.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not rrcd0.EOF() Then

                C_cambio = rrcd0.Fields("IdNum").Value

                Fine.Text = rrcd0.Fields("Fine").Value

                Tasso.Text = FormatNumber(rrcd0.Fields("Tasso").Value, 6)
            End If
            rrcd0.Close()
            data = DateSerial(Year(CDate(Inizio.Text)), Month(CDate(Inizio.Text)), 0)

            On Error Resume Next
            Ridimensiona()

        End If
    End Sub

    ''' <summary>
    ''' One combo entry per distinct isoValuta, with the smallest idStato as its value; stati rows
    ''' whose isoValuta is null are left out. That value is what the selection handler looks up.
    ''' </summary>
    Private Sub CaricaDcValute()

        sql = "SELECT Min(idStato) as IdStato, isoValuta " & _
        " FROM  stati" & _
         " where not isoValuta is null group by isoValuta " & _
        " order BY isoValuta"

        CaricaCB(DCValute, sql, "isoValuta", "idStato")
        On Error Resume Next
    End Sub


    ''' <summary>
    ''' F12 sets the row template height back to 19, the same value Ridimensiona uses; the template
    ''' affects only rows created after this.
    ''' </summary>
    Private Sub DataGrid1_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DataGrid1.KeyUp

        On Error Resume Next
        If DataGrid1 Is Nothing Then Exit Sub
        Select Case eventArgs.KeyCode
            Case System.Windows.Forms.Keys.F12
                DataGrid1.RowTemplate.Height = 19

            Case Else
        End Select
    End Sub


    Private WithEvents ShowAllLabel As New System.Windows.Forms.ToolStripStatusLabel("Show &All")
End Class
