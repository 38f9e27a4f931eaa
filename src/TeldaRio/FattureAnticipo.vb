' Prepares an advance request on customer invoices for a bank. On load the form copies eligible
' customer credits into ClientiAnticipoFatture, deletes rows already settled and clears every
' Emetti flag; Ridimensiona then fills the bank grid and the per-date portfolio grid, and
' CalcolaTotale works out the bank's available credit and the unpresented total. The user picks an
' advance account in DataCombo1 and a date, and may edit the proposed amount. Command2 runs
' Emissione, which flags invoices in date order until the amount is reached, then hands the values
' to FattureAnticipo1 and hides. The sql string, the recordsets rrcd0 and rrcd1, the connections
' cn and cs, and Id_GruppoBanca are declared outside this class and shared with it.
Imports ADODB
Imports System
Imports pd = System.Drawing.Printing
Imports Word = Microsoft.Office.Interop.Word
Imports System.Data
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Drawing.Design
Imports EasyFilteringGrid.Filtering
Friend Class FattureAnticipo
    Inherits System.Windows.Forms.Form
   
    ''' <summary>
    ''' Index of the DataGrid1 row last double-clicked; Load uses it to scroll back to that row and
    ''' reselect it.
    ''' </summary>
    Dim Posizione As Double
    ''' <summary>
    ''' Text of the queries behind DataGrid1 and DataGrid2, kept by Ridimensiona when it loads each
    ''' grid.
    ''' </summary>
    Dim StringaExportDataGrid1 As String
    Dim StringaExportDataGrid2 As String
    Dim C_Stato As Double
    ''' <summary>
    ''' Set by Formatta_data to tell Data_KeyPress whether the typed date was accepted.
    ''' </summary>
    Dim valida As Boolean
    Dim ImportoConVirgola As String
    Dim dirSelected As String

    ''' <summary>
    ''' Sum of the ImportoPagamento values flagged by Emissione; Command2 passes it on to
    ''' FattureAnticipo1 as the batch total.
    ''' </summary>
    Dim TotaleDistinta As Decimal
    Dim NumeroRiba As Integer
    Dim NumeroRibaInizio As Integer
    Dim NumeroDistinta As Double
    Dim NumeroFattura As String
    Dim QuanteRiba As Integer
    Dim ccorrente As String

    Dim CodAbi As String
    Dim CodCab As String
    Dim CodiceSia As String
    Dim idCliente As String
    'Memorizzo
    Dim DataComodo As Date
    Dim iii As Double
    Dim StringaFattura As String
    
   
    Dim Firma As String

    ''' <summary>
    ''' Stores the chosen account in Id_GruppoBanca so that CalcolaTotale limits capacity to that
    ''' bank, then moves the user on to the date.
    ''' </summary>
    Private Sub DataCombo1_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataCombo1.SelectionChangeCommitted

        ' Without a committed selection the previous Id_GruppoBanca is left as it was.
        If DataCombo1.SelectedValue Is Nothing Then
            Exit Sub
        End If


        Id_GruppoBanca = DataCombo1.SelectedValue
        DataCombo1.Text = DataCombo1.SelectedItem.ToString
        CalcolaTotale()
        Data.Focus()
    End Sub
    ''' <summary>
    ''' Selects the whole text on entry so that typing replaces it.
    ''' </summary>
    Private Sub DataCombo1_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataCombo1.Enter
        On Error Resume Next

        With DataCombo1
            .Select(0, Len(.Text))
        End With

    End Sub

    Private Sub DataCombo1_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DataCombo1.KeyPress
        ' Enter (13) or Tab (9) confirms the choice; totals are recomputed only when an account is
        ' already set.
        If Asc(e.KeyChar) = 13 Or Asc(e.KeyChar) = 9 Then
            If Not IsNt(Id_GruppoBanca) Then
                CalcolaTotale()
                Data.Focus()
            End If
        End If
    End Sub

    'UPGRADE_WARNING: L'evento Command1.Click potrebbe essere attivato da InitializeComponent. Fare clic qui per ulteriori informazioni: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click

    End Sub
    'UPGRADE_WARNING: L'evento Command2.Click potrebbe essere attivato da InitializeComponent. Fare clic qui per ulteriori informazioni: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
    Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
        ' Silently does nothing unless an account, a valid date and a non-negative amount are all
        ' present; the amount text is converted implicitly for the comparison with zero.
        If IsNt(Id_GruppoBanca) Then Exit Sub
        If IsNt(Data.Text) Then Exit Sub
        If IsNt(ImportoEmissione.Text) Then Exit Sub
        If ImportoEmissione.Text < 0 Then Exit Sub
        If Not IsDate(Data.Text) Then Exit Sub
        ' ControllaDate is given today's date, not the typed one; a rejection shows S_WrongDate
        ' and stops before any invoice is flagged.
        If Not ControllaDate(Today) Then
            MsgBox(S_WrongDate, MsgBoxStyle.Critical)
            Exit Sub
        End If

        ' Emissione must run before the copy below, because it is what fills TotaleDistinta.
        Emissione()
        LoadForm("FattureAnticipo1", True)
        FattureAnticipo1.DataCombo1.Text = DataCombo1.Text
        FattureAnticipo1.Data.Text = Data.Text
        FattureAnticipo1.ImportoEmissione.Text = ImportoEmissione.Text
        ' The next form receives the sum of the invoices marked by Emissione.
        FattureAnticipo1.TotaleDistinta.Text = FormatNumber(TotaleDistinta, 2)
        FattureAnticipo1.Activate()
        ' Hiding rather than closing keeps FormClosed, and so Back_Form, from running while
        ' FattureAnticipo1 is open.
        Me.Hide()
    End Sub
    '########################################
    '# EMISSIONE
    '# La procedura seleziona le fatture da emettere  
    '########################################
    Private Sub Emissione()
        ' Returns without resetting anything when the amount or the account is missing.
        If IsNt(ImportoEmissione.Text) Then Exit Sub
        If IsNt(Id_GruppoBanca) Then Exit Sub
        TotaleDistinta = 0
        NumeroRiba = 0
        QuanteRiba = 0
        ' DateSerial rolls the day over into the next month or year, so 31/01 becomes 01/02; with
        ' the strict "<" below, invoices dated on the chosen day are still included.
        DataComodo = DateSerial(Year(Data.Text), Month(Data.Text), DateAndTime.Day(Data.Text) + 1)

        '##########################################################################
        '#  EMISSIONE PER IMPORTI 
        '# 
        '####################
        sql = "SELECT     "
        sql = sql & vbCrLf & " id, importopagamento, Emetti"
        sql = sql & vbCrLf & " From "
        sql = sql & vbCrLf & " ClientiAnticipoFatture"
        sql = sql & vbCrLf & " WHERE     "
        sql = sql & vbCrLf & " datafattura < " & StringaData(DataComodo)
        sql = sql & vbCrLf & " and "
        sql = sql & vbCrLf & " (Presentata =0 or Presentata is null) "
        sql = sql & vbCrLf & " order by "
        sql = sql & vbCrLf & " datafattura,  "
        sql = sql & vbCrLf & " idfornitore  "
        ' Only unpresented invoices are read, oldest first and then by idfornitore, so the
        ' earliest invoices are used first.
        rrcd1.Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        ' With nothing to present the user is told, TotaleDistinta stays 0 and no row is flagged.
        If rrcd1.EOF Then
            MsgBox(S_Info_NoInvoices)
            Close_rrcd()
            Exit Sub
        End If
        TotaleDistinta = 0
        Do Until rrcd1.EOF
            ' Null or negative amounts are neither flagged nor counted.
            If IsNt(rrcd1.Fields("ImportoPagamento").Value) Then GoTo SaltaFatture
            If rrcd1.Fields("ImportoPagamento").Value < 0 Then GoTo SaltaFatture

            ' Each invoice is flagged by its own UPDATE, so flags written before a later failure
            ' stay in the table.
            sql = "update ClientiAnticipoFatture set emetti = 1"
            sql = sql & vbCrLf & " where "
            sql = sql & vbCrLf & " id = " & rrcd1.Fields("id").Value
            EseguiSqlComm(sql)
            ' Each amount is rounded to two decimals before it is added.
            TotaleDistinta = TotaleDistinta + Math.Round(rrcd1.Fields("ImportoPagamento").Value, 2)

            ' The loop stops after the invoice that reaches or passes the target, so the total can
            ' exceed it: with a target of 1000 and invoices of 600, 300 and 250, all three are
            ' flagged and TotaleDistinta is 1150.
            If TotaleDistinta >= ImportoEmissione.Text Then
                GoTo Uscita
            End If
SaltaFatture:
            rrcd1.MoveNext()
        Loop

' Both the normal end and the early exit close rrcd1; Emetti flags are cleared only in Load, not
' here.
Uscita:
        Close_rrcd()


    End Sub


    Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
        ' Closing raises FormClosed, which calls Back_Form.
        Me.Close()
    End Sub

    Private Sub Data_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Data.Enter
        With Data
            .Select(0, Len(.Text))
        End With
    End Sub

    Private Sub Data_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Data.KeyPress

        'UPGRADE_WARNING: Non è possibile risolvere il valore predefinito della proprietà 'eventArgs.KeyChar.ToString'. Fare clic qui per ulteriori informazioni: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        ' On Enter or Tab Formatta_data rewrites Val_Data and sets valida; a rejected date is
        ' reselected and focus stays on the field.
        If KeyAscii = 13 Or KeyAscii = 9 Then
            Val_Data = Data.Text
            Formatta_data(Val_Data, valida)
            If Not valida Then
                Data.SelectionStart = 0
                Data.SelectionLength = Len(Data.Text)
                Data.Focus()
                GoTo Uscita
            End If
            ' The normalized date is written back before CalcolaTotale, which reads Data.Text for
            ' the portfolio bound.
            Data.Text = Val_Data
            CalcolaTotale()
            ImportoEmissione.Focus()
Uscita:
        End If
        ' KeyAscii is not changed here, so the key passes through and is swallowed only when its
        ' code is zero.
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    '####################################
    '# CALCOLA TOTALE DISPONIBILE
    '# codice che controlla per ogni banca i fidi utilizzati e attribuisce le varie cifre
    '# TOTALE PORTAFOGLIO SCADENZA 
    '###################################
    Private Sub CalcolaTotale()

        ' One row per bank, with the used amount on each of its three accounts summed from
        ' partitadoppia; only FidoAf, FidoAFperc and UtilizzoAF are read below.
        sql = "SELECT "
        sql = sql & vbCrLf & " IdBanca, "
        sql = sql & vbCrLf & " banca.IDContobanca,"
        sql = sql & vbCrLf & " banca.IDContobancasbf,"
        sql = sql & vbCrLf & " banca.IDContobancaaf,"
        sql = sql & vbCrLf & " NomeBanca, "
        sql = sql & vbCrLf & " (SELECT cast(SUM((EuroPrelievi - eurodepositi))  AS decimal(18, 2))"
        sql = sql & vbCrLf & "  From partitadoppia"
        sql = sql & vbCrLf & "   WHERE"
        sql = sql & vbCrLf & " partitadoppia.IDConto = banca.IDContobanca ) AS UtilizzoCassa,"

        sql = sql & vbCrLf & " FidoSbfperc,"
        sql = sql & vbCrLf & " FidoSbf,"
        sql = sql & vbCrLf & " (SELECT cast(SUM((eurodepositi - EuroPrelievi))  AS decimal(18, 2))"
        sql = sql & vbCrLf & "  From partitadoppia"
        sql = sql & vbCrLf & "   WHERE"
        sql = sql & vbCrLf & " partitadoppia.IDConto = banca.IDContobancasbf"
        sql = sql & vbCrLf & " ) As UtilizzoSbf,"
        sql = sql & vbCrLf & " FidoAFperc,"
        sql = sql & vbCrLf & " FidoAf,"
        sql = sql & vbCrLf & " (SELECT cast(SUM((EuroPrelievi - eurodepositi))  AS decimal(18, 2))"
        sql = sql & vbCrLf & "  From partitadoppia"
        sql = sql & vbCrLf & "   WHERE"
        sql = sql & vbCrLf & " partitadoppia.IDConto = banca.IDContobancaAF "
        sql = sql & vbCrLf & " ) AS UtilizzoAF"

        sql = sql & vbCrLf & " from "
        sql = sql & vbCrLf & " banca "
        ' With an account chosen only the bank owning that advance account is read; otherwise
        ' capacity is summed over all banks.
        If Not IsNt(Id_GruppoBanca) Then
            sql = sql & vbCrLf & " where "
            sql = sql & vbCrLf & " idcontobancaaf =  " & Id_GruppoBanca
        End If
        rrcd0.Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        Dim ModiData As Date
        Dim TotaleDaUtilizzare As Decimal

        TotaleDaUtilizzare = 0
        ' Capacity per bank is FidoAf scaled by FidoAFPerc, or the whole FidoAf when there is no
        ' percentage, less UtilizzoAF: FidoAf 100000 at 80% with 30000 used gives 80000 - 30000 =
        ' 50000.
        Do Until rrcd0.EOF

            With rrcd0
                ' With Resume Next, a field that fails to convert skips only that statement and
                ' the loop goes on.
                On Error Resume Next
                If IsNt(.Fields("FidoAf").Value) = False Then
                    If IsNt(.Fields("FidoAFPerc").Value) = False Then
                        TotaleDaUtilizzare = TotaleDaUtilizzare + ((.Fields("FidoAf").Value * .Fields("FidoAFPerc").Value) / 100)
                    Else
                        TotaleDaUtilizzare = TotaleDaUtilizzare + .Fields("FidoAf").Value
                    End If
                End If
                If IsNt(.Fields("utilizzoAf").Value) = False Then
                    TotaleDaUtilizzare = TotaleDaUtilizzare - .Fields("utilizzoAf").Value
                End If
            End With
            rrcd0.MoveNext()
        Loop
        rrcd0.Close()
        TotaleCapienza.Text = FormatNumber(TotaleDaUtilizzare, 2)
        ' The amount first takes the capacity; it is replaced below once the portfolio total is
        ' known.
        ImportoEmissione.Text = TotaleCapienza.Text
        ' An empty due date is replaced by the latest unpresented invoice date, or today when there
        ' is none, so the portfolio query always has a bound.
        If IsNt(Data.Text) Then
            ' MAX returns one row even when no invoice matches, so the null check on UltimaData is
            ' what decides.
            rrcd0.Open("SELECT max(DataFattura) as UltimaData From clientianticipofatture WHERE (Presentata =0 or Presentata is null)", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If Not rrcd0.EOF Then
                If Not IsNt(rrcd0.Fields("UltimaData").Value) Then Data.Text = CDate(rrcd0.Fields("UltimaData").Value).ToShortDateString()
            End If
            rrcd0.Close()
            If IsNt(Data.Text) Then Data.Text = Today.ToShortDateString()
        End If
        
        ' Portfolio is the sum of unpresented invoices up to and including the chosen date, using
        ' the same next-day bound as Emissione.
        sql = "SELECT "
        sql = sql & vbCrLf & " sum(ImportoPagamento) as Totale "
        sql = sql & vbCrLf & "  From clientianticipofatture"
        sql = sql & vbCrLf & "   WHERE"
        sql = sql & vbCrLf & " (Presentata =0 or Presentata is null)"
        ModiData = DateSerial(Year(Data.Text), Month(Data.Text), DateAndTime.Day(Data.Text) + 1)
        sql = sql & vbCrLf & " and Datafattura < " & StringaData(ModiData)
        rrcd0.Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        'PORTAFOGLIO DISPONIBILE totale delle riba
        TotaleDaUtilizzare = 0
        If Not rrcd0.EOF Then
            With rrcd0
                'UPGRADE_WARNING: Il Where di array .Fields() è stato aggiornato. Fare clic qui per ulteriori informazioni: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
                On Error Resume Next
                ' When no invoice matches, SUM yields null and the failed assignment is skipped,
                ' leaving the total at 0.
                TotaleDaUtilizzare = .Fields("Totale").Value
            End With
        End If
        rrcd0.Close()
        TotalePortafoglio.Text = FormatNumber(TotaleDaUtilizzare, 2)

        ImportoEmissione.Text = TotaleDaUtilizzare
        ' With an account chosen the amount is the smaller of portfolio and capacity: a portfolio
        ' of 70000 against a capacity of 50000 proposes 50000; with no account it stays at the
        ' portfolio total.
        If TotaleDaUtilizzare > TotaleCapienza.Text And Not IsNt(Id_GruppoBanca) Then
            ImportoEmissione.Text = TotaleCapienza.Text
        End If
        ImportoEmissione.Text = FormatNumber(ImportoEmissione.Text, 2)
    End Sub


    Private Sub DataGrid1_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataGrid1.DoubleClick
        ' Column 0 holds IdBanca; rows without one do nothing.
        If IsNt(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells(0).Value) Then
            Exit Sub
        End If
        Me.Cursor = Cursors.AppStarting

        ' The bank id is left in Id_banca for the "banche" form, and the row index is kept so Load
        ' can restore the position.
        Id_banca = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells(0).Value

        Posizione = DataGrid1.CurrentRow.Index
        LoadForm("banche", True)
        Me.Hide()
        Me.Cursor = Cursors.Default
    End Sub
    ''Carica Combo con i conti bancari per anticipo fatture
    Private Sub CaricaConti()

        ' Only banks with a positive advance account are listed; the value member is
        ' IDContobancaAf, the same column CalcolaTotale filters on.
        sql = "select IDContobancaAf as idconto,"
        sql = sql & vbCrLf & " NomeBanca "
        sql = sql & vbCrLf & " from  banca where IDContobancaAf > 0 and not IDContobancaAf is null"
        sql = sql & vbCrLf & " ORDER BY  NomeBanca "
        CaricaCB(DataCombo1, sql, "NomeBanca", "idconto")

        On Error Resume Next

        ' Clearing the text leaves no bank shown as chosen when the form opens.
        DataCombo1.Text = ""
    End Sub

    ''' <summary>
    ''' Order matters: the invoice table is synchronised and its flags cleared before the grids and
    ''' totals are computed from it.
    ''' </summary>
    Private Sub FattureAnticipo_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        CaricaConti()
        On Error Resume Next
        ' Starts with no account chosen, so CalcolaTotale works over every bank until one is
        ' picked.
        Id_GruppoBanca = 0
        ' Adds each non-riba credit whose transaction has a partitadoppia entry with tipoiva 'V'
        ' and that is not yet in the table, neither by IdScadenziario nor by number and date;
        ' DataScadenza is its latest payment date.
        sql = "INSERT INTO ClientiAnticipoFatture"
        sql = sql & vbCrLf & " (IdScadenziario, IdFornitore, NumeroFattura, DataFattura, ImportoPagamento,DataScadenza)"
        sql = sql & vbCrLf & " SELECT     "
        sql = sql & vbCrLf & " ClientiCrediti.IdDebito, "
        sql = sql & vbCrLf & " ClientiCrediti.IDFornitore, "
        sql = sql & vbCrLf & " ClientiCrediti.NumeroFattura, "
        sql = sql & vbCrLf & " ClientiCrediti.DataEmissione, "
        sql = sql & vbCrLf & " ClientiCrediti.ImportoDebito, "
        sql = sql & vbCrLf & " MAX(ClientiIncassi.DataPagamento) "
        sql = sql & vbCrLf & " From ClientiCrediti "
        ' The inner join drops credits with no ClientiIncassi row, and the GROUP BY folds several
        ' payments of one credit into one row.
        sql = sql & vbCrLf & " INNER JOIN"
        sql = sql & vbCrLf & "   ClientiIncassi ON ClientiCrediti.Iddebito = ClientiIncassi.IdDebito"
        sql = sql & vbCrLf & " where "
        sql = sql & vbCrLf & " (ClientiCrediti.Riba = 0) "
        sql = sql & vbCrLf & " AND "
        sql = sql & vbCrLf & " not (ClientiCrediti.idtransazione = 0 or ClientiCrediti.idtransazione is null) "
        sql = sql & vbCrLf & " AND  EXISTS"
        sql = sql & vbCrLf & "(SELECT     numerotransazione"
        sql = sql & vbCrLf & " From partitadoppia"
        sql = sql & vbCrLf & " WHERE      numerotransazione = ClientiCrediti.idTransazione AND tipoiva LIKE 'V')"
        sql = sql & vbCrLf & " AND "
        sql = sql & vbCrLf & " (NOT EXISTS"
        sql = sql & vbCrLf & " (SELECT     idscadenziario"
        sql = sql & vbCrLf & " From ClientiAnticipoFatture"
        sql = sql & vbCrLf & " WHERE      ClientiAnticipoFatture.idscadenziario = ClientiCrediti.iddebito)"
        sql = sql & vbCrLf & " )"
        sql = sql & vbCrLf & " AND not EXISTS"
        sql = sql & vbCrLf & "(SELECT     numerofattura"
        sql = sql & vbCrLf & " From ClientiAnticipoFatture"
        sql = sql & vbCrLf & " WHERE  ClientiAnticipoFatture.numerofattura = ClientiCrediti.NumeroFattura "
        sql = sql & vbCrLf & " and    ClientiAnticipoFatture.DataFattura = ClientiCrediti.DataEmissione )"
        sql = sql & vbCrLf & " group by "
        sql = sql & vbCrLf & " ClientiCrediti.IdDebito, "
        sql = sql & vbCrLf & " ClientiCrediti.IDFornitore, "
        sql = sql & vbCrLf & " ClientiCrediti.NumeroFattura, "
        sql = sql & vbCrLf & " ClientiCrediti.DataEmissione, "
        sql = sql & vbCrLf & " ClientiCrediti.ImportoDebito "
        ' From here a failing statement shows its message and Resume Next carries on with the next
        ' one.
        On Error GoTo errore
        EseguiSqlComm(sql)

        ' Removes invoices with a linked incasso row where importopagato has reached or passed
        ' importopagamento.
        sql = "DELETE FROM ClientiAnticipoFatture"
        sql = sql & vbCrLf & " Where Exists"
        sql = sql & vbCrLf & " (SELECT     iddebito"
        sql = sql & vbCrLf & " From Clientiincassi"
        sql = sql & vbCrLf & " WHERE      "
        sql = sql & vbCrLf & " ClientiAnticipoFatture.idscadenziario = Clientiincassi.iddebito "
        sql = sql & vbCrLf & " AND "
        sql = sql & vbCrLf & " ((importopagamento - importopagato) < 0 OR"
        sql = sql & vbCrLf & " (importopagamento - importopagato) = 0))"
        EseguiSqlComm(sql)


        ' Every flag is cleared so that Emissione starts from an empty selection.
        sql = "update clientianticipofatture set emetti = 0"
        EseguiSqlComm(sql)


        ' Ridimensiona runs first because it may fill an empty Data from the portfolio grid, which
        ' CalcolaTotale then uses.
        Ridimensiona()
        CalcolaTotale()

        If Not IsNt(Posizione) Then
            On Error Resume Next
            ' Scrolls so the remembered row sits one below the top; any index error is ignored.
            DataGrid1.FirstDisplayedScrollingRowIndex = Posizione - 1
            DataGrid1.Rows(DataGrid1.FirstDisplayedScrollingRowIndex).Selected = False

            DataGrid1.Rows(0).Selected = False
            DataGrid1.Rows(Posizione).Selected = True
        End If
        Exit Sub
errore:
        MsgBox(Err.Description)
        Resume Next
    End Sub

    Private Sub FattureAnticipo_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        'UPGRADE_NOTE: L'oggetto FattureAnticipo non può essere reimpostato su Nothing. Fare clic qui per ulteriori informazioni: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        Back_Form()
    End Sub
    Private Sub Ridimensiona()

        On Error Resume Next
        ' Column order fixes the indices used below: 0 IdBanca, 1-3 the three account ids, 4
        ' NomeBanca, 5 FidoCassa, 6 UtilizzoCassa, 7 FidoSbfperc, 8 FidoSbf, 9 UtilizzoSbf, 10
        ' FidoAFperc, 11 FidoAf, 12 UtilizzoAF.
        sql = "SELECT "
        sql = sql & vbCrLf & " IdBanca, "
        sql = sql & vbCrLf & " banca.IDContobanca,"
        sql = sql & vbCrLf & " banca.IDContobancasbf,"
        sql = sql & vbCrLf & " banca.IDContobancaaf,"
        sql = sql & vbCrLf & " NomeBanca, "
        sql = sql & vbCrLf & " FidoCassa,"
        sql = sql & vbCrLf & " (SELECT cast(SUM((EuroPrelievi - eurodepositi))  AS decimal(18, 2))"
        sql = sql & vbCrLf & "  From partitadoppia"
        sql = sql & vbCrLf & "   WHERE"
        sql = sql & vbCrLf & " partitadoppia.IDConto = banca.IDContobanca ) AS UtilizzoCassa,"
        sql = sql & vbCrLf & " FidoSbfperc,"
        sql = sql & vbCrLf & " FidoSbf,"
        sql = sql & vbCrLf & " (SELECT cast(SUM((eurodepositi - EuroPrelievi))  AS decimal(18, 2))"
        sql = sql & vbCrLf & "  From partitadoppia"
        sql = sql & vbCrLf & "   WHERE"
        sql = sql & vbCrLf & " partitadoppia.IDConto = banca.IDContobancasbf"
        sql = sql & vbCrLf & " ) As UtilizzoSbf,"
        sql = sql & vbCrLf & " FidoAFperc,"
        sql = sql & vbCrLf & " FidoAf,"
        sql = sql & vbCrLf & " (SELECT cast(SUM((EuroPrelievi - eurodepositi))  AS decimal(18, 2))"
        sql = sql & vbCrLf & "  From partitadoppia"
        sql = sql & vbCrLf & "   WHERE"
        sql = sql & vbCrLf & " partitadoppia.IDConto = banca.IDContobancaAF "
        sql = sql & vbCrLf & " ) AS UtilizzoAF"
        sql = sql & vbCrLf & " from "
        sql = sql & vbCrLf & " banca "
        sql = sql & vbCrLf & " order by nomebanca"

        ' Apri_Cs opens the shared SqlClient connection cs; it is closed once the grid is bound.
        Apri_Cs()
        Elenco = New DataTable
        Dim conte2 As New SqlClient.SqlCommand
        conte2 = cs.CreateCommand
        conte2.CommandText = sql
        StringaExportDataGrid1 = conte2.CommandText


        Elenco.Clear()
        ' The reader is fully loaded into Elenco before the command is disposed, so the grid works
        ' on the in-memory table.
        Elenco.Load(conte2.ExecuteReader)
        conte2.Dispose()
        DataGrid1.InitializeLifetimeService()
        Dim ccp2 As BindingSource = New BindingSource(Elenco, Nothing)
        'UPGRADE_WARNING: L'impostazione della proprietà DataSource di DataGrid1 è stata aggiornata. Fare clic qui per ulteriori informazioni: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        DataGrid1.ReadOnly = False

        DataGrid1.DataSource = ccp2
        If DataGrid1.DataSource IsNot Nothing Then
            ' Each header cell is replaced with a filtering header that wraps the original one,
            ' making every column filterable.
            For Each c As DataGridViewColumn In DataGrid1.Columns
                c.HeaderCell = _
                    New DataGridViewAutoFilterColumnHeaderCell(c.HeaderCell)
                c.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2F, GraphicsUnit.Pixel)
            Next
        End If

        DataGrid1.RowTemplate.Height = 19
        cs.Close()
        DataGrid1.ReadOnly = True
        On Error Resume Next
        ' One row per invoice date with the unpresented total for that date.
        sql = "SELECT "
        sql = sql & vbCrLf & " (DataFattura) As Scadenza, "
        sql = sql & vbCrLf & " sum(ImportoPagamento) as Totale "
        sql = sql & vbCrLf & "  From ClientiAnticipoFatture"
        sql = sql & vbCrLf & "   WHERE"
        sql = sql & vbCrLf & " (Presentata =0 or Presentata is null) "
        sql = sql & vbCrLf & "  group By DataFattura"
        sql = sql & vbCrLf & " order by DataFattura"
        Apri_Cs()
        Portafoglio = New DataTable
        Dim conte As New SqlClient.SqlCommand
        conte = cs.CreateCommand
        conte.CommandText = sql
        StringaExportDataGrid2 = conte.CommandText
        Portafoglio.Clear()

        Portafoglio.Load(conte.ExecuteReader)
        conte.Dispose()
        DataGrid2.InitializeLifetimeService()
        Dim ccp11 As BindingSource = New BindingSource(Portafoglio, Nothing)
    
        'UPGRADE_WARNING: L'impostazione della proprietà DataSource di DataGrid2 è stata aggiornata. Fare clic qui per ulteriori informazioni: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        DataGrid2.ReadOnly = False

        DataGrid2.DataSource = ccp11
        If DataGrid2.DataSource IsNot Nothing Then
            For Each c As DataGridViewColumn In DataGrid2.Columns
                c.HeaderCell = _
                    New DataGridViewAutoFilterColumnHeaderCell(c.HeaderCell)
                c.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2F, GraphicsUnit.Pixel)
            Next
        End If

        DataGrid2.RowTemplate.Height = 19
        cs.Close()
        DataGrid2.ReadOnly = True

        On Error Resume Next

        ' When no date has been entered yet, Data takes the date of the current portfolio row.
        If Not IsNt(DataGrid2.Rows.Count) And IsNt(Data.Text) Then
            DataGrid1.Rows(DataGrid2.Rows.Count).Selected = True
            Data.Text = DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("scadenza").Value
        End If

        ' All columns are made read-only first; the loops below then apply number formats from
        ' column 5 on and hide the account ids in columns 1-3.
        For i = 0 To DataGrid1.Columns.Count - 1
            DataGrid1.Columns(i).ReadOnly = True
        Next i
        ' IdBanca stays in the hidden column 0, where DataGrid1_DoubleClick reads it.
        DataGrid1.Columns(0).Visible = False
        DataGrid1.Columns(4).HeaderText = "Nome "
        DataGrid1.Columns(4).ReadOnly = True
        DataGrid1.Columns(4).Width = 350
        For i = 5 To DataGrid1.Columns.Count - 1
            DataGrid1.Columns(i).DefaultCellStyle.Alignment = _
                      DataGridViewContentAlignment.MiddleRight
            DataGrid1.Columns(i).Width = 110
            DataGrid1.Columns(i).DefaultCellStyle.Format = "#,##0.00"
        Next i
        For i = 1 To 3
            DataGrid1.Columns(i).DefaultCellStyle.Alignment = _
                      DataGridViewContentAlignment.MiddleRight
            DataGrid1.Columns(i).Visible = False
        Next i
        DataGrid1.Columns(7).Width = 70
        DataGrid1.Columns(7).HeaderText = "Sbf %"

        DataGrid1.Columns(7).DefaultCellStyle.Format = "#,##0.00"
        DataGrid1.Columns(10).Width = 70

        DataGrid1.Columns(10).DefaultCellStyle.Format = "#,##0.00"
        DataGrid1.Columns(5).HeaderText = "Fido Cassa"
        DataGrid1.Columns(6).HeaderText = "Cassa Utilizzo(-)"
        DataGrid1.Columns(8).HeaderText = "Fido Sbf"
        DataGrid1.Columns(9).HeaderText = "Sbf Utilizzo"
        DataGrid1.Columns(10).HeaderText = "Af %"
        DataGrid1.Columns(11).HeaderText = "Fido Af"
        DataGrid1.Columns(12).HeaderText = "Af Utilizzo"
        DataGrid1.Columns(0).HeaderText = "Emissione"
        ' The portfolio grid has two columns: the date, centred, and its total, right-aligned.
        DataGrid2.Columns(0).Width = 100
        DataGrid2.Columns(0).DefaultCellStyle.Alignment = _
                      DataGridViewContentAlignment.MiddleCenter
        DataGrid2.Columns(1).DefaultCellStyle.Alignment = _
                  DataGridViewContentAlignment.MiddleRight
        DataGrid2.Columns(1).Width = 110
        DataGrid2.Columns(1).DefaultCellStyle.Format = "#,##0.00"
    End Sub
    ''' <summary>
    ''' Selects the whole amount on entry so that typing replaces it.
    ''' </summary>
    Private Sub ImportoEmissione_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ImportoEmissione.Enter
        With ImportoEmissione
            .Select(0, Len(.Text))
        End With
    End Sub

    Private Sub ImportoEmissione_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles ImportoEmissione.KeyPress

        'UPGRADE_WARNING: Non è possibile risolvere il valore predefinito della proprietà 'eventArgs.KeyChar.ToString'. Fare clic qui per ulteriori informazioni: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        ' On Enter or Tab the text is passed through ControllaVirgola and shown with two decimals;
        ' an empty field becomes 0.00.
        If KeyAscii = 13 Or KeyAscii = 9 Then
            ' Cleared first so that Err.Number below reflects only these steps.
            Err.Clear()
            If Not IsNt(ImportoEmissione.Text) Then
                ImportoConVirgola = ImportoEmissione.Text
                ControllaVirgola(ImportoConVirgola)
                ImportoEmissione.Text = FormatNumber(ImportoConVirgola, 2)
            Else
                ImportoEmissione.Text = FormatNumber(0, 2)
            End If
            ' Focus moves to Command2 only when no error was recorded; otherwise it stays on the
            ' amount.
            If IsNt(Err.Number) Then
                Command2.Focus()
            Else
                ImportoEmissione.Focus()
            End If
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    '########################################
    '# MASCHERA EVIDENZIAZIONI
    '########################################
    Private Sub DataGrid1_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DataGrid1.KeyUp
        'UPGRADE_WARNING: Il tipo dell'evento DataGrid.KeyDown ha un nuovo comportamento. Fare clic qui per ulteriori informazioni: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="4EED9503-95C9-4778-A120-49E1D722724C"'
        'UPGRADE_WARNING: L'oggetto DataGrid1 non può essere reimpostato su Nothing. Fare clic qui per ulteriori informazioni: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        On Error Resume Next
        If DataGrid1 Is Nothing Then
            Exit Sub
        End If
        ' F12 sets the row template back to the 19-pixel height used by Ridimensiona; this affects
        ' rows created afterwards.
        If eventArgs.KeyCode = Keys.F12 Then
            DataGrid1.RowTemplate.Height = 19

        End If
        Exit Sub

    End Sub
    '########################################
    '# MASCHERA EVIDENZIAZIONI
    '########################################
    Private Sub DataGrid2_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DataGrid2.KeyUp
        'UPGRADE_WARNING: Il tipo dell'evento DataGrid.KeyDown ha un nuovo comportamento. Fare clic qui per ulteriori informazioni: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="4EED9503-95C9-4778-A120-49E1D722724C"'
        'UPGRADE_WARNING: L'oggetto DataGrid2 non può essere reimpostato su Nothing. Fare clic qui per ulteriori informazioni: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        On Error Resume Next
        If DataGrid2 Is Nothing Then
            Exit Sub
        End If
        ' Same F12 handling as DataGrid1, applied to the portfolio grid.
        If eventArgs.KeyCode = Keys.F12 Then
            DataGrid2.RowTemplate.Height = 19
        End If
        Exit Sub

    End Sub

End Class
