''' <summary>
''' Shows VAT-register postings from PartitaDoppia that are dated after LaDataDef in an
''' auto-filtering grid, with their debit and credit totals, and lets the user open a posting for
''' editing or tick it as checked. Ridimensiona builds the query, loads it into Elenco, binds and
''' formats the grid, calls Calcola_totali and then restores the scroll position and row saved in
''' PosStart1 and PosDgv1. A double-click copies the row's keys into shared variables and, unless
''' the row falls on or before its definitive date, opens either a receipts form or, after building
''' temporary tables, M_Iva. Clicking a Spunta cell writes the new state to the database and reloads
''' the grid.
''' </summary>
Friend Class Iva_Visualizza
    Public WithEvents progetti As DataTable = New DataTable
    ''' <summary>
    ''' Holds the grid's rows; Ridimensiona replaces it with a new table on each load, so references
    ''' to an older table go stale.
    ''' </summary>
    Public WithEvents Elenco As DataTable = New DataTable
    Dim Pagato_euro
    Dim Ricevuto_euro
    Dim Saldo_euro
    Dim Command02 As SqlClient.SqlCommand = New SqlClient.SqlCommand
    Dim PosDgv2 As Integer
    Dim PosStart2 As Integer
    Dim StringaExportDataGrid2 As String
    Dim Command01 As SqlClient.SqlCommand = New SqlClient.SqlCommand
    ''' <summary>
    ''' PosDgv1 is the selected row index and PosStart1 is the first visible row; both are saved
    ''' before leaving or reloading and are reapplied after the grid is rebound.
    ''' </summary>
    Dim PosDgv1 As Integer
    Dim PosStart1 As Integer
    Dim StringaExportDataGrid1 As String
    Dim Saldo_locale
    Dim Ricevuto_locale
    Dim Pagato_locale
    ''' <summary>
    ''' When not empty, C_Contatto and C_Valuta narrow both the grid query and the totals to one
    ''' contact and one currency, so the two stay consistent.
    ''' </summary>
    Dim C_Contatto
    Dim C_Valuta As Double
    Dim DataDefinitiva As Date
    Dim sql As String

    ''' <summary>
    ''' Sums deposits into EuroDare and withdrawals into EuroAvere over postings with a VAT section
    ''' above zero, using the same date, contact and currency filters as the grid, and writes both
    ''' to the labels with two decimals.
    ''' </summary>
    Private Sub Calcola_totali()
        TblInput = "Select sum(EuroDepositi) as EuroDare,  sum(Europrelievi) as EuroAvere from PartitaDoppia " _
                    + " where   SezIva > 0 and datatransazione > " + StringaData(LaDataDef)
        If Not IsNt(C_Contatto) Then
            TblInput = TblInput + " and idcontatto = " & C_Contatto
        End If
        If Not IsNt(C_Valuta) Then
            TblInput = TblInput + " and idValuta = " & C_Valuta
        End If

        rrcd0.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        ' Errors from here on are skipped, so if a sum cannot be read or formatted its label may
        ' keep its previous text.
        On Error Resume Next

        rrcd0.MoveFirst()
        s_Dare_euro.Text = FormatNumber(rrcd0.Fields("eurodare").Value, 2, TriState.False)
        S_Avere_Euro.Text = FormatNumber(rrcd0.Fields("euroavere").Value, 2, TriState.False)

        Close_rrcd()

    End Sub
    ''' <summary>
    ''' Copies the hidden IDTransazione (cell 0) into Id_Transazione before opening the split form;
    ''' an empty ID does nothing.
    ''' </summary>
    Private Sub Command1_Click()
        If IsNt(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells(0).Value) Then
        Else
            Id_Transazione = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells(0).Value

            TreatForms.LoadForm("M_Partitadoppia_Ripartisci", True)
            Me.Hide()
        End If
    End Sub
    Private Sub Command18_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command18.Click
        Me.Close()
    End Sub
    Private Sub DataGrid1_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataGrid1.DoubleClick
        If IsNt(DataGrid1.Rows.Count) Then Exit Sub
        On Error Resume Next
        ' Saves the position first, so a later reload can scroll back to this row.
        PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
        PosDgv1 = 0
        PosDgv1 = DataGrid1.CurrentRow.Index
        N_transizione = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("numerotransazione").Value
        If Not ControllaDate(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("dataTransazione").Value) Then Exit Sub

        C_Sezionale_Iva = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("SezIva").Value
        C_TipoIva = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("tipoiva").Value
        C_fattura = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("NumeroFattura").Value
        Sede_Passaggio = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("idsede").Value
        N_transizione = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("numerotransazione").Value
        DataDefinitiva = F_DataIvaDef(C_Sezionale_Iva, C_TipoIva)
        ' A row dated on or before the definitive date is refused: with a definitive date of 31
        ' March, a posting of 31 March clears the keys to 0 and stops, while one of 1 April goes
        ' on.
        If DataDefinitiva > CDate(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("dataTransazione").Value) Or DataDefinitiva = CDate(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("dataTransazione").Value) Then
            C_Sezionale_Iva = 0
            C_TipoIva = 0
            C_fattura = 0
            Sede_Passaggio = 0
            N_transizione = 0
            Exit Sub
        End If
        If Not IsNt(C_Sezionale_Iva) And Not IsNt(C_TipoIva) And Not IsNt(C_fattura) And Not IsNt(Sede_Passaggio) And Not IsNt(N_transizione) Then
            ' Type "C" postings open the receipts form directly; every other type needs the
            ' temporary tables built first.
            If C_TipoIva = "C" Then
                TreatForms.LoadForm("I_IvaCorrispettiviCor", True)
                Me.Hide()
            Else
                ' CreaTemp, CreaTempLgg and CaricaTempPn run in this order before M_Iva opens; if
                ' the site or transaction number is empty after CreaTemp, the remaining steps and
                ' the form are skipped.
                CreaTemp()
                If IsNt(Sede_Passaggio) Or IsNt(N_transizione) Then Exit Sub
                CreaTempLgg()
                CaricaTempPn()
                Me.Cursor = Windows.Forms.Cursors.AppStarting
                TreatForms.LoadForm("M_Iva", True)
                Me.Hide()
            End If

        End If
    End Sub
    Private Sub Iva_Visualizza_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' The title comes from F_Versione; the data is then loaded by Ridimensiona, not by a
        ' resize.
        Me.Text = F_Versione()
        On Error Resume Next
        Ridimensiona()
    End Sub
    Private Sub Ridimensiona()
        On Error Resume Next
        sql = "SELECT P.IDTransazione,"
        sql = sql & vbCrLf & " P.TipoIva, "
        sql = sql & vbCrLf & "  P.seziva, "
        sql = sql & vbCrLf & "  P.DataTransazione,"
        sql = sql & vbCrLf & "  P.Numerofattura,"
        sql = sql & vbCrLf & " contatti.NomeSocietà,"
        sql = sql & vbCrLf & " P.NumeroFatturaAcquisto, "
        sql = sql & vbCrLf & "  P.Description,"
        sql = sql & vbCrLf & "  P.Ref_Nr,"
        sql = sql & vbCrLf & "  P.IdValuta,"
        sql = sql & vbCrLf & "  V.Descrizione,"
        ' TotaleFattura is withdrawals minus deposits, so 122.00 withdrawn with 0 deposited gives
        ' 122.00.
        sql = sql & vbCrLf & " [europrelievi]-[EuroDepositi] AS [TotaleFattura], "
        ' Spunta stored as 1 or -1 shows as ticked; any other value, NULL included, shows as
        ' unticked.
        sql = sql & vbCrLf & "  CAST(CASE WHEN P.Spunta=1 or P.Spunta=-1 THEN 1 ELSE 0 END AS BIT) as Spunta,"
        sql = sql & vbCrLf & "  P.IdSede,"
        sql = sql & vbCrLf & "  P.idcontatto,"
        sql = sql & vbCrLf & "  P.NumeroTransazione  "
        sql = sql & vbCrLf & " FROM PartitaDoppia AS P "
        sql = sql & vbCrLf & " LEFT JOIN Valute AS V ON P.IdValuta = V.Id "
        sql = sql & vbCrLf & " LEFT JOIN contatti ON P.IDContatto = contatti.IdContatto  "
        sql = sql & vbCrLf & " where  ((P.TraIva) = 1)"

        ' Column positions below follow this SELECT order (0 IDTransazione through 15
        ' NumeroTransazione), so adding or moving a field here shifts every index used to hide,
        ' size or rename columns.
        sql = sql & vbCrLf & " and datatransazione > " + StringaData(LaDataDef)


        If Not IsNt(C_Contatto) Then
            sql = sql & vbCrLf & " and  P.idcontatto = " & C_Contatto
        End If
        If Not IsNt(C_Valuta) Then
            Me.Cursor = Windows.Forms.Cursors.AppStarting
            sql = sql & vbCrLf & " and P.idValuta = " & C_Valuta
        End If

        sql = sql & vbCrLf & " ORDER BY P.tipoiva,  P.DataTransazione,P.Numerofattura"
        Apri_Cs()
        Elenco = New DataTable
        ' From here an error shows its message and Resume Next carries on at the following
        ' statement.
        On Error GoTo L0
        Command01 = cs.CreateCommand
        Command01.CommandText = sql
        ' Keeps the query text of what the grid shows.
        StringaExportDataGrid1 = Command01.CommandText

        Elenco.Clear()
        ' The reader is fully loaded into Elenco, so the connection can be closed after binding.
        Elenco.Load(Command01.ExecuteReader)
        Command01.Dispose()
        DataGrid1.InitializeLifetimeService()
        Dim bindingSource1 As New BindingSource(Elenco, Nothing)

        ' The grid is writable only while binding and styling, then set read-only.
        DataGrid1.ReadOnly = False
        DataGrid1.DataSource = bindingSource1

        If DataGrid1.DataSource IsNot Nothing Then
            For Each colonna As DataGridViewColumn In DataGrid1.Columns
                ' Each header is wrapped in an auto-filter header cell so the user can filter by
                ' column.
                colonna.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(colonna.HeaderCell)
                colonna.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2F, GraphicsUnit.Pixel)
            Next
        End If

        DataGrid1.AutoResizeColumns()
        DataGrid1.AutoResizeRows()

        cs.Close()
        DataGrid1.ReadOnly = True
        On Error Resume Next

        ' Hides IDTransazione, IdValuta, IdSede, idcontatto and NumeroTransazione; the
        ' double-click and checkbox code still read them by name.
        DataGrid1.Columns(0).Visible = False
        DataGrid1.Columns(1).Width = 40
        DataGrid1.Columns(2).Width = 40
        DataGrid1.Columns(3).Width = 70
        DataGrid1.Columns(4).Width = 90
        DataGrid1.Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        DataGrid1.Columns(5).Width = 180
        DataGrid1.Columns(6).Width = 90
        DataGrid1.Columns(7).Width = 180

        DataGrid1.Columns(9).Visible = False
        DataGrid1.Columns(10).HeaderText = "Valuta"
        DataGrid1.Columns(11).Width = 90
        DataGrid1.Columns(11).HeaderText = "Tot.Fattura"

        DataGrid1.Columns(13).Visible = False
        DataGrid1.Columns(14).Visible = False
        DataGrid1.Columns(15).Visible = False

        ' Only TotaleFattura gets the thousands format; 1234.5 shows as 1,234.50 under an English
        ' culture.
        For i = 11 To 11
            DataGrid1.Columns(i).DefaultCellStyle.Format = "#,##0.00"
            DataGrid1.Columns(i).Width = 90
            DataGrid1.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        Next
        On Error Resume Next
        Calcola_totali()
        On Error Resume Next
        ' The reload restores the scroll position and selects the saved row again.
        DataGrid1.Rows(0).Selected = False
        If Not IsNt(PosDgv1) Then
            DataGrid1.FirstDisplayedScrollingRowIndex = PosStart1
            DataGrid1.Rows(DataGrid1.FirstDisplayedScrollingRowIndex).Selected = False
            DataGrid1.Rows(0).Selected = False
            DataGrid1.Rows(PosDgv1).Selected = True
        End If
        Me.Cursor = Windows.Forms.Cursors.AppStarting
        Me.Cursor = Windows.Forms.Cursors.Default
        Exit Sub

L0:     MsgBox(Err.Description)
        Resume Next
    End Sub
    Private Sub Iva_Visualizza_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
        On Error Resume Next
        Label21.Width = Me.Width
        Label21.SetBounds(0, 0, 0, 0, System.Windows.Forms.BoundsSpecified.X)
        ' With a form of 800 by 600 and the grid's top at 60, the grid becomes 773 wide and 491
        ' tall.
        DataGrid1.Width = Me.Width - 27
        DataGrid1.Height = Me.Height - 49 - (DataGrid1.Top)
    End Sub
    Private Sub Iva_Visualizza_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        On Error Resume Next
        ' Any error raised by Back_Form is ignored.
        Back_Form()
    End Sub
    Private Sub DataGrid1_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DataGrid1.KeyUp
        On Error Resume Next
        If DataGrid1 Is Nothing Then Exit Sub
        If eventArgs.KeyCode = Keys.F12 Then
            ' RowTemplate affects only rows created afterwards, so existing rows keep their height
            ' until the grid is rebound.
            DataGrid1.RowTemplate.Height = 19
        Else

        End If
    End Sub
    Private Sub DataGrid1_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DataGrid1.CellMouseClick
        On Error Resume Next
        If DataGrid1 Is Nothing Then Exit Sub
        If IsNt(DataGrid1.Rows.Count) Then Exit Sub
        Dim Riga As Integer
        ' Header clicks have a negative row index and are ignored.
        If e.RowIndex < 0 Then Exit Sub

        Select Case LCase(DataGrid1.Columns(e.ColumnIndex).Name)

            Case "spunta"
                ' The value returned by ControllaCheckCell becomes the new Spunta value for the
                ' posting.
                Riga = ControllaCheckCell(DataGrid1, e.ColumnIndex)
                PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
                PosDgv1 = DataGrid1.CurrentRow.Index
                sql = "update " & NomeContabilità & " set Spunta= " & Riga
                ' The posting is matched by transaction number together with site.
                sql = sql & vbCrLf & " where  Numerotransazione=" & DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("Numerotransazione").Value
                sql = sql & vbCrLf & " AND  idsede=" & DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("idsede").Value
                EseguiSqlComm(sql)
                On Error Resume Next
                ' Reloading rebinds the grid, which loses the position, so it was saved just
                ' above.
                Ridimensiona()
                On Error Resume Next
                DataGrid1.Rows(0).Selected = False
                If Not IsNt(PosDgv1) Then
                    DataGrid1.FirstDisplayedScrollingRowIndex = PosStart1
                    DataGrid1.Rows(DataGrid1.FirstDisplayedScrollingRowIndex).Selected = False
                    DataGrid1.Rows(0).Selected = False
                    DataGrid1.Rows(PosDgv1).Selected = True
                End If

        End Select


    End Sub

End Class
