' Maintains a table of exchange rates for each ISO currency, each with a start date, an end date
' and a rate. The currency box picks which rows Ridimensiona loads into the grid. Start date, end
' date and rate are typed in that order, with Enter or Tab moving between them. Enter on the rate
' calls Salvataggio to insert or update the row, then refreshes the grid. C_cambio holds the IdNum
' being edited and is shared by Visualizza, Inizio_Leave, Salvataggio and Azzera, so it decides
' whether a save updates or inserts.
Imports System.ComponentModel
Friend Class CambiUic 
	Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Currency code that filters the grid and is written to the saved record; set from the combo,
    ''' the grid row or Azzera.
    ''' </summary>
    Dim IsoValuta As String
    ''' <summary>
    ''' Replaced by a fresh command on each Ridimensiona call and disposed there after the read.
    ''' </summary>
    Dim Command As New SqlClient.SqlCommand
    ''' <summary>
    ''' Keeps the text of the last grid query.
    ''' </summary>
    Dim StringaExportDataGrid1 As String
    ''' <summary>
    ''' IdNum of the record being edited; Azzera and a successful save set it to 0, and Salvataggio
    ''' inserts when IsNt(C_cambio) holds.
    ''' </summary>
    Dim C_cambio As Double
    Dim C_Stato As Double
    Dim C_Progetto As Double
    ''' <summary>
    ''' Working copy of the rate text passed to ControllaVirgolaSei before it is formatted back into
    ''' Tasso.
    ''' </summary>
    Dim ImportoConVirgola As String
    ''' <summary>
    ''' Filled by Formatta_data and read right after, so it is only meaningful within the Leave
    ''' handler that called it.
    ''' </summary>
    Dim valida As Boolean
    Dim Val_Data As String
    ''' <summary>
    ''' Grid row index saved by Visualizza so Ridimensiona can scroll back to and reselect that row
    ''' after a refresh.
    ''' </summary>
    Dim Absolute_Position As Double

    Private Sub Command35_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command35.Click
        Me.Close()
    End Sub

    Private Sub DataGrid1_DoubleClick(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles DataGrid1.DoubleClick

        Call Visualizza()
        Inizio.Focus()
    End Sub

    Private Sub DCValute_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DCValute.SelectionChangeCommitted
        If DCValute.SelectedValue Is Nothing Then Exit Sub

        ' The combo value is the lowest idStato for the currency, so the code is read back from
        ' stati rather than taken from the display text.
        C_Stato = DCValute.SelectedValue
        IsoValuta = CaricaValore("stati", "IsoValuta", "idstato", C_Stato)
        IsoValuta = Trim(IsoValuta)
        DCValute.Text = IsoValuta
        Trim(DCValute.SelectedText)
        On Error Resume Next
        Call Ridimensiona()
        Inizio.Focus()
    End Sub
    ''' <summary>
    ''' Groups stati by isoValuta so each currency appears once, keyed by its smallest idStato.
    ''' </summary>
    Private Sub CaricaDcValute()
        sql = "SELECT Min(idStato) as IdStato, isoValuta  FROM  stati where not isoValuta is null group by isoValuta  order BY isoValuta"
        Call CaricaValoriControlli.CaricaCB(DCValute, sql, "isoValuta", "idStato")
        On Error Resume Next

    End Sub

    Private Sub DCValute_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DCValute.Enter
        With DCValute
            .Select(0, Len(.Text))
        End With
    End Sub
    Private Sub DCValute_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DCValute.KeyPress
        ' Enter or Tab accepts a currency typed by hand that was not picked from the list, using
        ' the text as it stands.
        If Asc(e.KeyChar) = 13 Or Asc(e.KeyChar) = 9 Then
            IsoValuta = Trim(DCValute.Text)
            Call Ridimensiona()
            Inizio.Focus()
        End If
    End Sub

    Private Sub Fine_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Fine.Enter

        ' The end date is derived from the start date, so focus is sent back while the start date
        ' fails the IsNt check.
        If IsNt(Inizio.Text) Then
            Inizio.Focus()
            Exit Sub
        End If

        If IsNt(Fine.Text) Then
            ' Day 0 of the next month is the last day of the start month, so a start anywhere in
            ' March gives DateSerial(y, 4, 0), the last day of March.
            Fine.Text = DateSerial(Year(CDate(Inizio.Text)), Month(CDate(Inizio.Text)) + 1, 0)
        End If
        With Fine
            .Select(0, Len(.Text))
        End With
    End Sub
    Private Sub Fine_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Fine.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        ' Enter or Tab moves on to the rate field.
        If KeyAscii = 13 Or KeyAscii = 9 Then
            Tasso.Focus()
        End If

        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub Fine_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Fine.Leave
        Val_Data = Fine.Text

        ' Formatta_data sets valida and Val_Data; invalid non-blank text keeps focus here with the
        ' text selected, while valid text is replaced by the value Formatta_data returned.
        Call Formatta_data(Val_Data, valida)
        If Not valida And Not IsNt(Val_Data) Then
            With Fine
                .Select(0, Len(.Text))
            End With
            Fine.Focus()
        Else
            If valida Then
                Fine.Text = Val_Data
            End If
        End If
    End Sub

    Private Sub CambiUic_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        On Error Resume Next
        ' Ridimensiona runs before any currency is chosen, so its early exit on IsNt(IsoValuta)
        ' decides whether the grid starts empty; errors in either call are skipped so the form
        ' still opens.
        Call Ridimensiona()
        On Error Resume Next
        Call CaricaDcValute()
    End Sub
    ''' <summary>
    ''' Reloads the grid with the CambiUic rows for IsoValuta, ordered by start and end date, then
    ''' applies column layout and restores the row kept in Absolute_Position.
    ''' </summary>
    Private Sub Ridimensiona()
        On Error Resume Next
        If IsNt(IsoValuta) Then Exit Sub


        sql = "SELECT  "
        sql = sql & vbCrLf & " IdNum,"
        sql = sql & vbCrLf & " isoValuta,"
        sql = sql & vbCrLf & " inizio,"
        sql = sql & vbCrLf & " fine,"
        sql = sql & vbCrLf & " tasso  "
        sql = sql & vbCrLf & " FROM  CambiUic "
        If Not IsNt(IsoValuta) Then
            sql = sql & vbCrLf & " where isoValuta = @IsoValuta"
        End If
        sql = sql & vbCrLf & " ORDER BY isoValuta,Inizio,Fine"
        Apri_Cs()
        Dim DG0 As New DataTable
        Command = cs.CreateCommand
        Command.CommandText = sql
        ' The same parameter is added even when the WHERE clause is left out, where it is simply
        ' unused.
        Command.Parameters.AddWithValue("@IsoValuta", IsoValuta)
        StringaExportDataGrid1 = Command.CommandText

        DG0.Clear()
        ' DataTable.Load consumes the reader; the grid is bound through a BindingSource so the
        ' auto-filter header cells can sort and filter it.
        DG0.Load(Command.ExecuteReader)
        Command.Dispose()
        Dim OgTabella As BindingSource
        DataGrid1.InitializeLifetimeService()
        OgTabella = New BindingSource(DG0, Nothing)
        DataGrid1.ReadOnly = False
        DataGrid1.DataSource = OgTabella
        If Not DataGrid1.DataSource Is Nothing Then
            For Each c As DataGridViewColumn In DataGrid1.Columns
                ' Each header is wrapped in an auto-filter cell built from the existing one, so
                ' the column keeps its header text while gaining a filter drop-down.
                c.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(c.HeaderCell)
                c.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2!, GraphicsUnit.Pixel)
            Next
        End If

        DataGrid1.RowTemplate.Height = 19


        cs.Close()
        DataGrid1.ReadOnly = True
        ' Layout steps below run under On Error Resume Next, so a missing column or an
        ' out-of-range index skips that step instead of aborting the refresh.
        On Error Resume Next
        ' Column order follows the SELECT: 0 IdNum (hidden), 1 isoValuta, 2 inizio, 3 fine, 4
        ' tasso.
        DataGrid1.Columns(0).Visible = False
        For i = 0 To DataGrid1.Columns.Count - 1
            DataGrid1.Columns(i).ReadOnly = True
        Next i
        DataGrid1.Columns(0).Visible = False
        DataGrid1.Columns(1).HeaderText = "Iso Valuta"
        DataGrid1.Columns(1).Width = 100
        DataGrid1.Columns(2).HeaderText = "From"
        DataGrid1.Columns(2).Width = 150
        DataGrid1.Columns(3).Width = 150
        DataGrid1.Columns(3).HeaderText = "Up to"
        DataGrid1.Columns(4).Width = 120
        DataGrid1.Columns(5).Visible = False
        DataGrid1.Columns(6).Visible = False
        ' The grid shows the rate to two decimals, while the edit box uses six.
        DataGrid1.Columns(4).DefaultCellStyle.Format = "#,##0.00"
        DataGrid1.Columns(4).HeaderText = "Exchange rate "
        For i = 2 To 4
            DataGrid1.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        Next
        ' The scroll and selection are restored here because rebinding the grid loses them.
        If Not IsNt(Absolute_Position) Then
            DataGrid1.FirstDisplayedScrollingRowIndex = Absolute_Position
            DataGrid1.Rows(DataGrid1.FirstDisplayedScrollingRowIndex).Selected = False
            DataGrid1.Rows(0).Selected = False
            DataGrid1.Rows(Absolute_Position).Selected = True
        End If
    End Sub

    ''' <summary>
    ''' Clears the editor for a new entry and sets C_cambio to 0, so the next save inserts rather
    ''' than updates.
    ''' </summary>
    Private Sub Azzera()
        C_cambio = 0
        IsoValuta = Trim(DCValute.Text)
        Inizio.Text = ""
        Fine.Text = ""
        Tasso.Text = ""
    End Sub

    ''' <summary>
    ''' Writes the editor to CambiUic and sets the shared Errore flag on failure, which
    ''' Tasso_KeyPress reads to decide whether to clear the form.
    ''' </summary>
    Private Sub Salvataggio()

        If Not IsDate(Inizio.Text) Then
            Risposta = MsgBox(S_WrongDate, MsgBoxStyle.Critical)
            Errore = True
            Exit Sub
        End If
        If Not IsDate(Fine.Text) Then
            Risposta = MsgBox(S_WrongDate, MsgBoxStyle.Critical)
            Errore = True
            Exit Sub
        End If
        If Not IsNumeric(Tasso.Text) Then
            ' A non-numeric rate is saved as zero rather than rejected.
            Tasso.Text = "0,00"
        End If

        'VALORE NUOVO
        If IsNt(C_cambio) Then
            TblInput = "select * from CambiUic  "
            rrcd1.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            rrcd1.AddNew()
        Else
            ' An IdNum that no longer exists falls through to AddNew, so a row deleted elsewhere
            ' is written again as new.
            TblInput = "select * from CambiUic  where IdNum=" & C_cambio
            rrcd1.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If rrcd1.EOF Then
                rrcd1.AddNew()
            End If
        End If
        On Error Resume Next
        rrcd1.Fields("IsoValuta").Value = IsoValuta
        rrcd1.Fields("Inizio").Value = Inizio.Text
        rrcd1.Fields("Fine").Value = Fine.Text

        rrcd1.Fields("Tasso").Value = Tasso.Text


        ' Field assignments run under On Error Resume Next, so any error from them or from Update
        ' is caught here through Err; the pending edit is cancelled and the recordset closed
        ' before leaving.
        rrcd1.Update()
        If Err.Number <> 0 Then
            Risposta = MsgBox(Err.Description, MsgBoxStyle.Critical)
            Errore = True
            rrcd1.CancelUpdate()
            Call Close_rrcd()
            Exit Sub
        End If
        Call Close_rrcd()
        On Error Resume Next
        ' Resetting C_cambio makes the next save an insert unless a grid row or a start-date match
        ' selects a record again.
        C_cambio = 0
        Call Ridimensiona()

    End Sub

    Private Sub CambiUic_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed

        Call Close_rrcd()
        Call Back_Form()
    End Sub

    Private Sub Inizio_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Inizio.Enter
        With Inizio
            .Select(0, Len(.Text))
        End With
    End Sub
    Private Sub Inizio_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Inizio.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        If KeyAscii = 13 Or KeyAscii = 9 Then
            Fine.Focus()
        End If

        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Besides validating the date, this looks up an existing rate for the same currency and start
    ''' date, so typing a known start date turns the entry into an edit of that row.
    ''' </summary>
    Private Sub Inizio_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Inizio.Leave
        Val_Data = Inizio.Text

        Call Formatta_data(Val_Data, valida)
        If Not valida And Not IsNt(Val_Data) Then
            With Inizio
                .Select(0, Len(.Text))
            End With
            Inizio.Focus()
        Else
            If valida Then
                Inizio.Text = Val_Data
            End If
        End If
        If Not IsNt(DCValute.Text) And IsDate(Inizio.Text) Then
            TblInput = "Select "
            TblInput = TblInput & " * from CambiUic"
            TblInput = TblInput & " where "
            TblInput = TblInput & " isoValuta like  '" & Replace(Trim(DCValute.Text), "'", "''") & "'"
            TblInput = TblInput & " and "
            TblInput = TblInput & " inizio = "
            ' The date is sent as year-month-day parts with style 102, which keeps the comparison
            ' independent of the client's date format.
            TblInput = TblInput & " CONVERT(DATETIME, '" & _
                           Year(CDate(Inizio.Text)) & "-" & _
                          Month(CDate(Inizio.Text)) & "-" & _
                           DateAndTime.Day(CDate(Inizio.Text)) & "', 102)"

            rrcd0.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not rrcd0.EOF Then
                ' Loading IdNum, end date and rate makes Salvataggio update this row instead of
                ' adding a duplicate start date.
                C_cambio = rrcd0.Fields("IdNum").Value
                Fine.Text = rrcd0.Fields("Fine").Value

                Tasso.Text = FormatNumber(rrcd0.Fields("Tasso").Value, 6)

            End If
            rrcd0.Close()
        End If

    End Sub


    Private Sub Tasso_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Tasso.Enter
        On Error Resume Next
        ' FormatNumber fails on empty or non-numeric text; On Error Resume Next then leaves the
        ' text unchanged.
        Tasso.Text = FormatNumber(Tasso.Text, 6)
        With Tasso
            .Select(0, Len(.Text))
        End With
    End Sub
    Private Sub Tasso_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Tasso.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        ' Enter or Tab on the rate commits the entry: the text goes through ControllaVirgolaSei
        ' and is formatted to six decimals, then it is saved only if numeric.
        If KeyAscii = 13 Or KeyAscii = 9 Then
            If Not IsNt(Tasso.Text) Then
                ImportoConVirgola = Tasso.Text

                Call ControllaVirgolaSei(ImportoConVirgola)
                Tasso.Text = FormatNumber(ImportoConVirgola, 6)
            End If
            If Not IsNumeric(Tasso.Text) Then
                With Tasso
                    .Select(0, Len(.Text))
                End With

            Else
                ' Errore is cleared first because Salvataggio only sets it on failure.
                Errore = False
                Call Salvataggio()
                If Not Errore Then
                    ' After a successful save the form is cleared and focus returns to the
                    ' currency for the next entry.
                    Call Azzera()
                    DCValute.Focus()
                End If

            End If
        End If


        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Copies the current grid row into the editor and sets C_cambio, so the next save updates that
    ''' row; any missing cell or absent current row is skipped through On Error Resume Next.
    ''' </summary>
    Private Sub Visualizza()
        On Error Resume Next
        If Not IsNt(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("IdNum").Value) Then
            C_cambio = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("IdNum").Value
        End If

        If Not IsNt(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("IsoValuta").Value) Then
            IsoValuta = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("IsoValuta").Value
            IsoValuta = Trim(IsoValuta)
            DCValute.Text = IsoValuta

        Else
            ' An empty currency cell clears IsoValuta, so a following Ridimensiona stops at its
            ' IsNt check.
            IsoValuta = ""
        End If


        If Not IsNt(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("Inizio").Value) Then
            Inizio.Text = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("Inizio").Value
        End If
        If Not IsNt(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("Fine").Value) Then
            Fine.Text = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("Fine").Value
        End If

        If Not IsNt(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("Tasso").Value) Then
            Tasso.Text = FormatNumber(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("Tasso").Value, 6)
        End If
        ' Kept so the grid refresh after a save returns to this row.
        Absolute_Position = DataGrid1.CurrentRow.Index
    End Sub

    Private Sub DataGrid1_KeyUp(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DataGrid1.KeyUp
        On Error Resume Next
        If DataGrid1 Is Nothing Then Exit Sub
        ' F12 only resets the template height, which affects rows created after this point.
        If eventArgs.KeyCode = Keys.F12 Then
            DataGrid1.RowTemplate.Height = 19
        Else

        End If
    End Sub

End Class
