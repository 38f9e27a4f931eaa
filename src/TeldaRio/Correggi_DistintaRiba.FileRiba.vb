' Lets the user correct a saved batch of bank receipts and builds the fixed-width records of the
' batch's transfer file. On load the grid fills with the batch's receipts; a double-click copies
' one into the edit fields. Enter or Tab then walks through the due date, ABI, CAB, account and
' amount, and Enter on the amount saves through Command1_Click. The Carica routines fill TIRB,
' TI14, TI20, TI30, TI40 and TIEF and pass each record's name to Aggiungi. They share
' StringaDistinta, TIRB and TI14, so TIRB is filled before TIEF, and TI14 before the 20, 30, 40
' and EF records, with rrcd1 and rrcd0 already on the current receipt and client.
Imports ADODB
Partial Friend Class Correggi_DistintaRiba
    Inherits System.Windows.Forms.Form
#Region "Dichiarazione variabili"
#End Region
#Region "Controlli"
#End Region
#Region "keypress e enter"
    ''' <summary>
    ''' Enter (13) or Tab (9) checks the due date through Formatta_data, which hands back the
    ''' reformatted text in xDat and the outcome in BxDat; when the check fails the text is
    ''' reselected so it can be retyped.
    ''' </summary>
    Private Sub DataScadenza_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles DataScadenza.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Dim BxDat As Boolean
        Dim xDat As String

        If KeyAscii = 13 Or KeyAscii = 9 Then
            xDat = DataScadenza.Text
            Formatta_data(xDat, BxDat)
            If BxDat = False Then
                DataScadenza.SelectionStart = 0 : DataScadenza.SelectionLength = Len(DataScadenza.Text)
                DataScadenza.Focus()
            Else
                DataScadenza.Text = xDat
                ' A due date earlier than the transaction date is kept only after the user answers
                ' Yes; answering No keeps focus here and jumps past the move to DataCombo1.
                If CDate(DataScadenza.Text) < CDate(DataTransazione.Text) Then
                    If MsgBox(S_Sicuro, MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.No Then
                        DataScadenza.SelectionStart = 0 : DataScadenza.SelectionLength = Len(DataScadenza.Text)
                        DataScadenza.Focus()
                        GoTo Salto
                    End If
                End If
                DataCombo1.Focus()
            End If

        End If
Salto:
        ' The key is written back as typed, and Handled is set only for a zero code.
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub
    Private Sub ImportoRiba_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ImportoRiba.Enter
        ' When IsNt holds for C_insoluta the amount cannot be entered, and focus goes back to the
        ' due date.
        If IsNt(C_insoluta) Then
            DataScadenza.Focus()
            Exit Sub
        End If
        With ImportoRiba
            .Select(0, Len(.Text))
        End With
    End Sub
    Private Sub ImportoRiba_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles ImportoRiba.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        If KeyAscii = 13 Or KeyAscii = 9 Then
            ' The amount must pass IsNumeric and must not satisfy IsNt before it is saved.
            If Not IsNumeric(ImportoRiba.Text) Or IsNt(ImportoRiba.Text) Then
                ImportoRiba.SelectionStart = 0 : ImportoRiba.SelectionLength = Len(ImportoRiba.Text)
                ImportoRiba.Focus()
            Else
                ' The value goes through ControllaVirgola and is then shown with two decimals, so
                ' 12.5 appears as 12.50 with the system's separators.
                ImportoConVirgola = ImportoRiba.Text
                ControllaVirgola(ImportoConVirgola)
                ImportoRiba.Text = FormatNumber(ImportoConVirgola, 2)
                ' Enter on the amount saves at once through Command1_Click, which sets Errore; the
                ' fields are cleared only when the save succeeded.
                Command1_Click(Command1, New System.EventArgs())
                If Errore = False Then
                    Azzera_Riga()
                End If
            End If
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub
#End Region
#Region "Controllo Dati banca"
    Private Sub Abi_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Abi.Enter
        With Abi
            .Select(0, Len(.Text))
        End With
    End Sub
    ''' <summary>
    ''' ABI, CAB and account are walked in that order with Enter or Tab; ABI and CAB must be numeric
    ''' to move on, while the account field has no check.
    ''' </summary>
    Private Sub Abi_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Abi.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Or KeyAscii = 9 Then
            If Not IsNumeric(Abi.Text) Then
                Abi.SelectionStart = 0 : Abi.SelectionLength = Len(Abi.Text)
                Abi.Focus()
            Else
                Cab.Focus()
            End If

        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub
    Private Sub Cab_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Cab.Enter
        With Cab
            .Select(0, Len(.Text))
        End With
    End Sub
    Private Sub Cab_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Cab.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Or KeyAscii = 9 Then
            If Not IsNumeric(Cab.Text) Then
                Cab.SelectionStart = 0 : Cab.SelectionLength = Len(Cab.Text)
                Cab.Focus()
            Else
                CCorrente.Focus()
            End If
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub
    Private Sub Ccorrente_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CCorrente.Enter
        With CCorrente
            .Select(0, Len(.Text))
        End With
    End Sub
    Private Sub Ccorrente_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles CCorrente.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Or KeyAscii = 9 Then
            ImportoRiba.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub
#End Region
#Region "File Riba"
    ''' <summary>
    ''' Builds the header record: the SIA code comes from the first row of datiazienda and the
    ''' sender ABI from the current rrcd1 row, so rrcd1 must already be positioned.
    ''' </summary>
    Private Sub CaricaTIRB()
        Dim rs As New ADODB.Recordset
        sql = "select * from datiazienda"
        rs.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        CodiceSia = (rs.Fields("CodiceSia").Value)
        rs.Close()

        TIRB.filler1 = " " ' non c'è negli standard ,ma a noi serve spazio per capire inizio riga
        TIRB.RRBA = "RB"
        TIRB.RRBB = CodiceSia
        TIRB.RRBC = rrcd1.Fields("MioABI").Value
        ' Transaction date as DDMMYY: the year is formatted in full and its last two digits are
        ' kept, so 5 March 2024 gives 050324.
        TIRB.RRBD = Format(DateAndTime.Day(CDate(DataTransazione.Text)), "00") & Format(Month(CDate(DataTransazione.Text)), "00") & (Microsoft.VisualBasic.Right(Format(Year(CDate(DataTransazione.Text)), "00"), 2))
        TIRB.RRBE = Space(20)
        ' The file name joins the account text, then year, month and day without padding, then the
        ' batch id in six digits; account text X, 5 March 2024 and batch 42 give
        ' X202435_000042.txt. Only its first 20 characters go into the record, and CaricaTIEF
        ' reuses them.
        StringaDistinta = DataCombo3.Text & Year(CDate(DataTransazione.Text)) & Month(CDate(DataTransazione.Text)) & DateAndTime.Day(CDate(DataTransazione.Text)) & "_" & Format(Id_Distinta, "000000") & ".txt"
        TIRB.RRBE = Mid(StringaDistinta, 1, 20)
        TIRB.RRBF = Space(6)
        TIRB.Filler2 = Space(68)
        TIRB.RRBG = "E"
        TIRB.Fil3 = Space(6)
        Aggiungi("TIRBR")
    End Sub
    Private Sub AggiornaTIRB()

    End Sub
    ''' <summary>
    ''' Builds the closing record from values CaricaTIRB set (SIA code, date, name) and from TI14
    ''' (REFC takes R14I), so both must be filled first.
    ''' </summary>
    Private Sub CaricaTIEF()
        TIEF.filler16 = " "
        TIEF.REFA = "EF"
        TIEF.REFB = TIRB.RRBB
        TIEF.REFC = TI14.R14I
        TIEF.REFD = TIRB.RRBD
        TIEF.REFE = Space(20)
        TIEF.REFE = Mid(StringaDistinta, 1, 20)
        TIEF.filler17 = Space(6)
        ' Receipt count in seven digits, so 3 becomes 0000003.
        TIEF.REFF = Format(QuanteRiba, "0000000")
        TIEF.REFG = "0"
        Dim d As Double = ImportoDistinta.Text
        ' Total in cents, rounded to the nearest cent. For example, 1234.56 becomes
        ' 123456, padded to "000000000123456".
        Dim ImportoString As String = Int(Math.Round(d * 100))
        TIEF.REFG = Format(ImportoString, "000000000000000")
        TIEF.REFH = "000000000000000"
        ' Record count: two plus seven per receipt, so 3 receipts give 23, written 0000023.
        ImportoString = 2 + (QuanteRiba * 7)
        TIEF.REFI = Format(ImportoString, "0000000")
        TIEF.filler18 = Space(14)
        TIEF.REFJ = "E"
        TIEF.filler19 = Space(16)
        Aggiungi("TIEFR")
    End Sub
    ''' <summary>
    ''' Builds the record for one receipt from the current rrcd1 row; its R14B number is copied
    ''' right-aligned into the 20, 30 and 40 records, so this must run before them.
    ''' </summary>
    Private Sub CaricaTI14()
        TI14.Filler3 = " "
        TI14.R14A = "14"
        TI14.R14B = "000000"
        ' Receipt number in seven digits from NumeroRibaDistinta, replacing the six zeros set just
        ' above.
        TI14.R14B = Format(NumeroRibaDistinta, "0000000")
        TI14.R14C = TIRB.RRBD
        TI14.R14D = Space(6)
        ' Due date as DDMMYY, so 30 June 2024 gives 300624.
        TI14.R14E = Format(DateAndTime.Day(CDate(rrcd1.Fields("DataScadenza").Value)), "00") & Format(Month(CDate(rrcd1.Fields("DataScadenza").Value)), "00") & (Microsoft.VisualBasic.Right(Format(Year(CDate(rrcd1.Fields("DataScadenza").Value)), "0000"), 2))
        TI14.R14F = "30000"
        TI14.R14G = Space(13)
        TI14.R14I = Space(5)
        TI14.R14L = Space(5)
        TI14.R14M = Space(12)
        TI14.R14N = Space(5)
        TI14.R14O = Space(5)
        TI14.R14T = Space(5)
        ' From here to the end of the sub, any failing statement is skipped. A field that fails to
        ' convert is then left blank by this call.
        On Error Resume Next '27062008
        ' Amount in cents: rounded to two decimals, multiplied by 100 and truncated, so 150.5
        ' becomes 15050 and is written 0000000015050.
        Dim Importo1 As Decimal = Int(Math.Round(rrcd1.Fields("ImportoRiba").Value, 2) * 100)
        Dim ImportoString As String = Importo1
        TI14.R14G = Format(ImportoString, "0000000000000")
        TI14.R14H = "-"
        TI14.R14I = Format(rrcd1.Fields("MioABI").Value, "00000")
        TI14.R14L = Format(rrcd1.Fields("MioCAB").Value, "00000")
        TI14.R14M = Format(rrcd1.Fields("MioCCorrente").Value, "000000000000")
        TI14.R14N = Format(rrcd1.Fields("Abi").Value, "00000")
        TI14.R14O = Format(rrcd1.Fields("Cab").Value, "00000")
        TI14.R14P = Space(12)
        TI14.R14T = rrcd1.Fields("CodiceSia").Value
        TI14.R14U = "0"
        ' R14U becomes 4 when IsNt does not hold for the receipt's CodiceSia, and stays 0
        ' otherwise.
        If Not IsNt(rrcd1.Fields("CodiceSia").Value) Then TI14.R14U = "4"

        TI14.R14Q = Format(idCliente, "0000000000000000")
        TI14.R14S = Space(6)
        TI14.R14R = "E"
        Aggiungi("TI14R")
    End Sub
    ''' <summary>
    ''' Error skipping starts on the first line, so a failure opening or reading datiazienda leaves
    ''' the name and address fields as the blanks set below.
    ''' </summary>
    Private Sub CaricaTI20()
        On Error Resume Next '27062008
        TI20.filler4 = ""
        TI20.R20A = "20"
        ' RSet right-aligns the receipt number to the field's length, padding with spaces on the
        ' left, or cuts it to that length when it is longer.
        TI20.R20B = RSet(TI14.R14B, Len(TI20.R20B))
        TI20.R20C1 = Space(24)
        TI20.R20C2 = Space(24)
        TI20.R20C3 = Space(24)
        TI20.R20C4 = Space(24)
        sql = "select * from datiazienda"
        rrcd20.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        CodiceSia = (rrcd20.Fields("CodiceSia").Value)
        ' The company name is split into two 24-character pieces, characters 1 to 24 and 25 to 48,
        ' while Firma keeps the full name.
        TI20.R20C1 = Mid(rrcd20.Fields("nome").Value, 1, 24)
        TI20.R20C2 = Mid(rrcd20.Fields("nome").Value, 25, 24)
        Firma = rrcd20.Fields("nome").Value
        TI20.R20C3 = Mid(rrcd20.Fields("Via").Value, 1, 24)
        TI20.R20C4 = Mid(rrcd20.Fields("città").Value, 1, 24)
        rrcd20.Close()
        TI20.filler5 = Space(14)
        Aggiungi("TI20R")
    End Sub
    ''' <summary>
    ''' Builds the debtor record from the current rrcd0 row; unlike the 14, 20 and 40 builders it
    ''' has no error skipping, so a failing field read passes its error to the caller.
    ''' </summary>
    Private Sub CaricaTI30()
        TI30.filler6 = " "
        TI30.R30A = "30"
        TI30.R30B = RSet(TI14.R14B, Len(TI30.R30B))
        TI30.R30C1 = Space(30)
        TI30.R30C2 = Space(30)
        ' Debtor name split into two 30-character pieces, characters 1 to 30 and 31 to 60.
        TI30.R30C1 = Mid(rrcd0.Fields("nomesocietà").Value, 1, 30)
        TI30.R30C2 = Mid(rrcd0.Fields("nomesocietà").Value, 31, 30)
        TI30.R30C3 = Space(16)
        ' PartitaIva is used unless IsNt holds for it; otherwise Codicefiscale takes its place.
        If Not IsNt(rrcd0.Fields("PartitaIva").Value) Then TI30.R30C3 = (rrcd0.Fields("PartitaIva").Value) Else TI30.R30C3 = (rrcd0.Fields("Codicefiscale").Value)
        TI30.filler7 = Space(50)
        Aggiungi("TI30R")
    End Sub
    ''' <summary>
    ''' Builds the debtor address record from rrcd0: street cut to 30 characters, city to 25, cap as
    ''' stored; a read that fails leaves its field at the blanks set first.
    ''' </summary>
    Private Sub CaricaTI40()
        On Error Resume Next '27062008
        TI40.Filler8 = " "
        TI40.R40A = "40"
        TI40.R40B = RSet(TI14.R14B, Len(TI40.R40B))
        TI40.R40C = Space(30)
        TI40.R40D = Space(5)
        TI40.R40E = Space(25)
        TI40.R40F = Space(30)
        TI40.R40C = Microsoft.VisualBasic.Left(rrcd0.Fields("Indirizzo").Value, 30)
        TI40.R40D = rrcd0.Fields("cap").Value
        TI40.R40E = Microsoft.VisualBasic.Left(rrcd0.Fields("città").Value, 25)
        TI40.filler9 = Space(20)
        Aggiungi("TI40R")
    End Sub
#End Region
#Region "Pulsanti, griglia e apertura"
    ' Opens on the batch chosen in RibaDistintaModifica (Id_Distinta): bank accounts, its
    ' receipts, then the batch header taken from the first receipt.
    Private Sub Correggi_DistintaRiba_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        ' Any failing step is skipped; an empty grid stops the load before a row is selected and
        ' the header is shown.
        On Error Resume Next
        CaricaConti()
        Ridimensiona()
        If DataGrid2.Rows.Count = 0 Then Exit Sub
        ' Selects the first visible cell of the first row, since the grid will not accept a
        ' current cell in a hidden column.
        DataGrid2.CurrentCell = DataGrid2.Rows(0).Cells(DataGrid2.Columns.GetFirstColumn(DataGridViewElementStates.Visible).Index)
        VisualizzaIntestazione()
    End Sub

    ' Receipts of the batch, with the client's name.
    Private Sub Ridimensiona()
        ' Reloads the grid each time it is called; the batch id goes in as a parameter, and
        ' StringaExportDataGrid2 keeps the query text with its placeholder rather than the value.
        Dim Tabella As New DataTable
        Apri_Cs()
        Command = cs.CreateCommand
        Command.CommandText = "SELECT C.NomeSocietà, R.* FROM ribadistinte R LEFT JOIN contatti C ON R.idFornitore = C.IdContatto WHERE R.numerodistinta = @Distinta ORDER BY R.numeroriba"
        Command.Parameters.AddWithValue("@Distinta", Id_Distinta)
        StringaExportDataGrid2 = Command.CommandText
        Tabella.Load(Command.ExecuteReader())
        Command.Dispose()
        cs.Close()
        ' The table is wrapped in a new BindingSource and every column header is replaced by an
        ' auto-filter header cell; the grid is read-only, so receipts change only through the edit
        ' fields.
        DataGrid2.DataSource = New BindingSource(Tabella, Nothing)
        For Each col As DataGridViewColumn In DataGrid2.Columns
            col.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(col.HeaderCell)
        Next
        DataGrid2.ReadOnly = True
    End Sub

    ' Saves the receipt being edited; on success the grid and the batch total are reloaded.
    Private Sub Command1_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles Command1.Click
        ' Errore is reset before SalvaRiga so that a value left from an earlier save cannot stop
        ' the reload; ImportoRiba_KeyPress reads it after this call returns.
        Errore = False
        SalvaRiga()
        If Errore Then Exit Sub
        ' From here on, failures while reloading the grid and header are skipped.
        On Error Resume Next
        Ridimensiona()
        VisualizzaIntestazione()
    End Sub

    ' Rewrites the batch's journal entry from the bank line and the receipts in the grid.
    Private Sub Command3_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles Command3.Click
        ' Errore_Dati is reset here and read after RegistraPrimaNota to decide whether
        ' S_NonCompleto is shown.
        Errore_Dati = False
        Me.Cursor = Cursors.WaitCursor
        RegistraPrimaNota()
        Me.Cursor = Cursors.Default
        If Errore_Dati Then MsgBox(S_NonCompleto)
    End Sub

    ' Clears the receipt fields.
    Private Sub Command5_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles Command5.Click
        Azzera_Riga()
    End Sub

    Private Sub Command7_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles Command7.Click
        Me.Close()
    End Sub

    ' The bank account (Sbf) of the batch.
    Private Sub DataCombo3_SelectionChangeCommitted(ByVal sender As Object, ByVal e As EventArgs) Handles DataCombo3.SelectionChangeCommitted
        ' C_contoCp takes the chosen account's value; DataCombo3's text is also the start of the
        ' file name built in CaricaTIRB.
        If DataCombo3.SelectedValue Is Nothing Then Exit Sub
        C_contoCp = DataCombo3.SelectedValue
        DataCombo3.Text = DataCombo3.SelectedItem.ToString
        DescrizionePagamento.Focus()
    End Sub

    Private Sub DataCombo3_KeyPress(ByVal eventSender As Object, ByVal e As KeyPressEventArgs) Handles DataCombo3.KeyPress
        ' Enter moves on only when IsNt does not hold for C_contoCp.
        If Asc(e.KeyChar) = 13 And Not IsNt(C_contoCp) Then DescrizionePagamento.Focus()
    End Sub

    Private Sub DescrizionePagamento_Enter(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles DescrizionePagamento.Enter
        DescrizionePagamento.Select(0, Len(DescrizionePagamento.Text))
    End Sub

    ' Loads the double-clicked receipt into the edit fields.
    Private Sub DataGrid2_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles DataGrid2.DoubleClick
        If DataGrid2.CurrentRow Is Nothing Then Exit Sub
        ' The row index goes into C_rig before Visualizza_Riga fills the edit fields.
        C_rig = DataGrid2.CurrentRow.Index
        Visualizza_Riga()
        DataScadenza.Focus()
    End Sub

    Private Sub Correggi_DistintaRiba_FormClosing(ByVal eventSender As Object, ByVal eventArgs As FormClosingEventArgs) Handles Me.FormClosing
        On Error Resume Next
        ' Close_rrcd runs while the form is closing, with any error ignored.
        Close_rrcd()
    End Sub

    Private Sub Correggi_DistintaRiba_FormClosed(ByVal eventSender As Object, ByVal eventArgs As FormClosedEventArgs) Handles Me.FormClosed
        On Error Resume Next
        ' Back_Form runs after the form has closed, again with errors ignored.
        Back_Form()
    End Sub
#End Region
End Class
