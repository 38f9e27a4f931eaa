' Shows the advance-payment invoices not yet presented and lets the user switch each one's emit
' flag with the S or N key. Command2 then builds a numbered batch from the flagged invoices and
' prints it. Command2 first loads the bank's ABI, CAB and account codes, the company SIA code and
' a new batch number into class fields. Emissione needs those fields set before it runs. It gives
' each invoice the next item number from a stored counter, marks it presented and copies it into
' ClientiFattureAnticipate. A view filtered on the batch number then feeds the printed report.
Imports Microsoft.Office.Interop


Friend Class FattureAnticipo1
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Replaced with a new command from cs on every Ridimensiona call, so the instance created here
    ''' is never the one that runs.
    ''' </summary>
    Dim Command As New SqlClient.SqlCommand

    ''' <summary>
    ''' First visible row and current row of the grid. They are saved on double-click and key-up and
    ''' restored at the end of Ridimensiona, so a reload keeps the user's place.
    ''' </summary>
    Dim PosStart1 As Double
    Dim PosDgv1 As Double
    ''' <summary>
    ''' Keeps the SQL text last used to fill the grid.
    ''' </summary>
    Dim StringaExportDataGrid1 As String
    Dim C_Stato As Double
    Dim valida As Boolean
    Dim dirSelected As String
    ''' <summary>
    ''' NumeroRiba is the running item number, NumeroRibaInizio the first number given in this
    ''' batch, and NumeroDistinta the batch number set by Command2.
    ''' </summary>
    Dim NumeroRiba As Integer
    Dim NumeroRibaInizio As Integer
    Dim NumeroDistinta As Double
    Dim NumeroFattura As String
    Dim QuanteRiba As Integer
    ''' <summary>
    ''' Bank and company codes read in Command2 and written into every batch row by Emissione.
    ''' </summary>
    Dim ccorrente As String
    Dim CodAbi As String
    Dim CodCab As String
    Dim CodiceSia As String
    Dim idCliente As String


    ''' <summary>
    ''' Day after the chosen date; DateSerial rolls over month ends, so 31/01 gives 01/02.
    ''' </summary>
    Dim DataComodo As Date

    ''' <summary>
    ''' Written as the transaction number on the PartitaDoppia entries made by AggiornaTotale and
    ''' Aggiorna.
    ''' </summary>
    Dim iii As Double

    Dim StringaFattura As String
    Dim Firma As String

    Private Sub Command1_Click()

    End Sub

    ''' <summary>
    ''' Builds and prints a batch. It stops quietly when no bank group is set, when the date or
    ''' amount is empty, when the amount is negative, or when Data.Text is not a date.
    ''' </summary>
    Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click


        If IsNt(Id_GruppoBanca) Then Exit Sub
        'controllo banca
        If IsNt(Data.Text) Then Exit Sub
        If IsNt(ImportoEmissione.Text) Then Exit Sub
        If CDbl(ImportoEmissione.Text) < 0 Then Exit Sub
        If Not IsDate(Data.Text) Then Exit Sub
        ' The bank row is found when the group matches any of its four account ids.
        sql = "select * from banca where "
        sql = sql & vbCrLf & " idContoBanca = " & Id_GruppoBanca
        sql = sql & vbCrLf & " or idContoBancaSbf = " & Id_GruppoBanca
        sql = sql & vbCrLf & " or idContoBancaAf = " & Id_GruppoBanca
        sql = sql & vbCrLf & " or idContoBancaAc = " & Id_GruppoBanca
        rrcd0.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        ' From here on, run-time errors are skipped. If no bank row exists, the field reads fail
        ' and the codes keep their earlier values.
        On Error Resume Next
        ' A numeric ABI such as 3069 becomes "03069". Dots and spaces are then removed or turned
        ' into zeros so the codes hold digits only; the account number is padded to twelve digits.
        CodAbi = Format$(rrcd0.Fields("Abi").Value, "00000")
        CodCab = Format$(rrcd0.Fields("Cab").Value, "00000")
        CodAbi = Replace(CodAbi, ".", "")
        CodCab = Replace(CodCab, ".", "")
        CodAbi = Replace(CodAbi, " ", "0")
        CodCab = Replace(CodCab, " ", "0")
        ccorrente = Format$(rrcd0.Fields("ccorrente").Value, "000000000000")
        ccorrente = Replace(ccorrente, ".", "")
        ccorrente = Replace(ccorrente, " ", "0")
        rrcd0.Close()
        sql = "select * from datiazienda"
        rrcd20.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        CodiceSia = rrcd20.Fields("CodiceSia").Value
        rrcd20.Close()
        ' Row 5 of tabellariba stores the last batch number. It is created with 0 when missing, so
        ' the first batch is numbered 1.
        sql = "select * from tabellariba where id = 5"
        rrcd0.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If rrcd0.EOF Then
            rrcd0.AddNew()
            rrcd0.Fields("Valore").Value = 0
        End If
        ' For example, a stored 41 gives batch 42. It is saved before Emissione runs, so the
        ' number is used up even when no invoice qualifies.
        NumeroDistinta = rrcd0.Fields("Valore").Value + 1
        rrcd0.Fields("Valore").Value = NumeroDistinta
        rrcd0.Update()
        rrcd0.Close()

        ' Relies on NumeroDistinta and the bank and SIA fields set above.
        Emissione()
        sql = " SELECT "
        sql = sql & vbCrLf & " *"
        sql = sql & vbCrLf & " FROM         "
        sql = sql & vbCrLf & " ClientiFattureAnticipate "
        sql = sql & vbCrLf & " where "
        sql = sql & vbCrLf & " NumeroDistinta = " & NumeroDistinta

        On Error Resume Next
        ' The drop fails harmlessly when the view does not exist yet. The view is then rebuilt
        ' around this batch only, for the DistintaAfStampa report to read.
        EseguiSqlComm("drop view EstrazioneAfDistinta ")
        On Error Resume Next
        EseguiSqlComm("create view [EstrazioneAfDistinta] as (" & sql & ")")
        RefreshLinks()
        Me.Cursor = Cursors.AppStarting
        AccessReport(Percorso_db, "DistintaAfStampa", 2)
        Me.Cursor = Cursors.Default

        Me.Close()
    End Sub
    'Procedura per emettere le fatture insolute
    ' alla data prevista
    Private Sub Emissione()
        ' Turns every flagged, unpresented invoice into an item of batch NumeroDistinta and adds
        ' the amounts into TotaleDistinta.
        If IsNt(ImportoEmissione.Text) Then Exit Sub
        If IsNt(Id_GruppoBanca) Then Exit Sub
        'controllo banca
        TotaleDistinta.Text = 0
        NumeroRiba = 0
        QuanteRiba = 0
        DataComodo = DateSerial(Year(CDate(Data.Text)), Month(CDate(Data.Text)), DateAndTime.Day(CDate(Data.Text)) + 1)
        sql = "SELECT   *  "
        sql += vbCrLf & " From "
        sql += vbCrLf & " ClientiAnticipoFatture"
        sql += vbCrLf & " WHERE     "
        ' Only invoices marked emetti = 1 and not yet presented are taken. Their order by invoice
        ' date, then customer, sets the item numbers.
        sql += vbCrLf & " (emetti =1) and (DataPresentazione Is Null) "
        sql += vbCrLf & " order by "
        sql += vbCrLf & " DataFattura,  "
        sql += vbCrLf & " idfornitore  "
        rrcd1.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        ' With no qualifying invoice it returns before the item counter is touched, although
        ' Command2 has already used up the batch number.
        If rrcd1.EOF Then
            MsgBox(S_Info_NoInvoices)
            Close_rrcd()
            Exit Sub
        End If
        ' Row 6 of tabellariba stores the last item number across all batches. A stored 120 makes
        ' 121 the first item here.
        sql = "select * from tabellariba where  id = 6"
        rrcd0.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If rrcd0.EOF Then
            rrcd0.AddNew()
            rrcd0.Fields("Valore").Value = 0
            rrcd0.Update()
        End If
        NumeroRiba = rrcd0.Fields("Valore").Value
        NumeroRibaInizio = NumeroRiba + 1
        rrcd0.Close()
        'ciclo di ricerca emissione per pagamento
        rrcd2.Open("ClientiFattureAnticipate", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        Do While Not rrcd1.EOF
            ' Invoices with zero or negative amounts are passed over and get no item number.
            If rrcd1.Fields("ImportoPagamento").Value < 0 Or rrcd1.Fields("ImportoPagamento").Value = 0 Then
                GoTo prossimo
            End If
            NumeroRiba = NumeroRiba + 1
            ' The customer id is right-aligned in twelve characters.
            idCliente = RSet(rrcd1.Fields("idFornitore").Value, 12)
            With rrcd1
                ' Setting DataPresentazione takes the invoice out of the grid, the total and any
                ' later batch.
                On Error Resume Next
                .Fields("presentata").Value = True
                .Fields("Datapresentazione").Value = Today
                .Fields("IdBanca").Value = Id_GruppoBanca
                .Fields("NumeroRiba").Value = NumeroRiba
                .Fields("idtransazione").Value = 0
                .Update()
            End With
            With rrcd2
                .AddNew()
                .Fields("NumeroDistinta").Value = NumeroDistinta
                .Fields("DataDistinta").Value = Today
                .Fields("MioABI").Value = CodAbi
                .Fields("MioCAB").Value = CodCab
                .Fields("MioCCorrente").Value = ccorrente
                .Fields("CodiceSia").Value = CodiceSia
                .Fields("NumeroRiba").Value = NumeroRiba
                .Fields("idFornitore").Value = rrcd1.Fields("idFornitore").Value
                .Fields("NumeroFattura").Value = rrcd1.Fields("NumeroFattura").Value
                .Fields("DataFattura").Value = rrcd1.Fields("DataFattura").Value
                .Fields("DataScadenza").Value = rrcd1.Fields("DataScadenza").Value
                .Fields("ImportoRiba").Value = rrcd1.Fields("ImportoPagamento").Value
                .Fields("idBancaSbf").Value = Id_GruppoBanca
                .Update()
                QuanteRiba = QuanteRiba + 1
            End With

            ' The text box value and the amount are summed numerically.
            TotaleDistinta.Text = TotaleDistinta.Text + rrcd1.Fields("ImportoPagamento").Value
prossimo:
            rrcd1.MoveNext()
        Loop
        Close_rrcd()
        ' Saves the last number used back to row 6. Three items after a stored 120 leave 123; if
        ' every invoice was skipped, the value stays the same.
        sql = "select * from tabellariba where  id = 6"
        rrcd0.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)


        rrcd0.Fields("Valore").Value = NumeroRiba
        rrcd0.Update()
        rrcd0.Close()
    End Sub
    ''' <summary>
    ''' Adds one PartitaDoppia entry for the bank group, with the batch total as a deposit. Its
    ''' account comes from Conto_Collegato for that group.
    ''' </summary>
    Private Sub AggiornaTotale()
        'qui devo aggiornare la prima nota

        On Error Resume Next
        Dim SqlRcd4 As String = "Select * from PartitaDoppia"
        rrcd4.Open(SqlRcd4, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        rrcd4.AddNew()
        rrcd4.Fields("dataTransazione").Value = Today
        rrcd4.Fields("DataReport").Value = Today
        rrcd4.Fields("Description").Value = "Presentata distinta Ri.Ba. "
        rrcd4.Fields("eurodepositi").Value = TotaleDistinta.Text
        rrcd4.Fields("europrelievi").Value = 0
        rrcd4.Fields("idContatto").Value = 0
        rrcd4.Fields("idGruppo").Value = Id_GruppoBanca

        rrcd4.Fields("IdConto").Value = Conto_Collegato(rrcd4.Fields("idGruppo").Value)
        rrcd4.Fields("numerotransazione").Value = iii
        rrcd4.Fields("IdSede").Value = Id_sedeglobale
        rrcd4.Fields("DValuta").Value = 0
        rrcd4.Fields("AValuta").Value = 0
        ' The importo fields are copied from the euro fields only when IdValuta is 1001.
        If rrcd4.Fields("IdValuta").Value = 1001 Then 'parità euro/lire
            rrcd4.Fields("importodepositi").Value = rrcd4.Fields("eurodepositi").Value
            rrcd4.Fields("importoprelievi").Value = rrcd4.Fields("europrelievi").Value
        End If
        ' Both value fields end as zero, because each amount is multiplied by 0.
        rrcd4.Fields("DValuta").Value = rrcd4.Fields("importodepositi").Value * 0
        rrcd4.Fields("AValuta").Value = rrcd4.Fields("importoprelievi").Value * 0

        Cn_rcd1Update(rrcd4)
        rrcd4.Close()
    End Sub

    ''' <summary>
    ''' Needs rrcd1 to be open on an invoice. It writes a withdrawal of that invoice's amount for
    ''' the customer, dated by its due date, against the account of the customer's registry type.
    ''' </summary>
    Private Sub Aggiorna()
        On Error Resume Next
        ' Nothing is written unless ControllaDate accepts today's date.
        If Not ControllaDate(Today) Then
            MsgBox(S_WrongDate, MsgBoxStyle.Critical)
            Exit Sub
        End If

        Dim IdCodiceConto As Integer
        Dim SqlRcd4 As String = "Select * from PartitaDoppia"
        sql = "SELECT "
        sql = sql & vbCrLf & " tipoanagrafica.IdTipoAnagrafica,"
        sql = sql & vbCrLf & " tipoanagrafica.TipoAnagrafe, "
        sql = sql & vbCrLf & " tipoanagrafica.IDConto, "
        sql = sql & vbCrLf & " tipoanagrafica.IdGruppo, "
        sql = sql & vbCrLf & " contatti.IdContatto "

        sql = sql & vbCrLf & " FROM "
        sql = sql & vbCrLf & " contatti "
        sql = sql & vbCrLf & " INNER JOIN tipoanagrafica "
        sql = sql & vbCrLf & " ON contatti.IdTipoAnagrafica = tipoanagrafica.IdTipoAnagrafica"
        sql = sql & vbCrLf
        ' Finds the customer's registry type, whose IDConto becomes the entry's account.
        sql = sql & " where idcontatto = " & rrcd1.Fields("idFornitore").Value
        rrcd21.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        IdCodiceConto = rrcd21.Fields("idconto").Value
        rrcd21.Close()

        rrcd4.Open(SqlRcd4, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        rrcd4.AddNew()
        rrcd4.Fields("dataTransazione").Value = Today
        rrcd4.Fields("Description").Value = "Emessa Ri.Ba. Scad " & rrcd1.Fields("DataScadenza").Value
        rrcd4.Fields("eurodepositi").Value = 0
        rrcd4.Fields("europrelievi").Value = rrcd1.Fields("ImportoPagamento").Value
        rrcd4.Fields("idContatto").Value = rrcd1.Fields("idFornitore").Value
        rrcd4.Fields("idconto").Value = IdCodiceConto
        rrcd4.Fields("DataReport").Value = rrcd1.Fields("DataScadenza").Value
        rrcd4.Fields("numerotransazione").Value = iii
        rrcd4.Fields("IdSede").Value = Id_sedeglobale
        rrcd4.Fields("DValuta").Value = 0
        rrcd4.Fields("AValuta").Value = 0
        If rrcd4.Fields("IdValuta").Value = 1001 Then 'parità euro/lire
            rrcd4.Fields("importodepositi").Value = rrcd4.Fields("eurodepositi").Value
            rrcd4.Fields("importoprelievi").Value = rrcd4.Fields("europrelievi").Value
        End If
        rrcd4.Fields("DValuta").Value = rrcd4.Fields("importodepositi").Value * 0
        rrcd4.Fields("AValuta").Value = rrcd4.Fields("importoprelievi").Value * 0

        Cn_rcd1Update(rrcd4)
        rrcd4.Close()

    End Sub

    Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Adds up the same invoices Emissione would take (flag 1, not presented), limited to those
    ''' with a matching contact. It shows the sum with two decimals.
    ''' </summary>
    Private Sub CalcolaTotale()
        sql = "SELECT     "
        sql += vbCrLf & " Sum(ClientiAnticipoFatture.ImportoPagamento) as ImportoDistinta"
        sql += vbCrLf & " FROM         "
        sql += vbCrLf & " contatti "
        sql += vbCrLf & " INNER JOIN"
        sql += vbCrLf & " ClientiAnticipoFatture ON contatti.IdContatto = ClientiAnticipoFatture.IdFornitore"
        sql += vbCrLf & " Where ClientiAnticipoFatture.DataPresentazione Is Null and ClientiAnticipoFatture.Emetti = 1"
        rrcd0.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        Dim Totale As Decimal
        Totale = 0
        ' The SUM query returns one row. With no matching invoices the sum is null, the addition
        ' error is skipped, and the total shows 0.
        Do While Not rrcd0.EOF
            With rrcd0
                On Error Resume Next
                Totale = Totale + .Fields("ImportoDistinta").Value
            End With
            rrcd0.MoveNext()
        Loop
        rrcd0.Close()

        TotaleDistinta.Text = FormatNumber(Totale, 2)
    End Sub

    ''' <summary>
    ''' Only records the scroll position and current row.
    ''' </summary>
    Private Sub DataGrid1_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataGrid1.DoubleClick
        If IsNt(DataGrid1.Rows.Count) Then Exit Sub
        On Error Resume Next
        PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
        PosDgv1 = DataGrid1.CurrentRow.Index
        If Not IsNt(DataGrid1.Rows.Item(DataGrid1.CurrentRow.Index).Cells(0).Value) Then
            Me.Cursor = Cursors.AppStarting
            Me.Cursor = Cursors.Default
        End If

    End Sub

    ''' <summary>
    ''' F12 clears the column auto-filters. S or N flips the emit flag of the current invoice and
    ''' reloads the grid.
    ''' </summary>
    Private Sub DataGrid1_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DataGrid1.KeyUp
        On Error Resume Next
        If DataGrid1 Is Nothing Then Exit Sub
        PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
        PosDgv1 = DataGrid1.CurrentRow.Index
        If eventArgs.KeyCode = Keys.F12 Then
            DataGridViewAutoFilterColumnHeaderCell.RemoveFilter(DataGrid1)
            DataGrid1.RowTemplate.Height = 19
            Exit Sub
        End If
        If IsNt(DataGrid1.Rows.Count) Then Exit Sub
        On Error Resume Next
        PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
        PosDgv1 = DataGrid1.CurrentRow.Index
        ' Both keys toggle the flag: a value of 0 becomes 1, and anything else becomes 0. The row
        ' is found through the hidden id column.
        If eventArgs.KeyCode = Keys.S Or eventArgs.KeyCode = Keys.N Then
            On Error Resume Next
            If DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("emetti").Value = 0 Then
                sql = "update ClientiAnticipoFatture set emetti = 1 where id = " & DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("id").Value
            Else
                sql = "update ClientiAnticipoFatture set emetti = 0 where id = " & DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("id").Value
            End If
            EseguiSqlComm(sql)
            On Error Resume Next
            ' Reloading also recomputes the total and restores the saved row.
            Ridimensiona()
        End If


    End Sub
    ''' <summary>
    ''' Reprints an earlier batch. Rows must match both the number and the batch date, which
    ''' StringaData turns into SQL text.
    ''' </summary>
    Private Sub StampaDistinta(ByRef numero As Integer, ByRef dataStampa As Date)
        'cercare dati provenienti dalla distinta della ri.ba.

        sql = " SELECT "
        sql = sql & vbCrLf & " *"
        sql = sql & vbCrLf & " FROM         "
        sql = sql & vbCrLf & " ClientiFattureAnticipate "
        sql = sql & vbCrLf & " where "
        sql = sql & vbCrLf & " NumeroDistinta = " & numero
        sql = sql & vbCrLf & " and"
        sql = sql & vbCrLf & " dataDistinta = " & StringaData(dataStampa)
        On Error Resume Next
        EseguiSqlComm("drop view EstrazioneAfDistinta ")
        On Error Resume Next
        EseguiSqlComm("create view [EstrazioneAfDistinta] as (" & sql & ")")
        RefreshLinks()
        Me.Cursor = Cursors.AppStarting
        AccessReport(Percorso_db, "DistintaAfStampa", 2)
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub FattureAnticipo1_Load(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles Me.Load
        On Error Resume Next
        Ridimensiona()
        DataGrid1.Focus()
    End Sub

    ''' <summary>
    ''' Closes the shared recordsets before Back_Form is called.
    ''' </summary>
    Private Sub FattureAnticipo1_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Close_rrcd()
        Back_Form()
    End Sub
    Private WithEvents ShowAllLabel As New ToolStripStatusLabel("Show &All")
    Private StatusStrip1 As New StatusStrip
    Private FilterStatusLabel As New ToolStripStatusLabel

    ''' <summary>
    ''' Fills the grid with every unpresented invoice, whatever its emit flag. The code below sets
    ''' up columns by position, so the column order of the SELECT must stay as it is.
    ''' </summary>
    Private Sub Ridimensiona()
        On Error Resume Next
        sql = "SELECT     "
        sql += vbCrLf & " TOP 100 PERCENT "
        sql += vbCrLf & " contatti.NomeSocietà, "
        sql += vbCrLf & " ClientiAnticipoFatture.NumeroFattura, "
        sql += vbCrLf & " ClientiAnticipoFatture.DataFattura, "
        sql += vbCrLf & " ClientiAnticipoFatture.DataScadenza, "
        sql += vbCrLf & " ClientiAnticipoFatture.ImportoPagamento , "
        sql += vbCrLf & " ClientiAnticipoFatture.Emetti,"
        sql += vbCrLf & " ClientiAnticipoFatture.id"
        sql += vbCrLf & " FROM         "
        sql += vbCrLf & " contatti "
        sql += vbCrLf & " INNER JOIN"
        sql += vbCrLf & " ClientiAnticipoFatture ON contatti.IdContatto = ClientiAnticipoFatture.IdFornitore"
        sql += vbCrLf & " Where (ClientiAnticipoFatture.DataPresentazione Is Null)"
        sql += vbCrLf & " ORDER BY "
        sql += vbCrLf & " ClientiAnticipoFatture.NumeroFattura, "
        sql += vbCrLf & " ClientiAnticipoFatture.DataFattura, "
        sql += vbCrLf & " ClientiAnticipoFatture.DataScadenza"

        Apri_Cs()
        Elenco = New DataTable()
        Command = cs.CreateCommand()
        Command.CommandText = sql
        StringaExportDataGrid1 = Command.CommandText

        Elenco.Clear()
        Elenco.Load(Command.ExecuteReader)
        Command.Dispose()
        DataGrid1.InitializeLifetimeService()
        Dim bs As New BindingSource(Elenco, Nothing)
        DataGrid1.ReadOnly = False
        DataGrid1.DataSource = bs
        If DataGrid1.DataSource IsNot Nothing Then

            For Each column As DataGridViewColumn In DataGrid1.Columns
                ' Each header is wrapped in an auto-filter cell, which F12 later clears.
                column.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(column.HeaderCell)
                column.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2F, GraphicsUnit.Pixel)

            Next
        End If
        DataGrid1.RowTemplate.Height = 19
        cs.Close()
        ' The grid cannot be edited directly; the emit flag changes only through the S and N keys.
        DataGrid1.ReadOnly = True


        On Error Resume Next
        For i = 0 To DataGrid1.Columns.Count - 1
            DataGrid1.Columns(i).ReadOnly = True
        Next i
        DataGrid1.Columns(0).Visible = True
        DataGrid1.Columns(0).HeaderText = "Nome "
        DataGrid1.Columns(0).Width = 480
        ' Column 4 is the amount. The loop that follows sets its width to 120, replacing the 110
        ' given here.
        For i = 4 To 4
            DataGrid1.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            DataGrid1.Columns(i).Width = 110
            DataGrid1.Columns(i).DefaultCellStyle.Format = "#,##0.00"
        Next i
        For i = 1 To 4
            DataGrid1.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            DataGrid1.Columns(i).Width = 120
            DataGrid1.Columns(i).Visible = True
        Next i

        DataGrid1.Columns(1).HeaderText = "N.Fatt."
        DataGrid1.Columns(2).HeaderText = "Data F."
        DataGrid1.Columns(3).HeaderText = "Scadenza"
        DataGrid1.Columns(4).HeaderText = "Importo"
        DataGrid1.Columns(5).HeaderText = "Emetti"
        DataGrid1.Columns(5).Width = 70
        ' The id column is hidden but still read by the key handler.
        DataGrid1.Columns(6).Visible = False

        CalcolaTotale()
        On Error Resume Next
        DataGrid1.Rows(0).Selected = False
        ' Brings back the saved first visible row and re-selects the saved current row, so the
        ' user's place survives the reload.
        If Not IsNt(PosDgv1) Then
            DataGrid1.FirstDisplayedScrollingRowIndex = PosStart1
            DataGrid1.Rows(DataGrid1.FirstDisplayedScrollingRowIndex).Selected = False
            DataGrid1.Rows(0).Selected = False
            DataGrid1.Rows(PosDgv1).Selected = True
        End If
    End Sub

End Class
