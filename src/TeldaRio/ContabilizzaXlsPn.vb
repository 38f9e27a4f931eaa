' Posts rows from a staging table, named ImportaDaXlsMe followed by NomePc, into the PartitaDoppia
' ledger as debit and credit lines, and shows what is left in a read-only grid. Ridimensiona runs
' the QuerySql select, binds the result to DataGrid2 and refreshes the row counts. It runs on
' load, from both buttons, and before and after posting. Spese walks the grid rows, draws journal
' numbers, fills rrcd11 and saves each line through SalvaRiga, deleting a staging row once its
' lines are saved. Rows that stay behind because Errore is set, the date is rejected or a save
' fails remain in the grid, and closing the form pastes them into an Excel workbook saved as
' ErroriImportazione.
Imports ADODB
Imports Microsoft.Office.Interop
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic
Imports System.Data
Imports System.Data.SqlClient
Imports Microsoft.Office.Interop.Excel.XlBordersIndex




Friend Class ContabilizzaXlsPn
    Inherits System.Windows.Forms.Form
    Dim StringaCs As String


    ''' <summary>
    ''' Holds the SQL text of the query last loaded into DataGrid2 by Ridimensiona.
    ''' </summary>
    Dim StringaExportDataGrid2 As String
	Dim StringaExportDataGrid1 As String
	''' <summary>
	''' Shared command object: Ridimensiona replaces it with a new command from cs on each reload
	''' and disposes it once the grid data is loaded.
	''' </summary>
	Dim Command As New SqlClient.SqlCommand

	Dim Nr_Record As Integer
	Dim C_Conto As Integer
	Dim C_contoCp As Integer
    Dim C_Sede As Double
    Dim C_idgruppo1 As Double
    Dim C_idgruppo2 As Double
    Dim C_idgruppo3 As Double


    ''' <summary>
    ''' Per-row progress step and running bar position, set in Spese; see there for how the step is
    ''' derived from the row count.
    ''' </summary>
    Dim Passi As Double
	Dim Passo_attuale As Double
	Dim i As Integer
	Dim C_cash As Integer
	Dim C_bank As Integer
    Dim C_Progetto As Double
    Dim C_Trasf As Integer
	Dim C_Terzi As Integer
    Dim C_spese As Double

	Dim D_cash As Double
	Dim D_bank As Double
	Dim D_Invii As Double
    Dim D_Trans As Double
    Dim D_Trasf As Double
    Dim D_Terzi As Double


    Dim C_Field As Double
	Dim PP As Double
	Dim P As Double
	''' <summary>
	''' First and last journal numbers used in a posting run, reported in the message at the end of
	''' Spese.
	''' </summary>
	Dim PrimoNumero As Long
	Dim LastRcdNumber As Long
    Dim C_ContoInvio As Double
	Dim Description As String
	Dim RefN As String

	Dim iddate As Date
    Dim C_SedeAmm As Double
    Dim C_ContoBanca As Double
    Dim C_Contatto As Double
    Dim C_ProgettoRendiconto As Double
    Dim numerotransazione_DC As Double
    Dim C_ProgettoRendicontoSc As Double
    Dim C_ProgettoRendicontoC As Double

    Dim C_SedeCompetenza_C As Double
	Dim C_SedeAmm1 As Double
	Dim ValoreBanca As Double
    Dim C_Contotransfers As Double
    Dim Nettransferred As Double

    Dim CambiatiInforEuro As Double

    Dim AmountInCurrency As Double
	Dim ExchangeRate_C As Double

    Dim C_ContoInviTraLoco As Double

    Dim C_ContoBanca_C As Double
    Dim C_ValutaC As Double
    Dim C_ValutaSc As Double
    Dim Received As Double
	Dim GrossBirr As Double
    Dim C_ContoDiffC As Double
    Dim bankcharges As Double
    Dim DiffCambioCambiati As Double
    Dim DcDCambio As Double

    Dim Importo_cambiato As Double
    Dim Euro_Cambiato As Double
    Dim Parziale_cambiato As Double
    Dim Parziale_Euro_Cambiato As Double
    Dim rapporto As Double
    Dim Parziale As Double

	Dim xRate As Double
    Dim ExchangeRate As Double

    Dim NumeroTransazioneIncasso As Double
	Dim NumeroTransazione As Double
    Dim numerotransazione_S As Double
    Dim NumeroTransazioneGcS As Double

    Dim numerotransazione_C As Double
    Dim NumeroTransazioneGcC As Double
    Dim NumeroTransazioneDC As Double    'Gc= Giroconto


    Dim verofalso As Boolean
    Dim C_received As Double
    Dim C_transferred As Double

    Dim NomeFileOrigine As String
    Dim NomeFile As String
    Dim NomeFileZippato As String
    Dim idconto As Integer
    Dim idContatto As Integer
    Dim Posizione As Integer
    ''' <summary>
    ''' Journal number of the staging row being posted; rows sharing an id share it, and Spese
    ''' passes it to AggiornaScadenziari after every grid row.
    ''' </summary>
    Dim iii As Integer

    Dim Absolute_Position As Decimal
    Dim TbI As String

    Dim C_pcontribution As Double

    Dim comodoConto As Integer
    Dim ValutaCaricata As String

    Dim Memo1 As Integer
    Dim Memo2 As Integer
    Dim MemoString As String

    ''' <summary>
    ''' Posts the staging rows and then reloads the grid, so only rows that were not deleted from
    ''' staging stay visible.
    ''' </summary>
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        Cursor = Windows.Forms.Cursors.WaitCursor
        Spese()
        Cursor = Windows.Forms.Cursors.Default
        Ridimensiona()
    End Sub


    Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
        ' Errors from closing the recordsets or reloading are ignored so that the form still
        ' closes.
        On Error Resume Next
        Close_rrcd()
        Ridimensiona()
        Me.Close()
    End Sub

    Private Sub ContabilizzaXlsPn_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize

        'ridimensiona Frame2 Pulsanti e listdata
        On Error Resume Next
        ' The grid fills the form width less 30 and the height less Frame2 and another 140. Frame2
        ' is then moved just below the grid, with only its X and Y set. Any layout error is
        ' ignored.
        DataGrid2.Width = Me.Width - 30
        DataGrid2.Height = Me.Height - Frame2.Height - 40 - 100
        Frame2.SetBounds(Frame2.Left, DataGrid2.Height + DataGrid2.Top + 10, 0, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y)
        Label21.Width = Me.Width
        Label21.SetBounds(0, 0, Me.Width, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y Or Windows.Forms.BoundsSpecified.Width)
    End Sub


    ''' <summary>
    ''' Builds the select over the staging table with left joins, so a staging row whose ids match
    ''' nothing still appears, with null names. Ridimensiona formats columns by position, so this
    ''' order fixes its indices: 15 to 18 are Dare, Avere, DareE and AvereE, 27 to 36 are IDNum
    ''' through idGruppoCp, and Errore is last. Adding or moving a column shifts them all.
    ''' </summary>
    Private Function QuerySql() As String
        Dim AppoggioData As String = ""

        AppoggioData = "Select "

        AppoggioData = AppoggioData & " ImportaDaXlsMe" & NomePc & ".ID, "
        AppoggioData = AppoggioData & " ImportaDaXlsMe" & NomePc & ".DataTransazione,"
        AppoggioData = AppoggioData & " ImportaDaXlsMe" & NomePc & ".DataDoc, "

        AppoggioData = AppoggioData & " ImportaDaXlsMe" & NomePc & ".Progetto,"
        AppoggioData = AppoggioData & " progetti.TitoloBreve, "

        AppoggioData = AppoggioData & " ImportaDaXlsMe" & NomePc & ".Conto, "
        AppoggioData = AppoggioData & " E1.BudgetItem, "

        AppoggioData = AppoggioData & " ImportaDaXlsMe" & NomePc & ".BudgetLine, "
        AppoggioData = AppoggioData & " conti.contoreport + ' ' + conti.NomeConto as Partita, "
        AppoggioData = AppoggioData & " ImportaDaXlsMe" & NomePc & ".Debitore, "
        AppoggioData = AppoggioData & " B1.Nomesocietà, "


        AppoggioData = AppoggioData & " ImportaDaXlsMe" & NomePc & ".Description, "
        AppoggioData = AppoggioData & " ImportaDaXlsMe" & NomePc & ".Ref_Nr, "
        AppoggioData = AppoggioData & " ImportaDaXlsMe" & NomePc & ".Curr, "
        AppoggioData = AppoggioData & " valute.Descrizione,"

        AppoggioData = AppoggioData & " ImportaDaXlsMe" & NomePc & ".Dare, "
        AppoggioData = AppoggioData & " ImportaDaXlsMe" & NomePc & ".Avere, "
        AppoggioData = AppoggioData & " ImportaDaXlsMe" & NomePc & ".DareE, "
        AppoggioData = AppoggioData & " ImportaDaXlsMe" & NomePc & ".AvereE, "

        AppoggioData = AppoggioData & " ImportaDaXlsMe" & NomePc & ".ProgettoCp, "
        AppoggioData = AppoggioData & " P1.TitoloBreve, "
        AppoggioData = AppoggioData & " ImportaDaXlsMe" & NomePc & ".ContoCp , "

        AppoggioData = AppoggioData & " E2.BudgetItem, "
        AppoggioData = AppoggioData & " ImportaDaXlsMe" & NomePc & ".BudgetLineCp , "
        AppoggioData = AppoggioData & " conti_1.ContoReport  + ' ' + conti_1.NomeConto AS ControPartita,"

        AppoggioData = AppoggioData & " ImportaDaXlsMe" & NomePc & ".DebitoreCp, "
        AppoggioData = AppoggioData & " B2.Nomesocietà, "
        AppoggioData = AppoggioData & " ImportaDaXlsMe" & NomePc & ".IDNum, "
        AppoggioData = AppoggioData & " ImportaDaXlsMe" & NomePc & ".idprogetto, "
        AppoggioData = AppoggioData & " ImportaDaXlsMe" & NomePc & ".idprogettoCP, "

        AppoggioData = AppoggioData & " ImportaDaXlsMe" & NomePc & ".idvaluta, "

        AppoggioData = AppoggioData & " ImportaDaXlsMe" & NomePc & ".IdContoCp , "
        AppoggioData = AppoggioData & " ImportaDaXlsMe" & NomePc & ".idconto, "

        AppoggioData = AppoggioData & " ImportaDaXlsMe" & NomePc & ".idContatto,"
        AppoggioData = AppoggioData & " ImportaDaXlsMe" & NomePc & ".idContattoCp,"
        AppoggioData = AppoggioData & " ImportaDaXlsMe" & NomePc & ".idGruppo,"
        AppoggioData = AppoggioData & " ImportaDaXlsMe" & NomePc & ".idGruppoCp,"
        AppoggioData = AppoggioData & " ImportaDaXlsMe" & NomePc & ".Errore"

        AppoggioData = AppoggioData & " FROM         "
        AppoggioData = AppoggioData & " ImportaDaXlsMe" & NomePc & " "

        AppoggioData = AppoggioData & " left JOIN contatti B1 ON "
        AppoggioData = AppoggioData & " ImportaDaXlsMe" & NomePc & ".idcontatto = B1.IdContatto "

        AppoggioData = AppoggioData & " left JOIN contatti B2 ON "
        AppoggioData = AppoggioData & " ImportaDaXlsMe" & NomePc & ".idcontattoCp = B2.IdContatto "


        AppoggioData = AppoggioData & " left JOIN conti "
        AppoggioData = AppoggioData & " ON ImportaDaXlsMe" & NomePc & ".idconto = conti.IdConto "

        AppoggioData = AppoggioData & " left JOIN progetti "
        AppoggioData = AppoggioData & " ON ImportaDaXlsMe" & NomePc & ".idprogetto = progetti.ID "

        AppoggioData = AppoggioData & " left JOIN valute "
        AppoggioData = AppoggioData & " ON ImportaDaXlsMe" & NomePc & ".idvaluta = valute.Id "

        AppoggioData = AppoggioData & " left JOIN conti conti_1"
        AppoggioData = AppoggioData & "  ON ImportaDaXlsMe" & NomePc & ".IdContoCp = conti_1.IdConto"

        AppoggioData = AppoggioData & " left JOIN progetti P1 "
        AppoggioData = AppoggioData & " ON ImportaDaXlsMe" & NomePc & ".idprogettoCP = P1.ID "

        AppoggioData = AppoggioData & " left JOIN Gruppicoge E1"
        AppoggioData = AppoggioData & "  ON ImportaDaXlsMe" & NomePc & ".IdGruppo = E1.IdGruppo"

        AppoggioData = AppoggioData & " left JOIN Gruppicoge E2"
        AppoggioData = AppoggioData & "  ON ImportaDaXlsMe" & NomePc & ".IdGruppoCp = E2.IdGruppo"


        QuerySql = AppoggioData
    End Function
    Private Sub ContabilizzaXlsPn_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Me.Text = Nome_Azienda & "  -  " & "Gcx - Gestionale Contabile Example"

        C_idgruppo1 = 0
        C_idgruppo2 = 0
        C_idgruppo3 = 0

        On Error Resume Next
        On Error Resume Next
        System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
        ' Loads the staging rows into the grid so they can be checked before posting starts.
        Ridimensiona()

        Me.Cursor = System.Windows.Forms.Cursors.Default

        Command1.Enabled = True
        Command1.Visible = True
        Command1.TabStop = True
        Command1.Focus()

        Exit Sub
ChiudiForm:
        VB.MsgBox(Err.Description)
        Resume Next
    End Sub

    ''' <summary>
    ''' Reloads DataGrid2 from the staging table, ordered by ID then DataTransazione, through the
    ''' SqlClient connection cs, and counts the table's rows through the ADO connection cn. Among
    ''' the shown methods it is the only one that sets the grid's data source, so every change to
    ''' the grid contents passes through here.
    ''' </summary>
    Private Sub Ridimensiona()
        On Error Resume Next
        sql = QuerySql()
        sql = sql & " order by "
        sql = sql & " ImportaDaXlsMe" & NomePc & ".ID"
        sql = sql & ", ImportaDaXlsMe" & NomePc & ".DataTransazione"

        Call Apri_Cs()
        Dim Data1 As New DataTable
        Dim bs As BindingSource

        Data1 = New DataTable
        Command = cs.CreateCommand
        Command.CommandText = sql
        StringaExportDataGrid2 = Command.CommandText
        Data1.Clear()
        Data1.Load(Command.ExecuteReader)
        Command.Dispose()

        DataGrid2.InitializeLifetimeService()

        bs = New BindingSource(Data1, Nothing)

        ' ReadOnly is cleared while binding and auto-sizing and set again afterwards, so the user
        ' ends up with a read-only grid.
        DataGrid2.ReadOnly = False
        DataGrid2.DataSource = bs


        If DataGrid2.DataSource IsNot Nothing Then
            ' Each header is wrapped in an auto-filter header cell so the rows on screen can be
            ' filtered by column, and the cells use a fixed pixel-sized font.
            For Each col As DataGridViewColumn In DataGrid2.Columns
                col.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(col.HeaderCell)
                col.DefaultCellStyle.Font = New Drawing.Font("Microsoft Sans Serif", 10.2, GraphicsUnit.Pixel)
            Next
        End If

        DataGrid2.AutoResizeColumns()
        DataGrid2.AutoResizeRows()
        ' The connection can close here because Data1 already holds all rows in memory.
        cs.Close()
        DataGrid2.ReadOnly = True

        ' Widths are set by column position, so they follow the order of the select in QuerySql.
        DataGrid2.Columns(0).Width = 68
        DataGrid2.Columns(1).Width = 80
        DataGrid2.Columns(2).Width = 80
        DataGrid2.Columns(3).Width = 80
        DataGrid2.Columns(4).Width = 80

        DataGrid2.Columns(12).Width = 68
        DataGrid2.Columns(13).Width = 68


        ' Columns 15 to 18 are the four amount columns, shown right-aligned with two decimals and
        ' a thousands separator, e.g. 1234.5 as 1,234.50 in a culture using commas.
        For i = 15 To 18
            DataGrid2.Columns(i).DefaultCellStyle.Format = "#,##0.00"
            DataGrid2.Columns(i).Width = 90
            DataGrid2.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        Next
        ' Hides the id columns from IDNum at 27 onward; with 38 columns the loop stops at index
        ' 36, so Errore at 37 stays visible.
        For i = 27 To DataGrid2.Columns.Count - 2
            DataGrid2.Columns(i).Visible = False
        Next

        ' Shows the grid row count, while NumRighe below shows the count of the table itself from
        ' a separate query.
        txtFileOrigine.Text = DataGrid2.RowCount

        With rrcd1
            sql = "Select count(id)  as NR from ImportaDaXlsMe" & NomePc & " "
            ' count(id) returns a single row, 0 on an empty table, and NR is shown with no
            ' decimals.
            .Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If .EOF = False Then
                If Not IsDBNull(.Fields("NR").Value) Then
                    NumRighe.Text = FormatNumber(.Fields("NR").Value, 0)
                End If
            End If
            .Close()
        End With

    End Sub
    ''' <summary>
    ''' Saves the ledger line added to rrcd11 in two steps: idNum is only readable after the first
    ''' Update, so IdTransazione is built from it and saved with a second. It puts idNum in front of
    ''' the last three digits and Id_sedeglobale in those digits, e.g. idNum 4521 with site 7 gives
    ''' 4521007. A failed save is cancelled and gives False, for both the debit and the credit line.
    ''' </summary>
    Private Function SalvaRiga() As Boolean
        On Error Resume Next
        rrcd11.Update()
        If Err.Number = 0 Then
            rrcd11.Fields("IdTransazione").Value = (rrcd11.Fields("idNum").Value * 1000) + Id_sedeglobale
            rrcd11.Update()
        End If
        If Err.Number = 0 Then Return True
        rrcd11.CancelUpdate()
        Return False
    End Function
    ''' <summary>
    ''' Posts every grid row after a Yes confirmation. Each row with a valid date and Errore not set
    ''' gets a journal number, a debit line from its main fields and a credit line from its Cp
    ''' fields, and its staging row is deleted once those lines are saved. The grid is reloaded
    ''' before the loop, so the rows walked are a fresh read of the staging table, and again at the
    ''' end.
    ''' </summary>
    Private Sub Spese()
        Dim VeroFalsoPlus As Boolean
        Dim Registrato As Boolean

        Dim k As Integer
        Dim app As Long
        Dim sql As String

        If MsgBox("Start import?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub

        Ridimensiona()

        Dim rec As Integer

        Dim primo As Integer = 0
        rec = DataGrid2.RowCount

        ' If Maximum is 100 and there are 4 rows, the bar starts at 25 and Passi becomes 25, so
        ' each row adds 25 and the last reaches 100. With 0 or 1 row the bar starts at half and
        ' Passi keeps the row count.
        ProgressBar1.Visible = True
        Passo_attuale = 0
        Passi = rec

        If Passi <= 1 Then
            ProgressBar1.Value = CInt(ProgressBar1.Maximum / 2)
        Else
            ProgressBar1.Value = CInt(ProgressBar1.Maximum / Passi)
            Passi = ProgressBar1.Maximum / Passi
        End If
        k = 0

        ' The filter only serves to open PartitaDoppia as a keyset, pessimistically locked
        ' recordset that AddNew can append to; any earlier state of the shared rrcd11 is closed
        ' first.
        sql = "Select * from PartitaDoppia where idtransazione =0"
        If rrcd11.State <> ObjectStateEnum.adStateClosed Then rrcd11.Close()
        rrcd11.Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)

        Dim rrcd As New RecordsetClass

        ' C_rig is a shared row index; the loop ends when it equals RowCount, which is read again
        ' on every pass.
        C_rig = 0

        While C_rig <> DataGrid2.RowCount

            ' Rows rejected by ControllaDate are neither posted nor deleted, so they stay in
            ' staging.
            If ControllaDate(DataGrid2.Rows(C_rig).Cells("dataTransazione").Value) = True Then

                ' Rows flagged in Errore skip straight to the progress step and also stay in
                ' staging.
                VeroFalsoPlus = DataGrid2.Rows(C_rig).Cells("Errore").Value
                If VeroFalsoPlus = True Then GoTo prossimoRecord

                k = k + 1

                ' A new journal number is drawn into iii only when the row id differs from the
                ' previous posted row's id, so consecutive rows with the same id share one
                ' NumeroTransazione. app is a Long, so it holds the full row id.
                If IsNt(app) Or Not app = DataGrid2.Rows(C_rig).Cells("id").Value Then
                    AggiornaProgressivoPrimaNotaserie(iii)
                    app = DataGrid2.Rows(C_rig).Cells("id").Value
                End If

                ' The first posted row's number becomes PrimoNumero, while LastRcdNumber is
                ' overwritten by every posted row, so together they bound the range reported at
                ' the end.
                If primo = 0 Then
                    PrimoNumero = iii
                    primo = 1
                End If


                ' From here a failing field assignment is skipped instead of stopping the loop,
                ' and the line is saved with that field unchanged. SalvaRiga runs its own On Error
                ' statement, which clears Err, so only a failing Update clears Registrato.
                On Error Resume Next

                LastRcdNumber = iii
                Registrato = True

                ' One staging row yields a debit ledger line when Dare is filled and a credit line
                ' when Avere is filled. It yields both when both are filled, and neither when both
                ' are empty. It is deleted from staging unless saving a ledger line fails.
                If IsNt(DataGrid2.Rows(C_rig).Cells("dare").Value) = False Then

                    rrcd11.AddNew()


                    If True Then
                        On Error Resume Next


                        ' Both the posting site and the competence site are the current global
                        ' site, and NumeroTransazione ties the line to the row's journal number.
                        rrcd11.Fields("idsede").Value = Id_sedeglobale
                        rrcd11.Fields("idsedecompetenza").Value = Id_sedeglobale

                        rrcd11.Fields("NumeroTransazione").Value = iii
                        rrcd11.Fields("ref_nr").Value = DataGrid2.Rows(C_rig).Cells("ref_nr").Value


                        rrcd11.Fields("dataTransazione").Value = DataGrid2.Rows(C_rig).Cells("dataTransazione").Value
                        rrcd11.Fields("DataFattura").Value = DataGrid2.Rows(C_rig).Cells("DataDoc").Value

                        ' The debit line takes the main contact, account, group and project ids;
                        ' the credit branch below takes the Cp ones instead.
                        rrcd11.Fields("idContatto").Value = DataGrid2.Rows(C_rig).Cells("idContatto").Value
                        rrcd11.Fields("idconto").Value = DataGrid2.Rows(C_rig).Cells("idconto").Value
                        rrcd11.Fields("IdGruppo").Value = DataGrid2.Rows(C_rig).Cells("idGruppo").Value

                        rrcd11.Fields("idprogetto").Value = DataGrid2.Rows(C_rig).Cells("idprogetto").Value
                        rrcd11.Fields("Description").Value = Trim(Mid(DataGrid2.Rows(C_rig).Cells("Description").Value, 1, 60))

                        rrcd11.Fields("IdValuta").Value = DataGrid2.Rows(C_rig).Cells("IdValuta").Value

                        ' idModulo and idQuadro are looked up from the group, and idQuadro then
                        ' decides where idMacro, idAreaBil and idGruppi come from.
                        rrcd11.Fields("idModulo").Value = F_IdModulo(rrcd11.Fields("IdGruppo").Value)
                        rrcd11.Fields("idQuadro").Value = F_IdQuadro(rrcd11.Fields("IdGruppo").Value)

                        ' For idQuadro 3 or 5 they come from the account, with idAreaBil from
                        ' F_IdAreaBil of C_Progetto; for any other value they come from the group,
                        ' with idAreaBil 0.
                        If Not rrcd11.Fields("idQuadro").Value = 3 And Not rrcd11.Fields("idQuadro").Value = 5 Then
                            'movimento Vero
                            rrcd11.Fields("idMacro").Value = F_IdMacroP(rrcd11.Fields("IdGruppo").Value)
                            rrcd11.Fields("idAreaBil").Value = 0
                            rrcd11.Fields("idGruppi").Value = F_IdGruppiP(rrcd11.Fields("IdGruppo").Value)
                        Else
                            rrcd11.Fields("idMacro").Value = F_IdMacroC(rrcd11.Fields("IdConto").Value)
                            rrcd11.Fields("idAreaBil").Value = F_IdAreaBil(C_Progetto)
                            rrcd11.Fields("idGruppi").Value = F_IdGruppiC(rrcd11.Fields("IdConto").Value)
                        End If

                        rrcd11.Fields("IdPrevidenza").Value = 0
                        rrcd11.Fields("idPagamento").Value = 0

                        ' All four amounts are zeroed first so the sign checks below always
                        ' compare numbers; then Dare fills importodepositi and DareE fills
                        ' eurodepositi, each rounded to two decimals.
                        rrcd11.Fields("importodepositi").Value = 0
                        rrcd11.Fields("importoprelievi").Value = 0
                        rrcd11.Fields("eurodepositi").Value = 0
                        rrcd11.Fields("europrelievi").Value = 0

                        rrcd11.Fields("importodepositi").Value = Math.Round(DataGrid2.Rows(C_rig).Cells("dare").Value, 2)
                        rrcd11.Fields("eurodepositi").Value = Math.Round(DataGrid2.Rows(C_rig).Cells("dareE").Value, 2)

                        ' A negative amount moves to the opposite side as a positive value. For
                        ' example, Dare -50 gives importodepositi -50, then importoprelievi 50 and
                        ' importodepositi 0. The currency pair and the euro pair are checked
                        ' separately.
                        If rrcd11.Fields("europrelievi").Value < 0 Then
                            rrcd11.Fields("eurodepositi").Value = rrcd11.Fields("europrelievi").Value * -1
                            rrcd11.Fields("europrelievi").Value = 0
                        End If
                        If rrcd11.Fields("eurodepositi").Value < 0 Then
                            rrcd11.Fields("europrelievi").Value = rrcd11.Fields("eurodepositi").Value * -1
                            rrcd11.Fields("eurodepositi").Value = 0
                        End If

                        If rrcd11.Fields("importoprelievi").Value < 0 Then
                            rrcd11.Fields("importodepositi").Value = rrcd11.Fields("importoprelievi").Value * -1
                            rrcd11.Fields("importoprelievi").Value = 0
                        End If
                        If rrcd11.Fields("importodepositi").Value < 0 Then
                            rrcd11.Fields("importoprelievi").Value = rrcd11.Fields("importodepositi").Value * -1
                            rrcd11.Fields("importodepositi").Value = 0
                        End If

                        rrcd11.Fields("definito").Value = 0
                        rrcd11.Fields("Spunta").Value = 0
                        rrcd11.Fields("Correzione").Value = 0

                        rrcd11.Fields("importodepositi").Value = Math.Round(rrcd11.Fields("importodepositi").Value, 2)
                        rrcd11.Fields("importoprelievi").Value = Math.Round(rrcd11.Fields("importoprelievi").Value, 2)
                        rrcd11.Fields("eurodepositi").Value = Math.Round(rrcd11.Fields("eurodepositi").Value, 2)
                        rrcd11.Fields("europrelievi").Value = Math.Round(rrcd11.Fields("europrelievi").Value, 2)

                        ' Description becomes A when IsNt flags it.
                        If IsNt(rrcd11.Fields("Description").Value) = True Then rrcd11.Fields("Description").Value = "A"
                        On Error Resume Next
                        ' For IdValuta 1001 the currency amounts are overwritten with the euro
                        ' amounts, so both pairs hold the same figures.
                        If rrcd11.Fields("IdValuta").Value = 1001 Then
                            rrcd11.Fields("importodepositi").Value = rrcd11.Fields("eurodepositi").Value
                            rrcd11.Fields("importoprelievi").Value = rrcd11.Fields("europrelievi").Value
                        End If

                        ' Registrato turns False if either line of the row fails to save, which
                        ' keeps the staging row.
                        If Not SalvaRiga() Then Registrato = False

                    End If
                End If

                ' The credit line is built like the debit one but from the Cp ids, with Avere and
                ' AvereE on the withdrawal side; a negative Avere moves to deposits through the
                ' same sign checks.
                If IsNt(DataGrid2.Rows(C_rig).Cells("avere").Value) = False Then

                    rrcd11.AddNew()


                    If True Then
                        On Error Resume Next

                        rrcd11.Fields("idsede").Value = Id_sedeglobale
                        rrcd11.Fields("idsedecompetenza").Value = Id_sedeglobale

                        rrcd11.Fields("NumeroTransazione").Value = iii
                        rrcd11.Fields("ref_nr").Value = DataGrid2.Rows(C_rig).Cells("ref_nr").Value


                        rrcd11.Fields("dataTransazione").Value = DataGrid2.Rows(C_rig).Cells("dataTransazione").Value
                        rrcd11.Fields("DataFattura").Value = DataGrid2.Rows(C_rig).Cells("DataDoc").Value

                        rrcd11.Fields("idContatto").Value = DataGrid2.Rows(C_rig).Cells("idContattoCp").Value
                        rrcd11.Fields("idconto").Value = DataGrid2.Rows(C_rig).Cells("idcontoCP").Value
                        rrcd11.Fields("IdGruppo").Value = DataGrid2.Rows(C_rig).Cells("idGruppoCP").Value

                        rrcd11.Fields("idprogetto").Value = DataGrid2.Rows(C_rig).Cells("idprogettoCp").Value
                        rrcd11.Fields("Description").Value = Trim(Mid(DataGrid2.Rows(C_rig).Cells("Description").Value, 1, 60))

                        rrcd11.Fields("IdValuta").Value = DataGrid2.Rows(C_rig).Cells("IdValuta").Value

                        rrcd11.Fields("idModulo").Value = F_IdModulo(rrcd11.Fields("IdGruppo").Value)
                        rrcd11.Fields("idQuadro").Value = F_IdQuadro(rrcd11.Fields("IdGruppo").Value)

                        If Not rrcd11.Fields("idQuadro").Value = 3 And Not rrcd11.Fields("idQuadro").Value = 5 Then
                            'movimento Vero
                            rrcd11.Fields("idMacro").Value = F_IdMacroP(rrcd11.Fields("IdGruppo").Value)
                            rrcd11.Fields("idAreaBil").Value = 0
                            rrcd11.Fields("idGruppi").Value = F_IdGruppiP(rrcd11.Fields("IdGruppo").Value)
                        Else
                            rrcd11.Fields("idMacro").Value = F_IdMacroC(rrcd11.Fields("IdConto").Value)
                            rrcd11.Fields("idAreaBil").Value = F_IdAreaBil(C_Progetto)
                            rrcd11.Fields("idGruppi").Value = F_IdGruppiC(rrcd11.Fields("IdConto").Value)
                        End If

                        rrcd11.Fields("IdPrevidenza").Value = 0
                        rrcd11.Fields("idPagamento").Value = 0

                        rrcd11.Fields("importodepositi").Value = 0
                        rrcd11.Fields("importoprelievi").Value = 0
                        rrcd11.Fields("eurodepositi").Value = 0
                        rrcd11.Fields("europrelievi").Value = 0
                        rrcd11.Fields("importoprelievi").Value = DataGrid2.Rows(C_rig).Cells("avere").Value
                        rrcd11.Fields("europrelievi").Value = DataGrid2.Rows(C_rig).Cells("avereE").Value

                        If rrcd11.Fields("europrelievi").Value < 0 Then
                            rrcd11.Fields("eurodepositi").Value = rrcd11.Fields("europrelievi").Value * -1
                            rrcd11.Fields("europrelievi").Value = 0
                        End If
                        If rrcd11.Fields("eurodepositi").Value < 0 Then
                            rrcd11.Fields("europrelievi").Value = rrcd11.Fields("eurodepositi").Value * -1
                            rrcd11.Fields("eurodepositi").Value = 0
                        End If

                        If rrcd11.Fields("importoprelievi").Value < 0 Then
                            rrcd11.Fields("importodepositi").Value = rrcd11.Fields("importoprelievi").Value * -1
                            rrcd11.Fields("importoprelievi").Value = 0
                        End If
                        If rrcd11.Fields("importodepositi").Value < 0 Then
                            rrcd11.Fields("importoprelievi").Value = rrcd11.Fields("importodepositi").Value * -1
                            rrcd11.Fields("importodepositi").Value = 0
                        End If

                        ' Avere amounts are not rounded when they are read, so this is where the
                        ' credit line's four amounts get their two decimals.
                        rrcd11.Fields("importodepositi").Value = Math.Round(rrcd11.Fields("importodepositi").Value, 2)
                        rrcd11.Fields("importoprelievi").Value = Math.Round(rrcd11.Fields("importoprelievi").Value, 2)
                        rrcd11.Fields("eurodepositi").Value = Math.Round(rrcd11.Fields("eurodepositi").Value, 2)
                        rrcd11.Fields("europrelievi").Value = Math.Round(rrcd11.Fields("europrelievi").Value, 2)

                        If IsNt(rrcd11.Fields("Description").Value) = True Then rrcd11.Fields("Description").Value = "A"
                        rrcd11.Fields("definito").Value = 0
                        rrcd11.Fields("Spunta").Value = 0
                        rrcd11.Fields("Correzione").Value = 0

                        On Error Resume Next
                        If rrcd11.Fields("IdValuta").Value = 1001 Then
                            rrcd11.Fields("importodepositi").Value = rrcd11.Fields("eurodepositi").Value
                            rrcd11.Fields("importoprelievi").Value = rrcd11.Fields("europrelievi").Value
                        End If

                        If Not SalvaRiga() Then Registrato = False


                    End If
                End If

                ' The staging row is deleted by its IDNum right away, but the grid is only
                ' reloaded after the loop, so C_rig keeps walking the rows loaded before posting.
                If Registrato Then
                    cn.Execute("delete from " _
                               & "ImportaDaXlsMe" & NomePc & " where IDNum = " _
                               & CLng(DataGrid2.Rows(C_rig).Cells("IDNum").Value))
                End If
            End If


prossimoRecord:

            ' A Passi of exactly 1, from a single row or from a row count equal to Maximum, fills
            ' the bar at once.
            If Passi <> 1 Then
                Passo_attuale = Passo_attuale + Passi
                If Passo_attuale > ProgressBar1.Maximum Then Passo_attuale = ProgressBar1.Maximum
                ProgressBar1.Value = CInt(Passo_attuale)
            Else
                ProgressBar1.Value = ProgressBar1.Maximum
            End If

            ' Called after every grid row, skipped rows included, with the latest journal number
            ' and the global site; a row skipped before any number was drawn passes iii as it
            ' stood.
            If IsNt(iii) = False Then
                AggiornaScadenziari(iii, Id_sedeglobale, False)
            End If

            C_rig = C_rig + 1


        End While

        ' The reload leaves only the rows still in staging in the grid, and FormClosing exports
        ' those rows.
        Ridimensiona()
        rrcd11.Close()
        ' If nothing was posted in this run, both numbers keep the values they held before.
        MsgBox("Registrazioni tra in Nr. " & PrimoNumero & " ed il Nr. " & LastRcdNumber)
        Close_rrcd()


        Exit Sub

ChiudiForm:
        MsgBox("I Dati non sono completi, verifica il file di excel!!!!!")
        Exit Sub

    End Sub

    ''' <summary>
    ''' When the grid still has rows, they are copied into the ExpForm sheet of
    ''' NomeFolderTemp\ExpForm.xlsx through the clipboard. The columns are autofitted and the
    ''' workbook is saved as ErroriImportazione, with Excel made visible.
    ''' </summary>
    Private Sub ContabilizzaXlsPn_FormClosing(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        If DataGrid2 Is Nothing Then Exit Sub
        If DataGrid2.Rows.Count <= 0 Then Exit Sub

        Dim NomeFileXls As String


        NomeFileXls = NomeFolderTemp & "\" & "ExpForm.xlsx"
        GetExcel(NomeFileXls)


        MyXl.Application.Visible = 1

        NomeFileXls = "ExpForm"
        FocusSheet((NomeFileXls))

        ' Errors in the copy and paste steps are ignored, so the save is still attempted after a
        ' failed paste.
        On Error Resume Next
        DataGrid2.SelectAll()
        ' The whole grid is selected so GetClipboardContent takes every row, and the paste starts
        ' at A1.
        Clipboard.SetDataObject(DataGrid2.GetClipboardContent)
        xlSheet.Range("A1").Activate()
        xlSheet.Paste()
        xlSheet.Cells.Select()

        xlSheet.Cells.EntireColumn.AutoFit()
        NomeFileXls = "ErroriImportazione"
        SalvaXls((NomeFileXls))
    End Sub

    ''' <summary>
    ''' Back_Form runs once the form has closed, after the export in FormClosing.
    ''' </summary>
    Private Sub ContabilizzaXlsPn_FormClosed(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Back_Form()
    End Sub
End Class
