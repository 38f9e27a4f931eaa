' Prepares a riba issue for one bank. The bank is chosen by its Sbf account id, along with a
' cutoff date and an amount. On load the form clears every emetti flag, loads the bank combo and
' puts the latest unpresented due date in Data. Ridimensiona then fills DataGrid1 with each bank's
' credit lines and calls CalcolaTotale. CalcolaTotale proposes an amount: the unpresented
' portfolio due by the date, capped by the bank's free Sbf line once a bank is chosen. Command2
' runs Emissione, which flags unpresented riba rows in due-date order until the amount is reached,
' and then passes the date, the amount and the flagged total in TotaleDistinta to RibaEmissione1.
Option Strict Off
Option Explicit On
Imports ADODB
Friend Class RibaEmissione
	Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Bank rows with their credit lines and usage, filled by Ridimensiona and bound to DataGrid1.
    ''' </summary>
    Public WithEvents Elenco As New System.Data.DataTable
    Dim Command As New SqlClient.SqlCommand
    ''' <summary>
    ''' Keeps the SQL text last used to fill DataGrid1.
    ''' </summary>
    Dim StringaExportDataGrid1 As String
    Dim StringaExportDataGrid2 As String

    ''' <summary>
    ''' First visible row and current row of DataGrid1, saved on double-click and reapplied by
    ''' Ridimensiona so the grid reopens where the user left it.
    ''' </summary>
    Dim PosStart1 As Double
    Dim PosDgv1 As Double

    Dim PosStart2 As Double
    Dim PosDgv2 As Double

    Dim C_Stato As Double


    Dim valida As Boolean
Dim ImportoConVirgola As String

    Dim dirSelected As String
''' <summary>
''' Sum of the rows Emissione actually flagged; Command2 shows it on RibaEmissione1.
''' </summary>
Dim TotaleDistinta As Decimal

Dim NumeroRiba As Integer
Dim NumeroRibaDistinta As Integer
Dim NumeroRibaInizio As Integer
Dim NumeroDistinta As Double
Dim NumeroFattura As String
Dim QuanteRiba As Integer
Dim ccorrente As String
Dim CodAbi As String

Dim CodCab As String
Dim CodiceSia As String
Dim idCliente As String
Dim DataComodo As Date
Dim iii As Double


    Dim StringaFattura As String
    Dim Firma As String
    Dim StatusStrip1 As New System.Windows.Forms.StatusStrip
    Dim FilterStatusLabel As New System.Windows.Forms.ToolStripStatusLabel
    Private WithEvents ShowAllLabel As New System.Windows.Forms.ToolStripStatusLabel("Show &All")

  ''' <summary>
  ''' The combo value is the bank's IDContobancasbf (see CaricaConti), so Id_GruppoBanca holds an
  ''' Sbf account id that CalcolaTotale matches against any of the bank's three account columns.
  ''' </summary>
  Private Sub DCBItem_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DCBItem.SelectionChangeCommitted
    If DCBItem.SelectedValue Is Nothing Then Exit Sub
		Id_GruppoBanca = DCBItem.SelectedValue 
		DCBItem.Text = DCBItem.SelectedItem.ToString
        CalcolaTotale()
        Data.Focus()

  End Sub
	
	Private Sub DCBItem_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DCBItem.Enter
        With DCBItem
            On Error Resume Next
            ' Selects all the text on entry so typing replaces it; errors from the selection are
            ' ignored.
            Call .Select(0, Len(.Text))
        End With
	End Sub
	
	Private Sub DCBItem_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles DCBItem.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        ' Return is 13 and Tab is 9, so either key confirms the choice and recalculates only once
        ' a bank id has been set.
        If KeyAscii = System.Windows.Forms.Keys.Return Or KeyAscii = System.Windows.Forms.Keys.Tab Then
            If Not IsNt(Id_GruppoBanca) Then
                CalcolaTotale()
                Data.Focus()
            End If
        End If

    End Sub
	
	''' <summary>
	''' The issue runs only with a bank, a date that parses, a non-empty non-negative amount and a
	''' passing ControllaDate check on today's date.
	''' </summary>
	Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
        If IsNt(Id_GruppoBanca) Then Exit Sub

        If IsNt(Data.Text) Then Exit Sub
        If IsNt(ImportoEmissione.Text) Then Exit Sub

        If ImportoEmissione.Text < 0 Then Exit Sub
        If Not IsDate(Data.Text) Then Exit Sub
        If Not ControllaDate(Today) Then
            MsgBox(S_WrongDate, MsgBoxStyle.Critical)
            Exit Sub
        End If

        Emissione()


        ' RibaEmissione1 receives copies of the inputs. TotaleDistinta can exceed ImportoEmissione
        ' because Emissione keeps the row that crosses the target.
        TreatForms.LoadForm("RibaEmissione1", True)
        RibaEmissione1.Combo1.Text = DCBItem.Text
        RibaEmissione1.Data.Text = Data.Text
        RibaEmissione1.ImportoEmissione.Text = ImportoEmissione.Text
        RibaEmissione1.TotaleDistinta.Text = FormatNumber(TotaleDistinta, 2)
        RibaEmissione1.Activate()
        Hide()

    End Sub
    ''' <summary>
    ''' Flags rows with emetti = 1 instead of returning them, so later steps work from the flag in
    ''' clientiriba.
    ''' </summary>
    Private Sub Emissione()
        If IsNt(ImportoEmissione.Text) Then Exit Sub
        If IsNt(Id_GruppoBanca) Then Exit Sub


        TotaleDistinta = 0
        NumeroRiba = 0
        QuanteRiba = 0
        NumeroRibaDistinta = 0

        ' All flags are cleared first so that only rows chosen in this run end up flagged.
        sql = "update clientiriba set emetti = 0"
        EseguiSqlComm(sql)

        ' DateSerial rolls the extra day over month ends (31/01 becomes 01/02), so "< next day"
        ' takes every row due on the chosen date itself.
        DataComodo = DateSerial(Year(Data.Text), Month(Data.Text), DateAndTime.Day(Data.Text) + 1)


        sql = "SELECT     "
        sql += vbCrLf & " id, importopagamento, Emetti"
        sql += vbCrLf & " From "
        sql += vbCrLf & " ClientiRiba"
        sql += vbCrLf & " WHERE     "
        sql += vbCrLf & " datascadenza < " & StringaData(DataComodo)

        sql += vbCrLf & " and "
        sql += vbCrLf & " (Presentata =0 or Presentata is null) "
        sql += vbCrLf & " order by "
        ' Ordering by due date, then supplier, decides which rows are flagged first when the
        ' amount runs out.
        sql += vbCrLf & " DataScadenza,  "
        sql += vbCrLf & " idfornitore  "

        rrcd1.Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If rrcd1.EOF Then
            MsgBox(S_NoRcd)
            Close_rrcd()
            Exit Sub
        End If
        TotaleDistinta = 0
        While Not rrcd1.EOF
            ' A row with no amount is neither flagged nor counted.
            If IsNt(rrcd1.Fields("ImportoPagamento").Value) Then GoTo prossimo


            sql = "update clientiriba set emetti = 1"

            sql += vbCrLf & " where "

            sql += vbCrLf & " id = " & rrcd1.Fields("id").Value

            EseguiSqlComm(sql)
            TotaleDistinta += Math.Round(rrcd1.Fields("ImportoPagamento").Value, 2)

            ' The target test comes after the row is flagged and added. With rows of 300, 500 and
            ' 400 and a target of 700, the first two are flagged (300, then 800 ≥ 700) and
            ' TotaleDistinta ends at 800.
            If TotaleDistinta >= CDbl(ImportoEmissione.Text) + 0 Then
                Exit While
            End If
prossimo:
            rrcd1.MoveNext()
        End While
        Close_rrcd()

    End Sub


    Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
        Me.Close()

    End Sub
	
	Private Sub Data_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Data.Enter
        With Data
            Call .Select(0, Len(.Text))
        End With
	End Sub
	
	Private Sub Data_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Data.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        If KeyAscii = System.Windows.Forms.Keys.Return Or KeyAscii = System.Windows.Forms.Keys.Tab Then
            Val_Data = Data.Text
            Formatta_data(Val_Data, valida)
            If Not valida Then
                Data.SelectionStart = 0
                Data.SelectionLength = Len(Data.Text)
                Data.Focus()
            Else
                Data.Text = Val_Data
                CalcolaTotale()
                ImportoEmissione.Focus()
            End If
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
	End Sub

    ''' <summary>
    ''' Sets TotaleCapienza to the free Sbf line (FidoSbf minus UtilizzoSbf, summed over the
    ''' matching banks). It sets TotalePortafoglio to the unpresented amount due by the date, and
    ''' puts the smaller of the two in ImportoEmissione. If no bank is set, the SELECT has no WHERE
    ''' and every bank is summed.
    ''' </summary>
    Private Sub CalcolaTotale()

        sql = "SELECT "
        sql += vbCrLf & " IdBanca, "
        sql += vbCrLf & " banca.IDContobanca,"
        sql += vbCrLf & " banca.IDContobancasbf,"
        sql += vbCrLf & " banca.IDContobancaaf,"
        sql += vbCrLf & " NomeBanca, "
        sql += vbCrLf & " FidoCassa,"
        sql += vbCrLf & " (SELECT cast(SUM((EuroPrelievi - eurodepositi))  AS decimal(18, 2))"
        sql += vbCrLf & "  From partitadoppia"
        sql += vbCrLf & "   WHERE"
        sql += vbCrLf & " partitadoppia.IDConto = banca.IDContobanca ) AS UtilizzoCassa,"
        sql += vbCrLf & " FidoSbfperc,"
        sql += vbCrLf & " FidoSbf,"
        ' UtilizzoSbf is deposits minus withdrawals on the Sbf account, the reverse of the cassa
        ' and AF usage columns.
        sql += vbCrLf & " (SELECT cast(SUM((eurodepositi - EuroPrelievi))  AS decimal(18, 2))"
        sql += vbCrLf & "  From partitadoppia"
        sql += vbCrLf & "   WHERE"
        sql += vbCrLf & " partitadoppia.IDConto = banca.IDContobancasbf"
        sql += vbCrLf & " ) As UtilizzoSbf,"
        sql += vbCrLf & " FidoAFperc,"
        sql += vbCrLf & " FidoAf,"
        sql += vbCrLf & " (SELECT cast(SUM((EuroPrelievi - eurodepositi))  AS decimal(18, 2))"
        sql += vbCrLf & "  From partitadoppia"
        sql += vbCrLf & "   WHERE"
        sql += vbCrLf & " partitadoppia.IDConto = banca.IDContobancaAF "
        sql += vbCrLf & " ) AS UtilizzoAF"
        sql += vbCrLf & " from "
        sql += vbCrLf & " banca "

        If Not IsNt(Id_GruppoBanca) Then
            sql += vbCrLf & " where "
            sql += vbCrLf & " idcontobanca =  " & Id_GruppoBanca
            sql += vbCrLf & " or "
            sql += vbCrLf & " idcontobancasbf =  " & Id_GruppoBanca
            sql += vbCrLf & " or "
            sql += vbCrLf & " idcontobancaaf =  " & Id_GruppoBanca
        End If


        rrcd0.Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        Dim DataIpotizzata As Date
        Dim FidoSbfUtilizzo As Decimal
        FidoSbfUtilizzo = 0
        Do While rrcd0.EOF = False
            With rrcd0
                ' Once reached, On Error Resume Next stays in force for the rest of CalcolaTotale,
                ' so later failures there are passed over without a message.
                On Error Resume Next
                If Not IsNt(.Fields("FidoSbf").Value) Then FidoSbfUtilizzo += .Fields("FidoSbf").Value
                If Not IsNt(.Fields("utilizzoSbf").Value) Then
                    ' Example: FidoSbf 50,000 with UtilizzoSbf 12,000 leaves 38,000 of capacity
                    ' for that bank.
                    FidoSbfUtilizzo = (FidoSbfUtilizzo - .Fields("utilizzoSbf").Value)
                End If
            End With
            rrcd0.MoveNext()
        Loop
        rrcd0.Close()
        TotaleCapienza.Text = FormatNumber(FidoSbfUtilizzo, 2)


        ' An empty date gets the latest unpresented due date, or today when there is none, so that
        ' the DateSerial call below has a date to parse.
        If IsNt(Data.Text) Then
            rrcd0.Open("SELECT max(DataScadenza) as UltimaData From clientiriba WHERE (Presentata =0 or Presentata is null)", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If Not rrcd0.EOF Then
                If Not IsNt(rrcd0.Fields("UltimaData").Value) Then Data.Text = CDate(rrcd0.Fields("UltimaData").Value).ToShortDateString()
            End If
            rrcd0.Close()
            If IsNt(Data.Text) Then Data.Text = Today.ToShortDateString()
        End If
        sql = "SELECT "
        sql += vbCrLf & " sum(ImportoPagamento) as Totale "
        sql += vbCrLf & "  From clientiriba"
        sql += vbCrLf & "   WHERE"
        sql += vbCrLf & " (Presentata =0 or Presentata is null)"

        DataIpotizzata = DateSerial(Year(Data.Text), Month(Data.Text), DateAndTime.Day(Data.Text) + 1)


        ' Uses the same "before the next day" cutoff as Emissione, so the proposed total covers
        ' the rows Emissione can flag.
        sql += vbCrLf & " and DataScadenza < " & StringaData(DataIpotizzata)

        rrcd0.Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        FidoSbfUtilizzo = 0
        If Not rrcd0.EOF Then
            With rrcd0
                On Error Resume Next
                ' When no row matches, the SUM comes back null, the assignment fails under Resume
                ' Next and the total stays 0.
                FidoSbfUtilizzo = .Fields("Totale").Value
            End With
        End If
        rrcd0.Close()

        TotalePortafoglio.Text = FormatNumber(FidoSbfUtilizzo, 2)

        ImportoEmissione.Text = FidoSbfUtilizzo


        ' The cap applies only with a bank chosen. Example: a portfolio of 80,000 against capacity
        ' of 38,000 proposes 38,000. The text of TotaleCapienza is converted back to a number for
        ' the comparison.
        If FidoSbfUtilizzo > TotaleCapienza.Text And Not IsNt(Id_GruppoBanca) Then
            ImportoEmissione.Text = TotaleCapienza.Text
        End If
        ImportoEmissione.Text = FormatNumber(ImportoEmissione.Text, 2)


    End Sub
    ''' <summary>
    ''' Column 0 is the hidden IdBanca. It is handed to the "banche" form through Id_banca after the
    ''' scroll and row positions are saved.
    ''' </summary>
    Private Sub DataGrid1_DoubleClick(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles DataGrid1.DoubleClick
        On Error Resume Next
        If IsNt(DataGrid1.Rows.Count) Then Exit Sub


        PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
        PosDgv1 = DataGrid1.CurrentRow.Index

        If Not IsNt(DataGrid1(0, DataGrid1.CurrentRow.Index).Value) Then
            Me.Cursor = Cursors.AppStarting
            Id_banca = DataGrid1(0, DataGrid1.CurrentRow.Index).Value

            TreatForms.LoadForm("banche", True)
            Hide()
            Me.Cursor = Cursors.Default
        End If
    End Sub
    ''' <summary>
    ''' Only banks with a positive Sbf account are listed, and the combo shows the name while its
    ''' value is that Sbf account id.
    ''' </summary>
    Private Sub CaricaConti()
        On Error Resume Next
        sql = "select IDContobancasbf,"
        sql += vbCrLf & " NomeBanca "
        sql += vbCrLf & " from  banca where IDContobancasbf > 0 and not IDContobancasbf is null"
        sql += vbCrLf & " ORDER BY  NomeBanca "

        CaricaCB(DCBItem, sql, "nomebanca", "IDContobancasbf")

        On Error Resume Next
        DCBItem.Refresh()
    End Sub
	
	''' <summary>
	''' The report reads the view Estrazioneribadistinta. The view is dropped and recreated with
	''' this distinta's number and date, and the linked tables are refreshed so the report sees the
	''' new definition.
	''' </summary>
	Private Sub StampaDistinta(ByRef numero As Integer, ByRef dataStampa As Date)
        sql = " SELECT "
        sql += vbCrLf & " *"
        sql += vbCrLf & " FROM         "
        sql += vbCrLf & " ribadistinte "
        sql += vbCrLf & " where "
        sql += vbCrLf & " NumeroDistinta = " & numero
        sql += vbCrLf & " and"
        sql += vbCrLf & " dataDistinta = " & StringaData(dataStampa)

        On Error Resume Next
        ' An error from the drop, such as when the view does not exist yet, is ignored.
        EseguiSqlComm("drop view Estrazioneribadistinta ")
        On Error Resume Next
        EseguiSqlComm("create view [Estrazioneribadistinta] as (" & sql & ")")
        CollegaTabelleLinked.RefreshLinks()

        Me.Cursor = Cursors.AppStarting
        AccessReport(Percorso_db, "DistintaStampa", 2)

        Me.Cursor = Cursors.Default

    End Sub
	Private Sub RibaEmissione_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Dim mm As Recordset
        CaricaConti()
        ' Id_GruppoBanca is reset to 0 so no bank from an earlier use of the form filters the
        ' totals.
        Id_GruppoBanca = 0
        ' Every emetti flag is cleared when the form loads, so no flag from an earlier session
        ' remains.
        sql = "update clientiriba set emetti = 0"
        EseguiSqlComm(sql)
        On Error Resume Next
        sql = "SELECT "
        sql += vbCrLf & " DataScadenza As Scadenza, "
        sql += vbCrLf & " sum(ImportoPagamento) as Totale "
        sql += vbCrLf & "  From clientiriba"
        sql += vbCrLf & "   WHERE"
        ' Grouped by due date and sorted ascending, so MoveLast below lands on the latest
        ' unpresented due date, which becomes the default cutoff.
        sql += vbCrLf & " Presentata =0 or Presentata is null"

        sql += vbCrLf & "   group by DataScadenza"
        sql += vbCrLf & " order by DataScadenza"

        mm = rrcd30
        mm.Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Not mm.EOF Then
            mm.MoveLast()
            Data.Text = mm.Fields("scadenza").Value
        End If
        mm.Close()
        mm = Nothing
        ' Ridimensiona also calls CalcolaTotale, so the totals and the proposed amount are ready
        ' when the form appears.
        Ridimensiona()


    End Sub
    Private Sub RibaEmissione_FormClosed(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        On Error Resume Next
        TreatForms.Back_Form()

    End Sub
    ''' <summary>
    ''' Loads the bank list into DataGrid1 through a SqlClient connection rather than the ADODB
    ''' recordsets. It fixes columns by position, recalculates the totals and restores the saved
    ''' row.
    ''' </summary>
    Private Sub Ridimensiona()
        On Error Resume Next
        sql = "SELECT "
        sql += vbCrLf & " IdBanca, "
        sql += vbCrLf & " banca.IDContobanca,"
        sql += vbCrLf & " banca.IDContobancasbf,"
        sql += vbCrLf & " banca.IDContobancaaf,"
        sql += vbCrLf & " NomeBanca, "
        sql += vbCrLf & " FidoCassa,"
        sql += vbCrLf & " (SELECT cast(SUM((EuroPrelievi - eurodepositi))  AS decimal(18, 2))"
        sql += vbCrLf & "  From partitadoppia"
        sql += vbCrLf & "   WHERE"
        sql += vbCrLf & " partitadoppia.IDConto = banca.IDContobanca ) AS UtilizzoCassa,"
        sql += vbCrLf & " FidoSbfperc,"
        sql += vbCrLf & " FidoSbf,"
        sql += vbCrLf & " (SELECT cast(SUM((eurodepositi - EuroPrelievi))  AS decimal(18, 2))"
        sql += vbCrLf & "  From partitadoppia"
        sql += vbCrLf & "   WHERE"
        sql += vbCrLf & " partitadoppia.IDConto = banca.IDContobancasbf"
        sql += vbCrLf & " ) As UtilizzoSbf,"
        sql += vbCrLf & " FidoAFperc,"
        sql += vbCrLf & " FidoAf,"
        sql += vbCrLf & " (SELECT cast(SUM((EuroPrelievi - eurodepositi))  AS decimal(18, 2))"
        sql += vbCrLf & "  From partitadoppia"
        sql += vbCrLf & "   WHERE"
        sql += vbCrLf & " partitadoppia.IDConto = banca.IDContobancaAF "
        sql += vbCrLf & " ) AS UtilizzoAF"
        sql += vbCrLf & " from "
        sql += vbCrLf & " banca "
        ' Column positions used below follow this SELECT: 0 IdBanca, 1–3 account ids, 4 NomeBanca,
        ' 5–6 cassa, 7–9 Sbf, 10–12 AF. Changing the list shifts every header and format.
        sql += vbCrLf & " order by nomebanca"

        Apri_Cs()
        Elenco = New DataTable
        Command = cs.CreateCommand
        Command.CommandText = sql
        StringaExportDataGrid1 = Command.CommandText
        Elenco.Clear()
        Elenco.Load(Command.ExecuteReader)
        Command.Dispose()

        DataGrid1.InitializeLifetimeService()

        Dim bs As New BindingSource(Elenco, Nothing)
        DataGrid1.ReadOnly = False
        DataGrid1.DataSource = bs

        If Not DataGrid1.DataSource Is Nothing Then
            For Each c As DataGridViewColumn In DataGrid1.Columns
                ' Each header is wrapped in an auto-filter header cell, so the columns can be
                ' filtered from the grid.
                c.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(c.HeaderCell)
                c.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2F, GraphicsUnit.Pixel)
            Next
        End If
        DataGrid1.RowTemplate.Height = 19

        cs.Close()

        DataGrid1.ReadOnly = True


        For i = 0 To DataGrid1.Columns.Count - 1
            DataGrid1.Columns(i).ReadOnly = True

        Next


        DataGrid1.Columns(0).Visible = False
        DataGrid1.Columns(4).HeaderText = "Nome "
        DataGrid1.Columns(4).ReadOnly = True

        DataGrid1.Columns(4).Width = 350


        ' Every figure column gets width 110 and two decimals here. The percentage columns 7 and
        ' 10 are narrowed to 70 further down.
        For i = 5 To DataGrid1.Columns.Count - 1
            DataGrid1.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            DataGrid1.Columns(i).Width = 110
            DataGrid1.Columns(i).DefaultCellStyle.Format = "#,##0.00"
        Next
        ' The three account-id columns are aligned and then hidden.
        For i = 1 To 3
            DataGrid1.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            DataGrid1.Columns(i).Visible = False
        Next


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
        ' Errors here, such as DataGrid2 having fewer than two columns, are passed over by the On
        ' Error Resume Next set at the top of the procedure.
        DataGrid2.Columns(0).Width = 100
        DataGrid2.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        DataGrid2.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        DataGrid2.Columns(1).Width = 110
        DataGrid2.Columns(1).DefaultCellStyle.Format = "#,##0.00"

        CalcolaTotale()
        On Error Resume Next
        DataGrid1.Rows(0).Selected = False
        ' The position saved by DataGrid1_DoubleClick is reapplied. If the list is now shorter
        ' than the saved index, the failing lines are skipped under Resume Next.
        If Not IsNt(PosDgv1) Then


            DataGrid1.FirstDisplayedScrollingRowIndex = PosStart1
            DataGrid1.Rows(DataGrid1.FirstDisplayedScrollingRowIndex).Selected = False
            DataGrid1.Rows(0).Selected = False

            DataGrid1.Rows(PosDgv1).Selected = True

        End If


    End Sub
	
	Private Sub ImportoEmissione_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ImportoEmissione.Enter
        With ImportoEmissione
            Call .Select(0, Len(.Text))
        End With
	End Sub
	
    ''' <summary>
    ''' Return or Tab normalizes the amount through ControllaVirgola and then formats it to two
    ''' decimals, and an empty field becomes 0.00.
    ''' </summary>
    Private Sub ImportoEmissione_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles ImportoEmissione.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = System.Windows.Forms.Keys.Return Or KeyAscii = System.Windows.Forms.Keys.Tab Then
            On Error Resume Next
            ' Clearing Err first means Err.Number afterwards reflects only the conversion below,
            ' which decides whether focus moves on to Command2 or stays on the amount.
            Err.Clear()

            If Not IsNt(ImportoEmissione.Text) Then
                ImportoConVirgola = ImportoEmissione.Text
                ControllaVirgola(ImportoConVirgola)
                ImportoEmissione.Text = FormatNumber(ImportoConVirgola, 2)
            Else
                ImportoEmissione.Text = FormatNumber(0, 2)
            End If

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
	
	Private Sub DataGrid2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataGrid2.Click
        On Error Resume Next
        If IsNt(DataGrid2.Rows.Count) Then Exit Sub
        ' Saves DataGrid2's scroll and current-row position.
        PosStart2 = DataGrid2.FirstDisplayedScrollingRowIndex
        PosDgv2 = DataGrid2.CurrentRow.Index
    End Sub
	Private Sub DataGrid1_KeyUp(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DataGrid1.KeyUp
        On Error Resume Next
        If DataGrid1 Is Nothing Then Exit Sub
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F12 Then
            ' F12 resets the row template height, which applies to rows created after the change.
            DataGrid1.RowTemplate.Height = 19
        End If
    End Sub

    Private Sub DataGrid2_KeyUp(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DataGrid2.KeyUp
        On Error Resume Next
        If DataGrid2 Is Nothing Then Exit Sub
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F12 Then
            DataGrid2.RowTemplate.Height = 19
        End If
    End Sub
End Class
